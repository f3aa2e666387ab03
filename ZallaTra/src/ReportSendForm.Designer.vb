<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportSendForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportSendForm))
        Me.EmailGroupBox = New System.Windows.Forms.GroupBox()
        Me.SendBRAVETRACheckBox = New System.Windows.Forms.CheckBox()
        Me.SendHOCheckBox = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SendToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SendToFisheryManagerCheckbox = New System.Windows.Forms.CheckBox()
        Me.EmailGroupBox.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EmailGroupBox
        '
        Me.EmailGroupBox.Controls.Add(Me.SendToFisheryManagerCheckbox)
        Me.EmailGroupBox.Controls.Add(Me.SendBRAVETRACheckBox)
        Me.EmailGroupBox.Controls.Add(Me.SendHOCheckBox)
        Me.EmailGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailGroupBox.Location = New System.Drawing.Point(5, 42)
        Me.EmailGroupBox.Name = "EmailGroupBox"
        Me.EmailGroupBox.Size = New System.Drawing.Size(237, 109)
        Me.EmailGroupBox.TabIndex = 114
        Me.EmailGroupBox.TabStop = False
        Me.EmailGroupBox.Text = "Select Report Recipient"
        '
        'SendBRAVETRACheckBox
        '
        Me.SendBRAVETRACheckBox.AutoSize = True
        Me.SendBRAVETRACheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendBRAVETRACheckBox.Location = New System.Drawing.Point(8, 54)
        Me.SendBRAVETRACheckBox.Name = "SendBRAVETRACheckBox"
        Me.SendBRAVETRACheckBox.Size = New System.Drawing.Size(148, 20)
        Me.SendBRAVETRACheckBox.TabIndex = 111
        Me.SendBRAVETRACheckBox.Text = "Send Report to BRAVETRA"
        Me.SendBRAVETRACheckBox.UseVisualStyleBackColor = True
        '
        'SendHOCheckBox
        '
        Me.SendHOCheckBox.AutoSize = True
        Me.SendHOCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendHOCheckBox.Location = New System.Drawing.Point(8, 26)
        Me.SendHOCheckBox.Name = "SendHOCheckBox"
        Me.SendHOCheckBox.Size = New System.Drawing.Size(194, 20)
        Me.SendHOCheckBox.TabIndex = 110
        Me.SendHOCheckBox.Text = "Send  Report to Head Office"
        Me.SendHOCheckBox.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(247, 31)
        Me.ToolStrip1.TabIndex = 113
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SendToolStripButton
        '
        Me.SendToolStripButton.Enabled = False
        Me.SendToolStripButton.Image = CType(resources.GetObject("SendToolStripButton.Image"), System.Drawing.Image)
        Me.SendToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SendToolStripButton.Name = "SendToolStripButton"
        Me.SendToolStripButton.Size = New System.Drawing.Size(107, 28)
        Me.SendToolStripButton.Text = "Send Report"
        Me.SendToolStripButton.ToolTipText = "Send"
        '
        'SendToFisheryManagerCheckbox
        '
        Me.SendToFisheryManagerCheckbox.AutoSize = True
        Me.SendToFisheryManagerCheckbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendToFisheryManagerCheckbox.Location = New System.Drawing.Point(8, 82)
        Me.SendToFisheryManagerCheckbox.Name = "SendToFisheryManagerCheckbox"
        Me.SendToFisheryManagerCheckbox.Size = New System.Drawing.Size(221, 20)
        Me.SendToFisheryManagerCheckbox.TabIndex = 112
        Me.SendToFisheryManagerCheckbox.Text = "Send Report to Fishery Manager"
        Me.SendToFisheryManagerCheckbox.UseVisualStyleBackColor = True
        '
        'ReportSendForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(247, 158)
        Me.Controls.Add(Me.EmailGroupBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(255, 192)
        Me.Name = "ReportSendForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report Recipients"
        Me.EmailGroupBox.ResumeLayout(False)
        Me.EmailGroupBox.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EmailGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SendToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SendHOCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SendBRAVETRACheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SendToFisheryManagerCheckbox As System.Windows.Forms.CheckBox
End Class
