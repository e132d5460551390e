''' <summary>
''' Holds one cocktail menu entry (up to three name lines, a button number, a mixer, a glass with
''' its instruction, and serving instructions) and keeps it in step with the controls on form TF.
''' AddNew, ShowCocktail, UpdateName and ChangeButton copy values between the object and the form,
''' suppressing TF.DisableEvents while they write. Device loading is split in four: AddRead1 parses
''' an already-read byte array for the name and mixer, and AddRead2 to AddRead4 each touch an item,
''' send a read packet and parse the reply. Name lines travel joined by "|", which Name builds and
''' AddRead1 splits.
''' </summary>
Public Class objCocktail

    Private __Name As String
    ''' <summary>
    ''' Stored apart from the read-only Name below, which is built only from the three name lines
    ''' and never reads this value.
    ''' </summary>
    Public Property _Name As String
        Get
            Return __Name
        End Get
        Set(ByVal value As String)
            __Name = value
        End Set
    End Property

    Public Property NameLine1 As String
    Public Property NameLine2 As String
    Public Property NameLine3 As String

    Public Property Button As Integer
    Public Property Mixer As Integer
    Public Property Glass As String
    Public Property GlassInstruction As String
    ''' <summary>
    ''' Has six slots, but only 1 to 5 are filled by AddRead3 and AddRead4 and shown by
    ''' ShowCocktail.
    ''' </summary>
    Public Property ServingInstructions As String() = {"", "", "", "", "", ""}

    ''' <summary>
    ''' Creates a placeholder on button butt: the name becomes "COCKT-" plus the number (butt 5
    ''' gives "COCKT-5"), the glass is "**NONE**", the mixer 0 and the texts blank. The form is
    ''' filled to match, the button is marked used, and the object joins TF.Cocks.
    ''' </summary>
    Public Sub AddNew(ByVal butt As Integer)
        With My.Forms.TF
            ' The caller's DisableEvents state is saved and restored afterwards rather than reset
            ' to False, so a caller that already suppressed events keeps them suppressed.
            Dim curdisable = My.Forms.TF.DisableEvents
            .DisableEvents = True
            NameLine1 = "COCKT-" & butt
            .CB_Cocktail.Items.Add(Me.Name)
            .CB_Cocktail.Text = Me.Name
            Me.Button = butt
            .NUD_Button.Value = butt
            Me.Mixer = 0
            .CB_Extension.SelectedValue = 0
            Me.Glass = "**NONE**"
            .CB_Glass.Text = "**NONE**"

            Me.NameLine1 = Me.Name
            Me.NameLine2 = ""
            Me.NameLine3 = ""
            .TB_CockName1.Text = Me.Name
            .TB_CockName2.Text = ""
            .TB_CockName3.Text = ""
            .TB_GlassInstruct.Text = ""
            .TB_ServingInstructions.Text = ""
            .Buttons.Item(butt).Used = True
            .Cocks.Add(Me)
            My.Forms.TF.DisableEvents = curdisable

        End With
    End Sub

    ''' <summary>
    ''' Copies every field to the form with DisableEvents set, so code that checks it, such as
    ''' UpdateName, ignores these writes.
    ''' </summary>
    Public Sub ShowCocktail()
        With My.Forms.TF
            Dim curdisable = My.Forms.TF.DisableEvents
            .DisableEvents = True
            .CB_Cocktail.Text = Me.Name
            .CB_Glass.Text = Me.Glass
            .NUD_Button.Value = Me.Button
            .CB_Extension.SelectedValue = Me.Mixer
            .TB_CockName1.Text = Me.NameLine1
            .TB_CockName2.Text = Me.NameLine2
            .TB_CockName3.Text = Me.NameLine3
            .TB_GlassInstruct.Text = Me.GlassInstruction
            .TB_ServingInstructions.Lines = {Me.ServingInstructions(1), Me.ServingInstructions(2), Me.ServingInstructions(3), Me.ServingInstructions(4), Me.ServingInstructions(5)}
            My.Forms.TF.DisableEvents = curdisable
        End With
    End Sub

    ''' <summary>
    ''' Joins the name lines with "|" (the separator AddRead1 splits on), or with a space when
    ''' RemoveDelimiters is True. NameLine3 is added only when NameLine2 is non-empty. For example,
    ''' "GIN", "TONIC", "" gives "GIN|TONIC".
    ''' </summary>
    Public ReadOnly Property Name(Optional ByVal RemoveDelimiters As Boolean = False) As String
        Get
            Dim rtnname As String = ""
            rtnname = Me.NameLine1
            If Me.NameLine2 = "" Then
                Return rtnname
            Else
                If RemoveDelimiters Then
                    rtnname = rtnname & " " & NameLine2
                Else
                    rtnname = rtnname & "|" & NameLine2
                End If
            End If
            If NameLine3 = "" Then
                Return rtnname
            Else
                If RemoveDelimiters Then
                    rtnname = rtnname & " " & NameLine3
                Else
                    rtnname = rtnname & "|" & NameLine3
                End If
            End If
            Return rtnname
        End Get
    End Property

    ''' <summary>
    ''' Takes the edited name lines from the form. For example, "", "GIN", "FIZZ" and "GIN", "",
    ''' "FIZZ" both become "GIN", "FIZZ", "". The renamed entry is then re-added to the combo and
    ''' selected.
    ''' </summary>
    Public Sub UpdateName()
        'change textbox entry
        With My.Forms.TF
            ' Returns when events are suppressed, so the uppercase and shift writes below, which
            ' change the textboxes again, do not re-enter this method.
            If .DisableEvents Then Exit Sub
            .DisableEvents = True
            ' The old entry is removed by the combo's current text before the lines change,
            ' because afterwards Me.Name no longer matches it.
            .CB_Cocktail.Items.Remove(.CB_Cocktail.Text)
            .TB_CockName1.Text = .TB_CockName1.Text.ToUpper
            .TB_CockName2.Text = .TB_CockName2.Text.ToUpper
            .TB_CockName3.Text = .TB_CockName3.Text.ToUpper
            If .TB_CockName1.Text = "" Then
                .TB_CockName1.Text = .TB_CockName2.Text
                .TB_CockName2.Text = .TB_CockName3.Text
                .TB_CockName3.Text = ""
            End If
            If .TB_CockName2.Text = "" Then
                .TB_CockName2.Text = .TB_CockName3.Text
                .TB_CockName3.Text = ""
            End If
            Me.NameLine1 = .TB_CockName1.Text
            Me.NameLine2 = .TB_CockName2.Text
            Me.NameLine3 = .TB_CockName3.Text
            .CB_Cocktail.Items.Add(Me.Name)
            .CB_Cocktail.SelectedIndex = .CB_Cocktail.Items.IndexOf(Me.Name)
            ' False restores the entry state, since the early exit means DisableEvents was False
            ' on entry.
            .DisableEvents = False
        End With
    End Sub

    ''' <summary>
    ''' Moves this cocktail to the number in NUD_Button, with TF.PrevButton holding its former
    ''' number. An out-of-range number is reverted. A free button is taken directly, while a used or
    ''' restricted one opens a dialog whose Action picks SWAP, FIRST or NEXT; any other Action
    ''' reverts without a refresh.
    ''' </summary>
    Public Sub ChangeButton()
        'updates Text Boxes on Menu Page
        'change cocktail name textbox entry
        With My.Forms.TF
            'check out of range button assignment
            If .NUD_Button.Value > TF.MAX_BUTTONS OrElse .NUD_Button.Value < 0 Then
                MessageBox.Show("Item number requested is greater than maximum allowable buttons or less than zero (MAX=" & TF.MAX_BUTTONS & ")")
                .NUD_Button.Value = .PrevButton
                Exit Sub
            End If

            'check existing assignment
            If .Buttons(.NUD_Button.Value).Used Or .ButtonTable(.NUD_Button.Value).Restricted Then
                'opens up form for user to enter option
                Dim UDB As New UD_ChangeButtonNumber
                ' The dialog gets the requested and previous numbers, and its Action string,
                ' compared in uppercase, decides the branch.
                UDB.SetAndShow(.NUD_Button.Value, .PrevButton, True)
                Select Case UDB.Action.ToUpper
                    ' Searches singles, duals (Button or Syrup), cocktails and extensions in that
                    ' order. The first holder found takes PrevButton and this cocktail takes the
                    ' requested number, and both buttons stay marked used. If no item holds the
                    ' button, for instance one that is only restricted, nothing changes but the UI
                    ' still refreshes.
                    Case "SWAP"
                        'find the Item currently assigned this button and change it
                        'check singles
                        For Each [Single] As objSingle In My.Forms.TF.Singles
                            If [Single].Button = .NUD_Button.Value Then
                                [Single].Button = .PrevButton
                                Me.Button = .NUD_Button.Value
                                GoTo ChangeUI
                            End If
                        Next
                        For Each Dual As objDual In My.Forms.TF.Duals
                            If Dual.Button = .NUD_Button.Value Then
                                Dual.Button = .PrevButton
                                Me.Button = .NUD_Button.Value
                                GoTo ChangeUI
                            End If
                            If Dual.Syrup = .NUD_Button.Value Then
                                Dual.Syrup = .PrevButton
                                Me.Button = .NUD_Button.Value
                                GoTo ChangeUI
                            End If
                        Next
                        For Each Cocktail As objCocktail In My.Forms.TF.Cocks
                            If Cocktail.Button = .NUD_Button.Value Then
                                Cocktail.Button = .PrevButton
                                Me.Button = .NUD_Button.Value
                                GoTo ChangeUI
                            End If
                        Next
                        For Each Mixer As objExtension In My.Forms.TF.Extensions
                            If Mixer.Button = .NUD_Button.Value Then
                                Mixer.Button = .PrevButton
                                Me.Button = .NUD_Button.Value
                                GoTo ChangeUI
                            End If
                        Next
                    ' Takes the lowest button that is neither used nor restricted, releasing the
                    ' old one and updating PrevButton. If none is free, the loop falls through to
                    ' the refresh with no change.
                    Case "FIRST"
                        'find first open button
                        For i As Integer = 1 To TF.MAX_BUTTONS
                            If Not (.Buttons(i).Used Or .ButtonTable(i).Restricted) Then
                                .NUD_Button.Value = i
                                .Buttons(Me.Button).Used = False
                                Me.Button = .NUD_Button.Value
                                .PrevButton = .NUD_Button.Value
                                .Buttons(i).Used = True
                                GoTo ChangeUI
                            End If
                        Next
                    Case "NEXT"
                        ' Like FIRST, but starts after PrevButton with no wrap-around. For
                        ' example, PrevButton 4 with 5 used and 6 free selects 6.
                        For i As Integer = .PrevButton + 1 To TF.MAX_BUTTONS
                            If Not (.Buttons(i).Used Or .ButtonTable(i).Restricted) Then
                                .NUD_Button.Value = i
                                .Buttons(Me.Button).Used = False
                                Me.Button = .NUD_Button.Value
                                .PrevButton = .NUD_Button.Value
                                .Buttons(i).Used = True
                                GoTo ChangeUI
                            End If
                        Next
                    Case "CANCEL"
                        .NUD_Button.Value = .PrevButton
                        Exit Sub
                    Case Else
                        .NUD_Button.Value = .PrevButton
                        Exit Sub
                End Select
            Else
                'Button in question is open
                .Buttons(Me.Button).Used = False
                Me.Button = .NUD_Button.Value
                .Buttons(Me.Button).Used = True
                .PrevButton = Me.Button
                Exit Sub
            End If

