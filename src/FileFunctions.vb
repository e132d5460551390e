''' <summary>
''' Holds shared helpers for splitting and building file paths, creating and clearing files and
''' folders, checking characters and summing a column of a string table. The path helpers cut at the
''' last "\" or "/" and work on the string alone, without touching the disk.
''' CreateOrOverwriteTextFile uses SetFileReadOnly and GetDirectoryfromFilename to prepare the
''' target before it creates the file. MoveDirectoriesIfFirstBoot moves folders found beside the
''' executable to the locations held in TF.
''' </summary>
Module FileFunctions

    ' Date/Time Stamp File Functions
    Friend Function MakeDateTimeFilenameAppropriate(ByVal time As Date) As String
        ' The result depends on the culture's short date and long time formats. Slashes become
        ' dashes, spaces are dropped and colons become dots, so the stamp can be used in a file
        ' name.
        Dim str As String = time.ToShortDateString.Replace("/", "-") & "(" & time.ToLongTimeString & ")"
        str = str.Replace(" ", Nothing).Replace(":", ".")
        Return str
    End Function
    Friend Function RemoveExtension(ByVal filename As String) As String
        Dim i As Integer = filename.LastIndexOf(".")
        ' Only the part after the last dot is removed, so "archive.tar.gz" becomes "archive.tar",
        ' and a name without a dot is returned unchanged.
        If i <> -1 Then filename = filename.Substring(0, i)
        Return filename
    End Function
    Friend Function GetExtension(ByVal filename As String) As String
        If filename.Contains(".") = False Then Return ""
        Dim arr() As String = filename.Split(".")
        ' The last dot-separated piece is returned, so "a.b.c" gives "c". A dot that sits in a
        ' folder name also counts.
        Return arr(UBound(arr))
    End Function
    Friend Function UpOneDirectory(ByVal filename As String) As String
        ' Cuts at the last "\" or "/"; throws when the path holds neither.
        Return filename.Substring(0, filename.LastIndexOfAny({"\"c, "/"c}))
    End Function
    Friend Function GetDirectoryfromFilename(ByVal filename As String) As String
        ' This cuts the path the same way as UpOneDirectory and throws when the path holds no
        ' separator.
        Return filename.Substring(0, filename.LastIndexOfAny({"\"c, "/"c}))
    End Function
    Friend Function GetFileOrDirectoryNameFromPath(ByVal path As String) As String
        ' An empty string also equals Nothing; a path without a "\" or "/" comes back whole.
        If path = Nothing Then Return Nothing
        Return path.Substring(path.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    ' Beginning File Functions
    Friend Sub SetFileReadOnly(ByVal file As String, ByVal ReadOnly_Setting As Boolean)
        My.Computer.FileSystem.GetFileInfo(file).IsReadOnly = ReadOnly_Setting
    End Sub
    Friend Sub CopyFilestoDirectory(ByVal SourceDirectory As String, ByVal DestinationDirectory As String)
        Dim Files() As String = IO.Directory.GetFiles(SourceDirectory)
        For i = 0 To UBound(Files)
            ' File.Copy does not overwrite: an existing target throws, the later files are not
            ' copied, and the exception goes on to the caller.
            IO.File.Copy(Files(i), DestinationDirectory & "\" & Files(i).Substring(Files(i).LastIndexOf("\") + 1))
        Next
    End Sub
    Friend Sub CommonDocumentsFolderSetPermissions(ByVal foldername As String)
        If IO.Directory.Exists(foldername) = False Then Exit Sub
        Dim Directory As String = foldername
        Dim UserName As String = "Everyone"
        Dim dirinfo As New System.IO.DirectoryInfo(Directory)
        Dim dirsecurity As New System.Security.AccessControl.DirectorySecurity
        ' The inheritance flags carry the rule to the folder's files and subfolders.
        dirsecurity.AddAccessRule(New Security.AccessControl.FileSystemAccessRule(UserName, Security.AccessControl.FileSystemRights.FullControl, Security.AccessControl.InheritanceFlags.ContainerInherit Or Security.AccessControl.InheritanceFlags.ObjectInherit, Security.AccessControl.PropagationFlags.None, Security.AccessControl.AccessControlType.Allow))
        ' The rule grants the Everyone account full control. A folder that does not exist is
        ' skipped silently.
        dirinfo.SetAccessControl(dirsecurity)
    End Sub
    Friend Function CreateOrOverwriteTextFile(ByVal filename As String)
        If IO.File.Exists(filename) Then
            ' File.Delete throws on a read-only file, so the flag is cleared first.
            SetFileReadOnly(filename, False)
            IO.File.Delete(filename)
        Else
            If IO.Directory.Exists(GetDirectoryfromFilename(filename)) = False Then IO.Directory.CreateDirectory(GetDirectoryfromFilename(filename))
        End If
        ' This returns the open StreamWriter as Object, and the caller must close it so the file
        ' is flushed and released.
        Return IO.File.CreateText(filename)
    End Function
    Friend Function RemoveIllegalCharsfromFilename(ByVal filename As String)
        Dim ChararrayToRemove() As String = {"<", ">", ":", Chr(34), "/", "\", "|", "?", "*"}
        For i = 0 To UBound(ChararrayToRemove)
            ' Each listed character is removed, not replaced, so "a:b?c" becomes "abc".
            filename = filename.Replace(ChararrayToRemove(i), Nothing)
        Next
        Return filename
    End Function

    ' Text Value Functions
    Friend Function CharacterIsLetter(ByVal letter As Char) As Boolean
        ' Only ASCII A to Z and a to z count as letters, so accented letters and digits return
        ' False.
        If Asc(letter) >= 65 And Asc(letter) <= 90 Then Return True
        If Asc(letter) >= 97 And Asc(letter) <= 122 Then Return True
        Return False
    End Function


    ' Binary List Functions
    Friend Function AddStringListColumn(ByVal StringList As List(Of String()), ByVal Column As Integer)
        Dim value As Decimal = Nothing
        For i As Integer = 0 To StringList.LongCount - 1
            ' CDec throws on a cell that is not numeric. An empty list returns 0.
            value += CDec(StringList(i)(Column))
        Next
        Return value
    End Function
    Friend Sub MoveDirectoriesIfFirstBoot()
        If IO.Directory.Exists(Application.StartupPath & "\Glasses") Then
            ' Directory.Move throws if the target already exists, and in that case the folders
            ' after it are not moved.
            IO.Directory.Move(Application.StartupPath & "\Glasses", TF.DIR_Glasses)
        End If
        If IO.Directory.Exists(Application.StartupPath & "\Button Tables") Then
            IO.Directory.Move(Application.StartupPath & "\Button Tables", TF.DIR_ButtonTable)
        End If
        If IO.Directory.Exists(Application.StartupPath & "\Setup Files") Then
            IO.Directory.Move(Application.StartupPath & "\Setup Files", TF.DIR_Setup)
        End If
    End Sub
End Module
