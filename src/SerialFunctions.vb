' Drives a device over one shared serial port, with every routine using TF.SerialPort1 and
' reporting through the shared TF.SerialError flag. ReadySerialPort selects and opens the port and
' discards stale input. A command is then framed as a lead byte, a length, the payload and an
' additive checksum, and written. SerialCheckSuccess waits for the single reply byte 6. Data is
' fetched by a separate buffer request whose framed reply ReadSmallProtokolString unpacks and
' verifies. The ReadFromScreen routines chain these steps (select page, trigger macro &HFE, fetch
' buffer) and store the results in TF fields.
Imports System.IO.Ports

Module SerialFunctions
    Private Const NameLength As Integer = 10
    Private Const NameAddress As Integer = 10
    Private Const MAX16 As Integer = 65535
    Private Const SerialAddress As Integer = &H0

    ''' <summary>
    ''' XORs every byte from start to the end, so {1, 2, 3} gives 1 Xor 2 = 3, then 3 Xor 3 = 0; an
    ''' empty array skips the loop and yields 0.
    ''' </summary>
    Friend Function CreateXORCheckSum(ByVal bytearr() As Byte, Optional ByVal start As Integer = 0) As Byte
        Dim sum As Byte = 0

        For x As Integer = start To UBound(bytearr)
            sum = sum Xor bytearr(x)
        Next

        Return sum
    End Function

    ''' <summary>
    ''' Expects the checksum in the last element and XORs everything from start up to but not
    ''' including it; an empty array has UBound -1, so reading the last element throws.
    ''' </summary>
    Friend Function CheckXORCheckSum(ByVal bytearrwsum() As Byte, Optional ByVal start As Integer = 0) As Boolean
        Dim sum As Byte = 0

        For x As Integer = start To UBound(bytearrwsum) - 1
            sum = sum Xor bytearrwsum(x)
        Next

        Return (sum = bytearrwsum(UBound(bytearrwsum)))
    End Function

    Friend Sub WriteByteArraytoSerialPort(ByVal ByteArray() As Byte)
        Dim out As String = ""

        ' Each byte becomes one character, and SerialPort.Write(String) then encodes the whole
        ' string with the port's Encoding.
        For x As Integer = 0 To UBound(ByteArray)
            out &= Chr(ByteArray(x))
        Next

        TF.SerialPort1.Write(out)
    End Sub

    ''' <summary>
    ''' Clears SerialError first, so a True result always leaves the flag False; any exception while
    ''' switching, opening or draining sets it and returns False instead of throwing.
    ''' </summary>
    Friend Function ReadySerialPort(Optional ByVal COMport As String = Nothing) As Boolean
        TF.SerialError = False

        If COMport Is Nothing Then
            COMport = TF.COMport
        End If

        With TF.SerialPort1
            Try 'test if is open

                ' SerialPort refuses a PortName change while open, so the port is closed before it
                ' is renamed; a later call with another name switches it again.
                If .PortName <> COMport Then
                    If .IsOpen Then .Close()
                    .PortName = COMport
                End If

                If Not .IsOpen Then .Open()

                ' Stale bytes are discarded so that the next acknowledgement or reply read belongs
                ' to the command about to be sent.
                If .BytesToRead > 0 Then
                    .ReadExisting()
                    System.Threading.Thread.Sleep(20)
                End If

            Catch
                TF.SerialError = True
                Return False
            End Try
        End With

        Return True

    End Function

    ''' <summary>
    ''' Polls every 10 ms and returns True once at least the given count is buffered; the bound
    ''' ms_timeout / 10 is a Double rounded to Integer, so the default 350 gives 36 polls, about 360
    ''' ms, and 250 gives 26.
    ''' </summary>
    Friend Function Ser_WaitForBytes(ByVal bytes As Integer, Optional ByVal ms_timeout As Integer = 350)
        For x As Integer = 0 To ms_timeout / 10
            Threading.Thread.Sleep(10)
            If TF.SerialPort1.BytesToRead >= bytes Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Success is the first byte after a command being 6, which also clears SerialError; any other
    ''' first byte makes it discard the rest of the input after a 100 ms pause so retries start
    ''' clean.
    ''' </summary>
    Friend Function SerialCheckSuccess(Optional ByVal WaitinMS As Integer = 350)
        If Ser_WaitForBytes(1, WaitinMS) Then
            If TF.SerialPort1.ReadByte = 6 Then 'done
                TF.SerialError = False
                Return True
            Else 'not done
                If TF.SerialPort1.BytesToRead > 0 Then
                    TF.SerialPort1.ReadExisting()
                    Threading.Thread.Sleep(100)
                End If
            End If
        End If

        ' A timeout or a wrong byte both end here; the 50 ms pause spaces out the callers'
        ' retries.
        TF.SerialError = True
        Threading.Thread.Sleep(50)
        Return False
    End Function

    ''' <summary>
    ''' Adds every byte except the last, because callers leave the last slot as the placeholder that
    ''' this result is written into.
    ''' </summary>
    Friend Function GenerateBCC(ByVal barr() As Byte)
        Dim out As Byte = 0

        For x As Integer = 0 To UBound(barr) - 1
            out += barr(x)
        Next

        Return out
    End Function

    ''' <summary>
    ''' Uses the same rule as GenerateBCC on characters: the codes of all characters but the last
    ''' must add up to the last one; an empty string is rejected.
    ''' </summary>
    Friend Function ValidSP_Package(ByVal packet As String)
        Dim check As Byte = 0
        If packet.Length = 0 Then Return False

        For x As Integer = 0 To packet.Length - 2
            check += Asc(packet.Substring(x, 1))
        Next

        Return (check = Asc(packet.Substring(packet.Length - 1, 1)))
    End Function

    ''' <summary>
    ''' The test bytes are the same frame ByteArrayToSmallProtokol_DC2 builds for {&amp;H53}: 18,
    ''' length 1, &amp;H53, and checksum 18 + 1 + 83 = 102 = &amp;H66. A port therefore passes only
    ''' if the device acknowledges this request and then sends a reply whose checksum holds. There
    ''' are up to three attempts.
    ''' </summary>
    Friend Function ValidateSendBuffer(ByVal COMport As String) As Boolean
        'first, check if send buffer can run
        Dim test() As Byte = {&H12, &H1, &H53, &H66}
        For i As Integer = 1 To 3
            If ReadySerialPort(COMport) Then
                ' Under Mono, ReadExisting waits for a byte when none is there.
                If TF.SerialPort1.BytesToRead > 0 Then TF.SerialPort1.ReadExisting()
                Threading.Thread.Sleep(50)
                WriteByteArraytoSerialPort(test)
                ' The acknowledgement byte has already been consumed here, and the 100 ms pause
                ' lets the framed reply arrive before ReadExisting takes all of it.
                If SerialCheckSuccess Then
                    Threading.Thread.Sleep(100)
                    Dim reply As String = TF.SerialPort1.ReadExisting
                    If ValidSP_Package(reply) Then
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Sends the same frame layout as ByteArrayToSmallProtokol_DC2, with lead 18, length 3 and the
    ''' payload &amp;H44, &amp;H80 and the timeout in tens of milliseconds. It makes up to three
    ''' attempts and succeeds on the first acknowledgement.
    ''' </summary>
    Friend Function SetProtocol(ByVal COMport As String, ByVal PacketSize As Byte, ByVal TimeoutMS As Integer)
        TF.SerialError = False

        ' &H9F6 is 2550, the largest value whose tenth, 255, still fits the one-byte field; 0 is
        ' raised to 10 so the field is at least 1.
        If TimeoutMS > &H9F6 Then
            TimeoutMS = &H9F6
        End If

        If TimeoutMS = 0 Then
            TimeoutMS = 10
        End If

        Dim comarr() As Byte = {&H12, &H3, &H44, &H80, 0, 0}
        ' For example, 500 ms is stored as 50; the division yields a Double, which the conversion
        ' to Byte rounds.
        comarr(4) = TimeoutMS / 10
        comarr(5) = GenerateBCC(comarr)

        For x As Integer = 1 To 3
            If ReadySerialPort(COMport) Then
                TF.SerialPort1.ReadExisting()
                Threading.Thread.Sleep(50)
                WriteByteArraytoSerialPort(comarr)
                If SerialCheckSuccess() Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    Friend Function FindScreen(Optional ByVal COMport As String = Nothing) As String
        Dim currentport As String

        ' VB string comparison treats Nothing and "" as equal, so both scan every port name in the
        ' order GetPortNames returns them.
        If COMport = Nothing Then
            For Each currentport In SerialPort.GetPortNames
                WF_Comm_Menu.SS_StatusLabel.Text = "Trying: " & currentport
                ' The scan blocks the UI thread, so Refresh forces the status text to paint before
                ' each port is tried.
                WF_Comm_Menu.Refresh()
                If ReadySerialPort(currentport) Then
                    If ValidateSendBuffer(currentport) Then
                        Return currentport
                    End If
                End If
            Next
        Else
            If ReadySerialPort(COMport) Then
                If ValidateSendBuffer(COMport) Then
                    Return COMport
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The command is five unframed bytes with no checksum. It is written up to ten times until one
    ''' is acknowledged. Failure, including a port that cannot be opened, sets SerialError and shows
    ''' a message box.
    ''' </summary>
    Friend Function EEPROM_WriteByte(ByVal Address As Byte, ByVal Value As Byte)
        If ReadySerialPort(TF.COMport) Then
            With TF.SerialPort1
                Dim arr(4) As Byte

                arr(0) = &H3E
                arr(1) = &H50
                arr(2) = Address
                arr(3) = &HFF
                arr(4) = Value

                For x As Integer = 1 To 10
                    WriteByteArraytoSerialPort(arr)
                    If SerialCheckSuccess() Then Return True
                Next
            End With
        End If

        TF.SerialError = True
        MessageBox.Show("Serial error. Check that unit is on and cable connected")
        Return False
    End Function

    ''' <summary>
    ''' Any single byte arriving within about 250 ms after the four-byte request is taken as the
    ''' stored value, with up to ten attempts. The failure result 0 can be told apart from a stored
    ''' 0 only by SerialError.
    ''' </summary>
    Friend Function EEPROM_ReadByte(ByVal Address As Byte) As Byte
        If ReadySerialPort(TF.COMport) Then
            With TF.SerialPort1
                Dim arr(3) As Byte

                arr(0) = &H3E
                arr(1) = &H47
                arr(2) = Address
                arr(3) = &HFF

                For x As Integer = 1 To 10
                    WriteByteArraytoSerialPort(arr)
                    If Ser_WaitForBytes(1, 250) Then
                        Dim temp(0) As Byte
                        .Read(temp, 0, temp.Length)
                        Return temp(0)
                    End If
                Next
            End With
        End If

        TF.SerialError = True
        MessageBox.Show("Serial error. Check that unit is on and cable connected")
        Return 0
    End Function

    ''' <summary>
    ''' Switches the shared port to "COM4" rather than TF.COMport and writes x characters with codes
    ''' 0 through x - 1; x = 0 sends an empty string and still waits for an acknowledgement.
    ''' </summary>
    Friend Function SendXbytes(ByVal x As Integer)
        With TF.SerialPort1
            If ReadySerialPort("COM4") Then
                Dim arr(x - 1) As Char

                For n As Integer = 0 To UBound(arr)
                    arr(n) = Chr(n)
                Next

                .Write(New String(arr))
                If SerialCheckSuccess() Then
                    Return True
                End If
            End If
        End With

        Return False
    End Function

    Friend Function SendDFstring(ByVal barr() As Byte)
        With TF.SerialPort1
            For x As Integer = 0 To 2
                ' The port is opened directly rather than through ReadySerialPort, so the port
                ' name stays as it is and stale input is not discarded before writing.
                If Not TF.SerialPort1.IsOpen Then TF.SerialPort1.Open()
                Dim b(UBound(barr) + 3) As Byte
                Dim c(UBound(barr) + 3) As Char
                b(0) = &H11
                c(0) = Chr(b(0))
                ' The frame is 17, length, payload and the sum of all of these; the payload {1, 2}
                ' becomes {17, 2, 1, 2, 22}, and each byte is written as one character.
                b(1) = barr.Length
                c(1) = Chr(b(1))
                Dim f As Byte = b(0) + b(1)

                For g As Integer = 0 To UBound(barr)
                    b(g + 2) = barr(g)
                    c(g + 2) = Chr(b(g + 2))
                    f += barr(g)
                Next

                b(UBound(b)) = f
                c(UBound(b)) = Chr(f)
                .Write(New String(c))
                If SerialCheckSuccess() Then Return True
                System.Threading.Thread.Sleep(500)
            Next

            Return False
        End With
    End Function


    ''' <summary>
    ''' Builds the frame lead 17, length, payload and sum, so TS_SetPage(3) sends {17, 4, 27, 77,
    ''' 75, 3, 203}. The port is readied once and the same frame is written up to three times, 500
    ''' ms apart, until acknowledged.
    ''' </summary>
    Friend Function ByteArrayToSmallProtokol_DC1(ByVal barr() As Byte)
        If Not ReadySerialPort(TF.COMport) Then Return False

        Dim out(UBound(barr) + 3) As Char
        out(0) = Chr(17)
        out(1) = Chr(UBound(barr) + 1)
        Dim bcc As Byte = Asc(out(0)) + Asc(out(1))

        For x As Integer = 0 To UBound(barr)
            out(x + 2) = Chr(barr(x))
            bcc += barr(x)
        Next

        out(UBound(out)) = Chr(bcc)

        For x As Integer = 0 To 2
            TF.SerialPort1.Write(New String(out))
            If SerialCheckSuccess() Then Return True
            Threading.Thread.Sleep(500)
        Next

        Return False
    End Function


    ''' <summary>
    ''' Same framing and retries as ByteArrayToSmallProtokol_DC1 with lead byte 18, which is the
    ''' form every buffer request in this module uses.
    ''' </summary>
    Friend Function ByteArrayToSmallProtokol_DC2(ByVal barr() As Byte)
        If Not ReadySerialPort(TF.COMport) Then Return False

        Dim out(UBound(barr) + 3) As Char
        out(0) = Chr(18)
        out(1) = Chr(UBound(barr) + 1)
        Dim bcc As Byte = Asc(out(0)) + Asc(out(1))

        For x As Integer = 0 To UBound(barr)
            out(x + 2) = Chr(barr(x))
            bcc += barr(x)
        Next

        out(UBound(out)) = Chr(bcc)

        For x As Integer = 0 To 2
            TF.SerialPort1.Write(New String(out))
            If SerialCheckSuccess() Then Return True
            Threading.Thread.Sleep(500)
        Next

        Return False
    End Function

    ''' <summary>
    ''' Reads one framed reply: a lead byte that is not checked, a length, that many data bytes and
    ''' a sum byte. Failure returns the one-element array {0} with SerialError set.
    ''' </summary>
    Friend Function ReadSmallProtokolString() As Byte()

        With TF.SerialPort1
            If Not Ser_WaitForBytes(2) Then
                TF.SerialError = True
                Return New Byte(0) {}
            End If

            Dim dc As Byte = .ReadByte()
            Dim len As Byte = .ReadByte()
            ' A zero length returns {0} without reading a checksum byte and without setting
            ' SerialError.
            If len = 0 Then Return New Byte(0) {}
            If Not Ser_WaitForBytes(len + 1) Then
                TF.SerialError = True
                Return New Byte(0) {}
            End If

            Dim arr(len - 1) As Byte
            .Read(arr, 0, len)
            Dim bcc As Byte = .ReadByte()
            ' Subtracting the lead, the length and every data byte from the received sum leaves 0
            ' exactly when the sum matches.
            bcc -= dc + len

            For x As Integer = 0 To UBound(arr)
                bcc -= arr(x)
            Next

            If bcc <> 0 Then
                TF.SerialError = True
                Return New Byte(0) {}
            End If

            Return arr
        End With

    End Function

    ''' <summary>
    ''' Only pages 0 to 7 are accepted; a larger page returns False without touching the port or
    ''' SerialError.
    ''' </summary>
    Friend Function TS_SetPage(ByVal page As Byte) As Boolean
        If page > 7 Then Return False

        ' Each of the three attempts sends through ByteArrayToSmallProtokol_DC1, which itself
        ' writes up to three times, so up to nine frames may go out.
        For x As Integer = 1 To 3
            If ReadySerialPort(TF.COMport) Then
                If ByteArrayToSmallProtokol_DC1({&H1B, &H4D, &H4B, page}) Then
                    Return True
                End If
            End If
        Next

        TF.SerialError = True
        Return False
    End Function
    ''' <summary>
    ''' Makes a single attempt, though the frame itself may be written up to three times inside
    ''' ByteArrayToSmallProtokol_DC1.
    ''' </summary>
    Friend Function TS_TouchMakro(ByVal makro As Byte) As Boolean
        If ReadySerialPort(TF.COMport) Then
            If ByteArrayToSmallProtokol_DC1({&H1B, &H4D, &H54, makro}) Then
                Return True
            End If
        End If

        TF.SerialError = True
        Return False
    End Function

    ''' <summary>
    ''' On success returns the payload, with SerialError left False by the earlier steps; on any
    ''' failure returns {0} with SerialError set, so callers must check the flag.
    ''' </summary>
    Friend Function TS_GetSendBuffer() As Byte()
        TF.SerialError = False

        If ReadySerialPort(TF.COMport) Then
            If ByteArrayToSmallProtokol_DC2({&H53}) Then
                Dim arr() As Byte = ReadSmallProtokolString()
                If Not TF.SerialError Then Return arr
            End If
        End If

        TF.SerialError = True
        Return New Byte(0) {}
    End Function

    ''' <summary>
    ''' A failed fetch yields the single character Chr(0), so SerialError is the only reliable
    ''' failure signal here.
    ''' </summary>
    Friend Function TS_GetSendBufferAsString() As String
        Dim out As String = ""
        Dim arr() As Byte = TS_GetSendBuffer()

        For x As Integer = 0 To UBound(arr)
            out &= Chr(arr(x))
        Next

        Return out
    End Function

    ''' <summary>
    ''' The command's output is not read directly but fetched with the buffer request. A
    ''' communication failure or a reply without the expected text returns the one-element {""},
    ''' while a reply that cannot be parsed returns two empty strings.
    ''' </summary>
    Friend Function TS_GetVersionAndButtonTable() As String()
        If Not ByteArrayToSmallProtokol_DC1({&H1B, &H53, &H4A, &HB8}) Then
            TF.SerialError = True
            Return {""}
        End If

        Dim str As String = TS_GetSendBufferAsString()

        If TF.SerialError Then Return {""}
        If Not str.Contains("LCD Tower") Then
            TF.SerialError = True
            Return {""}
        End If

        Try
            ' The version is the text between the first "v" and the next "-"; with no "v", index 1
            ' is out of range and the Catch returns {"", ""}.
            Dim ver As String = str.Split("v")(1).Split("-")(0)
            ' The build is everything after the first "-"; with no "-", IndexOf gives -1 and the
            ' whole string is returned.
            Dim build As String = str.Substring(str.IndexOf("-") + 1, str.Length - str.IndexOf("-") - 1)
            Return {ver, build}
        Catch
            Return {"", ""}
        End Try
    End Function

    ''' <summary>
    ''' Selects page 3, triggers macro &amp;HFE and fetches the buffer, whose first byte is the item
    ''' count and whose following bytes are item addresses. Any failure, including a failed read
    ''' returning {0}, gives {0}.
    ''' </summary>
    Friend Function ReadFromScreen_ItemsOnScreen() As Byte() 'returns items that areon current page, jsut the address

        'get current page
        If Not ReadySerialPort(TF.COMport) Then Return New Byte(0) {}
        If Not TS_SetPage(3) Then Return New Byte(0) {}
        If Not TS_TouchMakro(&HFE) Then Return New Byte(0) {}

        Dim temp As Byte()
        If Not ByteArrayToSmallProtokol_DC2({&H53}) Then Return New Byte(0) {}
        temp = ReadSmallProtokolString()

        ' out has exactly count elements, so for counts up to 100 the reply may carry at most
        ' count + 1 bytes.
        If temp(0) = 0 Then Return New Byte(0) {}
        Dim out(temp(0) - 1) As Byte

        For x As Integer = 1 To UBound(temp)
            out(x - 1) = temp(x)
        Next

        ' With a count above 100, the macro and fetch are repeated; when the first reply holds 101
        ' bytes, UBound(temp) is 100, so the second block lands from out(100), and for a count of
        ' 150 it may supply at most 50 bytes.
        If temp(0) > 100 Then
            If Not TS_TouchMakro(&HFE) Then Return New Byte(0) {}
            If Not ByteArrayToSmallProtokol_DC2({&H53}) Then Return New Byte(0) {}
            Dim temp2() As Byte = ReadSmallProtokolString()

            ' The second block continues after the first 100 codes.
            For x As Integer = 0 To UBound(temp2)
                out(UBound(temp) + x) = temp2(x)
            Next
        End If

        Return out
    End Function

    ''' <summary>
    ''' Triggers the item's macro, fetches its buffer and chooses a reader object from the first
    ''' payload byte as a character. SerialError is not checked, so a failed read arrives here as
    ''' {0}.
    ''' </summary>
    Friend Function ReadFromScreen_GetItem(ByVal item As Byte) As Boolean
        If Not TS_TouchMakro(item) Then Return False
        If Not ByteArrayToSmallProtokol_DC2({&H53}) Then Return False
        Dim arr() As Byte = ReadSmallProtokolString()

        Dim Single1 As New objSingle
        Dim dual1 As New objDual
        Dim cock1 As New objCocktail

        ' Versions 0 to 1.33 use the letters J, M and C, with * skipped and any other letter
        ' treated as a single; later versions accept only S, D and C.
        Select Case TF.ScreenUploadVersion
            Case 0 To 1.33D
                Select Case Chr(arr(0))
                    Case "J", "M"
                        dual1.AddRead(item, arr)
                    Case "C"
                        cock1.AddRead1(item, arr)
                        cock1.AddRead2(item)
                        cock1.AddRead3(item)
                        cock1.AddRead4(item)
                        ' Only the cocktail object is stored here, after all four of its reads
                        ' have run.
                        TF.Cocks.Add(cock1)
                    Case Else
                        If Chr(arr(0)) <> "*" Then
                            Single1.AddRead(item, arr)
                        End If
                End Select
            Case Else
                Select Case Chr(arr(0))
                    Case "S"
                        Single1.AddRead(item, arr)
                    Case "D"
                        dual1.AddRead(item, arr)
                    Case "C"
                        cock1.AddRead1(item, arr)
                        cock1.AddRead2(item)
                        cock1.AddRead3(item)
                        cock1.AddRead4(item)
                        TF.Cocks.Add(cock1)
                    Case Else
                        ' An unknown first character, including the Chr(0) of a failed read,
                        ' throws for later versions.
                        Throw New Exception
                End Select
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Selects page 5, triggers macro &amp;HFE and splits the fetched buffer into 8-byte name
    ''' fields, each trimmed of surrounding white space. Any failed step throws.
    ''' </summary>
    Friend Sub ReadFromScreen_CategoryNames()
        Dim temp() As Byte

        Dim out As New List(Of String)

        'get current page
        If Not ReadySerialPort(TF.COMport) Then Throw New Exception
        If Not TS_SetPage(5) Then Throw New Exception
        If Not TS_TouchMakro(&HFE) Then Throw New Exception

        If Not ByteArrayToSmallProtokol_DC2({&H53}) Then Throw New Exception
        temp = ReadSmallProtokolString()

        ' Rejects the {0} that a failed or empty read returns, along with any reply that starts
        ' with 0.
        If temp(0) = 0 Then Throw New Exception

        For x As Integer = 1 To 10
            ' Single x starts at byte 8 * x, so the ten singles occupy bytes 8 to 87.
            TF.ButtonNames_Singles(x) = GetStringFromByteArray(temp, x * 8, 8).Trim
        Next

        For x As Integer = 1 To 2
            ' Duals start at 8 * 11 + 8 * x, giving 96 and 104, and the cocktail field at 112 ends
            ' at byte 119; bytes 0 to 7 and 88 to 95 are not read.
            TF.ButtonNames_Duals(x) = GetStringFromByteArray(temp, 8 * 11 + x * 8, 8).Trim
        Next

        TF.ButtonNames_Cocktail = GetStringFromByteArray(temp, 8 * 14, 8).Trim

    End Sub
    Friend Sub ReadFromScreen_CategoryColors()
        Dim temp() As Byte

        'get current page
        If Not ReadySerialPort(TF.COMport) Then Throw New Exception
        ' Same page, macro and fetch sequence as the names, using page 6.
        If Not TS_SetPage(6) Then Throw New Exception
        If Not TS_TouchMakro(&HFE) Then Throw New Exception

        If Not ByteArrayToSmallProtokol_DC2({&H53}) Then Throw New Exception
        temp = ReadSmallProtokolString()

        ' A failed read returns a single byte, so this length check also rejects failures.
        If temp.Length < 13 Then Throw New Exception


        ' Colours are one byte each: bytes 0 to 9 for singles, 10 and 11 for duals, and 12 for the
        ' cocktail. The reply therefore needs at least 13 bytes, and a colour may be 0.
        For x As Integer = 1 To 10
            TF.ButtonColors_Singles(x) = temp(x - 1)
        Next

        For x As Integer = 1 To 2
            TF.ButtonColors_Duals(x) = temp(10 + x - 1)
        Next

        TF.ButtonColors_Cocktail = temp(12)

    End Sub

End Module
