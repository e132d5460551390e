''' <summary>
''' Shows download progress in a label and a progress bar. Init sets the total, resets the count and
''' the bar, and shows the form. Each AddOne call counts one item, and PerformStep moves the bar by
''' its Step value.
''' </summary>
Public Class WF_DownloadProgress

    Private Items_Total
    Private Item_Current

    Private Sub DownloadProgress_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Friend Sub Init(ByVal Items As Integer)
        Items_Total = Items
        Item_Current = 0
        LAB_Item.Text = "Downloaded: " & Item_Current & " /" & Items_Total
        PB_Download.Maximum = Items
        PB_Download.Value = 0
        Show()
    End Sub
    Friend Sub AddOne()
        Item_Current += 1
        LAB_Item.Text = "Downloaded: " & Item_Current & " /" & Items_Total
        PB_Download.PerformStep()
        Refresh()
    End Sub
End Class
