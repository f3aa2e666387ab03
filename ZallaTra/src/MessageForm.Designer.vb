<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageForm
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
        Me.No_pnl = New System.Windows.Forms.Panel
        Me.No_btn = New System.Windows.Forms.Button
        Me.Yes_pnl = New System.Windows.Forms.Panel
        Me.Yes_btn = New System.Windows.Forms.Button
        Me.OK_pnl = New System.Windows.Forms.Panel
        Me.OK_btn = New System.Windows.Forms.Button
        Me.MessageText_RichTextBox = New System.Windows.Forms.RichTextBox
        Me.Cancel_pnl = New System.Windows.Forms.Panel
        Me.Cancel_btn = New System.Windows.Forms.Button
        Me.Details_pnl = New System.Windows.Forms.Panel
        Me.Details_btn = New System.Windows.Forms.Button
        Me.SendError_btn = New System.Windows.Forms.Button
        Me.SendError_pnl = New System.Windows.Forms.Panel
        Me.No_pnl.SuspendLayout()
        Me.Yes_pnl.SuspendLayout()
        Me.OK_pnl.SuspendLayout()
        Me.Cancel_pnl.SuspendLayout()
        Me.Details_pnl.SuspendLayout()
        Me.SendError_pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'No_pnl
        '
        Me.No_pnl.Controls.Add(Me.No_btn)
        Me.No_pnl.Location = New System.Drawing.Point(448, 212)
        Me.No_pnl.Name = "No_pnl"
        Me.No_pnl.Size = New System.Drawing.Size(82, 34)
        Me.No_pnl.TabIndex = 10
        Me.No_pnl.Visible = False
        '
        'No_btn
        '
        Me.No_btn.BackColor = System.Drawing.SystemColors.Control
        Me.No_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.No_btn.Location = New System.Drawing.Point(3, 3)
        Me.No_btn.Name = "No_btn"
        Me.No_btn.Size = New System.Drawing.Size(75, 27)
        Me.No_btn.TabIndex = 1
        Me.No_btn.Text = "No"
        Me.No_btn.UseVisualStyleBackColor = False
        '
        'Yes_pnl
        '
        Me.Yes_pnl.Controls.Add(Me.Yes_btn)
        Me.Yes_pnl.Location = New System.Drawing.Point(360, 212)
        Me.Yes_pnl.Name = "Yes_pnl"
        Me.Yes_pnl.Size = New System.Drawing.Size(82, 34)
        Me.Yes_pnl.TabIndex = 9
        Me.Yes_pnl.Visible = False
        '
        'Yes_btn
        '
        Me.Yes_btn.BackColor = System.Drawing.SystemColors.Control
        Me.Yes_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yes_btn.Location = New System.Drawing.Point(3, 3)
        Me.Yes_btn.Name = "Yes_btn"
        Me.Yes_btn.Size = New System.Drawing.Size(75, 27)
        Me.Yes_btn.TabIndex = 1
        Me.Yes_btn.Text = "Yes"
        Me.Yes_btn.UseVisualStyleBackColor = False
        '
        'OK_pnl
        '
        Me.OK_pnl.Controls.Add(Me.OK_btn)
        Me.OK_pnl.Location = New System.Drawing.Point(272, 212)
        Me.OK_pnl.Name = "OK_pnl"
        Me.OK_pnl.Size = New System.Drawing.Size(82, 34)
        Me.OK_pnl.TabIndex = 7
        '
        'OK_btn
        '
        Me.OK_btn.BackColor = System.Drawing.SystemColors.Control
        Me.OK_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_btn.Location = New System.Drawing.Point(3, 3)
        Me.OK_btn.Name = "OK_btn"
        Me.OK_btn.Size = New System.Drawing.Size(75, 27)
        Me.OK_btn.TabIndex = 2
        Me.OK_btn.Text = "OK"
        Me.OK_btn.UseVisualStyleBackColor = False
        '
        'MessageText_RichTextBox
        '
        Me.MessageText_RichTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.MessageText_RichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.MessageText_RichTextBox.Location = New System.Drawing.Point(3, 4)
        Me.MessageText_RichTextBox.MaximumSize = New System.Drawing.Size(617, 200)
        Me.MessageText_RichTextBox.Name = "MessageText_RichTextBox"
        Me.MessageText_RichTextBox.ReadOnly = True
        Me.MessageText_RichTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.MessageText_RichTextBox.Size = New System.Drawing.Size(617, 200)
        Me.MessageText_RichTextBox.TabIndex = 8
        Me.MessageText_RichTextBox.Text = ""
        '
        'Cancel_pnl
        '
        Me.Cancel_pnl.Controls.Add(Me.Cancel_btn)
        Me.Cancel_pnl.Location = New System.Drawing.Point(537, 212)
        Me.Cancel_pnl.Name = "Cancel_pnl"
        Me.Cancel_pnl.Size = New System.Drawing.Size(82, 34)
        Me.Cancel_pnl.TabIndex = 10
        Me.Cancel_pnl.Visible = False
        '
        'Cancel_btn
        '
        Me.Cancel_btn.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_btn.Location = New System.Drawing.Point(3, 3)
        Me.Cancel_btn.Name = "Cancel_btn"
        Me.Cancel_btn.Size = New System.Drawing.Size(75, 27)
        Me.Cancel_btn.TabIndex = 1
        Me.Cancel_btn.Text = "Cancel"
        Me.Cancel_btn.UseVisualStyleBackColor = False
        '
        'Details_pnl
        '
        Me.Details_pnl.Controls.Add(Me.Details_btn)
        Me.Details_pnl.Location = New System.Drawing.Point(124, 212)
        Me.Details_pnl.Name = "Details_pnl"
        Me.Details_pnl.Size = New System.Drawing.Size(142, 34)
        Me.Details_pnl.TabIndex = 11
        '
        'Details_btn
        '
        Me.Details_btn.BackColor = System.Drawing.SystemColors.Control
        Me.Details_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Details_btn.Location = New System.Drawing.Point(3, 3)
        Me.Details_btn.Name = "Details_btn"
        Me.Details_btn.Size = New System.Drawing.Size(135, 27)
        Me.Details_btn.TabIndex = 2
        Me.Details_btn.Text = "View Details"
        Me.Details_btn.UseVisualStyleBackColor = False
        '
        'SendError_btn
        '
        Me.SendError_btn.BackColor = System.Drawing.SystemColors.Control
        Me.SendError_btn.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendError_btn.Location = New System.Drawing.Point(3, 3)
        Me.SendError_btn.Name = "SendError_btn"
        Me.SendError_btn.Size = New System.Drawing.Size(107, 27)
        Me.SendError_btn.TabIndex = 2
        Me.SendError_btn.Text = "Send Error"
        Me.SendError_btn.UseVisualStyleBackColor = False
        '
        'SendError_pnl
        '
        Me.SendError_pnl.Controls.Add(Me.SendError_btn)
        Me.SendError_pnl.Location = New System.Drawing.Point(4, 212)
        Me.SendError_pnl.Name = "SendError_pnl"
        Me.SendError_pnl.Size = New System.Drawing.Size(114, 34)
        Me.SendError_pnl.TabIndex = 12
        '
        'MessageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(624, 253)
        Me.Controls.Add(Me.SendError_pnl)
        Me.Controls.Add(Me.Details_pnl)
        Me.Controls.Add(Me.Cancel_pnl)
        Me.Controls.Add(Me.No_pnl)
        Me.Controls.Add(Me.Yes_pnl)
        Me.Controls.Add(Me.OK_pnl)
        Me.Controls.Add(Me.MessageText_RichTextBox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(640, 480)
        Me.MinimumSize = New System.Drawing.Size(123, 94)
        Me.Name = "MessageForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.No_pnl.ResumeLayout(False)
        Me.Yes_pnl.ResumeLayout(False)
        Me.OK_pnl.ResumeLayout(False)
        Me.Cancel_pnl.ResumeLayout(False)
        Me.Details_pnl.ResumeLayout(False)
        Me.SendError_pnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents No_pnl As System.Windows.Forms.Panel
    Friend WithEvents No_btn As System.Windows.Forms.Button
    Friend WithEvents Yes_pnl As System.Windows.Forms.Panel
    Friend WithEvents Yes_btn As System.Windows.Forms.Button
    Friend WithEvents OK_pnl As System.Windows.Forms.Panel
    Friend WithEvents OK_btn As System.Windows.Forms.Button
    Friend WithEvents MessageText_RichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Cancel_pnl As System.Windows.Forms.Panel
    Friend WithEvents Cancel_btn As System.Windows.Forms.Button
    Friend WithEvents Details_pnl As System.Windows.Forms.Panel
    Friend WithEvents Details_btn As System.Windows.Forms.Button
    Friend WithEvents SendError_btn As System.Windows.Forms.Button
    Friend WithEvents SendError_pnl As System.Windows.Forms.Panel
End Class
