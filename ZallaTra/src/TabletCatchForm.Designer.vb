<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabletCatchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabletCatchForm))
        Me.MarkedComboBox = New System.Windows.Forms.ComboBox()
        Me.KeptComboBox = New System.Windows.Forms.ComboBox()
        Me.MarkedLabel = New System.Windows.Forms.Label()
        Me.KeptLabel = New System.Windows.Forms.Label()
        Me.WeightLabel = New System.Windows.Forms.Label()
        Me.WeightTextBox = New System.Windows.Forms.TextBox()
        Me.SpeciesNameComboBox = New System.Windows.Forms.ComboBox()
        Me.SpeciesNameLabel = New System.Windows.Forms.Label()
        Me.LocationLabel = New System.Windows.Forms.Label()
        Me.LocationComboBox = New System.Windows.Forms.ComboBox()
        Me.ClientNameLabel = New System.Windows.Forms.Label()
        Me.ClientNameComboBox = New System.Windows.Forms.ComboBox()
        Me.DateEnteredTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DateEnteredLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.GuideNameLabel = New System.Windows.Forms.Label()
        Me.GuideNameCombobox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WeightTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.DockHandComboBox = New System.Windows.Forms.ComboBox()
        Me.DockHandLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MarkedComboBox
        '
        Me.MarkedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MarkedComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkedComboBox.FormattingEnabled = True
        Me.MarkedComboBox.Location = New System.Drawing.Point(5, 170)
        Me.MarkedComboBox.Name = "MarkedComboBox"
        Me.MarkedComboBox.Size = New System.Drawing.Size(100, 24)
        Me.MarkedComboBox.TabIndex = 86
        '
        'KeptComboBox
        '
        Me.KeptComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KeptComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptComboBox.FormattingEnabled = True
        Me.KeptComboBox.Location = New System.Drawing.Point(5, 117)
        Me.KeptComboBox.Name = "KeptComboBox"
        Me.KeptComboBox.Size = New System.Drawing.Size(100, 24)
        Me.KeptComboBox.TabIndex = 85
        '
        'MarkedLabel
        '
        Me.MarkedLabel.AutoSize = True
        Me.MarkedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkedLabel.Location = New System.Drawing.Point(2, 151)
        Me.MarkedLabel.Name = "MarkedLabel"
        Me.MarkedLabel.Size = New System.Drawing.Size(54, 16)
        Me.MarkedLabel.TabIndex = 84
        Me.MarkedLabel.Text = "Marked"
        '
        'KeptLabel
        '
        Me.KeptLabel.AutoSize = True
        Me.KeptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeptLabel.Location = New System.Drawing.Point(2, 98)
        Me.KeptLabel.Name = "KeptLabel"
        Me.KeptLabel.Size = New System.Drawing.Size(35, 16)
        Me.KeptLabel.TabIndex = 83
        Me.KeptLabel.Text = "Kept"
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(414, 98)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(56, 16)
        Me.WeightLabel.TabIndex = 82
        Me.WeightLabel.Text = "Quantity"
        '
        'WeightTextBox
        '
        Me.WeightTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTextBox.Location = New System.Drawing.Point(417, 117)
        Me.WeightTextBox.Name = "WeightTextBox"
        Me.WeightTextBox.Size = New System.Drawing.Size(75, 22)
        Me.WeightTextBox.TabIndex = 81
        '
        'SpeciesNameComboBox
        '
        Me.SpeciesNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeciesNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameComboBox.FormattingEnabled = True
        Me.SpeciesNameComboBox.Location = New System.Drawing.Point(186, 115)
        Me.SpeciesNameComboBox.Name = "SpeciesNameComboBox"
        Me.SpeciesNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.SpeciesNameComboBox.TabIndex = 80
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(183, 96)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(98, 16)
        Me.SpeciesNameLabel.TabIndex = 79
        Me.SpeciesNameLabel.Text = "Species Name"
        '
        'LocationLabel
        '
        Me.LocationLabel.AutoSize = True
        Me.LocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationLabel.Location = New System.Drawing.Point(183, 151)
        Me.LocationLabel.Name = "LocationLabel"
        Me.LocationLabel.Size = New System.Drawing.Size(59, 16)
        Me.LocationLabel.TabIndex = 78
        Me.LocationLabel.Text = "Location"
        '
        'LocationComboBox
        '
        Me.LocationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LocationComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationComboBox.FormattingEnabled = True
        Me.LocationComboBox.Location = New System.Drawing.Point(186, 170)
        Me.LocationComboBox.Name = "LocationComboBox"
        Me.LocationComboBox.Size = New System.Drawing.Size(150, 24)
        Me.LocationComboBox.TabIndex = 77
        '
        'ClientNameLabel
        '
        Me.ClientNameLabel.AutoSize = True
        Me.ClientNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.ClientNameLabel.Name = "ClientNameLabel"
        Me.ClientNameLabel.Size = New System.Drawing.Size(81, 16)
        Me.ClientNameLabel.TabIndex = 76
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
        Me.ClientNameComboBox.TabIndex = 75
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
        Me.DateEnteredTimePicker.TabIndex = 74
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
        'DateEnteredLabel
        '
        Me.DateEnteredLabel.AutoSize = True
        Me.DateEnteredLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateEnteredLabel.Location = New System.Drawing.Point(183, 43)
        Me.DateEnteredLabel.Name = "DateEnteredLabel"
        Me.DateEnteredLabel.Size = New System.Drawing.Size(87, 16)
        Me.DateEnteredLabel.TabIndex = 71
        Me.DateEnteredLabel.Text = "Date Entered"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(564, 31)
        Me.ToolStrip1.TabIndex = 70
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.GuideNameLabel.TabIndex = 88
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
        Me.GuideNameCombobox.TabIndex = 87
        Me.GuideNameCombobox.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(414, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "Weight Type"
        '
        'WeightTypeComboBox
        '
        Me.WeightTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeightTypeComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTypeComboBox.FormattingEnabled = True
        Me.WeightTypeComboBox.Location = New System.Drawing.Point(417, 170)
        Me.WeightTypeComboBox.Name = "WeightTypeComboBox"
        Me.WeightTypeComboBox.Size = New System.Drawing.Size(77, 24)
        Me.WeightTypeComboBox.TabIndex = 89
        '
        'DockHandComboBox
        '
        Me.DockHandComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DockHandComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DockHandComboBox.FormattingEnabled = True
        Me.DockHandComboBox.Location = New System.Drawing.Point(417, 62)
        Me.DockHandComboBox.Name = "DockHandComboBox"
        Me.DockHandComboBox.Size = New System.Drawing.Size(135, 24)
        Me.DockHandComboBox.TabIndex = 92
        '
        'DockHandLabel
        '
        Me.DockHandLabel.AutoSize = True
        Me.DockHandLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DockHandLabel.Location = New System.Drawing.Point(414, 43)
        Me.DockHandLabel.Name = "DockHandLabel"
        Me.DockHandLabel.Size = New System.Drawing.Size(76, 16)
        Me.DockHandLabel.TabIndex = 91
        Me.DockHandLabel.Text = "Dock Hand"
        '
        'TabletCatchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(564, 195)
        Me.Controls.Add(Me.DockHandComboBox)
        Me.Controls.Add(Me.DockHandLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.WeightTypeComboBox)
        Me.Controls.Add(Me.MarkedComboBox)
        Me.Controls.Add(Me.KeptComboBox)
        Me.Controls.Add(Me.MarkedLabel)
        Me.Controls.Add(Me.KeptLabel)
        Me.Controls.Add(Me.WeightLabel)
        Me.Controls.Add(Me.WeightTextBox)
        Me.Controls.Add(Me.SpeciesNameComboBox)
        Me.Controls.Add(Me.SpeciesNameLabel)
        Me.Controls.Add(Me.LocationLabel)
        Me.Controls.Add(Me.LocationComboBox)
        Me.Controls.Add(Me.ClientNameLabel)
        Me.Controls.Add(Me.ClientNameComboBox)
        Me.Controls.Add(Me.DateEnteredTimePicker)
        Me.Controls.Add(Me.DateEnteredLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GuideNameCombobox)
        Me.Controls.Add(Me.GuideNameLabel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(580, 233)
        Me.Name = "TabletCatchForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MarkedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents KeptComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MarkedLabel As System.Windows.Forms.Label
    Friend WithEvents KeptLabel As System.Windows.Forms.Label
    Friend WithEvents WeightLabel As System.Windows.Forms.Label
    Friend WithEvents WeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SpeciesNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents LocationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ClientNameLabel As System.Windows.Forms.Label
    Friend WithEvents ClientNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DateEnteredTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DateEnteredLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WeightTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DockHandComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DockHandLabel As System.Windows.Forms.Label
End Class
