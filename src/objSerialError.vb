Public Class objSerialError
    Public Property Err As Boolean
    Public Property COMport As String
    Public Property Location As String
    Public Property ErrorCode As Integer
    Public Property Note As String

    'Errors
    '1.  Can't receive from Zenrebex due to cable not connected to USB port
    '2.  BI3 Board is dead due to power being lost during DAC function
    '3.  Board is in Calibration mode, should be in Operate Mode, requires reset
    '4.  Board is in Jumper mode, requires reset to go to operate mode.  
    '6.  COM port does not match request.  Meaning delievered from here to cannot go since com ports wrong.
    '7.  Zenrebex Tower windows software is expecting comport to Zenrebex Tower to be one value but returned value was another.
    'Aug26,2013
    '8.  Could not determine COMport of Zenrebex.

    Friend Sub Clear()
        Me.Err = False
        Me.COMport = ""
        Me.Location = ""
        Me.ErrorCode = 0
        Me.Note = ""
    End Sub
End Class
