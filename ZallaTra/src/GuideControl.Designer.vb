<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuideControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GuideControl))
        Me.PhoneTextBox = New System.Windows.Forms.MaskedTextBox
        Me.CommentsTextBox = New System.Windows.Forms.RichTextBox
        Me.CommentsLabel = New System.Windows.Forms.Label
        Me.PhoneLabel = New System.Windows.Forms.Label
        Me.GuideNameTextBox = New System.Windows.Forms.TextBox
        Me.GuideNameLabel = New System.Windows.Forms.Label
        Me.ControlsPanel = New System.Windows.Forms.Panel
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.LinePanel = New System.Windows.Forms.Panel
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SuccessPanel = New System.Windows.Forms.Panel
        Me.FailureLabel = New System.Windows.Forms.Label
        Me.SuccessLabel = New System.Windows.Forms.Label
        Me.ControlsPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PhoneTextBox
        '
        Me.PhoneTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneTextBox.Location = New System.Drawing.Point(180, 26)
        Me.PhoneTextBox.Mask = "(999) 000-0000"
        Me.PhoneTextBox.Name = "PhoneTextBox"
        Me.PhoneTextBox.Size = New System.Drawing.Size(100, 22)
        Me.PhoneTextBox.TabIndex = 2
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsTextBox.Location = New System.Drawing.Point(6, 79)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(448, 64)
        Me.CommentsTextBox.TabIndex = 3
        Me.CommentsTextBox.Text = ""
        '
        'CommentsLabel
        '
        Me.CommentsLabel.AutoSize = True
        Me.CommentsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsLabel.Location = New System.Drawing.Point(4, 60)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(72, 16)
        Me.CommentsLabel.TabIndex = 36
        Me.CommentsLabel.Text = "Comments"
        '
        'PhoneLabel
        '
        Me.PhoneLabel.AutoSize = True
        Me.PhoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhoneLabel.Location = New System.Drawing.Point(178, 7)
        Me.PhoneLabel.Name = "PhoneLabel"
        Me.PhoneLabel.Size = New System.Drawing.Size(98, 16)
        Me.PhoneLabel.TabIndex = 35
        Me.PhoneLabel.Text = "Phone Number"
        '
        'GuideNameTextBox
        '
        Me.GuideNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameTextBox.Location = New System.Drawing.Point(6, 26)
        Me.GuideNameTextBox.MaxLength = 128
        Me.GuideNameTextBox.Name = "GuideNameTextBox"
        Me.GuideNameTextBox.Size = New System.Drawing.Size(150, 22)
        Me.GuideNameTextBox.TabIndex = 1
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(4, 7)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.GuideNameLabel.TabIndex = 29
        Me.GuideNameLabel.Text = "Guide Name"
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.Controls.Add(Me.GuideNameLabel)
        Me.ControlsPanel.Controls.Add(Me.PhoneTextBox)
        Me.ControlsPanel.Controls.Add(Me.GuideNameTextBox)
        Me.ControlsPanel.Controls.Add(Me.CommentsTextBox)
        Me.ControlsPanel.Controls.Add(Me.PhoneLabel)
        Me.ControlsPanel.Controls.Add(Me.CommentsLabel)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(645, 151)
        Me.ControlsPanel.TabIndex = 37
        '
        'TitlePanel
        '
        Me.TitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(645, 44)
        Me.TitlePanel.TabIndex = 38
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(645, 44)
        Me.TitleLabel.TabIndex = 11
        Me.TitleLabel.Text = "Manage Guides"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinePanel
        '
        Me.LinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LinePanel.Name = "LinePanel"
        Me.LinePanel.Size = New System.Drawing.Size(645, 1)
        Me.LinePanel.TabIndex = 39
        '
        'ToolStrip
        '
        Me.ToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.NewToolStripButton, Me.SaveToolStripButton, Me.DeleteToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(645, 31)
        Me.ToolStrip.TabIndex = 40
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(102, 28)
        Me.OpenToolStripButton.Text = "Open Guide"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(97, 28)
        Me.NewToolStripButton.Text = "New Guide"
        Me.NewToolStripButton.Visible = False
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.SaveToolStripButton.Text = "Save Guide"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(108, 28)
        Me.DeleteToolStripButton.Text = "Delete Guide"
        Me.DeleteToolStripButton.Visible = False
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(645, 27)
        Me.SuccessPanel.TabIndex = 41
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
        Me.FailureLabel.Size = New System.Drawing.Size(645, 27)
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
        Me.SuccessLabel.Size = New System.Drawing.Size(645, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GuideControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.LinePanel)
        Me.Controls.Add(Me.TitlePanel)
        Me.Name = "GuideControl"
        Me.Size = New System.Drawing.Size(645, 254)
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
    Friend WithEvents CommentsTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents PhoneLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LinePanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label
End Class
