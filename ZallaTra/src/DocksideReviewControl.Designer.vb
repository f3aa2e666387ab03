<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocksideReviewControl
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
        Me.SplashTitleLabel = New System.Windows.Forms.Label()
        Me.CatchListview = New System.Windows.Forms.ListView()
        Me.TripDateColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TagNumberColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SpeciesNameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PiecesPoundsColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LocationNameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.KeptReleasedColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TagNumberCombobox = New System.Windows.Forms.ComboBox()
        Me.TagNumberLabel = New System.Windows.Forms.Label()
        Me.TripDateButton = New System.Windows.Forms.Button()
        Me.TripDateLabel = New System.Windows.Forms.Label()
        Me.NextClientButton = New System.Windows.Forms.Button()
        Me.EditButton = New System.Windows.Forms.Button()
        Me.MainMenuButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.TripNameCombobox = New System.Windows.Forms.ComboBox()
        Me.TripNameLabel = New System.Windows.Forms.Label()
        Me.GuideNameCombobox = New System.Windows.Forms.ComboBox()
        Me.GuideNameLabel = New System.Windows.Forms.Label()
        Me.RoomNumberCombobox = New System.Windows.Forms.ComboBox()
        Me.RoomNumberLabel = New System.Windows.Forms.Label()
        Me.LocationCombobox = New System.Windows.Forms.ComboBox()
        Me.LocationLabel = New System.Windows.Forms.Label()
        Me.ShowCurrentTripCBPanel = New System.Windows.Forms.Panel()
        Me.ShowCurrentTripCheckBox = New System.Windows.Forms.CheckBox()
        Me.TotalNumFishersLabel = New System.Windows.Forms.Label()
        Me.TotalNumFishersTextbox = New System.Windows.Forms.TextBox()
        Me.ShowCurrentTripCBPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplashTitleLabel
        '
        Me.SplashTitleLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplashTitleLabel.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplashTitleLabel.ForeColor = System.Drawing.Color.Black
        Me.SplashTitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SplashTitleLabel.Name = "SplashTitleLabel"
        Me.SplashTitleLabel.Size = New System.Drawing.Size(1016, 35)
        Me.SplashTitleLabel.TabIndex = 13
        Me.SplashTitleLabel.Text = "Recreational ELog Tablet"
        Me.SplashTitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CatchListview
        '
        Me.CatchListview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TripDateColumn, Me.TagNumberColumn, Me.SpeciesNameColumn, Me.PiecesPoundsColumn, Me.LocationNameColumn, Me.KeptReleasedColumn})
        Me.CatchListview.FullRowSelect = True
        Me.CatchListview.GridLines = True
        Me.CatchListview.HideSelection = False
        Me.CatchListview.Location = New System.Drawing.Point(7, 110)
        Me.CatchListview.Name = "CatchListview"
        Me.CatchListview.Size = New System.Drawing.Size(1002, 377)
        Me.CatchListview.TabIndex = 14
        Me.CatchListview.UseCompatibleStateImageBehavior = False
        Me.CatchListview.View = System.Windows.Forms.View.Details
        '
        'TripDateColumn
        '
        Me.TripDateColumn.Text = "Trip Date"
        Me.TripDateColumn.Width = 155
        '
        'TagNumberColumn
        '
        Me.TagNumberColumn.Text = "Tag Number"
        Me.TagNumberColumn.Width = 170
        '
        'SpeciesNameColumn
        '
        Me.SpeciesNameColumn.Text = "Species Name"
        Me.SpeciesNameColumn.Width = 215
        '
        'PiecesPoundsColumn
        '
        Me.PiecesPoundsColumn.Text = "Pieces/Size"
        Me.PiecesPoundsColumn.Width = 130
        '
        'LocationNameColumn
        '
        Me.LocationNameColumn.Text = "Location"
        Me.LocationNameColumn.Width = 200
        '
        'KeptReleasedColumn
        '
        Me.KeptReleasedColumn.Text = "Kept/Rel"
        Me.KeptReleasedColumn.Width = 110
        '
        'TagNumberCombobox
        '
        Me.TagNumberCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TagNumberCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberCombobox.FormattingEnabled = True
        Me.TagNumberCombobox.Location = New System.Drawing.Point(182, 70)
        Me.TagNumberCombobox.Name = "TagNumberCombobox"
        Me.TagNumberCombobox.Size = New System.Drawing.Size(150, 28)
        Me.TagNumberCombobox.TabIndex = 28
        '
        'TagNumberLabel
        '
        Me.TagNumberLabel.AutoSize = True
        Me.TagNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TagNumberLabel.Location = New System.Drawing.Point(180, 47)
        Me.TagNumberLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TagNumberLabel.Name = "TagNumberLabel"
        Me.TagNumberLabel.Size = New System.Drawing.Size(106, 20)
        Me.TagNumberLabel.TabIndex = 27
        Me.TagNumberLabel.Text = "Tag Number"
        '
        'TripDateButton
        '
        Me.TripDateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateButton.Location = New System.Drawing.Point(357, 70)
        Me.TripDateButton.Name = "TripDateButton"
        Me.TripDateButton.Size = New System.Drawing.Size(154, 28)
        Me.TripDateButton.TabIndex = 30
        Me.TripDateButton.Text = "August 31, 2010"
        Me.TripDateButton.UseVisualStyleBackColor = True
        '
        'TripDateLabel
        '
        Me.TripDateLabel.AutoSize = True
        Me.TripDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripDateLabel.Location = New System.Drawing.Point(355, 47)
        Me.TripDateLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TripDateLabel.Name = "TripDateLabel"
        Me.TripDateLabel.Size = New System.Drawing.Size(83, 20)
        Me.TripDateLabel.TabIndex = 29
        Me.TripDateLabel.Text = "Trip Date"
        '
        'NextClientButton
        '
        Me.NextClientButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextClientButton.Location = New System.Drawing.Point(711, 70)
        Me.NextClientButton.Name = "NextClientButton"
        Me.NextClientButton.Size = New System.Drawing.Size(154, 28)
        Me.NextClientButton.TabIndex = 33
        Me.NextClientButton.Text = " Next Client"
        Me.NextClientButton.UseVisualStyleBackColor = True
        '
        'EditButton
        '
        Me.EditButton.Enabled = False
        Me.EditButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditButton.Location = New System.Drawing.Point(186, 499)
        Me.EditButton.Name = "EditButton"
        Me.EditButton.Size = New System.Drawing.Size(154, 28)
        Me.EditButton.TabIndex = 35
        Me.EditButton.Text = "Edit"
        Me.EditButton.UseVisualStyleBackColor = True
        '
        'MainMenuButton
        '
        Me.MainMenuButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuButton.Location = New System.Drawing.Point(7, 499)
        Me.MainMenuButton.Name = "MainMenuButton"
        Me.MainMenuButton.Size = New System.Drawing.Size(154, 28)
        Me.MainMenuButton.TabIndex = 34
        Me.MainMenuButton.Text = "Main Menu"
        Me.MainMenuButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteButton.Location = New System.Drawing.Point(365, 499)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(154, 28)
        Me.DeleteButton.TabIndex = 36
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectAllButton.Location = New System.Drawing.Point(540, 499)
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.Size = New System.Drawing.Size(154, 28)
        Me.SelectAllButton.TabIndex = 37
        Me.SelectAllButton.Text = "Select All"
        Me.SelectAllButton.UseVisualStyleBackColor = True
        '
        'TripNameCombobox
        '
        Me.TripNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TripNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameCombobox.FormattingEnabled = True
        Me.TripNameCombobox.Location = New System.Drawing.Point(7, 70)
        Me.TripNameCombobox.Name = "TripNameCombobox"
        Me.TripNameCombobox.Size = New System.Drawing.Size(150, 28)
        Me.TripNameCombobox.TabIndex = 39
        '
        'TripNameLabel
        '
        Me.TripNameLabel.AutoSize = True
        Me.TripNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TripNameLabel.Location = New System.Drawing.Point(5, 47)
        Me.TripNameLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TripNameLabel.Name = "TripNameLabel"
        Me.TripNameLabel.Size = New System.Drawing.Size(90, 20)
        Me.TripNameLabel.TabIndex = 38
        Me.TripNameLabel.Text = "Trip Name"
        '
        'GuideNameCombobox
        '
        Me.GuideNameCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GuideNameCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameCombobox.FormattingEnabled = True
        Me.GuideNameCombobox.Location = New System.Drawing.Point(7, 70)
        Me.GuideNameCombobox.Name = "GuideNameCombobox"
        Me.GuideNameCombobox.Size = New System.Drawing.Size(150, 28)
        Me.GuideNameCombobox.TabIndex = 41
        Me.GuideNameCombobox.Visible = False
        '
        'GuideNameLabel
        '
        Me.GuideNameLabel.AutoSize = True
        Me.GuideNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GuideNameLabel.Location = New System.Drawing.Point(5, 47)
        Me.GuideNameLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.GuideNameLabel.Name = "GuideNameLabel"
        Me.GuideNameLabel.Size = New System.Drawing.Size(108, 20)
        Me.GuideNameLabel.TabIndex = 40
        Me.GuideNameLabel.Text = "Guide Name"
        Me.GuideNameLabel.Visible = False
        '
        'RoomNumberCombobox
        '
        Me.RoomNumberCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RoomNumberCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoomNumberCombobox.FormattingEnabled = True
        Me.RoomNumberCombobox.Location = New System.Drawing.Point(182, 71)
        Me.RoomNumberCombobox.Name = "RoomNumberCombobox"
        Me.RoomNumberCombobox.Size = New System.Drawing.Size(150, 28)
        Me.RoomNumberCombobox.TabIndex = 43
        Me.RoomNumberCombobox.Visible = False
        '
        'RoomNumberLabel
        '
        Me.RoomNumberLabel.AutoSize = True
        Me.RoomNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoomNumberLabel.Location = New System.Drawing.Point(180, 48)
        Me.RoomNumberLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.RoomNumberLabel.Name = "RoomNumberLabel"
        Me.RoomNumberLabel.Size = New System.Drawing.Size(123, 20)
        Me.RoomNumberLabel.TabIndex = 42
        Me.RoomNumberLabel.Text = "Room Number"
        Me.RoomNumberLabel.Visible = False
        '
        'LocationCombobox
        '
        Me.LocationCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LocationCombobox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationCombobox.FormattingEnabled = True
        Me.LocationCombobox.Location = New System.Drawing.Point(532, 70)
        Me.LocationCombobox.Name = "LocationCombobox"
        Me.LocationCombobox.Size = New System.Drawing.Size(150, 28)
        Me.LocationCombobox.TabIndex = 45
        '
        'LocationLabel
        '
        Me.LocationLabel.AutoSize = True
        Me.LocationLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocationLabel.Location = New System.Drawing.Point(530, 47)
        Me.LocationLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LocationLabel.Name = "LocationLabel"
        Me.LocationLabel.Size = New System.Drawing.Size(78, 20)
        Me.LocationLabel.TabIndex = 44
        Me.LocationLabel.Text = "Location"
        '
        'ShowCurrentTripCBPanel
        '
        Me.ShowCurrentTripCBPanel.Controls.Add(Me.ShowCurrentTripCheckBox)
        Me.ShowCurrentTripCBPanel.Location = New System.Drawing.Point(714, 499)
        Me.ShowCurrentTripCBPanel.Name = "ShowCurrentTripCBPanel"
        Me.ShowCurrentTripCBPanel.Size = New System.Drawing.Size(214, 28)
        Me.ShowCurrentTripCBPanel.TabIndex = 46
        '
        'ShowCurrentTripCheckBox
        '
        Me.ShowCurrentTripCheckBox.AutoSize = True
        Me.ShowCurrentTripCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowCurrentTripCheckBox.Location = New System.Drawing.Point(1, 2)
        Me.ShowCurrentTripCheckBox.Name = "ShowCurrentTripCheckBox"
        Me.ShowCurrentTripCheckBox.Size = New System.Drawing.Size(212, 24)
        Me.ShowCurrentTripCheckBox.TabIndex = 0
        Me.ShowCurrentTripCheckBox.Text = "Show Current Trip Only"
        Me.ShowCurrentTripCheckBox.UseVisualStyleBackColor = True
        '
        'TotalNumFishersLabel
        '
        Me.TotalNumFishersLabel.AutoSize = True
        Me.TotalNumFishersLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumFishersLabel.Location = New System.Drawing.Point(709, 47)
        Me.TotalNumFishersLabel.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.TotalNumFishersLabel.Name = "TotalNumFishersLabel"
        Me.TotalNumFishersLabel.Size = New System.Drawing.Size(128, 20)
        Me.TotalNumFishersLabel.TabIndex = 331
        Me.TotalNumFishersLabel.Text = "Total # Fishers"
        Me.TotalNumFishersLabel.Visible = False
        '
        'TotalNumFishersTextbox
        '
        Me.TotalNumFishersTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalNumFishersTextbox.Location = New System.Drawing.Point(711, 70)
        Me.TotalNumFishersTextbox.Name = "TotalNumFishersTextbox"
        Me.TotalNumFishersTextbox.ReadOnly = True
        Me.TotalNumFishersTextbox.Size = New System.Drawing.Size(125, 26)
        Me.TotalNumFishersTextbox.TabIndex = 330
        Me.TotalNumFishersTextbox.Visible = False
        '
        'DocksideReviewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 24.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TotalNumFishersLabel)
        Me.Controls.Add(Me.TotalNumFishersTextbox)
        Me.Controls.Add(Me.ShowCurrentTripCBPanel)
        Me.Controls.Add(Me.TripNameCombobox)
        Me.Controls.Add(Me.TripNameLabel)
        Me.Controls.Add(Me.SelectAllButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.EditButton)
        Me.Controls.Add(Me.MainMenuButton)
        Me.Controls.Add(Me.NextClientButton)
        Me.Controls.Add(Me.TripDateButton)
        Me.Controls.Add(Me.TripDateLabel)
        Me.Controls.Add(Me.TagNumberCombobox)
        Me.Controls.Add(Me.TagNumberLabel)
        Me.Controls.Add(Me.CatchListview)
        Me.Controls.Add(Me.SplashTitleLabel)
        Me.Controls.Add(Me.GuideNameCombobox)
        Me.Controls.Add(Me.GuideNameLabel)
        Me.Controls.Add(Me.RoomNumberCombobox)
        Me.Controls.Add(Me.RoomNumberLabel)
        Me.Controls.Add(Me.LocationCombobox)
        Me.Controls.Add(Me.LocationLabel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "DocksideReviewControl"
        Me.Size = New System.Drawing.Size(1016, 552)
        Me.ShowCurrentTripCBPanel.ResumeLayout(False)
        Me.ShowCurrentTripCBPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplashTitleLabel As System.Windows.Forms.Label
    Friend WithEvents CatchListview As System.Windows.Forms.ListView
    Friend WithEvents TagNumberColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents SpeciesNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents PiecesPoundsColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocationNameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents KeptReleasedColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TagNumberCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents TagNumberLabel As System.Windows.Forms.Label
    Friend WithEvents TripDateButton As System.Windows.Forms.Button
    Friend WithEvents TripDateLabel As System.Windows.Forms.Label
    Friend WithEvents NextClientButton As System.Windows.Forms.Button
    Friend WithEvents EditButton As System.Windows.Forms.Button
    Friend WithEvents MainMenuButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllButton As System.Windows.Forms.Button
    Friend WithEvents TripNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents TripNameLabel As System.Windows.Forms.Label
    Friend WithEvents GuideNameCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents GuideNameLabel As System.Windows.Forms.Label
    Friend WithEvents RoomNumberCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents RoomNumberLabel As System.Windows.Forms.Label
    Friend WithEvents LocationCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents LocationLabel As System.Windows.Forms.Label
    Friend WithEvents ShowCurrentTripCBPanel As System.Windows.Forms.Panel
    Friend WithEvents ShowCurrentTripCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TripDateColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents TotalNumFishersLabel As System.Windows.Forms.Label
    Friend WithEvents TotalNumFishersTextbox As System.Windows.Forms.TextBox

End Class
