''' <summary>
''' Shows a small progress window whose Steps grid tracks rows of work against limits kept in
''' MaxArr. ShowInitialScreen_TS_Update has to run first, because it resets the grid to one row,
''' stores the limit in MaxArr(0), sets the labels and shows the form. UpdateStatus then adds to a
''' row's count and redraws the grid.
''' </summary>
Public Class Data_Transfer_Screen


    Private Ingredients As Integer
    Private MaxArr(4) As Integer
    Public CancelButt As Boolean
    Private Sub Data_Transfer_Screen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
    Friend Sub ShowInitialScreen_TS_Update(MaxLines As Integer)
        Size = New Size(242, 120)
        Steps.Enabled = True
        Steps.Rows.Clear()
        ' Row 0 holds the count; under Mono a value set on the grid's new row is lost.
        Steps.Rows.Add()
        Array.Clear(MaxArr, 0, MaxArr.Length)
        DownloadLabel.Text = "Uploading Button Data"
        MaxArr(0) = MaxLines
        Steps.Item(0, 0).Value = "Lines Written: 0/" & MaxArr(0)

        For icol = 0 To Steps.ColumnCount - 1
            For irow = 0 To Steps.RowCount - 1
                Steps.Item(icol, irow).Style.BackColor = Steps.BackgroundColor
            Next
        Next
        Show()
        Refresh()
        Steps.ClearSelection()
        Steps.Enabled = False
    End Sub
    Friend Sub UpdateStatus(ByVal row As Integer, ByVal amount As Integer)
        With Steps
            .Item("ST_Amount", row).Value += amount
            ' The count is capped at MaxArr(row), and the row is checked once the limit is
            ' reached. For example, with a limit of 50, steps of 30 and 30 show 50/50 rather than
            ' 60/50.
            If .Item("ST_Amount", row).Value >= MaxArr(row) Then
                .Item("ST_Amount", row).Value = MaxArr(row)
                Steps.Item("ST_Check", row).Value = True
            End If

            Dim str As String = .Item("ST_Process", row).Value
            ' Only the text before the first colon is kept, so the row's label survives each
            ' rewrite and only the count after it changes.
            str = str.Split(":")(0) & ": " & .Item("ST_Amount", row).Value & "/" & MaxArr(row)
            .Item("ST_Process", row).Value = str
        End With
        Steps.Refresh()

    End Sub

End Class
