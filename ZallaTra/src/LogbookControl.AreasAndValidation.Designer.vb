Partial Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents BiologicalDataDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents FishingLocationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OtherCatchLabel As System.Windows.Forms.Label
    Friend WithEvents CreelAreaLabel As System.Windows.Forms.Label
    Friend WithEvents CreelAreaComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SalmonCatchLabel As System.Windows.Forms.Label
    Friend WithEvents SalmonDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents BookNumberLabel As System.Windows.Forms.Label
    Friend WithEvents BookNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SubAreaLabel As System.Windows.Forms.Label
    Friend WithEvents SubAreaComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents TargetSpeciesLabel As System.Windows.Forms.Label
    Friend WithEvents TargetSpeciesCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents ShellfishOnlyTripCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents VesselLodgeMarinaLabel As System.Windows.Forms.Label
    Friend WithEvents VesselLodgeMarinaTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleBookNumberLabel As System.Windows.Forms.Label
    Friend WithEvents DNANumberLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleNumberLabel As System.Windows.Forms.Label
    Friend WithEvents NextLogToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PreviousLogToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CommentsTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ReleasedLabel As System.Windows.Forms.Label
    Friend WithEvents PageNumberLabel As System.Windows.Forms.Label
    Friend WithEvents PageNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FleshColorLabel As System.Windows.Forms.Label
    Friend WithEvents OtolithLabel As System.Windows.Forms.Label
    Friend WithEvents MammalEncountersLabel As System.Windows.Forms.Label
    Friend WithEvents MammalEncountersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EnvironmentalConditionsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EnvironmentalConditionsLabel As System.Windows.Forms.Label
    Friend WithEvents EcologicalConditionsLabel As System.Windows.Forms.Label
    Friend WithEvents EcologicalConditionsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubArea2Label As System.Windows.Forms.Label
    Friend WithEvents SubArea2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FishingLocation2Label As System.Windows.Forms.Label
    Friend WithEvents FishingLocation2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CreelArea2Labl As System.Windows.Forms.Label
    Friend WithEvents CreelArea2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BioFishingLocationLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
