''' <summary>
''' Describes one button table entry: whether it is restricted or rolled, its identifier (a button
''' number or one of PS1, PS2, PS3, ROLL) and its position as an S/R pair. Address packs S and R
''' into one number, with S choosing a block of eight and R the slot within it, and setting Address
''' unpacks it through the inverse tables. The S and R setters validate and throw; the CLCS_Item
''' setter validates but only reports.
''' </summary>
Public Class objButtonTableItem

    Public Property Restricted As Boolean = False
    Public Property Rolled As Boolean = False

    Private _CLCS_Item As String
    Public Property CLCS_Item() As String
        Get
            Return _CLCS_Item
        End Get
        Set(ByVal value As String)
            ' Uppercasing first lets "ps1" or "Roll" match the named cases and stores them in
            ' uppercase.
            value = value.ToUpper
            Select Case value
                Case "PS1", "PS2", "PS3", "ROLL"
                    _CLCS_Item = value
                Case Else
                    Try
                        ' Any other text must convert to a whole number from 1 to TF.MAX_BUTTONS.
                        ' Non-numeric text makes CInt throw, and an out-of-range number throws
                        ' below; both land in the Catch, which shows a message and keeps the
                        ' previous identifier. A number is stored in its string form, so "07"
                        ' becomes "7".
                        Dim newitemnum = CInt(value)
                        If newitemnum <= 0 OrElse newitemnum > TF.MAX_BUTTONS Then
                            Throw New Exception
                        End If
                        _CLCS_Item = newitemnum
                    Catch ex1 As Exception
                        MessageBox.Show("Bad Button Table Item Name")
                    End Try
            End Select
        End Set
    End Property

    Private _S As Integer
    Public Property S() As Integer
        Get
            Return _S
        End Get
        Set(ByVal value As Integer)
            ' Rejects 0 and anything above 16, the highest S the Address tables know. The message
            ' appears before the exception, and _S keeps its old value.
            If value = 0 OrElse value > 16 Then
                MessageBox.Show("S Value bad")
                Throw New Exception
            End If
            _S = value
        End Set
    End Property

    Private _R As Integer
    Public Property R() As Integer
        Get
            Return _R
        End Get
        Set(ByVal value As Integer)
            ' Same rule as S, with 8 as the highest R the Address tables know.
            If value = 0 OrElse value > 8 Then
                MessageBox.Show("R Value bad")
                Throw New Exception
            End If
            _R = value
        End Set
    End Property

    ''' <summary>
    ''' Base for S (a distinct multiple of 8 from 0 to 120) plus offset for R (0 to 7), so each
    ''' valid pair gives one value from 0 to 127. For example, S=1 and R=1 give 104+6 = 110. If S or
    ''' R is still 0 the getter returns 0, which is also the value for S=12, R=6.
    ''' </summary>
    Public Property Address() As Integer
        Get
            Dim rtn As Integer
            Select Case _S
                Case 1
                    rtn = 104
                Case 2
                    rtn = 96
                Case 3
                    rtn = 40
                Case 4, 6, 7
                    rtn = 8 * _S
                Case 5
                    rtn = 120
                Case 8
                    rtn = 112
                Case 9
                    rtn = 8
                Case 10
                    rtn = 72
                Case 11
                    rtn = 64
                Case 12
                    rtn = 0
                Case 13
                    rtn = 24
                Case 14
                    rtn = 88
                Case 15
                    rtn = 16
                Case 16
                    rtn = 80
                Case Else
                    Return 0
            End Select
            Select Case _R
                Case 1
                    rtn = rtn + 6
                Case 2
                    rtn = rtn + 7
                Case 3
                    rtn = rtn + 2
                Case 4
                    rtn = rtn + 5
                Case 5
                    rtn = rtn + 1
                Case 6
                    rtn = rtn + 0
                Case 7
                    rtn = rtn + 3
                Case 8
                    rtn = rtn + 4
                Case Else
                    Return 0
            End Select
            Return rtn
        End Get
        Set(ByVal value As Integer)
            ' Inverse of the getter: value \ 8 picks S and value Mod 8 picks R. For 110, 110 \ 8 =
            ' 13 gives S=1 and 110 Mod 8 = 6 gives R=1, and the getter returns 110 again. The
            ' fields are written directly, so the S and R checks are skipped. A quotient above 15
            ' or a negative remainder stores 0, after which the getter returns 0.
            Select Case value \ 8
                Case 0
                    _S = 12
                Case 1
                    _S = 9
                Case 2
                    _S = 15
                Case 3
                    _S = 13
                Case 4
                    _S = 4
                Case 5
                    _S = 3
                Case 6
                    _S = 6
                Case 7
                    _S = 7
                Case 8
                    _S = 11
                Case 9
                    _S = 10
                Case 10
                    _S = 16
                Case 11
                    _S = 14
                Case 12
                    _S = 2
                Case 13
                    _S = 1
                Case 14
                    _S = 8
                Case 15
                    _S = 5
                Case Else
                    _S = 0
            End Select
            Select Case value Mod 8
                Case 0
                    _R = 6
                Case 1
                    _R = 5
                Case 2
                    _R = 3
                Case 3
                    _R = 7
                Case 4
                    _R = 8
                Case 5
                    _R = 4
                Case 6
                    _R = 1
                Case 7
                    _R = 2
                Case Else
                    _R = 0
            End Select
        End Set
    End Property

End Class
