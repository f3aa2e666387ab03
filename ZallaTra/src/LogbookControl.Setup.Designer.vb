Partial Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LogbookSummaryInfoTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents LogbookSummaryInfoTitleLabel As System.Windows.Forms.Label
    Friend WithEvents LogbookSummaryInfoLinePanel As System.Windows.Forms.Panel
    Friend WithEvents LogbookSummaryInfoToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewVesselToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents VesselSaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenVesselSummaryInfoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportDataToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ViewReportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LogbookSummaryInfoSuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents LogbookSummaryInfoFailureLabel As System.Windows.Forms.Label
    Friend WithEvents LogbookSummaryInfoSuccessLabel As System.Windows.Forms.Label
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents OtherCatchDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents AdiposeAbsentLabel As System.Windows.Forms.Label
    Friend WithEvents ALabel As System.Windows.Forms.Label
    Friend WithEvents AdiposePresentLabel As System.Windows.Forms.Label
    Friend WithEvents PLabel As System.Windows.Forms.Label
    Friend WithEvents OperatorsNameLabel As System.Windows.Forms.Label
    Friend WithEvents OperatorsNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents DateFishedLabel As System.Windows.Forms.Label
    Friend WithEvents AdiposeFINLabel As System.Windows.Forms.Label
    Friend WithEvents DateFishedPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents InterviewedAtDockLabel As System.Windows.Forms.Label
    Friend WithEvents HeadTagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents InterviewedPanel As System.Windows.Forms.Panel
    Friend WithEvents InterviewedNoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InterviewedYesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SexLabel As System.Windows.Forms.Label
    Friend WithEvents GearStartTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents WeightLabel As System.Windows.Forms.Label
    Friend WithEvents GearStartLabel As System.Windows.Forms.Label
    Friend WithEvents ForkLengthLabel As System.Windows.Forms.Label
    Friend WithEvents GearEndTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents OtherReleasedLabel As System.Windows.Forms.Label
    Friend WithEvents GearPulledEndLabel As System.Windows.Forms.Label
    Friend WithEvents OtherKeptLabel As System.Windows.Forms.Label
    Friend WithEvents HoursFishedLabel As System.Windows.Forms.Label
    Friend WithEvents ReleasedUnkLabel As System.Windows.Forms.Label
    Friend WithEvents HoursFishedTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ReleasedALabel As System.Windows.Forms.Label
    Friend WithEvents NumberAnglersLabel As System.Windows.Forms.Label
    Friend WithEvents ReleasedPLabel As System.Windows.Forms.Label
    Friend WithEvents NumberAnglersTextbox As System.Windows.Forms.TextBox
    Friend WithEvents KeptALabel As System.Windows.Forms.Label
    Friend WithEvents GuidedLabel As System.Windows.Forms.Label
    Friend WithEvents KeptPLabel As System.Windows.Forms.Label
    Friend WithEvents GuidePanel As System.Windows.Forms.Panel
    Friend WithEvents GuidedNoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GuidedYesRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents BiologicalDataLabel As System.Windows.Forms.Label
    Friend WithEvents FishingLocationLabel As System.Windows.Forms.Label

End Class
