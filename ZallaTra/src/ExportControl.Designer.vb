<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ExportSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.ExportHandheldDataGridView = New System.Windows.Forms.DataGridView()
        Me.LodgeName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Device = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Uploaded = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExportHandheldSplitPanel = New System.Windows.Forms.Panel()
        Me.SelectAllHandheldCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExportHandheldSplitLabel = New System.Windows.Forms.Label()
        Me.ExportTabletDataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TripDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabletExportedColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExportTabletSplitPanel = New System.Windows.Forms.Panel()
        Me.SelectAllTabletCheckBox = New System.Windows.Forms.CheckBox()
        Me.ExportTabletSplitLabel = New System.Windows.Forms.Label()
        Me.LodgeNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeviceDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UploadedDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TripDateDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TripEndTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UploadedDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TripStartTimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeviceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LodgeNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GuideNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalAnglersDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TripBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ExportSplitContainer.Panel1.SuspendLayout()
        Me.ExportSplitContainer.Panel2.SuspendLayout()
        Me.ExportSplitContainer.SuspendLayout()
        CType(Me.ExportHandheldDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExportHandheldSplitPanel.SuspendLayout()
        CType(Me.ExportTabletDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExportTabletSplitPanel.SuspendLayout()
        CType(Me.TripBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExportSplitContainer
        '
        Me.ExportSplitContainer.BackColor = System.Drawing.Color.Lavender
        Me.ExportSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportSplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.ExportSplitContainer.Name = "ExportSplitContainer"
        Me.ExportSplitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ExportSplitContainer.Panel1
        '
        Me.ExportSplitContainer.Panel1.Controls.Add(Me.ExportHandheldDataGridView)
        Me.ExportSplitContainer.Panel1.Controls.Add(Me.ExportHandheldSplitPanel)
        '
        'ExportSplitContainer.Panel2
        '
        Me.ExportSplitContainer.Panel2.Controls.Add(Me.ExportTabletDataGridView)
        Me.ExportSplitContainer.Panel2.Controls.Add(Me.ExportTabletSplitPanel)
        Me.ExportSplitContainer.Size = New System.Drawing.Size(600, 492)
        Me.ExportSplitContainer.SplitterDistance = 237
        Me.ExportSplitContainer.SplitterWidth = 10
        Me.ExportSplitContainer.TabIndex = 19
        '
        'ExportHandheldDataGridView
        '
        Me.ExportHandheldDataGridView.AllowUserToAddRows = False
        Me.ExportHandheldDataGridView.AllowUserToDeleteRows = False
        Me.ExportHandheldDataGridView.AutoGenerateColumns = False
        Me.ExportHandheldDataGridView.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ExportHandheldDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.ExportHandheldDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ExportHandheldDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LodgeName, Me.Device, Me.StartTime, Me.Uploaded, Me.GuideNameDataGridViewTextBoxColumn, Me.TotalAnglersDataGridViewTextBoxColumn})
        Me.ExportHandheldDataGridView.DataSource = Me.TripBindingSource
        Me.ExportHandheldDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportHandheldDataGridView.Location = New System.Drawing.Point(0, 36)
        Me.ExportHandheldDataGridView.Name = "ExportHandheldDataGridView"
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportHandheldDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle8
        Me.ExportHandheldDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ExportHandheldDataGridView.Size = New System.Drawing.Size(600, 201)
        Me.ExportHandheldDataGridView.TabIndex = 20
        '
        'LodgeName
        '
        Me.LodgeName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LodgeName.DataPropertyName = "LodgeName"
        Me.LodgeName.HeaderText = "Lodge Name"
        Me.LodgeName.Name = "LodgeName"
        Me.LodgeName.ReadOnly = True
        '
        'Device
        '
        Me.Device.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Device.DataPropertyName = "Device"
        Me.Device.HeaderText = "Device"
        Me.Device.Name = "Device"
        Me.Device.ReadOnly = True
        Me.Device.Width = 76
        '
        'StartTime
        '
        Me.StartTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.StartTime.DataPropertyName = "TripStartTime"
        Me.StartTime.HeaderText = "Start Date"
        Me.StartTime.Name = "StartTime"
        Me.StartTime.ReadOnly = True
        Me.StartTime.Width = 92
        '
        'Uploaded
        '
        Me.Uploaded.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Uploaded.DataPropertyName = "Uploaded"
        Me.Uploaded.HeaderText = "Exported"
        Me.Uploaded.Name = "Uploaded"
        Me.Uploaded.ReadOnly = True
        Me.Uploaded.Width = 87
        '
        'ExportHandheldSplitPanel
        '
        Me.ExportHandheldSplitPanel.BackColor = System.Drawing.Color.Lavender
        Me.ExportHandheldSplitPanel.Controls.Add(Me.SelectAllHandheldCheckBox)
        Me.ExportHandheldSplitPanel.Controls.Add(Me.ExportHandheldSplitLabel)
        Me.ExportHandheldSplitPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportHandheldSplitPanel.Location = New System.Drawing.Point(0, 0)
        Me.ExportHandheldSplitPanel.Name = "ExportHandheldSplitPanel"
        Me.ExportHandheldSplitPanel.Size = New System.Drawing.Size(600, 36)
        Me.ExportHandheldSplitPanel.TabIndex = 21
        '
        'SelectAllHandheldCheckBox
        '
        Me.SelectAllHandheldCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectAllHandheldCheckBox.AutoSize = True
        Me.SelectAllHandheldCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectAllHandheldCheckBox.Location = New System.Drawing.Point(514, 13)
        Me.SelectAllHandheldCheckBox.Name = "SelectAllHandheldCheckBox"
        Me.SelectAllHandheldCheckBox.Size = New System.Drawing.Size(83, 20)
        Me.SelectAllHandheldCheckBox.TabIndex = 1
        Me.SelectAllHandheldCheckBox.Text = "Select All"
        Me.SelectAllHandheldCheckBox.UseVisualStyleBackColor = True
        '
        'ExportHandheldSplitLabel
        '
        Me.ExportHandheldSplitLabel.AutoSize = True
        Me.ExportHandheldSplitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportHandheldSplitLabel.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.ExportHandheldSplitLabel.Location = New System.Drawing.Point(2, 12)
        Me.ExportHandheldSplitLabel.Name = "ExportHandheldSplitLabel"
        Me.ExportHandheldSplitLabel.Size = New System.Drawing.Size(164, 20)
        Me.ExportHandheldSplitLabel.TabIndex = 0
        Me.ExportHandheldSplitLabel.Text = "On Water Trip Data"
        '
        'ExportTabletDataGridView
        '
        Me.ExportTabletDataGridView.AllowUserToAddRows = False
        Me.ExportTabletDataGridView.AllowUserToDeleteRows = False
        Me.ExportTabletDataGridView.AllowUserToResizeRows = False
        Me.ExportTabletDataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.ExportTabletDataGridView.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ExportTabletDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.ExportTabletDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ExportTabletDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.TripDate, Me.TabletExportedColumn})
        Me.ExportTabletDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportTabletDataGridView.Location = New System.Drawing.Point(0, 36)
        Me.ExportTabletDataGridView.Name = "ExportTabletDataGridView"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportTabletDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle6
        Me.ExportTabletDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ExportTabletDataGridView.Size = New System.Drawing.Size(600, 209)
        Me.ExportTabletDataGridView.TabIndex = 20
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Lodge Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'TripDate
        '
        Me.TripDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TripDate.HeaderText = "Trip Date"
        Me.TripDate.Name = "TripDate"
        Me.TripDate.ReadOnly = True
        Me.TripDate.Width = 89
        '
        'TabletExportedColumn
        '
        Me.TabletExportedColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.TabletExportedColumn.HeaderText = "Exported"
        Me.TabletExportedColumn.Name = "TabletExportedColumn"
        Me.TabletExportedColumn.ReadOnly = True
        Me.TabletExportedColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TabletExportedColumn.Width = 87
        '
        'ExportTabletSplitPanel
        '
        Me.ExportTabletSplitPanel.BackColor = System.Drawing.Color.Lavender
        Me.ExportTabletSplitPanel.Controls.Add(Me.SelectAllTabletCheckBox)
        Me.ExportTabletSplitPanel.Controls.Add(Me.ExportTabletSplitLabel)
        Me.ExportTabletSplitPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExportTabletSplitPanel.Location = New System.Drawing.Point(0, 0)
        Me.ExportTabletSplitPanel.Name = "ExportTabletSplitPanel"
        Me.ExportTabletSplitPanel.Size = New System.Drawing.Size(600, 36)
        Me.ExportTabletSplitPanel.TabIndex = 22
        '
        'SelectAllTabletCheckBox
        '
        Me.SelectAllTabletCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectAllTabletCheckBox.AutoSize = True
        Me.SelectAllTabletCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectAllTabletCheckBox.Location = New System.Drawing.Point(514, 13)
        Me.SelectAllTabletCheckBox.Name = "SelectAllTabletCheckBox"
        Me.SelectAllTabletCheckBox.Size = New System.Drawing.Size(83, 20)
        Me.SelectAllTabletCheckBox.TabIndex = 2
        Me.SelectAllTabletCheckBox.Text = "Select All"
        Me.SelectAllTabletCheckBox.UseVisualStyleBackColor = True
        '
        'ExportTabletSplitLabel
        '
        Me.ExportTabletSplitLabel.AutoSize = True
        Me.ExportTabletSplitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportTabletSplitLabel.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.ExportTabletSplitLabel.Location = New System.Drawing.Point(2, 12)
        Me.ExportTabletSplitLabel.Name = "ExportTabletSplitLabel"
        Me.ExportTabletSplitLabel.Size = New System.Drawing.Size(170, 20)
        Me.ExportTabletSplitLabel.TabIndex = 0
        Me.ExportTabletSplitLabel.Text = "Dock Side Trip Data"
        '
        'LodgeNameDataGridViewTextBoxColumn1
        '
        Me.LodgeNameDataGridViewTextBoxColumn1.DataPropertyName = "LodgeName"
        Me.LodgeNameDataGridViewTextBoxColumn1.HeaderText = "LodgeName"
        Me.LodgeNameDataGridViewTextBoxColumn1.Name = "LodgeNameDataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DeviceDataGridViewTextBoxColumn1
        '
        Me.DeviceDataGridViewTextBoxColumn1.DataPropertyName = "Device"
        Me.DeviceDataGridViewTextBoxColumn1.HeaderText = "Device"
        Me.DeviceDataGridViewTextBoxColumn1.Name = "DeviceDataGridViewTextBoxColumn1"
        '
        'UploadedDataGridViewTextBoxColumn1
        '
        Me.UploadedDataGridViewTextBoxColumn1.DataPropertyName = "Uploaded"
        Me.UploadedDataGridViewTextBoxColumn1.HeaderText = "Uploaded"
        Me.UploadedDataGridViewTextBoxColumn1.Name = "UploadedDataGridViewTextBoxColumn1"
        '
        'TripDateDataGridViewTextBoxColumn
        '
        Me.TripDateDataGridViewTextBoxColumn.DataPropertyName = "TripDate"
        Me.TripDateDataGridViewTextBoxColumn.HeaderText = "TripDate"
        Me.TripDateDataGridViewTextBoxColumn.Name = "TripDateDataGridViewTextBoxColumn"
        '
        'TripEndTimeDataGridViewTextBoxColumn
        '
        Me.TripEndTimeDataGridViewTextBoxColumn.DataPropertyName = "TripEndTime"
        Me.TripEndTimeDataGridViewTextBoxColumn.HeaderText = "TripEndTime"
        Me.TripEndTimeDataGridViewTextBoxColumn.Name = "TripEndTimeDataGridViewTextBoxColumn"
        Me.TripEndTimeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'UploadedDataGridViewTextBoxColumn
        '
        Me.UploadedDataGridViewTextBoxColumn.DataPropertyName = "Uploaded"
        Me.UploadedDataGridViewTextBoxColumn.HeaderText = "Uploaded"
        Me.UploadedDataGridViewTextBoxColumn.Name = "UploadedDataGridViewTextBoxColumn"
        Me.UploadedDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TripStartTimeDataGridViewTextBoxColumn
        '
        Me.TripStartTimeDataGridViewTextBoxColumn.DataPropertyName = "TripStartTime"
        Me.TripStartTimeDataGridViewTextBoxColumn.HeaderText = "TripStartTime"
        Me.TripStartTimeDataGridViewTextBoxColumn.Name = "TripStartTimeDataGridViewTextBoxColumn"
        Me.TripStartTimeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'DeviceDataGridViewTextBoxColumn
        '
        Me.DeviceDataGridViewTextBoxColumn.DataPropertyName = "Device"
        Me.DeviceDataGridViewTextBoxColumn.HeaderText = "Device"
        Me.DeviceDataGridViewTextBoxColumn.Name = "DeviceDataGridViewTextBoxColumn"
        Me.DeviceDataGridViewTextBoxColumn.ReadOnly = True
        '
        'LodgeNameDataGridViewTextBoxColumn
        '
        Me.LodgeNameDataGridViewTextBoxColumn.DataPropertyName = "LodgeName"
        Me.LodgeNameDataGridViewTextBoxColumn.HeaderText = "LodgeName"
        Me.LodgeNameDataGridViewTextBoxColumn.Name = "LodgeNameDataGridViewTextBoxColumn"
        Me.LodgeNameDataGridViewTextBoxColumn.ReadOnly = True
        '
        'GuideNameDataGridViewTextBoxColumn
        '
        Me.GuideNameDataGridViewTextBoxColumn.DataPropertyName = "GuideName"
        Me.GuideNameDataGridViewTextBoxColumn.HeaderText = "GuideName"
        Me.GuideNameDataGridViewTextBoxColumn.Name = "GuideNameDataGridViewTextBoxColumn"
        Me.GuideNameDataGridViewTextBoxColumn.ReadOnly = True
        Me.GuideNameDataGridViewTextBoxColumn.Visible = False
        '
        'TotalAnglersDataGridViewTextBoxColumn
        '
        Me.TotalAnglersDataGridViewTextBoxColumn.DataPropertyName = "TotalAnglers"
        Me.TotalAnglersDataGridViewTextBoxColumn.HeaderText = "TotalAnglers"
        Me.TotalAnglersDataGridViewTextBoxColumn.Name = "TotalAnglersDataGridViewTextBoxColumn"
        Me.TotalAnglersDataGridViewTextBoxColumn.ReadOnly = True
        Me.TotalAnglersDataGridViewTextBoxColumn.Visible = False
        '
        'TripBindingSource
        '
        Me.TripBindingSource.DataSource = GetType(ZallaTra.Trip)
        '
        'ExportControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExportSplitContainer)
        Me.Name = "ExportControl"
        Me.Size = New System.Drawing.Size(600, 492)
        Me.ExportSplitContainer.Panel1.ResumeLayout(False)
        Me.ExportSplitContainer.Panel2.ResumeLayout(False)
        Me.ExportSplitContainer.ResumeLayout(False)
        CType(Me.ExportHandheldDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExportHandheldSplitPanel.ResumeLayout(False)
        Me.ExportHandheldSplitPanel.PerformLayout()
        CType(Me.ExportTabletDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExportTabletSplitPanel.ResumeLayout(False)
        Me.ExportTabletSplitPanel.PerformLayout()
        CType(Me.TripBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExportSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents ExportHandheldDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ExportHandheldSplitPanel As System.Windows.Forms.Panel
    Friend WithEvents ExportHandheldSplitLabel As System.Windows.Forms.Label
    Friend WithEvents ExportTabletDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ExportTabletSplitPanel As System.Windows.Forms.Panel
    Friend WithEvents ExportTabletSplitLabel As System.Windows.Forms.Label
    Friend WithEvents TripBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SelectAllHandheldCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SelectAllTabletCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EndTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LodgeNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeviceDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UploadedDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TripDateDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TripEndTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UploadedDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TripStartTimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeviceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LodgeNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LodgeName As DataGridViewTextBoxColumn
    Friend WithEvents Device As DataGridViewTextBoxColumn
    Friend WithEvents StartTime As DataGridViewTextBoxColumn
    Friend WithEvents Uploaded As DataGridViewTextBoxColumn
    Friend WithEvents GuideNameDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents TotalAnglersDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents TripDate As DataGridViewTextBoxColumn
    Friend WithEvents TabletExportedColumn As DataGridViewTextBoxColumn
End Class
