Partial Class DocksideCatchControl2012
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DateFishedPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateFishedLabel As System.Windows.Forms.Label
    Friend WithEvents NumberPadControl1 As ZallaTra.NumberPadControl
    Friend WithEvents FishingLocationLabel As System.Windows.Forms.Label
    Friend WithEvents FishingLocationCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents StopTimeLabel As System.Windows.Forms.Label
    Friend WithEvents StopTimeTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents StartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents StartTimeTextbox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents HoursFishedLabel As System.Windows.Forms.Label
    Friend WithEvents HoursFishedTextbox As System.Windows.Forms.TextBox
    Friend WithEvents GuideClientRoomCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents GuideClientRoomLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeTextbox As System.Windows.Forms.TextBox
    Friend WithEvents NoCatchButton As System.Windows.Forms.Button
    Friend WithEvents TargetSpeciesCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents TargetSpeciesLabel As System.Windows.Forms.Label
    Friend WithEvents ManageAreasButton As System.Windows.Forms.Button
    Friend WithEvents NumberOfGuidesLabel As System.Windows.Forms.Label
    Friend WithEvents NumberOfGuidesTextbox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfBoatsLabel As System.Windows.Forms.Label
    Friend WithEvents NumberOfBoatsTextbox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfAnglersLabel As System.Windows.Forms.Label
    Friend WithEvents NumberOfAnglersTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ReleasedUnkLabel As System.Windows.Forms.Label
    Friend WithEvents ReleasedALabel As System.Windows.Forms.Label
    Friend WithEvents ReleasedPLabel As System.Windows.Forms.Label
    Friend WithEvents KeptALabel As System.Windows.Forms.Label
    Friend WithEvents KeptPLabel As System.Windows.Forms.Label
    Friend WithEvents SalmonCatchLabel As System.Windows.Forms.Label
    Friend WithEvents SalmonDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents OtherCatchDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents OtherReleasedLabel As System.Windows.Forms.Label
    Friend WithEvents OtherKeptLabel As System.Windows.Forms.Label
    Friend WithEvents OtherCatchLabel As System.Windows.Forms.Label
    Friend WithEvents MainMenuButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents OpenButton As System.Windows.Forms.Button
    Friend WithEvents GuideComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GuideLabel As System.Windows.Forms.Label
    Friend WithEvents NextClientRoomButton As System.Windows.Forms.Button
    Friend WithEvents HalibutCatchPanel As System.Windows.Forms.Panel
    Friend WithEvents SalmonName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SalmonKeptAdipose As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
