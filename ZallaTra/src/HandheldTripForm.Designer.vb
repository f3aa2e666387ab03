<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HandheldTripForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HandheldTripForm))
        Me.DeviceLabel = New System.Windows.Forms.Label
        Me.DeviceTextBox = New System.Windows.Forms.TextBox
        Me.LodgeNameLabel = New System.Windows.Forms.Label
        Me.LodgeNameTextBox = New System.Windows.Forms.TextBox
        Me.StartTripTimePicker = New System.Windows.Forms.DateTimePicker
        Me.TripStartTimeLabel = New System.Windows.Forms.Label
        Me.TripEndTimePicker = New System.Windows.Forms.DateTimePicker
        Me.TripEndTimeLabel = New System.Windows.Forms.Label
        Me.GuideNameLabel = New System.Windows.Forms.Label
        Me.GuideNameComboBox = New System.Windows.Forms.ComboBox
        Me.TotalAnglersLabel = New System.Windows.Forms.Label
        Me.TotalAnglersTextbox = New System.Windows.Forms.TextBox
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DeviceLabel
        '
        Me.DeviceLabel.AutoSize = True
        Me.DeviceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceLabel.Location = New System.Drawing.Point(414, 43)
        Me.DeviceLabel.Name = "DeviceLabel"
        Me.DeviceLabel.Size = New System.Drawing.Size(51, 16)
        Me.DeviceLabel.TabIndex = 21
        Me.DeviceLabel.Text = "Device"
        '
        'DeviceTextBox
        '
        Me.DeviceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceTextBox.Location = New System.Drawing.Point(417, 62)
        Me.DeviceTextBox.Name = "DeviceTextBox"
        Me.DeviceTextBox.Size = New System.Drawing.Size(125, 22)
        Me.DeviceTextBox.TabIndex = 2
        '
        'LodgeNameLabel
        '
        Me.LodgeNameLabel.AutoSize = True
        Me.LodgeNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameLabel.Location = New System.Drawing.Point(2, 43)
        Me.LodgeNameLabel.Name = "LodgeNameLabel"
        Me.LodgeNameLabel.Size = New System.Drawing.Size(87, 16)
        Me.LodgeNameLabel.TabIndex = 19
        Me.LodgeNameLabel.Text = "Lodge Name"
        '
        'LodgeNameTextBox
        '
        Me.LodgeNameTextBox.Enabled = False
        Me.LodgeNameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameTextBox.Location = New System.Drawing.Point(5, 62)
        Me.LodgeNameTextBox.Name = "LodgeNameTextBox"
        Me.LodgeNameTextBox.Size = New System.Drawing.Size(150, 22)
        Me.LodgeNameTextBox.TabIndex = 0
        '
        'StartTripTimePicker
        '
        Me.StartTripTimePicker.CustomFormat = "MMM dd, yyyy HH:mm tt"
        Me.StartTripTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartTripTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.StartTripTimePicker.Location = New System.Drawing.Point(186, 62)
        Me.StartTripTimePicker.Name = "StartTripTimePicker"
        Me.StartTripTimePicker.Size = New System.Drawing.Size(200, 22)
        Me.StartTripTimePicker.TabIndex = 1
        '
        'TripStartTimeLabel
        '
        Me.TripStartTimeLabel.AutoSize = True
        Me.TripStartTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripStartTimeLabel.Location = New System.Drawing.Point(183, 43)
        Me.TripStartTimeLabel.Name = "TripStartTimeLabel"
        Me.TripStartTimeLabel.Size = New System.Drawing.Size(96, 16)
        Me.TripStartTimeLabel.TabIndex = 22
        Me.TripStartTimeLabel.Text = "Trip Start Time"
        '
        'TripEndTimePicker
        '
        Me.TripEndTimePicker.CustomFormat = "MMM dd, yyyy HH:mm tt"
        Me.TripEndTimePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripEndTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TripEndTimePicker.Location = New System.Drawing.Point(186, 115)
        Me.TripEndTimePicker.Name = "TripEndTimePicker"
        Me.TripEndTimePicker.Size = New System.Drawing.Size(200, 22)
        Me.TripEndTimePicker.TabIndex = 4
        '
        'TripEndTimeLabel
        '
        Me.TripEndTimeLabel.AutoSize = True
        Me.TripEndTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripEndTimeLabel.Location = New System.Drawing.Point(183, 96)
        Me.TripEndTimeLabel.Name = "TripEndTimeLabel"
        Me.TripEndTimeLabel.Size = New System.Drawing.Size(93, 16)
        Me.TripEndTimeLabel.TabIndex = 26
        Me.TripEndTimeLabel.Text = "Trip End Time"
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(2, 96)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(84, 16)
        Me.GuideNameLabel.TabIndex = 25
        Me.GuideNameLabel.Text = "Guide Name"
        '
        'GuideNameComboBox
        '
        Me.GuideNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideNameComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameComboBox.FormattingEnabled = True
        Me.GuideNameComboBox.Location = New System.Drawing.Point(5, 115)
        Me.GuideNameComboBox.Name = "GuideNameComboBox"
        Me.GuideNameComboBox.Size = New System.Drawing.Size(150, 24)
        Me.GuideNameComboBox.TabIndex = 3
        '
        'TotalAnglersLabel
        '
        Me.TotalAnglersLabel.AutoSize = True
        Me.TotalAnglersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalAnglersLabel.Location = New System.Drawing.Point(414, 96)
        Me.TotalAnglersLabel.Name = "TotalAnglersLabel"
        Me.TotalAnglersLabel.Size = New System.Drawing.Size(88, 16)
        Me.TotalAnglersLabel.TabIndex = 29
        Me.TotalAnglersLabel.Text = "Total Anglers"
        '
        'TotalAnglersTextbox
        '
        Me.TotalAnglersTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalAnglersTextbox.Location = New System.Drawing.Point(417, 115)
        Me.TotalAnglersTextbox.MaxLength = 9
        Me.TotalAnglersTextbox.Name = "TotalAnglersTextbox"
        Me.TotalAnglersTextbox.Size = New System.Drawing.Size(75, 22)
        Me.TotalAnglersTextbox.TabIndex = 5
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(547, 31)
        Me.ToolStrip1.TabIndex = 71
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Enabled = False
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'HandheldTripForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(547, 144)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TotalAnglersLabel)
        Me.Controls.Add(Me.TotalAnglersTextbox)
        Me.Controls.Add(Me.TripEndTimePicker)
        Me.Controls.Add(Me.TripEndTimeLabel)
        Me.Controls.Add(Me.GuideNameLabel)
        Me.Controls.Add(Me.GuideNameComboBox)
        Me.Controls.Add(Me.StartTripTimePicker)
        Me.Controls.Add(Me.TripStartTimeLabel)
        Me.Controls.Add(Me.DeviceLabel)
        Me.Controls.Add(Me.DeviceTextBox)
        Me.Controls.Add(Me.LodgeNameLabel)
        Me.Controls.Add(Me.LodgeNameTextBox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(555, 178)
        Me.Name = "HandheldTripForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DeviceLabel As System.Windows.Forms.Label
    Friend WithEvents DeviceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LodgeNameLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartTripTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents TripStartTimeLabel As System.Windows.Forms.Label
    Friend WithEvents TripEndTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents TripEndTimeLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TotalAnglersLabel As System.Windows.Forms.Label
    Friend WithEvents TotalAnglersTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
End Class
