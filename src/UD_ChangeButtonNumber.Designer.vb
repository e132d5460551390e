<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UD_ChangeButtonNumber
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.BUTT_Swap = New System.Windows.Forms.Button
    Me.BUTT_Cancel = New System.Windows.Forms.Button
    Me.BUTT_Next = New System.Windows.Forms.Button
    Me.TB_ConflictText = New System.Windows.Forms.TextBox
    Me.SuspendLayout()
    '
    'BUTT_Swap
    '
    Me.BUTT_Swap.Location = New System.Drawing.Point(12, 188)
    Me.BUTT_Swap.Name = "BUTT_Swap"
    Me.BUTT_Swap.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Swap.TabIndex = 0
    Me.BUTT_Swap.Text = "Swap"
    Me.BUTT_Swap.UseVisualStyleBackColor = True
    '
    'BUTT_Cancel
    '
    Me.BUTT_Cancel.Location = New System.Drawing.Point(235, 188)
    Me.BUTT_Cancel.Name = "BUTT_Cancel"
    Me.BUTT_Cancel.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Cancel.TabIndex = 1
    Me.BUTT_Cancel.Text = "Cancel"
    Me.BUTT_Cancel.UseVisualStyleBackColor = True
    '
    'BUTT_Next
    '
    Me.BUTT_Next.Location = New System.Drawing.Point(93, 188)
    Me.BUTT_Next.Name = "BUTT_Next"
    Me.BUTT_Next.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Next.TabIndex = 2
    Me.BUTT_Next.Text = "Next"
    Me.BUTT_Next.UseVisualStyleBackColor = True
    '
    'TB_ConflictText
    '
    Me.TB_ConflictText.BackColor = System.Drawing.SystemColors.Control
    Me.TB_ConflictText.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.TB_ConflictText.Location = New System.Drawing.Point(12, 12)
    Me.TB_ConflictText.Multiline = True
    Me.TB_ConflictText.Name = "TB_ConflictText"
    Me.TB_ConflictText.ReadOnly = True
    Me.TB_ConflictText.Size = New System.Drawing.Size(298, 170)
    Me.TB_ConflictText.TabIndex = 3
    Me.TB_ConflictText.Text = "Conflict Text"
    '
    'UD_ChangeButtonNumber
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(320, 221)
    Me.ControlBox = False
    Me.Controls.Add(Me.TB_ConflictText)
    Me.Controls.Add(Me.BUTT_Next)
    Me.Controls.Add(Me.BUTT_Cancel)
    Me.Controls.Add(Me.BUTT_Swap)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "UD_ChangeButtonNumber"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Button Conflict"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BUTT_Swap As System.Windows.Forms.Button
  Friend WithEvents BUTT_Cancel As System.Windows.Forms.Button
  Friend WithEvents BUTT_Next As System.Windows.Forms.Button
  Friend WithEvents TB_ConflictText As System.Windows.Forms.TextBox
End Class
