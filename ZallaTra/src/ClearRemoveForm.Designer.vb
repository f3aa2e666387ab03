<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClearRemoveForm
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
    Me.ClearButton = New System.Windows.Forms.Button
    Me.RemoveButton = New System.Windows.Forms.Button
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'ClearButton
    '
    Me.ClearButton.BackColor = System.Drawing.SystemColors.Control
    Me.ClearButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ClearButton.Location = New System.Drawing.Point(7, 7)
    Me.ClearButton.Name = "ClearButton"
    Me.ClearButton.Size = New System.Drawing.Size(170, 34)
    Me.ClearButton.TabIndex = 12
    Me.ClearButton.Text = "Clear Species"
    Me.ClearButton.UseVisualStyleBackColor = False
    '
    'RemoveButton
    '
    Me.RemoveButton.BackColor = System.Drawing.SystemColors.Control
    Me.RemoveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.RemoveButton.Location = New System.Drawing.Point(7, 53)
    Me.RemoveButton.Name = "RemoveButton"
    Me.RemoveButton.Size = New System.Drawing.Size(170, 34)
    Me.RemoveButton.TabIndex = 13
    Me.RemoveButton.Text = "Remove Species"
    Me.RemoveButton.UseVisualStyleBackColor = False
    '
    'Cancel_Button
    '
    Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
    Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Cancel_Button.Location = New System.Drawing.Point(7, 99)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(170, 34)
    Me.Cancel_Button.TabIndex = 14
    Me.Cancel_Button.Text = "Cancel"
    Me.Cancel_Button.UseVisualStyleBackColor = False
    '
    'ClearRemoveForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Lavender
    Me.ClientSize = New System.Drawing.Size(184, 143)
    Me.Controls.Add(Me.Cancel_Button)
    Me.Controls.Add(Me.RemoveButton)
    Me.Controls.Add(Me.ClearButton)
    Me.MaximizeBox = False
    Me.MaximumSize = New System.Drawing.Size(192, 177)
    Me.MinimizeBox = False
    Me.Name = "ClearRemoveForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Clear/Remove"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ClearButton As System.Windows.Forms.Button
  Friend WithEvents RemoveButton As System.Windows.Forms.Button
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
