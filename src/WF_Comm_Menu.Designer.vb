<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WF_Comm_Menu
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WF_Comm_Menu))
    Me.BUTT_Find = New System.Windows.Forms.Button
    Me.BUTT_Refresh = New System.Windows.Forms.Button
    Me.LB_COMports = New System.Windows.Forms.ListBox
    Me.SS_COMstatus = New System.Windows.Forms.StatusStrip
    Me.SS_StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
    Me.Button1 = New System.Windows.Forms.Button
    Me.SS_COMstatus.SuspendLayout()
    Me.SuspendLayout()
    '
    'BUTT_Find
    '
    Me.BUTT_Find.Location = New System.Drawing.Point(12, 152)
    Me.BUTT_Find.Name = "BUTT_Find"
    Me.BUTT_Find.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Find.TabIndex = 0
    Me.BUTT_Find.Text = "Find"
    Me.BUTT_Find.UseVisualStyleBackColor = True
    '
    'BUTT_Refresh
    '
    Me.BUTT_Refresh.Location = New System.Drawing.Point(93, 152)
    Me.BUTT_Refresh.Name = "BUTT_Refresh"
    Me.BUTT_Refresh.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Refresh.TabIndex = 1
    Me.BUTT_Refresh.Text = "Refresh"
    Me.BUTT_Refresh.UseVisualStyleBackColor = True
    '
    'LB_COMports
    '
    Me.LB_COMports.FormattingEnabled = True
    Me.LB_COMports.Items.AddRange(New Object() {"USB"})
    Me.LB_COMports.Location = New System.Drawing.Point(35, 12)
    Me.LB_COMports.Name = "LB_COMports"
    Me.LB_COMports.Size = New System.Drawing.Size(120, 134)
    Me.LB_COMports.TabIndex = 2
    '
    'SS_COMstatus
    '
    Me.SS_COMstatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SS_StatusLabel})
    Me.SS_COMstatus.Location = New System.Drawing.Point(0, 212)
    Me.SS_COMstatus.Name = "SS_COMstatus"
    Me.SS_COMstatus.Size = New System.Drawing.Size(186, 22)
    Me.SS_COMstatus.TabIndex = 3
    Me.SS_COMstatus.Text = "StatusStrip1"
    '
    'SS_StatusLabel
    '
    Me.SS_StatusLabel.Name = "SS_StatusLabel"
    Me.SS_StatusLabel.Size = New System.Drawing.Size(84, 17)
    Me.SS_StatusLabel.Text = "not connected"
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(12, 181)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 23)
    Me.Button1.TabIndex = 4
    Me.Button1.Text = "OK"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Comm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(186, 234)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.SS_COMstatus)
    Me.Controls.Add(Me.LB_COMports)
    Me.Controls.Add(Me.BUTT_Refresh)
    Me.Controls.Add(Me.BUTT_Find)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Comm"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.Text = "Comm"
    Me.TopMost = True
    Me.SS_COMstatus.ResumeLayout(False)
    Me.SS_COMstatus.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BUTT_Find As System.Windows.Forms.Button
  Friend WithEvents BUTT_Refresh As System.Windows.Forms.Button
  Friend WithEvents LB_COMports As System.Windows.Forms.ListBox
  Friend WithEvents SS_COMstatus As System.Windows.Forms.StatusStrip
  Friend WithEvents SS_StatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
