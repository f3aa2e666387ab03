<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HalibutExportDataControl
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HalibutExportDataControl))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.VesselSummaryInfoTitlePanel = New System.Windows.Forms.Panel
        Me.ExportDataLabel = New System.Windows.Forms.Label
        Me.VesselSummaryInfoLinePanel = New System.Windows.Forms.Panel
        Me.VesselSummaryInfoToolStrip = New System.Windows.Forms.ToolStrip
        Me.BackToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportBRAVETRAToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.EmailBRAVETRAToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportToCrestToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.VesselSummaryInfoSuccessPanel = New System.Windows.Forms.Panel
        Me.VesselSummaryInfoFailureLabel = New System.Windows.Forms.Label
        Me.VesselSummaryInfoSuccessLabel = New System.Windows.Forms.Label
        Me.MainPanel = New System.Windows.Forms.Panel
        Me.SelectAllHandheldCheckBox = New System.Windows.Forms.CheckBox
        Me.ExportHalibutDataGridView = New System.Windows.Forms.DataGridView
        Me.LodgeName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.StartTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ExportColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ExportHalibutTripInfoLabel = New System.Windows.Forms.Label
        Me.VesselSummaryInfoTitlePanel.SuspendLayout()
        Me.VesselSummaryInfoToolStrip.SuspendLayout()
        Me.VesselSummaryInfoSuccessPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        CType(Me.ExportHalibutDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VesselSummaryInfoTitlePanel
        '
        Me.VesselSummaryInfoTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.VesselSummaryInfoTitlePanel.Controls.Add(Me.ExportDataLabel)
        Me.VesselSummaryInfoTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoTitlePanel.Name = "VesselSummaryInfoTitlePanel"
        Me.VesselSummaryInfoTitlePanel.Size = New System.Drawing.Size(1094, 44)
        Me.VesselSummaryInfoTitlePanel.TabIndex = 47
        '
        'ExportDataLabel
        '
        Me.ExportDataLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportDataLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportDataLabel.ForeColor = System.Drawing.Color.Navy
        Me.ExportDataLabel.Location = New System.Drawing.Point(0, 0)
        Me.ExportDataLabel.Name = "ExportDataLabel"
        Me.ExportDataLabel.Size = New System.Drawing.Size(1094, 44)
        Me.ExportDataLabel.TabIndex = 0
        Me.ExportDataLabel.Text = "Export Data"
        Me.ExportDataLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VesselSummaryInfoLinePanel
        '
        Me.VesselSummaryInfoLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.VesselSummaryInfoLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.VesselSummaryInfoLinePanel.Name = "VesselSummaryInfoLinePanel"
        Me.VesselSummaryInfoLinePanel.Size = New System.Drawing.Size(1094, 1)
        Me.VesselSummaryInfoLinePanel.TabIndex = 48
        '
        'VesselSummaryInfoToolStrip
        '
        Me.VesselSummaryInfoToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.VesselSummaryInfoToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripButton, Me.ExportBRAVETRAToolStripButton, Me.ExportToCrestToolStripButton, Me.EmailBRAVETRAToolStripButton})
        Me.VesselSummaryInfoToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.VesselSummaryInfoToolStrip.Name = "VesselSummaryInfoToolStrip"
        Me.VesselSummaryInfoToolStrip.Size = New System.Drawing.Size(1094, 31)
        Me.VesselSummaryInfoToolStrip.TabIndex = 49
        Me.VesselSummaryInfoToolStrip.Text = "ToolStrip1"
        '
        'BackToolStripButton
        '
        Me.BackToolStripButton.Image = CType(resources.GetObject("BackToolStripButton.Image"), System.Drawing.Image)
        Me.BackToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BackToolStripButton.Name = "BackToolStripButton"
        Me.BackToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.BackToolStripButton.Text = "Back"
        '
        'ExportBRAVETRAToolStripButton
        '
        Me.ExportBRAVETRAToolStripButton.Image = CType(resources.GetObject("ExportBRAVETRAToolStripButton.Image"), System.Drawing.Image)
        Me.ExportBRAVETRAToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportBRAVETRAToolStripButton.Name = "ExportBRAVETRAToolStripButton"
        Me.ExportBRAVETRAToolStripButton.Size = New System.Drawing.Size(120, 28)
        Me.ExportBRAVETRAToolStripButton.Text = "Export for BRAVETRA"
        '
        'EmailBRAVETRAToolStripButton
        '
        Me.EmailBRAVETRAToolStripButton.Image = CType(resources.GetObject("EmailBRAVETRAToolStripButton.Image"), System.Drawing.Image)
        Me.EmailBRAVETRAToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailBRAVETRAToolStripButton.Name = "EmailBRAVETRAToolStripButton"
        Me.EmailBRAVETRAToolStripButton.Size = New System.Drawing.Size(95, 28)
        Me.EmailBRAVETRAToolStripButton.Text = "Email BRAVETRA"
        '
        'ExportToCrestToolStripButton
        '
        Me.ExportToCrestToolStripButton.Image = CType(resources.GetObject("ExportToCrestToolStripButton.Image"), System.Drawing.Image)
        Me.ExportToCrestToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportToCrestToolStripButton.Name = "ExportToCrestToolStripButton"
        Me.ExportToCrestToolStripButton.Size = New System.Drawing.Size(115, 28)
        Me.ExportToCrestToolStripButton.Text = "Export to BRAVETRA"
        '
        'VesselSummaryInfoSuccessPanel
        '
        Me.VesselSummaryInfoSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.VesselSummaryInfoSuccessPanel.Controls.Add(Me.VesselSummaryInfoFailureLabel)
        Me.VesselSummaryInfoSuccessPanel.Controls.Add(Me.VesselSummaryInfoSuccessLabel)
        Me.VesselSummaryInfoSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.VesselSummaryInfoSuccessPanel.Name = "VesselSummaryInfoSuccessPanel"
        Me.VesselSummaryInfoSuccessPanel.Size = New System.Drawing.Size(1094, 27)
        Me.VesselSummaryInfoSuccessPanel.TabIndex = 50
        Me.VesselSummaryInfoSuccessPanel.Visible = False
        '
        'VesselSummaryInfoFailureLabel
        '
        Me.VesselSummaryInfoFailureLabel.BackColor = System.Drawing.Color.Red
        Me.VesselSummaryInfoFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VesselSummaryInfoFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.VesselSummaryInfoFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoFailureLabel.ForeColor = System.Drawing.Color.White
        Me.VesselSummaryInfoFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoFailureLabel.Name = "VesselSummaryInfoFailureLabel"
        Me.VesselSummaryInfoFailureLabel.Size = New System.Drawing.Size(1094, 27)
        Me.VesselSummaryInfoFailureLabel.TabIndex = 16
        Me.VesselSummaryInfoFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VesselSummaryInfoSuccessLabel
        '
        Me.VesselSummaryInfoSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.VesselSummaryInfoSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VesselSummaryInfoSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VesselSummaryInfoSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VesselSummaryInfoSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.VesselSummaryInfoSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.VesselSummaryInfoSuccessLabel.Name = "VesselSummaryInfoSuccessLabel"
        Me.VesselSummaryInfoSuccessLabel.Size = New System.Drawing.Size(1094, 27)
        Me.VesselSummaryInfoSuccessLabel.TabIndex = 0
        Me.VesselSummaryInfoSuccessLabel.Text = "The information has been saved"
        Me.VesselSummaryInfoSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MainPanel
        '
        Me.MainPanel.AutoScroll = True
        Me.MainPanel.Controls.Add(Me.SelectAllHandheldCheckBox)
        Me.MainPanel.Controls.Add(Me.ExportHalibutDataGridView)
        Me.MainPanel.Controls.Add(Me.ExportHalibutTripInfoLabel)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(0, 103)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(1094, 237)
        Me.MainPanel.TabIndex = 102
        '
        'SelectAllHandheldCheckBox
        '
        Me.SelectAllHandheldCheckBox.AutoSize = True
        Me.SelectAllHandheldCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectAllHandheldCheckBox.Location = New System.Drawing.Point(522, 8)
        Me.SelectAllHandheldCheckBox.Name = "SelectAllHandheldCheckBox"
        Me.SelectAllHandheldCheckBox.Size = New System.Drawing.Size(83, 20)
        Me.SelectAllHandheldCheckBox.TabIndex = 22
        Me.SelectAllHandheldCheckBox.Text = "Select All"
        Me.SelectAllHandheldCheckBox.UseVisualStyleBackColor = True
        '
        'ExportHalibutDataGridView
        '
        Me.ExportHalibutDataGridView.AllowUserToAddRows = False
        Me.ExportHalibutDataGridView.AllowUserToDeleteRows = False
        Me.ExportHalibutDataGridView.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ExportHalibutDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ExportHalibutDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ExportHalibutDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LodgeName, Me.StartTime, Me.ExportColumn})
        Me.ExportHalibutDataGridView.Location = New System.Drawing.Point(5, 30)
        Me.ExportHalibutDataGridView.Name = "ExportHalibutDataGridView"
        Me.ExportHalibutDataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportHalibutDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.ExportHalibutDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ExportHalibutDataGridView.Size = New System.Drawing.Size(600, 201)
        Me.ExportHalibutDataGridView.TabIndex = 21
        '
        'LodgeName
        '
        Me.LodgeName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LodgeName.HeaderText = "Licence Holder"
        Me.LodgeName.Name = "LodgeName"
        '
        'StartTime
        '
        Me.StartTime.DataPropertyName = "DateFished"
        Me.StartTime.HeaderText = "Date Fished"
        Me.StartTime.Name = "StartTime"
        Me.StartTime.Width = 99
        '
        'ExportColumn
        '
        Me.ExportColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ExportColumn.FalseValue = ""
        Me.ExportColumn.HeaderText = "Export to BRAVETRA"
        Me.ExportColumn.Name = "ExportColumn"
        Me.ExportColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ExportColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ExportColumn.TrueValue = ""
        Me.ExportColumn.Width = 101
        '
        'ExportHalibutTripInfoLabel
        '
        Me.ExportHalibutTripInfoLabel.AutoSize = True
        Me.ExportHalibutTripInfoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportHalibutTripInfoLabel.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.ExportHalibutTripInfoLabel.Location = New System.Drawing.Point(5, 7)
        Me.ExportHalibutTripInfoLabel.Name = "ExportHalibutTripInfoLabel"
        Me.ExportHalibutTripInfoLabel.Size = New System.Drawing.Size(194, 20)
        Me.ExportHalibutTripInfoLabel.TabIndex = 1
        Me.ExportHalibutTripInfoLabel.Text = "Logbook Summary Info"
        '
        'HalibutExportDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.VesselSummaryInfoSuccessPanel)
        Me.Controls.Add(Me.VesselSummaryInfoToolStrip)
        Me.Controls.Add(Me.VesselSummaryInfoLinePanel)
        Me.Controls.Add(Me.VesselSummaryInfoTitlePanel)
        Me.Name = "HalibutExportDataControl"
        Me.Size = New System.Drawing.Size(1094, 340)
        Me.VesselSummaryInfoTitlePanel.ResumeLayout(False)
        Me.VesselSummaryInfoToolStrip.ResumeLayout(False)
        Me.VesselSummaryInfoToolStrip.PerformLayout()
        Me.VesselSummaryInfoSuccessPanel.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        CType(Me.ExportHalibutDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VesselSummaryInfoTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents ExportDataLabel As System.Windows.Forms.Label
    Friend WithEvents VesselSummaryInfoLinePanel As System.Windows.Forms.Panel
    Friend WithEvents VesselSummaryInfoToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents VesselSummaryInfoSuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents VesselSummaryInfoFailureLabel As System.Windows.Forms.Label
    Friend WithEvents VesselSummaryInfoSuccessLabel As System.Windows.Forms.Label
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents ExportHalibutTripInfoLabel As System.Windows.Forms.Label
    Friend WithEvents ExportHalibutDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ExportBRAVETRAToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EmailBRAVETRAToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SelectAllHandheldCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BackToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportToCrestToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LodgeName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ExportColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
