<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabletBioDataForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabletBioDataForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ForkLengthUnitLabel = New System.Windows.Forms.Label
        Me.ForkLengthUnitComboBox = New System.Windows.Forms.ComboBox
        Me.SexComboBox = New System.Windows.Forms.ComboBox
        Me.SexLabel = New System.Windows.Forms.Label
        Me.ForkLengthLabel = New System.Windows.Forms.Label
        Me.ForkLengthTextbox = New System.Windows.Forms.TextBox
        Me.SpeciesNameComboBox = New System.Windows.Forms.ComboBox
        Me.SpeciesNameLabel = New System.Windows.Forms.Label
        Me.HeadTagNumberLabel = New System.Windows.Forms.Label
        Me.WeighUnitLabel = New System.Windows.Forms.Label
        Me.WeightUnitCombobox = New System.Windows.Forms.ComboBox
        Me.WeightLabel = New System.Windows.Forms.Label
        Me.WeightTextbox = New System.Windows.Forms.TextBox
        Me.HeadTagNumberTextbox = New System.Windows.Forms.TextBox
        Me.AdiposeFinLabel = New System.Windows.Forms.Label
        Me.AdiposeFinCombobox = New System.Windows.Forms.ComboBox
        Me.DNANumberTextbox = New System.Windows.Forms.TextBox
        Me.DNANumberLabel = New System.Windows.Forms.Label
        Me.ScaleBookNumberTextbox = New System.Windows.Forms.TextBox
        Me.ScaleBookNumberLabel = New System.Windows.Forms.Label
        Me.ScaleNumberTextbox = New System.Windows.Forms.TextBox
        Me.ScaleNumberLabel = New System.Windows.Forms.Label
        Me.FleshColorTextBox = New System.Windows.Forms.TextBox
        Me.FleshColorLabel = New System.Windows.Forms.Label
        Me.OtolithTextBox = New System.Windows.Forms.TextBox
        Me.OtolithLabel = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(588, 31)
        Me.ToolStrip1.TabIndex = 71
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
        'ForkLengthUnitLabel
        '
        Me.ForkLengthUnitLabel.AutoSize = True
        Me.ForkLengthUnitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthUnitLabel.Location = New System.Drawing.Point(277, 45)
        Me.ForkLengthUnitLabel.Name = "ForkLengthUnitLabel"
        Me.ForkLengthUnitLabel.Size = New System.Drawing.Size(104, 16)
        Me.ForkLengthUnitLabel.TabIndex = 110
        Me.ForkLengthUnitLabel.Text = "Fork Length Unit"
        '
        'ForkLengthUnitComboBox
        '
        Me.ForkLengthUnitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ForkLengthUnitComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthUnitComboBox.FormattingEnabled = True
        Me.ForkLengthUnitComboBox.Location = New System.Drawing.Point(280, 64)
        Me.ForkLengthUnitComboBox.Name = "ForkLengthUnitComboBox"
        Me.ForkLengthUnitComboBox.Size = New System.Drawing.Size(77, 24)
        Me.ForkLengthUnitComboBox.TabIndex = 102
        '
        'SexComboBox
        '
        Me.SexComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SexComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SexComboBox.FormattingEnabled = True
        Me.SexComboBox.Location = New System.Drawing.Point(5, 117)
        Me.SexComboBox.Name = "SexComboBox"
        Me.SexComboBox.Size = New System.Drawing.Size(100, 24)
        Me.SexComboBox.TabIndex = 105
        '
        'SexLabel
        '
        Me.SexLabel.AutoSize = True
        Me.SexLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SexLabel.Location = New System.Drawing.Point(2, 98)
        Me.SexLabel.Name = "SexLabel"
        Me.SexLabel.Size = New System.Drawing.Size(31, 16)
        Me.SexLabel.TabIndex = 104
        Me.SexLabel.Text = "Sex"
        '
        'ForkLengthLabel
        '
        Me.ForkLengthLabel.AutoSize = True
        Me.ForkLengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthLabel.Location = New System.Drawing.Point(177, 45)
        Me.ForkLengthLabel.Name = "ForkLengthLabel"
        Me.ForkLengthLabel.Size = New System.Drawing.Size(78, 16)
        Me.ForkLengthLabel.TabIndex = 102
        Me.ForkLengthLabel.Text = "Fork Length"
        '
        'ForkLengthTextbox
        '
        Me.ForkLengthTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthTextbox.Location = New System.Drawing.Point(180, 64)
        Me.ForkLengthTextbox.Name = "ForkLengthTextbox"
        Me.ForkLengthTextbox.Size = New System.Drawing.Size(75, 22)
        Me.ForkLengthTextbox.TabIndex = 101
        '
        'SpeciesNameComboBox
        '
        Me.SpeciesNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeciesNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameComboBox.FormattingEnabled = True
        Me.SpeciesNameComboBox.Location = New System.Drawing.Point(5, 62)
        Me.SpeciesNameComboBox.Name = "SpeciesNameComboBox"
        Me.SpeciesNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.SpeciesNameComboBox.TabIndex = 100
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(98, 16)
        Me.SpeciesNameLabel.TabIndex = 99
        Me.SpeciesNameLabel.Text = "Species Name"
        '
        'HeadTagNumberLabel
        '
        Me.HeadTagNumberLabel.AutoSize = True
        Me.HeadTagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadTagNumberLabel.Location = New System.Drawing.Point(183, 98)
        Me.HeadTagNumberLabel.Name = "HeadTagNumberLabel"
        Me.HeadTagNumberLabel.Size = New System.Drawing.Size(80, 16)
        Me.HeadTagNumberLabel.TabIndex = 98
        Me.HeadTagNumberLabel.Text = "Head Tag #"
        '
        'WeighUnitLabel
        '
        Me.WeighUnitLabel.AutoSize = True
        Me.WeighUnitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeighUnitLabel.Location = New System.Drawing.Point(503, 45)
        Me.WeighUnitLabel.Name = "WeighUnitLabel"
        Me.WeighUnitLabel.Size = New System.Drawing.Size(76, 16)
        Me.WeighUnitLabel.TabIndex = 114
        Me.WeighUnitLabel.Text = "Weight Unit"
        '
        'WeightUnitCombobox
        '
        Me.WeightUnitCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeightUnitCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightUnitCombobox.FormattingEnabled = True
        Me.WeightUnitCombobox.Location = New System.Drawing.Point(506, 64)
        Me.WeightUnitCombobox.Name = "WeightUnitCombobox"
        Me.WeightUnitCombobox.Size = New System.Drawing.Size(77, 24)
        Me.WeightUnitCombobox.TabIndex = 104
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(403, 45)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(50, 16)
        Me.WeightLabel.TabIndex = 112
        Me.WeightLabel.Text = "Weight"
        '
        'WeightTextbox
        '
        Me.WeightTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTextbox.Location = New System.Drawing.Point(406, 64)
        Me.WeightTextbox.Name = "WeightTextbox"
        Me.WeightTextbox.Size = New System.Drawing.Size(75, 22)
        Me.WeightTextbox.TabIndex = 103
        '
        'HeadTagNumberTextbox
        '
        Me.HeadTagNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadTagNumberTextbox.Location = New System.Drawing.Point(186, 117)
        Me.HeadTagNumberTextbox.Name = "HeadTagNumberTextbox"
        Me.HeadTagNumberTextbox.Size = New System.Drawing.Size(75, 22)
        Me.HeadTagNumberTextbox.TabIndex = 106
        '
        'AdiposeFinLabel
        '
        Me.AdiposeFinLabel.AutoSize = True
        Me.AdiposeFinLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdiposeFinLabel.Location = New System.Drawing.Point(277, 98)
        Me.AdiposeFinLabel.Name = "AdiposeFinLabel"
        Me.AdiposeFinLabel.Size = New System.Drawing.Size(80, 16)
        Me.AdiposeFinLabel.TabIndex = 117
        Me.AdiposeFinLabel.Text = "Adipose Fin"
        '
        'AdiposeFinCombobox
        '
        Me.AdiposeFinCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AdiposeFinCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdiposeFinCombobox.FormattingEnabled = True
        Me.AdiposeFinCombobox.Location = New System.Drawing.Point(280, 117)
        Me.AdiposeFinCombobox.Name = "AdiposeFinCombobox"
        Me.AdiposeFinCombobox.Size = New System.Drawing.Size(77, 24)
        Me.AdiposeFinCombobox.TabIndex = 107
        '
        'DNANumberTextbox
        '
        Me.DNANumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DNANumberTextbox.Location = New System.Drawing.Point(406, 117)
        Me.DNANumberTextbox.Name = "DNANumberTextbox"
        Me.DNANumberTextbox.Size = New System.Drawing.Size(75, 22)
        Me.DNANumberTextbox.TabIndex = 108
        '
        'DNANumberLabel
        '
        Me.DNANumberLabel.AutoSize = True
        Me.DNANumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DNANumberLabel.Location = New System.Drawing.Point(403, 98)
        Me.DNANumberLabel.Name = "DNANumberLabel"
        Me.DNANumberLabel.Size = New System.Drawing.Size(47, 16)
        Me.DNANumberLabel.TabIndex = 118
        Me.DNANumberLabel.Text = "DNA #"
        '
        'ScaleBookNumberTextbox
        '
        Me.ScaleBookNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleBookNumberTextbox.Location = New System.Drawing.Point(506, 117)
        Me.ScaleBookNumberTextbox.Name = "ScaleBookNumberTextbox"
        Me.ScaleBookNumberTextbox.Size = New System.Drawing.Size(75, 22)
        Me.ScaleBookNumberTextbox.TabIndex = 109
        '
        'ScaleBookNumberLabel
        '
        Me.ScaleBookNumberLabel.AutoSize = True
        Me.ScaleBookNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleBookNumberLabel.Location = New System.Drawing.Point(503, 98)
        Me.ScaleBookNumberLabel.Name = "ScaleBookNumberLabel"
        Me.ScaleBookNumberLabel.Size = New System.Drawing.Size(88, 16)
        Me.ScaleBookNumberLabel.TabIndex = 120
        Me.ScaleBookNumberLabel.Text = "Scale Book #"
        '
        'ScaleNumberTextbox
        '
        Me.ScaleNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleNumberTextbox.Location = New System.Drawing.Point(8, 172)
        Me.ScaleNumberTextbox.Name = "ScaleNumberTextbox"
        Me.ScaleNumberTextbox.Size = New System.Drawing.Size(75, 22)
        Me.ScaleNumberTextbox.TabIndex = 110
        '
        'ScaleNumberLabel
        '
        Me.ScaleNumberLabel.AutoSize = True
        Me.ScaleNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleNumberLabel.Location = New System.Drawing.Point(5, 153)
        Me.ScaleNumberLabel.Name = "ScaleNumberLabel"
        Me.ScaleNumberLabel.Size = New System.Drawing.Size(53, 16)
        Me.ScaleNumberLabel.TabIndex = 122
        Me.ScaleNumberLabel.Text = "Scale #"
        '
        'FleshColorTextBox
        '
        Me.FleshColorTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FleshColorTextBox.Location = New System.Drawing.Point(186, 172)
        Me.FleshColorTextBox.MaxLength = 32
        Me.FleshColorTextBox.Name = "FleshColorTextBox"
        Me.FleshColorTextBox.Size = New System.Drawing.Size(171, 22)
        Me.FleshColorTextBox.TabIndex = 111
        '
        'FleshColorLabel
        '
        Me.FleshColorLabel.AutoSize = True
        Me.FleshColorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FleshColorLabel.Location = New System.Drawing.Point(183, 153)
        Me.FleshColorLabel.Name = "FleshColorLabel"
        Me.FleshColorLabel.Size = New System.Drawing.Size(76, 16)
        Me.FleshColorLabel.TabIndex = 124
        Me.FleshColorLabel.Text = "Flesh Color"
        '
        'OtolithTextBox
        '
        Me.OtolithTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtolithTextBox.Location = New System.Drawing.Point(406, 172)
        Me.OtolithTextBox.MaxLength = 16
        Me.OtolithTextBox.Name = "OtolithTextBox"
        Me.OtolithTextBox.Size = New System.Drawing.Size(171, 22)
        Me.OtolithTextBox.TabIndex = 112
        '
        'OtolithLabel
        '
        Me.OtolithLabel.AutoSize = True
        Me.OtolithLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtolithLabel.Location = New System.Drawing.Point(403, 153)
        Me.OtolithLabel.Name = "OtolithLabel"
        Me.OtolithLabel.Size = New System.Drawing.Size(45, 16)
        Me.OtolithLabel.TabIndex = 126
        Me.OtolithLabel.Text = "Otolith"
        '
        'TabletBioDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(588, 195)
        Me.Controls.Add(Me.OtolithTextBox)
        Me.Controls.Add(Me.OtolithLabel)
        Me.Controls.Add(Me.FleshColorTextBox)
        Me.Controls.Add(Me.FleshColorLabel)
        Me.Controls.Add(Me.ScaleNumberTextbox)
        Me.Controls.Add(Me.ScaleNumberLabel)
        Me.Controls.Add(Me.ScaleBookNumberTextbox)
        Me.Controls.Add(Me.ScaleBookNumberLabel)
        Me.Controls.Add(Me.DNANumberTextbox)
        Me.Controls.Add(Me.DNANumberLabel)
        Me.Controls.Add(Me.AdiposeFinLabel)
        Me.Controls.Add(Me.AdiposeFinCombobox)
        Me.Controls.Add(Me.HeadTagNumberTextbox)
        Me.Controls.Add(Me.WeighUnitLabel)
        Me.Controls.Add(Me.WeightUnitCombobox)
        Me.Controls.Add(Me.WeightLabel)
        Me.Controls.Add(Me.WeightTextbox)
        Me.Controls.Add(Me.ForkLengthUnitLabel)
        Me.Controls.Add(Me.ForkLengthUnitComboBox)
        Me.Controls.Add(Me.SexComboBox)
        Me.Controls.Add(Me.SexLabel)
        Me.Controls.Add(Me.ForkLengthLabel)
        Me.Controls.Add(Me.ForkLengthTextbox)
        Me.Controls.Add(Me.SpeciesNameComboBox)
        Me.Controls.Add(Me.SpeciesNameLabel)
        Me.Controls.Add(Me.HeadTagNumberLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(604, 234)
        Me.Name = "TabletBioDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Bio Data"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ForkLengthUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ForkLengthUnitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SexComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SexLabel As System.Windows.Forms.Label
    Friend WithEvents ForkLengthLabel As System.Windows.Forms.Label
    Friend WithEvents ForkLengthTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SpeciesNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents HeadTagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents WeighUnitLabel As System.Windows.Forms.Label
    Friend WithEvents WeightUnitCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents WeightLabel As System.Windows.Forms.Label
    Friend WithEvents WeightTextbox As System.Windows.Forms.TextBox
    Friend WithEvents HeadTagNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents AdiposeFinLabel As System.Windows.Forms.Label
    Friend WithEvents AdiposeFinCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents DNANumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents DNANumberLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleBookNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleBookNumberLabel As System.Windows.Forms.Label
    Friend WithEvents ScaleNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ScaleNumberLabel As System.Windows.Forms.Label
    Friend WithEvents FleshColorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FleshColorLabel As System.Windows.Forms.Label
    Friend WithEvents OtolithTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OtolithLabel As System.Windows.Forms.Label
End Class
