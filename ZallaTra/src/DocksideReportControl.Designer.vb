<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocksideReportControl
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
        Me.MainMenuButton = New System.Windows.Forms.Button()
        Me.ReportWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SplashTitleLabel = New System.Windows.Forms.Label()
        Me.LodgeNameLabel = New System.Windows.Forms.Label()
        Me.TripDateButton = New System.Windows.Forms.Button()
        Me.TripDateLabel = New System.Windows.Forms.Label()
        Me.PreviousDayButton = New System.Windows.Forms.Button()
        Me.NextDayButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MainMenuButton
        '
        Me.MainMenuButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuButton.Location = New System.Drawing.Point(7, 499)
        Me.MainMenuButton.Name = "MainMenuButton"
        Me.MainMenuButton.Size = New System.Drawing.Size(154, 28)
        Me.MainMenuButton.TabIndex = 35
        Me.MainMenuButton.Text = "Main Menu"
        Me.MainMenuButton.UseVisualStyleBackColor = True
        '
        'ReportWebBrowser
        '
        Me.ReportWebBrowser.Location = New System.Drawing.Point(7, 112)
        Me.ReportWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ReportWebBrowser.Name = "ReportWebBrowser"
        Me.ReportWebBrowser.Size = New System.Drawing.Size(1002, 377)
        Me.ReportWebBrowser.TabIndex = 36
        '
        'SplashTitleLabel
        '
        Me.SplashTitleLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplashTitleLabel.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplashTitleLabel.ForeColor = System.Drawing.Color.Black
        Me.SplashTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SplashTitleLabel.Name = "SplashTitleLabel"
        Me.SplashTitleLabel.Size = New System.Drawing.Size(1016, 35)
        Me.SplashTitleLabel.TabIndex = 37
        Me.SplashTitleLabel.Text = "Recreational ELog Tablet"
        Me.SplashTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LodgeNameLabel
        '
        Me.LodgeNameLabel.AutoSize = True
        Me.LodgeNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LodgeNameLabel.Location = New System.Drawing.Point(5, 83)
        Me.LodgeNameLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LodgeNameLabel.Name = "LodgeNameLabel"
        Me.LodgeNameLabel.Size = New System.Drawing.Size(147, 26)
        Me.LodgeNameLabel.TabIndex = 38
        Me.LodgeNameLabel.Text = "Lodge Name"
        '
        'TripDateButton
        '
        Me.TripDateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateButton.Location = New System.Drawing.Point(705, 81)
        Me.TripDateButton.Name = "TripDateButton"
        Me.TripDateButton.Size = New System.Drawing.Size(154, 28)
        Me.TripDateButton.TabIndex = 40
        Me.TripDateButton.Text = "August 31, 2010"
        Me.TripDateButton.UseVisualStyleBackColor = True
        '
        'TripDateLabel
        '
        Me.TripDateLabel.AutoSize = True
        Me.TripDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateLabel.Location = New System.Drawing.Point(703, 58)
        Me.TripDateLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TripDateLabel.Name = "TripDateLabel"
        Me.TripDateLabel.Size = New System.Drawing.Size(83, 20)
        Me.TripDateLabel.TabIndex = 39
        Me.TripDateLabel.Text = "Trip Date"
        '
        'PreviousDayButton
        '
        Me.PreviousDayButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PreviousDayButton.Location = New System.Drawing.Point(555, 81)
        Me.PreviousDayButton.Name = "PreviousDayButton"
        Me.PreviousDayButton.Size = New System.Drawing.Size(125, 28)
        Me.PreviousDayButton.TabIndex = 41
        Me.PreviousDayButton.Text = "Previous Day"
        Me.PreviousDayButton.UseVisualStyleBackColor = True
        '
        'NextDayButton
        '
        Me.NextDayButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextDayButton.Location = New System.Drawing.Point(884, 81)
        Me.NextDayButton.Name = "NextDayButton"
        Me.NextDayButton.Size = New System.Drawing.Size(125, 28)
        Me.NextDayButton.TabIndex = 42
        Me.NextDayButton.Text = "Next Day"
        Me.NextDayButton.UseVisualStyleBackColor = True
        '
        'DocksideReportControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NextDayButton)
        Me.Controls.Add(Me.PreviousDayButton)
        Me.Controls.Add(Me.TripDateButton)
        Me.Controls.Add(Me.TripDateLabel)
        Me.Controls.Add(Me.LodgeNameLabel)
        Me.Controls.Add(Me.SplashTitleLabel)
        Me.Controls.Add(Me.ReportWebBrowser)
        Me.Controls.Add(Me.MainMenuButton)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "DocksideReportControl"
        Me.Size = New System.Drawing.Size(1016, 552)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenuButton As System.Windows.Forms.Button
    Friend WithEvents ReportWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents SplashTitleLabel As System.Windows.Forms.Label
    Friend WithEvents LodgeNameLabel As System.Windows.Forms.Label
    Friend WithEvents TripDateButton As System.Windows.Forms.Button
    Friend WithEvents TripDateLabel As System.Windows.Forms.Label
    Friend WithEvents PreviousDayButton As System.Windows.Forms.Button
    Friend WithEvents NextDayButton As System.Windows.Forms.Button

End Class
