<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderByForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderByForm))
        Me.FilterToolStrip = New System.Windows.Forms.ToolStrip
        Me.AddToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveSelectedToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RemoveAllToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ApplyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ColumnNameLabels = New System.Windows.Forms.Label
        Me.OrderByListView = New System.Windows.Forms.ListView
        Me.ColumnColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.SortOrderHeader = New System.Windows.Forms.ColumnHeader
        Me.ColumnComboBox = New System.Windows.Forms.ComboBox
        Me.SortOrderLabel = New System.Windows.Forms.Label
        Me.SortOrderComboBox = New System.Windows.Forms.ComboBox
        Me.FilterToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'FilterToolStrip
        '
        Me.FilterToolStrip.AutoSize = False
        Me.FilterToolStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.FilterToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.FilterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripButton, Me.RemoveSelectedToolStripButton, Me.RemoveAllToolStripButton, Me.ApplyToolStripButton})
        Me.FilterToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.FilterToolStrip.Name = "FilterToolStrip"
        Me.FilterToolStrip.Size = New System.Drawing.Size(777, 31)
        Me.FilterToolStrip.TabIndex = 73
        Me.FilterToolStrip.Text = "ToolStrip1"
        '
        'AddToolStripButton
        '
        Me.AddToolStripButton.Image = CType(resources.GetObject("AddToolStripButton.Image"), System.Drawing.Image)
        Me.AddToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddToolStripButton.Name = "AddToolStripButton"
        Me.AddToolStripButton.Size = New System.Drawing.Size(109, 28)
        Me.AddToolStripButton.Text = "Add Column"
        '
        'RemoveSelectedToolStripButton
        '
        Me.RemoveSelectedToolStripButton.Image = CType(resources.GetObject("RemoveSelectedToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveSelectedToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveSelectedToolStripButton.Name = "RemoveSelectedToolStripButton"
        Me.RemoveSelectedToolStripButton.Size = New System.Drawing.Size(182, 28)
        Me.RemoveSelectedToolStripButton.Text = "Remove Selected Column"
        '
        'RemoveAllToolStripButton
        '
        Me.RemoveAllToolStripButton.Image = CType(resources.GetObject("RemoveAllToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveAllToolStripButton.Name = "RemoveAllToolStripButton"
        Me.RemoveAllToolStripButton.Size = New System.Drawing.Size(153, 28)
        Me.RemoveAllToolStripButton.Text = "Remove All Columns"
        '
        'ApplyToolStripButton
        '
        Me.ApplyToolStripButton.Image = CType(resources.GetObject("ApplyToolStripButton.Image"), System.Drawing.Image)
        Me.ApplyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApplyToolStripButton.Name = "ApplyToolStripButton"
        Me.ApplyToolStripButton.Size = New System.Drawing.Size(67, 28)
        Me.ApplyToolStripButton.Text = "Apply"
        '
        'ColumnNameLabels
        '
        Me.ColumnNameLabels.AutoSize = True
        Me.ColumnNameLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColumnNameLabels.Location = New System.Drawing.Point(4, 37)
        Me.ColumnNameLabels.Name = "ColumnNameLabels"
        Me.ColumnNameLabels.Size = New System.Drawing.Size(100, 16)
        Me.ColumnNameLabels.TabIndex = 82
        Me.ColumnNameLabels.Text = "Column Names"
        '
        'OrderByListView
        '
        Me.OrderByListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnColumnHeader, Me.SortOrderHeader})
        Me.OrderByListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrderByListView.FullRowSelect = True
        Me.OrderByListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.OrderByListView.Location = New System.Drawing.Point(6, 91)
        Me.OrderByListView.MultiSelect = False
        Me.OrderByListView.Name = "OrderByListView"
        Me.OrderByListView.Size = New System.Drawing.Size(765, 196)
        Me.OrderByListView.TabIndex = 81
        Me.OrderByListView.UseCompatibleStateImageBehavior = False
        Me.OrderByListView.View = System.Windows.Forms.View.Details
        '
        'ColumnColumnHeader
        '
        Me.ColumnColumnHeader.Text = "Column Name"
        Me.ColumnColumnHeader.Width = 546
        '
        'SortOrderHeader
        '
        Me.SortOrderHeader.Text = "Sort Order"
        Me.SortOrderHeader.Width = 190
        '
        'ColumnComboBox
        '
        Me.ColumnComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ColumnComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColumnComboBox.FormattingEnabled = True
        Me.ColumnComboBox.Location = New System.Drawing.Point(6, 56)
        Me.ColumnComboBox.MinimumSize = New System.Drawing.Size(225, 0)
        Me.ColumnComboBox.Name = "ColumnComboBox"
        Me.ColumnComboBox.Size = New System.Drawing.Size(225, 24)
        Me.ColumnComboBox.TabIndex = 80
        '
        'SortOrderLabel
        '
        Me.SortOrderLabel.AutoSize = True
        Me.SortOrderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SortOrderLabel.Location = New System.Drawing.Point(255, 37)
        Me.SortOrderLabel.Name = "SortOrderLabel"
        Me.SortOrderLabel.Size = New System.Drawing.Size(69, 16)
        Me.SortOrderLabel.TabIndex = 83
        Me.SortOrderLabel.Text = "Sort Order"
        '
        'SortOrderComboBox
        '
        Me.SortOrderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SortOrderComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SortOrderComboBox.FormattingEnabled = True
        Me.SortOrderComboBox.Location = New System.Drawing.Point(257, 56)
        Me.SortOrderComboBox.MinimumSize = New System.Drawing.Size(130, 0)
        Me.SortOrderComboBox.Name = "SortOrderComboBox"
        Me.SortOrderComboBox.Size = New System.Drawing.Size(130, 24)
        Me.SortOrderComboBox.TabIndex = 84
        '
        'OrderByForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(777, 293)
        Me.Controls.Add(Me.SortOrderComboBox)
        Me.Controls.Add(Me.SortOrderLabel)
        Me.Controls.Add(Me.ColumnNameLabels)
        Me.Controls.Add(Me.OrderByListView)
        Me.Controls.Add(Me.ColumnComboBox)
        Me.Controls.Add(Me.FilterToolStrip)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(793, 331)
        Me.Name = "OrderByForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.FilterToolStrip.ResumeLayout(False)
        Me.FilterToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FilterToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents AddToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveSelectedToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColumnNameLabels As System.Windows.Forms.Label
    Friend WithEvents OrderByListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ApplyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SortOrderLabel As System.Windows.Forms.Label
    Friend WithEvents SortOrderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SortOrderHeader As System.Windows.Forms.ColumnHeader
End Class
