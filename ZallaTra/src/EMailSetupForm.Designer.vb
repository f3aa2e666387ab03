<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EMailSetupForm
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.BRAVETRAEmailLabel = New System.Windows.Forms.Label()
        Me.BRAVETRAEmailTextBox = New System.Windows.Forms.TextBox()
        Me.HeadOfficeEmailLabel = New System.Windows.Forms.Label()
        Me.HeadOfficeEmailTextBox = New System.Windows.Forms.TextBox()
        Me.FisheryManagerEmailLabel = New System.Windows.Forms.Label()
        Me.FisheryManagerEmailTextBox = New System.Windows.Forms.TextBox()
        Me.SMTPLabel = New System.Windows.Forms.Label()
        Me.SMTPTextBox = New System.Windows.Forms.TextBox()
        Me.ExportFromLabel = New System.Windows.Forms.Label()
        Me.ExportFromTextBox = New System.Windows.Forms.TextBox()
        Me.ExportEmailLabel = New System.Windows.Forms.Label()
        Me.ExportEmailTextBox = New System.Windows.Forms.TextBox()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.UsernameTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.OutboundPortLabel = New System.Windows.Forms.Label()
        Me.OutboundPortTextBox = New System.Windows.Forms.TextBox()
        Me.OutboundSSLCheckBox = New System.Windows.Forms.CheckBox()
        Me.UseOutlookCheckBox = New System.Windows.Forms.CheckBox()
        Me.UseThunderbirdCheckBox = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(564, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(52, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'BRAVETRAEmailLabel
        '
        Me.BRAVETRAEmailLabel.AutoSize = True
        Me.BRAVETRAEmailLabel.Location = New System.Drawing.Point(5, 40)
        Me.BRAVETRAEmailLabel.Name = "BRAVETRAEmailLabel"
        Me.BRAVETRAEmailLabel.TabIndex = 1
        Me.BRAVETRAEmailLabel.Text = "BRAVETRA Email"
        '
        'BRAVETRAEmailTextBox
        '
        Me.BRAVETRAEmailTextBox.Location = New System.Drawing.Point(7, 63)
        Me.BRAVETRAEmailTextBox.Name = "BRAVETRAEmailTextBox"
        Me.BRAVETRAEmailTextBox.Size = New System.Drawing.Size(270, 26)
        Me.BRAVETRAEmailTextBox.TabIndex = 2
        '
        'HeadOfficeEmailLabel
        '
        Me.HeadOfficeEmailLabel.AutoSize = True
        Me.HeadOfficeEmailLabel.Location = New System.Drawing.Point(285, 40)
        Me.HeadOfficeEmailLabel.Name = "HeadOfficeEmailLabel"
        Me.HeadOfficeEmailLabel.TabIndex = 3
        Me.HeadOfficeEmailLabel.Text = "Head Office Email"
        '
        'HeadOfficeEmailTextBox
        '
        Me.HeadOfficeEmailTextBox.Location = New System.Drawing.Point(287, 63)
        Me.HeadOfficeEmailTextBox.Name = "HeadOfficeEmailTextBox"
        Me.HeadOfficeEmailTextBox.Size = New System.Drawing.Size(270, 26)
        Me.HeadOfficeEmailTextBox.TabIndex = 4
        '
        'FisheryManagerEmailLabel
        '
        Me.FisheryManagerEmailLabel.AutoSize = True
        Me.FisheryManagerEmailLabel.Location = New System.Drawing.Point(5, 97)
        Me.FisheryManagerEmailLabel.Name = "FisheryManagerEmailLabel"
        Me.FisheryManagerEmailLabel.TabIndex = 5
        Me.FisheryManagerEmailLabel.Text = "Fishery Manager Email"
        '
        'FisheryManagerEmailTextBox
        '
        Me.FisheryManagerEmailTextBox.Location = New System.Drawing.Point(7, 120)
        Me.FisheryManagerEmailTextBox.Name = "FisheryManagerEmailTextBox"
        Me.FisheryManagerEmailTextBox.Size = New System.Drawing.Size(270, 26)
        Me.FisheryManagerEmailTextBox.TabIndex = 6
        '
        'SMTPLabel
        '
        Me.SMTPLabel.AutoSize = True
        Me.SMTPLabel.Location = New System.Drawing.Point(285, 97)
        Me.SMTPLabel.Name = "SMTPLabel"
        Me.SMTPLabel.TabIndex = 7
        Me.SMTPLabel.Text = "SMTP Server"
        '
        'SMTPTextBox
        '
        Me.SMTPTextBox.Location = New System.Drawing.Point(287, 120)
        Me.SMTPTextBox.Name = "SMTPTextBox"
        Me.SMTPTextBox.Size = New System.Drawing.Size(270, 26)
        Me.SMTPTextBox.TabIndex = 8
        '
        'ExportFromLabel
        '
        Me.ExportFromLabel.AutoSize = True
        Me.ExportFromLabel.Location = New System.Drawing.Point(5, 154)
        Me.ExportFromLabel.Name = "ExportFromLabel"
        Me.ExportFromLabel.TabIndex = 9
        Me.ExportFromLabel.Text = "Export From (Name)"
        '
        'ExportFromTextBox
        '
        Me.ExportFromTextBox.Location = New System.Drawing.Point(7, 177)
        Me.ExportFromTextBox.Name = "ExportFromTextBox"
        Me.ExportFromTextBox.Size = New System.Drawing.Size(270, 26)
        Me.ExportFromTextBox.TabIndex = 10
        '
        'ExportEmailLabel
        '
        Me.ExportEmailLabel.AutoSize = True
        Me.ExportEmailLabel.Location = New System.Drawing.Point(285, 154)
        Me.ExportEmailLabel.Name = "ExportEmailLabel"
        Me.ExportEmailLabel.TabIndex = 11
        Me.ExportEmailLabel.Text = "Export Email (From Address)"
        '
        'ExportEmailTextBox
        '
        Me.ExportEmailTextBox.Location = New System.Drawing.Point(287, 177)
        Me.ExportEmailTextBox.Name = "ExportEmailTextBox"
        Me.ExportEmailTextBox.Size = New System.Drawing.Size(270, 26)
        Me.ExportEmailTextBox.TabIndex = 12
        '
        'UsernameLabel
        '
        Me.UsernameLabel.AutoSize = True
        Me.UsernameLabel.Location = New System.Drawing.Point(5, 211)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.TabIndex = 13
        Me.UsernameLabel.Text = "Username"
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.Location = New System.Drawing.Point(7, 234)
        Me.UsernameTextBox.Name = "UsernameTextBox"
        Me.UsernameTextBox.Size = New System.Drawing.Size(270, 26)
        Me.UsernameTextBox.TabIndex = 14
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Location = New System.Drawing.Point(285, 211)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.TabIndex = 15
        Me.PasswordLabel.Text = "Password"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(287, 234)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.Size = New System.Drawing.Size(270, 26)
        Me.PasswordTextBox.TabIndex = 16
        Me.PasswordTextBox.UseSystemPasswordChar = True
        '
        'OutboundPortLabel
        '
        Me.OutboundPortLabel.AutoSize = True
        Me.OutboundPortLabel.Location = New System.Drawing.Point(5, 268)
        Me.OutboundPortLabel.Name = "OutboundPortLabel"
        Me.OutboundPortLabel.TabIndex = 17
        Me.OutboundPortLabel.Text = "Outbound Port"
        '
        'OutboundPortTextBox
        '
        Me.OutboundPortTextBox.Location = New System.Drawing.Point(7, 291)
        Me.OutboundPortTextBox.Name = "OutboundPortTextBox"
        Me.OutboundPortTextBox.Size = New System.Drawing.Size(270, 26)
        Me.OutboundPortTextBox.TabIndex = 18
        '
        'OutboundSSLCheckBox
        '
        Me.OutboundSSLCheckBox.AutoSize = True
        Me.OutboundSSLCheckBox.Location = New System.Drawing.Point(287, 292)
        Me.OutboundSSLCheckBox.Name = "OutboundSSLCheckBox"
        Me.OutboundSSLCheckBox.TabIndex = 19
        Me.OutboundSSLCheckBox.Text = "Use SSL"
        Me.OutboundSSLCheckBox.UseVisualStyleBackColor = True
        '
        'UseOutlookCheckBox
        '
        Me.UseOutlookCheckBox.AutoSize = True
        Me.UseOutlookCheckBox.Location = New System.Drawing.Point(7, 325)
        Me.UseOutlookCheckBox.Name = "UseOutlookCheckBox"
        Me.UseOutlookCheckBox.TabIndex = 20
        Me.UseOutlookCheckBox.Text = "Use Outlook"
        Me.UseOutlookCheckBox.UseVisualStyleBackColor = True
        '
        'UseThunderbirdCheckBox
        '
        Me.UseThunderbirdCheckBox.AutoSize = True
        Me.UseThunderbirdCheckBox.Location = New System.Drawing.Point(287, 325)
        Me.UseThunderbirdCheckBox.Name = "UseThunderbirdCheckBox"
        Me.UseThunderbirdCheckBox.TabIndex = 21
        Me.UseThunderbirdCheckBox.Text = "Use Thunderbird"
        Me.UseThunderbirdCheckBox.UseVisualStyleBackColor = True
        '
        'EMailSetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(564, 365)
        Me.Controls.Add(Me.UseThunderbirdCheckBox)
        Me.Controls.Add(Me.UseOutlookCheckBox)
        Me.Controls.Add(Me.OutboundSSLCheckBox)
        Me.Controls.Add(Me.OutboundPortTextBox)
        Me.Controls.Add(Me.OutboundPortLabel)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.UsernameLabel)
        Me.Controls.Add(Me.ExportEmailTextBox)
        Me.Controls.Add(Me.ExportEmailLabel)
        Me.Controls.Add(Me.ExportFromTextBox)
        Me.Controls.Add(Me.ExportFromLabel)
        Me.Controls.Add(Me.SMTPTextBox)
        Me.Controls.Add(Me.SMTPLabel)
        Me.Controls.Add(Me.FisheryManagerEmailTextBox)
        Me.Controls.Add(Me.FisheryManagerEmailLabel)
        Me.Controls.Add(Me.HeadOfficeEmailTextBox)
        Me.Controls.Add(Me.HeadOfficeEmailLabel)
        Me.Controls.Add(Me.BRAVETRAEmailTextBox)
        Me.Controls.Add(Me.BRAVETRAEmailLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "EMailSetupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Email Settings"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents BRAVETRAEmailLabel As System.Windows.Forms.Label
    Friend WithEvents BRAVETRAEmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeadOfficeEmailLabel As System.Windows.Forms.Label
    Friend WithEvents HeadOfficeEmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FisheryManagerEmailLabel As System.Windows.Forms.Label
    Friend WithEvents FisheryManagerEmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SMTPLabel As System.Windows.Forms.Label
    Friend WithEvents SMTPTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExportFromLabel As System.Windows.Forms.Label
    Friend WithEvents ExportFromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExportEmailLabel As System.Windows.Forms.Label
    Friend WithEvents ExportEmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UsernameLabel As System.Windows.Forms.Label
    Friend WithEvents UsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutboundPortLabel As System.Windows.Forms.Label
    Friend WithEvents OutboundPortTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutboundSSLCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UseOutlookCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents UseThunderbirdCheckBox As System.Windows.Forms.CheckBox
End Class
