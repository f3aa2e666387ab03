<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageSpeciesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageSpeciesForm))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.UnassignButton = New System.Windows.Forms.Button()
        Me.AssignButton = New System.Windows.Forms.Button()
        Me.UnassignedListView = New System.Windows.Forms.ListView()
        Me.SpeciesColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AssignedDataGridView = New System.Windows.Forms.DataGridView()
        Me.SpeciesHeader = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UnitColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.AvailableSpeciesLabel = New System.Windows.Forms.Label()
        Me.OnScreenSpeciesLabel = New System.Windows.Forms.Label()
        CType(Me.AssignedDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UnassignButton
        '
        Me.UnassignButton.Image = CType(resources.GetObject("UnassignButton.Image"), System.Drawing.Image)
        Me.UnassignButton.Location = New System.Drawing.Point(350, 218)
        Me.UnassignButton.Name = "UnassignButton"
        Me.UnassignButton.Size = New System.Drawing.Size(35, 35)
        Me.UnassignButton.TabIndex = 6
        Me.UnassignButton.UseVisualStyleBackColor = True
        '
        'AssignButton
        '
        Me.AssignButton.Image = CType(resources.GetObject("AssignButton.Image"), System.Drawing.Image)
        Me.AssignButton.Location = New System.Drawing.Point(350, 148)
        Me.AssignButton.Name = "AssignButton"
        Me.AssignButton.Size = New System.Drawing.Size(35, 35)
        Me.AssignButton.TabIndex = 5
        Me.AssignButton.UseVisualStyleBackColor = True
        '
        'UnassignedListView
        '
        Me.UnassignedListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UnassignedListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SpeciesColumn})
        Me.UnassignedListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnassignedListView.FullRowSelect = True
        Me.UnassignedListView.Location = New System.Drawing.Point(0, 22)
        Me.UnassignedListView.Name = "UnassignedListView"
        Me.UnassignedListView.Size = New System.Drawing.Size(325, 440)
        Me.UnassignedListView.TabIndex = 4
        Me.UnassignedListView.UseCompatibleStateImageBehavior = False
        Me.UnassignedListView.View = System.Windows.Forms.View.Details
        '
        'SpeciesColumn
        '
        Me.SpeciesColumn.Text = "Species Name"
        Me.SpeciesColumn.Width = 300
        '
        'AssignedDataGridView
        '
        Me.AssignedDataGridView.AllowUserToAddRows = False
        Me.AssignedDataGridView.AllowUserToDeleteRows = False
        Me.AssignedDataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AssignedDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.AssignedDataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AssignedDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.AssignedDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AssignedDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SpeciesHeader, Me.UnitColumn})
        Me.AssignedDataGridView.Location = New System.Drawing.Point(410, 22)
        Me.AssignedDataGridView.Name = "AssignedDataGridView"
        Me.AssignedDataGridView.RowHeadersVisible = False
        Me.AssignedDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.AssignedDataGridView.Size = New System.Drawing.Size(325, 440)
        Me.AssignedDataGridView.TabIndex = 8
        '
        'SpeciesHeader
        '
        Me.SpeciesHeader.HeaderText = "Species Name"
        Me.SpeciesHeader.Name = "SpeciesHeader"
        Me.SpeciesHeader.ReadOnly = True
        Me.SpeciesHeader.Width = 200
        '
        'UnitColumn
        '
        Me.UnitColumn.HeaderText = "Unit"
        Me.UnitColumn.Name = "UnitColumn"
        '
        'AvailableSpeciesLabel
        '
        Me.AvailableSpeciesLabel.AutoSize = True
        Me.AvailableSpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AvailableSpeciesLabel.Location = New System.Drawing.Point(5, 3)
        Me.AvailableSpeciesLabel.Name = "AvailableSpeciesLabel"
        Me.AvailableSpeciesLabel.Size = New System.Drawing.Size(118, 16)
        Me.AvailableSpeciesLabel.TabIndex = 112
        Me.AvailableSpeciesLabel.Text = "Available Species"
        '
        'OnScreenSpeciesLabel
        '
        Me.OnScreenSpeciesLabel.AutoSize = True
        Me.OnScreenSpeciesLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OnScreenSpeciesLabel.Location = New System.Drawing.Point(408, 3)
        Me.OnScreenSpeciesLabel.Name = "OnScreenSpeciesLabel"
        Me.OnScreenSpeciesLabel.Size = New System.Drawing.Size(124, 16)
        Me.OnScreenSpeciesLabel.TabIndex = 113
        Me.OnScreenSpeciesLabel.Text = "On Screen Species"
        '
        'ManageSpeciesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(735, 462)
        Me.Controls.Add(Me.OnScreenSpeciesLabel)
        Me.Controls.Add(Me.AvailableSpeciesLabel)
        Me.Controls.Add(Me.AssignedDataGridView)
        Me.Controls.Add(Me.UnassignButton)
        Me.Controls.Add(Me.AssignButton)
        Me.Controls.Add(Me.UnassignedListView)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(751, 500)
        Me.Name = "ManageSpeciesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Species"
        CType(Me.AssignedDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UnassignButton As System.Windows.Forms.Button
    Friend WithEvents AssignButton As System.Windows.Forms.Button
    Friend WithEvents UnassignedListView As System.Windows.Forms.ListView
    Friend WithEvents SpeciesColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents AssignedDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents SpeciesHeader As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UnitColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AvailableSpeciesLabel As System.Windows.Forms.Label
    Friend WithEvents OnScreenSpeciesLabel As System.Windows.Forms.Label
End Class
