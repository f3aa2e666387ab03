<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncMobileControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SyncMobileControl))
        Me.SynchMobileTitlePanel = New System.Windows.Forms.Panel
        Me.SynchMobileTitleLabel = New System.Windows.Forms.Label
        Me.SynchMobileLinePanel = New System.Windows.Forms.Panel
        Me.SynchMobileToolStrip = New System.Windows.Forms.ToolStrip
        Me.SyncToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OutputFilesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ExportMarineMammalToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SynchMobileSuccessPanel = New System.Windows.Forms.Panel
        Me.SynchMobileFailureLabel = New System.Windows.Forms.Label
        Me.SynchMobileSuccessLabel = New System.Windows.Forms.Label
        Me.SynchMobilePictureBoxFalse = New System.Windows.Forms.PictureBox
        Me.SynchMobilePictureBoxTrue = New System.Windows.Forms.PictureBox
        Me.IPAddressPanel = New System.Windows.Forms.Panel
        Me.AppLinkLabel = New System.Windows.Forms.Label
        Me.RecordMammalsCheckbox = New System.Windows.Forms.CheckBox
        Me.MobileSyncBackgroundWorker = New System.ComponentModel.BackgroundWorker
        Me.SynchMobileTitlePanel.SuspendLayout()
        Me.SynchMobileToolStrip.SuspendLayout()
        Me.SynchMobileSuccessPanel.SuspendLayout()
        CType(Me.SynchMobilePictureBoxFalse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SynchMobilePictureBoxTrue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IPAddressPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SynchMobileTitlePanel
        '
        Me.SynchMobileTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SynchMobileTitlePanel.Controls.Add(Me.SynchMobileTitleLabel)
        Me.SynchMobileTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchMobileTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.SynchMobileTitlePanel.Name = "SynchMobileTitlePanel"
        Me.SynchMobileTitlePanel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchMobileTitlePanel.TabIndex = 14
        '
        'SynchMobileTitleLabel
        '
        Me.SynchMobileTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchMobileTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchMobileTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.SynchMobileTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchMobileTitleLabel.Name = "SynchMobileTitleLabel"
        Me.SynchMobileTitleLabel.Size = New System.Drawing.Size(1016, 44)
        Me.SynchMobileTitleLabel.TabIndex = 11
        Me.SynchMobileTitleLabel.Text = "Synchronize Mobile Trip Data"
        Me.SynchMobileTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchMobileLinePanel
        '
        Me.SynchMobileLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.SynchMobileLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchMobileLinePanel.Location = New System.Drawing.Point(0, 44)
        Me.SynchMobileLinePanel.Name = "SynchMobileLinePanel"
        Me.SynchMobileLinePanel.Size = New System.Drawing.Size(1016, 1)
        Me.SynchMobileLinePanel.TabIndex = 15
        '
        'SynchMobileToolStrip
        '
        Me.SynchMobileToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchMobileToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.SynchMobileToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SyncToolStripButton, Me.OutputFilesToolStripButton, Me.ExportMarineMammalToolStripButton})
        Me.SynchMobileToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.SynchMobileToolStrip.Name = "SynchMobileToolStrip"
        Me.SynchMobileToolStrip.Size = New System.Drawing.Size(1016, 31)
        Me.SynchMobileToolStrip.TabIndex = 16
        Me.SynchMobileToolStrip.Text = "ToolStrip1"
        '
        'SyncToolStripButton
        '
        Me.SyncToolStripButton.Image = CType(resources.GetObject("SyncToolStripButton.Image"), System.Drawing.Image)
        Me.SyncToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SyncToolStripButton.Name = "SyncToolStripButton"
        Me.SyncToolStripButton.Size = New System.Drawing.Size(104, 28)
        Me.SyncToolStripButton.Text = "Sync Mobile"
        '
        'OutputFilesToolStripButton
        '
        Me.OutputFilesToolStripButton.Image = CType(resources.GetObject("OutputFilesToolStripButton.Image"), System.Drawing.Image)
        Me.OutputFilesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OutputFilesToolStripButton.Name = "OutputFilesToolStripButton"
        Me.OutputFilesToolStripButton.Size = New System.Drawing.Size(128, 28)
        Me.OutputFilesToolStripButton.Text = "Export Rec ELog"
        '
        'ExportMarineMammalToolStripButton
        '
        Me.ExportMarineMammalToolStripButton.Image = CType(resources.GetObject("ExportMarineMammalToolStripButton.Image"), System.Drawing.Image)
        Me.ExportMarineMammalToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExportMarineMammalToolStripButton.Name = "ExportMarineMammalToolStripButton"
        Me.ExportMarineMammalToolStripButton.Size = New System.Drawing.Size(174, 28)
        Me.ExportMarineMammalToolStripButton.Text = "Export Marine Mammals"
        Me.ExportMarineMammalToolStripButton.Visible = False
        '
        'SynchMobileSuccessPanel
        '
        Me.SynchMobileSuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchMobileSuccessPanel.Controls.Add(Me.SynchMobileFailureLabel)
        Me.SynchMobileSuccessPanel.Controls.Add(Me.SynchMobileSuccessLabel)
        Me.SynchMobileSuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchMobileSuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SynchMobileSuccessPanel.Name = "SynchMobileSuccessPanel"
        Me.SynchMobileSuccessPanel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchMobileSuccessPanel.TabIndex = 18
        Me.SynchMobileSuccessPanel.Visible = False
        '
        'SynchMobileFailureLabel
        '
        Me.SynchMobileFailureLabel.BackColor = System.Drawing.Color.Red
        Me.SynchMobileFailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchMobileFailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SynchMobileFailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchMobileFailureLabel.ForeColor = System.Drawing.Color.White
        Me.SynchMobileFailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchMobileFailureLabel.Name = "SynchMobileFailureLabel"
        Me.SynchMobileFailureLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchMobileFailureLabel.TabIndex = 16
        Me.SynchMobileFailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchMobileSuccessLabel
        '
        Me.SynchMobileSuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.SynchMobileSuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SynchMobileSuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchMobileSuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynchMobileSuccessLabel.ForeColor = System.Drawing.Color.White
        Me.SynchMobileSuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.SynchMobileSuccessLabel.Name = "SynchMobileSuccessLabel"
        Me.SynchMobileSuccessLabel.Size = New System.Drawing.Size(1016, 27)
        Me.SynchMobileSuccessLabel.TabIndex = 0
        Me.SynchMobileSuccessLabel.Text = "The information has been saved"
        Me.SynchMobileSuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SynchMobilePictureBoxFalse
        '
        Me.SynchMobilePictureBoxFalse.BackgroundImage = CType(resources.GetObject("SynchMobilePictureBoxFalse.BackgroundImage"), System.Drawing.Image)
        Me.SynchMobilePictureBoxFalse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchMobilePictureBoxFalse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchMobilePictureBoxFalse.Location = New System.Drawing.Point(0, 166)
        Me.SynchMobilePictureBoxFalse.Name = "SynchMobilePictureBoxFalse"
        Me.SynchMobilePictureBoxFalse.Size = New System.Drawing.Size(1016, 410)
        Me.SynchMobilePictureBoxFalse.TabIndex = 19
        Me.SynchMobilePictureBoxFalse.TabStop = False
        '
        'SynchMobilePictureBoxTrue
        '
        Me.SynchMobilePictureBoxTrue.BackgroundImage = CType(resources.GetObject("SynchMobilePictureBoxTrue.BackgroundImage"), System.Drawing.Image)
        Me.SynchMobilePictureBoxTrue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SynchMobilePictureBoxTrue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SynchMobilePictureBoxTrue.Location = New System.Drawing.Point(0, 0)
        Me.SynchMobilePictureBoxTrue.Name = "SynchMobilePictureBoxTrue"
        Me.SynchMobilePictureBoxTrue.Size = New System.Drawing.Size(1016, 576)
        Me.SynchMobilePictureBoxTrue.TabIndex = 22
        Me.SynchMobilePictureBoxTrue.TabStop = False
        Me.SynchMobilePictureBoxTrue.Visible = False
        '
        'IPAddressPanel
        '
        Me.IPAddressPanel.BackColor = System.Drawing.Color.Lavender
        Me.IPAddressPanel.Controls.Add(Me.AppLinkLabel)
        Me.IPAddressPanel.Controls.Add(Me.RecordMammalsCheckbox)
        Me.IPAddressPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.IPAddressPanel.Location = New System.Drawing.Point(0, 103)
        Me.IPAddressPanel.Name = "IPAddressPanel"
        Me.IPAddressPanel.Size = New System.Drawing.Size(1016, 63)
        Me.IPAddressPanel.TabIndex = 23
        '
        'AppLinkLabel
        '
        Me.AppLinkLabel.AutoSize = True
        Me.AppLinkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AppLinkLabel.Location = New System.Drawing.Point(210, 31)
        Me.AppLinkLabel.Name = "AppLinkLabel"
        Me.AppLinkLabel.Size = New System.Drawing.Size(124, 20)
        Me.AppLinkLabel.TabIndex = 30
        Me.AppLinkLabel.Text = "Application Link:"
        '
        'RecordMammalsCheckbox
        '
        Me.RecordMammalsCheckbox.AutoSize = True
        Me.RecordMammalsCheckbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RecordMammalsCheckbox.Location = New System.Drawing.Point(7, 31)
        Me.RecordMammalsCheckbox.Name = "RecordMammalsCheckbox"
        Me.RecordMammalsCheckbox.Size = New System.Drawing.Size(178, 20)
        Me.RecordMammalsCheckbox.TabIndex = 31
        Me.RecordMammalsCheckbox.Text = "Record Marine Mammals"
        Me.RecordMammalsCheckbox.UseVisualStyleBackColor = True
        '
        'MobileSyncBackgroundWorker
        '
        Me.MobileSyncBackgroundWorker.WorkerReportsProgress = True
        Me.MobileSyncBackgroundWorker.WorkerSupportsCancellation = True
        '
        'SyncMobileControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.SynchMobilePictureBoxFalse)
        Me.Controls.Add(Me.IPAddressPanel)
        Me.Controls.Add(Me.SynchMobileSuccessPanel)
        Me.Controls.Add(Me.SynchMobileToolStrip)
        Me.Controls.Add(Me.SynchMobileLinePanel)
        Me.Controls.Add(Me.SynchMobileTitlePanel)
        Me.Controls.Add(Me.SynchMobilePictureBoxTrue)
        Me.Name = "SyncMobileControl"
        Me.Size = New System.Drawing.Size(1016, 576)
        Me.SynchMobileTitlePanel.ResumeLayout(False)
        Me.SynchMobileToolStrip.ResumeLayout(False)
        Me.SynchMobileToolStrip.PerformLayout()
        Me.SynchMobileSuccessPanel.ResumeLayout(False)
        CType(Me.SynchMobilePictureBoxFalse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SynchMobilePictureBoxTrue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IPAddressPanel.ResumeLayout(False)
        Me.IPAddressPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SynchMobileTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents SynchMobileTitleLabel As System.Windows.Forms.Label
    Friend WithEvents SynchMobileLinePanel As System.Windows.Forms.Panel
    Friend WithEvents SynchMobileToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SynchMobileSuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents SynchMobileFailureLabel As System.Windows.Forms.Label
    Friend WithEvents SynchMobileSuccessLabel As System.Windows.Forms.Label
    Friend WithEvents SynchMobilePictureBoxFalse As System.Windows.Forms.PictureBox
    Friend WithEvents SynchMobilePictureBoxTrue As System.Windows.Forms.PictureBox
    Friend WithEvents IPAddressPanel As System.Windows.Forms.Panel
    Friend WithEvents AppLinkLabel As System.Windows.Forms.Label
    Friend WithEvents MobileSyncBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SyncToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OutputFilesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RecordMammalsCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents ExportMarineMammalToolStripButton As System.Windows.Forms.ToolStripButton

End Class
