''' <summary>
''' Starts the program's main window on an empty data folder, and answers the message boxes and
''' dialogs that it opens while a test works it.
''' </summary>
Friend Module Program

    ''' <summary>
    ''' A new main window, as My.Application makes it, with its data folder in a new temp folder.
    ''' </summary>
    Friend Function Start(Optional ByVal DataFolder As String = Nothing) As TF
        DorsaLor.My.MyProject.Forms.TF = Nothing
        Dim Main As TF = DorsaLor.My.MyProject.Forms.TF
        If DataFolder Is Nothing Then DataFolder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Main.DIR_Data = DataFolder
        Main.DIR_Setup = DataFolder & "\Setup Files"
        Main.DIR_Glasses = DataFolder & "\Glasses"
        Main.DIR_ButtonTable = DataFolder & "\Button Tables"
        Main.DIR_Backup = DataFolder & "\Backup"
        Main.DefaultSetupFile = Main.DIR_Setup & "\Current.xml"
        Main.Show()
        Return Main
    End Function

    ''' <summary>
    ''' Runs Work; each modal window it opens is handed to Answer (the default closes it), after
    ''' the timer's tick, so that windows the answer opens are answered too. Returns the texts of
    ''' the windows that opened.
    ''' </summary>
    Friend Function Answering(ByVal Work As Action, Optional ByVal Answer As Action(Of Form) = Nothing) As List(Of String)
        Dim Seen As New List(Of String)
        Dim Handled As New List(Of Form)
        Dim Tick As New Timer With {.Interval = 50}
        AddHandler Tick.Tick, Sub()
                                  For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
                                      If Dialog.Modal AndAlso Dialog.Visible AndAlso Not Handled.Contains(Dialog) Then
                                          Handled.Add(Dialog)
                                          Seen.Add(MessageText(Dialog))
                                          If Answer Is Nothing Then Dialog.Close() Else Dialog.BeginInvoke(Answer, Dialog)
                                      End If
                                  Next
                              End Sub
        Tick.Start()
        Try
            Work()
        Finally
            Tick.Dispose()
        End Try
        Return Seen
    End Function

    ''' <summary>
    ''' A message box's text, or another window's title.
    ''' </summary>
    Private Function MessageText(ByVal Dialog As Form) As String
        Dim Field = Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(Field Is Nothing, Dialog.Text, CStr(Field.GetValue(Dialog)))
    End Function
    ''' <summary>
    ''' Answers a file dialog with FileName and closes any other window.
    ''' </summary>
    Friend Function ChooseFile(ByVal FileName As String) As Action(Of Form)
        Return Sub(Dialog)
                   If Dialog.GetType.Name <> "DialogForm" Then Dialog.Close() : Exit Sub
                   Dialog.Controls.OfType(Of ComboBox).Last(Function(Box) Box.GetType Is GetType(ComboBox)).Text = FileName
                   CType(Dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function
End Module
