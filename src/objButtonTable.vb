''' <summary>
''' Button table with one objButtonTableItem for each button number from 1 to TF.MAX_BUTTONS,
''' reached through the default indexer, plus four separately held items named PS1, PS2, PS3 and
''' ROLL. The constructor builds all of them, so callers can index any button number from 1 up
''' without a null check.
''' </summary>
Public Class objButtonTable

    ''' <summary>
    ''' Slot 0 is allocated but never filled, so index 0 returns Nothing.
    ''' </summary>
    Private _Items(0 To TF.MAX_BUTTONS) As objButtonTableItem

    Public Property Name As String
    Public Property PS1 As objButtonTableItem
    Public Property PS2 As objButtonTableItem
    Public Property PS3 As objButtonTableItem
    Public Property Roll As objButtonTableItem

    Default Public Property Item(ByVal itemnum) As objButtonTableItem
        Get
            Return _Items(itemnum)
        End Get
        Set(ByVal value As objButtonTableItem)
            _Items(itemnum) = value
        End Set
    End Property

    Public Sub New()
        For i = 1 To TF.MAX_BUTTONS
            _Items(i) = New objButtonTableItem
            _Items(i).CLCS_Item = i
        Next
        PS1 = New objButtonTableItem
        PS2 = New objButtonTableItem
        PS3 = New objButtonTableItem
        Roll = New objButtonTableItem
        PS1.CLCS_Item = "PS1"
        PS2.CLCS_Item = "PS2"
        PS3.CLCS_Item = "PS3"
        Roll.CLCS_Item = "ROLL"

    End Sub
End Class
