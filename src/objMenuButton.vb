''' <summary>
''' Plain data for one menu button: name, color, position and type.
''' </summary>
Public Class objMenuButton
    Public Property Name As String
    Public Property Color As Integer
    Public Property Position As Integer
    Public Property Type As String

End Class
