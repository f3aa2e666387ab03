<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintForm))
        Me.DownloadAvailableLabel = New System.Windows.Forms.Label
        Me.DescriptionRichTextBox = New System.Windows.Forms.RichTextBox
        Me.QuickPrintButton = New System.Windows.Forms.Button
        Me.PrintButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'DownloadAvailableLabel
        '
        Me.DownloadAvailableLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownloadAvailableLabel.AutoSize = True
        Me.DownloadAvailableLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadAvailableLabel.Location = New System.Drawing.Point(143, 16)
        Me.DownloadAvailableLabel.Name = "DownloadAvailableLabel"
        Me.DownloadAvailableLabel.Size = New System.Drawing.Size(160, 20)
        Me.DownloadAvailableLabel.TabIndex = 36
        Me.DownloadAvailableLabel.Text = "Select Print Option"
        Me.DownloadAvailableLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DescriptionRichTextBox
        '
        Me.DescriptionRichTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.DescriptionRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DescriptionRichTextBox.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.DescriptionRichTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionRichTextBox.Location = New System.Drawing.Point(0, 39)
        Me.DescriptionRichTextBox.Name = "DescriptionRichTextBox"
        Me.DescriptionRichTextBox.ReadOnly = True
        Me.DescriptionRichTextBox.Size = New System.Drawing.Size(446, 107)
        Me.DescriptionRichTextBox.TabIndex = 37
        Me.DescriptionRichTextBox.Text = resources.GetString("DescriptionRichTextBox.Text")
        '
        'QuickPrintButton
        '
        Me.QuickPrintButton.BackColor = System.Drawing.SystemColors.Control
        Me.QuickPrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QuickPrintButton.Location = New System.Drawing.Point(236, 166)
        Me.QuickPrintButton.Name = "QuickPrintButton"
        Me.QuickPrintButton.Size = New System.Drawing.Size(125, 27)
        Me.QuickPrintButton.TabIndex = 38
        Me.QuickPrintButton.Text = "Quick Print"
        Me.QuickPrintButton.UseVisualStyleBackColor = False
        '
        'PrintButton
        '
        Me.PrintButton.BackColor = System.Drawing.SystemColors.Control
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(86, 166)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(125, 27)
        Me.PrintButton.TabIndex = 39
        Me.PrintButton.Text = "Print"
        Me.PrintButton.UseVisualStyleBackColor = False
        '
        'PrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(447, 198)
        Me.Controls.Add(Me.QuickPrintButton)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.DescriptionRichTextBox)
        Me.Controls.Add(Me.DownloadAvailableLabel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(455, 232)
        Me.Name = "PrintForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DownloadAvailableLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents QuickPrintButton As System.Windows.Forms.Button
    Friend WithEvents PrintButton As System.Windows.Forms.Button

End Class
