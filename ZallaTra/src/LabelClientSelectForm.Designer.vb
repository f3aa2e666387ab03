<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabelClientSelectForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LabelClientSelectForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.TripNameLabel = New System.Windows.Forms.Label
        Me.TripNameComboBox = New System.Windows.Forms.ComboBox
        Me.ClientListView = New System.Windows.Forms.ListView
        Me.ClientNameColumn = New System.Windows.Forms.ColumnHeader
        Me.TripStartDateColumn = New System.Windows.Forms.ColumnHeader
        Me.TagNumberColumn = New System.Windows.Forms.ColumnHeader
        Me.CatchListview = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.CatchLabel = New System.Windows.Forms.Label
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(475, 31)
        Me.ToolStrip1.TabIndex = 114
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.Enabled = False
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(112, 28)
        Me.PrintToolStripButton.Text = "Print Label(s)"
        '
        'TripNameLabel
        '
        Me.TripNameLabel.AutoSize = True
        Me.TripNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameLabel.Location = New System.Drawing.Point(5, 42)
        Me.TripNameLabel.Name = "TripNameLabel"
        Me.TripNameLabel.Size = New System.Drawing.Size(72, 16)
        Me.TripNameLabel.TabIndex = 0
        Me.TripNameLabel.Text = "Trip Name"
        '
        'TripNameComboBox
        '
        Me.TripNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TripNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameComboBox.FormattingEnabled = True
        Me.TripNameComboBox.Location = New System.Drawing.Point(7, 61)
        Me.TripNameComboBox.Name = "TripNameComboBox"
        Me.TripNameComboBox.Size = New System.Drawing.Size(175, 24)
        Me.TripNameComboBox.TabIndex = 115
        '
        'ClientListView
        '
        Me.ClientListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ClientNameColumn, Me.TripStartDateColumn, Me.TagNumberColumn})
        Me.ClientListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientListView.FullRowSelect = True
        Me.ClientListView.HideSelection = False
        Me.ClientListView.Location = New System.Drawing.Point(7, 97)
        Me.ClientListView.Name = "ClientListView"
        Me.ClientListView.Size = New System.Drawing.Size(459, 157)
        Me.ClientListView.TabIndex = 116
        Me.ClientListView.UseCompatibleStateImageBehavior = False
        Me.ClientListView.View = System.Windows.Forms.View.Details
        '
        'ClientNameColumn
        '
        Me.ClientNameColumn.Text = "Client Name"
        Me.ClientNameColumn.Width = 200
        '
        'TripStartDateColumn
        '
        Me.TripStartDateColumn.Text = "Trip Start Date"
        Me.TripStartDateColumn.Width = 150
        '
        'TagNumberColumn
        '
        Me.TagNumberColumn.Text = "Tag #"
        Me.TagNumberColumn.Width = 82
        '
        'CatchListview
        '
        Me.CatchListview.CheckBoxes = True
        Me.CatchListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.CatchListview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CatchListview.FullRowSelect = True
        Me.CatchListview.HideSelection = False
        Me.CatchListview.Location = New System.Drawing.Point(8, 285)
        Me.CatchListview.Name = "CatchListview"
        Me.CatchListview.Size = New System.Drawing.Size(459, 240)
        Me.CatchListview.TabIndex = 117
        Me.CatchListview.UseCompatibleStateImageBehavior = False
        Me.CatchListview.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Species Name"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Catch Date"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Weight"
        Me.ColumnHeader3.Width = 82
        '
        'CatchLabel
        '
        Me.CatchLabel.AutoSize = True
        Me.CatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CatchLabel.Location = New System.Drawing.Point(5, 266)
        Me.CatchLabel.Name = "CatchLabel"
        Me.CatchLabel.Size = New System.Drawing.Size(83, 16)
        Me.CatchLabel.TabIndex = 118
        Me.CatchLabel.Text = "Select Catch"
        '
        'LabelClientSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(475, 537)
        Me.Controls.Add(Me.CatchLabel)
        Me.Controls.Add(Me.CatchListview)
        Me.Controls.Add(Me.ClientListView)
        Me.Controls.Add(Me.TripNameComboBox)
        Me.Controls.Add(Me.TripNameLabel)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(491, 575)
        Me.Name = "LabelClientSelectForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cooler Labels"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TripNameLabel As System.Windows.Forms.Label
    Friend WithEvents TripNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ClientListView As System.Windows.Forms.ListView
    Friend WithEvents ClientNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TripStartDateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TagNumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents CatchListview As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CatchLabel As System.Windows.Forms.Label
End Class
