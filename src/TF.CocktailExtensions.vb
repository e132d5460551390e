' Event handlers on the TF form that edit the list of cocktail extensions shown in
' DGV_CocktailExtensions and link cocktails to them through CB_Extension. Each extension owns a
' button number, and the Used flags in Buttons keep those numbers unique. PrevButton carries a
' cell's value from click or enter to validation. DisableEvents stops CB_Extension from writing a
' mixer into the shown cocktail while the combo box is rebound or entries are removed.
Option Explicit On

Partial Public Class TF
    Inherits System.Windows.Forms.Form

    Private Sub ChangeButtonNamesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ChangeButtonNamesToolStripMenuItem.Click
        UI_ChangeButtonNames.ShowDialog()
    End Sub
    Private Sub BUTT_AddExtension_Click(sender As System.Object, e As System.EventArgs) Handles BUTT_AddExtension.Click
        Dim NewExtension As New objExtension
        NewExtension.AddNew()
    End Sub
    ''' <summary>
    ''' Example: clicking a Button cell holding 5 sets PrevButton to 5. Typing 7 when 7 is free
    ''' marks 7 used and 5 free. If 7 is taken, e.Cancel keeps the editor open on the bad value.
    ''' </summary>
    Private Sub DGV_CocktailExtensions_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_CocktailExtensions.CellValidating
        With DGV_CocktailExtensions
            If .Columns(.CurrentCell.ColumnIndex).Name = "DGV_CocktailExtensions_Button" Then
                ' PrevButton is set when a Button cell is entered or clicked, and 0 means no check
                ' is pending. An unchanged value is accepted without a lookup.
                If PrevButton <> 0 AndAlso e.FormattedValue <> PrevButton Then
                    If Buttons.Item(e.FormattedValue).Used Then
                        MessageBox.Show("Button value already used. Change or press ESC to revert")
                        e.Cancel = True
                    Else
                        ' The new number is taken and the old one freed. Clearing PrevButton means
                        ' later validations of this cell pass until it is clicked again.
                        Buttons.Item(PrevButton).Used = False
                        Buttons.Item(e.FormattedValue).Used = True
                        PrevButton = 0
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Both click and enter are handled, so PrevButton holds the value from before the edit starts.
    ''' </summary>
    Private Sub DGV_CocktailExtensions_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_CocktailExtensions.CellClick, DGV_CocktailExtensions.CellEnter
        With DGV_CocktailExtensions
            If .Columns(.CurrentCell.ColumnIndex).Name = "DGV_CocktailExtensions_Button" Then PrevButton = CInt(.Item("DGV_CocktailExtensions_Button", .CurrentCell.RowIndex).Value)
        End With
    End Sub
    ''' <summary>
    ''' Any grid edit may rename an extension or change its button, so the combo box is rebound to
    ''' Extensions. Nulling DataSource first forces a fresh bind. The earlier DisableEvents value is
    ''' put back afterwards instead of being cleared.
    ''' </summary>
    Private Sub DGV_CocktailExtensions_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_CocktailExtensions.CellValueChanged
        Dim CurrentDisableEvents As Boolean = DisableEvents
        DisableEvents = True
        CB_Extension.DataSource = Nothing
        CB_Extension.ValueMember = "Button"
        CB_Extension.DisplayMember = "Name"
        CB_Extension.DataSource = Extensions
        DisableEvents = CurrentDisableEvents
    End Sub
    Private Sub CB_Extension_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CB_Extension.SelectedIndexChanged
        If DisableEvents Then Exit Sub
        ' The chosen extension's Button value becomes the Mixer of the cocktail that
        ' FindCocktailByName returns.
        Cocks(FindCocktailByName()).Mixer = CB_Extension.SelectedValue
    End Sub
    Private Sub TestToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs)
        UD_ChangeButtonNumber.ShowDialog()
    End Sub
    Private Sub BUTT_RemoveExtension_Click(sender As System.Object, e As System.EventArgs) Handles BUTT_RemoveExtension.Click
        Dim CurrentValue As Integer
        ' With no current row, CurrentRow is Nothing and the read throws, which is turned into the
        ' prompt below.
        Try
            CurrentValue = DGV_CocktailExtensions.Item("DGV_CocktailExtensions_Button", DGV_CocktailExtensions.CurrentRow.Index).Value
        Catch ex As Exception
            MessageBox.Show("Please select row before attempting to remove extension")
            Exit Sub
        End Try
        ' Button 0 is the **NONE entry. Cocktails with Mixer 0 point at it, so it must stay.
        If CurrentValue = 0 Then MessageBox.Show("Cannot Remove " & CQuote & "**NONE" & CQuote & " from extensions") : Exit Sub
        ' Removing an entry moves CB_Extension, which must not write a mixer into the shown cocktail.
        ' The entry is removed from Extensions: under Mono, Rows.Remove leaves the bound list as it is.
        DisableEvents = True
        ' These are the cocktails whose Mixer holds the button being removed. They are listed in
        ' the warning and reset if the user confirms.
        Dim Casualties As New List(Of objCocktail)
        For Each Cl As objCocktail In Cocks
            If Cl.Mixer = CurrentValue Then Casualties.Add(Cl)
        Next
        If Casualties.Count > 0 Then
            Dim Warning As String = "One or more cocktails uses extension being eliminated" & vbNewLine
            For Each Cocktail As objCocktail In Casualties
                Warning &= Cocktail.Button & "-" & Cocktail.Name & vbNewLine
            Next
            Warning &= vbNewLine & "Do you want to remove the extension? (Extension will be cleared from these cocktails)"
            ' On Cancel nothing is removed, but RefreshUI still runs and DisableEvents is cleared.
            If MsgBox(Warning, vbOKCancel, "Removing In-Use Extension") = vbOK Then
                Extensions.RemoveAt(DGV_CocktailExtensions.CurrentRow.Index)
                Buttons.Item(CurrentValue).Used = False
                For Each Cocktail In Casualties
                    ' Mixer 0 sends these cocktails to the **NONE entry.
                    Cocktail.Mixer = 0
                Next
            End If
        Else
            Extensions.RemoveAt(DGV_CocktailExtensions.CurrentRow.Index)
            Buttons.Item(CurrentValue).Used = False
        End If
        RefreshUI()
        ' DisableEvents is set to False, not restored to any earlier value.
        DisableEvents = False
    End Sub
End Class
