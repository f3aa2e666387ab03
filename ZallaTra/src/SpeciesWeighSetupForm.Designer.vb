<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpeciesWeighSetupForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpeciesWeighSetupForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Pink_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Chinook_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Coho_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Sockeye_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Chum_CheckBox = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Black_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Halibut_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Lingcod_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Yelloweye_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Quillback_CheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Sturgeon_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Copper_CheckBox = New System.Windows.Forms.CheckBox()
        Me.China_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Tiger_CheckBox = New System.Windows.Forms.CheckBox()
        Me.Steelhead_CheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Pink_CheckBox)
        Me.GroupBox1.Controls.Add(Me.Chinook_CheckBox)
        Me.GroupBox1.Controls.Add(Me.Coho_CheckBox)
        Me.GroupBox1.Controls.Add(Me.Sockeye_CheckBox)
        Me.GroupBox1.Controls.Add(Me.Chum_CheckBox)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(382, 76)
        Me.GroupBox1.TabIndex = 112
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Salmon To Weigh"
        '
        'Pink_CheckBox
        '
        Me.Pink_CheckBox.AutoSize = True
        Me.Pink_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pink_CheckBox.Location = New System.Drawing.Point(297, 24)
        Me.Pink_CheckBox.Name = "Pink_CheckBox"
        Me.Pink_CheckBox.Size = New System.Drawing.Size(53, 20)
        Me.Pink_CheckBox.TabIndex = 20
        Me.Pink_CheckBox.Tag = "81"
        Me.Pink_CheckBox.Text = "Pink"
        Me.Pink_CheckBox.UseVisualStyleBackColor = True
        '
        'Chinook_CheckBox
        '
        Me.Chinook_CheckBox.AutoSize = True
        Me.Chinook_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chinook_CheckBox.Location = New System.Drawing.Point(9, 24)
        Me.Chinook_CheckBox.Name = "Chinook_CheckBox"
        Me.Chinook_CheckBox.Size = New System.Drawing.Size(76, 20)
        Me.Chinook_CheckBox.TabIndex = 17
        Me.Chinook_CheckBox.Tag = "407"
        Me.Chinook_CheckBox.Text = "Chinook"
        Me.Chinook_CheckBox.UseVisualStyleBackColor = True
        '
        'Coho_CheckBox
        '
        Me.Coho_CheckBox.AutoSize = True
        Me.Coho_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Coho_CheckBox.Location = New System.Drawing.Point(109, 24)
        Me.Coho_CheckBox.Name = "Coho_CheckBox"
        Me.Coho_CheckBox.Size = New System.Drawing.Size(59, 20)
        Me.Coho_CheckBox.TabIndex = 18
        Me.Coho_CheckBox.Tag = "431"
        Me.Coho_CheckBox.Text = "Coho"
        Me.Coho_CheckBox.UseVisualStyleBackColor = True
        '
        'Sockeye_CheckBox
        '
        Me.Sockeye_CheckBox.AutoSize = True
        Me.Sockeye_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sockeye_CheckBox.Location = New System.Drawing.Point(9, 52)
        Me.Sockeye_CheckBox.Name = "Sockeye_CheckBox"
        Me.Sockeye_CheckBox.Size = New System.Drawing.Size(81, 20)
        Me.Sockeye_CheckBox.TabIndex = 19
        Me.Sockeye_CheckBox.Tag = "433"
        Me.Sockeye_CheckBox.Text = "Sockeye"
        Me.Sockeye_CheckBox.UseVisualStyleBackColor = True
        '
        'Chum_CheckBox
        '
        Me.Chum_CheckBox.AutoSize = True
        Me.Chum_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chum_CheckBox.Location = New System.Drawing.Point(189, 24)
        Me.Chum_CheckBox.Name = "Chum_CheckBox"
        Me.Chum_CheckBox.Size = New System.Drawing.Size(61, 20)
        Me.Chum_CheckBox.TabIndex = 21
        Me.Chum_CheckBox.Tag = "128"
        Me.Chum_CheckBox.Text = "Chum"
        Me.Chum_CheckBox.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(392, 31)
        Me.ToolStrip1.TabIndex = 113
        Me.ToolStrip1.Text = "ToolStrip1"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Black_CheckBox)
        Me.GroupBox2.Controls.Add(Me.Halibut_CheckBox)
        Me.GroupBox2.Controls.Add(Me.Lingcod_CheckBox)
        Me.GroupBox2.Controls.Add(Me.Yelloweye_CheckBox)
        Me.GroupBox2.Controls.Add(Me.Quillback_CheckBox)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(5, 139)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(382, 76)
        Me.GroupBox2.TabIndex = 113
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Groundfish To Weigh"
        '
        'Black_CheckBox
        '
        Me.Black_CheckBox.AutoSize = True
        Me.Black_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Black_CheckBox.Location = New System.Drawing.Point(297, 24)
        Me.Black_CheckBox.Name = "Black_CheckBox"
        Me.Black_CheckBox.Size = New System.Drawing.Size(61, 20)
        Me.Black_CheckBox.TabIndex = 20
        Me.Black_CheckBox.Tag = "81"
        Me.Black_CheckBox.Text = "Black"
        Me.Black_CheckBox.UseVisualStyleBackColor = True
        '
        'Halibut_CheckBox
        '
        Me.Halibut_CheckBox.AutoSize = True
        Me.Halibut_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Halibut_CheckBox.Location = New System.Drawing.Point(9, 24)
        Me.Halibut_CheckBox.Name = "Halibut_CheckBox"
        Me.Halibut_CheckBox.Size = New System.Drawing.Size(69, 20)
        Me.Halibut_CheckBox.TabIndex = 17
        Me.Halibut_CheckBox.Tag = "407"
        Me.Halibut_CheckBox.Text = "Halibut"
        Me.Halibut_CheckBox.UseVisualStyleBackColor = True
        '
        'Lingcod_CheckBox
        '
        Me.Lingcod_CheckBox.AutoSize = True
        Me.Lingcod_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lingcod_CheckBox.Location = New System.Drawing.Point(109, 24)
        Me.Lingcod_CheckBox.Name = "Lingcod_CheckBox"
        Me.Lingcod_CheckBox.Size = New System.Drawing.Size(75, 20)
        Me.Lingcod_CheckBox.TabIndex = 18
        Me.Lingcod_CheckBox.Tag = "431"
        Me.Lingcod_CheckBox.Text = "Lingcod"
        Me.Lingcod_CheckBox.UseVisualStyleBackColor = True
        '
        'Yelloweye_CheckBox
        '
        Me.Yelloweye_CheckBox.AutoSize = True
        Me.Yelloweye_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yelloweye_CheckBox.Location = New System.Drawing.Point(9, 52)
        Me.Yelloweye_CheckBox.Name = "Yelloweye_CheckBox"
        Me.Yelloweye_CheckBox.Size = New System.Drawing.Size(94, 20)
        Me.Yelloweye_CheckBox.TabIndex = 19
        Me.Yelloweye_CheckBox.Tag = "433"
        Me.Yelloweye_CheckBox.Text = "Yellow Eye"
        Me.Yelloweye_CheckBox.UseVisualStyleBackColor = True
        '
        'Quillback_CheckBox
        '
        Me.Quillback_CheckBox.AutoSize = True
        Me.Quillback_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Quillback_CheckBox.Location = New System.Drawing.Point(189, 24)
        Me.Quillback_CheckBox.Name = "Quillback_CheckBox"
        Me.Quillback_CheckBox.Size = New System.Drawing.Size(83, 20)
        Me.Quillback_CheckBox.TabIndex = 21
        Me.Quillback_CheckBox.Tag = "128"
        Me.Quillback_CheckBox.Text = "Quillback"
        Me.Quillback_CheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Sturgeon_CheckBox)
        Me.GroupBox3.Controls.Add(Me.Copper_CheckBox)
        Me.GroupBox3.Controls.Add(Me.China_CheckBox)
        Me.GroupBox3.Controls.Add(Me.Tiger_CheckBox)
        Me.GroupBox3.Controls.Add(Me.Steelhead_CheckBox)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(5, 236)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(382, 76)
        Me.GroupBox3.TabIndex = 114
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Other Species To Weigh"
        '
        'Sturgeon_CheckBox
        '
        Me.Sturgeon_CheckBox.AutoSize = True
        Me.Sturgeon_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sturgeon_CheckBox.Location = New System.Drawing.Point(297, 24)
        Me.Sturgeon_CheckBox.Name = "Sturgeon_CheckBox"
        Me.Sturgeon_CheckBox.Size = New System.Drawing.Size(81, 20)
        Me.Sturgeon_CheckBox.TabIndex = 20
        Me.Sturgeon_CheckBox.Tag = "81"
        Me.Sturgeon_CheckBox.Text = "Sturgeon"
        Me.Sturgeon_CheckBox.UseVisualStyleBackColor = True
        '
        'Copper_CheckBox
        '
        Me.Copper_CheckBox.AutoSize = True
        Me.Copper_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Copper_CheckBox.Location = New System.Drawing.Point(9, 24)
        Me.Copper_CheckBox.Name = "Copper_CheckBox"
        Me.Copper_CheckBox.Size = New System.Drawing.Size(72, 20)
        Me.Copper_CheckBox.TabIndex = 17
        Me.Copper_CheckBox.Tag = "407"
        Me.Copper_CheckBox.Text = "Copper"
        Me.Copper_CheckBox.UseVisualStyleBackColor = True
        '
        'China_CheckBox
        '
        Me.China_CheckBox.AutoSize = True
        Me.China_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.China_CheckBox.Location = New System.Drawing.Point(109, 24)
        Me.China_CheckBox.Name = "China_CheckBox"
        Me.China_CheckBox.Size = New System.Drawing.Size(61, 20)
        Me.China_CheckBox.TabIndex = 18
        Me.China_CheckBox.Tag = "431"
        Me.China_CheckBox.Text = "China"
        Me.China_CheckBox.UseVisualStyleBackColor = True
        '
        'Tiger_CheckBox
        '
        Me.Tiger_CheckBox.AutoSize = True
        Me.Tiger_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tiger_CheckBox.Location = New System.Drawing.Point(9, 52)
        Me.Tiger_CheckBox.Name = "Tiger_CheckBox"
        Me.Tiger_CheckBox.Size = New System.Drawing.Size(59, 20)
        Me.Tiger_CheckBox.TabIndex = 19
        Me.Tiger_CheckBox.Tag = "433"
        Me.Tiger_CheckBox.Text = "Tiger"
        Me.Tiger_CheckBox.UseVisualStyleBackColor = True
        '
        'Steelhead_CheckBox
        '
        Me.Steelhead_CheckBox.AutoSize = True
        Me.Steelhead_CheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Steelhead_CheckBox.Location = New System.Drawing.Point(189, 24)
        Me.Steelhead_CheckBox.Name = "Steelhead_CheckBox"
        Me.Steelhead_CheckBox.Size = New System.Drawing.Size(89, 20)
        Me.Steelhead_CheckBox.TabIndex = 21
        Me.Steelhead_CheckBox.Tag = "128"
        Me.Steelhead_CheckBox.Text = "Steelhead"
        Me.Steelhead_CheckBox.UseVisualStyleBackColor = True
        '
        'SpeciesWeighSetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(392, 317)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(408, 355)
        Me.Name = "SpeciesWeighSetupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Species To Weigh Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Pink_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Chinook_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Coho_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Sockeye_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Chum_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Black_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Halibut_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Lingcod_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Yelloweye_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Quillback_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Sturgeon_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Copper_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents China_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Tiger_CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Steelhead_CheckBox As System.Windows.Forms.CheckBox
End Class
