<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpeciesAcronymForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpeciesAcronymForm))
        Me.SpeciesAcroynmGroupBox = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.YelloweyeTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.LingcodTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.HalibutTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SockeyeTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.PinkTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ChumTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CohoTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ChinookTextBox = New System.Windows.Forms.TextBox
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.DefaultsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SpeciesAcroynmGroupBox.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SpeciesAcroynmGroupBox
        '
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label8)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.YelloweyeTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label9)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.LingcodTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label4)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.HalibutTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label5)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.SockeyeTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label6)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.PinkTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label3)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.ChumTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label2)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.CohoTextBox)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.Label1)
        Me.SpeciesAcroynmGroupBox.Controls.Add(Me.ChinookTextBox)
        Me.SpeciesAcroynmGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpeciesAcroynmGroupBox.Location = New System.Drawing.Point(5, 42)
        Me.SpeciesAcroynmGroupBox.Name = "SpeciesAcroynmGroupBox"
        Me.SpeciesAcroynmGroupBox.Size = New System.Drawing.Size(406, 122)
        Me.SpeciesAcroynmGroupBox.TabIndex = 115
        Me.SpeciesAcroynmGroupBox.TabStop = False
        Me.SpeciesAcroynmGroupBox.Text = "Species Acronyms"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(144, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 16)
        Me.Label8.TabIndex = 130
        Me.Label8.Text = "Yelloweye"
        '
        'YelloweyeTextBox
        '
        Me.YelloweyeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YelloweyeTextBox.Location = New System.Drawing.Point(218, 90)
        Me.YelloweyeTextBox.Name = "YelloweyeTextBox"
        Me.YelloweyeTextBox.Size = New System.Drawing.Size(50, 22)
        Me.YelloweyeTextBox.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 128
        Me.Label9.Text = "Lingcod"
        '
        'LingcodTextBox
        '
        Me.LingcodTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LingcodTextBox.Location = New System.Drawing.Point(67, 90)
        Me.LingcodTextBox.Name = "LingcodTextBox"
        Me.LingcodTextBox.Size = New System.Drawing.Size(50, 22)
        Me.LingcodTextBox.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(295, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 16)
        Me.Label4.TabIndex = 126
        Me.Label4.Text = "Halibut"
        '
        'HalibutTextBox
        '
        Me.HalibutTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HalibutTextBox.Location = New System.Drawing.Point(348, 57)
        Me.HalibutTextBox.Name = "HalibutTextBox"
        Me.HalibutTextBox.Size = New System.Drawing.Size(50, 22)
        Me.HalibutTextBox.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(153, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 16)
        Me.Label5.TabIndex = 124
        Me.Label5.Text = "Sockeye"
        '
        'SockeyeTextBox
        '
        Me.SockeyeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SockeyeTextBox.Location = New System.Drawing.Point(218, 57)
        Me.SockeyeTextBox.Name = "SockeyeTextBox"
        Me.SockeyeTextBox.Size = New System.Drawing.Size(50, 22)
        Me.SockeyeTextBox.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(30, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 16)
        Me.Label6.TabIndex = 122
        Me.Label6.Text = "Pink"
        '
        'PinkTextBox
        '
        Me.PinkTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PinkTextBox.Location = New System.Drawing.Point(67, 57)
        Me.PinkTextBox.Name = "PinkTextBox"
        Me.PinkTextBox.Size = New System.Drawing.Size(50, 22)
        Me.PinkTextBox.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(303, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 16)
        Me.Label3.TabIndex = 120
        Me.Label3.Text = "Chum"
        '
        'ChumTextBox
        '
        Me.ChumTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChumTextBox.Location = New System.Drawing.Point(348, 24)
        Me.ChumTextBox.Name = "ChumTextBox"
        Me.ChumTextBox.Size = New System.Drawing.Size(50, 22)
        Me.ChumTextBox.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(175, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Coho"
        '
        'CohoTextBox
        '
        Me.CohoTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CohoTextBox.Location = New System.Drawing.Point(218, 24)
        Me.CohoTextBox.Name = "CohoTextBox"
        Me.CohoTextBox.Size = New System.Drawing.Size(50, 22)
        Me.CohoTextBox.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.TabIndex = 116
        Me.Label1.Text = "Chinook"
        '
        'ChinookTextBox
        '
        Me.ChinookTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChinookTextBox.Location = New System.Drawing.Point(67, 24)
        Me.ChinookTextBox.Name = "ChinookTextBox"
        Me.ChinookTextBox.Size = New System.Drawing.Size(50, 22)
        Me.ChinookTextBox.TabIndex = 1
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(64, 28)
        Me.SaveToolStripButton.Text = "Save"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton, Me.DefaultsToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(416, 31)
        Me.ToolStrip1.TabIndex = 117
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'DefaultsToolStripButton
        '
        Me.DefaultsToolStripButton.Image = CType(resources.GetObject("DefaultsToolStripButton.Image"), System.Drawing.Image)
        Me.DefaultsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DefaultsToolStripButton.Name = "DefaultsToolStripButton"
        Me.DefaultsToolStripButton.Size = New System.Drawing.Size(130, 28)
        Me.DefaultsToolStripButton.Text = "Restore Defaults"
        Me.DefaultsToolStripButton.ToolTipText = "Save"
        '
        'SpeciesAcronymForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(416, 169)
        Me.Controls.Add(Me.SpeciesAcroynmGroupBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MaximizeBox = False
        Me.Name = "SpeciesAcronymForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Species Acronyms"
        Me.SpeciesAcroynmGroupBox.ResumeLayout(False)
        Me.SpeciesAcroynmGroupBox.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpeciesAcroynmGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChinookTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents YelloweyeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LingcodTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents HalibutTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SockeyeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PinkTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChumTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CohoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DefaultsToolStripButton As System.Windows.Forms.ToolStripButton
End Class
