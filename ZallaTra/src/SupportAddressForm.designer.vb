<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SupportAddressForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SupportAddressForm))
        Me.EmailAddressLabel = New System.Windows.Forms.Label
        Me.EmailAddressTextBox = New System.Windows.Forms.TextBox
        Me.PhoneNumberLabel = New System.Windows.Forms.Label
        Me.PhoneNumberRichTextBox = New System.Windows.Forms.RichTextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SupportInfoGroupBox = New System.Windows.Forms.GroupBox
        Me.ToolStrip1.SuspendLayout()
        Me.SupportInfoGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'EmailAddressLabel
        '
        Me.EmailAddressLabel.AutoSize = True
        Me.EmailAddressLabel.Location = New System.Drawing.Point(5, 21)
        Me.EmailAddressLabel.Name = "EmailAddressLabel"
        Me.EmailAddressLabel.Size = New System.Drawing.Size(96, 16)
        Me.EmailAddressLabel.TabIndex = 0
        Me.EmailAddressLabel.Text = "Email Address"
        '
        'EmailAddressTextBox
        '
        Me.EmailAddressTextBox.Location = New System.Drawing.Point(7, 40)
        Me.EmailAddressTextBox.Name = "EmailAddressTextBox"
        Me.EmailAddressTextBox.Size = New System.Drawing.Size(257, 22)
        Me.EmailAddressTextBox.TabIndex = 1
        '
        'PhoneNumberLabel
        '
        Me.PhoneNumberLabel.AutoSize = True
        Me.PhoneNumberLabel.Location = New System.Drawing.Point(5, 74)
        Me.PhoneNumberLabel.Name = "PhoneNumberLabel"
        Me.PhoneNumberLabel.Size = New System.Drawing.Size(186, 16)
        Me.PhoneNumberLabel.TabIndex = 2
        Me.PhoneNumberLabel.Text = "Phone Number (One Per Line)"
        '
        'PhoneNumberRichTextBox
        '
        Me.PhoneNumberRichTextBox.Location = New System.Drawing.Point(7, 93)
        Me.PhoneNumberRichTextBox.Name = "PhoneNumberRichTextBox"
        Me.PhoneNumberRichTextBox.Size = New System.Drawing.Size(184, 66)
        Me.PhoneNumberRichTextBox.TabIndex = 3
        Me.PhoneNumberRichTextBox.Text = ""
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(283, 31)
        Me.ToolStrip1.TabIndex = 95
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'SupportInfoGroupBox
        '
        Me.SupportInfoGroupBox.Controls.Add(Me.EmailAddressLabel)
        Me.SupportInfoGroupBox.Controls.Add(Me.EmailAddressTextBox)
        Me.SupportInfoGroupBox.Controls.Add(Me.PhoneNumberRichTextBox)
        Me.SupportInfoGroupBox.Controls.Add(Me.PhoneNumberLabel)
        Me.SupportInfoGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SupportInfoGroupBox.Location = New System.Drawing.Point(5, 42)
        Me.SupportInfoGroupBox.Name = "SupportInfoGroupBox"
        Me.SupportInfoGroupBox.Size = New System.Drawing.Size(273, 166)
        Me.SupportInfoGroupBox.TabIndex = 111
        Me.SupportInfoGroupBox.TabStop = False
        Me.SupportInfoGroupBox.Text = "Support Information"
        '
        'SupportAddressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(283, 213)
        Me.Controls.Add(Me.SupportInfoGroupBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.Name = "SupportAddressForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Support Address"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SupportInfoGroupBox.ResumeLayout(False)
        Me.SupportInfoGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EmailAddressLabel As System.Windows.Forms.Label
    Friend WithEvents EmailAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PhoneNumberLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneNumberRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SupportInfoGroupBox As System.Windows.Forms.GroupBox
End Class
