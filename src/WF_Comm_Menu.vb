' Lets the user pick the serial port that reaches the LCD screen, with "USB" listed first to mean
' no COM port. Selecting a COM entry probes that port through SerialFunctions.FindScreen, while
' Find probes without naming a port. Both store the result in TF.COMport, copy their status text
' to TF.SS_StatusLabel and close TF.SerialPort1 afterwards. TF.DisableEvents gates the selection
' handler, so the selections Find makes itself do not start a second probe.
Imports System.IO.Ports

Public Class WF_Comm_Menu
  Const NoLCDmsg As String = "No LCD screen found." & vbNewLine & "Make Sure tower key is in ""program"" position" & vbNewLine _
    & "and screen displays ""STATION OFF"""

  Private Sub Comm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Call PopulateCOMlist()
    If TF.COMport <> Nothing Then Me.LB_COMports.SelectedItem = TF.COMport
  End Sub

  Private Sub PopulateCOMlist()
    With TF
      ' Index 0 is always "USB", which is why the failure paths select index 0 to fall back to no
      ' COM port.
      Dim COMs As List(Of String) = (SerialPort.GetPortNames).ToList
      COMs.Insert(0, "USB")
      Me.LB_COMports.Items.Clear()
      For Each item In COMs
        Me.LB_COMports.Items.Add(item)
      Next
    End With
  End Sub

  Private Sub BUTT_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Find.Click
    'find if an lcd is connected to a com port
    Dim saveDisableEvents As Boolean = TF.DisableEvents
    ' The old value is saved and restored around the search, so list selections made here skip the
    ' selection handler's own probe.
    TF.DisableEvents = True
    Call PopulateCOMlist()
    Dim port As String = SerialFunctions.FindScreen(Nothing)
    If port Is Nothing Then
      MessageBox.Show(NoLCDmsg)
      Me.LB_COMports.SelectedIndex = 0
      SS_StatusLabel.Text = "not connected"
    Else
      TF.COMport = port
      Me.LB_COMports.SelectedItem = TF.COMport
      SS_StatusLabel.Text = "Connected: " & TF.COMport
    End If
    'pass this message to TF in case minimized
    TF.SS_StatusLabel.Text = SS_StatusLabel.Text
    TF.SerialPort1.Close()
    TF.DisableEvents = saveDisableEvents
  End Sub

  Private Sub BUTT_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUTT_Refresh.Click
    Call PopulateCOMlist()
  End Sub

  Private Sub LB_COMports_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LB_COMports.SelectedIndexChanged
    If TF.DisableEvents Then Exit Sub 'dont let until COM list has been determined
    If Me.LB_COMports.SelectedItem = Nothing Then Exit Sub 'dont let this pass when first launched
    TF.COMport = Me.LB_COMports.SelectedItem.ToString
    If Me.LB_COMports.SelectedItem.ToString <> "USB" Then
      'set TF.SerialPort1 to chosen com port
      Dim port As String = SerialFunctions.FindScreen(Me.LB_COMports.SelectedItem.ToString)
      If port Is Nothing Then
        MessageBox.Show(NoLCDmsg)
        ' Setting index 0 re-enters this handler with "USB", which sets TF.COMport to "USB" and
        ' the label to "No COM used". When control returns here, the next line overwrites the
        ' label with "not connected".
        Me.LB_COMports.SelectedIndex = 0
        SS_StatusLabel.Text = "not connected"
      Else
        Me.LB_COMports.SelectedItem = port
        SS_StatusLabel.Text = "Connected: " & port
      End If
    Else
      SS_StatusLabel.Text = "No COM used"
    End If
    TF.SS_StatusLabel.Text = SS_StatusLabel.Text
    TF.SerialPort1.Close()
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.Close()
  End Sub
End Class
