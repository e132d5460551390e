''' <summary>
''' Describes a dual button, which pairs a main button with a second button for syrup and keeps
''' three brand lines plus a type. AddNew claims two free, unrestricted buttons from the shared
''' TF.Buttons and TF.ButtonTable and adds a default row to TF.DGV_Dual. AddRead rebuilds an entry
''' from a stored byte record, appends it to TF.Duals and adds its grid row. Whenever a brand line
''' is set through its property, ButtonName is rebuilt from all three lines joined by pipes.
''' </summary>
Public Class objDual
    Public Property Button As Integer
    Public Property Syrup As Integer
    Public Property ButtonName As String
    ''' <summary>
    ''' Backing fields for the brand lines; writing them directly skips the ButtonName rebuild done
    ''' by the property setters.
    ''' </summary>
    Private o_brand_line_1, o_brand_line_2, o_brand_line_3 As String
    Public Property Brand_Line1() As String
        Get
            Return o_brand_line_1
        End Get
        Set(value As String)
            o_brand_line_1 = value
            ' Joins the lines with pipes, then strips outer whitespace, outer pipes, whitespace
            ' and pipes again, while interior pipes stay; for example lines "", " B", "" give "|
            ' B|", then " B", then "B".
            ButtonName = (o_brand_line_1 & "|" & o_brand_line_2 & "|" & o_brand_line_3).Trim.Trim("|").Trim.Trim("|")
        End Set
    End Property
    Public Property Brand_Line2() As String
        Get
            Return o_brand_line_2
        End Get
        Set(value As String)
            o_brand_line_2 = value
            ButtonName = (o_brand_line_1 & "|" & o_brand_line_2 & "|" & o_brand_line_3).Trim.Trim("|").Trim.Trim("|")
        End Set
    End Property
    Public Property Brand_Line3() As String
        Get
            Return o_brand_line_3
        End Get
        Set(value As String)
            o_brand_line_3 = value
            ButtonName = (o_brand_line_1 & "|" & o_brand_line_2 & "|" & o_brand_line_3).Trim.Trim("|").Trim.Trim("|")
        End Set
    End Property
    Public Property Type As String

    Public Sub AddNew()

        Dim i As Integer

        Dim NoMoreAvailButt As Boolean = False
        ' Stays -1 when no pair of buttons is found.
        Button = -1

        ' Only the first free, unrestricted button is tried as the main button, because the outer
        ' Exit For below runs whether or not a syrup partner was found; with no partner nothing is
        ' claimed and the message is shown.
        For i = 1 To TF.MAX_BUTTONS
            If TF.Buttons.Item(i).Used = False And TF.ButtonTable(i).Restricted = False Then 'available button found
                'now make sure there is another button available for syrup
                Dim x As Integer
                For x = 1 To TF.MAX_BUTTONS
                    ' The x <> i test keeps the syrup button distinct from the main one; with
                    ' buttons 1 and 2 free, i is 1 and x is 2.
                    If TF.Buttons.Item(x).Used = False And TF.ButtonTable(x).Restricted = False And x <> i Then 'Available button and Syrup found
                        ' Both buttons are marked used only once a pair exists, so a failed search
                        ' leaves TF.Buttons untouched.
                        TF.Buttons(i).Used = True
                        TF.Buttons(x).Used = True
                        Button = i
                        syrup = x
                        ' The last brand line is set through its property, which builds
                        ' ButtonName from all three.
                        o_brand_line_1 = "DUAL-" & i
                        o_brand_line_2 = ""
                        Me.Brand_Line3 = ""
                        Me.Type = "**NONE**"
                        'Now make Background datagridview row
                        Dim nrow As New DataGridViewRow()
                        ' CreateCells gives the row one cell per grid column; values go in the
                        ' order button, syrup, three brand lines, type.
                        nrow.CreateCells(TF.DGV_Dual)
                        nrow.Cells(0).Value = Me.Button
                        nrow.Cells(1).Value = Me.Syrup
                        nrow.Cells(2).Value = o_brand_line_1
                        nrow.Cells(3).Value = o_brand_line_2
                        nrow.Cells(4).Value = o_brand_line_3
                        nrow.Cells(5).Value = Me.Type
                        TF.DGV_Dual.Rows.Add(nrow)
                        ' True here means a pair was added, which suppresses the message below.
                        NoMoreAvailButt = True

                        Exit For
                    End If
                Next
                Exit For
            End If
        Next

        If NoMoreAvailButt = False Then
            MessageBox.Show("Maximum number of buttons reached, can not add")
        End If
    End Sub

    ''' <summary>
    ''' ButtNum is the main button number and barr the stored record for it; each byte becomes one
    ''' character through Chr.
    ''' </summary>
    Public Sub AddRead(ByVal ButtNum As Byte, ByVal barr() As Byte)

        Dim tempname As String = ""

        Button = ButtNum


        Dim nrow As DataGridViewRow
        ' Up to 1.33 the record is: byte 0 a type letter, byte 1 the syrup button, name from byte
        ' 2. Later records hold an 8-character type in bytes 1-8, the syrup in byte 9 and the name
        ' from byte 10, as CompileKMC writes them.
        Select Case TF.ScreenUploadVersion
            ' Versions up to and including 1.33 take this branch.
            Case 0 To 1.33
                Select Case Chr(barr(0))
                    Case "J"
                        Me.Type = "JUICE"
                    Case "M"
                        Me.Type = "MIXER"
                    ' Any letter other than J or M falls back to **NONE**.
                    Case Else 'extension
                        Me.Type = "**NONE**"
                End Select


                Me.Syrup = barr(1)

                Dim i As Integer
                For i = 2 To UBound(barr)
                    tempname = tempname & Chr(barr(i))
                Next

            Case Else
                ' Byte 0 is not read in this layout.
                Me.Syrup = barr(9)
                Me.Type = ""
                Dim i As Integer
                For i = 1 To 8
                    Me.Type = Me.Type & Chr(barr(i))
                Next
                ' Trim removes the padding of the fixed 8-character field, so "JUICE   " becomes
                ' "JUICE".
                Me.Type = Me.Type.Trim

                For i = 10 To UBound(barr)
                    tempname = tempname & Chr(barr(i))
                Next
        End Select

        'Assign new object properties
        Select Case tempname.Split("|").Length
            Case 3
                o_brand_line_1 = tempname.Split("|")(0)
                o_brand_line_2 = tempname.Split("|")(1)
                Me.Brand_Line3 = (tempname.Split("|")(2))
            Case 2
                o_brand_line_1 = tempname.Split("|")(0)
                o_brand_line_2 = tempname.Split("|")(1)
                Me.Brand_Line3 = ""
            Case Else
                o_brand_line_1 = tempname.Split("|")(0)
                o_brand_line_2 = ""
                Me.Brand_Line3 = ""
        End Select

        ' The instance is added to TF.Duals before its grid row is built.
        TF.Duals.Add(Me)

        nrow = New DataGridViewRow
        nrow.CreateCells(TF.DGV_Dual)
        ' Same column order as in AddNew.
        nrow.Cells(0).Value = Me.Button
        nrow.Cells(1).Value = Me.Syrup
        nrow.Cells(2).Value = o_brand_line_1
        nrow.Cells(3).Value = o_brand_line_2
        nrow.Cells(4).Value = o_brand_line_3
        nrow.Cells(5).Value = Me.Type
        TF.DGV_Dual.Rows.Add(nrow)
    End Sub

End Class
