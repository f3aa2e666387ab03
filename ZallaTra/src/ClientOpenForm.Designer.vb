<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientOpenForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientOpenForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OpenButton = New System.Windows.Forms.ToolStripButton()
        Me.SelectToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SelectAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeselectAllToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ClientListView = New System.Windows.Forms.ListView()
        Me.FirstNameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LastNameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TagNumberHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StartDateColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenButton, Me.SelectToolStripButton, Me.DeleteToolStripButton, Me.SelectAllToolStripButton, Me.DeselectAllToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(569, 31)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenButton
        '
        Me.OpenButton.Image = CType(resources.GetObject("OpenButton.Image"), System.Drawing.Image)
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(66, 28)
        Me.OpenButton.Text = "Open"
        Me.OpenButton.Visible = False
        '
        'SelectToolStripButton
        '
        Me.SelectToolStripButton.Image = CType(resources.GetObject("SelectToolStripButton.Image"), System.Drawing.Image)
        Me.SelectToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelectToolStripButton.Name = "SelectToolStripButton"
        Me.SelectToolStripButton.Size = New System.Drawing.Size(76, 28)
        Me.SelectToolStripButton.Text = "Submit"
        Me.SelectToolStripButton.Visible = False
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(114, 28)
        Me.DeleteToolStripButton.Text = "Delete Clients"
        '
        'SelectAllToolStripButton
        '
        Me.SelectAllToolStripButton.Image = CType(resources.GetObject("SelectAllToolStripButton.Image"), System.Drawing.Image)
        Me.SelectAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelectAllToolStripButton.Name = "SelectAllToolStripButton"
        Me.SelectAllToolStripButton.Size = New System.Drawing.Size(89, 28)
        Me.SelectAllToolStripButton.Text = "Select All"
        Me.SelectAllToolStripButton.Visible = False
        '
        'DeselectAllToolStripButton
        '
        Me.DeselectAllToolStripButton.Image = CType(resources.GetObject("DeselectAllToolStripButton.Image"), System.Drawing.Image)
        Me.DeselectAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeselectAllToolStripButton.Name = "DeselectAllToolStripButton"
        Me.DeselectAllToolStripButton.Size = New System.Drawing.Size(102, 28)
        Me.DeselectAllToolStripButton.Text = "Deselect All"
        Me.DeselectAllToolStripButton.Visible = False
        '
        'ClientListView
        '
        Me.ClientListView.BackColor = System.Drawing.Color.Lavender
        Me.ClientListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ClientListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FirstNameColumnHeader, Me.LastNameColumnHeader, Me.TagNumberHeader, Me.StartDateColumnHeader})
        Me.ClientListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientListView.FullRowSelect = True
        Me.ClientListView.Location = New System.Drawing.Point(0, 31)
        Me.ClientListView.MaximumSize = New System.Drawing.Size(569, 240)
        Me.ClientListView.MultiSelect = False
        Me.ClientListView.Name = "ClientListView"
        Me.ClientListView.Size = New System.Drawing.Size(569, 234)
        Me.ClientListView.TabIndex = 2
        Me.ClientListView.UseCompatibleStateImageBehavior = False
        Me.ClientListView.View = System.Windows.Forms.View.Details
        '
        'FirstNameColumnHeader
        '
        Me.FirstNameColumnHeader.Text = "First Name"
        Me.FirstNameColumnHeader.Width = 150
        '
        'LastNameColumnHeader
        '
        Me.LastNameColumnHeader.Text = "Last Name"
        Me.LastNameColumnHeader.Width = 150
        '
        'TagNumberHeader
        '
        Me.TagNumberHeader.Text = "Tag Number"
        Me.TagNumberHeader.Width = 100
        '
        'StartDateColumnHeader
        '
        Me.StartDateColumnHeader.Text = "Start Date"
        Me.StartDateColumnHeader.Width = 150
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(182, 121)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(205, 23)
        Me.ProgressBar.TabIndex = 91
        Me.ProgressBar.Visible = False
        '
        'ClientOpenForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(569, 265)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.ClientListView)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(577, 299)
        Me.Name = "ClientOpenForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ClientListView As System.Windows.Forms.ListView
    Friend WithEvents TagNumberHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents StartDateColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FirstNameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SelectToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeselectAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LastNameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
End Class
