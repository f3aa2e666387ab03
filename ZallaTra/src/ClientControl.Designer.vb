<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientControl))
        Me.TagNumberTextBox = New System.Windows.Forms.TextBox()
        Me.TagNumberLabel = New System.Windows.Forms.Label()
        Me.StartDateLabel = New System.Windows.Forms.Label()
        Me.FirstNameTextBox = New System.Windows.Forms.TextBox()
        Me.FirstNameLabel = New System.Windows.Forms.Label()
        Me.EndDateLabel = New System.Windows.Forms.Label()
        Me.StartDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.LastNameTextBox = New System.Windows.Forms.TextBox()
        Me.LastNameLabel = New System.Windows.Forms.Label()
        Me.LicenseTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TripNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ControlsPanel = New System.Windows.Forms.Panel()
        Me.TitlePanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.LinePanel = New System.Windows.Forms.Panel()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ManageToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SuccessPanel = New System.Windows.Forms.Panel()
        Me.FailureLabel = New System.Windows.Forms.Label()
        Me.SuccessLabel = New System.Windows.Forms.Label()
        Me.ControlsPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TagNumberTextBox
        '
        Me.TagNumberTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberTextBox.Location = New System.Drawing.Point(374, 26)
        Me.TagNumberTextBox.MaxLength = 128
        Me.TagNumberTextBox.Name = "TagNumberTextBox"
        Me.TagNumberTextBox.Size = New System.Drawing.Size(75, 22)
        Me.TagNumberTextBox.TabIndex = 3
        '
        'TagNumberLabel
        '
        Me.TagNumberLabel.AutoSize = True
        Me.TagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberLabel.Location = New System.Drawing.Point(372, 7)
        Me.TagNumberLabel.Name = "TagNumberLabel"
        Me.TagNumberLabel.Size = New System.Drawing.Size(119, 16)
        Me.TagNumberLabel.TabIndex = 2
        Me.TagNumberLabel.Text = "Tag / Fish Number"
        '
        'StartDateLabel
        '
        Me.StartDateLabel.AutoSize = True
        Me.StartDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateLabel.Location = New System.Drawing.Point(4, 113)
        Me.StartDateLabel.Name = "StartDateLabel"
        Me.StartDateLabel.Size = New System.Drawing.Size(67, 16)
        Me.StartDateLabel.TabIndex = 4
        Me.StartDateLabel.Text = "Start Date"
        '
        'FirstNameTextBox
        '
        Me.FirstNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameTextBox.Location = New System.Drawing.Point(6, 26)
        Me.FirstNameTextBox.MaxLength = 128
        Me.FirstNameTextBox.Name = "FirstNameTextBox"
        Me.FirstNameTextBox.Size = New System.Drawing.Size(160, 22)
        Me.FirstNameTextBox.TabIndex = 1
        '
        'FirstNameLabel
        '
        Me.FirstNameLabel.AutoSize = True
        Me.FirstNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameLabel.Location = New System.Drawing.Point(4, 7)
        Me.FirstNameLabel.Name = "FirstNameLabel"
        Me.FirstNameLabel.Size = New System.Drawing.Size(73, 16)
        Me.FirstNameLabel.TabIndex = 18
        Me.FirstNameLabel.Text = "First Name"
        '
        'EndDateLabel
        '
        Me.EndDateLabel.AutoSize = True
        Me.EndDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateLabel.Location = New System.Drawing.Point(188, 113)
        Me.EndDateLabel.Name = "EndDateLabel"
        Me.EndDateLabel.Size = New System.Drawing.Size(64, 16)
        Me.EndDateLabel.TabIndex = 21
        Me.EndDateLabel.Text = "End Date"
        '
        'StartDateTimePicker
        '
        Me.StartDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.StartDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartDateTimePicker.Location = New System.Drawing.Point(6, 132)
        Me.StartDateTimePicker.Name = "StartDateTimePicker"
        Me.StartDateTimePicker.Size = New System.Drawing.Size(160, 22)
        Me.StartDateTimePicker.TabIndex = 7
        '
        'EndDateTimePicker
        '
        Me.EndDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.EndDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EndDateTimePicker.Location = New System.Drawing.Point(190, 132)
        Me.EndDateTimePicker.Name = "EndDateTimePicker"
        Me.EndDateTimePicker.Size = New System.Drawing.Size(160, 22)
        Me.EndDateTimePicker.TabIndex = 8
        '
        'LastNameTextBox
        '
        Me.LastNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastNameTextBox.Location = New System.Drawing.Point(190, 26)
        Me.LastNameTextBox.MaxLength = 128
        Me.LastNameTextBox.Name = "LastNameTextBox"
        Me.LastNameTextBox.Size = New System.Drawing.Size(160, 22)
        Me.LastNameTextBox.TabIndex = 2
        '
        'LastNameLabel
        '
        Me.LastNameLabel.AutoSize = True
        Me.LastNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastNameLabel.Location = New System.Drawing.Point(188, 7)
        Me.LastNameLabel.Name = "LastNameLabel"
        Me.LastNameLabel.Size = New System.Drawing.Size(73, 16)
        Me.LastNameLabel.TabIndex = 23
        Me.LastNameLabel.Text = "Last Name"
        '
        'LicenseTextBox
        '
        Me.LicenseTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenseTextBox.Location = New System.Drawing.Point(6, 79)
        Me.LicenseTextBox.MaxLength = 128
        Me.LicenseTextBox.Name = "LicenseTextBox"
        Me.LicenseTextBox.Size = New System.Drawing.Size(160, 22)
        Me.LicenseTextBox.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 16)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "License Number"
        '
        'GroupTextBox
        '
        Me.GroupTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupTextBox.Location = New System.Drawing.Point(190, 79)
        Me.GroupTextBox.MaxLength = 128
        Me.GroupTextBox.Name = "GroupTextBox"
        Me.GroupTextBox.Size = New System.Drawing.Size(75, 22)
        Me.GroupTextBox.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(188, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Group Name"
        '
        'TripNameTextBox
        '
        Me.TripNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameTextBox.Location = New System.Drawing.Point(374, 79)
        Me.TripNameTextBox.MaxLength = 128
        Me.TripNameTextBox.Name = "TripNameTextBox"
        Me.TripNameTextBox.Size = New System.Drawing.Size(160, 22)
        Me.TripNameTextBox.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(372, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Trip Number / Name"
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.Controls.Add(Me.FirstNameLabel)
        Me.ControlsPanel.Controls.Add(Me.TripNameTextBox)
        Me.ControlsPanel.Controls.Add(Me.TagNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.Label3)
        Me.ControlsPanel.Controls.Add(Me.TagNumberTextBox)
        Me.ControlsPanel.Controls.Add(Me.GroupTextBox)
        Me.ControlsPanel.Controls.Add(Me.StartDateLabel)
        Me.ControlsPanel.Controls.Add(Me.Label2)
        Me.ControlsPanel.Controls.Add(Me.FirstNameTextBox)
        Me.ControlsPanel.Controls.Add(Me.LicenseTextBox)
        Me.ControlsPanel.Controls.Add(Me.EndDateLabel)
        Me.ControlsPanel.Controls.Add(Me.Label1)
        Me.ControlsPanel.Controls.Add(Me.StartDateTimePicker)
        Me.ControlsPanel.Controls.Add(Me.LastNameTextBox)
        Me.ControlsPanel.Controls.Add(Me.EndDateTimePicker)
        Me.ControlsPanel.Controls.Add(Me.LastNameLabel)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(542, 161)
        Me.ControlsPanel.TabIndex = 30
        '
        'TitlePanel
        '
        Me.TitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(542, 44)
        Me.TitlePanel.TabIndex = 31
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(542, 44)
        Me.TitleLabel.TabIndex = 11
        Me.TitleLabel.Text = "Manage Clients"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinePanel
        '
        Me.LinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LinePanel.Name = "LinePanel"
        Me.LinePanel.Size = New System.Drawing.Size(542, 1)
        Me.LinePanel.TabIndex = 32
        '
        'ToolStrip
        '
        Me.ToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.NewToolStripButton, Me.SaveToolStripButton, Me.DeleteToolStripButton, Me.ManageToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(542, 31)
        Me.ToolStrip.TabIndex = 33
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(102, 28)
        Me.OpenToolStripButton.Text = "Open Client"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(97, 28)
        Me.NewToolStripButton.Text = "New Client"
        Me.NewToolStripButton.Visible = False
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.SaveToolStripButton.Text = "Save Client"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(108, 28)
        Me.DeleteToolStripButton.Text = "Delete Client"
        Me.DeleteToolStripButton.Visible = False
        '
        'ManageToolStripButton
        '
        Me.ManageToolStripButton.Image = CType(resources.GetObject("ManageToolStripButton.Image"), System.Drawing.Image)
        Me.ManageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ManageToolStripButton.Name = "ManageToolStripButton"
        Me.ManageToolStripButton.Size = New System.Drawing.Size(140, 28)
        Me.ManageToolStripButton.Text = "Manage Client List"
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(542, 27)
        Me.SuccessPanel.TabIndex = 34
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
        Me.FailureLabel.Size = New System.Drawing.Size(542, 27)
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
        Me.SuccessLabel.Size = New System.Drawing.Size(542, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ClientControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.LinePanel)
        Me.Controls.Add(Me.TitlePanel)
        Me.Name = "ClientControl"
        Me.Size = New System.Drawing.Size(542, 264)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ControlsPanel.PerformLayout()
        Me.TitlePanel.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SuccessPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TagNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents StartDateLabel As System.Windows.Forms.Label
    Friend WithEvents FirstNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FirstNameLabel As System.Windows.Forms.Label
    Friend WithEvents EndDateLabel As System.Windows.Forms.Label
    Friend WithEvents StartDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents EndDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents LastNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LastNameLabel As System.Windows.Forms.Label
    Friend WithEvents LicenseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TripNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LinePanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ManageToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label

End Class
