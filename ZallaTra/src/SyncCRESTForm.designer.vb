<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncCRESTForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SyncCRESTForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.CancelToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.SyncCRESTProgressBar = New System.Windows.Forms.ProgressBar
        Me.ProgressStatusLabel = New System.Windows.Forms.Label
        Me.SyncBackgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CancelToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(508, 31)
        Me.ToolStrip1.TabIndex = 94
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'CancelToolStripButton
        '
        Me.CancelToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelToolStripButton.Image = CType(resources.GetObject("CancelToolStripButton.Image"), System.Drawing.Image)
        Me.CancelToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelToolStripButton.Name = "CancelToolStripButton"
        Me.CancelToolStripButton.Size = New System.Drawing.Size(74, 28)
        Me.CancelToolStripButton.Text = "Cancel"
        Me.CancelToolStripButton.ToolTipText = "Cancel"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(5, 46)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(77, 16)
        Me.StatusLabel.TabIndex = 96
        Me.StatusLabel.Text = "Change Me"
        '
        'SyncCRESTProgressBar
        '
        Me.SyncCRESTProgressBar.Location = New System.Drawing.Point(54, 74)
        Me.SyncCRESTProgressBar.Name = "SyncCRESTProgressBar"
        Me.SyncCRESTProgressBar.Size = New System.Drawing.Size(400, 23)
        Me.SyncCRESTProgressBar.TabIndex = 97
        '
        'ProgressStatusLabel
        '
        Me.ProgressStatusLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressStatusLabel.Location = New System.Drawing.Point(0, 100)
        Me.ProgressStatusLabel.Name = "ProgressStatusLabel"
        Me.ProgressStatusLabel.Size = New System.Drawing.Size(508, 16)
        Me.ProgressStatusLabel.TabIndex = 98
        Me.ProgressStatusLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SyncBackgroundWorker
        '
        Me.SyncBackgroundWorker.WorkerSupportsCancellation = True
        '
        'SyncCRESTForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(508, 122)
        Me.Controls.Add(Me.ProgressStatusLabel)
        Me.Controls.Add(Me.SyncCRESTProgressBar)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(524, 160)
        Me.Name = "SyncCRESTForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import Data from KREST"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents CancelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents SyncCRESTProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressStatusLabel As System.Windows.Forms.Label
    Friend WithEvents SyncBackgroundWorker As System.ComponentModel.BackgroundWorker
End Class
