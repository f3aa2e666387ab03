<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HelpForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HelpForm))
        Me.ClientToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SendRequestToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EmailGroupBox = New System.Windows.Forms.GroupBox()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.EmailTextBox = New System.Windows.Forms.TextBox()
        Me.CommentsLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CommentsTextBox = New System.Windows.Forms.RichTextBox()
        Me.PhoneTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.PhoneLabel = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ClientToolStrip.SuspendLayout()
        Me.EmailGroupBox.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ClientToolStrip
        '
        Me.ClientToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ClientToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendRequestToolStripButton})
        Me.ClientToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ClientToolStrip.Name = "ClientToolStrip"
        Me.ClientToolStrip.Size = New System.Drawing.Size(530, 31)
        Me.ClientToolStrip.TabIndex = 94
        Me.ClientToolStrip.Text = "ToolStrip1"
        '
        'SendRequestToolStripButton
        '
        Me.SendRequestToolStripButton.Image = CType(resources.GetObject("SendRequestToolStripButton.Image"), System.Drawing.Image)
        Me.SendRequestToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SendRequestToolStripButton.Name = "SendRequestToolStripButton"
        Me.SendRequestToolStripButton.Size = New System.Drawing.Size(115, 28)
        Me.SendRequestToolStripButton.Text = "Send Request"
        '
        'EmailGroupBox
        '
        Me.EmailGroupBox.Controls.Add(Me.NameTextBox)
        Me.EmailGroupBox.Controls.Add(Me.EmailTextBox)
        Me.EmailGroupBox.Controls.Add(Me.CommentsLabel)
        Me.EmailGroupBox.Controls.Add(Me.Label4)
        Me.EmailGroupBox.Controls.Add(Me.CommentsTextBox)
        Me.EmailGroupBox.Controls.Add(Me.PhoneTextBox)
        Me.EmailGroupBox.Controls.Add(Me.NameLabel)
        Me.EmailGroupBox.Controls.Add(Me.PhoneLabel)
        Me.EmailGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailGroupBox.Location = New System.Drawing.Point(5, 42)
        Me.EmailGroupBox.Name = "EmailGroupBox"
        Me.EmailGroupBox.Size = New System.Drawing.Size(520, 252)
        Me.EmailGroupBox.TabIndex = 113
        Me.EmailGroupBox.TabStop = False
        '
        'NameTextBox
        '
        Me.NameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameTextBox.Location = New System.Drawing.Point(9, 40)
        Me.NameTextBox.MaxLength = 128
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(150, 22)
        Me.NameTextBox.TabIndex = 1
        '
        'EmailTextBox
        '
        Me.EmailTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailTextBox.Location = New System.Drawing.Point(185, 40)
        Me.EmailTextBox.Name = "EmailTextBox"
        Me.EmailTextBox.Size = New System.Drawing.Size(200, 22)
        Me.EmailTextBox.TabIndex = 2
        '
        'CommentsLabel
        '
        Me.CommentsLabel.AutoSize = True
        Me.CommentsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsLabel.Location = New System.Drawing.Point(7, 74)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(72, 16)
        Me.CommentsLabel.TabIndex = 38
        Me.CommentsLabel.Text = "Comments"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(184, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 111
        Me.Label4.Text = "Email Address"
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsTextBox.Location = New System.Drawing.Point(9, 93)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(502, 150)
        Me.CommentsTextBox.TabIndex = 4
        Me.CommentsTextBox.Text = ""
        '
        'PhoneTextBox
        '
        Me.PhoneTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneTextBox.Location = New System.Drawing.Point(411, 40)
        Me.PhoneTextBox.Mask = "(999) 000-0000"
        Me.PhoneTextBox.Name = "PhoneTextBox"
        Me.PhoneTextBox.Size = New System.Drawing.Size(100, 22)
        Me.PhoneTextBox.TabIndex = 3
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(7, 21)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(45, 16)
        Me.NameLabel.TabIndex = 41
        Me.NameLabel.Text = "Name"
        '
        'PhoneLabel
        '
        Me.PhoneLabel.AutoSize = True
        Me.PhoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneLabel.Location = New System.Drawing.Point(409, 21)
        Me.PhoneLabel.Name = "PhoneLabel"
        Me.PhoneLabel.Size = New System.Drawing.Size(98, 16)
        Me.PhoneLabel.TabIndex = 42
        Me.PhoneLabel.Text = "Phone Number"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RichTextBox1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(5, 315)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(520, 110)
        Me.GroupBox2.TabIndex = 114
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Contact Us By Phone"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.Lavender
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 21)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(507, 83)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.Text = "If you do not have access to the internet you can still get ahold of our support " & _
    "team by calling either of the following numbers:" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10) & "(555) 010-0100" & Global.Microsoft.VisualBasic.ChrW(10) & "(555) 010" & _
    "-0101"
        '
        'HelpForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(530, 430)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.EmailGroupBox)
        Me.Controls.Add(Me.ClientToolStrip)
        Me.MaximizeBox = False
        Me.Name = "HelpForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Support Request"
        Me.ClientToolStrip.ResumeLayout(False)
        Me.ClientToolStrip.PerformLayout()
        Me.EmailGroupBox.ResumeLayout(False)
        Me.EmailGroupBox.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClientToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SendRequestToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EmailGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CommentsTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents PhoneTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
End Class
