<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabletReleaseForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabletReleaseForm))
        Me.DateEnteredTimePicker = New System.Windows.Forms.DateTimePicker
        Me.DateEnteredLabel = New System.Windows.Forms.Label
        Me.QuantityLabel = New System.Windows.Forms.Label
        Me.QuantityTextbox = New System.Windows.Forms.TextBox
        Me.SpeciesNameComboBox = New System.Windows.Forms.ComboBox
        Me.SpeciesNameLabel = New System.Windows.Forms.Label
        Me.ClientNameLabel = New System.Windows.Forms.Label
        Me.ClientNameComboBox = New System.Windows.Forms.ComboBox
        Me.LocationLabel = New System.Windows.Forms.Label
        Me.LocationComboBox = New System.Windows.Forms.ComboBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.GuideNameLabel = New System.Windows.Forms.Label
        Me.GuideNameCombobox = New System.Windows.Forms.ComboBox
        Me.WeightTypeComBoBox = New System.Windows.Forms.ComboBox
        Me.WeightTypeLabel = New System.Windows.Forms.Label
        Me.DockHandComboBox = New System.Windows.Forms.ComboBox
        Me.DockHandLabel = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DateEnteredTimePicker
        '
        Me.DateEnteredTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.DateEnteredTimePicker.Enabled = False
        Me.DateEnteredTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateEnteredTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateEnteredTimePicker.Location = New System.Drawing.Point(186, 62)
        Me.DateEnteredTimePicker.Name = "DateEnteredTimePicker"
        Me.DateEnteredTimePicker.Size = New System.Drawing.Size(150, 22)
        Me.DateEnteredTimePicker.TabIndex = 80
        '
        'DateEnteredLabel
        '
        Me.DateEnteredLabel.AutoSize = True
        Me.DateEnteredLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateEnteredLabel.Location = New System.Drawing.Point(183, 43)
        Me.DateEnteredLabel.Name = "DateEnteredLabel"
        Me.DateEnteredLabel.Size = New System.Drawing.Size(87, 16)
        Me.DateEnteredLabel.TabIndex = 77
        Me.DateEnteredLabel.Text = "Date Entered"
        '
        'QuantityLabel
        '
        Me.QuantityLabel.AutoSize = True
        Me.QuantityLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantityLabel.Location = New System.Drawing.Point(477, 96)
        Me.QuantityLabel.Name = "QuantityLabel"
        Me.QuantityLabel.Size = New System.Drawing.Size(56, 16)
        Me.QuantityLabel.TabIndex = 88
        Me.QuantityLabel.Text = "Quantity"
        '
        'QuantityTextbox
        '
        Me.QuantityTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuantityTextbox.Location = New System.Drawing.Point(479, 115)
        Me.QuantityTextbox.Name = "QuantityTextbox"
        Me.QuantityTextbox.Size = New System.Drawing.Size(75, 22)
        Me.QuantityTextbox.TabIndex = 87
        '
        'SpeciesNameComboBox
        '
        Me.SpeciesNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeciesNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameComboBox.FormattingEnabled = True
        Me.SpeciesNameComboBox.Location = New System.Drawing.Point(186, 115)
        Me.SpeciesNameComboBox.Name = "SpeciesNameComboBox"
        Me.SpeciesNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.SpeciesNameComboBox.TabIndex = 86
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(183, 96)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(98, 16)
        Me.SpeciesNameLabel.TabIndex = 85
        Me.SpeciesNameLabel.Text = "Species Name"
        '
        'ClientNameLabel
        '
        Me.ClientNameLabel.AutoSize = True
        Me.ClientNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.ClientNameLabel.Name = "ClientNameLabel"
        Me.ClientNameLabel.Size = New System.Drawing.Size(81, 16)
        Me.ClientNameLabel.TabIndex = 84
        Me.ClientNameLabel.Text = "Client Name"
        '
        'ClientNameComboBox
        '
        Me.ClientNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ClientNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientNameComboBox.FormattingEnabled = True
        Me.ClientNameComboBox.Location = New System.Drawing.Point(5, 62)
        Me.ClientNameComboBox.Name = "ClientNameComboBox"
        Me.ClientNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.ClientNameComboBox.TabIndex = 83
        '
        'LocationLabel
        '
        Me.LocationLabel.AutoSize = True
        Me.LocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationLabel.Location = New System.Drawing.Point(2, 98)
        Me.LocationLabel.Name = "LocationLabel"
        Me.LocationLabel.Size = New System.Drawing.Size(59, 16)
        Me.LocationLabel.TabIndex = 90
        Me.LocationLabel.Text = "Location"
        '
        'LocationComboBox
        '
        Me.LocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LocationComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationComboBox.FormattingEnabled = True
        Me.LocationComboBox.Location = New System.Drawing.Point(5, 117)
        Me.LocationComboBox.Name = "LocationComboBox"
        Me.LocationComboBox.Size = New System.Drawing.Size(150, 24)
        Me.LocationComboBox.TabIndex = 89
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(564, 31)
        Me.ToolStrip1.TabIndex = 91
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
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.GuideNameLabel.TabIndex = 93
        Me.GuideNameLabel.Text = "Guide Name"
        Me.GuideNameLabel.Visible = False
        '
        'GuideNameCombobox
        '
        Me.GuideNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameCombobox.FormattingEnabled = True
        Me.GuideNameCombobox.Location = New System.Drawing.Point(5, 62)
        Me.GuideNameCombobox.Name = "GuideNameCombobox"
        Me.GuideNameCombobox.Size = New System.Drawing.Size(150, 24)
        Me.GuideNameCombobox.TabIndex = 92
        Me.GuideNameCombobox.Visible = False
        '
        'WeightTypeComBoBox
        '
        Me.WeightTypeComBoBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeightTypeComBoBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTypeComBoBox.FormattingEnabled = True
        Me.WeightTypeComBoBox.Location = New System.Drawing.Point(367, 115)
        Me.WeightTypeComBoBox.Name = "WeightTypeComBoBox"
        Me.WeightTypeComBoBox.Size = New System.Drawing.Size(81, 24)
        Me.WeightTypeComBoBox.TabIndex = 95
        '
        'WeightTypeLabel
        '
        Me.WeightTypeLabel.AutoSize = True
        Me.WeightTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTypeLabel.Location = New System.Drawing.Point(365, 96)
        Me.WeightTypeLabel.Name = "WeightTypeLabel"
        Me.WeightTypeLabel.Size = New System.Drawing.Size(85, 16)
        Me.WeightTypeLabel.TabIndex = 94
        Me.WeightTypeLabel.Text = "Weight Type"
        '
        'DockHandComboBox
        '
        Me.DockHandComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DockHandComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DockHandComboBox.FormattingEnabled = True
        Me.DockHandComboBox.Location = New System.Drawing.Point(367, 62)
        Me.DockHandComboBox.Name = "DockHandComboBox"
        Me.DockHandComboBox.Size = New System.Drawing.Size(135, 24)
        Me.DockHandComboBox.TabIndex = 97
        '
        'DockHandLabel
        '
        Me.DockHandLabel.AutoSize = True
        Me.DockHandLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DockHandLabel.Location = New System.Drawing.Point(364, 43)
        Me.DockHandLabel.Name = "DockHandLabel"
        Me.DockHandLabel.Size = New System.Drawing.Size(76, 16)
        Me.DockHandLabel.TabIndex = 96
        Me.DockHandLabel.Text = "Dock Hand"
        '
        'TabletReleaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(564, 145)
        Me.Controls.Add(Me.DockHandComboBox)
        Me.Controls.Add(Me.DockHandLabel)
        Me.Controls.Add(Me.WeightTypeComBoBox)
        Me.Controls.Add(Me.WeightTypeLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.LocationLabel)
        Me.Controls.Add(Me.LocationComboBox)
        Me.Controls.Add(Me.QuantityLabel)
        Me.Controls.Add(Me.QuantityTextbox)
        Me.Controls.Add(Me.SpeciesNameComboBox)
        Me.Controls.Add(Me.SpeciesNameLabel)
        Me.Controls.Add(Me.ClientNameLabel)
        Me.Controls.Add(Me.ClientNameComboBox)
        Me.Controls.Add(Me.DateEnteredTimePicker)
        Me.Controls.Add(Me.DateEnteredLabel)
        Me.Controls.Add(Me.GuideNameCombobox)
        Me.Controls.Add(Me.GuideNameLabel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(580, 233)
        Me.Name = "TabletReleaseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DateEnteredTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateEnteredLabel As System.Windows.Forms.Label
    Friend WithEvents QuantityLabel As System.Windows.Forms.Label
    Friend WithEvents QuantityTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SpeciesNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents ClientNameLabel As System.Windows.Forms.Label
    Friend WithEvents ClientNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents LocationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents WeightTypeComBoBox As System.Windows.Forms.ComboBox
    Friend WithEvents WeightTypeLabel As System.Windows.Forms.Label
    Friend WithEvents DockHandComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DockHandLabel As System.Windows.Forms.Label
End Class
