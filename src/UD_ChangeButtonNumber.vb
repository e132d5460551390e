''' <summary>
''' Shows a modal dialog when a requested button number is already taken, and records the user's
''' choice. SetAndShow turns both numbers into display names through FindItemNameByNumber, fills the
''' text box and blocks in ShowDialog. The shared click handler stores the caption of the pressed
''' button in Action and closes the form, so the caller reads Action after SetAndShow returns. If
''' either name is not found, Action is set to empty and the dialog is never shown.
''' </summary>
Public Class UD_ChangeButtonNumber
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Public Property Action() As String
  ''' <summary>
  ''' Searches singles, then duals (button before syrup), then cocktails, then extensions, and
  ''' returns the first match with its category prefix. For example, a dual whose Syrup is 7 gives
  ''' "DUAL-name (SYRUP)" for 7 unless a single already uses 7. Returns an empty string when nothing
  ''' matches.
  ''' </summary>
  Public Function FindItemNameByNumber(ByVal Number As Integer) As String
    For Each singleitem As objSingle In TF.Singles
      If singleitem.Button = Number Then Return "SINGLE-" & singleitem.ButtonName
    Next
    For Each dualitem As objDual In TF.Duals
      If dualitem.Button = Number Then Return "DUAL-" & dualitem.ButtonName
      If dualitem.Syrup = Number Then Return "DUAL-" & dualitem.ButtonName & " (SYRUP)"
    Next
    For Each cocktail As objCocktail In TF.Cocks
      If cocktail.Button = Number Then Return "COCKTAIL-" & cocktail.Name(False)
    Next
    For Each extension In TF.Extensions
      If extension.Button = Number Then Return "EXTENSION-" & extension.Name
    Next extension
    Return ""
  End Function

  Public Sub SetAndShow(ByVal RequestedNumber As Integer, ByVal PreviousNumber As Integer, ByVal AllowNext As Boolean)
    Dim PreviousItem = FindItemNameByNumber(PreviousNumber)
    Dim RequestedItem = FindItemNameByNumber(RequestedNumber)
    BUTT_Next.Enabled = AllowNext
    If PreviousItem = "" OrElse RequestedItem = "" Then
      MessageBox.Show("ERROR-One Of the Conflict Names cannot be found. Exiting")
      Me.Action = ""
      Me.Close()
      Exit Sub
    End If
    TB_ConflictText.Text = "The button number (" & RequestedNumber & ") you have requested for" & vbNewLine & _
    vbNewLine & PreviousItem & vbNewLine & vbNewLine & "is currently occupied by" & vbNewLine & vbNewLine & _
    RequestedItem & vbNewLine & vbNewLine & _
    "Do you want to swap the item numbers, assign the next available number to the item you are changing, or cancel?"
    Me.ShowDialog()
  End Sub

  Private Sub BUTT_Swap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Swap.Click, BUTT_Cancel.Click, BUTT_Next.Click
    'determine action from text of button
    Me.Action = (CType(sender, Button).Text)
    Me.Close()
  End Sub

  Private Sub UD_ChangeButtonNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
End Class
