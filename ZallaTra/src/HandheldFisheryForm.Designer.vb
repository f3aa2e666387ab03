<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HandheldFisheryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HandheldFisheryForm))
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StartTimeLabel = New System.Windows.Forms.Label()
        Me.EndTimeLabel = New System.Windows.Forms.Label()
        Me.FisheryComboBox = New System.Windows.Forms.ComboBox()
        Me.FisheryLabel = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.StartTimeMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.EndTimeMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Enabled = False
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'StartTimeLabel
        '
        Me.StartTimeLabel.AutoSize = True
        Me.StartTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTimeLabel.Location = New System.Drawing.Point(2, 43)
        Me.StartTimeLabel.Name = "StartTimeLabel"
        Me.StartTimeLabel.Size = New System.Drawing.Size(69, 16)
        Me.StartTimeLabel.TabIndex = 130
        Me.StartTimeLabel.Text = "Start Time"
        '
        'EndTimeLabel
        '
        Me.EndTimeLabel.AutoSize = True
        Me.EndTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndTimeLabel.Location = New System.Drawing.Point(183, 43)
        Me.EndTimeLabel.Name = "EndTimeLabel"
        Me.EndTimeLabel.Size = New System.Drawing.Size(66, 16)
        Me.EndTimeLabel.TabIndex = 125
        Me.EndTimeLabel.Text = "End Time"
        '
        'FisheryComboBox
        '
        Me.FisheryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FisheryComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FisheryComboBox.FormattingEnabled = True
        Me.FisheryComboBox.Location = New System.Drawing.Point(417, 62)
        Me.FisheryComboBox.Name = "FisheryComboBox"
        Me.FisheryComboBox.Size = New System.Drawing.Size(150, 24)
        Me.FisheryComboBox.TabIndex = 5
        '
        'FisheryLabel
        '
        Me.FisheryLabel.AutoSize = True
        Me.FisheryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FisheryLabel.Location = New System.Drawing.Point(414, 43)
        Me.FisheryLabel.Name = "FisheryLabel"
        Me.FisheryLabel.Size = New System.Drawing.Size(52, 16)
        Me.FisheryLabel.TabIndex = 123
        Me.FisheryLabel.Text = "Fishery"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(576, 31)
        Me.ToolStrip2.TabIndex = 116
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'StartTimeMaskedTextBox
        '
        Me.StartTimeMaskedTextBox.Enabled = False
        Me.StartTimeMaskedTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTimeMaskedTextBox.Location = New System.Drawing.Point(5, 62)
        Me.StartTimeMaskedTextBox.Mask = "00:00"
        Me.StartTimeMaskedTextBox.Name = "StartTimeMaskedTextBox"
        Me.StartTimeMaskedTextBox.Size = New System.Drawing.Size(38, 22)
        Me.StartTimeMaskedTextBox.TabIndex = 3
        '
        'EndTimeMaskedTextBox
        '
        Me.EndTimeMaskedTextBox.Enabled = False
        Me.EndTimeMaskedTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndTimeMaskedTextBox.Location = New System.Drawing.Point(186, 62)
        Me.EndTimeMaskedTextBox.Mask = "00:00"
        Me.EndTimeMaskedTextBox.Name = "EndTimeMaskedTextBox"
        Me.EndTimeMaskedTextBox.Size = New System.Drawing.Size(38, 22)
        Me.EndTimeMaskedTextBox.TabIndex = 4
        '
        'HandheldFisheryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(576, 92)
        Me.Controls.Add(Me.EndTimeMaskedTextBox)
        Me.Controls.Add(Me.StartTimeMaskedTextBox)
        Me.Controls.Add(Me.StartTimeLabel)
        Me.Controls.Add(Me.EndTimeLabel)
        Me.Controls.Add(Me.FisheryComboBox)
        Me.Controls.Add(Me.FisheryLabel)
        Me.Controls.Add(Me.ToolStrip2)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(592, 130)
        Me.Name = "HandheldFisheryForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents EndTimeLabel As System.Windows.Forms.Label
    Friend WithEvents FisheryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FisheryLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents StartTimeMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents EndTimeMaskedTextBox As System.Windows.Forms.MaskedTextBox
End Class
