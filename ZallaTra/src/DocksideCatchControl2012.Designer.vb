Partial Class DocksideCatchControl2012
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.AnglerLicencePanel = New System.Windows.Forms.Panel
        Me.AnglerLicenceNumberLabel = New System.Windows.Forms.Label
        Me.PeriodButton = New System.Windows.Forms.Button
        Me.BioDataButton = New System.Windows.Forms.Button
        Me.HalibutCatchPanel = New System.Windows.Forms.Panel
        Me.GuideComboBox = New System.Windows.Forms.ComboBox
        Me.GuideLabel = New System.Windows.Forms.Label
        Me.NextClientRoomButton = New System.Windows.Forms.Button
        Me.MainMenuButton = New System.Windows.Forms.Button
        Me.ExitButton = New System.Windows.Forms.Button
        Me.NewButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.OpenButton = New System.Windows.Forms.Button
        Me.OtherCatchDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OtherReleasedLabel = New System.Windows.Forms.Label
        Me.OtherKeptLabel = New System.Windows.Forms.Label
        Me.OtherCatchLabel = New System.Windows.Forms.Label
        Me.ReleasedUnkLabel = New System.Windows.Forms.Label
        Me.ReleasedALabel = New System.Windows.Forms.Label
        Me.ReleasedPLabel = New System.Windows.Forms.Label
        Me.KeptALabel = New System.Windows.Forms.Label
        Me.KeptPLabel = New System.Windows.Forms.Label
        Me.SalmonCatchLabel = New System.Windows.Forms.Label
        Me.SalmonDataGridView = New System.Windows.Forms.DataGridView
        Me.SalmonName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalmonKeptAdipose = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalmonKeptAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalmonRelAdiposePresent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalmonRelAdiposeAbsent = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SalmonRelUnk = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NumberOfGuidesLabel = New System.Windows.Forms.Label
        Me.NumberOfGuidesTextbox = New System.Windows.Forms.TextBox
        Me.NumberOfBoatsLabel = New System.Windows.Forms.Label
        Me.NumberOfBoatsTextbox = New System.Windows.Forms.TextBox
        Me.NumberOfAnglersLabel = New System.Windows.Forms.Label
        Me.NumberOfAnglersTextbox = New System.Windows.Forms.TextBox
        Me.GuideClientRoomCombobox = New System.Windows.Forms.ComboBox
        Me.GuideClientRoomLabel = New System.Windows.Forms.Label
        Me.LodgeLabel = New System.Windows.Forms.Label
        Me.LodgeTextbox = New System.Windows.Forms.TextBox
        Me.NoCatchButton = New System.Windows.Forms.Button
        Me.TargetSpeciesCombobox = New System.Windows.Forms.ComboBox
        Me.TargetSpeciesLabel = New System.Windows.Forms.Label
        Me.ManageAreasButton = New System.Windows.Forms.Button
        Me.HoursFishedLabel = New System.Windows.Forms.Label
        Me.NumberPadControl1 = New ZallaTra.NumberPadControl
        Me.HoursFishedTextbox = New System.Windows.Forms.TextBox
        Me.StopTimeLabel = New System.Windows.Forms.Label
        Me.StopTimeTextbox = New System.Windows.Forms.MaskedTextBox
        Me.StartTimeLabel = New System.Windows.Forms.Label
        Me.StartTimeTextbox = New System.Windows.Forms.MaskedTextBox
        Me.FishingLocationCombobox = New System.Windows.Forms.ComboBox
        Me.FishingLocationLabel = New System.Windows.Forms.Label
        Me.DateFishedPicker = New System.Windows.Forms.DateTimePicker
        Me.DateFishedLabel = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Lavender
        Me.GroupBox1.Controls.Add(Me.AnglerLicencePanel)
        Me.GroupBox1.Controls.Add(Me.AnglerLicenceNumberLabel)
        Me.GroupBox1.Controls.Add(Me.PeriodButton)
        Me.GroupBox1.Controls.Add(Me.BioDataButton)
        Me.GroupBox1.Controls.Add(Me.HalibutCatchPanel)
        Me.GroupBox1.Controls.Add(Me.GuideComboBox)
        Me.GroupBox1.Controls.Add(Me.GuideLabel)
        Me.GroupBox1.Controls.Add(Me.NextClientRoomButton)
        Me.GroupBox1.Controls.Add(Me.MainMenuButton)
        Me.GroupBox1.Controls.Add(Me.ExitButton)
        Me.GroupBox1.Controls.Add(Me.NewButton)
        Me.GroupBox1.Controls.Add(Me.SaveButton)
        Me.GroupBox1.Controls.Add(Me.OpenButton)
        Me.GroupBox1.Controls.Add(Me.OtherCatchDataGridView)
        Me.GroupBox1.Controls.Add(Me.OtherReleasedLabel)
        Me.GroupBox1.Controls.Add(Me.OtherKeptLabel)
        Me.GroupBox1.Controls.Add(Me.OtherCatchLabel)
        Me.GroupBox1.Controls.Add(Me.ReleasedUnkLabel)
        Me.GroupBox1.Controls.Add(Me.ReleasedALabel)
        Me.GroupBox1.Controls.Add(Me.ReleasedPLabel)
        Me.GroupBox1.Controls.Add(Me.KeptALabel)
        Me.GroupBox1.Controls.Add(Me.KeptPLabel)
        Me.GroupBox1.Controls.Add(Me.SalmonCatchLabel)
        Me.GroupBox1.Controls.Add(Me.SalmonDataGridView)
        Me.GroupBox1.Controls.Add(Me.NumberOfGuidesLabel)
        Me.GroupBox1.Controls.Add(Me.NumberOfGuidesTextbox)
        Me.GroupBox1.Controls.Add(Me.NumberOfBoatsLabel)
        Me.GroupBox1.Controls.Add(Me.NumberOfBoatsTextbox)
        Me.GroupBox1.Controls.Add(Me.NumberOfAnglersLabel)
        Me.GroupBox1.Controls.Add(Me.NumberOfAnglersTextbox)
        Me.GroupBox1.Controls.Add(Me.GuideClientRoomCombobox)
        Me.GroupBox1.Controls.Add(Me.GuideClientRoomLabel)
        Me.GroupBox1.Controls.Add(Me.LodgeLabel)
        Me.GroupBox1.Controls.Add(Me.LodgeTextbox)
        Me.GroupBox1.Controls.Add(Me.NoCatchButton)
        Me.GroupBox1.Controls.Add(Me.TargetSpeciesCombobox)
        Me.GroupBox1.Controls.Add(Me.TargetSpeciesLabel)
        Me.GroupBox1.Controls.Add(Me.ManageAreasButton)
        Me.GroupBox1.Controls.Add(Me.HoursFishedLabel)
        Me.GroupBox1.Controls.Add(Me.NumberPadControl1)
        Me.GroupBox1.Controls.Add(Me.HoursFishedTextbox)
        Me.GroupBox1.Controls.Add(Me.StopTimeLabel)
        Me.GroupBox1.Controls.Add(Me.StopTimeTextbox)
        Me.GroupBox1.Controls.Add(Me.StartTimeLabel)
        Me.GroupBox1.Controls.Add(Me.StartTimeTextbox)
        Me.GroupBox1.Controls.Add(Me.FishingLocationCombobox)
        Me.GroupBox1.Controls.Add(Me.FishingLocationLabel)
        Me.GroupBox1.Controls.Add(Me.DateFishedPicker)
        Me.GroupBox1.Controls.Add(Me.DateFishedLabel)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(1, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(987, 550)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Recreational ELog"
        '
        'AnglerLicencePanel
        '
        Me.AnglerLicencePanel.AutoScroll = True
        Me.AnglerLicencePanel.BackColor = System.Drawing.Color.Lavender
        Me.AnglerLicencePanel.Location = New System.Drawing.Point(562, 158)
        Me.AnglerLicencePanel.Name = "AnglerLicencePanel"
        Me.AnglerLicencePanel.Size = New System.Drawing.Size(228, 100)
        Me.AnglerLicencePanel.TabIndex = 11
        '
        'AnglerLicenceNumberLabel
        '
        Me.AnglerLicenceNumberLabel.AutoSize = True
        Me.AnglerLicenceNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnglerLicenceNumberLabel.Location = New System.Drawing.Point(560, 139)
        Me.AnglerLicenceNumberLabel.Name = "AnglerLicenceNumberLabel"
        Me.AnglerLicenceNumberLabel.Size = New System.Drawing.Size(114, 16)
        Me.AnglerLicenceNumberLabel.TabIndex = 107
        Me.AnglerLicenceNumberLabel.Text = "Angler Licence #s"
        Me.AnglerLicenceNumberLabel.Visible = False
        '
        'PeriodButton
        '
        Me.PeriodButton.AutoEllipsis = True
        Me.PeriodButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PeriodButton.Location = New System.Drawing.Point(636, 29)
        Me.PeriodButton.Name = "PeriodButton"
        Me.PeriodButton.Size = New System.Drawing.Size(102, 44)
        Me.PeriodButton.TabIndex = 105
        Me.PeriodButton.TabStop = False
        Me.PeriodButton.Text = "Period"
        Me.PeriodButton.UseVisualStyleBackColor = True
        '
        'BioDataButton
        '
        Me.BioDataButton.AutoEllipsis = True
        Me.BioDataButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BioDataButton.Location = New System.Drawing.Point(561, 84)
        Me.BioDataButton.Name = "BioDataButton"
        Me.BioDataButton.Size = New System.Drawing.Size(177, 44)
        Me.BioDataButton.TabIndex = 104
        Me.BioDataButton.TabStop = False
        Me.BioDataButton.Text = "Enter Bio Data"
        Me.BioDataButton.UseVisualStyleBackColor = True
        '
        'HalibutCatchPanel
        '
        Me.HalibutCatchPanel.AutoScroll = True
        Me.HalibutCatchPanel.Location = New System.Drawing.Point(7, 199)
        Me.HalibutCatchPanel.Name = "HalibutCatchPanel"
        Me.HalibutCatchPanel.Size = New System.Drawing.Size(529, 52)
        Me.HalibutCatchPanel.TabIndex = 12
        Me.HalibutCatchPanel.Visible = False
        '
        'GuideComboBox
        '
        Me.GuideComboBox.DropDownHeight = 400
        Me.GuideComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideComboBox.DropDownWidth = 182
        Me.GuideComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideComboBox.FormattingEnabled = True
        Me.GuideComboBox.IntegralHeight = False
        Me.GuideComboBox.Location = New System.Drawing.Point(359, 158)
        Me.GuideComboBox.Name = "GuideComboBox"
        Me.GuideComboBox.Size = New System.Drawing.Size(177, 24)
        Me.GuideComboBox.TabIndex = 7
        '
        'GuideLabel
        '
        Me.GuideLabel.AutoSize = True
        Me.GuideLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideLabel.Location = New System.Drawing.Point(357, 139)
        Me.GuideLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.GuideLabel.Name = "GuideLabel"
        Me.GuideLabel.Size = New System.Drawing.Size(44, 16)
        Me.GuideLabel.TabIndex = 102
        Me.GuideLabel.Text = "Guide"
        '
        'NextClientRoomButton
        '
        Me.NextClientRoomButton.AutoEllipsis = True
        Me.NextClientRoomButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextClientRoomButton.Location = New System.Drawing.Point(7, 503)
        Me.NextClientRoomButton.Name = "NextClientRoomButton"
        Me.NextClientRoomButton.Size = New System.Drawing.Size(150, 40)
        Me.NextClientRoomButton.TabIndex = 101
        Me.NextClientRoomButton.TabStop = False
        Me.NextClientRoomButton.Text = "Next Client/Room"
        Me.NextClientRoomButton.UseVisualStyleBackColor = True
        '
        'MainMenuButton
        '
        Me.MainMenuButton.AutoEllipsis = True
        Me.MainMenuButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuButton.Location = New System.Drawing.Point(188, 503)
        Me.MainMenuButton.Name = "MainMenuButton"
        Me.MainMenuButton.Size = New System.Drawing.Size(150, 40)
        Me.MainMenuButton.TabIndex = 97
        Me.MainMenuButton.TabStop = False
        Me.MainMenuButton.Text = "Main Menu"
        Me.MainMenuButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.AutoEllipsis = True
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(363, 503)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(150, 40)
        Me.ExitButton.TabIndex = 98
        Me.ExitButton.TabStop = False
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'NewButton
        '
        Me.NewButton.AutoEllipsis = True
        Me.NewButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewButton.Location = New System.Drawing.Point(188, 451)
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(150, 40)
        Me.NewButton.TabIndex = 100
        Me.NewButton.TabStop = False
        Me.NewButton.Text = "New Trip"
        Me.NewButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.AutoEllipsis = True
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(7, 451)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(150, 40)
        Me.SaveButton.TabIndex = 96
        Me.SaveButton.TabStop = False
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'OpenButton
        '
        Me.OpenButton.AutoEllipsis = True
        Me.OpenButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenButton.Location = New System.Drawing.Point(363, 451)
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(150, 40)
        Me.OpenButton.TabIndex = 99
        Me.OpenButton.TabStop = False
        Me.OpenButton.Text = "Open Trip"
        Me.OpenButton.UseVisualStyleBackColor = True
        '
        'OtherCatchDataGridView
        '
        Me.OtherCatchDataGridView.AllowUserToResizeColumns = False
        Me.OtherCatchDataGridView.AllowUserToResizeRows = False
        Me.OtherCatchDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.OtherCatchDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.OtherCatchDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.OtherCatchDataGridView.ColumnHeadersHeight = 4
        Me.OtherCatchDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.OtherCatchDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.OtherCatchDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.OtherCatchDataGridView.GridColor = System.Drawing.Color.Black
        Me.OtherCatchDataGridView.Location = New System.Drawing.Point(561, 286)
        Me.OtherCatchDataGridView.MultiSelect = False
        Me.OtherCatchDataGridView.Name = "OtherCatchDataGridView"
        Me.OtherCatchDataGridView.RowHeadersWidth = 4
        Me.OtherCatchDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!)
        Me.OtherCatchDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.OtherCatchDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.OtherCatchDataGridView.Size = New System.Drawing.Size(419, 257)
        Me.OtherCatchDataGridView.TabIndex = 14
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Salmon Catch"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn1.Width = 270
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Kept"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 62
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Released"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 62
        '
        'OtherReleasedLabel
        '
        Me.OtherReleasedLabel.AutoSize = True
        Me.OtherReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherReleasedLabel.Location = New System.Drawing.Point(897, 265)
        Me.OtherReleasedLabel.Name = "OtherReleasedLabel"
        Me.OtherReleasedLabel.Size = New System.Drawing.Size(29, 16)
        Me.OtherReleasedLabel.TabIndex = 95
        Me.OtherReleasedLabel.Text = "Rel"
        '
        'OtherKeptLabel
        '
        Me.OtherKeptLabel.AutoSize = True
        Me.OtherKeptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherKeptLabel.Location = New System.Drawing.Point(833, 265)
        Me.OtherKeptLabel.Name = "OtherKeptLabel"
        Me.OtherKeptLabel.Size = New System.Drawing.Size(35, 16)
        Me.OtherKeptLabel.TabIndex = 94
        Me.OtherKeptLabel.Text = "Kept"
        '
        'OtherCatchLabel
        '
        Me.OtherCatchLabel.AutoSize = True
        Me.OtherCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherCatchLabel.Location = New System.Drawing.Point(563, 265)
        Me.OtherCatchLabel.Name = "OtherCatchLabel"
        Me.OtherCatchLabel.Size = New System.Drawing.Size(227, 16)
        Me.OtherCatchLabel.TabIndex = 93
        Me.OtherCatchLabel.Text = "Groundfish / Shellfish / Other Species"
        '
        'ReleasedUnkLabel
        '
        Me.ReleasedUnkLabel.AutoSize = True
        Me.ReleasedUnkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedUnkLabel.Location = New System.Drawing.Point(454, 265)
        Me.ReleasedUnkLabel.Name = "ReleasedUnkLabel"
        Me.ReleasedUnkLabel.Size = New System.Drawing.Size(50, 16)
        Me.ReleasedUnkLabel.TabIndex = 91
        Me.ReleasedUnkLabel.Text = "Rel (U)"
        '
        'ReleasedALabel
        '
        Me.ReleasedALabel.AutoSize = True
        Me.ReleasedALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedALabel.Location = New System.Drawing.Point(394, 265)
        Me.ReleasedALabel.Name = "ReleasedALabel"
        Me.ReleasedALabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedALabel.TabIndex = 90
        Me.ReleasedALabel.Text = "Rel (A)"
        '
        'ReleasedPLabel
        '
        Me.ReleasedPLabel.AutoSize = True
        Me.ReleasedPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedPLabel.Location = New System.Drawing.Point(334, 265)
        Me.ReleasedPLabel.Name = "ReleasedPLabel"
        Me.ReleasedPLabel.Size = New System.Drawing.Size(49, 16)
        Me.ReleasedPLabel.TabIndex = 89
        Me.ReleasedPLabel.Text = "Rel (P)"
        '
        'KeptALabel
        '
        Me.KeptALabel.AutoSize = True
        Me.KeptALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptALabel.Location = New System.Drawing.Point(274, 265)
        Me.KeptALabel.Name = "KeptALabel"
        Me.KeptALabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptALabel.TabIndex = 88
        Me.KeptALabel.Text = "Kept (A)"
        '
        'KeptPLabel
        '
        Me.KeptPLabel.AutoSize = True
        Me.KeptPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptPLabel.Location = New System.Drawing.Point(214, 265)
        Me.KeptPLabel.Name = "KeptPLabel"
        Me.KeptPLabel.Size = New System.Drawing.Size(55, 16)
        Me.KeptPLabel.TabIndex = 87
        Me.KeptPLabel.Text = "Kept (P)"
        '
        'SalmonCatchLabel
        '
        Me.SalmonCatchLabel.AutoSize = True
        Me.SalmonCatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SalmonCatchLabel.Location = New System.Drawing.Point(9, 265)
        Me.SalmonCatchLabel.Name = "SalmonCatchLabel"
        Me.SalmonCatchLabel.Size = New System.Drawing.Size(91, 16)
        Me.SalmonCatchLabel.TabIndex = 86
        Me.SalmonCatchLabel.Text = "Salmon Catch"
        '
        'SalmonDataGridView
        '
        Me.SalmonDataGridView.AllowUserToAddRows = False
        Me.SalmonDataGridView.AllowUserToDeleteRows = False
        Me.SalmonDataGridView.AllowUserToResizeColumns = False
        Me.SalmonDataGridView.AllowUserToResizeRows = False
        Me.SalmonDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.SalmonDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SalmonDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.SalmonDataGridView.ColumnHeadersHeight = 4
        Me.SalmonDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.SalmonDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SalmonName, Me.SalmonKeptAdipose, Me.SalmonKeptAdiposeAbsent, Me.SalmonRelAdiposePresent, Me.SalmonRelAdiposeAbsent, Me.SalmonRelUnk})
        Me.SalmonDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.SalmonDataGridView.GridColor = System.Drawing.Color.Black
        Me.SalmonDataGridView.Location = New System.Drawing.Point(7, 284)
        Me.SalmonDataGridView.MultiSelect = False
        Me.SalmonDataGridView.Name = "SalmonDataGridView"
        Me.SalmonDataGridView.RowHeadersWidth = 4
        Me.SalmonDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!)
        Me.SalmonDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.SalmonDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.SalmonDataGridView.Size = New System.Drawing.Size(529, 161)
        Me.SalmonDataGridView.TabIndex = 13
        '
        'SalmonName
        '
        Me.SalmonName.HeaderText = "Salmon Catch"
        Me.SalmonName.Name = "SalmonName"
        Me.SalmonName.ReadOnly = True
        Me.SalmonName.Width = 205
        '
        'SalmonKeptAdipose
        '
        Me.SalmonKeptAdipose.HeaderText = "Kept Adipose"
        Me.SalmonKeptAdipose.Name = "SalmonKeptAdipose"
        Me.SalmonKeptAdipose.Width = 60
        '
        'SalmonKeptAdiposeAbsent
        '
        Me.SalmonKeptAdiposeAbsent.HeaderText = "Kept Adipose Absent"
        Me.SalmonKeptAdiposeAbsent.Name = "SalmonKeptAdiposeAbsent"
        Me.SalmonKeptAdiposeAbsent.Width = 60
        '
        'SalmonRelAdiposePresent
        '
        Me.SalmonRelAdiposePresent.HeaderText = "Released Adipose"
        Me.SalmonRelAdiposePresent.Name = "SalmonRelAdiposePresent"
        Me.SalmonRelAdiposePresent.Width = 60
        '
        'SalmonRelAdiposeAbsent
        '
        Me.SalmonRelAdiposeAbsent.HeaderText = "Released Adispose Absent"
        Me.SalmonRelAdiposeAbsent.Name = "SalmonRelAdiposeAbsent"
        Me.SalmonRelAdiposeAbsent.Width = 60
        '
        'SalmonRelUnk
        '
        Me.SalmonRelUnk.HeaderText = "Unknown"
        Me.SalmonRelUnk.Name = "SalmonRelUnk"
        Me.SalmonRelUnk.Width = 60
        '
        'NumberOfGuidesLabel
        '
        Me.NumberOfGuidesLabel.AutoSize = True
        Me.NumberOfGuidesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfGuidesLabel.Location = New System.Drawing.Point(726, 139)
        Me.NumberOfGuidesLabel.Name = "NumberOfGuidesLabel"
        Me.NumberOfGuidesLabel.Size = New System.Drawing.Size(75, 16)
        Me.NumberOfGuidesLabel.TabIndex = 81
        Me.NumberOfGuidesLabel.Text = "# of Guides"
        '
        'NumberOfGuidesTextbox
        '
        Me.NumberOfGuidesTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfGuidesTextbox.Location = New System.Drawing.Point(728, 158)
        Me.NumberOfGuidesTextbox.MaxLength = 5
        Me.NumberOfGuidesTextbox.Name = "NumberOfGuidesTextbox"
        Me.NumberOfGuidesTextbox.Size = New System.Drawing.Size(76, 22)
        Me.NumberOfGuidesTextbox.TabIndex = 10
        '
        'NumberOfBoatsLabel
        '
        Me.NumberOfBoatsLabel.AutoSize = True
        Me.NumberOfBoatsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfBoatsLabel.Location = New System.Drawing.Point(630, 139)
        Me.NumberOfBoatsLabel.Name = "NumberOfBoatsLabel"
        Me.NumberOfBoatsLabel.Size = New System.Drawing.Size(67, 16)
        Me.NumberOfBoatsLabel.TabIndex = 79
        Me.NumberOfBoatsLabel.Text = "# of Boats"
        '
        'NumberOfBoatsTextbox
        '
        Me.NumberOfBoatsTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfBoatsTextbox.Location = New System.Drawing.Point(632, 158)
        Me.NumberOfBoatsTextbox.MaxLength = 5
        Me.NumberOfBoatsTextbox.Name = "NumberOfBoatsTextbox"
        Me.NumberOfBoatsTextbox.Size = New System.Drawing.Size(76, 22)
        Me.NumberOfBoatsTextbox.TabIndex = 9
        '
        'NumberOfAnglersLabel
        '
        Me.NumberOfAnglersLabel.AutoSize = True
        Me.NumberOfAnglersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfAnglersLabel.Location = New System.Drawing.Point(532, 139)
        Me.NumberOfAnglersLabel.Name = "NumberOfAnglersLabel"
        Me.NumberOfAnglersLabel.Size = New System.Drawing.Size(78, 16)
        Me.NumberOfAnglersLabel.TabIndex = 77
        Me.NumberOfAnglersLabel.Text = "# of Anglers"
        '
        'NumberOfAnglersTextbox
        '
        Me.NumberOfAnglersTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfAnglersTextbox.Location = New System.Drawing.Point(534, 158)
        Me.NumberOfAnglersTextbox.MaxLength = 3
        Me.NumberOfAnglersTextbox.Name = "NumberOfAnglersTextbox"
        Me.NumberOfAnglersTextbox.Size = New System.Drawing.Size(76, 22)
        Me.NumberOfAnglersTextbox.TabIndex = 8
        '
        'GuideClientRoomCombobox
        '
        Me.GuideClientRoomCombobox.DropDownHeight = 400
        Me.GuideClientRoomCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideClientRoomCombobox.DropDownWidth = 182
        Me.GuideClientRoomCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideClientRoomCombobox.FormattingEnabled = True
        Me.GuideClientRoomCombobox.IntegralHeight = False
        Me.GuideClientRoomCombobox.Location = New System.Drawing.Point(182, 158)
        Me.GuideClientRoomCombobox.Name = "GuideClientRoomCombobox"
        Me.GuideClientRoomCombobox.Size = New System.Drawing.Size(152, 24)
        Me.GuideClientRoomCombobox.TabIndex = 6
        '
        'GuideClientRoomLabel
        '
        Me.GuideClientRoomLabel.AutoSize = True
        Me.GuideClientRoomLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideClientRoomLabel.Location = New System.Drawing.Point(180, 139)
        Me.GuideClientRoomLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.GuideClientRoomLabel.Name = "GuideClientRoomLabel"
        Me.GuideClientRoomLabel.Size = New System.Drawing.Size(122, 16)
        Me.GuideClientRoomLabel.TabIndex = 74
        Me.GuideClientRoomLabel.Text = "Guide/Client/Room"
        '
        'LodgeLabel
        '
        Me.LodgeLabel.AutoSize = True
        Me.LodgeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeLabel.Location = New System.Drawing.Point(5, 139)
        Me.LodgeLabel.Name = "LodgeLabel"
        Me.LodgeLabel.Size = New System.Drawing.Size(47, 16)
        Me.LodgeLabel.TabIndex = 73
        Me.LodgeLabel.Text = "Lodge"
        '
        'LodgeTextbox
        '
        Me.LodgeTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeTextbox.Location = New System.Drawing.Point(7, 158)
        Me.LodgeTextbox.MaxLength = 128
        Me.LodgeTextbox.Name = "LodgeTextbox"
        Me.LodgeTextbox.ReadOnly = True
        Me.LodgeTextbox.Size = New System.Drawing.Size(150, 22)
        Me.LodgeTextbox.TabIndex = 72
        Me.LodgeTextbox.TabStop = False
        '
        'NoCatchButton
        '
        Me.NoCatchButton.AutoEllipsis = True
        Me.NoCatchButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoCatchButton.Location = New System.Drawing.Point(359, 84)
        Me.NoCatchButton.Name = "NoCatchButton"
        Me.NoCatchButton.Size = New System.Drawing.Size(177, 44)
        Me.NoCatchButton.TabIndex = 71
        Me.NoCatchButton.TabStop = False
        Me.NoCatchButton.Text = "No Catch"
        Me.NoCatchButton.UseVisualStyleBackColor = True
        '
        'TargetSpeciesCombobox
        '
        Me.TargetSpeciesCombobox.DropDownHeight = 400
        Me.TargetSpeciesCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TargetSpeciesCombobox.DropDownWidth = 175
        Me.TargetSpeciesCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TargetSpeciesCombobox.FormattingEnabled = True
        Me.TargetSpeciesCombobox.IntegralHeight = False
        Me.TargetSpeciesCombobox.Location = New System.Drawing.Point(182, 104)
        Me.TargetSpeciesCombobox.Name = "TargetSpeciesCombobox"
        Me.TargetSpeciesCombobox.Size = New System.Drawing.Size(152, 24)
        Me.TargetSpeciesCombobox.TabIndex = 5
        '
        'TargetSpeciesLabel
        '
        Me.TargetSpeciesLabel.AutoSize = True
        Me.TargetSpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TargetSpeciesLabel.Location = New System.Drawing.Point(180, 84)
        Me.TargetSpeciesLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TargetSpeciesLabel.Name = "TargetSpeciesLabel"
        Me.TargetSpeciesLabel.Size = New System.Drawing.Size(101, 16)
        Me.TargetSpeciesLabel.TabIndex = 69
        Me.TargetSpeciesLabel.Text = "Target Species"
        '
        'ManageAreasButton
        '
        Me.ManageAreasButton.AutoEllipsis = True
        Me.ManageAreasButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ManageAreasButton.Location = New System.Drawing.Point(7, 84)
        Me.ManageAreasButton.Name = "ManageAreasButton"
        Me.ManageAreasButton.Size = New System.Drawing.Size(150, 44)
        Me.ManageAreasButton.TabIndex = 68
        Me.ManageAreasButton.TabStop = False
        Me.ManageAreasButton.Text = "Manage Areas"
        Me.ManageAreasButton.UseVisualStyleBackColor = True
        '
        'HoursFishedLabel
        '
        Me.HoursFishedLabel.AutoSize = True
        Me.HoursFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedLabel.Location = New System.Drawing.Point(559, 29)
        Me.HoursFishedLabel.Name = "HoursFishedLabel"
        Me.HoursFishedLabel.Size = New System.Drawing.Size(29, 16)
        Me.HoursFishedLabel.TabIndex = 67
        Me.HoursFishedLabel.Text = "Hrs"
        '
        'NumberPadControl1
        '
        Me.NumberPadControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberPadControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberPadControl1.LastControl = Nothing
        Me.NumberPadControl1.Location = New System.Drawing.Point(805, 19)
        Me.NumberPadControl1.Margin = New System.Windows.Forms.Padding(6)
        Me.NumberPadControl1.Name = "NumberPadControl1"
        Me.NumberPadControl1.Size = New System.Drawing.Size(175, 234)
        Me.NumberPadControl1.TabIndex = 28
        Me.NumberPadControl1.TabStop = False
        '
        'HoursFishedTextbox
        '
        Me.HoursFishedTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoursFishedTextbox.Location = New System.Drawing.Point(561, 49)
        Me.HoursFishedTextbox.MaxLength = 128
        Me.HoursFishedTextbox.Name = "HoursFishedTextbox"
        Me.HoursFishedTextbox.ReadOnly = True
        Me.HoursFishedTextbox.Size = New System.Drawing.Size(50, 22)
        Me.HoursFishedTextbox.TabIndex = 66
        Me.HoursFishedTextbox.TabStop = False
        '
        'StopTimeLabel
        '
        Me.StopTimeLabel.AutoSize = True
        Me.StopTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StopTimeLabel.Location = New System.Drawing.Point(458, 29)
        Me.StopTimeLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.StopTimeLabel.Name = "StopTimeLabel"
        Me.StopTimeLabel.Size = New System.Drawing.Size(70, 16)
        Me.StopTimeLabel.TabIndex = 41
        Me.StopTimeLabel.Text = "Stop Time"
        '
        'StopTimeTextbox
        '
        Me.StopTimeTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StopTimeTextbox.Location = New System.Drawing.Point(460, 49)
        Me.StopTimeTextbox.Mask = "00:00"
        Me.StopTimeTextbox.Name = "StopTimeTextbox"
        Me.StopTimeTextbox.Size = New System.Drawing.Size(42, 22)
        Me.StopTimeTextbox.TabIndex = 4
        '
        'StartTimeLabel
        '
        Me.StartTimeLabel.AutoSize = True
        Me.StartTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTimeLabel.Location = New System.Drawing.Point(357, 29)
        Me.StartTimeLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.StartTimeLabel.Name = "StartTimeLabel"
        Me.StartTimeLabel.Size = New System.Drawing.Size(69, 16)
        Me.StartTimeLabel.TabIndex = 39
        Me.StartTimeLabel.Text = "Start Time"
        '
        'StartTimeTextbox
        '
        Me.StartTimeTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTimeTextbox.Location = New System.Drawing.Point(359, 49)
        Me.StartTimeTextbox.Mask = "00:00"
        Me.StartTimeTextbox.Name = "StartTimeTextbox"
        Me.StartTimeTextbox.Size = New System.Drawing.Size(42, 22)
        Me.StartTimeTextbox.TabIndex = 3
        '
        'FishingLocationCombobox
        '
        Me.FishingLocationCombobox.DropDownHeight = 400
        Me.FishingLocationCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FishingLocationCombobox.DropDownWidth = 180
        Me.FishingLocationCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationCombobox.FormattingEnabled = True
        Me.FishingLocationCombobox.IntegralHeight = False
        Me.FishingLocationCombobox.Location = New System.Drawing.Point(7, 49)
        Me.FishingLocationCombobox.Name = "FishingLocationCombobox"
        Me.FishingLocationCombobox.Size = New System.Drawing.Size(150, 24)
        Me.FishingLocationCombobox.TabIndex = 1
        '
        'FishingLocationLabel
        '
        Me.FishingLocationLabel.AutoSize = True
        Me.FishingLocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishingLocationLabel.Location = New System.Drawing.Point(5, 29)
        Me.FishingLocationLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.FishingLocationLabel.Name = "FishingLocationLabel"
        Me.FishingLocationLabel.Size = New System.Drawing.Size(105, 16)
        Me.FishingLocationLabel.TabIndex = 36
        Me.FishingLocationLabel.Text = "Fishing Location"
        '
        'DateFishedPicker
        '
        Me.DateFishedPicker.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedPicker.CustomFormat = "MMM dd, yyyy"
        Me.DateFishedPicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.DateFishedPicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateFishedPicker.Location = New System.Drawing.Point(182, 49)
        Me.DateFishedPicker.Name = "DateFishedPicker"
        Me.DateFishedPicker.Size = New System.Drawing.Size(152, 22)
        Me.DateFishedPicker.TabIndex = 2
        '
        'DateFishedLabel
        '
        Me.DateFishedLabel.AutoSize = True
        Me.DateFishedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateFishedLabel.Location = New System.Drawing.Point(180, 29)
        Me.DateFishedLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.DateFishedLabel.Name = "DateFishedLabel"
        Me.DateFishedLabel.Size = New System.Drawing.Size(81, 16)
        Me.DateFishedLabel.TabIndex = 15
        Me.DateFishedLabel.Text = "Date Fished"
        '
        'DocksideCatchControl2012
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "DocksideCatchControl2012"
        Me.Size = New System.Drawing.Size(987, 552)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.OtherCatchDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SalmonDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
