<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateForm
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
        Me.DayCombobox = New System.Windows.Forms.ComboBox()
        Me.YearCombobox = New System.Windows.Forms.ComboBox()
        Me.MonthCombobox = New System.Windows.Forms.ComboBox()
        Me.MonthLabel = New System.Windows.Forms.Label()
        Me.YearLabel = New System.Windows.Forms.Label()
        Me.DayLabel = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DayCombobox
        '
        Me.DayCombobox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.DayCombobox.DropDownHeight = 200
        Me.DayCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DayCombobox.FormattingEnabled = True
        Me.DayCombobox.IntegralHeight = False
        Me.DayCombobox.Location = New System.Drawing.Point(138, 30)
        Me.DayCombobox.Name = "DayCombobox"
        Me.DayCombobox.Size = New System.Drawing.Size(60, 27)
        Me.DayCombobox.TabIndex = 27
        '
        'YearCombobox
        '
        Me.YearCombobox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.YearCombobox.DropDownHeight = 200
        Me.YearCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.YearCombobox.DropDownWidth = 125
        Me.YearCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YearCombobox.FormattingEnabled = True
        Me.YearCombobox.IntegralHeight = False
        Me.YearCombobox.Location = New System.Drawing.Point(223, 30)
        Me.YearCombobox.Name = "YearCombobox"
        Me.YearCombobox.Size = New System.Drawing.Size(80, 27)
        Me.YearCombobox.TabIndex = 26
        '
        'MonthCombobox
        '
        Me.MonthCombobox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.MonthCombobox.DropDownHeight = 200
        Me.MonthCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MonthCombobox.DropDownWidth = 175
        Me.MonthCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MonthCombobox.FormattingEnabled = True
        Me.MonthCombobox.IntegralHeight = False
        Me.MonthCombobox.Location = New System.Drawing.Point(7, 30)
        Me.MonthCombobox.Name = "MonthCombobox"
        Me.MonthCombobox.Size = New System.Drawing.Size(106, 27)
        Me.MonthCombobox.TabIndex = 25
        '
        'MonthLabel
        '
        Me.MonthLabel.AutoSize = True
        Me.MonthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MonthLabel.Location = New System.Drawing.Point(7, 7)
        Me.MonthLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.MonthLabel.Name = "MonthLabel"
        Me.MonthLabel.Size = New System.Drawing.Size(59, 20)
        Me.MonthLabel.TabIndex = 28
        Me.MonthLabel.Text = "Month"
        '
        'YearLabel
        '
        Me.YearLabel.AutoSize = True
        Me.YearLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YearLabel.Location = New System.Drawing.Point(221, 7)
        Me.YearLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.YearLabel.Name = "YearLabel"
        Me.YearLabel.Size = New System.Drawing.Size(47, 20)
        Me.YearLabel.TabIndex = 29
        Me.YearLabel.Text = "Year"
        '
        'DayLabel
        '
        Me.DayLabel.AutoSize = True
        Me.DayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DayLabel.Location = New System.Drawing.Point(136, 7)
        Me.DayLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.DayLabel.Name = "DayLabel"
        Me.DayLabel.Size = New System.Drawing.Size(40, 20)
        Me.DayLabel.TabIndex = 30
        Me.DayLabel.Text = "Day"
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(19, 65)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(125, 34)
        Me.OKButton.TabIndex = 31
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'Cancel_Button
        '
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(169, 65)
        Me.Cancel_Button.Name = "CancelButton"
        Me.Cancel_Button.Size = New System.Drawing.Size(125, 34)
        Me.Cancel_Button.TabIndex = 32
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'DateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(313, 110)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.DayLabel)
        Me.Controls.Add(Me.YearLabel)
        Me.Controls.Add(Me.MonthLabel)
        Me.Controls.Add(Me.DayCombobox)
        Me.Controls.Add(Me.YearCombobox)
        Me.Controls.Add(Me.MonthCombobox)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(321, 144)
        Me.Name = "DateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Date"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DayCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents YearCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents MonthCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents MonthLabel As System.Windows.Forms.Label
    Friend WithEvents YearLabel As System.Windows.Forms.Label
    Friend WithEvents DayLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
