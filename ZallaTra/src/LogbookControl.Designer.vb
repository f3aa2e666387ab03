Partial Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogbookControl))
        Dim DataGridViewCellStyle220 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle318 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle221 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LogbookSummaryInfoTitlePanel = New System.Windows.Forms.Panel()
        Me.LogbookSummaryInfoTitleLabel = New System.Windows.Forms.Label()
        Me.LogbookSummaryInfoLinePanel = New System.Windows.Forms.Panel()
        Me.LogbookSummaryInfoToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewVesselToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.VesselSaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ExportDataToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ViewReportToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PreviousLogToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.NextLogToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenVesselSummaryInfoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LogbookSummaryInfoSuccessPanel = New System.Windows.Forms.Panel()
        Me.LogbookSummaryInfoFailureLabel = New System.Windows.Forms.Label()
        Me.LogbookSummaryInfoSuccessLabel = New System.Windows.Forms.Label()
        Me.ControlsPanel = New System.Windows.Forms.Panel()
        Me.BioFishingLocationLabel = New System.Windows.Forms.Label()
        Me.SubArea2Label = New System.Windows.Forms.Label()
        Me.SubArea2ComboBox = New System.Windows.Forms.ComboBox()
        Me.FishingLocation2Label = New System.Windows.Forms.Label()
        Me.FishingLocation2ComboBox = New System.Windows.Forms.ComboBox()
        Me.CreelArea2Labl = New System.Windows.Forms.Label()
        Me.CreelArea2ComboBox = New System.Windows.Forms.ComboBox()
        Me.EcologicalConditionsLabel = New System.Windows.Forms.Label()
        Me.EcologicalConditionsTextBox = New System.Windows.Forms.TextBox()
        Me.EnvironmentalConditionsTextBox = New System.Windows.Forms.TextBox()
        Me.EnvironmentalConditionsLabel = New System.Windows.Forms.Label()
        Me.MammalEncountersTextBox = New System.Windows.Forms.TextBox()
        Me.MammalEncountersLabel = New System.Windows.Forms.Label()
        Me.OtolithLabel = New System.Windows.Forms.Label()
        Me.FleshColorLabel = New System.Windows.Forms.Label()
        Me.PageNumberLabel = New System.Windows.Forms.Label()
        Me.PageNumberTextBox = New System.Windows.Forms.TextBox()
        Me.ReleasedLabel = New System.Windows.Forms.Label()
        Me.CommentsTextbox = New System.Windows.Forms.TextBox()
        Me.ScaleNumberLabel = New System.Windows.Forms.Label()
        Me.CommentsLabel = New System.Windows.Forms.Label()
        Me.ScaleBookNumberLabel = New System.Windows.Forms.Label()
        Me.DNANumberLabel = New System.Windows.Forms.Label()
        Me.VesselLodgeMarinaLabel = New System.Windows.Forms.Label()
        Me.VesselLodgeMarinaTextbox = New System.Windows.Forms.TextBox()
        Me.SubAreaLabel = New System.Windows.Forms.Label()
        Me.SubAreaComboBox = New System.Windows.Forms.ComboBox()
        Me.BookNumberLabel = New System.Windows.Forms.Label()
        Me.BookNumberTextbox = New System.Windows.Forms.TextBox()
        Me.OtherCatchDataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdiposeAbsentLabel = New System.Windows.Forms.Label()
        Me.ALabel = New System.Windows.Forms.Label()
        Me.AdiposePresentLabel = New System.Windows.Forms.Label()
        Me.PLabel = New System.Windows.Forms.Label()
        Me.OperatorsNameLabel = New System.Windows.Forms.Label()
        Me.OperatorsNameTextbox = New System.Windows.Forms.TextBox()
        Me.DateFishedLabel = New System.Windows.Forms.Label()
        Me.AdiposeFINLabel = New System.Windows.Forms.Label()
        Me.DateFishedPicker = New System.Windows.Forms.DateTimePicker()
        Me.InterviewedAtDockLabel = New System.Windows.Forms.Label()
        Me.HeadTagNumberLabel = New System.Windows.Forms.Label()
        Me.InterviewedPanel = New System.Windows.Forms.Panel()
        Me.InterviewedNoRadioButton = New System.Windows.Forms.RadioButton()
        Me.InterviewedYesRadioButton = New System.Windows.Forms.RadioButton()
        Me.SexLabel = New System.Windows.Forms.Label()
        Me.GearStartTextbox = New System.Windows.Forms.MaskedTextBox()
        Me.WeightLabel = New System.Windows.Forms.Label()
        Me.GearStartLabel = New System.Windows.Forms.Label()
        Me.ForkLengthLabel = New System.Windows.Forms.Label()
        Me.GearEndTextbox = New System.Windows.Forms.MaskedTextBox()
        Me.OtherReleasedLabel = New System.Windows.Forms.Label()
        Me.GearPulledEndLabel = New System.Windows.Forms.Label()
        Me.OtherKeptLabel = New System.Windows.Forms.Label()
        Me.HoursFishedLabel = New System.Windows.Forms.Label()
        Me.ReleasedUnkLabel = New System.Windows.Forms.Label()
        Me.HoursFishedTextbox = New System.Windows.Forms.TextBox()
        Me.ReleasedALabel = New System.Windows.Forms.Label()
        Me.NumberAnglersLabel = New System.Windows.Forms.Label()
        Me.ReleasedPLabel = New System.Windows.Forms.Label()
        Me.NumberAnglersTextbox = New System.Windows.Forms.TextBox()
        Me.KeptALabel = New System.Windows.Forms.Label()
        Me.GuidedLabel = New System.Windows.Forms.Label()
        Me.KeptPLabel = New System.Windows.Forms.Label()
        Me.GuidePanel = New System.Windows.Forms.Panel()
        Me.GuidedNoRadioButton = New System.Windows.Forms.RadioButton()
        Me.GuidedYesRadioButton = New System.Windows.Forms.RadioButton()
        Me.BiologicalDataLabel = New System.Windows.Forms.Label()
        Me.FishingLocationLabel = New System.Windows.Forms.Label()
        Me.BiologicalDataDataGridView = New System.Windows.Forms.DataGridView()
        Me.FishingLocationComboBox = New System.Windows.Forms.ComboBox()
        Me.OtherCatchLabel = New System.Windows.Forms.Label()
        Me.CreelAreaLabel = New System.Windows.Forms.Label()
        Me.CreelAreaComboBox = New System.Windows.Forms.ComboBox()
        Me.SalmonCatchLabel = New System.Windows.Forms.Label()
        Me.SalmonDataGridView = New System.Windows.Forms.DataGridView()
        Me.SalmonName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonKeptAdipose = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonKeptAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelAdiposePresent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SalmonRelUnk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TargetSpeciesLabel = New System.Windows.Forms.Label()
        Me.TargetSpeciesCombobox = New System.Windows.Forms.ComboBox()
        Me.ShellfishOnlyTripCheckbox = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FishingLocationColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ReleasedColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.AdiposeFIN = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.HeadTagNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DNANumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ScaleBookNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ScaleNumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FleshColorColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.OtolithColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogbookSummaryInfoTitlePanel.SuspendLayout()
        Me.LogbookSummaryInfoToolStrip.SuspendLayout()
        Me.LogbookSummaryInfoSuccessPanel.SuspendLayout()
        Me.ControlsPanel.SuspendLayout()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InterviewedPanel.SuspendLayout()
        Me.GuidePanel.SuspendLayout()
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogbookSummaryInfoTitlePanel
        '
        Me.LogbookSummaryInfoTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.LogbookSummaryInfoTitlePanel.Controls.Add(Me.LogbookSummaryInfoTitleLabel)
        Me.LogbookSummaryInfoTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogbookSummaryInfoTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.LogbookSummaryInfoTitlePanel.Name = "LogbookSummaryInfoTitlePanel"
        Me.LogbookSummaryInfoTitlePanel.Size = New System.Drawing.Size(1203, 44)
        Me.LogbookSummaryInfoTitlePanel.TabIndex = 47
        '
        'LogbookSummaryInfoTitleLabel
        '
        Me.LogbookSummaryInfoTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogbookSummaryInfoTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogbookSummaryInfoTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.LogbookSummaryInfoTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.LogbookSummaryInfoTitleLabel.Name = "LogbookSummaryInfoTitleLabel"
        Me.LogbookSummaryInfoTitleLabel.Size = New System.Drawing.Size(1203, 44)
        Me.LogbookSummaryInfoTitleLabel.TabIndex = 0
        Me.LogbookSummaryInfoTitleLabel.Text = "Logbook Summary Log"
        Me.LogbookSummaryInfoTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LogbookSummaryInfoLinePanel
        '
        Me.LogbookSummaryInfoLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LogbookSummaryInfoLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogbookSummaryInfoLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LogbookSummaryInfoLinePanel.Name = "LogbookSummaryInfoLinePanel"
        Me.LogbookSummaryInfoLinePanel.Size = New System.Drawing.Size(1203, 1)
        Me.LogbookSummaryInfoLinePanel.TabIndex = 48
        '
        'LogbookSummaryInfoToolStrip
        '
        Me.LogbookSummaryInfoToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogbookSummaryInfoToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.LogbookSummaryInfoToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVesselToolStripButton, Me.VesselSaveToolStripButton, Me.ExportDataToolStripButton, Me.ViewReportToolStripButton, Me.PreviousLogToolStripButton, Me.NextLogToolStripButton, Me.OpenVesselSummaryInfoToolStripButton})
        Me.LogbookSummaryInfoToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.LogbookSummaryInfoToolStrip.Name = "LogbookSummaryInfoToolStrip"
        Me.LogbookSummaryInfoToolStrip.Size = New System.Drawing.Size(1203, 31)
        Me.LogbookSummaryInfoToolStrip.TabIndex = 49
        Me.LogbookSummaryInfoToolStrip.Text = "ToolStrip1"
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
        'LogbookSummaryInfoSuccessPanel
        '
        Me.LogbookSummaryInfoSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.LogbookSummaryInfoSuccessPanel.Controls.Add(Me.LogbookSummaryInfoFailureLabel)
        Me.LogbookSummaryInfoSuccessPanel.Controls.Add(Me.LogbookSummaryInfoSuccessLabel)
        Me.LogbookSummaryInfoSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogbookSummaryInfoSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.LogbookSummaryInfoSuccessPanel.Name = "LogbookSummaryInfoSuccessPanel"
        Me.LogbookSummaryInfoSuccessPanel.Size = New System.Drawing.Size(1203, 27)
        Me.LogbookSummaryInfoSuccessPanel.TabIndex = 50
        Me.LogbookSummaryInfoSuccessPanel.Visible = False
        '
        'LogbookSummaryInfoFailureLabel
        '
        Me.LogbookSummaryInfoFailureLabel.BackColor = System.Drawing.Color.Red
        Me.LogbookSummaryInfoFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LogbookSummaryInfoFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LogbookSummaryInfoFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogbookSummaryInfoFailureLabel.ForeColor = System.Drawing.Color.White
        Me.LogbookSummaryInfoFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.LogbookSummaryInfoFailureLabel.Name = "LogbookSummaryInfoFailureLabel"
        Me.LogbookSummaryInfoFailureLabel.Size = New System.Drawing.Size(1203, 27)
        Me.LogbookSummaryInfoFailureLabel.TabIndex = 16
        Me.LogbookSummaryInfoFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LogbookSummaryInfoSuccessLabel
        '
        Me.LogbookSummaryInfoSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.LogbookSummaryInfoSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LogbookSummaryInfoSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogbookSummaryInfoSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogbookSummaryInfoSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.LogbookSummaryInfoSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.LogbookSummaryInfoSuccessLabel.Name = "LogbookSummaryInfoSuccessLabel"
        Me.LogbookSummaryInfoSuccessLabel.Size = New System.Drawing.Size(1203, 27)
        Me.LogbookSummaryInfoSuccessLabel.TabIndex = 0
        Me.LogbookSummaryInfoSuccessLabel.Text = "The information has been saved"
        Me.LogbookSummaryInfoSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.AutoScrollMargin = New System.Drawing.Size(0, 7)
        Me.ControlsPanel.Controls.Add(Me.BioFishingLocationLabel)
        Me.ControlsPanel.Controls.Add(Me.SubArea2Label)
        Me.ControlsPanel.Controls.Add(Me.SubArea2ComboBox)
        Me.ControlsPanel.Controls.Add(Me.FishingLocation2Label)
        Me.ControlsPanel.Controls.Add(Me.FishingLocation2ComboBox)
        Me.ControlsPanel.Controls.Add(Me.CreelArea2Labl)
        Me.ControlsPanel.Controls.Add(Me.CreelArea2ComboBox)
        Me.ControlsPanel.Controls.Add(Me.EcologicalConditionsLabel)
        Me.ControlsPanel.Controls.Add(Me.EcologicalConditionsTextBox)
        Me.ControlsPanel.Controls.Add(Me.EnvironmentalConditionsTextBox)
        Me.ControlsPanel.Controls.Add(Me.EnvironmentalConditionsLabel)
        Me.ControlsPanel.Controls.Add(Me.MammalEncountersTextBox)
        Me.ControlsPanel.Controls.Add(Me.MammalEncountersLabel)
        Me.ControlsPanel.Controls.Add(Me.OtolithLabel)
        Me.ControlsPanel.Controls.Add(Me.FleshColorLabel)
        Me.ControlsPanel.Controls.Add(Me.PageNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.PageNumberTextBox)
        Me.ControlsPanel.Controls.Add(Me.ReleasedLabel)
        Me.ControlsPanel.Controls.Add(Me.CommentsTextbox)
        Me.ControlsPanel.Controls.Add(Me.ScaleNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.CommentsLabel)
        Me.ControlsPanel.Controls.Add(Me.ScaleBookNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.DNANumberLabel)
        Me.ControlsPanel.Controls.Add(Me.VesselLodgeMarinaLabel)
        Me.ControlsPanel.Controls.Add(Me.VesselLodgeMarinaTextbox)
        Me.ControlsPanel.Controls.Add(Me.SubAreaLabel)
        Me.ControlsPanel.Controls.Add(Me.SubAreaComboBox)
        Me.ControlsPanel.Controls.Add(Me.BookNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.BookNumberTextbox)
        Me.ControlsPanel.Controls.Add(Me.OtherCatchDataGridView)
        Me.ControlsPanel.Controls.Add(Me.AdiposeAbsentLabel)
        Me.ControlsPanel.Controls.Add(Me.ALabel)
        Me.ControlsPanel.Controls.Add(Me.AdiposePresentLabel)
        Me.ControlsPanel.Controls.Add(Me.PLabel)
        Me.ControlsPanel.Controls.Add(Me.OperatorsNameLabel)
        Me.ControlsPanel.Controls.Add(Me.OperatorsNameTextbox)
        Me.ControlsPanel.Controls.Add(Me.DateFishedLabel)
        Me.ControlsPanel.Controls.Add(Me.AdiposeFINLabel)
        Me.ControlsPanel.Controls.Add(Me.DateFishedPicker)
        Me.ControlsPanel.Controls.Add(Me.InterviewedAtDockLabel)
        Me.ControlsPanel.Controls.Add(Me.HeadTagNumberLabel)
        Me.ControlsPanel.Controls.Add(Me.InterviewedPanel)
        Me.ControlsPanel.Controls.Add(Me.SexLabel)
        Me.ControlsPanel.Controls.Add(Me.GearStartTextbox)
        Me.ControlsPanel.Controls.Add(Me.WeightLabel)
        Me.ControlsPanel.Controls.Add(Me.GearStartLabel)
        Me.ControlsPanel.Controls.Add(Me.ForkLengthLabel)
        Me.ControlsPanel.Controls.Add(Me.GearEndTextbox)
        Me.ControlsPanel.Controls.Add(Me.OtherReleasedLabel)
        Me.ControlsPanel.Controls.Add(Me.GearPulledEndLabel)
        Me.ControlsPanel.Controls.Add(Me.OtherKeptLabel)
        Me.ControlsPanel.Controls.Add(Me.HoursFishedLabel)
        Me.ControlsPanel.Controls.Add(Me.ReleasedUnkLabel)
        Me.ControlsPanel.Controls.Add(Me.HoursFishedTextbox)
        Me.ControlsPanel.Controls.Add(Me.ReleasedALabel)
        Me.ControlsPanel.Controls.Add(Me.NumberAnglersLabel)
        Me.ControlsPanel.Controls.Add(Me.ReleasedPLabel)
        Me.ControlsPanel.Controls.Add(Me.NumberAnglersTextbox)
        Me.ControlsPanel.Controls.Add(Me.KeptALabel)
        Me.ControlsPanel.Controls.Add(Me.GuidedLabel)
        Me.ControlsPanel.Controls.Add(Me.KeptPLabel)
        Me.ControlsPanel.Controls.Add(Me.GuidePanel)
        Me.ControlsPanel.Controls.Add(Me.BiologicalDataLabel)
        Me.ControlsPanel.Controls.Add(Me.FishingLocationLabel)
        Me.ControlsPanel.Controls.Add(Me.BiologicalDataDataGridView)
        Me.ControlsPanel.Controls.Add(Me.FishingLocationComboBox)
        Me.ControlsPanel.Controls.Add(Me.OtherCatchLabel)
        Me.ControlsPanel.Controls.Add(Me.CreelAreaLabel)
        Me.ControlsPanel.Controls.Add(Me.CreelAreaComboBox)
        Me.ControlsPanel.Controls.Add(Me.SalmonCatchLabel)
        Me.ControlsPanel.Controls.Add(Me.SalmonDataGridView)
        Me.ControlsPanel.Controls.Add(Me.TargetSpeciesLabel)
        Me.ControlsPanel.Controls.Add(Me.TargetSpeciesCombobox)
        Me.ControlsPanel.Controls.Add(Me.ShellfishOnlyTripCheckbox)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(1203, 738)
        Me.ControlsPanel.TabIndex = 102
        '
        'BioFishingLocationLabel
        '
        Me.BioFishingLocationLabel.AutoSize = True
        Me.BioFishingLocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BioFishingLocationLabel.Location = New System.Drawing.Point(157, 416)
        Me.BioFishingLocationLabel.Name = "BioFishingLocationLabel"
        Me.BioFishingLocationLabel.Size = New System.Drawing.Size(59, 32)
        Me.BioFishingLocationLabel.TabIndex = 131
        Me.BioFishingLocationLabel.Text = "Fishing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Location"
        '
        'SubArea2Label
        '
        Me.SubArea2Label.AutoSize = True
        Me.SubArea2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubArea2Label.Location = New System.Drawing.Point(741, 113)
        Me.SubArea2Label.Name = "SubArea2Label"
        Me.SubArea2Label.Size = New System.Drawing.Size(74, 16)
        Me.SubArea2Label.TabIndex = 130
        Me.SubArea2Label.Text = "Sub Area 2"
        '
        'SubArea2ComboBox
        '
        Me.SubArea2ComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SubArea2ComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SubArea2ComboBox.DisplayMember = "SubArea"
        Me.SubArea2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubArea2ComboBox.FormattingEnabled = True
        Me.SubArea2ComboBox.Location = New System.Drawing.Point(743, 132)
        Me.SubArea2ComboBox.Name = "SubArea2ComboBox"
        Me.SubArea2ComboBox.Size = New System.Drawing.Size(60, 24)
        Me.SubArea2ComboBox.TabIndex = 20
        '
        'FishingLocation2Label
        '
        Me.FishingLocation2Label.AutoSize = True
        Me.FishingLocation2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocation2Label.Location = New System.Drawing.Point(826, 113)
        Me.FishingLocation2Label.Name = "FishingLocation2Label"
        Me.FishingLocation2Label.Size = New System.Drawing.Size(115, 16)
        Me.FishingLocation2Label.TabIndex = 128
        Me.FishingLocation2Label.Text = "Fishing Location 2"
        '
        'FishingLocation2ComboBox
        '
        Me.FishingLocation2ComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FishingLocation2ComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FishingLocation2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocation2ComboBox.FormattingEnabled = True
        Me.FishingLocation2ComboBox.Location = New System.Drawing.Point(828, 132)
        Me.FishingLocation2ComboBox.Name = "FishingLocation2ComboBox"
        Me.FishingLocation2ComboBox.Size = New System.Drawing.Size(142, 24)
        Me.FishingLocation2ComboBox.TabIndex = 21
        '
        'CreelArea2Labl
        '
        Me.CreelArea2Labl.AutoSize = True
        Me.CreelArea2Labl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelArea2Labl.Location = New System.Drawing.Point(654, 113)
        Me.CreelArea2Labl.Name = "CreelArea2Labl"
        Me.CreelArea2Labl.Size = New System.Drawing.Size(82, 16)
        Me.CreelArea2Labl.TabIndex = 129
        Me.CreelArea2Labl.Text = "Creel Area 2"
        '
        'CreelArea2ComboBox
        '
        Me.CreelArea2ComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CreelArea2ComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CreelArea2ComboBox.DisplayMember = "SubArea"
        Me.CreelArea2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelArea2ComboBox.FormattingEnabled = True
        Me.CreelArea2ComboBox.Location = New System.Drawing.Point(656, 132)
        Me.CreelArea2ComboBox.Name = "CreelArea2ComboBox"
        Me.CreelArea2ComboBox.Size = New System.Drawing.Size(63, 24)
        Me.CreelArea2ComboBox.TabIndex = 19
        '
        'EcologicalConditionsLabel
        '
        Me.EcologicalConditionsLabel.AutoSize = True
        Me.EcologicalConditionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcologicalConditionsLabel.Location = New System.Drawing.Point(914, 648)
        Me.EcologicalConditionsLabel.Name = "EcologicalConditionsLabel"
        Me.EcologicalConditionsLabel.Size = New System.Drawing.Size(138, 16)
        Me.EcologicalConditionsLabel.TabIndex = 124
        Me.EcologicalConditionsLabel.Text = "Ecological Conditions"
        '
        'EcologicalConditionsTextBox
        '
        Me.EcologicalConditionsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcologicalConditionsTextBox.Location = New System.Drawing.Point(916, 667)
        Me.EcologicalConditionsTextBox.MaxLength = 1024
        Me.EcologicalConditionsTextBox.Multiline = True
        Me.EcologicalConditionsTextBox.Name = "EcologicalConditionsTextBox"
        Me.EcologicalConditionsTextBox.Size = New System.Drawing.Size(280, 64)
        Me.EcologicalConditionsTextBox.TabIndex = 28
        '
        'EnvironmentalConditionsTextBox
        '
        Me.EnvironmentalConditionsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvironmentalConditionsTextBox.Location = New System.Drawing.Point(613, 667)
        Me.EnvironmentalConditionsTextBox.MaxLength = 1024
        Me.EnvironmentalConditionsTextBox.Multiline = True
        Me.EnvironmentalConditionsTextBox.Name = "EnvironmentalConditionsTextBox"
        Me.EnvironmentalConditionsTextBox.Size = New System.Drawing.Size(278, 64)
        Me.EnvironmentalConditionsTextBox.TabIndex = 27
        '
        'EnvironmentalConditionsLabel
        '
        Me.EnvironmentalConditionsLabel.AutoSize = True
        Me.EnvironmentalConditionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnvironmentalConditionsLabel.Location = New System.Drawing.Point(611, 648)
        Me.EnvironmentalConditionsLabel.Name = "EnvironmentalConditionsLabel"
        Me.EnvironmentalConditionsLabel.Size = New System.Drawing.Size(159, 16)
        Me.EnvironmentalConditionsLabel.TabIndex = 121
        Me.EnvironmentalConditionsLabel.Text = "Environmental Conditions"
        '
        'MammalEncountersTextBox
        '
        Me.MammalEncountersTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MammalEncountersTextBox.Location = New System.Drawing.Point(310, 667)
        Me.MammalEncountersTextBox.MaxLength = 1024
        Me.MammalEncountersTextBox.Multiline = True
        Me.MammalEncountersTextBox.Name = "MammalEncountersTextBox"
        Me.MammalEncountersTextBox.Size = New System.Drawing.Size(278, 64)
        Me.MammalEncountersTextBox.TabIndex = 26
        '
        'MammalEncountersLabel
        '
        Me.MammalEncountersLabel.AutoSize = True
        Me.MammalEncountersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MammalEncountersLabel.Location = New System.Drawing.Point(308, 648)
        Me.MammalEncountersLabel.Name = "MammalEncountersLabel"
        Me.MammalEncountersLabel.Size = New System.Drawing.Size(130, 16)
        Me.MammalEncountersLabel.TabIndex = 119
        Me.MammalEncountersLabel.Text = "Mammal Encounters"
        '
        'OtolithLabel
        '
        Me.OtolithLabel.AutoSize = True
        Me.OtolithLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtolithLabel.Location = New System.Drawing.Point(735, 432)
        Me.OtolithLabel.Name = "OtolithLabel"
        Me.OtolithLabel.Size = New System.Drawing.Size(45, 16)
        Me.OtolithLabel.TabIndex = 118
        Me.OtolithLabel.Text = "Otolith"
        '
        'FleshColorLabel
        '
        Me.FleshColorLabel.AutoSize = True
        Me.FleshColorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FleshColorLabel.Location = New System.Drawing.Point(659, 432)
        Me.FleshColorLabel.Name = "FleshColorLabel"
        Me.FleshColorLabel.Size = New System.Drawing.Size(76, 16)
        Me.FleshColorLabel.TabIndex = 117
        Me.FleshColorLabel.Text = "Flesh Color"
        '
        'PageNumberLabel
        '
        Me.PageNumberLabel.AutoSize = True
        Me.PageNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PageNumberLabel.Location = New System.Drawing.Point(909, 7)
        Me.PageNumberLabel.Name = "PageNumberLabel"
        Me.PageNumberLabel.Size = New System.Drawing.Size(51, 16)
        Me.PageNumberLabel.TabIndex = 116
        Me.PageNumberLabel.Text = "Page #"
        '
        'PageNumberTextBox
        '
        Me.PageNumberTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PageNumberTextBox.Location = New System.Drawing.Point(911, 26)
        Me.PageNumberTextBox.MaxLength = 16
        Me.PageNumberTextBox.Name = "PageNumberTextBox"
        Me.PageNumberTextBox.Size = New System.Drawing.Size(59, 22)
        Me.PageNumberTextBox.TabIndex = 7
        '
        'ReleasedLabel
        '
        Me.ReleasedLabel.AutoSize = True
        Me.ReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedLabel.Location = New System.Drawing.Point(216, 416)
        Me.ReleasedLabel.Name = "ReleasedLabel"
        Me.ReleasedLabel.Size = New System.Drawing.Size(39, 32)
        Me.ReleasedLabel.TabIndex = 114
        Me.ReleasedLabel.Text = "Kept/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rel"
        '
        'CommentsTextbox
        '
        Me.CommentsTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsTextbox.Location = New System.Drawing.Point(7, 667)
        Me.CommentsTextbox.MaxLength = 1024
        Me.CommentsTextbox.Multiline = True
        Me.CommentsTextbox.Name = "CommentsTextbox"
        Me.CommentsTextbox.Size = New System.Drawing.Size(278, 64)
        Me.CommentsTextbox.TabIndex = 25
        '
        'ScaleNumberLabel
        '
        Me.ScaleNumberLabel.AutoSize = True
        Me.ScaleNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleNumberLabel.Location = New System.Drawing.Point(606, 432)
        Me.ScaleNumberLabel.Name = "ScaleNumberLabel"
        Me.ScaleNumberLabel.Size = New System.Drawing.Size(53, 16)
        Me.ScaleNumberLabel.TabIndex = 113
        Me.ScaleNumberLabel.Text = "Scale #"
        '
        'CommentsLabel
        '
        Me.CommentsLabel.AutoSize = True
        Me.CommentsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsLabel.Location = New System.Drawing.Point(5, 648)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(270, 16)
        Me.CommentsLabel.TabIndex = 108
        Me.CommentsLabel.Text = "Comments / Predators / Shellfish Soak Time"
        '
        'ScaleBookNumberLabel
        '
        Me.ScaleBookNumberLabel.AutoSize = True
        Me.ScaleBookNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleBookNumberLabel.Location = New System.Drawing.Point(556, 416)
        Me.ScaleBookNumberLabel.Name = "ScaleBookNumberLabel"
        Me.ScaleBookNumberLabel.Size = New System.Drawing.Size(50, 32)
        Me.ScaleBookNumberLabel.TabIndex = 112
        Me.ScaleBookNumberLabel.Text = "Scale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Book #"
        '
        'DNANumberLabel
        '
        Me.DNANumberLabel.AutoSize = True
        Me.DNANumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DNANumberLabel.Location = New System.Drawing.Point(509, 432)
        Me.DNANumberLabel.Name = "DNANumberLabel"
        Me.DNANumberLabel.Size = New System.Drawing.Size(47, 16)
        Me.DNANumberLabel.TabIndex = 111
        Me.DNANumberLabel.Text = "DNA #"
        '
        'VesselLodgeMarinaLabel
        '
        Me.VesselLodgeMarinaLabel.AutoSize = True
        Me.VesselLodgeMarinaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselLodgeMarinaLabel.Location = New System.Drawing.Point(5, 7)
        Me.VesselLodgeMarinaLabel.Name = "VesselLodgeMarinaLabel"
        Me.VesselLodgeMarinaLabel.Size = New System.Drawing.Size(178, 16)
        Me.VesselLodgeMarinaLabel.TabIndex = 110
        Me.VesselLodgeMarinaLabel.Text = "Vessel/Lodge/Marina Name"
        '
        'VesselLodgeMarinaTextbox
        '
        Me.VesselLodgeMarinaTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselLodgeMarinaTextbox.Location = New System.Drawing.Point(7, 26)
        Me.VesselLodgeMarinaTextbox.MaxLength = 128
        Me.VesselLodgeMarinaTextbox.Name = "VesselLodgeMarinaTextbox"
        Me.VesselLodgeMarinaTextbox.Size = New System.Drawing.Size(260, 22)
        Me.VesselLodgeMarinaTextbox.TabIndex = 1
        '
        'SubAreaLabel
        '
        Me.SubAreaLabel.AutoSize = True
        Me.SubAreaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubAreaLabel.Location = New System.Drawing.Point(741, 60)
        Me.SubAreaLabel.Name = "SubAreaLabel"
        Me.SubAreaLabel.Size = New System.Drawing.Size(64, 16)
        Me.SubAreaLabel.TabIndex = 103
        Me.SubAreaLabel.Text = "Sub Area"
        '
        'SubAreaComboBox
        '
        Me.SubAreaComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SubAreaComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SubAreaComboBox.DisplayMember = "SubArea"
        Me.SubAreaComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubAreaComboBox.FormattingEnabled = True
        Me.SubAreaComboBox.Location = New System.Drawing.Point(743, 79)
        Me.SubAreaComboBox.Name = "SubAreaComboBox"
        Me.SubAreaComboBox.Size = New System.Drawing.Size(60, 24)
        Me.SubAreaComboBox.TabIndex = 16
        '
        'BookNumberLabel
        '
        Me.BookNumberLabel.AutoSize = True
        Me.BookNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BookNumberLabel.Location = New System.Drawing.Point(826, 7)
        Me.BookNumberLabel.Name = "BookNumberLabel"
        Me.BookNumberLabel.Size = New System.Drawing.Size(50, 16)
        Me.BookNumberLabel.TabIndex = 101
        Me.BookNumberLabel.Text = "Book #"
        '
        'BookNumberTextbox
        '
        Me.BookNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BookNumberTextbox.Location = New System.Drawing.Point(828, 26)
        Me.BookNumberTextbox.MaxLength = 16
        Me.BookNumberTextbox.Name = "BookNumberTextbox"
        Me.BookNumberTextbox.Size = New System.Drawing.Size(58, 22)
        Me.BookNumberTextbox.TabIndex = 6
        '
        'OtherCatchDataGridView
        '
        Me.OtherCatchDataGridView.AllowUserToAddRows = False
        Me.OtherCatchDataGridView.AllowUserToDeleteRows = False
        Me.OtherCatchDataGridView.AllowUserToResizeColumns = False
        Me.OtherCatchDataGridView.AllowUserToResizeRows = False
        Me.OtherCatchDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.OtherCatchDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle220.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle220.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle220.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle220.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle220.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle220.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle220.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OtherCatchDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle220
        Me.OtherCatchDataGridView.ColumnHeadersHeight = 4
        Me.OtherCatchDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.OtherCatchDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.OtherCatchDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.OtherCatchDataGridView.GridColor = System.Drawing.Color.Black
        Me.OtherCatchDataGridView.Location = New System.Drawing.Point(829, 187)
        Me.OtherCatchDataGridView.MultiSelect = False
        Me.OtherCatchDataGridView.Name = "OtherCatchDataGridView"
        Me.OtherCatchDataGridView.RowHeadersWidth = 4
        Me.OtherCatchDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.OtherCatchDataGridView.RowTemplate.Height = 26
        Me.OtherCatchDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.OtherCatchDataGridView.Size = New System.Drawing.Size(367, 367)
        Me.OtherCatchDataGridView.TabIndex = 23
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
        Me.DataGridViewTextBoxColumn2.Width = 56
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Released"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.Width = 56
        '
        'AdiposeAbsentLabel
        '
        Me.AdiposeAbsentLabel.AutoSize = True
        Me.AdiposeAbsentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.AdiposeAbsentLabel.Location = New System.Drawing.Point(858, 585)
        Me.AdiposeAbsentLabel.Name = "AdiposeAbsentLabel"
        Me.AdiposeAbsentLabel.Size = New System.Drawing.Size(104, 16)
        Me.AdiposeAbsentLabel.TabIndex = 98
        Me.AdiposeAbsentLabel.Text = "Adipose Absent"
        '
        'ALabel
        '
        Me.ALabel.AutoSize = True
        Me.ALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ALabel.Location = New System.Drawing.Point(829, 585)
        Me.ALabel.Name = "ALabel"
        Me.ALabel.Size = New System.Drawing.Size(39, 16)
        Me.ALabel.TabIndex = 97
        Me.ALabel.Text = "A = "
        '
        'AdiposePresentLabel
        '
        Me.AdiposePresentLabel.AutoSize = True
        Me.AdiposePresentLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.AdiposePresentLabel.Location = New System.Drawing.Point(858, 566)
        Me.AdiposePresentLabel.Name = "AdiposePresentLabel"
        Me.AdiposePresentLabel.Size = New System.Drawing.Size(108, 16)
        Me.AdiposePresentLabel.TabIndex = 96
        Me.AdiposePresentLabel.Text = "Adipose Present"
        '
        'PLabel
        '
        Me.PLabel.AutoSize = True
        Me.PLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PLabel.Location = New System.Drawing.Point(829, 566)
        Me.PLabel.Name = "PLabel"
        Me.PLabel.Size = New System.Drawing.Size(39, 16)
        Me.PLabel.TabIndex = 95
        Me.PLabel.Text = "P = "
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
        'OperatorsNameTextbox
        '
        Me.OperatorsNameTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OperatorsNameTextbox.Location = New System.Drawing.Point(292, 26)
        Me.OperatorsNameTextbox.MaxLength = 128
        Me.OperatorsNameTextbox.Name = "OperatorsNameTextbox"
        Me.OperatorsNameTextbox.Size = New System.Drawing.Size(170, 22)
        Me.OperatorsNameTextbox.TabIndex = 2
        '
        'DateFishedLabel
        '
        Me.DateFishedLabel.AutoSize = True
        Me.DateFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedLabel.Location = New System.Drawing.Point(993, 5)
        Me.DateFishedLabel.Name = "DateFishedLabel"
        Me.DateFishedLabel.Size = New System.Drawing.Size(81, 16)
        Me.DateFishedLabel.TabIndex = 56
        Me.DateFishedLabel.Text = "Date Fished"
        '
        'AdiposeFINLabel
        '
        Me.AdiposeFINLabel.AutoSize = True
        Me.AdiposeFINLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdiposeFINLabel.Location = New System.Drawing.Point(438, 416)
        Me.AdiposeFINLabel.Name = "AdiposeFINLabel"
        Me.AdiposeFINLabel.Size = New System.Drawing.Size(28, 32)
        Me.AdiposeFINLabel.TabIndex = 92
        Me.AdiposeFINLabel.Text = "Adi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fin"
        '
        'DateFishedPicker
        '
        Me.DateFishedPicker.CustomFormat = "MMMM dd, yyyy"
        Me.DateFishedPicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateFishedPicker.Location = New System.Drawing.Point(995, 24)
        Me.DateFishedPicker.Name = "DateFishedPicker"
        Me.DateFishedPicker.Size = New System.Drawing.Size(160, 22)
        Me.DateFishedPicker.TabIndex = 8
        '
        'InterviewedAtDockLabel
        '
        Me.InterviewedAtDockLabel.AutoSize = True
        Me.InterviewedAtDockLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InterviewedAtDockLabel.Location = New System.Drawing.Point(485, 7)
        Me.InterviewedAtDockLabel.Name = "InterviewedAtDockLabel"
        Me.InterviewedAtDockLabel.Size = New System.Drawing.Size(144, 16)
        Me.InterviewedAtDockLabel.TabIndex = 58
        Me.InterviewedAtDockLabel.Text = "Interviewed at the dock"
        '
        'HeadTagNumberLabel
        '
        Me.HeadTagNumberLabel.AutoSize = True
        Me.HeadTagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadTagNumberLabel.Location = New System.Drawing.Point(466, 416)
        Me.HeadTagNumberLabel.Name = "HeadTagNumberLabel"
        Me.HeadTagNumberLabel.Size = New System.Drawing.Size(43, 32)
        Me.HeadTagNumberLabel.TabIndex = 90
        Me.HeadTagNumberLabel.Text = "Head" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tag #"
        '
        'InterviewedPanel
        '
        Me.InterviewedPanel.Controls.Add(Me.InterviewedNoRadioButton)
        Me.InterviewedPanel.Controls.Add(Me.InterviewedYesRadioButton)
        Me.InterviewedPanel.Location = New System.Drawing.Point(487, 26)
        Me.InterviewedPanel.Name = "InterviewedPanel"
        Me.InterviewedPanel.Size = New System.Drawing.Size(144, 22)
        Me.InterviewedPanel.TabIndex = 3
        '
        'InterviewedNoRadioButton
        '
        Me.InterviewedNoRadioButton.AutoCheck = False
        Me.InterviewedNoRadioButton.AutoSize = True
        Me.InterviewedNoRadioButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InterviewedNoRadioButton.Location = New System.Drawing.Point(76, 1)
        Me.InterviewedNoRadioButton.Name = "InterviewedNoRadioButton"
        Me.InterviewedNoRadioButton.Size = New System.Drawing.Size(44, 20)
        Me.InterviewedNoRadioButton.TabIndex = 4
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
        Me.InterviewedYesRadioButton.TabIndex = 3
        Me.InterviewedYesRadioButton.TabStop = True
        Me.InterviewedYesRadioButton.Text = "Yes"
        Me.InterviewedYesRadioButton.UseVisualStyleBackColor = True
        '
        'SexLabel
        '
        Me.SexLabel.AutoSize = True
        Me.SexLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SexLabel.Location = New System.Drawing.Point(407, 432)
        Me.SexLabel.Name = "SexLabel"
        Me.SexLabel.Size = New System.Drawing.Size(31, 16)
        Me.SexLabel.TabIndex = 89
        Me.SexLabel.Text = "Sex"
        '
        'GearStartTextbox
        '
        Me.GearStartTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearStartTextbox.Location = New System.Drawing.Point(7, 79)
        Me.GearStartTextbox.Mask = "00:00"
        Me.GearStartTextbox.Name = "GearStartTextbox"
        Me.GearStartTextbox.Size = New System.Drawing.Size(45, 22)
        Me.GearStartTextbox.TabIndex = 9
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(329, 432)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(78, 16)
        Me.WeightLabel.TabIndex = 88
        Me.WeightLabel.Text = "Rnd Weight"
        '
        'GearStartLabel
        '
        Me.GearStartLabel.AutoSize = True
        Me.GearStartLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearStartLabel.Location = New System.Drawing.Point(5, 60)
        Me.GearStartLabel.MaximumSize = New System.Drawing.Size(160, 0)
        Me.GearStartLabel.Name = "GearStartLabel"
        Me.GearStartLabel.Size = New System.Drawing.Size(131, 16)
        Me.GearStartLabel.TabIndex = 61
        Me.GearStartLabel.Text = "Gear Deployed Start"
        '
        'ForkLengthLabel
        '
        Me.ForkLengthLabel.AutoSize = True
        Me.ForkLengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthLabel.Location = New System.Drawing.Point(251, 432)
        Me.ForkLengthLabel.Name = "ForkLengthLabel"
        Me.ForkLengthLabel.Size = New System.Drawing.Size(78, 16)
        Me.ForkLengthLabel.TabIndex = 87
        Me.ForkLengthLabel.Text = "Fork Length"
        '
        'GearEndTextbox
        '
        Me.GearEndTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearEndTextbox.Location = New System.Drawing.Point(163, 79)
        Me.GearEndTextbox.Mask = "00:00"
        Me.GearEndTextbox.Name = "GearEndTextbox"
        Me.GearEndTextbox.Size = New System.Drawing.Size(45, 22)
        Me.GearEndTextbox.TabIndex = 10
        '
        'OtherReleasedLabel
        '
        Me.OtherReleasedLabel.AutoSize = True
        Me.OtherReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherReleasedLabel.Location = New System.Drawing.Point(1132, 168)
        Me.OtherReleasedLabel.Name = "OtherReleasedLabel"
        Me.OtherReleasedLabel.Size = New System.Drawing.Size(29, 16)
        Me.OtherReleasedLabel.TabIndex = 86
        Me.OtherReleasedLabel.Text = "Rel"
        '
        'GearPulledEndLabel
        '
        Me.GearPulledEndLabel.AutoSize = True
        Me.GearPulledEndLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GearPulledEndLabel.Location = New System.Drawing.Point(161, 60)
        Me.GearPulledEndLabel.Name = "GearPulledEndLabel"
        Me.GearPulledEndLabel.Size = New System.Drawing.Size(106, 16)
        Me.GearPulledEndLabel.TabIndex = 63
        Me.GearPulledEndLabel.Text = "Gear Pulled End"
        '
        'OtherKeptLabel
        '
        Me.OtherKeptLabel.AutoSize = True
        Me.OtherKeptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherKeptLabel.Location = New System.Drawing.Point(1074, 168)
        Me.OtherKeptLabel.Name = "OtherKeptLabel"
        Me.OtherKeptLabel.Size = New System.Drawing.Size(35, 16)
        Me.OtherKeptLabel.TabIndex = 85
        Me.OtherKeptLabel.Text = "Kept"
        '
        'HoursFishedLabel
        '
        Me.HoursFishedLabel.AutoSize = True
        Me.HoursFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedLabel.Location = New System.Drawing.Point(290, 60)
        Me.HoursFishedLabel.Name = "HoursFishedLabel"
        Me.HoursFishedLabel.Size = New System.Drawing.Size(73, 16)
        Me.HoursFishedLabel.TabIndex = 65
        Me.HoursFishedLabel.Text = "Hrs Fished"
        '
        'ReleasedUnkLabel
        '
        Me.ReleasedUnkLabel.AutoSize = True
        Me.ReleasedUnkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedUnkLabel.Location = New System.Drawing.Point(549, 168)
        Me.ReleasedUnkLabel.Name = "ReleasedUnkLabel"
        Me.ReleasedUnkLabel.Size = New System.Drawing.Size(50, 16)
        Me.ReleasedUnkLabel.TabIndex = 84
        Me.ReleasedUnkLabel.Text = "Rel (U)"
        '
        'HoursFishedTextbox
        '
        Me.HoursFishedTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedTextbox.Location = New System.Drawing.Point(292, 79)
        Me.HoursFishedTextbox.MaxLength = 128
        Me.HoursFishedTextbox.Name = "HoursFishedTextbox"
        Me.HoursFishedTextbox.Size = New System.Drawing.Size(50, 22)
        Me.HoursFishedTextbox.TabIndex = 11
        '
        'ReleasedALabel
        '
        Me.ReleasedALabel.AutoSize = True
        Me.ReleasedALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedALabel.Location = New System.Drawing.Point(465, 168)
        Me.ReleasedALabel.Name = "ReleasedALabel"
        Me.ReleasedALabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedALabel.TabIndex = 83
        Me.ReleasedALabel.Text = "Rel (A)"
        '
        'NumberAnglersLabel
        '
        Me.NumberAnglersLabel.AutoSize = True
        Me.NumberAnglersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberAnglersLabel.Location = New System.Drawing.Point(385, 60)
        Me.NumberAnglersLabel.Name = "NumberAnglersLabel"
        Me.NumberAnglersLabel.Size = New System.Drawing.Size(78, 16)
        Me.NumberAnglersLabel.TabIndex = 67
        Me.NumberAnglersLabel.Text = "# of Anglers"
        '
        'ReleasedPLabel
        '
        Me.ReleasedPLabel.AutoSize = True
        Me.ReleasedPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedPLabel.Location = New System.Drawing.Point(381, 168)
        Me.ReleasedPLabel.Name = "ReleasedPLabel"
        Me.ReleasedPLabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedPLabel.TabIndex = 82
        Me.ReleasedPLabel.Text = "Rel (P)"
        '
        'NumberAnglersTextbox
        '
        Me.NumberAnglersTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberAnglersTextbox.Location = New System.Drawing.Point(387, 79)
        Me.NumberAnglersTextbox.MaxLength = 128
        Me.NumberAnglersTextbox.Name = "NumberAnglersTextbox"
        Me.NumberAnglersTextbox.Size = New System.Drawing.Size(50, 22)
        Me.NumberAnglersTextbox.TabIndex = 12
        '
        'KeptALabel
        '
        Me.KeptALabel.AutoSize = True
        Me.KeptALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptALabel.Location = New System.Drawing.Point(297, 168)
        Me.KeptALabel.Name = "KeptALabel"
        Me.KeptALabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptALabel.TabIndex = 81
        Me.KeptALabel.Text = "Kept (A)"
        '
        'GuidedLabel
        '
        Me.GuidedLabel.AutoSize = True
        Me.GuidedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuidedLabel.Location = New System.Drawing.Point(485, 60)
        Me.GuidedLabel.Name = "GuidedLabel"
        Me.GuidedLabel.Size = New System.Drawing.Size(79, 16)
        Me.GuidedLabel.TabIndex = 68
        Me.GuidedLabel.Text = "Guided Trip"
        '
        'KeptPLabel
        '
        Me.KeptPLabel.AutoSize = True
        Me.KeptPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptPLabel.Location = New System.Drawing.Point(213, 168)
        Me.KeptPLabel.Name = "KeptPLabel"
        Me.KeptPLabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptPLabel.TabIndex = 80
        Me.KeptPLabel.Text = "Kept (P)"
        '
        'GuidePanel
        '
        Me.GuidePanel.Controls.Add(Me.GuidedNoRadioButton)
        Me.GuidePanel.Controls.Add(Me.GuidedYesRadioButton)
        Me.GuidePanel.Location = New System.Drawing.Point(487, 79)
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
        'BiologicalDataLabel
        '
        Me.BiologicalDataLabel.AutoSize = True
        Me.BiologicalDataLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BiologicalDataLabel.Location = New System.Drawing.Point(5, 432)
        Me.BiologicalDataLabel.Name = "BiologicalDataLabel"
        Me.BiologicalDataLabel.Size = New System.Drawing.Size(100, 16)
        Me.BiologicalDataLabel.TabIndex = 79
        Me.BiologicalDataLabel.Text = "Biological Data"
        '
        'FishingLocationLabel
        '
        Me.FishingLocationLabel.AutoSize = True
        Me.FishingLocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationLabel.Location = New System.Drawing.Point(826, 60)
        Me.FishingLocationLabel.Name = "FishingLocationLabel"
        Me.FishingLocationLabel.Size = New System.Drawing.Size(105, 16)
        Me.FishingLocationLabel.TabIndex = 70
        Me.FishingLocationLabel.Text = "Fishing Location"
        '
        'BiologicalDataDataGridView
        '
        Me.BiologicalDataDataGridView.AllowUserToAddRows = False
        Me.BiologicalDataDataGridView.AllowUserToDeleteRows = False
        Me.BiologicalDataDataGridView.AllowUserToResizeColumns = False
        Me.BiologicalDataDataGridView.AllowUserToResizeRows = False
        Me.BiologicalDataDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.BiologicalDataDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle318.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle318.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle318.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle318.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle318.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle318.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle318.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.BiologicalDataDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle318
        Me.BiologicalDataDataGridView.ColumnHeadersHeight = 4
        Me.BiologicalDataDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.BiologicalDataDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.FishingLocationColumn, Me.ReleasedColumn, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.AdiposeFIN, Me.HeadTagNumber, Me.DNANumber, Me.ScaleBookNumber, Me.ScaleNumberColumn, Me.FleshColorColumn, Me.OtolithColumn})
        Me.BiologicalDataDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.BiologicalDataDataGridView.GridColor = System.Drawing.Color.Black
        Me.BiologicalDataDataGridView.Location = New System.Drawing.Point(7, 451)
        Me.BiologicalDataDataGridView.MultiSelect = False
        Me.BiologicalDataDataGridView.Name = "BiologicalDataDataGridView"
        Me.BiologicalDataDataGridView.RowHeadersWidth = 4
        Me.BiologicalDataDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.BiologicalDataDataGridView.RowTemplate.Height = 26
        Me.BiologicalDataDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.BiologicalDataDataGridView.Size = New System.Drawing.Size(797, 185)
        Me.BiologicalDataDataGridView.TabIndex = 24
        '
        'FishingLocationComboBox
        '
        Me.FishingLocationComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.FishingLocationComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.FishingLocationComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationComboBox.FormattingEnabled = True
        Me.FishingLocationComboBox.Location = New System.Drawing.Point(828, 79)
        Me.FishingLocationComboBox.Name = "FishingLocationComboBox"
        Me.FishingLocationComboBox.Size = New System.Drawing.Size(142, 24)
        Me.FishingLocationComboBox.TabIndex = 17
        '
        'OtherCatchLabel
        '
        Me.OtherCatchLabel.AutoSize = True
        Me.OtherCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherCatchLabel.Location = New System.Drawing.Point(829, 168)
        Me.OtherCatchLabel.Name = "OtherCatchLabel"
        Me.OtherCatchLabel.Size = New System.Drawing.Size(227, 16)
        Me.OtherCatchLabel.TabIndex = 77
        Me.OtherCatchLabel.Text = "Groundfish / Shellfish / Other Species"
        '
        'CreelAreaLabel
        '
        Me.CreelAreaLabel.AutoSize = True
        Me.CreelAreaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelAreaLabel.Location = New System.Drawing.Point(654, 60)
        Me.CreelAreaLabel.Name = "CreelAreaLabel"
        Me.CreelAreaLabel.Size = New System.Drawing.Size(72, 16)
        Me.CreelAreaLabel.TabIndex = 72
        Me.CreelAreaLabel.Text = "Creel Area"
        '
        'CreelAreaComboBox
        '
        Me.CreelAreaComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CreelAreaComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CreelAreaComboBox.DisplayMember = "SubArea"
        Me.CreelAreaComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreelAreaComboBox.FormattingEnabled = True
        Me.CreelAreaComboBox.Location = New System.Drawing.Point(656, 79)
        Me.CreelAreaComboBox.Name = "CreelAreaComboBox"
        Me.CreelAreaComboBox.Size = New System.Drawing.Size(63, 24)
        Me.CreelAreaComboBox.TabIndex = 15
        '
        'SalmonCatchLabel
        '
        Me.SalmonCatchLabel.AutoSize = True
        Me.SalmonCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SalmonCatchLabel.Location = New System.Drawing.Point(9, 168)
        Me.SalmonCatchLabel.Name = "SalmonCatchLabel"
        Me.SalmonCatchLabel.Size = New System.Drawing.Size(91, 16)
        Me.SalmonCatchLabel.TabIndex = 75
        Me.SalmonCatchLabel.Text = "Salmon Catch"
        '
        'SalmonDataGridView
        '
        Me.SalmonDataGridView.AllowUserToAddRows = False
        Me.SalmonDataGridView.AllowUserToDeleteRows = False
        Me.SalmonDataGridView.AllowUserToResizeColumns = False
        Me.SalmonDataGridView.AllowUserToResizeRows = False
        Me.SalmonDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.SalmonDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle221.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle221.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle221.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle221.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle221.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle221.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle221.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SalmonDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle221
        Me.SalmonDataGridView.ColumnHeadersHeight = 4
        Me.SalmonDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SalmonDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SalmonName, Me.SalmonKeptAdipose, Me.SalmonKeptAdiposeAbsent, Me.SalmonRelAdiposePresent, Me.SalmonRelAdiposeAbsent, Me.SalmonRelUnk})
        Me.SalmonDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.SalmonDataGridView.GridColor = System.Drawing.Color.Black
        Me.SalmonDataGridView.Location = New System.Drawing.Point(7, 187)
        Me.SalmonDataGridView.MultiSelect = False
        Me.SalmonDataGridView.Name = "SalmonDataGridView"
        Me.SalmonDataGridView.RowHeadersWidth = 4
        Me.SalmonDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.SalmonDataGridView.RowTemplate.Height = 26
        Me.SalmonDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.SalmonDataGridView.Size = New System.Drawing.Size(648, 217)
        Me.SalmonDataGridView.TabIndex = 22
        '
        'SalmonName
        '
        Me.SalmonName.HeaderText = "Salmon Catch"
        Me.SalmonName.Name = "SalmonName"
        Me.SalmonName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonName.Width = 204
        '
        'SalmonKeptAdipose
        '
        Me.SalmonKeptAdipose.HeaderText = "Kept Adipose"
        Me.SalmonKeptAdipose.Name = "SalmonKeptAdipose"
        Me.SalmonKeptAdipose.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonKeptAdipose.Width = 84
        '
        'SalmonKeptAdiposeAbsent
        '
        Me.SalmonKeptAdiposeAbsent.HeaderText = "Kept Adipose Absent"
        Me.SalmonKeptAdiposeAbsent.Name = "SalmonKeptAdiposeAbsent"
        Me.SalmonKeptAdiposeAbsent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonKeptAdiposeAbsent.Width = 84
        '
        'SalmonRelAdiposePresent
        '
        Me.SalmonRelAdiposePresent.HeaderText = "Released Adipose"
        Me.SalmonRelAdiposePresent.Name = "SalmonRelAdiposePresent"
        Me.SalmonRelAdiposePresent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelAdiposePresent.Width = 84
        '
        'SalmonRelAdiposeAbsent
        '
        Me.SalmonRelAdiposeAbsent.HeaderText = "Released Adispose Absent"
        Me.SalmonRelAdiposeAbsent.Name = "SalmonRelAdiposeAbsent"
        Me.SalmonRelAdiposeAbsent.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelAdiposeAbsent.Width = 84
        '
        'SalmonRelUnk
        '
        Me.SalmonRelUnk.HeaderText = "Unknown"
        Me.SalmonRelUnk.Name = "SalmonRelUnk"
        Me.SalmonRelUnk.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SalmonRelUnk.Width = 84
        '
        'TargetSpeciesLabel
        '
        Me.TargetSpeciesLabel.AutoSize = True
        Me.TargetSpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TargetSpeciesLabel.Location = New System.Drawing.Point(993, 60)
        Me.TargetSpeciesLabel.Name = "TargetSpeciesLabel"
        Me.TargetSpeciesLabel.Size = New System.Drawing.Size(101, 16)
        Me.TargetSpeciesLabel.TabIndex = 106
        Me.TargetSpeciesLabel.Text = "Target Species"
        '
        'TargetSpeciesCombobox
        '
        Me.TargetSpeciesCombobox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.TargetSpeciesCombobox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.TargetSpeciesCombobox.DisplayMember = "SubArea"
        Me.TargetSpeciesCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TargetSpeciesCombobox.FormattingEnabled = True
        Me.TargetSpeciesCombobox.Location = New System.Drawing.Point(995, 79)
        Me.TargetSpeciesCombobox.Name = "TargetSpeciesCombobox"
        Me.TargetSpeciesCombobox.Size = New System.Drawing.Size(160, 24)
        Me.TargetSpeciesCombobox.TabIndex = 18
        '
        'ShellfishOnlyTripCheckbox
        '
        Me.ShellfishOnlyTripCheckbox.AutoSize = True
        Me.ShellfishOnlyTripCheckbox.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ShellfishOnlyTripCheckbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShellfishOnlyTripCheckbox.Location = New System.Drawing.Point(654, 7)
        Me.ShellfishOnlyTripCheckbox.Name = "ShellfishOnlyTripCheckbox"
        Me.ShellfishOnlyTripCheckbox.Size = New System.Drawing.Size(119, 34)
        Me.ShellfishOnlyTripCheckbox.TabIndex = 5
        Me.ShellfishOnlyTripCheckbox.Text = "Shellfish Only Trip"
        Me.ShellfishOnlyTripCheckbox.UseVisualStyleBackColor = True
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
        'ReleasedColumn
        '
        Me.ReleasedColumn.HeaderText = "Kept/Rel"
        Me.ReleasedColumn.Name = "ReleasedColumn"
        Me.ReleasedColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ReleasedColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ReleasedColumn.Width = 35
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
        'DNANumber
        '
        Me.DNANumber.HeaderText = "DNA #"
        Me.DNANumber.Name = "DNANumber"
        Me.DNANumber.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DNANumber.Width = 47
        '
        'ScaleBookNumber
        '
        Me.ScaleBookNumber.HeaderText = "Scale Book #"
        Me.ScaleBookNumber.Name = "ScaleBookNumber"
        Me.ScaleBookNumber.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ScaleBookNumber.Width = 50
        '
        'ScaleNumberColumn
        '
        Me.ScaleNumberColumn.HeaderText = "Scale #"
        Me.ScaleNumberColumn.Name = "ScaleNumberColumn"
        Me.ScaleNumberColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ScaleNumberColumn.Width = 53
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
        Me.OtolithColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.OtolithColumn.Width = 45
        '
        'LogbookControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.LogbookSummaryInfoSuccessPanel)
        Me.Controls.Add(Me.LogbookSummaryInfoToolStrip)
        Me.Controls.Add(Me.LogbookSummaryInfoLinePanel)
        Me.Controls.Add(Me.LogbookSummaryInfoTitlePanel)
        Me.Name = "LogbookControl"
        Me.Size = New System.Drawing.Size(1203, 841)
        Me.LogbookSummaryInfoTitlePanel.ResumeLayout(False)
        Me.LogbookSummaryInfoToolStrip.ResumeLayout(False)
        Me.LogbookSummaryInfoToolStrip.PerformLayout()
        Me.LogbookSummaryInfoSuccessPanel.ResumeLayout(False)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ControlsPanel.PerformLayout()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InterviewedPanel.ResumeLayout(False)
        Me.InterviewedPanel.PerformLayout()
        Me.GuidePanel.ResumeLayout(False)
        Me.GuidePanel.PerformLayout()
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
