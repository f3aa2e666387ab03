<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabletTripForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabletTripForm))
        Me.DateEnteredLabel = New System.Windows.Forms.Label()
        Me.CommentsLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CommentsRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.LodgeNameLabel = New System.Windows.Forms.Label()
        Me.LodgeNameTextBox = New System.Windows.Forms.TextBox()
        Me.DateEnteredTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.GuideNameComboBox = New System.Windows.Forms.ComboBox()
        Me.GuideNameLabel = New System.Windows.Forms.Label()
        Me.TripDateDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.TripDateLabel = New System.Windows.Forms.Label()
        Me.PeriodLabel = New System.Windows.Forms.Label()
        Me.PeriodComboBox = New System.Windows.Forms.ComboBox()
        Me.RecordedByLabel = New System.Windows.Forms.Label()
        Me.RecordedByTextBox = New System.Windows.Forms.TextBox()
        Me.Location1Label = New System.Windows.Forms.Label()
        Me.Location1ComboBox = New System.Windows.Forms.ComboBox()
        Me.Location2Label = New System.Windows.Forms.Label()
        Me.Location2ComboBox = New System.Windows.Forms.ComboBox()
        Me.Location3Label = New System.Windows.Forms.Label()
        Me.Location3ComboBox = New System.Windows.Forms.ComboBox()
        Me.TotalNumFishersLabel = New System.Windows.Forms.Label()
        Me.TotalNumFishersTextBox = New System.Windows.Forms.TextBox()
        Me.TotalNumClientsLabel = New System.Windows.Forms.Label()
        Me.TotalNumGuidesTextBox = New System.Windows.Forms.TextBox()
        Me.TotalNumBoatsLabel = New System.Windows.Forms.Label()
        Me.TotalNumBoatsTextbox = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DateEnteredLabel
        '
        Me.DateEnteredLabel.AutoSize = True
        Me.DateEnteredLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateEnteredLabel.Location = New System.Drawing.Point(183, 43)
        Me.DateEnteredLabel.Name = "DateEnteredLabel"
        Me.DateEnteredLabel.Size = New System.Drawing.Size(87, 16)
        Me.DateEnteredLabel.TabIndex = 15
        Me.DateEnteredLabel.Text = "Date Entered"
        '
        'CommentsLabel
        '
        Me.CommentsLabel.AutoSize = True
        Me.CommentsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsLabel.Location = New System.Drawing.Point(2, 312)
        Me.CommentsLabel.Name = "CommentsLabel"
        Me.CommentsLabel.Size = New System.Drawing.Size(72, 16)
        Me.CommentsLabel.TabIndex = 14
        Me.CommentsLabel.Text = "Comments"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(523, 31)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Enabled = False
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'CommentsRichTextBox
        '
        Me.CommentsRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CommentsRichTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommentsRichTextBox.Location = New System.Drawing.Point(5, 328)
        Me.CommentsRichTextBox.Name = "CommentsRichTextBox"
        Me.CommentsRichTextBox.Size = New System.Drawing.Size(512, 96)
        Me.CommentsRichTextBox.TabIndex = 38
        Me.CommentsRichTextBox.Text = ""
        '
        'LodgeNameLabel
        '
        Me.LodgeNameLabel.AutoSize = True
        Me.LodgeNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.LodgeNameLabel.Name = "LodgeNameLabel"
        Me.LodgeNameLabel.Size = New System.Drawing.Size(87, 16)
        Me.LodgeNameLabel.TabIndex = 11
        Me.LodgeNameLabel.Text = "Lodge Name"
        '
        'LodgeNameTextBox
        '
        Me.LodgeNameTextBox.Enabled = False
        Me.LodgeNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameTextBox.Location = New System.Drawing.Point(5, 62)
        Me.LodgeNameTextBox.Name = "LodgeNameTextBox"
        Me.LodgeNameTextBox.Size = New System.Drawing.Size(150, 22)
        Me.LodgeNameTextBox.TabIndex = 1
        '
        'DateEnteredTimePicker
        '
        Me.DateEnteredTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.DateEnteredTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateEnteredTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateEnteredTimePicker.Location = New System.Drawing.Point(186, 62)
        Me.DateEnteredTimePicker.Name = "DateEnteredTimePicker"
        Me.DateEnteredTimePicker.Size = New System.Drawing.Size(150, 22)
        Me.DateEnteredTimePicker.TabIndex = 2
        '
        'GuideNameComboBox
        '
        Me.GuideNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameComboBox.FormattingEnabled = True
        Me.GuideNameComboBox.Location = New System.Drawing.Point(5, 115)
        Me.GuideNameComboBox.Name = "GuideNameComboBox"
        Me.GuideNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.GuideNameComboBox.TabIndex = 3
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(2, 96)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.GuideNameLabel.TabIndex = 20
        Me.GuideNameLabel.Text = "Guide Name"
        '
        'TripDateDateTimePicker
        '
        Me.TripDateDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.TripDateDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TripDateDateTimePicker.Location = New System.Drawing.Point(186, 115)
        Me.TripDateDateTimePicker.Name = "TripDateDateTimePicker"
        Me.TripDateDateTimePicker.Size = New System.Drawing.Size(150, 22)
        Me.TripDateDateTimePicker.TabIndex = 4
        '
        'TripDateLabel
        '
        Me.TripDateLabel.AutoSize = True
        Me.TripDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateLabel.Location = New System.Drawing.Point(183, 96)
        Me.TripDateLabel.Name = "TripDateLabel"
        Me.TripDateLabel.Size = New System.Drawing.Size(64, 16)
        Me.TripDateLabel.TabIndex = 21
        Me.TripDateLabel.Text = "Trip Date"
        '
        'PeriodLabel
        '
        Me.PeriodLabel.AutoSize = True
        Me.PeriodLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PeriodLabel.Location = New System.Drawing.Point(364, 96)
        Me.PeriodLabel.Name = "PeriodLabel"
        Me.PeriodLabel.Size = New System.Drawing.Size(48, 16)
        Me.PeriodLabel.TabIndex = 24
        Me.PeriodLabel.Text = "Period"
        '
        'PeriodComboBox
        '
        Me.PeriodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PeriodComboBox.FormattingEnabled = True
        Me.PeriodComboBox.Location = New System.Drawing.Point(367, 115)
        Me.PeriodComboBox.Name = "PeriodComboBox"
        Me.PeriodComboBox.Size = New System.Drawing.Size(75, 24)
        Me.PeriodComboBox.TabIndex = 5
        '
        'RecordedByLabel
        '
        Me.RecordedByLabel.AutoSize = True
        Me.RecordedByLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecordedByLabel.Location = New System.Drawing.Point(2, 151)
        Me.RecordedByLabel.Name = "RecordedByLabel"
        Me.RecordedByLabel.Size = New System.Drawing.Size(88, 16)
        Me.RecordedByLabel.TabIndex = 27
        Me.RecordedByLabel.Text = "Recorded By"
        '
        'RecordedByTextBox
        '
        Me.RecordedByTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecordedByTextBox.Location = New System.Drawing.Point(5, 170)
        Me.RecordedByTextBox.Name = "RecordedByTextBox"
        Me.RecordedByTextBox.Size = New System.Drawing.Size(150, 22)
        Me.RecordedByTextBox.TabIndex = 6
        '
        'Location1Label
        '
        Me.Location1Label.AutoSize = True
        Me.Location1Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location1Label.Location = New System.Drawing.Point(183, 151)
        Me.Location1Label.Name = "Location1Label"
        Me.Location1Label.Size = New System.Drawing.Size(69, 16)
        Me.Location1Label.TabIndex = 29
        Me.Location1Label.Text = "Location 1"
        '
        'Location1ComboBox
        '
        Me.Location1ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Location1ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location1ComboBox.FormattingEnabled = True
        Me.Location1ComboBox.Location = New System.Drawing.Point(186, 170)
        Me.Location1ComboBox.Name = "Location1ComboBox"
        Me.Location1ComboBox.Size = New System.Drawing.Size(150, 24)
        Me.Location1ComboBox.TabIndex = 7
        '
        'Location2Label
        '
        Me.Location2Label.AutoSize = True
        Me.Location2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location2Label.Location = New System.Drawing.Point(364, 151)
        Me.Location2Label.Name = "Location2Label"
        Me.Location2Label.Size = New System.Drawing.Size(69, 16)
        Me.Location2Label.TabIndex = 31
        Me.Location2Label.Text = "Location 2"
        '
        'Location2ComboBox
        '
        Me.Location2ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Location2ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location2ComboBox.FormattingEnabled = True
        Me.Location2ComboBox.Location = New System.Drawing.Point(367, 170)
        Me.Location2ComboBox.Name = "Location2ComboBox"
        Me.Location2ComboBox.Size = New System.Drawing.Size(150, 24)
        Me.Location2ComboBox.TabIndex = 8
        '
        'Location3Label
        '
        Me.Location3Label.AutoSize = True
        Me.Location3Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location3Label.Location = New System.Drawing.Point(2, 204)
        Me.Location3Label.Name = "Location3Label"
        Me.Location3Label.Size = New System.Drawing.Size(69, 16)
        Me.Location3Label.TabIndex = 33
        Me.Location3Label.Text = "Location 3"
        '
        'Location3ComboBox
        '
        Me.Location3ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Location3ComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location3ComboBox.FormattingEnabled = True
        Me.Location3ComboBox.Location = New System.Drawing.Point(5, 223)
        Me.Location3ComboBox.Name = "Location3ComboBox"
        Me.Location3ComboBox.Size = New System.Drawing.Size(150, 24)
        Me.Location3ComboBox.TabIndex = 9
        '
        'TotalNumFishersLabel
        '
        Me.TotalNumFishersLabel.AutoSize = True
        Me.TotalNumFishersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumFishersLabel.Location = New System.Drawing.Point(183, 204)
        Me.TotalNumFishersLabel.Name = "TotalNumFishersLabel"
        Me.TotalNumFishersLabel.Size = New System.Drawing.Size(96, 16)
        Me.TotalNumFishersLabel.TabIndex = 35
        Me.TotalNumFishersLabel.Text = "Total # Fishers"
        '
        'TotalNumFishersTextBox
        '
        Me.TotalNumFishersTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumFishersTextBox.Location = New System.Drawing.Point(186, 223)
        Me.TotalNumFishersTextBox.Name = "TotalNumFishersTextBox"
        Me.TotalNumFishersTextBox.Size = New System.Drawing.Size(150, 22)
        Me.TotalNumFishersTextBox.TabIndex = 34
        '
        'TotalNumClientsLabel
        '
        Me.TotalNumClientsLabel.AutoSize = True
        Me.TotalNumClientsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumClientsLabel.Location = New System.Drawing.Point(364, 204)
        Me.TotalNumClientsLabel.Name = "TotalNumClientsLabel"
        Me.TotalNumClientsLabel.Size = New System.Drawing.Size(95, 16)
        Me.TotalNumClientsLabel.TabIndex = 37
        Me.TotalNumClientsLabel.Text = "Total # Guides"
        '
        'TotalNumGuidesTextBox
        '
        Me.TotalNumGuidesTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumGuidesTextBox.Location = New System.Drawing.Point(367, 223)
        Me.TotalNumGuidesTextBox.Name = "TotalNumGuidesTextBox"
        Me.TotalNumGuidesTextBox.Size = New System.Drawing.Size(150, 22)
        Me.TotalNumGuidesTextBox.TabIndex = 36
        '
        'TotalNumBoatsLabel
        '
        Me.TotalNumBoatsLabel.AutoSize = True
        Me.TotalNumBoatsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumBoatsLabel.Location = New System.Drawing.Point(2, 259)
        Me.TotalNumBoatsLabel.Name = "TotalNumBoatsLabel"
        Me.TotalNumBoatsLabel.Size = New System.Drawing.Size(87, 16)
        Me.TotalNumBoatsLabel.TabIndex = 39
        Me.TotalNumBoatsLabel.Text = "Total # Boats"
        '
        'TotalNumBoatsTextbox
        '
        Me.TotalNumBoatsTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumBoatsTextbox.Location = New System.Drawing.Point(5, 278)
        Me.TotalNumBoatsTextbox.Name = "TotalNumBoatsTextbox"
        Me.TotalNumBoatsTextbox.Size = New System.Drawing.Size(150, 22)
        Me.TotalNumBoatsTextbox.TabIndex = 37
        '
        'TabletTripForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(523, 429)
        Me.Controls.Add(Me.TotalNumClientsLabel)
        Me.Controls.Add(Me.TotalNumGuidesTextBox)
        Me.Controls.Add(Me.TotalNumFishersLabel)
        Me.Controls.Add(Me.TotalNumFishersTextBox)
        Me.Controls.Add(Me.Location3Label)
        Me.Controls.Add(Me.Location3ComboBox)
        Me.Controls.Add(Me.Location2Label)
        Me.Controls.Add(Me.Location2ComboBox)
        Me.Controls.Add(Me.Location1Label)
        Me.Controls.Add(Me.Location1ComboBox)
        Me.Controls.Add(Me.RecordedByLabel)
        Me.Controls.Add(Me.RecordedByTextBox)
        Me.Controls.Add(Me.PeriodComboBox)
        Me.Controls.Add(Me.PeriodLabel)
        Me.Controls.Add(Me.TripDateDateTimePicker)
        Me.Controls.Add(Me.TripDateLabel)
        Me.Controls.Add(Me.GuideNameLabel)
        Me.Controls.Add(Me.GuideNameComboBox)
        Me.Controls.Add(Me.DateEnteredTimePicker)
        Me.Controls.Add(Me.DateEnteredLabel)
        Me.Controls.Add(Me.CommentsLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.LodgeNameLabel)
        Me.Controls.Add(Me.LodgeNameTextBox)
        Me.Controls.Add(Me.TotalNumBoatsLabel)
        Me.Controls.Add(Me.TotalNumBoatsTextbox)
        Me.Controls.Add(Me.CommentsRichTextBox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(539, 467)
        Me.Name = "TabletTripForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DateEnteredLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CommentsRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents LodgeNameLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DateEnteredTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents GuideNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents TripDateDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents TripDateLabel As System.Windows.Forms.Label
    Friend WithEvents PeriodLabel As System.Windows.Forms.Label
    Friend WithEvents PeriodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RecordedByLabel As System.Windows.Forms.Label
    Friend WithEvents RecordedByTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Location1Label As System.Windows.Forms.Label
    Friend WithEvents Location1ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Location2Label As System.Windows.Forms.Label
    Friend WithEvents Location2ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Location3Label As System.Windows.Forms.Label
    Friend WithEvents Location3ComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TotalNumFishersLabel As System.Windows.Forms.Label
    Friend WithEvents TotalNumFishersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TotalNumClientsLabel As System.Windows.Forms.Label
    Friend WithEvents TotalNumGuidesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TotalNumBoatsLabel As System.Windows.Forms.Label
    Friend WithEvents TotalNumBoatsTextbox As System.Windows.Forms.TextBox
End Class
