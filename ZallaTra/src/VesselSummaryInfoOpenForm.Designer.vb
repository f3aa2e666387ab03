<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VesselSummaryInfoOpenForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VesselSummaryInfoOpenForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.OpenButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HalibutTripInfoListView = New System.Windows.Forms.ListView
        Me.LicenceHolderColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.DateFishedColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.UploadedColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.OperatorsNameColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenButton, Me.DeleteToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(554, 31)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenButton
        '
        Me.OpenButton.Enabled = False
        Me.OpenButton.Image = CType(resources.GetObject("OpenButton.Image"), System.Drawing.Image)
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(66, 28)
        Me.OpenButton.Text = "Open"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Enabled = False
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(208, 28)
        Me.DeleteToolStripButton.Text = "Delete Logbook Summary Info"
        '
        'HalibutTripInfoListView
        '
        Me.HalibutTripInfoListView.BackColor = System.Drawing.Color.Lavender
        Me.HalibutTripInfoListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.HalibutTripInfoListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LicenceHolderColumnHeader, Me.OperatorsNameColumnHeader, Me.DateFishedColumnHeader, Me.UploadedColumnHeader})
        Me.HalibutTripInfoListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HalibutTripInfoListView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HalibutTripInfoListView.FullRowSelect = True
        Me.HalibutTripInfoListView.Location = New System.Drawing.Point(0, 31)
        Me.HalibutTripInfoListView.Name = "HalibutTripInfoListView"
        Me.HalibutTripInfoListView.Size = New System.Drawing.Size(554, 230)
        Me.HalibutTripInfoListView.TabIndex = 92
        Me.HalibutTripInfoListView.UseCompatibleStateImageBehavior = False
        Me.HalibutTripInfoListView.View = System.Windows.Forms.View.Details
        '
        'LicenceHolderColumnHeader
        '
        Me.LicenceHolderColumnHeader.Text = "Licence Holder"
        Me.LicenceHolderColumnHeader.Width = 142
        '
        'DateFishedColumnHeader
        '
        Me.DateFishedColumnHeader.Text = "Date Fished"
        Me.DateFishedColumnHeader.Width = 113
        '
        'UploadedColumnHeader
        '
        Me.UploadedColumnHeader.Text = "Uploaded"
        Me.UploadedColumnHeader.Width = 96
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(175, 131)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(205, 23)
        Me.ProgressBar.TabIndex = 93
        Me.ProgressBar.Visible = False
        '
        'OperatorsNameColumnHeader
        '
        Me.OperatorsNameColumnHeader.Text = "Operator's Name"
        Me.OperatorsNameColumnHeader.Width = 185
        '
        'VesselSummaryInfoOpenForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(554, 261)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.HalibutTripInfoListView)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(570, 299)
        Me.Name = "VesselSummaryInfoOpenForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open Logbook Summary Info"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents HalibutTripInfoListView As System.Windows.Forms.ListView
    Friend WithEvents LicenceHolderColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateFishedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents UploadedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents OperatorsNameColumnHeader As System.Windows.Forms.ColumnHeader
End Class
