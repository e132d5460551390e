''' <summary>
''' Describes a single brand button with three brand lines and a type, in the same way objDual does
''' but with one button and no syrup. AddNew claims the first free, unrestricted button from
''' TF.Buttons and TF.ButtonTable and adds a default row to TF.DGV_Single. AddRead rebuilds an entry
''' from a stored byte record, marks its button used, adds it to TF.Singles and adds its grid row.
''' Setting any brand line property rebuilds ButtonName.
''' </summary>
Public Class objSingle
    Public Property Button As Integer
    Public Property ButtonName As String
    Private o_brand_line_1, o_brand_line_2, o_brand_line_3 As String
    Public Property Brand_Line1() As String
        Get
            Return o_brand_line_1
        End Get
        Set(value As String)
            o_brand_line_1 = value
            ' Same rule as in objDual: outer whitespace and pipes are stripped and interior ones
            ' kept, so "BRAND-4", "", "" gives "BRAND-4".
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
        ' Remains -1 if every button is used or restricted.
        Button = -1

        For i = 1 To TF.MAX_BUTTONS
            If TF.Buttons.Item(i).Used = False Then
                ' Restricted buttons are skipped even when free.
                If TF.ButtonTable(i).Restricted = False Then
                    TF.Buttons.Item(i).Used = True
                    Button = i
                    o_brand_line_1 = "BRAND-" & i
                    o_brand_line_2 = ""
                    Me.Brand_Line3 = ""
                    Me.Type = "**NONE**"
                    'Now make Background datagridview row
                    Dim nrow As New DataGridViewRow()
                    ' Cells follow the grid's columns: button, three brand lines, type.
                    nrow.CreateCells(TF.DGV_Single)
                    nrow.Cells(0).Value = Me.Button
                    nrow.Cells(1).Value = o_brand_line_1
                    nrow.Cells(2).Value = o_brand_line_2
                    nrow.Cells(3).Value = o_brand_line_3
                    nrow.Cells(4).Value = Me.Type
                    TF.DGV_Single.Rows.Add(nrow)
                    ' True means a button was taken, which suppresses the message below.
                    NoMoreAvailButt = True

                    Exit For
                End If
            End If
        Next

        If NoMoreAvailButt = False Then
            MessageBox.Show("Maximum number of buttons reached, can not add")
        End If
    End Sub
    Public Sub AddRead(ByVal ButtNum As Byte, ByVal barr() As Byte)

        Dim tempname As String = ""

        Button = ButtNum

        ' Marking the stored button as used keeps a later AddNew from handing it out again.
        TF.Buttons.Item(Button).Used = True

        Dim nrow As DataGridViewRow
        Select Case TF.ScreenUploadVersion
            ' Up to 1.33 byte 0 is a type letter and the name starts at byte 1; later records hold
            ' an 8-character type in bytes 1-8 and the name from byte 9.
            Case 0 To 1.33
                Select Case Chr(barr(0))
                    Case "Y"
                        Me.Type = "BRANDY"
                    Case "B"
                        Me.Type = "BOURBON"
                    Case "G"
                        Me.Type = "GIN"
                    Case "L"
                        Me.Type = "LIQUEUR"
                    Case "O"
                        Me.Type = "OTHER"
                    Case "R"
                        Me.Type = "RUM"
                    Case "S"
                        Me.Type = "SCOTCH"
                    Case "T"
                        Me.Type = "TEQUILA"
                    Case "V"
                        Me.Type = "VODKA"
                    Case "W"
                        Me.Type = "WHISKEY"
                    ' Unknown letters map to **NONE**.
                    Case Else
                        Me.Type = "**NONE**"
                End Select

                Dim i As Integer
                For i = 1 To UBound(barr)
                    tempname = tempname & Chr(barr(i))
                Next
            Case Else
                Dim ttype As String = ""
                Dim i As Integer
                For i = 1 To 8
                    ttype = ttype & Chr(barr(i))
                Next

                ' Only spaces are trimmed here, so "GIN     " becomes "GIN".
                Me.Type = ttype.Trim(" ")

                For i = 9 To UBound(barr)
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

        ' Added to TF.Singles before its grid row is built.
        TF.Singles.Add(Me)

        nrow = New DataGridViewRow
        nrow.CreateCells(TF.DGV_Single)
        ' Same column order as in AddNew.
        nrow.Cells(0).Value = Me.Button
        nrow.Cells(1).Value = o_brand_line_1
        nrow.Cells(2).Value = o_brand_line_2
        nrow.Cells(3).Value = o_brand_line_3
        nrow.Cells(4).Value = Me.Type
        TF.DGV_Single.Rows.Add(nrow)
    End Sub
End Class
