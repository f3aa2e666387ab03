<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageLocationsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageLocationsForm))
        Me.UnassignedListView = New System.Windows.Forms.ListView
        Me.SubAreaColumn = New System.Windows.Forms.ColumnHeader
        Me.LocationColumn = New System.Windows.Forms.ColumnHeader
        Me.AssignButton = New System.Windows.Forms.Button
        Me.UnassignButton = New System.Windows.Forms.Button
        Me.AssignedListView = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'UnassignedListView
        '
        Me.UnassignedListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SubAreaColumn, Me.LocationColumn})
        Me.UnassignedListView.Dock = System.Windows.Forms.DockStyle.Left
        Me.UnassignedListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnassignedListView.FullRowSelect = True
        Me.UnassignedListView.Location = New System.Drawing.Point(0, 0)
        Me.UnassignedListView.Name = "UnassignedListView"
        Me.UnassignedListView.Size = New System.Drawing.Size(325, 400)
        Me.UnassignedListView.TabIndex = 0
        Me.UnassignedListView.UseCompatibleStateImageBehavior = False
        Me.UnassignedListView.View = System.Windows.Forms.View.Details
        '
        'SubAreaColumn
        '
        Me.SubAreaColumn.Text = "Sub Area"
        Me.SubAreaColumn.Width = 100
        '
        'LocationColumn
        '
        Me.LocationColumn.Text = "Location"
        Me.LocationColumn.Width = 200
        '
        'AssignButton
        '
        Me.AssignButton.Image = CType(resources.GetObject("AssignButton.Image"), System.Drawing.Image)
        Me.AssignButton.Location = New System.Drawing.Point(350, 148)
        Me.AssignButton.Name = "AssignButton"
        Me.AssignButton.Size = New System.Drawing.Size(35, 35)
        Me.AssignButton.TabIndex = 1
        Me.AssignButton.UseVisualStyleBackColor = True
        '
        'UnassignButton
        '
        Me.UnassignButton.Image = CType(resources.GetObject("UnassignButton.Image"), System.Drawing.Image)
        Me.UnassignButton.Location = New System.Drawing.Point(350, 218)
        Me.UnassignButton.Name = "UnassignButton"
        Me.UnassignButton.Size = New System.Drawing.Size(35, 35)
        Me.UnassignButton.TabIndex = 2
        Me.UnassignButton.UseVisualStyleBackColor = True
        '
        'AssignedListView
        '
        Me.AssignedListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.AssignedListView.Dock = System.Windows.Forms.DockStyle.Right
        Me.AssignedListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AssignedListView.FullRowSelect = True
        Me.AssignedListView.Location = New System.Drawing.Point(410, 0)
        Me.AssignedListView.Name = "AssignedListView"
        Me.AssignedListView.Size = New System.Drawing.Size(325, 400)
        Me.AssignedListView.TabIndex = 3
        Me.AssignedListView.UseCompatibleStateImageBehavior = False
        Me.AssignedListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Sub Area"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Location"
        Me.ColumnHeader2.Width = 200
        '
        'ManageLocationsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(735, 400)
        Me.Controls.Add(Me.AssignedListView)
        Me.Controls.Add(Me.UnassignButton)
        Me.Controls.Add(Me.AssignButton)
        Me.Controls.Add(Me.UnassignedListView)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(751, 438)
        Me.Name = "ManageLocationsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Manage Locations"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UnassignedListView As System.Windows.Forms.ListView
    Friend WithEvents SubAreaColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocationColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents AssignButton As System.Windows.Forms.Button
    Friend WithEvents UnassignButton As System.Windows.Forms.Button
    Friend WithEvents AssignedListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
