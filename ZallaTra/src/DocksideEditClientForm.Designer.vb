<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocksideEditClientForm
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
        Me.FirstNameLabel = New System.Windows.Forms.Label()
        Me.FirstNameTextbox = New System.Windows.Forms.TextBox()
        Me.LastNameTextbox = New System.Windows.Forms.TextBox()
        Me.LastNameLabel = New System.Windows.Forms.Label()
        Me.TagNumberTextbox = New System.Windows.Forms.TextBox()
        Me.TagNumberLabel = New System.Windows.Forms.Label()
        Me.LicenceNumberTextbox = New System.Windows.Forms.TextBox()
        Me.LicenceNumberLabel = New System.Windows.Forms.Label()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FirstNameLabel
        '
        Me.FirstNameLabel.AutoSize = True
        Me.FirstNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameLabel.Location = New System.Drawing.Point(5, 7)
        Me.FirstNameLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.FirstNameLabel.Name = "FirstNameLabel"
        Me.FirstNameLabel.Size = New System.Drawing.Size(96, 20)
        Me.FirstNameLabel.TabIndex = 26
        Me.FirstNameLabel.Text = "First Name"
        '
        'FirstNameTextbox
        '
        Me.FirstNameTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FirstNameTextbox.Location = New System.Drawing.Point(7, 30)
        Me.FirstNameTextbox.MaxLength = 32
        Me.FirstNameTextbox.Name = "FirstNameTextbox"
        Me.FirstNameTextbox.Size = New System.Drawing.Size(200, 26)
        Me.FirstNameTextbox.TabIndex = 1
        '
        'LastNameTextbox
        '
        Me.LastNameTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastNameTextbox.Location = New System.Drawing.Point(232, 30)
        Me.LastNameTextbox.MaxLength = 32
        Me.LastNameTextbox.Name = "LastNameTextbox"
        Me.LastNameTextbox.Size = New System.Drawing.Size(200, 26)
        Me.LastNameTextbox.TabIndex = 2
        '
        'LastNameLabel
        '
        Me.LastNameLabel.AutoSize = True
        Me.LastNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastNameLabel.Location = New System.Drawing.Point(230, 7)
        Me.LastNameLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LastNameLabel.Name = "LastNameLabel"
        Me.LastNameLabel.Size = New System.Drawing.Size(95, 20)
        Me.LastNameLabel.TabIndex = 28
        Me.LastNameLabel.Text = "Last Name"
        '
        'TagNumberTextbox
        '
        Me.TagNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberTextbox.Location = New System.Drawing.Point(7, 91)
        Me.TagNumberTextbox.MaxLength = 9
        Me.TagNumberTextbox.Name = "TagNumberTextbox"
        Me.TagNumberTextbox.Size = New System.Drawing.Size(125, 26)
        Me.TagNumberTextbox.TabIndex = 3
        '
        'TagNumberLabel
        '
        Me.TagNumberLabel.AutoSize = True
        Me.TagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberLabel.Location = New System.Drawing.Point(5, 68)
        Me.TagNumberLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TagNumberLabel.Name = "TagNumberLabel"
        Me.TagNumberLabel.Size = New System.Drawing.Size(106, 20)
        Me.TagNumberLabel.TabIndex = 30
        Me.TagNumberLabel.Text = "Tag Number"
        '
        'LicenceNumberTextbox
        '
        Me.LicenceNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumberTextbox.Location = New System.Drawing.Point(232, 91)
        Me.LicenceNumberTextbox.MaxLength = 32
        Me.LicenceNumberTextbox.Name = "LicenceNumberTextbox"
        Me.LicenceNumberTextbox.Size = New System.Drawing.Size(125, 26)
        Me.LicenceNumberTextbox.TabIndex = 4
        '
        'LicenceNumberLabel
        '
        Me.LicenceNumberLabel.AutoSize = True
        Me.LicenceNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LicenceNumberLabel.Location = New System.Drawing.Point(230, 68)
        Me.LicenceNumberLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LicenceNumberLabel.Name = "LicenceNumberLabel"
        Me.LicenceNumberLabel.Size = New System.Drawing.Size(138, 20)
        Me.LicenceNumberLabel.TabIndex = 32
        Me.LicenceNumberLabel.Text = "Licence Number"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(233, 129)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(125, 34)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Enabled = False
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(83, 129)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(125, 34)
        Me.OKButton.TabIndex = 5
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'DocksideEditClientForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(440, 171)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.LicenceNumberTextbox)
        Me.Controls.Add(Me.LicenceNumberLabel)
        Me.Controls.Add(Me.TagNumberTextbox)
        Me.Controls.Add(Me.TagNumberLabel)
        Me.Controls.Add(Me.LastNameTextbox)
        Me.Controls.Add(Me.LastNameLabel)
        Me.Controls.Add(Me.FirstNameTextbox)
        Me.Controls.Add(Me.FirstNameLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(448, 205)
        Me.Name = "DocksideEditClientForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Client"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FirstNameLabel As System.Windows.Forms.Label
    Friend WithEvents FirstNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents LastNameTextbox As System.Windows.Forms.TextBox
    Friend WithEvents LastNameLabel As System.Windows.Forms.Label
    Friend WithEvents TagNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents TagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents LicenceNumberTextbox As System.Windows.Forms.TextBox
    Friend WithEvents LicenceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button

End Class
