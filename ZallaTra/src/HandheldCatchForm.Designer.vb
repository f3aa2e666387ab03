<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HandheldCatchForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HandheldCatchForm))
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SpeciesNameComboBox = New System.Windows.Forms.ComboBox
        Me.SpeciesNameLabel = New System.Windows.Forms.Label
        Me.ReleasedComboBox = New System.Windows.Forms.ComboBox
        Me.ReleasedLabel = New System.Windows.Forms.Label
        Me.MarkedComboBox = New System.Windows.Forms.ComboBox
        Me.MarkedLabel = New System.Windows.Forms.Label
        Me.WeightLabel = New System.Windows.Forms.Label
        Me.WeightTextbox = New System.Windows.Forms.TextBox
        Me.LengthLabel = New System.Windows.Forms.Label
        Me.LengthTextbox = New System.Windows.Forms.TextBox
        Me.GirthLabel = New System.Windows.Forms.Label
        Me.GirthTextbox = New System.Windows.Forms.TextBox
        Me.PredatorLabel = New System.Windows.Forms.Label
        Me.PredatorComboBox = New System.Windows.Forms.ComboBox
        Me.PiecesLabel = New System.Windows.Forms.Label
        Me.PiecesTextbox = New System.Windows.Forms.TextBox
        Me.TrapsLabel = New System.Windows.Forms.Label
        Me.TrapsTextbox = New System.Windows.Forms.TextBox
        Me.SoakLabel = New System.Windows.Forms.Label
        Me.SoakTextbox = New System.Windows.Forms.TextBox
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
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
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(540, 31)
        Me.ToolStrip1.TabIndex = 37
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SpeciesNameComboBox
        '
        Me.SpeciesNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeciesNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameComboBox.FormattingEnabled = True
        Me.SpeciesNameComboBox.Location = New System.Drawing.Point(5, 62)
        Me.SpeciesNameComboBox.Name = "SpeciesNameComboBox"
        Me.SpeciesNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.SpeciesNameComboBox.TabIndex = 3
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(98, 16)
        Me.SpeciesNameLabel.TabIndex = 89
        Me.SpeciesNameLabel.Text = "Species Name"
        '
        'ReleasedComboBox
        '
        Me.ReleasedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReleasedComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedComboBox.FormattingEnabled = True
        Me.ReleasedComboBox.Location = New System.Drawing.Point(417, 62)
        Me.ReleasedComboBox.Name = "ReleasedComboBox"
        Me.ReleasedComboBox.Size = New System.Drawing.Size(100, 24)
        Me.ReleasedComboBox.TabIndex = 5
        '
        'ReleasedLabel
        '
        Me.ReleasedLabel.AutoSize = True
        Me.ReleasedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReleasedLabel.Location = New System.Drawing.Point(414, 43)
        Me.ReleasedLabel.Name = "ReleasedLabel"
        Me.ReleasedLabel.Size = New System.Drawing.Size(68, 16)
        Me.ReleasedLabel.TabIndex = 91
        Me.ReleasedLabel.Text = "Released"
        '
        'MarkedComboBox
        '
        Me.MarkedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MarkedComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkedComboBox.FormattingEnabled = True
        Me.MarkedComboBox.Location = New System.Drawing.Point(5, 117)
        Me.MarkedComboBox.Name = "MarkedComboBox"
        Me.MarkedComboBox.Size = New System.Drawing.Size(100, 24)
        Me.MarkedComboBox.TabIndex = 6
        '
        'MarkedLabel
        '
        Me.MarkedLabel.AutoSize = True
        Me.MarkedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkedLabel.Location = New System.Drawing.Point(2, 98)
        Me.MarkedLabel.Name = "MarkedLabel"
        Me.MarkedLabel.Size = New System.Drawing.Size(54, 16)
        Me.MarkedLabel.TabIndex = 93
        Me.MarkedLabel.Text = "Marked"
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(183, 43)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(50, 16)
        Me.WeightLabel.TabIndex = 96
        Me.WeightLabel.Text = "Weight"
        '
        'WeightTextbox
        '
        Me.WeightTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightTextbox.Location = New System.Drawing.Point(186, 62)
        Me.WeightTextbox.Name = "WeightTextbox"
        Me.WeightTextbox.Size = New System.Drawing.Size(100, 22)
        Me.WeightTextbox.TabIndex = 4
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthLabel.Location = New System.Drawing.Point(183, 98)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(48, 16)
        Me.LengthLabel.TabIndex = 98
        Me.LengthLabel.Text = "Length"
        '
        'LengthTextbox
        '
        Me.LengthTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthTextbox.Location = New System.Drawing.Point(186, 117)
        Me.LengthTextbox.Name = "LengthTextbox"
        Me.LengthTextbox.Size = New System.Drawing.Size(100, 22)
        Me.LengthTextbox.TabIndex = 7
        '
        'GirthLabel
        '
        Me.GirthLabel.AutoSize = True
        Me.GirthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GirthLabel.Location = New System.Drawing.Point(414, 98)
        Me.GirthLabel.Name = "GirthLabel"
        Me.GirthLabel.Size = New System.Drawing.Size(35, 16)
        Me.GirthLabel.TabIndex = 100
        Me.GirthLabel.Text = "Girth"
        '
        'GirthTextbox
        '
        Me.GirthTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GirthTextbox.Location = New System.Drawing.Point(417, 117)
        Me.GirthTextbox.Name = "GirthTextbox"
        Me.GirthTextbox.Size = New System.Drawing.Size(100, 22)
        Me.GirthTextbox.TabIndex = 8
        '
        'PredatorLabel
        '
        Me.PredatorLabel.AutoSize = True
        Me.PredatorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PredatorLabel.Location = New System.Drawing.Point(183, 153)
        Me.PredatorLabel.Name = "PredatorLabel"
        Me.PredatorLabel.Size = New System.Drawing.Size(60, 16)
        Me.PredatorLabel.TabIndex = 102
        Me.PredatorLabel.Text = "Predator"
        '
        'PredatorComboBox
        '
        Me.PredatorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PredatorComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PredatorComboBox.FormattingEnabled = True
        Me.PredatorComboBox.Location = New System.Drawing.Point(186, 172)
        Me.PredatorComboBox.Name = "PredatorComboBox"
        Me.PredatorComboBox.Size = New System.Drawing.Size(100, 24)
        Me.PredatorComboBox.TabIndex = 10
        '
        'PiecesLabel
        '
        Me.PiecesLabel.AutoSize = True
        Me.PiecesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PiecesLabel.Location = New System.Drawing.Point(2, 153)
        Me.PiecesLabel.Name = "PiecesLabel"
        Me.PiecesLabel.Size = New System.Drawing.Size(50, 16)
        Me.PiecesLabel.TabIndex = 105
        Me.PiecesLabel.Text = "Pieces"
        '
        'PiecesTextbox
        '
        Me.PiecesTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PiecesTextbox.Location = New System.Drawing.Point(5, 172)
        Me.PiecesTextbox.Name = "PiecesTextbox"
        Me.PiecesTextbox.Size = New System.Drawing.Size(100, 22)
        Me.PiecesTextbox.TabIndex = 9
        '
        'TrapsLabel
        '
        Me.TrapsLabel.AutoSize = True
        Me.TrapsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrapsLabel.Location = New System.Drawing.Point(2, 206)
        Me.TrapsLabel.Name = "TrapsLabel"
        Me.TrapsLabel.Size = New System.Drawing.Size(44, 16)
        Me.TrapsLabel.TabIndex = 113
        Me.TrapsLabel.Text = "Traps"
        '
        'TrapsTextbox
        '
        Me.TrapsTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrapsTextbox.Location = New System.Drawing.Point(5, 225)
        Me.TrapsTextbox.Name = "TrapsTextbox"
        Me.TrapsTextbox.Size = New System.Drawing.Size(100, 22)
        Me.TrapsTextbox.TabIndex = 12
        '
        'SoakLabel
        '
        Me.SoakLabel.AutoSize = True
        Me.SoakLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoakLabel.Location = New System.Drawing.Point(414, 153)
        Me.SoakLabel.Name = "SoakLabel"
        Me.SoakLabel.Size = New System.Drawing.Size(40, 16)
        Me.SoakLabel.TabIndex = 115
        Me.SoakLabel.Text = "Soak"
        '
        'SoakTextbox
        '
        Me.SoakTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SoakTextbox.Location = New System.Drawing.Point(417, 172)
        Me.SoakTextbox.Name = "SoakTextbox"
        Me.SoakTextbox.Size = New System.Drawing.Size(100, 22)
        Me.SoakTextbox.TabIndex = 11
        '
        'HandheldCatchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(540, 255)
        Me.Controls.Add(Me.SoakLabel)
        Me.Controls.Add(Me.SoakTextbox)
        Me.Controls.Add(Me.TrapsLabel)
        Me.Controls.Add(Me.TrapsTextbox)
        Me.Controls.Add(Me.PiecesLabel)
        Me.Controls.Add(Me.PiecesTextbox)
        Me.Controls.Add(Me.PredatorComboBox)
        Me.Controls.Add(Me.PredatorLabel)
        Me.Controls.Add(Me.GirthLabel)
        Me.Controls.Add(Me.GirthTextbox)
        Me.Controls.Add(Me.LengthLabel)
        Me.Controls.Add(Me.LengthTextbox)
        Me.Controls.Add(Me.WeightLabel)
        Me.Controls.Add(Me.WeightTextbox)
        Me.Controls.Add(Me.MarkedComboBox)
        Me.Controls.Add(Me.MarkedLabel)
        Me.Controls.Add(Me.ReleasedComboBox)
        Me.Controls.Add(Me.ReleasedLabel)
        Me.Controls.Add(Me.SpeciesNameComboBox)
        Me.Controls.Add(Me.SpeciesNameLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(556, 293)
        Me.Name = "HandheldCatchForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SpeciesNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents ReleasedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ReleasedLabel As System.Windows.Forms.Label
    Friend WithEvents MarkedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MarkedLabel As System.Windows.Forms.Label
    Friend WithEvents WeightLabel As System.Windows.Forms.Label
    Friend WithEvents WeightTextbox As System.Windows.Forms.TextBox
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextbox As System.Windows.Forms.TextBox
    Friend WithEvents GirthLabel As System.Windows.Forms.Label
    Friend WithEvents GirthTextbox As System.Windows.Forms.TextBox
    Friend WithEvents PredatorLabel As System.Windows.Forms.Label
    Friend WithEvents PredatorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PiecesLabel As System.Windows.Forms.Label
    Friend WithEvents PiecesTextbox As System.Windows.Forms.TextBox
    Friend WithEvents TrapsLabel As System.Windows.Forms.Label
    Friend WithEvents TrapsTextbox As System.Windows.Forms.TextBox
    Friend WithEvents SoakLabel As System.Windows.Forms.Label
    Friend WithEvents SoakTextbox As System.Windows.Forms.TextBox
End Class
