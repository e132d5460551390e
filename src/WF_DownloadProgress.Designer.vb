<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WF_DownloadProgress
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
        Me.LAB_Item = New System.Windows.Forms.Label()
        Me.PB_Download = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'LAB_Item
        '
        Me.LAB_Item.AutoSize = True
        Me.LAB_Item.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Item.Location = New System.Drawing.Point(12, 9)
        Me.LAB_Item.Name = "LAB_Item"
        Me.LAB_Item.Size = New System.Drawing.Size(110, 16)
        Me.LAB_Item.TabIndex = 0
        Me.LAB_Item.Text = "Downloaded: 0/X"
        '
        'PB_Download
        '
        Me.PB_Download.Location = New System.Drawing.Point(12, 28)
        Me.PB_Download.Name = "PB_Download"
        Me.PB_Download.Size = New System.Drawing.Size(357, 23)
        Me.PB_Download.Step = 1
        Me.PB_Download.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB_Download.TabIndex = 1
        Me.PB_Download.UseWaitCursor = True
        '
        'DownloadProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 67)
        Me.Controls.Add(Me.PB_Download)
        Me.Controls.Add(Me.LAB_Item)
        Me.Name = "DownloadProgress"
        Me.Text = "DownloadProgress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LAB_Item As System.Windows.Forms.Label
    Friend WithEvents PB_Download As System.Windows.Forms.ProgressBar
End Class
