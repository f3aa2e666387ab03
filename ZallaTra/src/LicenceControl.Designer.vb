<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenceControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenceControl))
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.LinePanel = New System.Windows.Forms.Panel
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AddLicenceToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SuccessPanel = New System.Windows.Forms.Panel
        Me.FailureLabel = New System.Windows.Forms.Label
        Me.SuccessLabel = New System.Windows.Forms.Label
        Me.ControlsPanel = New System.Windows.Forms.Panel
        Me.LicenceNumberLabel = New System.Windows.Forms.Label
        Me.VesselLodgeMarinaLabel = New System.Windows.Forms.Label
        Me.VesselLodgeMarina0Textbox = New System.Windows.Forms.TextBox
        Me.LicenceCategory0Textbox = New System.Windows.Forms.TextBox
        Me.LicenceNumber0Textbox = New System.Windows.Forms.TextBox
        Me.LicenceYear0Textbox = New System.Windows.Forms.TextBox
        Me.Active0Checkbox = New System.Windows.Forms.CheckBox
        Me.TitlePanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.ControlsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitlePanel
        '
        Me.TitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(957, 44)
        Me.TitlePanel.TabIndex = 14
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(957, 44)
        Me.TitleLabel.TabIndex = 11
        Me.TitleLabel.Text = "Manage Licences"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinePanel
        '
        Me.LinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LinePanel.Name = "LinePanel"
        Me.LinePanel.Size = New System.Drawing.Size(957, 1)
        Me.LinePanel.TabIndex = 15
        '
        'ToolStrip
        '
        Me.ToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.AddLicenceToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(957, 31)
        Me.ToolStrip.TabIndex = 16
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        '
        'AddLicenceToolStripButton
        '
        Me.AddLicenceToolStripButton.Image = CType(resources.GetObject("AddLicenceToolStripButton.Image"), System.Drawing.Image)
        Me.AddLicenceToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddLicenceToolStripButton.Name = "AddLicenceToolStripButton"
        Me.AddLicenceToolStripButton.Size = New System.Drawing.Size(104, 28)
        Me.AddLicenceToolStripButton.Text = "Add Licence"
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(957, 27)
        Me.SuccessPanel.TabIndex = 18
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
        Me.FailureLabel.Size = New System.Drawing.Size(957, 27)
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
        Me.SuccessLabel.Size = New System.Drawing.Size(957, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.Controls.Add(Me.LicenceNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.VesselLodgeMarinaLabel)
        Me.ControlsPanel.Controls.Add(Me.VesselLodgeMarina0Textbox)
        Me.ControlsPanel.Controls.Add(Me.LicenceCategory0Textbox)
        Me.ControlsPanel.Controls.Add(Me.LicenceNumber0Textbox)
        Me.ControlsPanel.Controls.Add(Me.LicenceYear0Textbox)
        Me.ControlsPanel.Controls.Add(Me.Active0Checkbox)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(957, 424)
        Me.ControlsPanel.TabIndex = 19
        '
        'LicenceNumberLabel
        '
        Me.LicenceNumberLabel.AutoSize = True
        Me.LicenceNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumberLabel.Location = New System.Drawing.Point(229, 7)
        Me.LicenceNumberLabel.Name = "LicenceNumberLabel"
        Me.LicenceNumberLabel.Size = New System.Drawing.Size(149, 16)
        Me.LicenceNumberLabel.TabIndex = 57
        Me.LicenceNumberLabel.Text = "Halibut Quota Licence #"
        '
        'VesselLodgeMarinaLabel
        '
        Me.VesselLodgeMarinaLabel.AutoSize = True
        Me.VesselLodgeMarinaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselLodgeMarinaLabel.Location = New System.Drawing.Point(4, 7)
        Me.VesselLodgeMarinaLabel.Name = "VesselLodgeMarinaLabel"
        Me.VesselLodgeMarinaLabel.Size = New System.Drawing.Size(99, 16)
        Me.VesselLodgeMarinaLabel.TabIndex = 19
        Me.VesselLodgeMarinaLabel.Text = "Licence Holder"
        '
        'VesselLodgeMarina0Textbox
        '
        Me.VesselLodgeMarina0Textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselLodgeMarina0Textbox.Location = New System.Drawing.Point(6, 26)
        Me.VesselLodgeMarina0Textbox.MaxLength = 128
        Me.VesselLodgeMarina0Textbox.Name = "VesselLodgeMarina0Textbox"
        Me.VesselLodgeMarina0Textbox.Size = New System.Drawing.Size(200, 22)
        Me.VesselLodgeMarina0Textbox.TabIndex = 1
        '
        'LicenceCategory0Textbox
        '
        Me.LicenceCategory0Textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceCategory0Textbox.Location = New System.Drawing.Point(231, 26)
        Me.LicenceCategory0Textbox.MaxLength = 128
        Me.LicenceCategory0Textbox.Name = "LicenceCategory0Textbox"
        Me.LicenceCategory0Textbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceCategory0Textbox.TabIndex = 2
        Me.LicenceCategory0Textbox.Text = "XRQ"
        '
        'LicenceNumber0Textbox
        '
        Me.LicenceNumber0Textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumber0Textbox.Location = New System.Drawing.Point(285, 26)
        Me.LicenceNumber0Textbox.MaxLength = 128
        Me.LicenceNumber0Textbox.Name = "LicenceNumber0Textbox"
        Me.LicenceNumber0Textbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceNumber0Textbox.TabIndex = 3
        '
        'LicenceYear0Textbox
        '
        Me.LicenceYear0Textbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceYear0Textbox.Location = New System.Drawing.Point(339, 26)
        Me.LicenceYear0Textbox.MaxLength = 128
        Me.LicenceYear0Textbox.Name = "LicenceYear0Textbox"
        Me.LicenceYear0Textbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceYear0Textbox.TabIndex = 4
        '
        'Active0Checkbox
        '
        Me.Active0Checkbox.AutoSize = True
        Me.Active0Checkbox.Checked = True
        Me.Active0Checkbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Active0Checkbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Active0Checkbox.Location = New System.Drawing.Point(416, 26)
        Me.Active0Checkbox.Name = "Active0Checkbox"
        Me.Active0Checkbox.Size = New System.Drawing.Size(64, 20)
        Me.Active0Checkbox.TabIndex = 5
        Me.Active0Checkbox.Text = "Active"
        Me.Active0Checkbox.UseVisualStyleBackColor = True
        '
        'LicenceControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.LinePanel)
        Me.Controls.Add(Me.TitlePanel)
        Me.Name = "LicenceControl"
        Me.Size = New System.Drawing.Size(957, 527)
        Me.TitlePanel.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SuccessPanel.ResumeLayout(False)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ControlsPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LinePanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddLicenceToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents VesselLodgeMarinaLabel As System.Windows.Forms.Label
    Friend WithEvents VesselLodgeMarina0Textbox As System.Windows.Forms.TextBox
    Friend WithEvents Active0Checkbox As System.Windows.Forms.CheckBox
    Friend WithEvents LicenceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents LicenceCategory0Textbox As System.Windows.Forms.TextBox
    Friend WithEvents LicenceYear0Textbox As System.Windows.Forms.TextBox
    Friend WithEvents LicenceNumber0Textbox As System.Windows.Forms.TextBox
End Class
