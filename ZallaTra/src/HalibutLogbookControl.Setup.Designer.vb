Partial Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents VesselSummaryInfoTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents VesselSummaryInfoTitleLabel As System.Windows.Forms.Label
    Friend WithEvents VesselSummaryInfoLinePanel As System.Windows.Forms.Panel
    Friend WithEvents VesselSummaryInfoToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewVesselToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents VesselSaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents VesselSummaryInfoSuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents VesselSummaryInfoFailureLabel As System.Windows.Forms.Label
    Friend WithEvents VesselSummaryInfoSuccessLabel As System.Windows.Forms.Label
    Friend WithEvents CreelSubAreaComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CreelSubAreaLabel As System.Windows.Forms.Label
    Friend WithEvents FishingLocationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FishingLocationLabel As System.Windows.Forms.Label
    Friend WithEvents GuidePanel As System.Windows.Forms.Panel
    Friend WithEvents GuidedNoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GuidedYesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GuidedLabel As System.Windows.Forms.Label
    Friend WithEvents NumberAnglersTextbox As System.Windows.Forms.TextBox
    Friend WithEvents NumberAnglersLabel As System.Windows.Forms.Label
    Friend WithEvents HoursFishedTextbox As System.Windows.Forms.TextBox
    Friend WithEvents HoursFishedLabel As System.Windows.Forms.Label
    Friend WithEvents GearPulledEndLabel As System.Windows.Forms.Label
    Friend WithEvents GearEndTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GearStartLabel As System.Windows.Forms.Label
    Friend WithEvents GearStartTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents InterviewedPanel As System.Windows.Forms.Panel
    Friend WithEvents InterviewedNoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InterviewedYesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InterviewedAtDockLabel As System.Windows.Forms.Label
    Friend WithEvents DateFishedPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateFishedLabel As System.Windows.Forms.Label
    Friend WithEvents OperatorsNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents OperatorsNameLabel As System.Windows.Forms.Label
    Friend WithEvents LicenceCategoryTextbox As System.Windows.Forms.TextBox
    Friend WithEvents LicenceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents NameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents SalmonDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents OtherCatchDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents OtherCatchLabel As System.Windows.Forms.Label
    Friend WithEvents BiologicalDataLabel As System.Windows.Forms.Label
    Friend WithEvents BiologicalDataDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents SalmonCatchLabel As System.Windows.Forms.Label
End Class
