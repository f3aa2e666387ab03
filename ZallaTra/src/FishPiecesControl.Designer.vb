<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FishPiecesControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FishPiecesControl))
        Me.FishPiecesTitlePanel = New System.Windows.Forms.Panel
        Me.FishPiecesTitleLabel = New System.Windows.Forms.Label
        Me.FishPiecesLinePanel = New System.Windows.Forms.Panel
        Me.FishPiecesToolStrip = New System.Windows.Forms.ToolStrip
        Me.ApplyFilterToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintAllToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SuccessPanel = New System.Windows.Forms.Panel
        Me.FailureLabel = New System.Windows.Forms.Label
        Me.SuccessLabel = New System.Windows.Forms.Label
        Me.FishPiecesFilterPanel = New System.Windows.Forms.Panel
        Me.NextButton = New System.Windows.Forms.Button
        Me.LabelFishPiecesPageNoLabel = New System.Windows.Forms.Label
        Me.PreviousButton = New System.Windows.Forms.Button
        Me.FishPiecesFilterLinePanel = New System.Windows.Forms.Panel
        Me.FishPiecesFilterLabel = New System.Windows.Forms.Label
        Me.FishPiecesFilterDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.ControlsPanel = New System.Windows.Forms.Panel
        Me.FishPiecesTitlePanel.SuspendLayout()
        Me.FishPiecesToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.FishPiecesFilterPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FishPiecesTitlePanel
        '
        Me.FishPiecesTitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.FishPiecesTitlePanel.Controls.Add(Me.FishPiecesTitleLabel)
        Me.FishPiecesTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FishPiecesTitlePanel.Location = New System.Drawing.Point(0, 8)
        Me.FishPiecesTitlePanel.Name = "FishPiecesTitlePanel"
        Me.FishPiecesTitlePanel.Size = New System.Drawing.Size(867, 44)
        Me.FishPiecesTitlePanel.TabIndex = 14
        '
        'FishPiecesTitleLabel
        '
        Me.FishPiecesTitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FishPiecesTitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishPiecesTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.FishPiecesTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.FishPiecesTitleLabel.Name = "FishPiecesTitleLabel"
        Me.FishPiecesTitleLabel.Size = New System.Drawing.Size(867, 44)
        Me.FishPiecesTitleLabel.TabIndex = 11
        Me.FishPiecesTitleLabel.Text = "Manage Fish Pieces"
        Me.FishPiecesTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FishPiecesLinePanel
        '
        Me.FishPiecesLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.FishPiecesLinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FishPiecesLinePanel.Location = New System.Drawing.Point(0, 52)
        Me.FishPiecesLinePanel.Name = "FishPiecesLinePanel"
        Me.FishPiecesLinePanel.Size = New System.Drawing.Size(867, 1)
        Me.FishPiecesLinePanel.TabIndex = 15
        '
        'FishPiecesToolStrip
        '
        Me.FishPiecesToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishPiecesToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.FishPiecesToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyFilterToolStripButton, Me.SaveToolStripButton, Me.PrintToolStripButton, Me.PrintAllToolStripButton})
        Me.FishPiecesToolStrip.Location = New System.Drawing.Point(0, 53)
        Me.FishPiecesToolStrip.Name = "FishPiecesToolStrip"
        Me.FishPiecesToolStrip.Size = New System.Drawing.Size(867, 31)
        Me.FishPiecesToolStrip.TabIndex = 16
        Me.FishPiecesToolStrip.Text = "ToolStrip1"
        '
        'ApplyFilterToolStripButton
        '
        Me.ApplyFilterToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyFilterToolStripButton.Image = CType(resources.GetObject("ApplyFilterToolStripButton.Image"), System.Drawing.Image)
        Me.ApplyFilterToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApplyFilterToolStripButton.Name = "ApplyFilterToolStripButton"
        Me.ApplyFilterToolStripButton.Size = New System.Drawing.Size(100, 28)
        Me.ApplyFilterToolStripButton.Text = "Apply Filter"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(62, 28)
        Me.PrintToolStripButton.Text = "Print"
        '
        'PrintAllToolStripButton
        '
        Me.PrintAllToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintAllToolStripButton.Image = CType(resources.GetObject("PrintAllToolStripButton.Image"), System.Drawing.Image)
        Me.PrintAllToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintAllToolStripButton.Name = "PrintAllToolStripButton"
        Me.PrintAllToolStripButton.Size = New System.Drawing.Size(80, 28)
        Me.PrintAllToolStripButton.Text = "Print All"
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 84)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(867, 27)
        Me.SuccessPanel.TabIndex = 18
        Me.SuccessPanel.Visible = False
        '
        'FailureLabel
        '
        Me.FailureLabel.BackColor = System.Drawing.Color.Red
        Me.FailureLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FailureLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FailureLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FailureLabel.ForeColor = System.Drawing.Color.White
        Me.FailureLabel.Location = New System.Drawing.Point(0, 0)
        Me.FailureLabel.Name = "FailureLabel"
        Me.FailureLabel.Size = New System.Drawing.Size(867, 27)
        Me.FailureLabel.TabIndex = 16
        Me.FailureLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SuccessLabel
        '
        Me.SuccessLabel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SuccessLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuccessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuccessLabel.ForeColor = System.Drawing.Color.White
        Me.SuccessLabel.Location = New System.Drawing.Point(0, 0)
        Me.SuccessLabel.Name = "SuccessLabel"
        Me.SuccessLabel.Size = New System.Drawing.Size(867, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FishPiecesFilterPanel
        '
        Me.FishPiecesFilterPanel.BackColor = System.Drawing.Color.Lavender
        Me.FishPiecesFilterPanel.Controls.Add(Me.NextButton)
        Me.FishPiecesFilterPanel.Controls.Add(Me.LabelFishPiecesPageNoLabel)
        Me.FishPiecesFilterPanel.Controls.Add(Me.PreviousButton)
        Me.FishPiecesFilterPanel.Controls.Add(Me.FishPiecesFilterLinePanel)
        Me.FishPiecesFilterPanel.Controls.Add(Me.FishPiecesFilterLabel)
        Me.FishPiecesFilterPanel.Controls.Add(Me.FishPiecesFilterDateTimePicker)
        Me.FishPiecesFilterPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FishPiecesFilterPanel.Location = New System.Drawing.Point(0, 111)
        Me.FishPiecesFilterPanel.Name = "FishPiecesFilterPanel"
        Me.FishPiecesFilterPanel.Size = New System.Drawing.Size(867, 38)
        Me.FishPiecesFilterPanel.TabIndex = 19
        '
        'NextButton
        '
        Me.NextButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NextButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextButton.ForeColor = System.Drawing.Color.Lavender
        Me.NextButton.Image = CType(resources.GetObject("NextButton.Image"), System.Drawing.Image)
        Me.NextButton.Location = New System.Drawing.Point(424, 3)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(32, 32)
        Me.NextButton.TabIndex = 19
        Me.NextButton.UseVisualStyleBackColor = True
        Me.NextButton.Visible = False
        '
        'LabelFishPiecesPageNoLabel
        '
        Me.LabelFishPiecesPageNoLabel.AutoSize = True
        Me.LabelFishPiecesPageNoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFishPiecesPageNoLabel.Location = New System.Drawing.Point(344, 11)
        Me.LabelFishPiecesPageNoLabel.Name = "LabelFishPiecesPageNoLabel"
        Me.LabelFishPiecesPageNoLabel.Size = New System.Drawing.Size(65, 16)
        Me.LabelFishPiecesPageNoLabel.TabIndex = 18
        Me.LabelFishPiecesPageNoLabel.Text = "Page No."
        Me.LabelFishPiecesPageNoLabel.Visible = False
        '
        'PreviousButton
        '
        Me.PreviousButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PreviousButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreviousButton.ForeColor = System.Drawing.Color.Lavender
        Me.PreviousButton.Image = CType(resources.GetObject("PreviousButton.Image"), System.Drawing.Image)
        Me.PreviousButton.Location = New System.Drawing.Point(303, 3)
        Me.PreviousButton.Name = "PreviousButton"
        Me.PreviousButton.Size = New System.Drawing.Size(32, 32)
        Me.PreviousButton.TabIndex = 17
        Me.PreviousButton.UseVisualStyleBackColor = True
        Me.PreviousButton.Visible = False
        '
        'FishPiecesFilterLinePanel
        '
        Me.FishPiecesFilterLinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.FishPiecesFilterLinePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FishPiecesFilterLinePanel.Location = New System.Drawing.Point(0, 37)
        Me.FishPiecesFilterLinePanel.Name = "FishPiecesFilterLinePanel"
        Me.FishPiecesFilterLinePanel.Size = New System.Drawing.Size(867, 1)
        Me.FishPiecesFilterLinePanel.TabIndex = 12
        '
        'FishPiecesFilterLabel
        '
        Me.FishPiecesFilterLabel.AutoSize = True
        Me.FishPiecesFilterLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishPiecesFilterLabel.Location = New System.Drawing.Point(8, 11)
        Me.FishPiecesFilterLabel.Name = "FishPiecesFilterLabel"
        Me.FishPiecesFilterLabel.Size = New System.Drawing.Size(67, 16)
        Me.FishPiecesFilterLabel.TabIndex = 2
        Me.FishPiecesFilterLabel.Text = "Trip Date:"
        '
        'FishPiecesFilterDateTimePicker
        '
        Me.FishPiecesFilterDateTimePicker.CustomFormat = "MMM dd, yyyy"
        Me.FishPiecesFilterDateTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FishPiecesFilterDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FishPiecesFilterDateTimePicker.Location = New System.Drawing.Point(78, 8)
        Me.FishPiecesFilterDateTimePicker.Name = "FishPiecesFilterDateTimePicker"
        Me.FishPiecesFilterDateTimePicker.Size = New System.Drawing.Size(200, 22)
        Me.FishPiecesFilterDateTimePicker.TabIndex = 0
        '
        'ControlsPanel
        '
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 149)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(867, 150)
        Me.ControlsPanel.TabIndex = 20
        '
        'FishPiecesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.FishPiecesFilterPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.FishPiecesToolStrip)
        Me.Controls.Add(Me.FishPiecesLinePanel)
        Me.Controls.Add(Me.FishPiecesTitlePanel)
        Me.Name = "FishPiecesControl"
        Me.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.Size = New System.Drawing.Size(867, 299)
        Me.FishPiecesTitlePanel.ResumeLayout(False)
        Me.FishPiecesToolStrip.ResumeLayout(False)
        Me.FishPiecesToolStrip.PerformLayout()
        Me.SuccessPanel.ResumeLayout(False)
        Me.FishPiecesFilterPanel.ResumeLayout(False)
        Me.FishPiecesFilterPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FishPieces_Table2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FishPiecesTitlePanel As System.Windows.Forms.Panel
    Friend WithEvents FishPiecesTitleLabel As System.Windows.Forms.Label
    Friend WithEvents FishPiecesLinePanel As System.Windows.Forms.Panel
    Friend WithEvents FishPiecesToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ApplyFilterToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintAllToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label
    Friend WithEvents FishPiecesFilterPanel As System.Windows.Forms.Panel
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents LabelFishPiecesPageNoLabel As System.Windows.Forms.Label
    Friend WithEvents PreviousButton As System.Windows.Forms.Button
    Friend WithEvents FishPiecesFilterLinePanel As System.Windows.Forms.Panel
    Friend WithEvents FishPiecesFilterLabel As System.Windows.Forms.Label
    Friend WithEvents FishPiecesFilterDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel

End Class
