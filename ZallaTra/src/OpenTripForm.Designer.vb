<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpenTripForm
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
        Me.TripListview = New System.Windows.Forms.ListView()
        Me.TripDateColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GuideColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LocationNameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TotalNumBoatsColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TotalNumAnglersColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OpenButton = New System.Windows.Forms.Button()
        Me.DeleteTripButton = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TripListview
        '
        Me.TripListview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TripListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TripDateColumn, Me.GuideColumn, Me.LocationNameColumn, Me.TotalNumBoatsColumn, Me.TotalNumAnglersColumn})
        Me.TripListview.FullRowSelect = True
        Me.TripListview.GridLines = True
        Me.TripListview.HideSelection = False
        Me.TripListview.Location = New System.Drawing.Point(0, 0)
        Me.TripListview.Name = "TripListview"
        Me.TripListview.Size = New System.Drawing.Size(804, 356)
        Me.TripListview.TabIndex = 15
        Me.TripListview.UseCompatibleStateImageBehavior = False
        Me.TripListview.View = System.Windows.Forms.View.Details
        '
        'TripDateColumn
        '
        Me.TripDateColumn.Text = "Trip Date"
        Me.TripDateColumn.Width = 103
        '
        'GuideColumn
        '
        Me.GuideColumn.Text = "Guide Name"
        Me.GuideColumn.Width = 189
        '
        'LocationNameColumn
        '
        Me.LocationNameColumn.Text = "Location"
        Me.LocationNameColumn.Width = 163
        '
        'TotalNumBoatsColumn
        '
        Me.TotalNumBoatsColumn.Text = "Total Boats"
        Me.TotalNumBoatsColumn.Width = 109
        '
        'TotalNumAnglersColumn
        '
        Me.TotalNumAnglersColumn.Text = "Total Anglers"
        Me.TotalNumAnglersColumn.Width = 129
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.OpenButton)
        Me.Panel1.Controls.Add(Me.DeleteTripButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 350)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(804, 64)
        Me.Panel1.TabIndex = 16
        '
        'OpenButton
        '
        Me.OpenButton.AutoEllipsis = True
        Me.OpenButton.Enabled = False
        Me.OpenButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenButton.Location = New System.Drawing.Point(387, 12)
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(170, 40)
        Me.OpenButton.TabIndex = 37
        Me.OpenButton.Text = "Open Trip"
        Me.OpenButton.UseVisualStyleBackColor = True
        '
        'DeleteTripButton
        '
        Me.DeleteTripButton.AutoEllipsis = True
        Me.DeleteTripButton.Enabled = False
        Me.DeleteTripButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteTripButton.Location = New System.Drawing.Point(582, 12)
        Me.DeleteTripButton.Name = "DeleteTripButton"
        Me.DeleteTripButton.Size = New System.Drawing.Size(170, 40)
        Me.DeleteTripButton.TabIndex = 38
        Me.DeleteTripButton.Text = "Delete Trip"
        Me.DeleteTripButton.UseVisualStyleBackColor = True
        '
        'OpenTripForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(804, 414)
        Me.Controls.Add(Me.TripListview)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximumSize = New System.Drawing.Size(820, 452)
        Me.Name = "OpenTripForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Trip"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TripListview As System.Windows.Forms.ListView
    Friend WithEvents TripDateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents GuideColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocationNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenButton As System.Windows.Forms.Button
    Friend WithEvents DeleteTripButton As System.Windows.Forms.Button
    Friend WithEvents TotalNumAnglersColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TotalNumBoatsColumn As System.Windows.Forms.ColumnHeader
End Class
