''' <summary>
''' Stand-in for the tower's LCD, a device that can't be had here: it answers DorsaLor's serial
''' frames on the far end of a pseudo-terminal (the path given as its argument). Every frame is
''' checked by its bcc, the sum of the frame's bytes before it modulo 256.
''' DC1 frames (0x11, length, data, bcc) get ACK 0x06, or NAK 0x15 on a bad bcc. Data that begins
''' with ESC is a command: ESC M K n sets the touch-macro page, ESC M T n runs touch macro n on the
''' current page, ESC S J x puts the stored script's project name into the send buffer. Other data
''' is part of an uploaded script: a run of such frames is one upload and replaces the script.
''' DC2 frames (0x12, length, data, bcc) get ACK; for data "S" the send buffer follows as a DC1
''' frame and is emptied.
''' </summary>
Module Tower
    Private ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
    Private Port, Output As IO.FileStream
    Private ReadOnly Script As New List(Of Byte)
    Private ScriptLines() As String
    Private Uploading As Boolean
    Private Page As Integer
    Private ReadOnly SendBuffer As New List(Of Byte)

    Sub Main(ByVal Args() As String)
        ' One stream a direction: Mono's FileStream writes back what a shared buffer read.
        Port = New IO.FileStream(Args(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
        Output = New IO.FileStream(Args(0), IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
        Do
            Dim Kind As Integer = Port.ReadByte()
            If Kind = -1 Then Exit Sub
            If Kind <> &H11 AndAlso Kind <> &H12 Then Continue Do
            Dim Data(Port.ReadByte() - 1) As Byte
            For i As Integer = 0 To UBound(Data)
                Data(i) = Port.ReadByte()
            Next
            If Port.ReadByte() <> Checksum(Kind, Data) Then
                Send({&H15})
                Continue Do
            End If
            Send({&H6})
            If Kind = &H12 Then
                Uploading = False
                If Data.SequenceEqual({CByte(&H53)}) Then
                    Dim Frame As New List(Of Byte) From {&H11, CByte(SendBuffer.Count)}
                    Frame.AddRange(SendBuffer)
                    Frame.Add(Checksum(&H11, SendBuffer.ToArray))
                    Send(Frame.ToArray)
                    SendBuffer.Clear()
                End If
            ElseIf Data.Length = 4 AndAlso Data(0) = &H1B Then
                Uploading = False
                Select Case Latin1.GetString(Data, 1, 2)
                    Case "MK" : Page = Data(3)
                    Case "MT" : RunTouchMacro(Data(3))
                    Case "SJ" : SendBuffer.AddRange(Latin1.GetBytes(If(Lines()(0).Split(""""c).ElementAtOrDefault(1), "")))
                End Select
            Else
                If Not Uploading Then Script.Clear()
                Uploading = True
                Script.AddRange(Data)
                ScriptLines = Nothing
            End If
        Loop
    End Sub

    Private Function Checksum(ByVal Kind As Integer, ByVal Data() As Byte) As Byte
        Return CByte((Kind + Data.Length + Data.Sum(Function(B) CInt(B))) Mod 256)
    End Function

    Private Sub Send(ByVal Bytes() As Byte)
        Output.Write(Bytes, 0, Bytes.Length)
        Output.Flush()
    End Sub

    Private Function Lines() As String()
        If ScriptLines Is Nothing Then ScriptLines = Latin1.GetString(Script.ToArray).Split({vbCrLf, vbLf}, StringSplitOptions.None).Select(Function(Line) Line.Trim).ToArray
        Return ScriptLines
    End Function

    ''' <summary>
    ''' A number, or a constant that the script defines as NAME = value.
    ''' </summary>
    Private Function Value(ByVal Token As String) As Integer
        Token = Token.Trim
        If IsNumeric(Token) Then Return CInt(Token)
        For Each Line As String In Lines()
            Dim Parts() As String = Line.Split("="c)
            If Parts.Length = 2 AndAlso Parts(0).Trim = Token AndAlso IsNumeric(Parts(1).Split(";"c)(0).Trim) Then Return CInt(Parts(1).Split(";"c)(0))
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Runs the block "Touch: n[page]" ("Touch: n" is page 0) down to the next macro label: #MK sets
    ''' the page, #SB appends to the send buffer; other lines are display work.
    ''' </summary>
    Private Sub RunTouchMacro(ByVal Macro As Integer)
        Dim Script() As String = Lines()
        Dim Start As Integer = Array.FindIndex(Script, Function(Line) IsTouchLabel(Line, Macro))
        If Start < 0 Then Exit Sub
        For Each Line As String In Script.Skip(Start + 1).TakeWhile(Function(L) Not L.StartsWith("Touch:") AndAlso Not L.Contains("Makro:"))
            If Line.StartsWith("#MK ") Then Page = Value(Line.Substring(4).Split(";"c)(0))
            If Line.StartsWith("#SB ") Then SendBytes(Line.Substring(4))
        Next
    End Sub

    Private Function IsTouchLabel(ByVal Line As String, ByVal Macro As Integer) As Boolean
        If Not Line.StartsWith("Touch:") Then Return False
        Dim Target() As String = Line.Substring(6).Split(";"c)(0).Trim.TrimEnd("]"c).Split("["c)
        Return Value(Target(0)) = Macro AndAlso If(Target.Length > 1, CInt(Target(1)), 0) = Page
    End Function

    ''' <summary>
    ''' A quoted text adds its characters' bytes; a number or constant adds one byte.
    ''' </summary>
    Private Sub SendBytes(ByVal Arguments As String)
        Dim Position As Integer = 0
        While Position < Arguments.Length AndAlso Arguments(Position) <> ";"c
            If Arguments(Position) = """"c Then
                Dim Closing As Integer = Arguments.IndexOf(""""c, Position + 1)
                SendBuffer.AddRange(Latin1.GetBytes(Arguments.Substring(Position + 1, Closing - Position - 1)))
                Position = Closing + 1
            ElseIf Arguments(Position) = ","c OrElse Arguments(Position) = " "c Then
                Position += 1
            Else
                Dim Ending As Integer = Arguments.IndexOfAny({","c, ";"c}, Position)
                If Ending < 0 Then Ending = Arguments.Length
                SendBuffer.Add(CByte(Value(Arguments.Substring(Position, Ending - Position)) And &HFF))
                Position = Ending
            End If
        End While
    End Sub
End Module
