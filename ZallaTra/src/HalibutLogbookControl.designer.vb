Partial Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HalibutLogbookControl))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.VesselSummaryInfoTitlePanel = New System.Windows.Forms.Panel()
        Me.VesselSummaryInfoTitleLabel = New System.Windows.Forms.Label()
        Me.VesselSummaryInfoLinePanel = New System.Windows.Forms.Panel()
        Me.VesselSummaryInfoToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewVesselToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.VesselSaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ViewReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PreviousLogToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NextLogToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenVesselSummaryInfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.VesselSummaryInfoSuccessPanel = New System.Windows.Forms.Panel()
        Me.VesselSummaryInfoFailureLabel = New System.Windows.Forms.Label()
        Me.VesselSummaryInfoSuccessLabel = New System.Windows.Forms.Label()
        Me.CreelSubAreaComboBox = New System.Windows.Forms.ComboBox()
        Me.CreelSubAreaLabel = New System.Windows.Forms.Label()
        Me.FishingLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.FishingLocationLabel = New System.Windows.Forms.Label()
        Me.GuidePanel = New System.Windows.Forms.Panel()
        Me.GuidedNoRadioButton = New System.Windows.Forms.RadioButton()
        Me.GuidedYesRadioButton = New System.Windows.Forms.RadioButton()
        Me.GuidedLabel = New System.Windows.Forms.Label()
        Me.NumberAnglersTextbox = New System.Windows.Forms.TextBox()
        Me.NumberAnglersLabel = New System.Windows.Forms.Label()
        Me.HoursFishedTextbox = New System.Windows.Forms.TextBox()
        Me.HoursFishedLabel = New System.Windows.Forms.Label()
        Me.GearPulledEndLabel = New System.Windows.Forms.Label()
        Me.GearEndTextbox = New System.Windows.Forms.MaskedTextBox()
        Me.GearStartLabel = New System.Windows.Forms.Label()
        Me.GearStartTextbox = New System.Windows.Forms.MaskedTextBox()
        Me.InterviewedPanel = New System.Windows.Forms.Panel()
        Me.InterviewedNoRadioButton = New System.Windows.Forms.RadioButton()
        Me.InterviewedYesRadioButton = New System.Windows.Forms.RadioButton()
        Me.InterviewedAtDockLabel = New System.Windows.Forms.Label()
        Me.DateFishedPicker = New System.Windows.Forms.DateTimePicker()
        Me.DateFishedLabel = New System.Windows.Forms.Label()
        Me.OperatorsNameTextbox = New System.Windows.Forms.TextBox()
        Me.OperatorsNameLabel = New System.Windows.Forms.Label()
        Me.LicenceCategoryTextbox = New System.Windows.Forms.TextBox()
        Me.LicenceNumberLabel = New System.Windows.Forms.Label()
        Me.NameCombobox = New System.Windows.Forms.ComboBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.SalmonDataGridView = New System.Windows.Forms.DataGridView()
        Me.SalmonName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonKeptAdipose = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonKeptAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelAdiposePresent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelUnk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OtherCatchDataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OtherCatchLabel = New System.Windows.Forms.Label()
        Me.BiologicalDataLabel = New System.Windows.Forms.Label()
        Me.BiologicalDataDataGridView = New System.Windows.Forms.DataGridView()
        Me.SalmonCatchLabel = New System.Windows.Forms.Label()
        Me.KeptPLabel = New System.Windows.Forms.Label()
        Me.KeptALabel = New System.Windows.Forms.Label()
        Me.ReleasedPLabel = New System.Windows.Forms.Label()
        Me.ReleasedALabel = New System.Windows.Forms.Label()
        Me.ReleasedUnkLabel = New System.Windows.Forms.Label()
        Me.OtherKeptLabel = New System.Windows.Forms.Label()
        Me.OtherReleasedLabel = New System.Windows.Forms.Label()
        Me.ForkLengthLabel = New System.Windows.Forms.Label()
        Me.WeightLabel = New System.Windows.Forms.Label()
        Me.SexLabel = New System.Windows.Forms.Label()
        Me.HeadTagNumberLabel = New System.Windows.Forms.Label()
        Me.AdiposeFINLabel = New System.Windows.Forms.Label()
        Me.LicenceNumberTextbox = New System.Windows.Forms.TextBox()
        Me.LicenceYearTextbox = New System.Windows.Forms.TextBox()
        Me.PLabel = New System.Windows.Forms.Label()
        Me.AdiposePresentLabel = New System.Windows.Forms.Label()
        Me.AdiposeAbsentLabel = New System.Windows.Forms.Label()
        Me.ALabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BioFishingLocationLabel = New System.Windows.Forms.Label()
        Me.FishingLocation2Label = New System.Windows.Forms.Label()
        Me.FishingLocation2ComboBox = New System.Windows.Forms.ComboBox()
        Me.CreelSubArea2Label = New System.Windows.Forms.Label()
        Me.CreelSubArea2ComboBox = New System.Windows.Forms.ComboBox()
        Me.EcologicalConditionsLabel = New System.Windows.Forms.Label()
        Me.EcologicalConditionsTextBox = New System.Windows.Forms.TextBox()
        Me.EnvironmentalConditionsTextBox = New System.Windows.Forms.TextBox()
        Me.EnvironmentalConditionsLabel = New System.Windows.Forms.Label()
        Me.MammalEncountersTextBox = New System.Windows.Forms.TextBox()
        Me.MammalEncountersLabel = New System.Windows.Forms.Label()
        Me.OtolithLabel = New System.Windows.Forms.Label()
        Me.FleshColorLabel = New System.Windows.Forms.Label()
        Me.ReleasedLabel = New System.Windows.Forms.Label()
        Me.HalibutQuotaLicenceCheckBox = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FishingLocationColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.RelColumnHeader = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.AdiposeFIN = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.HeadTagNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FleshColorColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.OtolithColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VesselSummaryInfoTitlePanel.SuspendLayout()
        Me.VesselSummaryInfoToolStrip.SuspendLayout()
        Me.VesselSummaryInfoSuccessPanel.SuspendLayout()
        Me.GuidePanel.SuspendLayout()
        Me.InterviewedPanel.SuspendLayout()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VesselSummaryInfoTitlePanel
        '
        Me.VesselSummaryInfoTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.VesselSummaryInfoTitlePanel.Controls.Add(Me.VesselSummaryInfoTitleLabel)
        Me.VesselSummaryInfoTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoTitlePanel.Name = "VesselSummaryInfoTitlePanel"
        Me.VesselSummaryInfoTitlePanel.Size = New System.Drawing.Size(1061, 44)
        Me.VesselSummaryInfoTitlePanel.TabIndex = 46
        '
        'VesselSummaryInfoTitleLabel
        '
        Me.VesselSummaryInfoTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VesselSummaryInfoTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.VesselSummaryInfoTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoTitleLabel.Name = "VesselSummaryInfoTitleLabel"
        Me.VesselSummaryInfoTitleLabel.Size = New System.Drawing.Size(1061, 44)
        Me.VesselSummaryInfoTitleLabel.TabIndex = 0
        Me.VesselSummaryInfoTitleLabel.Text = "Logbook Summary Log"
        Me.VesselSummaryInfoTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VesselSummaryInfoLinePanel
        '
        Me.VesselSummaryInfoLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.VesselSummaryInfoLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.VesselSummaryInfoLinePanel.Name = "VesselSummaryInfoLinePanel"
        Me.VesselSummaryInfoLinePanel.Size = New System.Drawing.Size(1061, 1)
        Me.VesselSummaryInfoLinePanel.TabIndex = 47
        '
        'VesselSummaryInfoToolStrip
        '
        Me.VesselSummaryInfoToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.VesselSummaryInfoToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVesselToolStripButton, Me.VesselSaveToolStripButton, Me.ExportDataToolStripButton, Me.ViewReportToolStripButton, Me.PreviousLogToolStripButton, Me.NextLogToolStripButton, Me.OpenVesselSummaryInfoToolStripButton})
        Me.VesselSummaryInfoToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.VesselSummaryInfoToolStrip.Name = "VesselSummaryInfoToolStrip"
        Me.VesselSummaryInfoToolStrip.Size = New System.Drawing.Size(1061, 31)
        Me.VesselSummaryInfoToolStrip.TabIndex = 48
        Me.VesselSummaryInfoToolStrip.Text = "ToolStrip1"
        '
        'NewVesselToolStripButton
        '
        Me.NewVesselToolStripButton.Image = CType(resources.GetObject("NewVesselToolStripButton.Image"), System.Drawing.Image)
        Me.NewVesselToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewVesselToolStripButton.Name = "NewVesselToolStripButton"
        Me.NewVesselToolStripButton.Size = New System.Drawing.Size(144, 28)
        Me.NewVesselToolStripButton.Text = "New Logbook Page"
        Me.NewVesselToolStripButton.Visible = False
        '
        'VesselSaveToolStripButton
        '
        Me.VesselSaveToolStripButton.Image = CType(resources.GetObject("VesselSaveToolStripButton.Image"), System.Drawing.Image)
        Me.VesselSaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VesselSaveToolStripButton.Name = "VesselSaveToolStripButton"
        Me.VesselSaveToolStripButton.Size = New System.Drawing.Size(200, 28)
        Me.VesselSaveToolStripButton.Text = "Save Logbook Summary Info"
        '
        'ExportDataToolStripButton
        '
        Me.ExportDataToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ExportDataToolStripButton.Image = CType(resources.GetObject("ExportDataToolStripButton.Image"), System.Drawing.Image)
        Me.ExportDataToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportDataToolStripButton.Name = "ExportDataToolStripButton"
        Me.ExportDataToolStripButton.Size = New System.Drawing.Size(123, 28)
        Me.ExportDataToolStripButton.Text = "Submit To BRAVETRA"
        '
        'ViewReportToolStripButton
        '
        Me.ViewReportToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ViewReportToolStripButton.Image = CType(resources.GetObject("ViewReportToolStripButton.Image"), System.Drawing.Image)
        Me.ViewReportToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ViewReportToolStripButton.Name = "ViewReportToolStripButton"
        Me.ViewReportToolStripButton.Size = New System.Drawing.Size(107, 28)
        Me.ViewReportToolStripButton.Text = "Review Data"
        '
        'PreviousLogToolStripButton
        '
        Me.PreviousLogToolStripButton.Image = CType(resources.GetObject("PreviousLogToolStripButton.Image"), System.Drawing.Image)
        Me.PreviousLogToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PreviousLogToolStripButton.Name = "PreviousLogToolStripButton"
        Me.PreviousLogToolStripButton.Size = New System.Drawing.Size(108, 28)
        Me.PreviousLogToolStripButton.Text = "Previous Log"
        '
        'NextLogToolStripButton
        '
        Me.NextLogToolStripButton.Image = CType(resources.GetObject("NextLogToolStripButton.Image"), System.Drawing.Image)
        Me.NextLogToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NextLogToolStripButton.Name = "NextLogToolStripButton"
        Me.NextLogToolStripButton.Size = New System.Drawing.Size(85, 28)
        Me.NextLogToolStripButton.Text = "Next Log"
        '
        'OpenVesselSummaryInfoToolStripButton
        '
        Me.OpenVesselSummaryInfoToolStripButton.Image = CType(resources.GetObject("OpenVesselSummaryInfoToolStripButton.Image"), System.Drawing.Image)
        Me.OpenVesselSummaryInfoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenVesselSummaryInfoToolStripButton.Name = "OpenVesselSummaryInfoToolStripButton"
        Me.OpenVesselSummaryInfoToolStripButton.Size = New System.Drawing.Size(202, 28)
        Me.OpenVesselSummaryInfoToolStripButton.Text = "Open Logbook Summary Info"
        '
        'VesselSummaryInfoSuccessPanel
        '
        Me.VesselSummaryInfoSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.VesselSummaryInfoSuccessPanel.Controls.Add(Me.VesselSummaryInfoFailureLabel)
        Me.VesselSummaryInfoSuccessPanel.Controls.Add(Me.VesselSummaryInfoSuccessLabel)
        Me.VesselSummaryInfoSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.VesselSummaryInfoSuccessPanel.Name = "VesselSummaryInfoSuccessPanel"
        Me.VesselSummaryInfoSuccessPanel.Size = New System.Drawing.Size(1061, 27)
        Me.VesselSummaryInfoSuccessPanel.TabIndex = 49
        Me.VesselSummaryInfoSuccessPanel.Visible = False
        '
        'VesselSummaryInfoFailureLabel
        '
        Me.VesselSummaryInfoFailureLabel.BackColor = System.Drawing.Color.Red
        Me.VesselSummaryInfoFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VesselSummaryInfoFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoFailureLabel.ForeColor = System.Drawing.Color.White
        Me.VesselSummaryInfoFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoFailureLabel.Name = "VesselSummaryInfoFailureLabel"
        Me.VesselSummaryInfoFailureLabel.Size = New System.Drawing.Size(1061, 27)
        Me.VesselSummaryInfoFailureLabel.TabIndex = 16
        Me.VesselSummaryInfoFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VesselSummaryInfoSuccessLabel
        '
        Me.VesselSummaryInfoSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.VesselSummaryInfoSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VesselSummaryInfoSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VesselSummaryInfoSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.VesselSummaryInfoSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoSuccessLabel.Name = "VesselSummaryInfoSuccessLabel"
        Me.VesselSummaryInfoSuccessLabel.Size = New System.Drawing.Size(1061, 27)
        Me.VesselSummaryInfoSuccessLabel.TabIndex = 0
        Me.VesselSummaryInfoSuccessLabel.Text = "The information has been saved"
        Me.VesselSummaryInfoSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CreelSubAreaComboBox
        '
        Me.CreelSubAreaComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CreelSubAreaComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CreelSubAreaComboBox.DisplayMember = "SubArea"
        Me.CreelSubAreaComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelSubAreaComboBox.FormattingEnabled = True
        Me.CreelSubAreaComboBox.Location = New System.Drawing.Point(662, 81)
        Me.CreelSubAreaComboBox.Name = "CreelSubAreaComboBox"
        Me.CreelSubAreaComboBox.Size = New System.Drawing.Size(100, 24)
        Me.CreelSubAreaComboBox.TabIndex = 15
        '
        'CreelSubAreaLabel
        '
        Me.CreelSubAreaLabel.AutoSize = True
        Me.CreelSubAreaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelSubAreaLabel.Location = New System.Drawing.Point(660, 62)
        Me.CreelSubAreaLabel.Name = "CreelSubAreaLabel"
        Me.CreelSubAreaLabel.Size = New System.Drawing.Size(99, 16)
        Me.CreelSubAreaLabel.TabIndex = 72
        Me.CreelSubAreaLabel.Text = "Creel Sub Area"
        '
        'FishingLocationComboBox
        '
        Me.FishingLocationComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FishingLocationComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FishingLocationComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationComboBox.FormattingEnabled = True
        Me.FishingLocationComboBox.Location = New System.Drawing.Point(831, 81)
        Me.FishingLocationComboBox.Name = "FishingLocationComboBox"
        Me.FishingLocationComboBox.Size = New System.Drawing.Size(160, 24)
        Me.FishingLocationComboBox.TabIndex = 16
        '
        'FishingLocationLabel
        '
        Me.FishingLocationLabel.AutoSize = True
        Me.FishingLocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationLabel.Location = New System.Drawing.Point(829, 62)
        Me.FishingLocationLabel.Name = "FishingLocationLabel"
        Me.FishingLocationLabel.Size = New System.Drawing.Size(105, 16)
        Me.FishingLocationLabel.TabIndex = 70
        Me.FishingLocationLabel.Text = "Fishing Location"
        '
        'GuidePanel
        '
        Me.GuidePanel.Controls.Add(Me.GuidedNoRadioButton)
        Me.GuidePanel.Controls.Add(Me.GuidedYesRadioButton)
        Me.GuidePanel.Location = New System.Drawing.Point(477, 81)
        Me.GuidePanel.Name = "GuidePanel"
        Me.GuidePanel.Size = New System.Drawing.Size(121, 22)
        Me.GuidePanel.TabIndex = 13
        '
        'GuidedNoRadioButton
        '
        Me.GuidedNoRadioButton.AutoCheck = False
        Me.GuidedNoRadioButton.AutoSize = True
        Me.GuidedNoRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuidedNoRadioButton.Location = New System.Drawing.Point(76, 1)
        Me.GuidedNoRadioButton.Name = "GuidedNoRadioButton"
        Me.GuidedNoRadioButton.Size = New System.Drawing.Size(44, 20)
        Me.GuidedNoRadioButton.TabIndex = 14
        Me.GuidedNoRadioButton.TabStop = True
        Me.GuidedNoRadioButton.Text = "No"
        Me.GuidedNoRadioButton.UseVisualStyleBackColor = True
        '
        'GuidedYesRadioButton
        '
        Me.GuidedYesRadioButton.AutoCheck = False
        Me.GuidedYesRadioButton.AutoSize = True
        Me.GuidedYesRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuidedYesRadioButton.Location = New System.Drawing.Point(1, 1)
        Me.GuidedYesRadioButton.Name = "GuidedYesRadioButton"
        Me.GuidedYesRadioButton.Size = New System.Drawing.Size(50, 20)
        Me.GuidedYesRadioButton.TabIndex = 13
        Me.GuidedYesRadioButton.TabStop = True
        Me.GuidedYesRadioButton.Text = "Yes"
        Me.GuidedYesRadioButton.UseVisualStyleBackColor = True
        '
        'GuidedLabel
        '
        Me.GuidedLabel.AutoSize = True
        Me.GuidedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuidedLabel.Location = New System.Drawing.Point(475, 62)
        Me.GuidedLabel.Name = "GuidedLabel"
        Me.GuidedLabel.Size = New System.Drawing.Size(79, 16)
        Me.GuidedLabel.TabIndex = 68
        Me.GuidedLabel.Text = "Guided Trip"
        '
        'NumberAnglersTextbox
        '
        Me.NumberAnglersTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberAnglersTextbox.Location = New System.Drawing.Point(390, 81)
        Me.NumberAnglersTextbox.MaxLength = 128
        Me.NumberAnglersTextbox.Name = "NumberAnglersTextbox"
        Me.NumberAnglersTextbox.Size = New System.Drawing.Size(50, 22)
        Me.NumberAnglersTextbox.TabIndex = 12
        '
        'NumberAnglersLabel
        '
        Me.NumberAnglersLabel.AutoSize = True
        Me.NumberAnglersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberAnglersLabel.Location = New System.Drawing.Point(388, 62)
        Me.NumberAnglersLabel.Name = "NumberAnglersLabel"
        Me.NumberAnglersLabel.Size = New System.Drawing.Size(78, 16)
        Me.NumberAnglersLabel.TabIndex = 67
        Me.NumberAnglersLabel.Text = "# of Anglers"
        '
        'HoursFishedTextbox
        '
        Me.HoursFishedTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedTextbox.Location = New System.Drawing.Point(292, 81)
        Me.HoursFishedTextbox.MaxLength = 128
        Me.HoursFishedTextbox.Name = "HoursFishedTextbox"
        Me.HoursFishedTextbox.ReadOnly = True
        Me.HoursFishedTextbox.Size = New System.Drawing.Size(50, 22)
        Me.HoursFishedTextbox.TabIndex = 11
        Me.HoursFishedTextbox.TabStop = False
        '
        'HoursFishedLabel
        '
        Me.HoursFishedLabel.AutoSize = True
        Me.HoursFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedLabel.Location = New System.Drawing.Point(290, 62)
        Me.HoursFishedLabel.Name = "HoursFishedLabel"
        Me.HoursFishedLabel.Size = New System.Drawing.Size(73, 16)
        Me.HoursFishedLabel.TabIndex = 65
        Me.HoursFishedLabel.Text = "Hrs Fished"
        '
        'GearPulledEndLabel
        '
        Me.GearPulledEndLabel.AutoSize = True
        Me.GearPulledEndLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearPulledEndLabel.Location = New System.Drawing.Point(161, 62)
        Me.GearPulledEndLabel.Name = "GearPulledEndLabel"
        Me.GearPulledEndLabel.Size = New System.Drawing.Size(106, 16)
        Me.GearPulledEndLabel.TabIndex = 63
        Me.GearPulledEndLabel.Text = "Gear Pulled End"
        '
        'GearEndTextbox
        '
        Me.GearEndTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearEndTextbox.Location = New System.Drawing.Point(163, 81)
        Me.GearEndTextbox.Mask = "00:00"
        Me.GearEndTextbox.Name = "GearEndTextbox"
        Me.GearEndTextbox.Size = New System.Drawing.Size(45, 22)
        Me.GearEndTextbox.TabIndex = 10
        '
        'GearStartLabel
        '
        Me.GearStartLabel.AutoSize = True
        Me.GearStartLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearStartLabel.Location = New System.Drawing.Point(5, 62)
        Me.GearStartLabel.Name = "GearStartLabel"
        Me.GearStartLabel.Size = New System.Drawing.Size(131, 16)
        Me.GearStartLabel.TabIndex = 61
        Me.GearStartLabel.Text = "Gear Deployed Start"
        '
        'GearStartTextbox
        '
        Me.GearStartTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearStartTextbox.Location = New System.Drawing.Point(7, 81)
        Me.GearStartTextbox.Mask = "00:00"
        Me.GearStartTextbox.Name = "GearStartTextbox"
        Me.GearStartTextbox.Size = New System.Drawing.Size(45, 22)
        Me.GearStartTextbox.TabIndex = 9
        '
        'InterviewedPanel
        '
        Me.InterviewedPanel.Controls.Add(Me.InterviewedNoRadioButton)
        Me.InterviewedPanel.Controls.Add(Me.InterviewedYesRadioButton)
        Me.InterviewedPanel.Location = New System.Drawing.Point(662, 26)
        Me.InterviewedPanel.Name = "InterviewedPanel"
        Me.InterviewedPanel.Size = New System.Drawing.Size(144, 22)
        Me.InterviewedPanel.TabIndex = 6
        '
        'InterviewedNoRadioButton
        '
        Me.InterviewedNoRadioButton.AutoCheck = False
        Me.InterviewedNoRadioButton.AutoSize = True
        Me.InterviewedNoRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InterviewedNoRadioButton.Location = New System.Drawing.Point(76, 1)
        Me.InterviewedNoRadioButton.Name = "InterviewedNoRadioButton"
        Me.InterviewedNoRadioButton.Size = New System.Drawing.Size(44, 20)
        Me.InterviewedNoRadioButton.TabIndex = 7
        Me.InterviewedNoRadioButton.TabStop = True
        Me.InterviewedNoRadioButton.Text = "No"
        Me.InterviewedNoRadioButton.UseVisualStyleBackColor = True
        '
        'InterviewedYesRadioButton
        '
        Me.InterviewedYesRadioButton.AutoCheck = False
        Me.InterviewedYesRadioButton.AutoSize = True
        Me.InterviewedYesRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InterviewedYesRadioButton.Location = New System.Drawing.Point(1, 1)
        Me.InterviewedYesRadioButton.Name = "InterviewedYesRadioButton"
        Me.InterviewedYesRadioButton.Size = New System.Drawing.Size(50, 20)
        Me.InterviewedYesRadioButton.TabIndex = 6
        Me.InterviewedYesRadioButton.TabStop = True
        Me.InterviewedYesRadioButton.Text = "Yes"
        Me.InterviewedYesRadioButton.UseVisualStyleBackColor = True
        '
        'InterviewedAtDockLabel
        '
        Me.InterviewedAtDockLabel.AutoSize = True
        Me.InterviewedAtDockLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InterviewedAtDockLabel.Location = New System.Drawing.Point(660, 7)
        Me.InterviewedAtDockLabel.Name = "InterviewedAtDockLabel"
        Me.InterviewedAtDockLabel.Size = New System.Drawing.Size(144, 16)
        Me.InterviewedAtDockLabel.TabIndex = 58
        Me.InterviewedAtDockLabel.Text = "Interviewed at the dock"
        '
        'DateFishedPicker
        '
        Me.DateFishedPicker.CustomFormat = "MMMM dd, yyyy"
        Me.DateFishedPicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateFishedPicker.Location = New System.Drawing.Point(831, 26)
        Me.DateFishedPicker.Name = "DateFishedPicker"
        Me.DateFishedPicker.Size = New System.Drawing.Size(160, 22)
        Me.DateFishedPicker.TabIndex = 8
        '
        'DateFishedLabel
        '
        Me.DateFishedLabel.AutoSize = True
        Me.DateFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedLabel.Location = New System.Drawing.Point(829, 7)
        Me.DateFishedLabel.Name = "DateFishedLabel"
        Me.DateFishedLabel.Size = New System.Drawing.Size(81, 16)
        Me.DateFishedLabel.TabIndex = 56
        Me.DateFishedLabel.Text = "Date Fished"
        '
        'OperatorsNameTextbox
        '
        Me.OperatorsNameTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OperatorsNameTextbox.Location = New System.Drawing.Point(292, 26)
        Me.OperatorsNameTextbox.MaxLength = 128
        Me.OperatorsNameTextbox.Name = "OperatorsNameTextbox"
        Me.OperatorsNameTextbox.Size = New System.Drawing.Size(160, 22)
        Me.OperatorsNameTextbox.TabIndex = 2
        '
        'OperatorsNameLabel
        '
        Me.OperatorsNameLabel.AutoSize = True
        Me.OperatorsNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OperatorsNameLabel.Location = New System.Drawing.Point(290, 7)
        Me.OperatorsNameLabel.Name = "OperatorsNameLabel"
        Me.OperatorsNameLabel.Size = New System.Drawing.Size(161, 16)
        Me.OperatorsNameLabel.TabIndex = 55
        Me.OperatorsNameLabel.Text = "Operator's/Guide's Name"
        '
        'LicenceCategoryTextbox
        '
        Me.LicenceCategoryTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceCategoryTextbox.Location = New System.Drawing.Point(477, 26)
        Me.LicenceCategoryTextbox.MaxLength = 128
        Me.LicenceCategoryTextbox.Name = "LicenceCategoryTextbox"
        Me.LicenceCategoryTextbox.ReadOnly = True
        Me.LicenceCategoryTextbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceCategoryTextbox.TabIndex = 3
        Me.LicenceCategoryTextbox.TabStop = False
        '
        'LicenceNumberLabel
        '
        Me.LicenceNumberLabel.AutoSize = True
        Me.LicenceNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumberLabel.Location = New System.Drawing.Point(475, 7)
        Me.LicenceNumberLabel.Name = "LicenceNumberLabel"
        Me.LicenceNumberLabel.Size = New System.Drawing.Size(149, 16)
        Me.LicenceNumberLabel.TabIndex = 53
        Me.LicenceNumberLabel.Text = "Halibut Quota Licence #"
        '
        'NameCombobox
        '
        Me.NameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameCombobox.FormattingEnabled = True
        Me.NameCombobox.Location = New System.Drawing.Point(7, 26)
        Me.NameCombobox.Name = "NameCombobox"
        Me.NameCombobox.Size = New System.Drawing.Size(260, 24)
        Me.NameCombobox.TabIndex = 1
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameLabel.Location = New System.Drawing.Point(5, 7)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(99, 16)
        Me.NameLabel.TabIndex = 50
        Me.NameLabel.Text = "Licence Holder"
        '
        'SalmonDataGridView
        '
        Me.SalmonDataGridView.AllowUserToAddRows = False
        Me.SalmonDataGridView.AllowUserToDeleteRows = False
        Me.SalmonDataGridView.AllowUserToResizeColumns = False
        Me.SalmonDataGridView.AllowUserToResizeRows = False
        Me.SalmonDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.SalmonDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SalmonDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.SalmonDataGridView.ColumnHeadersHeight = 4
        Me.SalmonDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SalmonDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SalmonName, Me.SalmonKeptAdipose, Me.SalmonKeptAdiposeAbsent, Me.SalmonRelAdiposePresent, Me.SalmonRelAdiposeAbsent, Me.SalmonRelUnk})
        Me.SalmonDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.SalmonDataGridView.GridColor = System.Drawing.Color.Black
        Me.SalmonDataGridView.Location = New System.Drawing.Point(7, 191)
        Me.SalmonDataGridView.MultiSelect = False
        Me.SalmonDataGridView.Name = "SalmonDataGridView"
        Me.SalmonDataGridView.RowHeadersWidth = 4
        Me.SalmonDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.SalmonDataGridView.RowTemplate.Height = 26
        Me.SalmonDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.SalmonDataGridView.Size = New System.Drawing.Size(590, 217)
        Me.SalmonDataGridView.TabIndex = 19
        '
        'SalmonName
        '
        Me.SalmonName.HeaderText = "Salmon Catch"
        Me.SalmonName.Name = "SalmonName"
        Me.SalmonName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonName.Width = 240
        '
        'SalmonKeptAdipose
        '
        Me.SalmonKeptAdipose.HeaderText = "Kept Adipose"
        Me.SalmonKeptAdipose.Name = "SalmonKeptAdipose"
        Me.SalmonKeptAdipose.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonKeptAdipose.Width = 64
        '
        'SalmonKeptAdiposeAbsent
        '
        Me.SalmonKeptAdiposeAbsent.HeaderText = "Kept Adipose Absent"
        Me.SalmonKeptAdiposeAbsent.Name = "SalmonKeptAdiposeAbsent"
        Me.SalmonKeptAdiposeAbsent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonKeptAdiposeAbsent.Width = 64
        '
        'SalmonRelAdiposePresent
        '
        Me.SalmonRelAdiposePresent.HeaderText = "Released Adipose"
        Me.SalmonRelAdiposePresent.Name = "SalmonRelAdiposePresent"
        Me.SalmonRelAdiposePresent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelAdiposePresent.Width = 64
        '
        'SalmonRelAdiposeAbsent
        '
        Me.SalmonRelAdiposeAbsent.HeaderText = "Released Adispose Absent"
        Me.SalmonRelAdiposeAbsent.Name = "SalmonRelAdiposeAbsent"
        Me.SalmonRelAdiposeAbsent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelAdiposeAbsent.Width = 64
        '
        'SalmonRelUnk
        '
        Me.SalmonRelUnk.HeaderText = "Unknown"
        Me.SalmonRelUnk.Name = "SalmonRelUnk"
        Me.SalmonRelUnk.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelUnk.Width = 64
        '
        'OtherCatchDataGridView
        '
        Me.OtherCatchDataGridView.AllowUserToAddRows = False
        Me.OtherCatchDataGridView.AllowUserToDeleteRows = False
        Me.OtherCatchDataGridView.AllowUserToResizeColumns = False
        Me.OtherCatchDataGridView.AllowUserToResizeRows = False
        Me.OtherCatchDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.OtherCatchDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OtherCatchDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.OtherCatchDataGridView.ColumnHeadersHeight = 4
        Me.OtherCatchDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.OtherCatchDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.OtherCatchDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.OtherCatchDataGridView.GridColor = System.Drawing.Color.Black
        Me.OtherCatchDataGridView.Location = New System.Drawing.Point(679, 191)
        Me.OtherCatchDataGridView.MultiSelect = False
        Me.OtherCatchDataGridView.Name = "OtherCatchDataGridView"
        Me.OtherCatchDataGridView.RowHeadersWidth = 4
        Me.OtherCatchDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.OtherCatchDataGridView.RowTemplate.Height = 26
        Me.OtherCatchDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.OtherCatchDataGridView.Size = New System.Drawing.Size(375, 367)
        Me.OtherCatchDataGridView.TabIndex = 20
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Salmon Catch"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn1.Width = 230
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Kept"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Released"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'OtherCatchLabel
        '
        Me.OtherCatchLabel.AutoSize = True
        Me.OtherCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherCatchLabel.Location = New System.Drawing.Point(679, 172)
        Me.OtherCatchLabel.Name = "OtherCatchLabel"
        Me.OtherCatchLabel.Size = New System.Drawing.Size(227, 16)
        Me.OtherCatchLabel.TabIndex = 77
        Me.OtherCatchLabel.Text = "Groundfish / Shellfish / Other Species"
        '
        'BiologicalDataLabel
        '
        Me.BiologicalDataLabel.AutoSize = True
        Me.BiologicalDataLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BiologicalDataLabel.Location = New System.Drawing.Point(5, 436)
        Me.BiologicalDataLabel.Name = "BiologicalDataLabel"
        Me.BiologicalDataLabel.Size = New System.Drawing.Size(100, 16)
        Me.BiologicalDataLabel.TabIndex = 79
        Me.BiologicalDataLabel.Text = "Biological Data"
        '
        'BiologicalDataDataGridView
        '
        Me.BiologicalDataDataGridView.AllowUserToAddRows = False
        Me.BiologicalDataDataGridView.AllowUserToDeleteRows = False
        Me.BiologicalDataDataGridView.AllowUserToResizeColumns = False
        Me.BiologicalDataDataGridView.AllowUserToResizeRows = False
        Me.BiologicalDataDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.BiologicalDataDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.BiologicalDataDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.BiologicalDataDataGridView.ColumnHeadersHeight = 4
        Me.BiologicalDataDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.BiologicalDataDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.FishingLocationColumn, Me.RelColumnHeader, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.AdiposeFIN, Me.HeadTagNumber, Me.FleshColorColumn, Me.OtolithColumn})
        Me.BiologicalDataDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.BiologicalDataDataGridView.GridColor = System.Drawing.Color.Black
        Me.BiologicalDataDataGridView.Location = New System.Drawing.Point(7, 455)
        Me.BiologicalDataDataGridView.MultiSelect = False
        Me.BiologicalDataDataGridView.Name = "BiologicalDataDataGridView"
        Me.BiologicalDataDataGridView.RowHeadersWidth = 4
        Me.BiologicalDataDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.BiologicalDataDataGridView.RowTemplate.Height = 26
        Me.BiologicalDataDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.BiologicalDataDataGridView.Size = New System.Drawing.Size(647, 185)
        Me.BiologicalDataDataGridView.TabIndex = 21
        '
        'SalmonCatchLabel
        '
        Me.SalmonCatchLabel.AutoSize = True
        Me.SalmonCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SalmonCatchLabel.Location = New System.Drawing.Point(9, 172)
        Me.SalmonCatchLabel.Name = "SalmonCatchLabel"
        Me.SalmonCatchLabel.Size = New System.Drawing.Size(91, 16)
        Me.SalmonCatchLabel.TabIndex = 75
        Me.SalmonCatchLabel.Text = "Salmon Catch"
        '
        'KeptPLabel
        '
        Me.KeptPLabel.AutoSize = True
        Me.KeptPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptPLabel.Location = New System.Drawing.Point(256, 172)
        Me.KeptPLabel.Name = "KeptPLabel"
        Me.KeptPLabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptPLabel.TabIndex = 80
        Me.KeptPLabel.Text = "Kept (P)"
        '
        'KeptALabel
        '
        Me.KeptALabel.AutoSize = True
        Me.KeptALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptALabel.Location = New System.Drawing.Point(320, 172)
        Me.KeptALabel.Name = "KeptALabel"
        Me.KeptALabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptALabel.TabIndex = 81
        Me.KeptALabel.Text = "Kept (A)"
        '
        'ReleasedPLabel
        '
        Me.ReleasedPLabel.AutoSize = True
        Me.ReleasedPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedPLabel.Location = New System.Drawing.Point(384, 172)
        Me.ReleasedPLabel.Name = "ReleasedPLabel"
        Me.ReleasedPLabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedPLabel.TabIndex = 82
        Me.ReleasedPLabel.Text = "Rel (P)"
        '
        'ReleasedALabel
        '
        Me.ReleasedALabel.AutoSize = True
        Me.ReleasedALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedALabel.Location = New System.Drawing.Point(448, 172)
        Me.ReleasedALabel.Name = "ReleasedALabel"
        Me.ReleasedALabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedALabel.TabIndex = 83
        Me.ReleasedALabel.Text = "Rel (A)"
        '
        'ReleasedUnkLabel
        '
        Me.ReleasedUnkLabel.AutoSize = True
        Me.ReleasedUnkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedUnkLabel.Location = New System.Drawing.Point(512, 172)
        Me.ReleasedUnkLabel.Name = "ReleasedUnkLabel"
        Me.ReleasedUnkLabel.Size = New System.Drawing.Size(50, 16)
        Me.ReleasedUnkLabel.TabIndex = 84
        Me.ReleasedUnkLabel.Text = "Rel (U)"
        '
        'OtherKeptLabel
        '
        Me.OtherKeptLabel.AutoSize = True
        Me.OtherKeptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherKeptLabel.Location = New System.Drawing.Point(915, 172)
        Me.OtherKeptLabel.Name = "OtherKeptLabel"
        Me.OtherKeptLabel.Size = New System.Drawing.Size(35, 16)
        Me.OtherKeptLabel.TabIndex = 85
        Me.OtherKeptLabel.Text = "Kept"
        '
        'OtherReleasedLabel
        '
        Me.OtherReleasedLabel.AutoSize = True
        Me.OtherReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherReleasedLabel.Location = New System.Drawing.Point(979, 172)
        Me.OtherReleasedLabel.Name = "OtherReleasedLabel"
        Me.OtherReleasedLabel.Size = New System.Drawing.Size(29, 16)
        Me.OtherReleasedLabel.TabIndex = 86
        Me.OtherReleasedLabel.Text = "Rel"
        '
        'ForkLengthLabel
        '
        Me.ForkLengthLabel.AutoSize = True
        Me.ForkLengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthLabel.Location = New System.Drawing.Point(251, 436)
        Me.ForkLengthLabel.Name = "ForkLengthLabel"
        Me.ForkLengthLabel.Size = New System.Drawing.Size(78, 16)
        Me.ForkLengthLabel.TabIndex = 87
        Me.ForkLengthLabel.Text = "Fork Length"
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(329, 436)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(78, 16)
        Me.WeightLabel.TabIndex = 88
        Me.WeightLabel.Text = "Rnd Weight"
        '
        'SexLabel
        '
        Me.SexLabel.AutoSize = True
        Me.SexLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SexLabel.Location = New System.Drawing.Point(407, 436)
        Me.SexLabel.Name = "SexLabel"
        Me.SexLabel.Size = New System.Drawing.Size(31, 16)
        Me.SexLabel.TabIndex = 89
        Me.SexLabel.Text = "Sex"
        '
        'HeadTagNumberLabel
        '
        Me.HeadTagNumberLabel.AutoSize = True
        Me.HeadTagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadTagNumberLabel.Location = New System.Drawing.Point(466, 420)
        Me.HeadTagNumberLabel.Name = "HeadTagNumberLabel"
        Me.HeadTagNumberLabel.Size = New System.Drawing.Size(43, 32)
        Me.HeadTagNumberLabel.TabIndex = 90
        Me.HeadTagNumberLabel.Text = "Head" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tag #"
        '
        'AdiposeFINLabel
        '
        Me.AdiposeFINLabel.AutoSize = True
        Me.AdiposeFINLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdiposeFINLabel.Location = New System.Drawing.Point(438, 420)
        Me.AdiposeFINLabel.Name = "AdiposeFINLabel"
        Me.AdiposeFINLabel.Size = New System.Drawing.Size(28, 32)
        Me.AdiposeFINLabel.TabIndex = 92
        Me.AdiposeFINLabel.Text = "Adi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fin"
        '
        'LicenceNumberTextbox
        '
        Me.LicenceNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumberTextbox.Location = New System.Drawing.Point(531, 26)
        Me.LicenceNumberTextbox.MaxLength = 128
        Me.LicenceNumberTextbox.Name = "LicenceNumberTextbox"
        Me.LicenceNumberTextbox.ReadOnly = True
        Me.LicenceNumberTextbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceNumberTextbox.TabIndex = 4
        Me.LicenceNumberTextbox.TabStop = False
        '
        'LicenceYearTextbox
        '
        Me.LicenceYearTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceYearTextbox.Location = New System.Drawing.Point(585, 26)
        Me.LicenceYearTextbox.MaxLength = 128
        Me.LicenceYearTextbox.Name = "LicenceYearTextbox"
        Me.LicenceYearTextbox.ReadOnly = True
        Me.LicenceYearTextbox.Size = New System.Drawing.Size(52, 22)
        Me.LicenceYearTextbox.TabIndex = 5
        Me.LicenceYearTextbox.TabStop = False
        '
        'PLabel
        '
        Me.PLabel.AutoSize = True
        Me.PLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PLabel.Location = New System.Drawing.Point(679, 570)
        Me.PLabel.Name = "PLabel"
        Me.PLabel.Size = New System.Drawing.Size(39, 16)
        Me.PLabel.TabIndex = 95
        Me.PLabel.Text = "P = "
        '
        'AdiposePresentLabel
        '
        Me.AdiposePresentLabel.AutoSize = True
        Me.AdiposePresentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.AdiposePresentLabel.Location = New System.Drawing.Point(708, 570)
        Me.AdiposePresentLabel.Name = "AdiposePresentLabel"
        Me.AdiposePresentLabel.Size = New System.Drawing.Size(108, 16)
        Me.AdiposePresentLabel.TabIndex = 96
        Me.AdiposePresentLabel.Text = "Adipose Present"
        '
        'AdiposeAbsentLabel
        '
        Me.AdiposeAbsentLabel.AutoSize = True
        Me.AdiposeAbsentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.AdiposeAbsentLabel.Location = New System.Drawing.Point(708, 589)
        Me.AdiposeAbsentLabel.Name = "AdiposeAbsentLabel"
        Me.AdiposeAbsentLabel.Size = New System.Drawing.Size(104, 16)
        Me.AdiposeAbsentLabel.TabIndex = 98
        Me.AdiposeAbsentLabel.Text = "Adipose Absent"
        '
        'ALabel
        '
        Me.ALabel.AutoSize = True
        Me.ALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ALabel.Location = New System.Drawing.Point(679, 589)
        Me.ALabel.Name = "ALabel"
        Me.ALabel.Size = New System.Drawing.Size(39, 16)
        Me.ALabel.TabIndex = 97
        Me.ALabel.Text = "A = "
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoScrollMargin = New System.Drawing.Size(0, 7)
        Me.Panel1.Controls.Add(Me.BioFishingLocationLabel)
        Me.Panel1.Controls.Add(Me.FishingLocation2Label)
        Me.Panel1.Controls.Add(Me.FishingLocation2ComboBox)
        Me.Panel1.Controls.Add(Me.CreelSubArea2Label)
        Me.Panel1.Controls.Add(Me.CreelSubArea2ComboBox)
        Me.Panel1.Controls.Add(Me.EcologicalConditionsLabel)
        Me.Panel1.Controls.Add(Me.EcologicalConditionsTextBox)
        Me.Panel1.Controls.Add(Me.EnvironmentalConditionsTextBox)
        Me.Panel1.Controls.Add(Me.EnvironmentalConditionsLabel)
        Me.Panel1.Controls.Add(Me.MammalEncountersTextBox)
        Me.Panel1.Controls.Add(Me.MammalEncountersLabel)
        Me.Panel1.Controls.Add(Me.OtolithLabel)
        Me.Panel1.Controls.Add(Me.FleshColorLabel)
        Me.Panel1.Controls.Add(Me.ReleasedLabel)
        Me.Panel1.Controls.Add(Me.HalibutQuotaLicenceCheckBox)
        Me.Panel1.Controls.Add(Me.OtherCatchDataGridView)
        Me.Panel1.Controls.Add(Me.NameLabel)
        Me.Panel1.Controls.Add(Me.AdiposeAbsentLabel)
        Me.Panel1.Controls.Add(Me.NameCombobox)
        Me.Panel1.Controls.Add(Me.ALabel)
        Me.Panel1.Controls.Add(Me.LicenceNumberLabel)
        Me.Panel1.Controls.Add(Me.AdiposePresentLabel)
        Me.Panel1.Controls.Add(Me.LicenceCategoryTextbox)
        Me.Panel1.Controls.Add(Me.PLabel)
        Me.Panel1.Controls.Add(Me.OperatorsNameLabel)
        Me.Panel1.Controls.Add(Me.LicenceYearTextbox)
        Me.Panel1.Controls.Add(Me.OperatorsNameTextbox)
        Me.Panel1.Controls.Add(Me.LicenceNumberTextbox)
        Me.Panel1.Controls.Add(Me.DateFishedLabel)
        Me.Panel1.Controls.Add(Me.AdiposeFINLabel)
        Me.Panel1.Controls.Add(Me.DateFishedPicker)
        Me.Panel1.Controls.Add(Me.InterviewedAtDockLabel)
        Me.Panel1.Controls.Add(Me.HeadTagNumberLabel)
        Me.Panel1.Controls.Add(Me.InterviewedPanel)
        Me.Panel1.Controls.Add(Me.SexLabel)
        Me.Panel1.Controls.Add(Me.GearStartTextbox)
        Me.Panel1.Controls.Add(Me.WeightLabel)
        Me.Panel1.Controls.Add(Me.GearStartLabel)
        Me.Panel1.Controls.Add(Me.ForkLengthLabel)
        Me.Panel1.Controls.Add(Me.GearEndTextbox)
        Me.Panel1.Controls.Add(Me.OtherReleasedLabel)
        Me.Panel1.Controls.Add(Me.GearPulledEndLabel)
        Me.Panel1.Controls.Add(Me.OtherKeptLabel)
        Me.Panel1.Controls.Add(Me.HoursFishedLabel)
        Me.Panel1.Controls.Add(Me.ReleasedUnkLabel)
        Me.Panel1.Controls.Add(Me.HoursFishedTextbox)
        Me.Panel1.Controls.Add(Me.ReleasedALabel)
        Me.Panel1.Controls.Add(Me.NumberAnglersLabel)
        Me.Panel1.Controls.Add(Me.ReleasedPLabel)
        Me.Panel1.Controls.Add(Me.NumberAnglersTextbox)
        Me.Panel1.Controls.Add(Me.KeptALabel)
        Me.Panel1.Controls.Add(Me.GuidedLabel)
        Me.Panel1.Controls.Add(Me.KeptPLabel)
        Me.Panel1.Controls.Add(Me.GuidePanel)
        Me.Panel1.Controls.Add(Me.BiologicalDataLabel)
        Me.Panel1.Controls.Add(Me.FishingLocationLabel)
        Me.Panel1.Controls.Add(Me.BiologicalDataDataGridView)
        Me.Panel1.Controls.Add(Me.FishingLocationComboBox)
        Me.Panel1.Controls.Add(Me.OtherCatchLabel)
        Me.Panel1.Controls.Add(Me.CreelSubAreaLabel)
        Me.Panel1.Controls.Add(Me.CreelSubAreaComboBox)
        Me.Panel1.Controls.Add(Me.SalmonCatchLabel)
        Me.Panel1.Controls.Add(Me.SalmonDataGridView)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 103)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1061, 742)
        Me.Panel1.TabIndex = 101
        '
        'BioFishingLocationLabel
        '
        Me.BioFishingLocationLabel.AutoSize = True
        Me.BioFishingLocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BioFishingLocationLabel.Location = New System.Drawing.Point(157, 420)
        Me.BioFishingLocationLabel.Name = "BioFishingLocationLabel"
        Me.BioFishingLocationLabel.Size = New System.Drawing.Size(59, 32)
        Me.BioFishingLocationLabel.TabIndex = 132
        Me.BioFishingLocationLabel.Text = "Fishing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Location"
        '
        'FishingLocation2Label
        '
        Me.FishingLocation2Label.AutoSize = True
        Me.FishingLocation2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocation2Label.Location = New System.Drawing.Point(829, 117)
        Me.FishingLocation2Label.Name = "FishingLocation2Label"
        Me.FishingLocation2Label.Size = New System.Drawing.Size(115, 16)
        Me.FishingLocation2Label.TabIndex = 130
        Me.FishingLocation2Label.Text = "Fishing Location 2"
        '
        'FishingLocation2ComboBox
        '
        Me.FishingLocation2ComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FishingLocation2ComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FishingLocation2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocation2ComboBox.FormattingEnabled = True
        Me.FishingLocation2ComboBox.Location = New System.Drawing.Point(831, 136)
        Me.FishingLocation2ComboBox.Name = "FishingLocation2ComboBox"
        Me.FishingLocation2ComboBox.Size = New System.Drawing.Size(160, 24)
        Me.FishingLocation2ComboBox.TabIndex = 18
        '
        'CreelSubArea2Label
        '
        Me.CreelSubArea2Label.AutoSize = True
        Me.CreelSubArea2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelSubArea2Label.Location = New System.Drawing.Point(660, 117)
        Me.CreelSubArea2Label.Name = "CreelSubArea2Label"
        Me.CreelSubArea2Label.Size = New System.Drawing.Size(109, 16)
        Me.CreelSubArea2Label.TabIndex = 131
        Me.CreelSubArea2Label.Text = "Creel Sub Area 2"
        '
        'CreelSubArea2ComboBox
        '
        Me.CreelSubArea2ComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CreelSubArea2ComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CreelSubArea2ComboBox.DisplayMember = "SubArea"
        Me.CreelSubArea2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelSubArea2ComboBox.FormattingEnabled = True
        Me.CreelSubArea2ComboBox.Location = New System.Drawing.Point(662, 136)
        Me.CreelSubArea2ComboBox.Name = "CreelSubArea2ComboBox"
        Me.CreelSubArea2ComboBox.Size = New System.Drawing.Size(100, 24)
        Me.CreelSubArea2ComboBox.TabIndex = 17
        '
        'EcologicalConditionsLabel
        '
        Me.EcologicalConditionsLabel.AutoSize = True
        Me.EcologicalConditionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcologicalConditionsLabel.Location = New System.Drawing.Point(719, 652)
        Me.EcologicalConditionsLabel.Name = "EcologicalConditionsLabel"
        Me.EcologicalConditionsLabel.Size = New System.Drawing.Size(135, 16)
        Me.EcologicalConditionsLabel.TabIndex = 127
        Me.EcologicalConditionsLabel.Text = "Ecological Condtions"
        '
        'EcologicalConditionsTextBox
        '
        Me.EcologicalConditionsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcologicalConditionsTextBox.Location = New System.Drawing.Point(721, 671)
        Me.EcologicalConditionsTextBox.MaxLength = 1024
        Me.EcologicalConditionsTextBox.Multiline = True
        Me.EcologicalConditionsTextBox.Name = "EcologicalConditionsTextBox"
        Me.EcologicalConditionsTextBox.Size = New System.Drawing.Size(333, 64)
        Me.EcologicalConditionsTextBox.TabIndex = 24
        '
        'EnvironmentalConditionsTextBox
        '
        Me.EnvironmentalConditionsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvironmentalConditionsTextBox.Location = New System.Drawing.Point(364, 671)
        Me.EnvironmentalConditionsTextBox.MaxLength = 1024
        Me.EnvironmentalConditionsTextBox.Multiline = True
        Me.EnvironmentalConditionsTextBox.Name = "EnvironmentalConditionsTextBox"
        Me.EnvironmentalConditionsTextBox.Size = New System.Drawing.Size(332, 64)
        Me.EnvironmentalConditionsTextBox.TabIndex = 23
        '
        'EnvironmentalConditionsLabel
        '
        Me.EnvironmentalConditionsLabel.AutoSize = True
        Me.EnvironmentalConditionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvironmentalConditionsLabel.Location = New System.Drawing.Point(362, 652)
        Me.EnvironmentalConditionsLabel.Name = "EnvironmentalConditionsLabel"
        Me.EnvironmentalConditionsLabel.Size = New System.Drawing.Size(156, 16)
        Me.EnvironmentalConditionsLabel.TabIndex = 124
        Me.EnvironmentalConditionsLabel.Text = "Environmental Condtions"
        '
        'MammalEncountersTextBox
        '
        Me.MammalEncountersTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MammalEncountersTextBox.Location = New System.Drawing.Point(7, 671)
        Me.MammalEncountersTextBox.MaxLength = 1024
        Me.MammalEncountersTextBox.Multiline = True
        Me.MammalEncountersTextBox.Name = "MammalEncountersTextBox"
        Me.MammalEncountersTextBox.Size = New System.Drawing.Size(332, 64)
        Me.MammalEncountersTextBox.TabIndex = 22
        '
        'MammalEncountersLabel
        '
        Me.MammalEncountersLabel.AutoSize = True
        Me.MammalEncountersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MammalEncountersLabel.Location = New System.Drawing.Point(5, 652)
        Me.MammalEncountersLabel.Name = "MammalEncountersLabel"
        Me.MammalEncountersLabel.Size = New System.Drawing.Size(130, 16)
        Me.MammalEncountersLabel.TabIndex = 122
        Me.MammalEncountersLabel.Text = "Mammal Encounters"
        '
        'OtolithLabel
        '
        Me.OtolithLabel.AutoSize = True
        Me.OtolithLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtolithLabel.Location = New System.Drawing.Point(585, 436)
        Me.OtolithLabel.Name = "OtolithLabel"
        Me.OtolithLabel.Size = New System.Drawing.Size(45, 16)
        Me.OtolithLabel.TabIndex = 102
        Me.OtolithLabel.Text = "Otolith"
        '
        'FleshColorLabel
        '
        Me.FleshColorLabel.AutoSize = True
        Me.FleshColorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FleshColorLabel.Location = New System.Drawing.Point(509, 436)
        Me.FleshColorLabel.Name = "FleshColorLabel"
        Me.FleshColorLabel.Size = New System.Drawing.Size(76, 16)
        Me.FleshColorLabel.TabIndex = 101
        Me.FleshColorLabel.Text = "Flesh Color"
        '
        'ReleasedLabel
        '
        Me.ReleasedLabel.AutoSize = True
        Me.ReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedLabel.Location = New System.Drawing.Point(216, 420)
        Me.ReleasedLabel.Name = "ReleasedLabel"
        Me.ReleasedLabel.Size = New System.Drawing.Size(39, 32)
        Me.ReleasedLabel.TabIndex = 100
        Me.ReleasedLabel.Text = "Kept/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rel"
        '
        'HalibutQuotaLicenceCheckBox
        '
        Me.HalibutQuotaLicenceCheckBox.AutoSize = True
        Me.HalibutQuotaLicenceCheckBox.Location = New System.Drawing.Point(869, 570)
        Me.HalibutQuotaLicenceCheckBox.Name = "HalibutQuotaLicenceCheckBox"
        Me.HalibutQuotaLicenceCheckBox.Size = New System.Drawing.Size(132, 17)
        Me.HalibutQuotaLicenceCheckBox.TabIndex = 99
        Me.HalibutQuotaLicenceCheckBox.Text = "Halibut Quota Licence"
        Me.HalibutQuotaLicenceCheckBox.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DropDownWidth = 250
        Me.DataGridViewTextBoxColumn4.HeaderText = "Salmon Catch"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn4.Width = 150
        '
        'FishingLocationColumn
        '
        Me.FishingLocationColumn.HeaderText = "Fishing Location"
        Me.FishingLocationColumn.Name = "FishingLocationColumn"
        Me.FishingLocationColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FishingLocationColumn.Width = 59
        '
        'RelColumnHeader
        '
        Me.RelColumnHeader.HeaderText = "Released"
        Me.RelColumnHeader.Name = "RelColumnHeader"
        Me.RelColumnHeader.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RelColumnHeader.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.RelColumnHeader.Width = 35
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Fork"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.Width = 45
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn6.Width = 33
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Weight"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn7.Width = 45
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = ""
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn8.Width = 33
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Sex"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn9.Width = 31
        '
        'AdiposeFIN
        '
        Me.AdiposeFIN.HeaderText = "Adi Fin"
        Me.AdiposeFIN.Name = "AdiposeFIN"
        Me.AdiposeFIN.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.AdiposeFIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AdiposeFIN.Width = 28
        '
        'HeadTagNumber
        '
        Me.HeadTagNumber.HeaderText = "Head Tag #"
        Me.HeadTagNumber.Name = "HeadTagNumber"
        Me.HeadTagNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.HeadTagNumber.Width = 43
        '
        'FleshColorColumn
        '
        Me.FleshColorColumn.HeaderText = "Flesh Color"
        Me.FleshColorColumn.Name = "FleshColorColumn"
        Me.FleshColorColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FleshColorColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.FleshColorColumn.Width = 76
        '
        'OtolithColumn
        '
        Me.OtolithColumn.HeaderText = "Otolith"
        Me.OtolithColumn.Name = "OtolithColumn"
        Me.OtolithColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OtolithColumn.Width = 45
        '
        'HalibutLogbookControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VesselSummaryInfoSuccessPanel)
        Me.Controls.Add(Me.VesselSummaryInfoToolStrip)
        Me.Controls.Add(Me.VesselSummaryInfoLinePanel)
        Me.Controls.Add(Me.VesselSummaryInfoTitlePanel)
        Me.Name = "HalibutLogbookControl"
        Me.Size = New System.Drawing.Size(1061, 845)
        Me.VesselSummaryInfoTitlePanel.ResumeLayout(False)
        Me.VesselSummaryInfoToolStrip.ResumeLayout(False)
        Me.VesselSummaryInfoToolStrip.PerformLayout()
        Me.VesselSummaryInfoSuccessPanel.ResumeLayout(False)
        Me.GuidePanel.ResumeLayout(False)
        Me.GuidePanel.PerformLayout()
        Me.InterviewedPanel.ResumeLayout(False)
        Me.InterviewedPanel.PerformLayout()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
