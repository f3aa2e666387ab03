<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecFilterForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecFilterForm))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ConditionColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FilterColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FilterListView = New System.Windows.Forms.ListView()
        Me.OperatorColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValueColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ValueDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.ConditionComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ValueTextBox = New System.Windows.Forms.TextBox()
        Me.RefreshAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.AddToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RemoveSelectedToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RemoveAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OperatorComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PhotoProjectNameLabel = New System.Windows.Forms.Label()
        Me.FilterComboBox = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(4, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 16)
        Me.Label3.TabIndex = 90
        Me.Label3.Text = "Conditions"
        '
        'ConditionColumnHeader
        '
        Me.ConditionColumnHeader.Text = "Condition"
        Me.ConditionColumnHeader.Width = 122
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(481, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 16)
        Me.Label2.TabIndex = 87
        Me.Label2.Text = "Value"
        '
        'FilterColumnHeader
        '
        Me.FilterColumnHeader.Text = "Filter"
        Me.FilterColumnHeader.Width = 178
        '
        'FilterListView
        '
        Me.FilterListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ConditionColumnHeader, Me.FilterColumnHeader, Me.OperatorColumnHeader, Me.ValueColumnHeader})
        Me.FilterListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilterListView.FullRowSelect = True
        Me.FilterListView.Location = New System.Drawing.Point(6, 88)
        Me.FilterListView.MultiSelect = False
        Me.FilterListView.Name = "FilterListView"
        Me.FilterListView.Size = New System.Drawing.Size(656, 196)
        Me.FilterListView.TabIndex = 88
        Me.FilterListView.UseCompatibleStateImageBehavior = False
        Me.FilterListView.View = System.Windows.Forms.View.Details
        '
        'OperatorColumnHeader
        '
        Me.OperatorColumnHeader.Text = "Operator"
        Me.OperatorColumnHeader.Width = 173
        '
        'ValueColumnHeader
        '
        Me.ValueColumnHeader.Text = "Value"
        Me.ValueColumnHeader.Width = 179
        '
        'ValueDateTimePicker
        '
        Me.ValueDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.ValueDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ValueDateTimePicker.Location = New System.Drawing.Point(483, 56)
        Me.ValueDateTimePicker.Name = "ValueDateTimePicker"
        Me.ValueDateTimePicker.Size = New System.Drawing.Size(150, 20)
        Me.ValueDateTimePicker.TabIndex = 89
        '
        'ConditionComboBox
        '
        Me.ConditionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ConditionComboBox.FormattingEnabled = True
        Me.ConditionComboBox.Location = New System.Drawing.Point(6, 56)
        Me.ConditionComboBox.Name = "ConditionComboBox"
        Me.ConditionComboBox.Size = New System.Drawing.Size(100, 21)
        Me.ConditionComboBox.TabIndex = 91
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(636, 55)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(26, 21)
        Me.BrowseButton.TabIndex = 86
        Me.BrowseButton.Text = "..."
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'ValueTextBox
        '
        Me.ValueTextBox.Location = New System.Drawing.Point(483, 56)
        Me.ValueTextBox.Name = "ValueTextBox"
        Me.ValueTextBox.Size = New System.Drawing.Size(150, 20)
        Me.ValueTextBox.TabIndex = 85
        '
        'RefreshAllToolStripButton
        '
        Me.RefreshAllToolStripButton.Image = CType(resources.GetObject("RefreshAllToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshAllToolStripButton.Name = "RefreshAllToolStripButton"
        Me.RefreshAllToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.RefreshAllToolStripButton.Text = "Apply Filter"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripButton, Me.RemoveSelectedToolStripButton, Me.RemoveAllToolStripButton, Me.RefreshAllToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(668, 31)
        Me.ToolStrip1.TabIndex = 84
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'AddToolStripButton
        '
        Me.AddToolStripButton.Image = CType(resources.GetObject("AddToolStripButton.Image"), System.Drawing.Image)
        Me.AddToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddToolStripButton.Name = "AddToolStripButton"
        Me.AddToolStripButton.Size = New System.Drawing.Size(91, 28)
        Me.AddToolStripButton.Text = "Add Filter"
        '
        'RemoveSelectedToolStripButton
        '
        Me.RemoveSelectedToolStripButton.Image = CType(resources.GetObject("RemoveSelectedToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveSelectedToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveSelectedToolStripButton.Name = "RemoveSelectedToolStripButton"
        Me.RemoveSelectedToolStripButton.Size = New System.Drawing.Size(168, 28)
        Me.RemoveSelectedToolStripButton.Text = "Remove Selected Filter"
        '
        'RemoveAllToolStripButton
        '
        Me.RemoveAllToolStripButton.Image = CType(resources.GetObject("RemoveAllToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveAllToolStripButton.Name = "RemoveAllToolStripButton"
        Me.RemoveAllToolStripButton.Size = New System.Drawing.Size(139, 28)
        Me.RemoveAllToolStripButton.Text = "Remove All Filters"
        '
        'OperatorComboBox
        '
        Me.OperatorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OperatorComboBox.FormattingEnabled = True
        Me.OperatorComboBox.Location = New System.Drawing.Point(307, 56)
        Me.OperatorComboBox.MinimumSize = New System.Drawing.Size(150, 0)
        Me.OperatorComboBox.Name = "OperatorComboBox"
        Me.OperatorComboBox.Size = New System.Drawing.Size(150, 21)
        Me.OperatorComboBox.TabIndex = 83
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(305, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Operators"
        '
        'PhotoProjectNameLabel
        '
        Me.PhotoProjectNameLabel.AutoSize = True
        Me.PhotoProjectNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhotoProjectNameLabel.Location = New System.Drawing.Point(130, 37)
        Me.PhotoProjectNameLabel.Name = "PhotoProjectNameLabel"
        Me.PhotoProjectNameLabel.Size = New System.Drawing.Size(44, 16)
        Me.PhotoProjectNameLabel.TabIndex = 80
        Me.PhotoProjectNameLabel.Text = "Filters"
        '
        'FilterComboBox
        '
        Me.FilterComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FilterComboBox.FormattingEnabled = True
        Me.FilterComboBox.Location = New System.Drawing.Point(132, 56)
        Me.FilterComboBox.MinimumSize = New System.Drawing.Size(150, 0)
        Me.FilterComboBox.Name = "FilterComboBox"
        Me.FilterComboBox.Size = New System.Drawing.Size(150, 21)
        Me.FilterComboBox.TabIndex = 81
        '
        'FilterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(668, 290)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FilterListView)
        Me.Controls.Add(Me.ValueDateTimePicker)
        Me.Controls.Add(Me.ConditionComboBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.ValueTextBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.OperatorComboBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PhotoProjectNameLabel)
        Me.Controls.Add(Me.FilterComboBox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(684, 328)
        Me.Name = "FilterForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ConditionColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FilterColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FilterListView As System.Windows.Forms.ListView
    Friend WithEvents OperatorColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ValueColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ValueDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ConditionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RefreshAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveSelectedToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OperatorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PhotoProjectNameLabel As System.Windows.Forms.Label
    Friend WithEvents FilterComboBox As System.Windows.Forms.ComboBox
End Class
