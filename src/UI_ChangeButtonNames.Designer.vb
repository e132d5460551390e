<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UI_ChangeButtonNames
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
    Me.DGV_MenuButtons = New System.Windows.Forms.DataGridView
    Me.DGV_MenuButtons_Type = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DGV_MenuButtons_Position = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DGV_MenuButtons_Name = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DGV_MenuButtons_Color = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.BUTT_OK = New System.Windows.Forms.Button
    Me.BUTT_Cancel = New System.Windows.Forms.Button
    CType(Me.DGV_MenuButtons, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DGV_MenuButtons
    '
    Me.DGV_MenuButtons.AllowUserToAddRows = False
    Me.DGV_MenuButtons.AllowUserToDeleteRows = False
    Me.DGV_MenuButtons.AllowUserToResizeRows = False
    Me.DGV_MenuButtons.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DGV_MenuButtons.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_MenuButtons_Type, Me.DGV_MenuButtons_Position, Me.DGV_MenuButtons_Name, Me.DGV_MenuButtons_Color})
    Me.DGV_MenuButtons.Location = New System.Drawing.Point(12, 12)
    Me.DGV_MenuButtons.Name = "DGV_MenuButtons"
    Me.DGV_MenuButtons.RowHeadersVisible = False
    Me.DGV_MenuButtons.Size = New System.Drawing.Size(330, 330)
    Me.DGV_MenuButtons.TabIndex = 0
    '
    'DGV_MenuButtons_Type
    '
    Me.DGV_MenuButtons_Type.HeaderText = "Type"
    Me.DGV_MenuButtons_Type.Name = "DGV_MenuButtons_Type"
    Me.DGV_MenuButtons_Type.ReadOnly = True
    Me.DGV_MenuButtons_Type.Width = 80
    '
    'DGV_MenuButtons_Position
    '
    Me.DGV_MenuButtons_Position.HeaderText = "Position"
    Me.DGV_MenuButtons_Position.Name = "DGV_MenuButtons_Position"
    Me.DGV_MenuButtons_Position.ReadOnly = True
    Me.DGV_MenuButtons_Position.Width = 60
    '
    'DGV_MenuButtons_Name
    '
    Me.DGV_MenuButtons_Name.HeaderText = "Name"
    Me.DGV_MenuButtons_Name.MaxInputLength = 8
    Me.DGV_MenuButtons_Name.Name = "DGV_MenuButtons_Name"
    Me.DGV_MenuButtons_Name.Width = 110
    '
    'DGV_MenuButtons_Color
    '
    Me.DGV_MenuButtons_Color.HeaderText = "Color"
    Me.DGV_MenuButtons_Color.MaxInputLength = 3
    Me.DGV_MenuButtons_Color.Name = "DGV_MenuButtons_Color"
    Me.DGV_MenuButtons_Color.Width = 60
    '
    'BUTT_OK
    '
    Me.BUTT_OK.Location = New System.Drawing.Point(186, 348)
    Me.BUTT_OK.Name = "BUTT_OK"
    Me.BUTT_OK.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_OK.TabIndex = 1
    Me.BUTT_OK.Text = "OK"
    Me.BUTT_OK.UseVisualStyleBackColor = True
    '
    'BUTT_Cancel
    '
    Me.BUTT_Cancel.Location = New System.Drawing.Point(267, 348)
    Me.BUTT_Cancel.Name = "BUTT_Cancel"
    Me.BUTT_Cancel.Size = New System.Drawing.Size(75, 23)
    Me.BUTT_Cancel.TabIndex = 2
    Me.BUTT_Cancel.Text = "Cancel"
    Me.BUTT_Cancel.UseVisualStyleBackColor = True
    '
    'UI_ChangeButtonNames
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(354, 381)
    Me.ControlBox = False
    Me.Controls.Add(Me.BUTT_Cancel)
    Me.Controls.Add(Me.BUTT_OK)
    Me.Controls.Add(Me.DGV_MenuButtons)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "UI_ChangeButtonNames"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Change Button Names/Colors"
    CType(Me.DGV_MenuButtons, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents DGV_MenuButtons As System.Windows.Forms.DataGridView
  Friend WithEvents DGV_MenuButtons_Type As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGV_MenuButtons_Position As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGV_MenuButtons_Name As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGV_MenuButtons_Color As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents BUTT_OK As System.Windows.Forms.Button
  Friend WithEvents BUTT_Cancel As System.Windows.Forms.Button
End Class
