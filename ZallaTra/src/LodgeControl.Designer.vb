<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LodgeControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LodgeControl))
        Me.PhoneTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.ContactPhoneLabel = New System.Windows.Forms.Label()
        Me.ContactNameTextBox = New System.Windows.Forms.TextBox()
        Me.ContactNameLabel = New System.Windows.Forms.Label()
        Me.LodgeNameLabel = New System.Windows.Forms.Label()
        Me.CommentsTextBox = New System.Windows.Forms.RichTextBox()
        Me.CommentsLabel = New System.Windows.Forms.Label()
        Me.ControlsPanel = New System.Windows.Forms.Panel()
        Me.PartyComboBox = New System.Windows.Forms.ComboBox()
        Me.TitlePanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.LinePanel = New System.Windows.Forms.Panel()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SuccessPanel = New System.Windows.Forms.Panel()
        Me.FailureLabel = New System.Windows.Forms.Label()
        Me.SuccessLabel = New System.Windows.Forms.Label()
        Me.ProgramCombobox = New System.Windows.Forms.ComboBox()
        Me.ProgramLabel = New System.Windows.Forms.Label()
        Me.ControlsPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PhoneTextBox
        '
        Me.PhoneTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneTextBox.Location = New System.Drawing.Point(354, 26)
        Me.PhoneTextBox.Mask = "(999) 000-0000"
        Me.PhoneTextBox.Name = "PhoneTextBox"
        Me.PhoneTextBox.Size = New System.Drawing.Size(100, 22)
        Me.PhoneTextBox.TabIndex = 3
        '
        'ContactPhoneLabel
        '
        Me.ContactPhoneLabel.AutoSize = True
        Me.ContactPhoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactPhoneLabel.Location = New System.Drawing.Point(352, 7)
        Me.ContactPhoneLabel.Name = "ContactPhoneLabel"
        Me.ContactPhoneLabel.Size = New System.Drawing.Size(98, 16)
        Me.ContactPhoneLabel.TabIndex = 33
        Me.ContactPhoneLabel.Text = "Phone Number"
        '
        'ContactNameTextBox
        '
        Me.ContactNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactNameTextBox.Location = New System.Drawing.Point(180, 26)
        Me.ContactNameTextBox.MaxLength = 128
        Me.ContactNameTextBox.Name = "ContactNameTextBox"
        Me.ContactNameTextBox.Size = New System.Drawing.Size(150, 22)
        Me.ContactNameTextBox.TabIndex = 2
        '
        'ContactNameLabel
        '
        Me.ContactNameLabel.AutoSize = True
        Me.ContactNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactNameLabel.Location = New System.Drawing.Point(178, 7)
        Me.ContactNameLabel.Name = "ContactNameLabel"
        Me.ContactNameLabel.Size = New System.Drawing.Size(93, 16)
        Me.ContactNameLabel.TabIndex = 31
        Me.ContactNameLabel.Text = "Contact Name"
        '
        'LodgeNameLabel
        '
        Me.LodgeNameLabel.AutoSize = True
        Me.LodgeNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameLabel.Location = New System.Drawing.Point(4, 7)
        Me.LodgeNameLabel.Name = "LodgeNameLabel"
        Me.LodgeNameLabel.Size = New System.Drawing.Size(134, 16)
        Me.LodgeNameLabel.TabIndex = 29
        Me.LodgeNameLabel.Text = "Lodge Name/Charter"
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsTextBox.Location = New System.Drawing.Point(6, 79)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(623, 64)
        Me.CommentsTextBox.TabIndex = 5
        Me.CommentsTextBox.Text = ""
        '
        'CommentsLabel
        '
        Me.CommentsLabel.AutoSize = True
        Me.CommentsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsLabel.Location = New System.Drawing.Point(4, 60)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(72, 16)
        Me.CommentsLabel.TabIndex = 39
        Me.CommentsLabel.Text = "Comments"
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.Controls.Add(Me.ProgramCombobox)
        Me.ControlsPanel.Controls.Add(Me.ProgramLabel)
        Me.ControlsPanel.Controls.Add(Me.PartyComboBox)
        Me.ControlsPanel.Controls.Add(Me.LodgeNameLabel)
        Me.ControlsPanel.Controls.Add(Me.CommentsTextBox)
        Me.ControlsPanel.Controls.Add(Me.CommentsLabel)
        Me.ControlsPanel.Controls.Add(Me.ContactNameLabel)
        Me.ControlsPanel.Controls.Add(Me.PhoneTextBox)
        Me.ControlsPanel.Controls.Add(Me.ContactNameTextBox)
        Me.ControlsPanel.Controls.Add(Me.ContactPhoneLabel)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(644, 150)
        Me.ControlsPanel.TabIndex = 40
        '
        'PartyComboBox
        '
        Me.PartyComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.PartyComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.PartyComboBox.FormattingEnabled = True
        Me.PartyComboBox.Location = New System.Drawing.Point(6, 26)
        Me.PartyComboBox.Name = "PartyComboBox"
        Me.PartyComboBox.Size = New System.Drawing.Size(150, 21)
        Me.PartyComboBox.TabIndex = 40
        '
        'TitlePanel
        '
        Me.TitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(644, 44)
        Me.TitlePanel.TabIndex = 41
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(644, 44)
        Me.TitleLabel.TabIndex = 11
        Me.TitleLabel.Text = "Manage Lodge/Charter"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinePanel
        '
        Me.LinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LinePanel.Name = "LinePanel"
        Me.LinePanel.Size = New System.Drawing.Size(644, 1)
        Me.LinePanel.TabIndex = 42
        '
        'ToolStrip
        '
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(644, 31)
        Me.ToolStrip.TabIndex = 43
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(150, 28)
        Me.SaveToolStripButton.Text = "Save Lodge/Charter"
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(644, 27)
        Me.SuccessPanel.TabIndex = 44
        Me.SuccessPanel.Visible = False
        '
        'FailureLabel
        '
        Me.FailureLabel.BackColor = System.Drawing.Color.Red
        Me.FailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FailureLabel.ForeColor = System.Drawing.Color.White
        Me.FailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.FailureLabel.Name = "FailureLabel"
        Me.FailureLabel.Size = New System.Drawing.Size(644, 27)
        Me.FailureLabel.TabIndex = 16
        Me.FailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SuccessLabel
        '
        Me.SuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuccessLabel.ForeColor = System.Drawing.Color.White
        Me.SuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.SuccessLabel.Name = "SuccessLabel"
        Me.SuccessLabel.Size = New System.Drawing.Size(644, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgramCombobox
        '
        Me.ProgramCombobox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ProgramCombobox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ProgramCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProgramCombobox.FormattingEnabled = True
        Me.ProgramCombobox.Location = New System.Drawing.Point(479, 26)
        Me.ProgramCombobox.Name = "ProgramCombobox"
        Me.ProgramCombobox.Size = New System.Drawing.Size(150, 21)
        Me.ProgramCombobox.TabIndex = 4
        '
        'ProgramLabel
        '
        Me.ProgramLabel.AutoSize = True
        Me.ProgramLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgramLabel.Location = New System.Drawing.Point(477, 7)
        Me.ProgramLabel.Name = "ProgramLabel"
        Me.ProgramLabel.Size = New System.Drawing.Size(60, 16)
        Me.ProgramLabel.TabIndex = 41
        Me.ProgramLabel.Text = "Program"
        '
        'LodgeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.LinePanel)
        Me.Controls.Add(Me.TitlePanel)
        Me.Name = "LodgeControl"
        Me.Size = New System.Drawing.Size(644, 253)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ControlsPanel.PerformLayout()
        Me.TitlePanel.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SuccessPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PhoneTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ContactPhoneLabel As System.Windows.Forms.Label
    Friend WithEvents ContactNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ContactNameLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeNameLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LinePanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label
    Friend WithEvents PartyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ProgramCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents ProgramLabel As System.Windows.Forms.Label

End Class
