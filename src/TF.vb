' Edits the setup of a tower's LCD buttons in a Windows Forms window: single items, dual items
' with a syrup button, cocktails and cocktail extensions, plus a button table that marks
' restricted buttons. The lists Singles, Duals, Cocks and Extensions hold the data, and the grids
' and cocktail controls mirror them. Buttons records which button numbers are taken, and every
' add, remove and renumber keeps it in step. The shared DisableEvents flag silences the change
' handlers while code fills controls, and Load clears it last. Setups and button tables live as
' XML files under the common documents folder, and the serial port writes a setup to the LCD or
' reads one back.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Xml
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TF
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WritekmcToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SS_StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents InstructionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutDorsaLorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CB_ButtonTables As System.Windows.Forms.ComboBox
    Friend WithEvents Label_ButtonTable As System.Windows.Forms.Label
    Friend WithEvents DownloadSetupFromLCDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportNewGlassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportNewButtonTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeButtonNamesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents TC_Main_ButtonTable As System.Windows.Forms.TabPage
    Friend WithEvents BUTT_SaveButtTable As System.Windows.Forms.Button
    Friend WithEvents DGV_ButtonTable As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_ButtonTable_Use As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DGV_ButtonTable_Roll As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DGV_ButtonTable_CLCSButton As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_ButtonTable_Address As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_ButtonTable_SR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TB_ServingInstructions As System.Windows.Forms.TextBox
    Friend WithEvents TB_Trick As System.Windows.Forms.TextBox
    Friend WithEvents TB_CockName3 As System.Windows.Forms.TextBox
    Friend WithEvents TB_CockName2 As System.Windows.Forms.TextBox
    Friend WithEvents TB_CockName1 As System.Windows.Forms.TextBox
    Friend WithEvents TB_GlassInstruct As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NUD_Button As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_Glass As System.Windows.Forms.ComboBox
    Friend WithEvents BUTT_RemoveCocktail As System.Windows.Forms.Button
    Friend WithEvents BUTT_AddCocktail As System.Windows.Forms.Button
    Friend WithEvents CB_Cocktail As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BUTT_Remove_Dual As System.Windows.Forms.Button
    Friend WithEvents DGV_Dual As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_Dual_Button As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dual_SyrupButton As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dual_Name_1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dual_Name_2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dual_Name_3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Dual_Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents BUTT_Add_Dual As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TB_PS3Name As System.Windows.Forms.TextBox
    Friend WithEvents TB_PS2Name As System.Windows.Forms.TextBox
    Friend WithEvents TB_PS1Name As System.Windows.Forms.TextBox
    Friend WithEvents BUTT_Remove_Single As System.Windows.Forms.Button
    Friend WithEvents BUTT_Add_Single As System.Windows.Forms.Button
    Friend WithEvents DGV_Single As System.Windows.Forms.DataGridView
    Friend WithEvents DGV_Single_Button As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Single_Brand_1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Single_Brand_2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Single_Brand_3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_Single_Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents TC_Main As System.Windows.Forms.TabControl
    Friend WithEvents TC_CocktailExtensions As System.Windows.Forms.TabPage
    Friend WithEvents BUTT_RemoveExtension As System.Windows.Forms.Button
    Friend WithEvents BUTT_AddExtension As System.Windows.Forms.Button
    Friend WithEvents DGV_CocktailExtensions As System.Windows.Forms.DataGridView
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CB_Extension As System.Windows.Forms.ComboBox
    Friend WithEvents DGV_CocktailExtensions_Button As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_CocktailExtensions_Name As System.Windows.Forms.DataGridViewTextBoxColumn

    Friend Const SoftwareVersion As String = "1.42.6"     '' VERSION NUMBER OF THIS SOFTWARE
    Friend COMport As String
    Friend SerialError As Boolean
    Friend Online As Boolean
    ''' <summary>
    ''' Starts True so that no handler runs while TF_Load fills the controls; code that fills grids
    ''' or combo boxes sets it, and every change handler here exits early while it is set.
    ''' </summary>
    Friend DisableEvents As Boolean = True
    Friend POStype As Integer
    Friend FactoryRunning As Boolean = True
    Friend HardWareVersion As Decimal
    Friend ScreenUploadVersion As Decimal
    Friend Const vbTab As Char = ControlChars.Tab
    Friend Const CQuote As Char = Chr(34)

    Friend Const SerSendPause As Integer = 20
    Friend Const SerDelay As Integer = 20

    ''' <summary>
    ''' Button numbers run from 1 to this value; Buttons and the button table grid are sized from
    ''' it.
    ''' </summary>
    Friend Const MAX_BUTTONS As Integer = 160   ' max number of buttons, change for LED displays
    ''' <summary>
    ''' Indexed directly by button number, with entry 0 unused, so Buttons(n).Used tells whether
    ''' button n is taken.
    ''' </summary>
    Friend Buttons As New List(Of objButton)
    Friend ButtonPS1 As New objButton
    Friend ButtonPS2 As New objButton
    Friend ButtonPS3 As New objButton
    Friend Singles As New List(Of objSingle)
    Friend Duals As New List(Of objDual)
    Friend Cocks As New List(Of objCocktail)

    ''' <summary>
    ''' The button number of the cocktail now shown, set whenever a cocktail is shown or added.
    ''' </summary>
    Friend PrevButton As Integer
    Friend PrevCockName As String

    ''' <summary>
    ''' Sits between Extensions and the extension grid, so RefreshUI can redraw the grid through
    ''' ResetBindings.
    ''' </summary>
    Public bsExtensions As New BindingSource
    Public Extensions As New SortableBindingList(Of objExtension)


    Friend MenuButtons As New List(Of objMenuButton)

    '' This list is for the button names that actually go on the buttons
    Friend ButtonNames_Singles As New List(Of String)       ' This list is for the button names that actually go on the buttons
    Friend ButtonNames_Duals As New List(Of String)         ' ""
    Friend ButtonNames_Cocktail As String                   '' "" Cocktails, one command is shared, just a cocktail menu button, so only one entry
    Friend ButtonColors_Singles As New List(Of Integer)     '' Holds the selected glass for each button, so the soft knows where to extend
    Friend ButtonColors_Duals As New List(Of Integer)       '' ""
    Friend ButtonColors_Cocktail As New Integer             '' "" Cocktails

    '' This class is used for the import/export of the button table.
    Friend ButtonTable As New objButtonTable

    '' directories of interest
    Friend CurrentFileName As String
    ''' <summary>
    ''' CommonDocuments is shared by all users of the machine; each folder below is created on Load
    ''' if missing.
    ''' </summary>
    Friend DIR_Data As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\TORSATRA\Tower Loader"
    Friend DIR_Setup As String = DIR_Data & "\Setup Files"
    Friend DIR_Glasses As String = DIR_Data & "\Glasses"
    Friend DIR_ButtonTable As String = DIR_Data & "\Button Tables"
    Friend DIR_Backup As String = DIR_Data & "\Backup"

    '' Default Setup file.
    Friend DefaultSetupFile As String = DIR_Setup & "\Current.xml"

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally lets the base form dispose itself even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the folders, binds the extension controls, lists the glasses and button tables, then
    ''' loads the default setup or builds and saves a new one; events are turned on only at the end.
    ''' </summary>
    Private Sub TF_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Code page 1252 carries each Chr(0-255) to the wire as the byte of the same value.
        SerialPort1.Encoding = System.Text.Encoding.GetEncoding(1252)
        ' The data folder has to exist before MoveDirectoriesIfFirstBoot runs, and the subfolders
        ' are created after it so that moved folders are not replaced by empty new ones.
        IO.Directory.CreateDirectory(DIR_Data)
        MoveDirectoriesIfFirstBoot()
        For Each Folder As String In {DIR_Setup, DIR_Glasses, DIR_ButtonTable, DIR_Backup}
            IO.Directory.CreateDirectory(Folder)
        Next

        ' Columns are bound by hand to the Button and Name properties of objExtension, so the grid
        ' adds no generated columns.
        DGV_CocktailExtensions.AutoGenerateColumns = False
        DGV_CocktailExtensions_Button.DataPropertyName = "Button"
        DGV_CocktailExtensions_Name.DataPropertyName = "Name"
        bsExtensions.DataSource = Extensions
        DGV_CocktailExtensions.DataSource = bsExtensions
        CB_Extension.ValueMember = "Button"
        CB_Extension.DisplayMember = "Name"
        ' The combo box shares the same Extensions list, so an extension added in the grid can be
        ' picked for a cocktail.
        CB_Extension.DataSource = Extensions

        ' Glass names are the image file names without their extension, after the "**NONE**"
        ' entry.
        CB_Glass.Items.Add("**NONE**")
        For Each GlassFile As String In IO.Directory.GetFiles(DIR_Glasses)
            CB_Glass.Items.Add(RemoveExtension(GetFileOrDirectoryNameFromPath(GlassFile)))
        Next
        Rebuild_ButtonTableComboBox()

        ' On a first run there is no default file: an empty setup and a new table are made, the
        ' table is saved as "DEFAULT.xml" through the Save button's handler, and the setup is
        ' written so that the next start takes the load path.
        If IO.File.Exists(DefaultSetupFile) Then
            LoadSetup(DefaultSetupFile)
        Else
            Initialize()
            NewButtonTable()
            CB_ButtonTables.Text = "DEFAULT"
            BUTT_SaveButtTable_Click(Nothing, Nothing)
            SaveSetup(DefaultSetupFile)
            RefreshUI()
        End If
        ' Cleared last, after every control is filled, so the fills above never run the change
        ' handlers.
        DisableEvents = False
    End Sub

    ''' <summary>
    ''' The empty setup: all 161 buttons free (indexed by button number), no items, only the
    ''' "**NONE**" extension, and the default menu button names and colours.
    ''' </summary>
    Friend Sub Initialize()
        Buttons.Clear()
        ' 0 To MAX_BUTTONS is inclusive, so 161 entries are made and Buttons(160) is the last
        ' valid index.
        For i As Integer = 0 To MAX_BUTTONS
            Buttons.Add(New objButton)
        Next
        Singles.Clear()
        Duals.Clear()
        Cocks.Clear()
        DGV_Single.Rows.Clear()
        DGV_Dual.Rows.Clear()
        CB_Cocktail.Items.Clear()
        Extensions.Clear()
        Extensions.Add(New objExtension With {.Name = "**NONE**", .Button = 0})

        ' The name and colour lists run in parallel: ButtonColors_Singles(i) is the colour of
        ' ButtonNames_Singles(i), so both must keep the same length and order.
        ButtonNames_Singles = New List(Of String) From {"**NONE**", "BOURBON", "BRANDY", "GIN", "LIQUEUR", "OTHER", "RUM", "SCOTCH", "TEQUILA", "VODKA", "WHISKEY"}
        ButtonColors_Singles = New List(Of Integer) From {0, 3, 10, 4, 5, 6, 12, 13, 14, 2, 11}
        ButtonNames_Duals = New List(Of String) From {"**NONE**", "JUICE", "MIXER"}
        ButtonColors_Duals = New List(Of Integer) From {0, 7, 15}
        ButtonNames_Cocktail = "COCKTAIL"
        ButtonColors_Cocktail = 4
        ' Runs after the name lists are replaced, so the boxes pick up the new names.
        Rebuild_Single_Boxes()
        Rebuild_Dual_Boxes()
    End Sub

    ''' <summary>
    ''' Shows the lists again: the single and dual grids, the extensions and the cocktail page.
    ''' </summary>
    Friend Sub RefreshUI()
        ' The caller's flag is saved and restored rather than set to False, so a caller that has
        ' events off, such as ClearSetup, keeps them off; while it is on, the Rows.Add calls below
        ' do not run the CellValueChanged handlers, which would write the cells back into the
        ' items.
        Dim CurrentDisableEvents As Boolean = DisableEvents
        DisableEvents = True
        DGV_Single.Rows.Clear()
        For Each Item As objSingle In Singles
            DGV_Single.Rows.Add(Item.Button, Item.Brand_Line1, Item.Brand_Line2, Item.Brand_Line3, Item.Type)
        Next
        DGV_Dual.Rows.Clear()
        For Each Item As objDual In Duals
            DGV_Dual.Rows.Add(Item.Button, Item.Syrup, Item.Brand_Line1, Item.Brand_Line2, Item.Brand_Line3, Item.Type)
        Next
        bsExtensions.ResetBindings(False)
        ' Run by hand with no sender or arguments, as the grid is refilled through binding and not
        ' edited by the user.
        DGV_CocktailExtensions_CellValueChanged(Nothing, Nothing)

        ' The shown cocktail's name is kept so the same cocktail can be selected again after the
        ' list is rebuilt.
        Dim ShownCocktail As String = CB_Cocktail.Text
        CB_Cocktail.Items.Clear()
        For Each Cocktail As objCocktail In Cocks
            CB_Cocktail.Items.Add(Cocktail.Name)
        Next
        CockPageEnable(Cocks.Count > 0)
        If Cocks.Count > 0 Then
            ' IndexOf gives -1 when that name is gone, and Math.Max turns it into 0; with
            ' "Martini" gone from the three names "Daiquiri", "Negroni", "Sour", index -1 becomes
            ' 0 and "Daiquiri" is shown.
            CB_Cocktail.SelectedIndex = Math.Max(0, CB_Cocktail.Items.IndexOf(ShownCocktail))
            ' With events off, SelectedIndexChanged does nothing, so the cocktail is shown here
            ' directly.
            Cocks(FindCocktailByName()).ShowCocktail()
            PrevButton = NUD_Button.Value
        End If
        DisableEvents = CurrentDisableEvents
    End Sub

    Friend Sub CockPageEnable(ByVal Enable As Boolean)
        ' The Add Cocktail button is not in this list, so a cocktail can still be added when the
        ' page is off.
        For Each Ctrl As Control In {CB_Cocktail, BUTT_RemoveCocktail, NUD_Button, CB_Extension, CB_Glass, TB_CockName1, TB_CockName2, TB_CockName3, TB_GlassInstruct, TB_ServingInstructions}
            Ctrl.Enabled = Enable
        Next
    End Sub

    ''' <summary>
    ''' The index in Cocks of the cocktail that CB_Cocktail shows, or -1.
    ''' </summary>
    Friend Function FindCocktailByName() As Integer
        ' Gives -1 when no name matches; only BUTT_RemoveCocktail checks for it, and the other
        ' callers index Cocks with the result directly.
        Return Cocks.FindIndex(Function(Cocktail) Cocktail.Name = CB_Cocktail.Text)
    End Function

    ''' <summary>
    ''' Rows 1-160 are the numbered buttons; rows 161-164 are PS1, PS2, PS3 and ROLL.
    ''' </summary>
    Private Sub BUTT_SaveButtTable_Click(sender As Object, e As EventArgs) Handles BUTT_SaveButtTable.Click
        For Row As Integer = 0 To DGV_ButtonTable.RowCount - 1
            ' For Row 0-159 the item is ButtonTable(Row + 1); from Row 160 on, Row - 160 picks
            ' from the four special items, so Row 162 gives index 2, PS3.
            Dim Item As objButtonTableItem = If(Row < MAX_BUTTONS, ButtonTable(Row + 1), {ButtonTable.PS1, ButtonTable.PS2, ButtonTable.PS3, ButtonTable.Roll}(Row - MAX_BUTTONS))
            ' An unchecked Use box means the button is restricted; an empty cell converts to False
            ' and so restricts the button.
            Item.Restricted = Not CBool(DGV_ButtonTable("DGV_ButtonTable_Use", Row).Value)
            Item.Rolled = CBool(DGV_ButtonTable("DGV_ButtonTable_Roll", Row).Value)
            Item.Address = CInt(DGV_ButtonTable("DGV_ButtonTable_Address", Row).Value)
        Next
        ' The text in the combo box names both the table and its file, so typing a new name there
        ' saves a new table.
        ButtonTable.Name = CB_ButtonTables.Text
        SaveButtonTable(DIR_ButtonTable & "\" & ButtonTable.Name & ".xml")
        ' Runs after the save, so the rebuilt view comes from the table as written.
        RebuildButtonTable()
    End Sub

    Private Sub BUTT_Add_Single_Click(sender As Object, e As EventArgs) Handles BUTT_Add_Single.Click
        Dim NewSingle As New objSingle
        NewSingle.AddNew()
        ' The new item is kept only when AddNew left it a button number above 0; at 0 it is
        ' dropped.
        If NewSingle.Button > 0 Then Singles.Add(NewSingle)
    End Sub

    Private Sub BUTT_Add_Dual_Click(sender As Object, e As EventArgs) Handles BUTT_Add_Dual.Click
        Dim NewDual As New objDual
        NewDual.AddNew()
        If NewDual.Button > 0 Then Duals.Add(NewDual)
    End Sub

    Private Sub BUTT_Remove_Single_Click(sender As Object, e As EventArgs) Handles BUTT_Remove_Single.Click
        If DGV_Single.CurrentRow Is Nothing Then Exit Sub
        ' Column 0 holds the button number, which is also the key that finds the item in Singles.
        Dim Button As Integer = DGV_Single.CurrentRow.Cells(0).Value
        Singles.RemoveAll(Function(Item) Item.Button = Button)
        ' Freeing the number lets Add or a typed number take it again.
        Buttons(Button).Used = False
        DGV_Single.Rows.Remove(DGV_Single.CurrentRow)
    End Sub

    Private Sub BUTT_Remove_Dual_Click(sender As Object, e As EventArgs) Handles BUTT_Remove_Dual.Click
        If DGV_Dual.CurrentRow Is Nothing Then Exit Sub
        ' Both the button and the syrup button of the dual are freed.
        Dim Button As Integer = DGV_Dual.CurrentRow.Cells(0).Value
        Dim Syrup As Integer = DGV_Dual.CurrentRow.Cells(1).Value
        Duals.RemoveAll(Function(Item) Item.Button = Button)
        Buttons(Button).Used = False
        Buttons(Syrup).Used = False
        DGV_Dual.Rows.Remove(DGV_Dual.CurrentRow)
    End Sub

    ''' <summary>
    ''' A typed button or syrup number must be free and unrestricted; then the item takes it and
    ''' its old number is freed. Items are found by the row's button number, as the grid can be
    ''' sorted.
    ''' </summary>
    Private Sub DGV_Items_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_Single.CellValidating, DGV_Dual.CellValidating
        ' Runs before a typed value is committed to the cell, so the old number is still in
        ' Grid(...).Value.
        If DisableEvents Then Exit Sub
        Dim Grid As DataGridView = sender
        Dim Column As String = Grid.Columns(e.ColumnIndex).Name
        If Not {"DGV_Single_Button", "DGV_Dual_Button", "DGV_Dual_SyrupButton"}.Contains(Column) Then Exit Sub
        Dim OldButton As Integer = Grid(e.ColumnIndex, e.RowIndex).Value
        ' Val reads the leading number of the text: "12x" gives 12, and "abc" or "" give 0, which
        ' the range test rejects.
        Dim NewButton As Integer = Val(e.FormattedValue)
        If NewButton = OldButton Then Exit Sub
        ' OrElse checks the range before Buttons(NewButton) and ButtonTable(NewButton) are
        ' indexed, so 200 is rejected without indexing past the end.
        If NewButton < 1 OrElse NewButton > MAX_BUTTONS OrElse Buttons(NewButton).Used OrElse ButtonTable(NewButton).Restricted Then
            MessageBox.Show("Button value already used or restricted. Change or press ESC to revert")
            ' Cancel keeps the cell in edit with the rejected text until it is changed or ESC
            ' restores the old value.
            e.Cancel = True
            Exit Sub
        End If
        ' Column 0 still holds the old button number even when that column is the one being
        ' edited, so the item is found by its old key.
        Dim RowButton As Integer = Grid(0, e.RowIndex).Value
        Select Case Column
            Case "DGV_Single_Button"
                ' The item takes the new number before the cell commits, so the CellValueChanged
                ' that follows finds it by the new value in column 0.
                Singles.Find(Function(Item) Item.Button = RowButton).Button = NewButton
            Case "DGV_Dual_Button"
                Duals.Find(Function(Item) Item.Button = RowButton).Button = NewButton
            Case Else
                Duals.Find(Function(Item) Item.Button = RowButton).Syrup = NewButton
        End Select
        ' The Used flags are swapped last, after the item has taken the new number.
        Buttons(OldButton).Used = False
        Buttons(NewButton).Used = True
    End Sub

    Private Sub DGV_Single_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Single.CellValueChanged
        If DisableEvents OrElse e.RowIndex < 0 Then Exit Sub
        Dim Row As DataGridViewRow = DGV_Single.Rows(e.RowIndex)
        ' The item is found by the row's button number, not by row index, so sorting the grid does
        ' not change which item is written.
        With Singles.Find(Function(Item) Item.Button = CInt(Row.Cells(0).Value))
            .Brand_Line1 = Row.Cells(1).FormattedValue
            .Brand_Line2 = Row.Cells(2).FormattedValue
            .Brand_Line3 = Row.Cells(3).FormattedValue
            .Type = Row.Cells(4).FormattedValue
        End With
    End Sub

    Private Sub DGV_Dual_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Dual.CellValueChanged
        If DisableEvents OrElse e.RowIndex < 0 Then Exit Sub
        Dim Row As DataGridViewRow = DGV_Dual.Rows(e.RowIndex)
        With Duals.Find(Function(Item) Item.Button = CInt(Row.Cells(0).Value))
            ' Column 1 is the syrup button, handled in CellValidating, so the brand lines start at
            ' column 2.
            .Brand_Line1 = Row.Cells(2).FormattedValue
            .Brand_Line2 = Row.Cells(3).FormattedValue
            .Brand_Line3 = Row.Cells(4).FormattedValue
            .Type = Row.Cells(5).FormattedValue
        End With
    End Sub

    Private Sub BUTT_AddCocktail_Click(sender As Object, e As EventArgs) Handles BUTT_AddCocktail.Click
        ' Takes the lowest button number from 1 up that is neither used nor restricted.
        For Button As Integer = 1 To MAX_BUTTONS
            If Not (Buttons(Button).Used Or ButtonTable(Button).Restricted) Then
                CockPageEnable(True)
                Dim NewCocktail As New objCocktail
                NewCocktail.AddNew(Button)
                PrevButton = Button
                Exit Sub
            End If
        Next
        ' Reached only when all 160 numbers are used or restricted.
        MessageBox.Show("Maximum number of buttons reached, can not add")
    End Sub

    ''' <summary>
    ''' Shows the next cocktail in the list, or turns the page off when none is left.
    ''' </summary>
    Private Sub BUTT_RemoveCocktail_Click(sender As Object, e As EventArgs) Handles BUTT_RemoveCocktail.Click
        ' The position is read before the item is removed, so the cocktail that moves into it can
        ' be shown next.
        Dim Index As Integer = CB_Cocktail.SelectedIndex
        Dim Cocktail As Integer = FindCocktailByName()
        If Cocktail < 0 Then Exit Sub
        ' The button is freed before the cocktail leaves Cocks, while its number can still be
        ' read.
        Buttons(Cocks(Cocktail).Button).Used = False
        Cocks.RemoveAt(Cocktail)
        CB_Cocktail.Items.RemoveAt(Index)
        If CB_Cocktail.Items.Count = 0 Then
            CockPageEnable(False)
        Else
            ' Math.Min keeps the position in range: removing position 2 of three leaves two items,
            ' so position 1 is shown; removing position 0 shows the cocktail that moved up into
            ' it.
            CB_Cocktail.SelectedIndex = Math.Min(Index, CB_Cocktail.Items.Count - 1)
        End If
    End Sub

    Private Sub CB_Cocktail_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_Cocktail.SelectedIndexChanged
        ' SelectedIndex is -1 while the list is empty or being cleared, and there is no cocktail
        ' to show then.
        If DisableEvents OrElse CB_Cocktail.SelectedIndex < 0 Then Exit Sub
        Dim Cocktail As objCocktail = Cocks(FindCocktailByName())
        Cocktail.ShowCocktail()
        PrevButton = Cocktail.Button
    End Sub

    ''' <summary>
    ''' Runs on Leave rather than on each key, so the name is updated once when the box loses focus.
    ''' </summary>
    Private Sub TB_CockName_Leave(sender As Object, e As EventArgs) Handles TB_CockName1.Leave, TB_CockName2.Leave, TB_CockName3.Leave
        If DisableEvents Then Exit Sub
        Cocks(FindCocktailByName()).UpdateName()
    End Sub

    ''' <summary>
    ''' ChangeButton sets NUD_Button itself, so events stay off while it runs.
    ''' </summary>
    Private Sub NUD_Button_ValueChanged(sender As Object, e As EventArgs) Handles NUD_Button.ValueChanged
        If DisableEvents Then Exit Sub
        ' Turned on and off around the call as a guard: any change that ChangeButton makes to
        ' NUD_Button does not run this handler again.
        DisableEvents = True
        Cocks(FindCocktailByName()).ChangeButton()
        DisableEvents = False
    End Sub

    Private Sub CocktailDetails_Changed(sender As Object, e As EventArgs) Handles CB_Glass.SelectedIndexChanged, TB_GlassInstruct.TextChanged, TB_ServingInstructions.TextChanged
        If DisableEvents Then Exit Sub
        ' Every field is written back on any one change, so the cocktail always matches the
        ' controls.
        With Cocks(FindCocktailByName())
            .Glass = CB_Glass.Text
            .GlassInstruction = TB_GlassInstruct.Text
            Dim Lines() As String = TB_ServingInstructions.Lines
            ' The serving instructions are slots 1-5; two typed lines give slots 1 and 2 with 3-5
            ' blank, and lines past the fifth are dropped.
            For Line As Integer = 1 To 5
                .ServingInstructions(Line) = If(Line <= Lines.Length, Lines(Line - 1), "")
            Next
        End With
    End Sub

    Private Sub CB_ButtonTables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_ButtonTables.SelectedIndexChanged
        If DisableEvents Then Exit Sub
        ' The chosen table name is used as the file name in the button tables folder.
        LoadButtonTable(DIR_ButtonTable & "\" & CB_ButtonTables.SelectedItem & ".xml")
    End Sub

    Private Sub LoadSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadSetupToolStripMenuItem.Click
        Dim Dialog As New OpenFileDialog With {.InitialDirectory = DIR_Setup, .Filter = "Setup Files (*.xml;*.txt)|*.xml;*.txt"}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        LoadSetup(Dialog.FileName)
        ' The grids are redrawn from the lists that LoadSetup has filled.
        RefreshUI()
    End Sub

    Private Sub SaveSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSetupToolStripMenuItem.Click
        Dim Dialog As New SaveFileDialog With {.InitialDirectory = DIR_Setup, .Filter = "Setup Files (*.xml)|*.xml", .DefaultExt = "xml"}
        If Dialog.ShowDialog() = DialogResult.OK Then SaveSetup(Dialog.FileName)
    End Sub

    Private Sub ClearSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearSetupToolStripMenuItem.Click
        ' Only OK goes on; Cancel or closing the box leaves the setup as it is.
        If MsgBox("Clear all items of the setup?", vbOKCancel, "Clear Setup") <> vbOK Then Exit Sub
        ' Events stay off through the clear and the redraw, so handlers do not write to items that
        ' are being removed.
        DisableEvents = True
        Initialize()
        RefreshUI()
        DisableEvents = False
    End Sub

    Private Sub ImportNewGlassToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportNewGlassToolStripMenuItem.Click
        Dim Dialog As New OpenFileDialog With {.Filter = "Glass Images (*.bmp;*.jpg;*.png;*.gif)|*.bmp;*.jpg;*.png;*.gif"}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim GlassFile As String = GetFileOrDirectoryNameFromPath(Dialog.FileName)
        ' Copied into the glasses folder with overwrite on, so importing a file again replaces the
        ' stored copy.
        IO.File.Copy(Dialog.FileName, DIR_Glasses & "\" & GlassFile, True)
        ' The box lists names without their extension, so images that differ only in extension
        ' share one entry.
        If Not CB_Glass.Items.Contains(RemoveExtension(GlassFile)) Then CB_Glass.Items.Add(RemoveExtension(GlassFile))
    End Sub

    Private Sub ImportNewButtonTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportNewButtonTableToolStripMenuItem.Click
        Dim Dialog As New OpenFileDialog With {.Filter = "Button Tables (*.xml;*.txt)|*.xml;*.txt"}
        If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Saved only when the load succeeds, and under the table's own Name rather than the file
        ' it came from.
        If LoadButtonTable(Dialog.FileName) Then SaveButtonTable(DIR_ButtonTable & "\" & ButtonTable.Name & ".xml")
    End Sub

    Private Sub InstructionsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InstructionsToolStripMenuItem.Click
        MessageBox.Show("Single, Dual (w/Syrup), Cocktails and Cocktail Extensions: add, edit and remove the items on the tower's buttons." & vbNewLine &
                        "Button Table: choose a table, edit Use, Roll and Address, and Save it." & vbNewLine &
                        "Setup: load, save or clear a setup, change the menu button names and colors, import glasses and button tables, and download a setup from or write it to the LCD." & vbNewLine &
                        "Comm: find the LCD's port (tower key in ""program"" position, screen showing ""STATION OFF"").", "Instructions")
    End Sub

    Private Sub AboutDorsaLorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutDorsaLorToolStripMenuItem.Click
        MessageBox.Show("DorsaLor" & vbNewLine & "Version " & SoftwareVersion, "About DorsaLor")
    End Sub

    Private Sub CommToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CommToolStripMenuItem.Click
        ' Shown modally, so this window waits until the port dialog closes.
        WF_Comm_Menu.ShowDialog()
    End Sub

    Private Sub WritekmcToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WritekmcToolStripMenuItem.Click
        ' The port must be ready before compiling, since the result goes to the LCD; the file is
        ' always written to "LCD Tower.kmc" in the data folder.
        If Not ReadySerialPort() Then
            MessageBox.Show("Serial error. Check that unit is on and cable connected")
            Exit Sub
        End If
        CompileKMC(DIR_Data & "\LCD Tower.kmc")
    End Sub

    ''' <summary>
    ''' Reads the setup back from the LCD: the category names and colours, then each item on the
    ''' screen from page 3, with the button table the screen's version names.
    ''' </summary>
    Private Sub DownloadSetupFromLCDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadSetupFromLCDToolStripMenuItem.Click
        ' An empty first entry means no screen answered, and the setup is left untouched; the
        ' second entry is the name of the button table to load.
        Dim Version() As String = TS_GetVersionAndButtonTable()
        If Version(0) = "" Then
            MessageBox.Show("No LCD screen found")
            Exit Sub
        End If
        ScreenUploadVersion = Val(Version(0))
        ' Turned on before the setup is cleared, so the cleared and refilled controls run no
        ' handlers.
        DisableEvents = True
        Initialize()
        Try
            ReadFromScreen_CategoryNames()
            ReadFromScreen_CategoryColors()
            ' The boxes are rebuilt after the names have been read from the screen.
            Rebuild_Single_Boxes()
            Rebuild_Dual_Boxes()
            ' No items come back as the single code 0.
            Dim Items() As Byte = ReadFromScreen_ItemsOnScreen().Where(Function(Code) Code > 0).ToArray
            ' The progress window is sized to the count of items before any item is read.
            WF_DownloadProgress.Init(Items.Length)
            ' The screen is put on page 3 once, before the items are read.
            TS_SetPage(3)
            For Each Item As Byte In Items
                ReadFromScreen_GetItem(Item)
                WF_DownloadProgress.AddOne()
            Next
        Catch
            MessageBox.Show("Error reading the setup from the LCD")
        End Try
        ' Marks as taken both numbers of each dual and the button of each cocktail that was read.
        For Each Dual As objDual In Duals
            Buttons(Dual.Button).Used = True
            Buttons(Dual.Syrup).Used = True
        Next
        For Each Cocktail As objCocktail In Cocks
            Buttons(Cocktail.Button).Used = True
        Next
        ' The table named by the screen is loaded only when its file exists; otherwise the current
        ' table stays.
        If IO.File.Exists(DIR_ButtonTable & "\" & Version(1) & ".xml") Then LoadButtonTable(DIR_ButtonTable & "\" & Version(1) & ".xml")
        RefreshUI()
        WF_DownloadProgress.Close()
        ' Events are turned on again only after the UI has been redrawn.
        DisableEvents = False
    End Sub

End Class
