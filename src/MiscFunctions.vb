''' <summary>
''' Registry and string helpers shared across the forms.
''' </summary>
Module MiscFunctions

    'changes screensaver option in registry
    Friend Sub ScreenSaverEnable(ByVal State As Boolean)
        Dim key As Microsoft.Win32.RegistryKey
        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
        Dim ScrnSvrActv As String = key.GetValue("ScreenSaveActive")
        Dim CurActive As Boolean = False
        ' The registry holds the flag as text, and only the value 1 counts as active.
        If ScrnSvrActv = 1 Then CurActive = True
        ' Writes only when the state actually changes, storing the string "0" or "1".
        If CurActive = State Then
        Else
            Dim NewActive As String = "0"
            If State = True Then NewActive = "1"
            key.SetValue("ScreenSaveActive", NewActive)
        End If
        key.Close()

    End Sub

    Friend Function RemoveArrayCell(ByVal arr As Array(), ByVal cell As Integer)
        ' Shifts every later cell down one, then drops the last cell, e.g. {a,b,c,d} with cell 1
        ' gives {a,c,d}. ReDim makes a new array, so callers must use the returned one.
        For cellindex As Integer = cell To arr.Length - 2
            arr(cellindex) = arr(cellindex + 1)
        Next
        ReDim Preserve arr(arr.Length - 2)
        Return arr
    End Function

    'Creates array of bytes using string of hex values
    'ex. to create an array of {F2, 08, 1A},  HexStr should equal = "F2081A"
    Friend Function StringToByteArray(ByVal hex As String) As Byte()
        Dim NumberChars As Integer = CInt(hex.Length / 2)
        Dim bytes(NumberChars - 1) As Byte
        For i As Integer = 0 To hex.Length - 2 Step 2
            ' i is always even here, so i / 2 is an exact index. Example: "F2081A" has 6
            ' characters and gives 3 bytes.
            bytes(CInt(i / 2)) = Convert.ToByte(hex.Substring(i, 2), 16)
        Next
        Return bytes
    End Function


    'Checks if character is in a-z or A-Z
    Friend Function IsLetter(ByVal character As Char) As Boolean
        '65-90 A-Z  91-96 [\]^_`  97-122 a-z
        Return ((Asc(character) >= 65) And (Asc(character) <= 90)) Or ((Asc(character) >= 97) And (Asc(character) <= 122))
    End Function

    Friend Function InRange(ByVal num As Double, ByVal Min As Double, ByVal Max As Double)
        Return ((num >= Min) And (num <= Max))
    End Function

    'removes "non-printable" chars from a string
    '\r = vbCr = chr(13)   = Carriage Return (Enter)
    '\n = vbLf = chr(10)   = Line Feed
    '\t = vbTab = chr(09)   = Horizontal Tab
    '\b = vbBack = chr(08)  = Backspace
    '\f = vbFormFeed = chr(12) = Form Feed (new page)
    '\v = vbVerticalTab = chr(11) = Vertical Tab
    '\\ = chr(92)   = Backslash ()
    '\" = chr(34)   = Double Quote ("")

    'all control characters chr(0) to chr(31) and chr(127) (delete) are removed
    Friend Function RemoveNonStringChars(ByVal str As String)
        ' 33 cells: codes 0 to 31 plus 127.
        Dim chars(32) As Char
        For i As Integer = 0 To 31
            chars(i) = Chr(i)
        Next
        chars(32) = Chr(127)
        For Each c As Char In chars
            str = Replace(str, c, "")
        Next
        Return str
    End Function

    Friend Function GetStringFromByteArray(ByVal barr As Byte(), ByVal start As Integer, ByVal length As Integer) As String
        Dim str As String = ""
        For counter = 1 To length
            ' Each byte becomes one character through Chr. start + length must not pass the end of
            ' barr.
            str = str & Chr(barr(start + counter - 1))
        Next
        Return str
    End Function


End Module
