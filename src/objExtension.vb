''' <summary>
''' Describes an extension button by name and number; AddNew claims the first free, unrestricted
''' button, names it after that number and adds itself to TF.Extensions.
''' </summary>
Public Class objExtension
    Public Property Name As String
    Public Property Button As Integer

    Public Sub AddNew()
        Dim i As Integer
        Dim NoMoreAvailButt As Boolean = False
        Button = -1

        With TF.Buttons
            For i = 1 To TF.MAX_BUTTONS
                ' AndAlso skips the ButtonTable lookup when the button is already used; Button
                ' stays -1 if none qualifies.
                If TF.Buttons.Item(i).Used = False AndAlso TF.ButtonTable(i).Restricted = False Then 'available button found
                    TF.Buttons.Item(i).Used = True
                    Button = i
                    Me.Name = "EXTENSION " & i
                    TF.Extensions.Add(Me)
                    NoMoreAvailButt = True
                    Exit For
                End If
            Next
        End With

        If NoMoreAvailButt = False Then
            MessageBox.Show("Maximum number of buttons reached, can not add")
        End If
    End Sub
End Class
