<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DockSideBioDataForm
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.BiologicalDataDataGridView = New System.Windows.Forms.DataGridView()
        Me.ScaleBookNumberLabel = New System.Windows.Forms.Label()
        Me.DNANumberLabel = New System.Windows.Forms.Label()
        Me.AdiposeFINLabel = New System.Windows.Forms.Label()
        Me.HeadTagNumberLabel = New System.Windows.Forms.Label()
        Me.SexLabel = New System.Windows.Forms.Label()
        Me.WeightLabel = New System.Windows.Forms.Label()
        Me.ForkLengthLabel = New System.Windows.Forms.Label()
        Me.SpeciesNameLabel = New System.Windows.Forms.Label()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.BioDataGroupBox = New System.Windows.Forms.GroupBox()
        Me.ScaleNumberLabel = New System.Windows.Forms.Label()
        Me.FleshColorLabel = New System.Windows.Forms.Label()
        Me.OtolithLabel = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.HeadTagNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AdiposeFIN = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DNANumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ScaleBookNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ScaleNumberTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FleshColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Otolith = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NumberPadControl1 = New ZallaTra.NumberPadControl()
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BioDataGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'BiologicalDataDataGridView
        '
        Me.BiologicalDataDataGridView.AllowUserToAddRows = False
        Me.BiologicalDataDataGridView.AllowUserToDeleteRows = False
        Me.BiologicalDataDataGridView.AllowUserToResizeColumns = False
        Me.BiologicalDataDataGridView.AllowUserToResizeRows = False
        Me.BiologicalDataDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.BiologicalDataDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.BiologicalDataDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.BiologicalDataDataGridView.ColumnHeadersHeight = 4
        Me.BiologicalDataDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.BiologicalDataDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.HeadTagNumber, Me.AdiposeFIN, Me.DNANumber, Me.ScaleBookNumber, Me.ScaleNumberTextBoxColumn, Me.FleshColor, Me.Otolith})
        Me.BiologicalDataDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.BiologicalDataDataGridView.GridColor = System.Drawing.Color.Black
        Me.BiologicalDataDataGridView.Location = New System.Drawing.Point(7, 66)
        Me.BiologicalDataDataGridView.MultiSelect = False
        Me.BiologicalDataDataGridView.Name = "BiologicalDataDataGridView"
        Me.BiologicalDataDataGridView.RowHeadersWidth = 4
        Me.BiologicalDataDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!)
        Me.BiologicalDataDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.BiologicalDataDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.BiologicalDataDataGridView.Size = New System.Drawing.Size(790, 256)
        Me.BiologicalDataDataGridView.TabIndex = 24
        '
        'ScaleBookNumberLabel
        '
        Me.ScaleBookNumberLabel.AutoSize = True
        Me.ScaleBookNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleBookNumberLabel.Location = New System.Drawing.Point(528, 33)
        Me.ScaleBookNumberLabel.Name = "ScaleBookNumberLabel"
        Me.ScaleBookNumberLabel.Size = New System.Drawing.Size(50, 32)
        Me.ScaleBookNumberLabel.TabIndex = 120
        Me.ScaleBookNumberLabel.Text = "Scale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Book #"
        '
        'DNANumberLabel
        '
        Me.DNANumberLabel.AutoSize = True
        Me.DNANumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DNANumberLabel.Location = New System.Drawing.Point(464, 49)
        Me.DNANumberLabel.Name = "DNANumberLabel"
        Me.DNANumberLabel.Size = New System.Drawing.Size(47, 16)
        Me.DNANumberLabel.TabIndex = 119
        Me.DNANumberLabel.Text = "DNA #"
        '
        'AdiposeFINLabel
        '
        Me.AdiposeFINLabel.AutoSize = True
        Me.AdiposeFINLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdiposeFINLabel.Location = New System.Drawing.Point(414, 49)
        Me.AdiposeFINLabel.Name = "AdiposeFINLabel"
        Me.AdiposeFINLabel.Size = New System.Drawing.Size(49, 16)
        Me.AdiposeFINLabel.TabIndex = 118
        Me.AdiposeFINLabel.Text = "Adi Fin"
        '
        'HeadTagNumberLabel
        '
        Me.HeadTagNumberLabel.AutoSize = True
        Me.HeadTagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadTagNumberLabel.Location = New System.Drawing.Point(340, 33)
        Me.HeadTagNumberLabel.Name = "HeadTagNumberLabel"
        Me.HeadTagNumberLabel.Size = New System.Drawing.Size(43, 32)
        Me.HeadTagNumberLabel.TabIndex = 117
        Me.HeadTagNumberLabel.Text = "Head" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tag #"
        '
        'SexLabel
        '
        Me.SexLabel.AutoSize = True
        Me.SexLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SexLabel.Location = New System.Drawing.Point(300, 49)
        Me.SexLabel.Name = "SexLabel"
        Me.SexLabel.Size = New System.Drawing.Size(31, 16)
        Me.SexLabel.TabIndex = 116
        Me.SexLabel.Text = "Sex"
        '
        'WeightLabel
        '
        Me.WeightLabel.AutoSize = True
        Me.WeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WeightLabel.Location = New System.Drawing.Point(209, 49)
        Me.WeightLabel.Name = "WeightLabel"
        Me.WeightLabel.Size = New System.Drawing.Size(78, 16)
        Me.WeightLabel.TabIndex = 115
        Me.WeightLabel.Text = "Rnd Weight"
        '
        'ForkLengthLabel
        '
        Me.ForkLengthLabel.AutoSize = True
        Me.ForkLengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForkLengthLabel.Location = New System.Drawing.Point(117, 49)
        Me.ForkLengthLabel.Name = "ForkLengthLabel"
        Me.ForkLengthLabel.Size = New System.Drawing.Size(78, 16)
        Me.ForkLengthLabel.TabIndex = 114
        Me.ForkLengthLabel.Text = "Fork Length"
        '
        'SpeciesNameLabel
        '
        Me.SpeciesNameLabel.AutoSize = True
        Me.SpeciesNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesNameLabel.Location = New System.Drawing.Point(5, 48)
        Me.SpeciesNameLabel.Name = "SpeciesNameLabel"
        Me.SpeciesNameLabel.Size = New System.Drawing.Size(58, 16)
        Me.SpeciesNameLabel.TabIndex = 113
        Me.SpeciesNameLabel.Text = "Species"
        '
        'SaveButton
        '
        Me.SaveButton.AutoEllipsis = True
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(7, 360)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(150, 40)
        Me.SaveButton.TabIndex = 121
        Me.SaveButton.TabStop = False
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.AutoEllipsis = True
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(177, 360)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(150, 40)
        Me.ExitButton.TabIndex = 122
        Me.ExitButton.TabStop = False
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'BioDataGroupBox
        '
        Me.BioDataGroupBox.BackColor = System.Drawing.Color.Lavender
        Me.BioDataGroupBox.Controls.Add(Me.OtolithLabel)
        Me.BioDataGroupBox.Controls.Add(Me.FleshColorLabel)
        Me.BioDataGroupBox.Controls.Add(Me.ScaleNumberLabel)
        Me.BioDataGroupBox.Controls.Add(Me.SaveButton)
        Me.BioDataGroupBox.Controls.Add(Me.ExitButton)
        Me.BioDataGroupBox.Controls.Add(Me.NumberPadControl1)
        Me.BioDataGroupBox.Controls.Add(Me.BiologicalDataDataGridView)
        Me.BioDataGroupBox.Controls.Add(Me.SpeciesNameLabel)
        Me.BioDataGroupBox.Controls.Add(Me.ForkLengthLabel)
        Me.BioDataGroupBox.Controls.Add(Me.WeightLabel)
        Me.BioDataGroupBox.Controls.Add(Me.SexLabel)
        Me.BioDataGroupBox.Controls.Add(Me.HeadTagNumberLabel)
        Me.BioDataGroupBox.Controls.Add(Me.AdiposeFINLabel)
        Me.BioDataGroupBox.Controls.Add(Me.DNANumberLabel)
        Me.BioDataGroupBox.Controls.Add(Me.ScaleBookNumberLabel)
        Me.BioDataGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BioDataGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BioDataGroupBox.Location = New System.Drawing.Point(0, 0)
        Me.BioDataGroupBox.Name = "BioDataGroupBox"
        Me.BioDataGroupBox.Size = New System.Drawing.Size(1005, 413)
        Me.BioDataGroupBox.TabIndex = 124
        Me.BioDataGroupBox.TabStop = False
        Me.BioDataGroupBox.Text = "Bio Data"
        '
        'ScaleNumberLabel
        '
        Me.ScaleNumberLabel.AutoSize = True
        Me.ScaleNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleNumberLabel.Location = New System.Drawing.Point(603, 49)
        Me.ScaleNumberLabel.Name = "ScaleNumberLabel"
        Me.ScaleNumberLabel.Size = New System.Drawing.Size(53, 16)
        Me.ScaleNumberLabel.TabIndex = 124
        Me.ScaleNumberLabel.Text = "Scale #"
        '
        'FleshColorLabel
        '
        Me.FleshColorLabel.AutoSize = True
        Me.FleshColorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FleshColorLabel.Location = New System.Drawing.Point(667, 33)
        Me.FleshColorLabel.Name = "FleshColorLabel"
        Me.FleshColorLabel.Size = New System.Drawing.Size(41, 32)
        Me.FleshColorLabel.TabIndex = 125
        Me.FleshColorLabel.Text = "Flesh" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Color"
        '
        'OtolithLabel
        '
        Me.OtolithLabel.AutoSize = True
        Me.OtolithLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtolithLabel.Location = New System.Drawing.Point(717, 47)
        Me.OtolithLabel.Name = "OtolithLabel"
        Me.OtolithLabel.Size = New System.Drawing.Size(45, 16)
        Me.OtolithLabel.TabIndex = 126
        Me.OtolithLabel.Text = "Otolith"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DropDownWidth = 220
        Me.DataGridViewTextBoxColumn4.HeaderText = "Species"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn4.Width = 110
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "Fork"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 60
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn6.Width = 30
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Weight"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 60
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = ""
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn8.Width = 30
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Sex"
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn9.Width = 40
        '
        'HeadTagNumber
        '
        Me.HeadTagNumber.HeaderText = "Head Tag #"
        Me.HeadTagNumber.Name = "HeadTagNumber"
        Me.HeadTagNumber.Width = 75
        '
        'AdiposeFIN
        '
        Me.AdiposeFIN.HeaderText = "Adi Fin"
        Me.AdiposeFIN.Name = "AdiposeFIN"
        Me.AdiposeFIN.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AdiposeFIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.AdiposeFIN.Width = 50
        '
        'DNANumber
        '
        Me.DNANumber.HeaderText = "DNA #"
        Me.DNANumber.Name = "DNANumber"
        Me.DNANumber.Width = 65
        '
        'ScaleBookNumber
        '
        Me.ScaleBookNumber.HeaderText = "Scale Book #"
        Me.ScaleBookNumber.Name = "ScaleBookNumber"
        Me.ScaleBookNumber.Width = 75
        '
        'ScaleNumberTextBoxColumn
        '
        Me.ScaleNumberTextBoxColumn.HeaderText = "Scale #"
        Me.ScaleNumberTextBoxColumn.Name = "ScaleNumberTextBoxColumn"
        Me.ScaleNumberTextBoxColumn.Width = 65
        '
        'FleshColor
        '
        Me.FleshColor.HeaderText = "Flesh Color"
        Me.FleshColor.Name = "FleshColor"
        Me.FleshColor.Width = 50
        '
        'Otolith
        '
        Me.Otolith.HeaderText = "Otolith"
        Me.Otolith.Name = "Otolith"
        Me.Otolith.Width = 50
        '
        'NumberPadControl1
        '
        Me.NumberPadControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberPadControl1.LastControl = Nothing
        Me.NumberPadControl1.Location = New System.Drawing.Point(815, 66)
        Me.NumberPadControl1.Margin = New System.Windows.Forms.Padding(6)
        Me.NumberPadControl1.Name = "NumberPadControl1"
        Me.NumberPadControl1.Size = New System.Drawing.Size(175, 234)
        Me.NumberPadControl1.TabIndex = 123
        Me.NumberPadControl1.TabStop = False
        '
        'DockSideBioDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 413)
        Me.Controls.Add(Me.BioDataGroupBox)
        Me.MaximumSize = New System.Drawing.Size(1021, 452)
        Me.Name = "DockSideBioDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dockside Bio Data Form"
        CType(Me.BiologicalDataDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BioDataGroupBox.ResumeLayout(False)
        Me.BioDataGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BiologicalDataDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ScaleBookNumberLabel As System.Windows.Forms.Label
    Friend WithEvents DNANumberLabel As System.Windows.Forms.Label
    Friend WithEvents AdiposeFINLabel As System.Windows.Forms.Label
    Friend WithEvents HeadTagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents SexLabel As System.Windows.Forms.Label
    Friend WithEvents WeightLabel As System.Windows.Forms.Label
    Friend WithEvents ForkLengthLabel As System.Windows.Forms.Label
    Friend WithEvents SpeciesNameLabel As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents NumberPadControl1 As ZallaTra.NumberPadControl
    Friend WithEvents BioDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ScaleNumberLabel As System.Windows.Forms.Label
    Friend WithEvents OtolithLabel As System.Windows.Forms.Label
    Friend WithEvents FleshColorLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents HeadTagNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AdiposeFIN As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DNANumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ScaleBookNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ScaleNumberTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FleshColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Otolith As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
