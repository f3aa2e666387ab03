<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivationForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivationForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.EmailAddressLabel = New System.Windows.Forms.Label()
        Me.EmailAddressTextBox = New System.Windows.Forms.TextBox()
        Me.ActivationCodeLabel = New System.Windows.Forms.Label()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.ActivationBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.ActivationProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ActivationCodeTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(399, 31)
        Me.ToolStrip1.TabIndex = 94
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(81, 28)
        Me.SaveToolStripButton.Text = "Activate"
        Me.SaveToolStripButton.ToolTipText = "Save"
        '
        'EmailAddressLabel
        '
        Me.EmailAddressLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmailAddressLabel.AutoSize = True
        Me.EmailAddressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailAddressLabel.Location = New System.Drawing.Point(5, 186)
        Me.EmailAddressLabel.Name = "EmailAddressLabel"
        Me.EmailAddressLabel.Size = New System.Drawing.Size(96, 16)
        Me.EmailAddressLabel.TabIndex = 97
        Me.EmailAddressLabel.Text = "Email Address"
        '
        'EmailAddressTextBox
        '
        Me.EmailAddressTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmailAddressTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailAddressTextBox.Location = New System.Drawing.Point(7, 205)
        Me.EmailAddressTextBox.Name = "EmailAddressTextBox"
        Me.EmailAddressTextBox.Size = New System.Drawing.Size(385, 22)
        Me.EmailAddressTextBox.TabIndex = 1
        '
        'ActivationCodeLabel
        '
        Me.ActivationCodeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActivationCodeLabel.AutoSize = True
        Me.ActivationCodeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ActivationCodeLabel.Location = New System.Drawing.Point(5, 239)
        Me.ActivationCodeLabel.Name = "ActivationCodeLabel"
        Me.ActivationCodeLabel.Size = New System.Drawing.Size(102, 16)
        Me.ActivationCodeLabel.TabIndex = 99
        Me.ActivationCodeLabel.Text = "Activation Code"
        '
        'NoteLabel
        '
        Me.NoteLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoteLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoteLabel.Location = New System.Drawing.Point(5, 46)
        Me.NoteLabel.Name = "NoteLabel"
        Me.NoteLabel.Size = New System.Drawing.Size(400, 166)
        Me.NoteLabel.TabIndex = 101
        Me.NoteLabel.Text = resources.GetString("NoteLabel.Text")
        '
        'ActivationBackgroundWorker
        '
        '
        'ActivationProgressBar
        '
        Me.ActivationProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivationProgressBar.Location = New System.Drawing.Point(24, 132)
        Me.ActivationProgressBar.Name = "ActivationProgressBar"
        Me.ActivationProgressBar.Size = New System.Drawing.Size(350, 23)
        Me.ActivationProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ActivationProgressBar.TabIndex = 102
        Me.ActivationProgressBar.Visible = False
        '
        'ActivationCodeTextBox
        '
        Me.ActivationCodeTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActivationCodeTextBox.Location = New System.Drawing.Point(7, 258)
        Me.ActivationCodeTextBox.Mask = "AAA-AAA-AAAA"
        Me.ActivationCodeTextBox.Name = "ActivationCodeTextBox"
        Me.ActivationCodeTextBox.Size = New System.Drawing.Size(100, 20)
        Me.ActivationCodeTextBox.TabIndex = 103
        '
        'ActivationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(399, 287)
        Me.Controls.Add(Me.ActivationCodeTextBox)
        Me.Controls.Add(Me.ActivationProgressBar)
        Me.Controls.Add(Me.ActivationCodeLabel)
        Me.Controls.Add(Me.EmailAddressLabel)
        Me.Controls.Add(Me.EmailAddressTextBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.NoteLabel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(415, 326)
        Me.Name = "ActivationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Activation"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EmailAddressLabel As System.Windows.Forms.Label
    Friend WithEvents EmailAddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ActivationCodeLabel As System.Windows.Forms.Label
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents ActivationBackgroundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ActivationProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ActivationCodeTextBox As System.Windows.Forms.MaskedTextBox
End Class
