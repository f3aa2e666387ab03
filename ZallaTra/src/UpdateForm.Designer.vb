<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateForm))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.DownloadLabel = New System.Windows.Forms.Label
        Me.DescriptionRichTextBox = New System.Windows.Forms.RichTextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.UpdateToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DownloadAvailableLabel = New System.Windows.Forms.Label
        Me.ProgressBar = New ZallaTra.CustomProgressBar
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'DownloadLabel
        '
        Me.DownloadLabel.AutoSize = True
        Me.DownloadLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadLabel.Location = New System.Drawing.Point(142, 46)
        Me.DownloadLabel.Name = "DownloadLabel"
        Me.DownloadLabel.Size = New System.Drawing.Size(176, 20)
        Me.DownloadLabel.TabIndex = 38
        Me.DownloadLabel.Text = "Downloading Update"
        '
        'DescriptionRichTextBox
        '
        Me.DescriptionRichTextBox.BackColor = System.Drawing.Color.Lavender
        Me.DescriptionRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DescriptionRichTextBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.DescriptionRichTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionRichTextBox.Location = New System.Drawing.Point(6, 74)
        Me.DescriptionRichTextBox.Name = "DescriptionRichTextBox"
        Me.DescriptionRichTextBox.ReadOnly = True
        Me.DescriptionRichTextBox.Size = New System.Drawing.Size(450, 85)
        Me.DescriptionRichTextBox.TabIndex = 36
        Me.DescriptionRichTextBox.Text = resources.GetString("DescriptionRichTextBox.Text")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(461, 31)
        Me.ToolStrip1.TabIndex = 34
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'UpdateToolStripButton
        '
        Me.UpdateToolStripButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateToolStripButton.Image = CType(resources.GetObject("UpdateToolStripButton.Image"), System.Drawing.Image)
        Me.UpdateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpdateToolStripButton.Name = "UpdateToolStripButton"
        Me.UpdateToolStripButton.Size = New System.Drawing.Size(182, 28)
        Me.UpdateToolStripButton.Text = "Download Update"
        '
        'DownloadAvailableLabel
        '
        Me.DownloadAvailableLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownloadAvailableLabel.AutoSize = True
        Me.DownloadAvailableLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadAvailableLabel.Location = New System.Drawing.Point(84, 46)
        Me.DownloadAvailableLabel.Name = "DownloadAvailableLabel"
        Me.DownloadAvailableLabel.Size = New System.Drawing.Size(293, 20)
        Me.DownloadAvailableLabel.TabIndex = 35
        Me.DownloadAvailableLabel.Text = "An update is available for download"
        Me.DownloadAvailableLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(128, 69)
        Me.ProgressBar.MarqueeAnimationSpeed = 10
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(205, 23)
        Me.ProgressBar.TabIndex = 0
        Me.ProgressBar.Visible = False
        '
        'UpdateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(461, 160)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.DownloadLabel)
        Me.Controls.Add(Me.DescriptionRichTextBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.DownloadAvailableLabel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(477, 198)
        Me.Name = "UpdateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Available"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DownloadLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DescriptionRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents DownloadAvailableLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As ZallaTra.CustomProgressBar
End Class
