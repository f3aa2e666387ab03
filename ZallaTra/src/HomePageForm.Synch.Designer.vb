Partial Class HomePageForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CatchToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents UpdateCatch_ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GuideNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TotalAnglersHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderLongitude As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabletDataPanel As System.Windows.Forms.Panel

    Friend WithEvents ViewWeightStatusToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FishPiecesPanel As System.Windows.Forms.Panel
    Friend WithEvents TripBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ProgressBar As Global.ZallaTra.CustomProgressBar
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HandheldToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabletToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeciesWeightPieceSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeciesOtherSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeciesToWeighSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelFishPiecesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabletToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PelnelioLodgeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelvoNorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientNameCombobox As ComboBox
    Friend WithEvents ClientNameLabel As Label
    Friend WithEvents GuestReportToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TripWeightToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TagNumberCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents TagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents SpeciesNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents TripCatchReportToolStripButton As ToolStripButton
    Friend WithEvents GuestCatchReportToolStripButton As ToolStripButton
    Friend WithEvents PrintCoolerLabelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MurphysFilterPanel As Panel
    Friend WithEvents ZaldarenTagNumberCombobox As ComboBox
    Friend WithEvents ZaldarenTagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents ZaldarenClientNameComboBox As ComboBox
    Friend WithEvents ZaldarenClientNameLabel As System.Windows.Forms.Label
    Friend WithEvents ZaldarenTripNameLabel As System.Windows.Forms.Label
    Friend WithEvents ZaldarenTripNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents ReportSaveToolStripButton As ToolStripButton
    Friend WithEvents ImportStaffToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StaffSportFishCatchToolStripButton As ToolStripButton
    Friend WithEvents StandardClientListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TrackCatchToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ByClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByGuideToolStripMenuItem As ToolStripMenuItem
End Class
