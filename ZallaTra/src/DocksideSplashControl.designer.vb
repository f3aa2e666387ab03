<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocksideSplashControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocksideSplashControl))
        Me.SplashPictureBox = New System.Windows.Forms.PictureBox()
        Me.SplashTitleLabel = New System.Windows.Forms.Label()
        Me.LodgeLabel = New System.Windows.Forms.Label()
        Me.EnterCatchButton = New System.Windows.Forms.Button()
        Me.ReviewButton = New System.Windows.Forms.Button()
        Me.CatchBoardButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        CType(Me.SplashPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplashPictureBox
        '
        Me.SplashPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.SplashPictureBox.Image = CType(resources.GetObject("SplashPictureBox.Image"), System.Drawing.Image)
        Me.SplashPictureBox.Location = New System.Drawing.Point(231, 80)
        Me.SplashPictureBox.Name = "SplashPictureBox"
        Me.SplashPictureBox.Size = New System.Drawing.Size(554, 361)
        Me.SplashPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SplashPictureBox.TabIndex = 1
        Me.SplashPictureBox.TabStop = False
        '
        'SplashTitleLabel
        '
        Me.SplashTitleLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplashTitleLabel.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplashTitleLabel.ForeColor = System.Drawing.Color.Navy
        Me.SplashTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SplashTitleLabel.Name = "SplashTitleLabel"
        Me.SplashTitleLabel.Size = New System.Drawing.Size(1016, 46)
        Me.SplashTitleLabel.TabIndex = 12
        Me.SplashTitleLabel.Text = "Recreational ELog Tablet"
        Me.SplashTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LodgeLabel
        '
        Me.LodgeLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.LodgeLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeLabel.ForeColor = System.Drawing.Color.Navy
        Me.LodgeLabel.Location = New System.Drawing.Point(0, 46)
        Me.LodgeLabel.Name = "LodgeLabel"
        Me.LodgeLabel.Size = New System.Drawing.Size(1016, 34)
        Me.LodgeLabel.TabIndex = 13
        Me.LodgeLabel.Text = "LodgeName"
        Me.LodgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EnterCatchButton
        '
        Me.EnterCatchButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnterCatchButton.Location = New System.Drawing.Point(28, 80)
        Me.EnterCatchButton.Name = "EnterCatchButton"
        Me.EnterCatchButton.Size = New System.Drawing.Size(175, 50)
        Me.EnterCatchButton.TabIndex = 14
        Me.EnterCatchButton.Text = "Enter Catch"
        Me.EnterCatchButton.UseVisualStyleBackColor = True
        '
        'ReviewButton
        '
        Me.ReviewButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReviewButton.Location = New System.Drawing.Point(28, 180)
        Me.ReviewButton.Name = "ReviewButton"
        Me.ReviewButton.Size = New System.Drawing.Size(175, 50)
        Me.ReviewButton.TabIndex = 15
        Me.ReviewButton.Text = "Review / Edit"
        Me.ReviewButton.UseVisualStyleBackColor = True
        '
        'CatchBoardButton
        '
        Me.CatchBoardButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CatchBoardButton.Location = New System.Drawing.Point(813, 80)
        Me.CatchBoardButton.Name = "CatchBoardButton"
        Me.CatchBoardButton.Size = New System.Drawing.Size(175, 50)
        Me.CatchBoardButton.TabIndex = 16
        Me.CatchBoardButton.Text = "Catch Board"
        Me.CatchBoardButton.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(813, 180)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(175, 50)
        Me.ExitButton.TabIndex = 17
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'DocksideSplashControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.CatchBoardButton)
        Me.Controls.Add(Me.ReviewButton)
        Me.Controls.Add(Me.EnterCatchButton)
        Me.Controls.Add(Me.LodgeLabel)
        Me.Controls.Add(Me.SplashTitleLabel)
        Me.Controls.Add(Me.SplashPictureBox)
        Me.Name = "DocksideSplashControl"
        Me.Size = New System.Drawing.Size(1016, 552)
        CType(Me.SplashPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplashPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SplashTitleLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeLabel As System.Windows.Forms.Label
    Friend WithEvents EnterCatchButton As System.Windows.Forms.Button
    Friend WithEvents ReviewButton As System.Windows.Forms.Button
    Friend WithEvents CatchBoardButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button

End Class
