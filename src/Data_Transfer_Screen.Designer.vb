<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Data_Transfer_Screen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Data_Transfer_Screen))
        Me.Steps = New System.Windows.Forms.DataGridView()
        Me.ST_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DownloadLabel = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ST_Process = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ST_Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.Steps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Steps
        '
        Me.Steps.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Steps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Steps.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Steps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Steps.ColumnHeadersVisible = False
        Me.Steps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ST_Process, Me.ST_Check, Me.ST_Amount})
        Me.Steps.Enabled = False
        Me.Steps.GridColor = System.Drawing.SystemColors.Control
        Me.Steps.Location = New System.Drawing.Point(12, 44)
        Me.Steps.Name = "Steps"
        Me.Steps.RowHeadersVisible = False
        Me.Steps.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Steps.Size = New System.Drawing.Size(202, 150)
        Me.Steps.TabIndex = 3
        '
        'ST_Check
        '
        Me.ST_Check.HeaderText = "Check"
        Me.ST_Check.Name = "ST_Check"
        Me.ST_Check.ReadOnly = True
        Me.ST_Check.Width = 35
        '
        'DownloadLabel
        '
        Me.DownloadLabel.AutoSize = True
        Me.DownloadLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadLabel.Location = New System.Drawing.Point(12, 9)
        Me.DownloadLabel.Name = "DownloadLabel"
        Me.DownloadLabel.Size = New System.Drawing.Size(67, 32)
        Me.DownloadLabel.TabIndex = 4
        Me.DownloadLabel.Text = "Label1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "More Stuff"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Process"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Amount"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'ST_Process
        '
        Me.ST_Process.HeaderText = "Process"
        Me.ST_Process.Name = "ST_Process"
        Me.ST_Process.ReadOnly = True
        Me.ST_Process.Width = 175
        '
        'ST_Amount
        '
        Me.ST_Amount.HeaderText = "Amount"
        Me.ST_Amount.Name = "ST_Amount"
        Me.ST_Amount.ReadOnly = True
        Me.ST_Amount.Visible = False
        '
        'Data_Transfer_Screen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(226, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.DownloadLabel)
        Me.Controls.Add(Me.Steps)
        Me.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Data_Transfer_Screen"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sending Data"
        Me.TopMost = True
        CType(Me.Steps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Steps As System.Windows.Forms.DataGridView
    Friend WithEvents DownloadLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ST_Process As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ST_Check As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ST_Amount As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
