''' <summary>
''' Flag recording whether a button number is already assigned to some menu item.
''' </summary>
Public Class objButton
    Public Property Used As Boolean
End Class