ChangeUI:
            My.Forms.TF.RefreshUI()

        End With
    End Sub

    'Button Status: 0 of 160
    Public Sub AddRead1(ByVal ButtNum As Byte, ByVal barr As Byte())
        'Menu: Cocktail Name
        My.Forms.TF.SerialError = False
        ' str collects the name bytes one character each; the byte layout of barr depends on
        ' TF.ScreenUploadVersion.
        Dim str As String = ""
        'Set Button
        Me.Button = ButtNum
        'Set Mixer
        Select Case My.Forms.TF.ScreenUploadVersion
            ' Up to version 1.33 the mixer is byte 1 and the name starts at byte 2; later versions
            ' use byte 9 and bytes 10 onward.
            Case 0 To 1.33
                Me.Mixer = barr(1)
                For counter = 2 To UBound(barr)
                    str = str & Chr(barr(counter))
                Next
            Case Else
                Me.Mixer = barr(9)
                For counter = 10 To UBound(barr)
                    str = str & Chr(barr(counter))
                Next
        End Select

        'seperate the String into the 3 name lines
        Select Case str.Split("|").Length
            ' Two or three "|" parts fill the name lines in order. A name with no "|", or with
            ' more than two, keeps only the text before the first "|". For example, "GIN|TONIC"
            ' gives "GIN", "TONIC", "".
            Case 3
                Me.NameLine1 = str.Split("|")(0)
                Me.NameLine2 = str.Split("|")(1)
                Me.NameLine3 = str.Split("|")(2)
            Case 2
                Me.NameLine1 = str.Split("|")(0)
                Me.NameLine2 = str.Split("|")(1)
                Me.NameLine3 = ""
            Case Else
                Me.NameLine1 = str.Split("|")(0)
                Me.NameLine2 = ""
                Me.NameLine3 = ""
        End Select
        ' Glass and instruction fields are not set here; AddRead2 to AddRead4 load them.
        My.Forms.TF.CB_Cocktail.Items.Add(Me.Name)
        My.Forms.TF.CockPageEnable(True)
    End Sub

    ''' <summary>
    ''' Touches the item with TS_TouchMakro, sends the read packet and reads the reply. If either of
    ''' the first two calls fails, it returns False without changing any field.
    ''' </summary>
    Public Function AddRead2(ByVal item As Byte) As Boolean
        My.Forms.TF.SerialError = False
        Dim str As String = ""
        'call to T_Touch_macro for Item
        If Not TS_TouchMakro(item) Then Return False
        'send the read packet.  Only check return to stop timeouts.
        If Not ByteArrayToSmallProtokol_DC2({83}) Then Return False
        'read in the contents of the glass entry and store in a string
        Dim barr() As Byte = ReadSmallProtokolString()
        For counter = 0 To UBound(barr)
            str = str & Chr(barr(counter))
        Next
        ' The reply needs at least one "|": part 0 is the glass and part 1 the instruction, and
        ' without a separator indexing part 1 throws.
        Glass = str.Split("|")(0)
        GlassInstruction = str.Split("|")(1)

        Return True
    End Function

    Public Function AddRead3(ByVal item As Byte) As Boolean
        My.Forms.TF.SerialError = False
        Dim str As String = ""
        'call to T_Touch_macro for Item
        If Not TS_TouchMakro(item) Then Return False
        'send the read packet.  Only check return to stop timeouts.
        If Not ByteArrayToSmallProtokol_DC2({83}) Then Return False
        'read in the contents of the serving instructions and store in a string
        Dim barr() As Byte = ReadSmallProtokolString()
        For counter = 0 To UBound(barr)
            str = str & Chr(barr(counter))
        Next
        ' Same exchange as AddRead2. The first two "|" parts fill serving instruction slots 1 and
        ' 2, so both must exist.
        ServingInstructions(1) = str.Split("|")(0)
        ServingInstructions(2) = str.Split("|")(1)
        Return True

    End Function

    Public Function AddRead4(ByVal item As Byte) As Boolean
        My.Forms.TF.SerialError = False
        Dim str As String = ""
        'call to T_Touch_macro for Item
        If Not TS_TouchMakro(item) Then Return False
        'send the read packet.  Only check return to stop timeouts.
        If Not ByteArrayToSmallProtokol_DC2({83}) Then Return False
        'read in the contents of the serving instructions and store in a string
        Dim barr() As Byte = ReadSmallProtokolString()
        For counter = 0 To UBound(barr)
            str = str & Chr(barr(counter))
        Next
        ' Slots 3 to 5 come from three "|" parts, so this reply needs at least two separators.
        ServingInstructions(3) = str.Split("|")(0)
        ServingInstructions(4) = str.Split("|")(1)
        ServingInstructions(5) = str.Split("|")(2)
        Return True
    End Function

End Class
