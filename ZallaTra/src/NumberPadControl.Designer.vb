<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumberPadControl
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
        Me.Num7Button = New System.Windows.Forms.Button()
        Me.BackspaceButton = New System.Windows.Forms.Button()
        Me.Num1Button = New System.Windows.Forms.Button()
        Me.Num4Button = New System.Windows.Forms.Button()
        Me.Num5Button = New System.Windows.Forms.Button()
        Me.Num2Button = New System.Windows.Forms.Button()
        Me.Num0Button = New System.Windows.Forms.Button()
        Me.Num8Button = New System.Windows.Forms.Button()
        Me.Num6Button = New System.Windows.Forms.Button()
        Me.Num3Button = New System.Windows.Forms.Button()
        Me.DecimalButton = New System.Windows.Forms.Button()
        Me.Num9Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Num7Button
        '
        Me.Num7Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num7Button.Location = New System.Drawing.Point(0, 0)
        Me.Num7Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num7Button.Name = "Num7Button"
        Me.Num7Button.Size = New System.Drawing.Size(57, 57)
        Me.Num7Button.TabIndex = 0
        Me.Num7Button.Text = "7"
        Me.Num7Button.UseVisualStyleBackColor = True
        '
        'BackspaceButton
        '
        Me.BackspaceButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackspaceButton.Location = New System.Drawing.Point(0, 177)
        Me.BackspaceButton.Margin = New System.Windows.Forms.Padding(6)
        Me.BackspaceButton.Name = "BackspaceButton"
        Me.BackspaceButton.Size = New System.Drawing.Size(57, 57)
        Me.BackspaceButton.TabIndex = 1
        Me.BackspaceButton.Text = "BS"
        Me.BackspaceButton.UseVisualStyleBackColor = True
        '
        'Num1Button
        '
        Me.Num1Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num1Button.Location = New System.Drawing.Point(0, 118)
        Me.Num1Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num1Button.Name = "Num1Button"
        Me.Num1Button.Size = New System.Drawing.Size(57, 57)
        Me.Num1Button.TabIndex = 2
        Me.Num1Button.Text = "1"
        Me.Num1Button.UseVisualStyleBackColor = True
        '
        'Num4Button
        '
        Me.Num4Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num4Button.Location = New System.Drawing.Point(0, 59)
        Me.Num4Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num4Button.Name = "Num4Button"
        Me.Num4Button.Size = New System.Drawing.Size(57, 57)
        Me.Num4Button.TabIndex = 3
        Me.Num4Button.Text = "4"
        Me.Num4Button.UseVisualStyleBackColor = True
        '
        'Num5Button
        '
        Me.Num5Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num5Button.Location = New System.Drawing.Point(59, 59)
        Me.Num5Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num5Button.Name = "Num5Button"
        Me.Num5Button.Size = New System.Drawing.Size(57, 57)
        Me.Num5Button.TabIndex = 7
        Me.Num5Button.Text = "5"
        Me.Num5Button.UseVisualStyleBackColor = True
        '
        'Num2Button
        '
        Me.Num2Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num2Button.Location = New System.Drawing.Point(59, 118)
        Me.Num2Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num2Button.Name = "Num2Button"
        Me.Num2Button.Size = New System.Drawing.Size(57, 57)
        Me.Num2Button.TabIndex = 6
        Me.Num2Button.Text = "2"
        Me.Num2Button.UseVisualStyleBackColor = True
        '
        'Num0Button
        '
        Me.Num0Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num0Button.Location = New System.Drawing.Point(59, 177)
        Me.Num0Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num0Button.Name = "Num0Button"
        Me.Num0Button.Size = New System.Drawing.Size(57, 57)
        Me.Num0Button.TabIndex = 5
        Me.Num0Button.Text = "0"
        Me.Num0Button.UseVisualStyleBackColor = True
        '
        'Num8Button
        '
        Me.Num8Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num8Button.Location = New System.Drawing.Point(59, 0)
        Me.Num8Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num8Button.Name = "Num8Button"
        Me.Num8Button.Size = New System.Drawing.Size(57, 57)
        Me.Num8Button.TabIndex = 4
        Me.Num8Button.Text = "8"
        Me.Num8Button.UseVisualStyleBackColor = True
        '
        'Num6Button
        '
        Me.Num6Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num6Button.Location = New System.Drawing.Point(118, 59)
        Me.Num6Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num6Button.Name = "Num6Button"
        Me.Num6Button.Size = New System.Drawing.Size(57, 57)
        Me.Num6Button.TabIndex = 11
        Me.Num6Button.Text = "6"
        Me.Num6Button.UseVisualStyleBackColor = True
        '
        'Num3Button
        '
        Me.Num3Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num3Button.Location = New System.Drawing.Point(118, 118)
        Me.Num3Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num3Button.Name = "Num3Button"
        Me.Num3Button.Size = New System.Drawing.Size(57, 57)
        Me.Num3Button.TabIndex = 10
        Me.Num3Button.Text = "3"
        Me.Num3Button.UseVisualStyleBackColor = True
        '
        'DecimalButton
        '
        Me.DecimalButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DecimalButton.Location = New System.Drawing.Point(118, 177)
        Me.DecimalButton.Margin = New System.Windows.Forms.Padding(6)
        Me.DecimalButton.Name = "DecimalButton"
        Me.DecimalButton.Size = New System.Drawing.Size(57, 57)
        Me.DecimalButton.TabIndex = 9
        Me.DecimalButton.Text = "."
        Me.DecimalButton.UseVisualStyleBackColor = True
        '
        'Num9Button
        '
        Me.Num9Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Num9Button.Location = New System.Drawing.Point(118, 0)
        Me.Num9Button.Margin = New System.Windows.Forms.Padding(6)
        Me.Num9Button.Name = "Num9Button"
        Me.Num9Button.Size = New System.Drawing.Size(57, 57)
        Me.Num9Button.TabIndex = 8
        Me.Num9Button.Text = "9"
        Me.Num9Button.UseVisualStyleBackColor = True
        '
        'NumberPadControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Num2Button)
        Me.Controls.Add(Me.Num6Button)
        Me.Controls.Add(Me.Num3Button)
        Me.Controls.Add(Me.DecimalButton)
        Me.Controls.Add(Me.Num9Button)
        Me.Controls.Add(Me.Num5Button)
        Me.Controls.Add(Me.Num0Button)
        Me.Controls.Add(Me.Num8Button)
        Me.Controls.Add(Me.Num4Button)
        Me.Controls.Add(Me.Num1Button)
        Me.Controls.Add(Me.BackspaceButton)
        Me.Controls.Add(Me.Num7Button)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "NumberPadControl"
        Me.Size = New System.Drawing.Size(175, 234)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Num7Button As System.Windows.Forms.Button
    Friend WithEvents BackspaceButton As System.Windows.Forms.Button
    Friend WithEvents Num1Button As System.Windows.Forms.Button
    Friend WithEvents Num4Button As System.Windows.Forms.Button
    Friend WithEvents Num5Button As System.Windows.Forms.Button
    Friend WithEvents Num2Button As System.Windows.Forms.Button
    Friend WithEvents Num0Button As System.Windows.Forms.Button
    Friend WithEvents Num8Button As System.Windows.Forms.Button
    Friend WithEvents Num6Button As System.Windows.Forms.Button
    Friend WithEvents Num3Button As System.Windows.Forms.Button
    Friend WithEvents DecimalButton As System.Windows.Forms.Button
    Friend WithEvents Num9Button As System.Windows.Forms.Button
End Class
