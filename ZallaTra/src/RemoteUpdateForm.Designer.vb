<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemoteUpdateForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemoteUpdateForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ApplyUpdateToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DatabaseScript_lbl = New System.Windows.Forms.Label()
        Me.DatabaseScript_TextBox = New System.Windows.Forms.TextBox()
        Me.Browse_btn = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ProgressBar = New CustomProgressBar()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApplyUpdateToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(397, 31)
        Me.ToolStrip1.TabIndex = 18
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ApplyUpdateToolStripButton
        '
        Me.ApplyUpdateToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyUpdateToolStripButton.Image = CType(resources.GetObject("ApplyUpdateToolStripButton.Image"), System.Drawing.Image)
        Me.ApplyUpdateToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ApplyUpdateToolStripButton.Name = "ApplyUpdateToolStripButton"
        Me.ApplyUpdateToolStripButton.Size = New System.Drawing.Size(111, 28)
        Me.ApplyUpdateToolStripButton.Text = "Apply Update"
        '
        'DatabaseScript_lbl
        '
        Me.DatabaseScript_lbl.AutoSize = True
        Me.DatabaseScript_lbl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatabaseScript_lbl.Location = New System.Drawing.Point(5, 42)
        Me.DatabaseScript_lbl.Name = "DatabaseScript_lbl"
        Me.DatabaseScript_lbl.Size = New System.Drawing.Size(103, 16)
        Me.DatabaseScript_lbl.TabIndex = 22
        Me.DatabaseScript_lbl.Text = "Database Script:"
        '
        'DatabaseScript_TextBox
        '
        Me.DatabaseScript_TextBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatabaseScript_TextBox.Location = New System.Drawing.Point(7, 61)
        Me.DatabaseScript_TextBox.Name = "DatabaseScript_TextBox"
        Me.DatabaseScript_TextBox.ReadOnly = True
        Me.DatabaseScript_TextBox.Size = New System.Drawing.Size(300, 23)
        Me.DatabaseScript_TextBox.TabIndex = 21
        '
        'Browse_btn
        '
        Me.Browse_btn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Browse_btn.Location = New System.Drawing.Point(310, 61)
        Me.Browse_btn.Name = "Browse_btn"
        Me.Browse_btn.Size = New System.Drawing.Size(80, 26)
        Me.Browse_btn.TabIndex = 20
        Me.Browse_btn.Text = "Browse..."
        Me.Browse_btn.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(96, 36)
        Me.ProgressBar.MarqueeAnimationSpeed = 10
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(205, 23)
        Me.ProgressBar.TabIndex = 23
        Me.ProgressBar.Visible = False
        '
        'RemoteUpdateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(397, 94)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.DatabaseScript_lbl)
        Me.Controls.Add(Me.DatabaseScript_TextBox)
        Me.Controls.Add(Me.Browse_btn)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "RemoteUpdateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Apply Database Script Update"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ApplyUpdateToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DatabaseScript_lbl As System.Windows.Forms.Label
    Friend WithEvents DatabaseScript_TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Browse_btn As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As CustomProgressBar
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
