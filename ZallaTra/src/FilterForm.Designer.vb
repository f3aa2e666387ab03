<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FilterForm))
        Me.FilterComboBox = New System.Windows.Forms.ComboBox
        Me.FiltersLabel = New System.Windows.Forms.Label
        Me.OperatorComboBox = New System.Windows.Forms.ComboBox
        Me.OperatorsLabel = New System.Windows.Forms.Label
        Me.FilterToolStrip = New System.Windows.Forms.ToolStrip
        Me.AddToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveSelectedToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveAllToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ApplyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ValueTextBox = New System.Windows.Forms.TextBox
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.FilterListView = New System.Windows.Forms.ListView
        Me.ConditionColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.FilterColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.OperatorColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ValueColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ValueDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.ConditionComboBox = New System.Windows.Forms.ComboBox
        Me.ConditionsLabel = New System.Windows.Forms.Label
        Me.FilterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'FilterComboBox
        '
        Me.FilterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FilterComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterComboBox.FormattingEnabled = True
        Me.FilterComboBox.Location = New System.Drawing.Point(132, 56)
        Me.FilterComboBox.MinimumSize = New System.Drawing.Size(189, 0)
        Me.FilterComboBox.Name = "FilterComboBox"
        Me.FilterComboBox.Size = New System.Drawing.Size(189, 24)
        Me.FilterComboBox.TabIndex = 69
        '
        'FiltersLabel
        '
        Me.FiltersLabel.AutoSize = True
        Me.FiltersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FiltersLabel.Location = New System.Drawing.Point(130, 37)
        Me.FiltersLabel.Name = "FiltersLabel"
        Me.FiltersLabel.Size = New System.Drawing.Size(44, 16)
        Me.FiltersLabel.TabIndex = 68
        Me.FiltersLabel.Text = "Filters"
        '
        'OperatorComboBox
        '
        Me.OperatorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OperatorComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OperatorComboBox.FormattingEnabled = True
        Me.OperatorComboBox.Location = New System.Drawing.Point(346, 56)
        Me.OperatorComboBox.MinimumSize = New System.Drawing.Size(150, 0)
        Me.OperatorComboBox.Name = "OperatorComboBox"
        Me.OperatorComboBox.Size = New System.Drawing.Size(210, 24)
        Me.OperatorComboBox.TabIndex = 71
        '
        'OperatorsLabel
        '
        Me.OperatorsLabel.AutoSize = True
        Me.OperatorsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OperatorsLabel.Location = New System.Drawing.Point(344, 37)
        Me.OperatorsLabel.Name = "OperatorsLabel"
        Me.OperatorsLabel.Size = New System.Drawing.Size(68, 16)
        Me.OperatorsLabel.TabIndex = 70
        Me.OperatorsLabel.Text = "Operators"
        '
        'FilterToolStrip
        '
        Me.FilterToolStrip.AutoSize = False
        Me.FilterToolStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.FilterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripButton, Me.RemoveSelectedToolStripButton, Me.RemoveAllToolStripButton, Me.ApplyToolStripButton})
        Me.FilterToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.FilterToolStrip.Name = "FilterToolStrip"
        Me.FilterToolStrip.Size = New System.Drawing.Size(792, 31)
        Me.FilterToolStrip.TabIndex = 72
        Me.FilterToolStrip.Text = "ToolStrip1"
        '
        'AddToolStripButton
        '
        Me.AddToolStripButton.Image = CType(resources.GetObject("AddToolStripButton.Image"), System.Drawing.Image)
        Me.AddToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddToolStripButton.Name = "AddToolStripButton"
        Me.AddToolStripButton.Size = New System.Drawing.Size(93, 28)
        Me.AddToolStripButton.Text = "Add Filter"
        '
        'RemoveSelectedToolStripButton
        '
        Me.RemoveSelectedToolStripButton.Image = CType(resources.GetObject("RemoveSelectedToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveSelectedToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveSelectedToolStripButton.Name = "RemoveSelectedToolStripButton"
        Me.RemoveSelectedToolStripButton.Size = New System.Drawing.Size(177, 28)
        Me.RemoveSelectedToolStripButton.Text = "Remove Selected Filter"
        '
        'RemoveAllToolStripButton
        '
        Me.RemoveAllToolStripButton.Image = CType(resources.GetObject("RemoveAllToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveAllToolStripButton.Name = "RemoveAllToolStripButton"
        Me.RemoveAllToolStripButton.Size = New System.Drawing.Size(145, 28)
        Me.RemoveAllToolStripButton.Text = "Remove All Filters"
        '
        'ApplyToolStripButton
        '
        Me.ApplyToolStripButton.Image = CType(resources.GetObject("ApplyToolStripButton.Image"), System.Drawing.Image)
        Me.ApplyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApplyToolStripButton.Name = "ApplyToolStripButton"
        Me.ApplyToolStripButton.Size = New System.Drawing.Size(71, 28)
        Me.ApplyToolStripButton.Text = "Apply"
        '
        'ValueTextBox
        '
        Me.ValueTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueTextBox.Location = New System.Drawing.Point(582, 56)
        Me.ValueTextBox.Name = "ValueTextBox"
        Me.ValueTextBox.Size = New System.Drawing.Size(175, 22)
        Me.ValueTextBox.TabIndex = 73
        '
        'BrowseButton
        '
        Me.BrowseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.Location = New System.Drawing.Point(760, 55)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(26, 21)
        Me.BrowseButton.TabIndex = 74
        Me.BrowseButton.Text = "..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel.Location = New System.Drawing.Point(580, 38)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(43, 16)
        Me.ValueLabel.TabIndex = 75
        Me.ValueLabel.Text = "Value"
        '
        'FilterListView
        '
        Me.FilterListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ConditionColumnHeader, Me.FilterColumnHeader, Me.OperatorColumnHeader, Me.ValueColumnHeader})
        Me.FilterListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterListView.FullRowSelect = True
        Me.FilterListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.FilterListView.Location = New System.Drawing.Point(6, 91)
        Me.FilterListView.MultiSelect = False
        Me.FilterListView.Name = "FilterListView"
        Me.FilterListView.Size = New System.Drawing.Size(780, 196)
        Me.FilterListView.TabIndex = 76
        Me.FilterListView.UseCompatibleStateImageBehavior = False
        Me.FilterListView.View = System.Windows.Forms.View.Details
        '
        'ConditionColumnHeader
        '
        Me.ConditionColumnHeader.Text = "Condition"
        Me.ConditionColumnHeader.Width = 119
        '
        'FilterColumnHeader
        '
        Me.FilterColumnHeader.Text = "Filter"
        Me.FilterColumnHeader.Width = 213
        '
        'OperatorColumnHeader
        '
        Me.OperatorColumnHeader.Text = "Operator"
        Me.OperatorColumnHeader.Width = 237
        '
        'ValueColumnHeader
        '
        Me.ValueColumnHeader.Text = "Value"
        Me.ValueColumnHeader.Width = 203
        '
        'ValueDateTimePicker
        '
        Me.ValueDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueDateTimePicker.Location = New System.Drawing.Point(582, 56)
        Me.ValueDateTimePicker.Name = "ValueDateTimePicker"
        Me.ValueDateTimePicker.Size = New System.Drawing.Size(175, 22)
        Me.ValueDateTimePicker.TabIndex = 77
        '
        'ConditionComboBox
        '
        Me.ConditionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ConditionComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConditionComboBox.FormattingEnabled = True
        Me.ConditionComboBox.Location = New System.Drawing.Point(6, 56)
        Me.ConditionComboBox.Name = "ConditionComboBox"
        Me.ConditionComboBox.Size = New System.Drawing.Size(100, 24)
        Me.ConditionComboBox.TabIndex = 79
        '
        'ConditionsLabel
        '
        Me.ConditionsLabel.AutoSize = True
        Me.ConditionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConditionsLabel.Location = New System.Drawing.Point(4, 37)
        Me.ConditionsLabel.Name = "ConditionsLabel"
        Me.ConditionsLabel.Size = New System.Drawing.Size(71, 16)
        Me.ConditionsLabel.TabIndex = 78
        Me.ConditionsLabel.Text = "Conditions"
        '
        'FilterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Int32), CType(CType(230, Byte), Int32), CType(CType(230, Byte), Int32))
        Me.ClientSize = New System.Drawing.Size(792, 293)
        Me.Controls.Add(Me.ConditionsLabel)
        Me.Controls.Add(Me.FilterListView)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.FilterToolStrip)
        Me.Controls.Add(Me.OperatorsLabel)
        Me.Controls.Add(Me.FiltersLabel)
        Me.Controls.Add(Me.ConditionComboBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.OperatorComboBox)
        Me.Controls.Add(Me.FilterComboBox)
        Me.Controls.Add(Me.ValueTextBox)
        Me.Controls.Add(Me.ValueDateTimePicker)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(808, 331)
        Me.Name = "FilterForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FilterToolStrip.ResumeLayout(False)
        Me.FilterToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FiltersLabel As System.Windows.Forms.Label
    Friend WithEvents OperatorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OperatorsLabel As System.Windows.Forms.Label
    Friend WithEvents FilterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents AddToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents FilterListView As System.Windows.Forms.ListView
    Friend WithEvents ValueDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ConditionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ConditionsLabel As System.Windows.Forms.Label
    Friend WithEvents RemoveSelectedToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConditionColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FilterColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents OperatorColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ValueColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ApplyToolStripButton As System.Windows.Forms.ToolStripButton
End Class
