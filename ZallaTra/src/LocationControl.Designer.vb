<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LocationControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LocationControl))
        Me.ClientCodeLabel = New System.Windows.Forms.Label
        Me.LocationTextBox = New System.Windows.Forms.TextBox
        Me.LocationLabel = New System.Windows.Forms.Label
        Me.FirstNameLabel = New System.Windows.Forms.Label
        Me.StatComboBox = New System.Windows.Forms.ComboBox
        Me.SubComboBox = New System.Windows.Forms.ComboBox
        Me.ControlsPanel = New System.Windows.Forms.Panel
        Me.TitlePanel = New System.Windows.Forms.Panel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.LinePanel = New System.Windows.Forms.Panel
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SuccessPanel = New System.Windows.Forms.Panel
        Me.FailureLabel = New System.Windows.Forms.Label
        Me.SuccessLabel = New System.Windows.Forms.Label
        Me.ManageToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ControlsPanel.SuspendLayout()
        Me.TitlePanel.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuccessPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ClientCodeLabel
        '
        Me.ClientCodeLabel.AutoSize = True
        Me.ClientCodeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientCodeLabel.Location = New System.Drawing.Point(4, 7)
        Me.ClientCodeLabel.Name = "ClientCodeLabel"
        Me.ClientCodeLabel.Size = New System.Drawing.Size(63, 16)
        Me.ClientCodeLabel.TabIndex = 24
        Me.ClientCodeLabel.Text = "Stat Area"
        '
        'LocationTextBox
        '
        Me.LocationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationTextBox.Location = New System.Drawing.Point(208, 26)
        Me.LocationTextBox.MaxLength = 128
        Me.LocationTextBox.Name = "LocationTextBox"
        Me.LocationTextBox.Size = New System.Drawing.Size(150, 22)
        Me.LocationTextBox.TabIndex = 3
        '
        'LocationLabel
        '
        Me.LocationLabel.AutoSize = True
        Me.LocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationLabel.Location = New System.Drawing.Point(206, 7)
        Me.LocationLabel.Name = "LocationLabel"
        Me.LocationLabel.Size = New System.Drawing.Size(99, 16)
        Me.LocationLabel.TabIndex = 23
        Me.LocationLabel.Text = "Location Name"
        '
        'FirstNameLabel
        '
        Me.FirstNameLabel.AutoSize = True
        Me.FirstNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameLabel.Location = New System.Drawing.Point(106, 7)
        Me.FirstNameLabel.Name = "FirstNameLabel"
        Me.FirstNameLabel.Size = New System.Drawing.Size(64, 16)
        Me.FirstNameLabel.TabIndex = 21
        Me.FirstNameLabel.Text = "Sub Area"
        '
        'StatComboBox
        '
        Me.StatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StatComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatComboBox.FormattingEnabled = True
        Me.StatComboBox.Location = New System.Drawing.Point(7, 26)
        Me.StatComboBox.Name = "StatComboBox"
        Me.StatComboBox.Size = New System.Drawing.Size(75, 24)
        Me.StatComboBox.TabIndex = 1
        '
        'SubComboBox
        '
        Me.SubComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SubComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubComboBox.FormattingEnabled = True
        Me.SubComboBox.Location = New System.Drawing.Point(108, 26)
        Me.SubComboBox.Name = "SubComboBox"
        Me.SubComboBox.Size = New System.Drawing.Size(75, 24)
        Me.SubComboBox.TabIndex = 2
        '
        'ControlsPanel
        '
        Me.ControlsPanel.AutoScroll = True
        Me.ControlsPanel.Controls.Add(Me.ClientCodeLabel)
        Me.ControlsPanel.Controls.Add(Me.SubComboBox)
        Me.ControlsPanel.Controls.Add(Me.FirstNameLabel)
        Me.ControlsPanel.Controls.Add(Me.StatComboBox)
        Me.ControlsPanel.Controls.Add(Me.LocationLabel)
        Me.ControlsPanel.Controls.Add(Me.LocationTextBox)
        Me.ControlsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlsPanel.Location = New System.Drawing.Point(0, 103)
        Me.ControlsPanel.Name = "ControlsPanel"
        Me.ControlsPanel.Size = New System.Drawing.Size(618, 61)
        Me.ControlsPanel.TabIndex = 25
        '
        'TitlePanel
        '
        Me.TitlePanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.TitlePanel.Controls.Add(Me.TitleLabel)
        Me.TitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.TitlePanel.Name = "TitlePanel"
        Me.TitlePanel.Size = New System.Drawing.Size(618, 44)
        Me.TitlePanel.TabIndex = 26
        '
        'TitleLabel
        '
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(618, 44)
        Me.TitleLabel.TabIndex = 11
        Me.TitleLabel.Text = "Manage Locations"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinePanel
        '
        Me.LinePanel.BackColor = System.Drawing.Color.DarkGray
        Me.LinePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LinePanel.Location = New System.Drawing.Point(0, 44)
        Me.LinePanel.Name = "LinePanel"
        Me.LinePanel.Size = New System.Drawing.Size(618, 1)
        Me.LinePanel.TabIndex = 27
        '
        'ToolStrip
        '
        Me.ToolStrip.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.NewToolStripButton, Me.SaveToolStripButton, Me.DeleteToolStripButton, Me.ManageToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 45)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(618, 31)
        Me.ToolStrip.TabIndex = 28
        Me.ToolStrip.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(117, 28)
        Me.OpenToolStripButton.Text = "Open Location"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(112, 28)
        Me.NewToolStripButton.Text = "New Location"
        Me.NewToolStripButton.Visible = False
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(115, 28)
        Me.SaveToolStripButton.Text = "Save Location"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(123, 28)
        Me.DeleteToolStripButton.Text = "Delete Location"
        Me.DeleteToolStripButton.Visible = False
        '
        'SuccessPanel
        '
        Me.SuccessPanel.BackColor = System.Drawing.Color.LimeGreen
        Me.SuccessPanel.Controls.Add(Me.FailureLabel)
        Me.SuccessPanel.Controls.Add(Me.SuccessLabel)
        Me.SuccessPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuccessPanel.Location = New System.Drawing.Point(0, 76)
        Me.SuccessPanel.Name = "SuccessPanel"
        Me.SuccessPanel.Size = New System.Drawing.Size(618, 27)
        Me.SuccessPanel.TabIndex = 29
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
        Me.FailureLabel.Size = New System.Drawing.Size(618, 27)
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
        Me.SuccessLabel.Size = New System.Drawing.Size(618, 27)
        Me.SuccessLabel.TabIndex = 0
        Me.SuccessLabel.Text = "The information has been saved"
        Me.SuccessLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ManageToolStripButton
        '
        Me.ManageToolStripButton.Image = CType(resources.GetObject("ManageToolStripButton.Image"), System.Drawing.Image)
        Me.ManageToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ManageToolStripButton.Name = "ManageToolStripButton"
        Me.ManageToolStripButton.Size = New System.Drawing.Size(178, 28)
        Me.ManageToolStripButton.Text = "Manage Tablet Locations"
        '
        'LocationControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlsPanel)
        Me.Controls.Add(Me.SuccessPanel)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.LinePanel)
        Me.Controls.Add(Me.TitlePanel)
        Me.Name = "LocationControl"
        Me.Size = New System.Drawing.Size(618, 164)
        Me.ControlsPanel.ResumeLayout(False)
        Me.ControlsPanel.PerformLayout()
        Me.TitlePanel.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SuccessPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ClientCodeLabel As System.Windows.Forms.Label
    Friend WithEvents LocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents FirstNameLabel As System.Windows.Forms.Label
    Friend WithEvents StatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SubComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ControlsPanel As System.Windows.Forms.Panel
    Friend WithEvents TitlePanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents LinePanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SuccessPanel As System.Windows.Forms.Panel
    Friend WithEvents FailureLabel As System.Windows.Forms.Label
    Friend WithEvents SuccessLabel As System.Windows.Forms.Label
    Friend WithEvents ManageToolStripButton As System.Windows.Forms.ToolStripButton

End Class
