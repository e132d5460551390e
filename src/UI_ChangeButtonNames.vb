Public Class UI_ChangeButtonNames

  ''' <summary>
  ''' The dialog is shown again and again from TF, so the rows are refilled each time it opens.
  ''' </summary>
  Private Sub UI_ChangeButtonNames_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    If Not Visible Then Exit Sub
    DGV_MenuButtons.Rows.Clear()
    For Each MenuButton As objMenuButton In TF.MenuButtons
      DGV_MenuButtons.Rows.Add(MenuButton.Type, MenuButton.Position, MenuButton.Name, MenuButton.Color)
    Next
  End Sub

  ''' <summary>
  ''' Items of a renamed single or dual type keep their place under the new name.
  ''' </summary>
  Private Sub BUTT_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_OK.Click
    For i As Integer = 0 To TF.MenuButtons.Count - 1
      Dim NewName As String = DGV_MenuButtons("DGV_MenuButtons_Name", i).Value
      With TF.MenuButtons(i)
        For Each Item As objSingle In TF.Singles
          If .Type = "SINGLE" AndAlso Item.Type = .Name Then Item.Type = NewName
        Next
        For Each Item As objDual In TF.Duals
          If .Type = "DUAL" AndAlso Item.Type = .Name Then Item.Type = NewName
        Next
        .Name = NewName
        .Color = CInt(DGV_MenuButtons("DGV_MenuButtons_Color", i).Value)
      End With
    Next
    Rebuild_UI_ComboBoxes()
    TF.RefreshUI()
    Close()
  End Sub

  Private Sub BUTT_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Cancel.Click
    Close()
  End Sub
End Class
