''' <summary>
''' Edits a list of vessels, lodges or marinas with optional licence details, shown as a stack of
''' rows inside ControlsPanel with one row per record. Each row is a name textbox, a licence
''' category textbox, a number textbox, a year textbox and an active checkbox. LoadForm reads
''' records from a VesselInfoBroker and fills the rows, growing the stack with AddRow; the Add
''' Licence button adds a blank row the same way. Saving runs IsValid over every row, then
''' GetVesselInfo splits the rows into insert and update lists for the broker, and a successful save
''' clears and reloads the rows. Rows are found by their numbered control names, and the last
''' control in ControlsPanel must be the last row's checkbox, whose number gives the highest row
''' index.
''' </summary>
Public Class LicenceControl
    ''' <summary>
    ''' Category text placed in rows added by the toolbar button. A row whose category equals it and
    ''' whose number and year are empty counts as having no licence, both in IsValid and in
    ''' GetVesselInfo.
    ''' </summary>
    Private Const DEFAULT_LICENCE_PREFIX As String = "XRQ"
    ''' <summary>
    ''' Appends row CurrentIndex + 1 by copying the position, size, limits and names of the current
    ''' last row. ButtonClick True prefills the category with the default prefix; False leaves it
    ''' blank so LoadForm can fill it.
    ''' </summary>
    Private Sub AddRow(ByVal ButtonClick As Boolean)

        Dim CurrentActiveCheckbox As CheckBox
        Dim CurrentLicenceYearTextbox, CurrentLicenceNumberTextbox, CurrentLicenceCategoryTextbox, CurrentVesselLodgeMarinaTextbox As TextBox
        Dim NewActiveCheckbox As CheckBox
        Dim NewLicenceYearTextbox, NewLicenceNumberTextbox, NewLicenceCategoryTextbox, NewVesselLodgeMarinaTextbox As TextBox
        Dim CurrentIndex, NewTabIndex As Integer

        ' The last five controls are taken as the last row, in reverse of the order they were
        ' added. This depends on every row being added as name, category, number, year, checkbox,
        ' as in the AddRange below and in ClearForm.
        CurrentActiveCheckbox = CType(ControlsPanel.Controls(ControlsPanel.Controls.Count - 1), CheckBox)
        CurrentLicenceYearTextbox = CType(ControlsPanel.Controls(ControlsPanel.Controls.Count - 2), TextBox)
        CurrentLicenceNumberTextbox = CType(ControlsPanel.Controls(ControlsPanel.Controls.Count - 3), TextBox)
        CurrentLicenceCategoryTextbox = CType(ControlsPanel.Controls(ControlsPanel.Controls.Count - 4), TextBox)
        CurrentVesselLodgeMarinaTextbox = CType(ControlsPanel.Controls(ControlsPanel.Controls.Count - 5), TextBox)

        ' The row number comes from the checkbox name. For example, "Active3Checkbox" gives 3, so
        ' the new row becomes 4.
        CurrentIndex = CInt(CurrentActiveCheckbox.Name.Replace("Active", "").Replace("Checkbox", ""))

        'Create the controls
        NewVesselLodgeMarinaTextbox = New TextBox
        ' Tab order continues from the last checkbox. For example, a checkbox with TabIndex 14
        ' gives the new row 15 to 19, left to right.
        NewTabIndex = CurrentActiveCheckbox.TabIndex + 1

        'Set the location, name, index and text
        NewVesselLodgeMarinaTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' Each new row sits 12 pixels below the last one. For example, Y 40 with height 22 gives Y
        ' 74; the other new controls reuse this Y with their own column's X.
        NewVesselLodgeMarinaTextbox.Location = New Point(CurrentVesselLodgeMarinaTextbox.Location.X, CurrentVesselLodgeMarinaTextbox.Location.Y + CurrentVesselLodgeMarinaTextbox.Height + 12)
        NewVesselLodgeMarinaTextbox.MaxLength = CurrentVesselLodgeMarinaTextbox.MaxLength
        ' Renames by swapping the index digits, so "VesselLodgeMarina3Textbox" becomes
        ' "VesselLodgeMarina4Textbox". These are the names that IsValid, GetVesselInfo and
        ' LoadForm look up.
        NewVesselLodgeMarinaTextbox.Name = CurrentVesselLodgeMarinaTextbox.Name.Replace(CurrentIndex.ToString, (CurrentIndex + 1).ToString)
        NewVesselLodgeMarinaTextbox.Size = CurrentVesselLodgeMarinaTextbox.Size
        NewVesselLodgeMarinaTextbox.TabIndex = NewTabIndex
        NewTabIndex += 1
        AddHandler NewVesselLodgeMarinaTextbox.TextChanged, AddressOf FormChanged

        NewLicenceCategoryTextbox = New TextBox
        NewLicenceCategoryTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NewLicenceCategoryTextbox.Location = New Point(CurrentLicenceCategoryTextbox.Location.X, NewVesselLodgeMarinaTextbox.Location.Y)
        NewLicenceCategoryTextbox.MaxLength = CurrentLicenceCategoryTextbox.MaxLength
        NewLicenceCategoryTextbox.Name = CurrentLicenceCategoryTextbox.Name.Replace(CurrentIndex.ToString, (CurrentIndex + 1).ToString)
        NewLicenceCategoryTextbox.Size = CurrentLicenceCategoryTextbox.Size
        NewLicenceCategoryTextbox.TabIndex = NewTabIndex
        ' The text is set before the TextChanged handler is attached, so the prefill does not
        ' itself enable Save.
        If ButtonClick Then
            NewLicenceCategoryTextbox.Text = DEFAULT_LICENCE_PREFIX
        Else
            NewLicenceCategoryTextbox.Text = ""
        End If

        NewTabIndex += 1
        AddHandler NewLicenceCategoryTextbox.TextChanged, AddressOf FormChanged

        NewLicenceNumberTextbox = New TextBox
        NewLicenceNumberTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NewLicenceNumberTextbox.Location = New Point(CurrentLicenceNumberTextbox.Location.X, NewVesselLodgeMarinaTextbox.Location.Y)
        NewLicenceNumberTextbox.MaxLength = CurrentLicenceNumberTextbox.MaxLength
        NewLicenceNumberTextbox.Name = CurrentLicenceNumberTextbox.Name.Replace(CurrentIndex.ToString, (CurrentIndex + 1).ToString)
        NewLicenceNumberTextbox.Size = CurrentLicenceNumberTextbox.Size
        NewLicenceNumberTextbox.TabIndex = NewTabIndex
        NewTabIndex += 1
        AddHandler NewLicenceNumberTextbox.TextChanged, AddressOf FormChanged

        NewLicenceYearTextbox = New TextBox
        NewLicenceYearTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NewLicenceYearTextbox.Location = New Point(CurrentLicenceYearTextbox.Location.X, NewVesselLodgeMarinaTextbox.Location.Y)
        NewLicenceYearTextbox.MaxLength = CurrentLicenceYearTextbox.MaxLength
        NewLicenceYearTextbox.Name = CurrentLicenceYearTextbox.Name.Replace(CurrentIndex.ToString, (CurrentIndex + 1).ToString)
        NewLicenceYearTextbox.Size = CurrentLicenceYearTextbox.Size
        NewLicenceYearTextbox.TabIndex = NewTabIndex
        NewTabIndex += 1
        AddHandler NewLicenceYearTextbox.TextChanged, AddressOf FormChanged

        NewActiveCheckbox = New CheckBox
        NewActiveCheckbox.AutoSize = CurrentActiveCheckbox.AutoSize
        NewActiveCheckbox.CheckAlign = CurrentActiveCheckbox.CheckAlign
        NewActiveCheckbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NewActiveCheckbox.Location = New Point(CurrentActiveCheckbox.Location.X, NewVesselLodgeMarinaTextbox.Location.Y)
        NewActiveCheckbox.Name = CurrentActiveCheckbox.Name.Replace(CurrentIndex.ToString, (CurrentIndex + 1).ToString)
        NewActiveCheckbox.Size = CurrentActiveCheckbox.Size
        NewActiveCheckbox.TabIndex = NewTabIndex
        NewTabIndex += 1
        NewActiveCheckbox.Text = CurrentActiveCheckbox.Text
        NewActiveCheckbox.UseVisualStyleBackColor = CurrentActiveCheckbox.UseVisualStyleBackColor
        ' New rows start active. Checked is set before the handler is attached, so this does not
        ' trigger FormChanged.
        NewActiveCheckbox.Checked = True
        AddHandler NewActiveCheckbox.CheckedChanged, AddressOf FormChanged

        ' Adding in this order keeps the new checkbox last in the collection, which the next
        ' AddRow and the index lookups in IsValid and GetVesselInfo rely on.
        ControlsPanel.Controls.AddRange(New Control() {NewVesselLodgeMarinaTextbox, NewLicenceCategoryTextbox, NewLicenceNumberTextbox, NewLicenceYearTextbox, NewActiveCheckbox})
    End Sub

    ''' <summary>
    ''' Adds a row with the default category. Adding controls raises no TextChanged, so Save stays
    ''' as it was until the user edits a field.
    ''' </summary>
    Private Sub AddLicenceToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddLicenceToolStripButton.Click
        AddRow(True)
    End Sub
    ''' <summary>
    ''' Validates first, and only then builds the insert and update lists and hands both to the
    ''' broker in one call. The panel message reports which of the three outcomes occurred, and the
    ''' return value tells the caller whether to reload.
    ''' </summary>
    Private Function SaveForm() As Boolean
        'Will return true if the information is saved
        Dim Saved As Boolean = False

        If IsValid() Then
            'Do the database update
            Dim VesselBroker As New VesselInfoBroker
            'Perform the proper update/insert command
            Dim InsertVesselInfo, UpdateVesselInfo As New List(Of VesselInfo)

            ' Both lists are filled in place by GetVesselInfo.
            GetVesselInfo(InsertVesselInfo, UpdateVesselInfo)

            Saved = VesselBroker.InsertUpdateRecords(InsertVesselInfo, UpdateVesselInfo)

            If Saved Then
                UpdateSuccessMessage("The information was saved successully.")
            Else
                UpdateFailureMessage("There was an error saving the information.")
            End If
        Else
            UpdateFailureMessage("There is an error with the required fields.")
        End If

        Return Saved
    End Function

    ''' <summary>
    ''' Walks rows 0 to the highest index, marks bad fields pink and returns False if any field
    ''' failed. It keeps checking every row, so all errors are shown at once.
    ''' </summary>
    Private Function IsValid() As Boolean
        'This function will ensure the form information is valid
        Dim OriginalColor As Color
        Dim CurrentActiveCheckbox As CheckBox
        Dim CurrentLicenceYearTextbox, CurrentLicenceNumberTextbox, CurrentLicenceCategoryTextbox, CurrentVesselLodgeMarinaTextbox As TextBox
        Dim CurrentIndex As Integer
        Dim FullValidated As Boolean

        ' Same index rule as AddRow: the last control's name, minus "Active" and "Checkbox", is
        ' the highest row number.
        CurrentIndex = CInt(ControlsPanel.Controls(ControlsPanel.Controls.Count - 1).Name.Replace("Active", "").Replace("Checkbox", ""))
        CurrentVesselLodgeMarinaTextbox = Nothing
        CurrentLicenceCategoryTextbox = Nothing
        CurrentLicenceNumberTextbox = Nothing
        CurrentLicenceYearTextbox = Nothing
        CurrentActiveCheckbox = Nothing
        FullValidated = True

        For I As Integer = 0 To CurrentIndex
            ' A name lookup returns Nothing for a missing control, so a row with any missing
            ' textbox is passed over by the check below.
            CurrentVesselLodgeMarinaTextbox = CType(ControlsPanel.Controls("VesselLodgeMarina" & I & "Textbox"), TextBox)
            CurrentLicenceCategoryTextbox = CType(ControlsPanel.Controls("LicenceCategory" & I & "Textbox"), TextBox)
            CurrentLicenceNumberTextbox = CType(ControlsPanel.Controls("LicenceNumber" & I & "Textbox"), TextBox)
            CurrentLicenceYearTextbox = CType(ControlsPanel.Controls("LicenceYear" & I & "Textbox"), TextBox)
            CurrentActiveCheckbox = CType(ControlsPanel.Controls("Active" & I & "Checkbox"), CheckBox)

            If CurrentVesselLodgeMarinaTextbox IsNot Nothing AndAlso CurrentLicenceCategoryTextbox IsNot Nothing AndAlso CurrentLicenceNumberTextbox IsNot Nothing AndAlso CurrentLicenceYearTextbox IsNot Nothing Then
                ' A row is checked only if some text is present or it holds a loaded record. A
                ' wholly blank new row is ignored and its colours are reset.
                If CurrentVesselLodgeMarinaTextbox.Text.Trim <> "" Or CurrentLicenceCategoryTextbox.Text.Trim <> "" Or CurrentLicenceNumberTextbox.Text.Trim <> "" Or CurrentLicenceYearTextbox.Text.Trim <> "" Or CurrentVesselLodgeMarinaTextbox.Tag IsNot Nothing Then
                    ' The name is required and may be at most 128 characters after trimming.
                    If CurrentVesselLodgeMarinaTextbox.Text.Trim = "" Or CurrentVesselLodgeMarinaTextbox.Text.Trim.Length > 128 Then
                        CurrentVesselLodgeMarinaTextbox.BackColor = Color.Pink
                        FullValidated = False
                    Else
                        CurrentVesselLodgeMarinaTextbox.BackColor = OriginalColor
                    End If

                    ' Licence fields are checked only when at least one of them has text and the
                    ' row is not just the default prefix. For example, category "XRQ" with empty
                    ' number and year skips these checks, while "XRQ" with number 12 checks all
                    ' three.
                    If (CurrentLicenceCategoryTextbox.Text.Trim <> "" Or CurrentLicenceNumberTextbox.Text.Trim <> "" Or CurrentLicenceYearTextbox.Text.Trim <> "") And (CurrentLicenceCategoryTextbox.Text.Trim <> DEFAULT_LICENCE_PREFIX Or CurrentLicenceNumberTextbox.Text.Trim <> "" Or CurrentLicenceYearTextbox.Text.Trim <> "") Then
                        ' The category needs 1 to 8 characters after trimming.
                        If CurrentLicenceCategoryTextbox.Text.Trim = "" Or CurrentLicenceCategoryTextbox.Text.Trim.Length > 8 Then
                            CurrentLicenceCategoryTextbox.BackColor = Color.Pink
                            FullValidated = False
                        Else
                            CurrentLicenceCategoryTextbox.BackColor = OriginalColor
                        End If

                        ' The number needs 1 to 32 characters after trimming.
                        If CurrentLicenceNumberTextbox.Text.Trim = "" Or CurrentLicenceNumberTextbox.Text.Trim.Length > 32 Then
                            CurrentLicenceNumberTextbox.BackColor = Color.Pink
                            FullValidated = False
                        Else
                            CurrentLicenceNumberTextbox.BackColor = OriginalColor
                        End If

                        ' The year may be empty. Otherwise it must match IntRegex and then fall
                        ' between 999 and 9999 inclusive, so "2021" passes and "12" turns pink.
                        If CurrentLicenceYearTextbox.Text.Trim <> "" AndAlso Not IntRegex.IsMatch(CurrentLicenceYearTextbox.Text.Trim) Then
                            CurrentLicenceYearTextbox.BackColor = Color.Pink
                            FullValidated = False
                        ElseIf CurrentLicenceYearTextbox.Text.Trim = "" OrElse (CInt(CurrentLicenceYearTextbox.Text.Trim) >= 999 AndAlso CInt(CurrentLicenceYearTextbox.Text.Trim) <= 9999) Then
                            'Valid Case
                            CurrentLicenceYearTextbox.BackColor = OriginalColor
                        Else
                            CurrentLicenceYearTextbox.BackColor = Color.Pink
                            FullValidated = False
                        End If
                    Else
                        CurrentLicenceCategoryTextbox.BackColor = OriginalColor
                        CurrentLicenceNumberTextbox.BackColor = OriginalColor
                        CurrentLicenceYearTextbox.BackColor = OriginalColor
                    End If

                    ' A loaded row whose four fields were all cleared gets its stored values
                    ' written back from the Tag. Its name check above has already failed, so this
                    ' save is refused, but the row is shown as it was.
                    If CurrentVesselLodgeMarinaTextbox.Tag IsNot Nothing AndAlso CurrentVesselLodgeMarinaTextbox.Text.Trim = "" AndAlso CurrentLicenceCategoryTextbox.Text.Trim = "" AndAlso CurrentLicenceNumberTextbox.Text.Trim = "" AndAlso CurrentLicenceYearTextbox.Text.Trim = "" Then
                        Dim VesselLog As VesselInfo = CType(CurrentVesselLodgeMarinaTextbox.Tag, VesselInfo)
                        CurrentVesselLodgeMarinaTextbox.Text = VesselLog.Name
                        CurrentLicenceCategoryTextbox.Text = VesselLog.LicenceCategory
                        ' -9999 marks an empty number or year, the same value GetVesselInfo stores
                        ' and LoadForm reads back.
                        If VesselLog.LicenceNumber = -9999 Then
                            CurrentLicenceNumberTextbox.Text = ""
                        Else
                            CurrentLicenceNumberTextbox.Text = VesselLog.LicenceNumber
                        End If

                        If VesselLog.LicenceYear = -9999 Then
                            CurrentLicenceYearTextbox.Text = ""
                        Else
                            CurrentLicenceYearTextbox.Text = VesselLog.LicenceYear
                        End If
                        CurrentActiveCheckbox.Checked = VesselLog.Active

                        VesselLog = Nothing
                    End If

                Else
                    CurrentVesselLodgeMarinaTextbox.BackColor = OriginalColor
                    CurrentLicenceCategoryTextbox.BackColor = OriginalColor
                    CurrentLicenceNumberTextbox.BackColor = OriginalColor
                    CurrentLicenceYearTextbox.BackColor = OriginalColor
                End If
            End If
        Next
        Return FullValidated
    End Function

    ''' <summary>
    ''' Builds one VesselInfo per row that has a name. Rows without a Tag go to InsertRecords and
    ''' rows with one go to UpdateRecords. SaveForm calls it only after IsValid has passed.
    ''' </summary>
    Private Sub GetVesselInfo(ByRef InsertRecords As List(Of VesselInfo), ByRef UpdateRecords As List(Of VesselInfo))
        Dim CurrentActiveCheckbox As CheckBox
        Dim CurrentLicenceYearTextbox, CurrentLicenceNumberTextbox, CurrentLicenceCategoryTextbox, CurrentVesselLodgeMarinaTextbox As TextBox
        Dim CurrentIndex As Integer
        Dim CurrentVesselInfo As VesselInfo

        CurrentIndex = CInt(ControlsPanel.Controls(ControlsPanel.Controls.Count - 1).Name.Replace("Active", "").Replace("Checkbox", ""))
        CurrentVesselLodgeMarinaTextbox = Nothing
        CurrentLicenceCategoryTextbox = Nothing
        CurrentLicenceNumberTextbox = Nothing
        CurrentLicenceYearTextbox = Nothing
        CurrentActiveCheckbox = Nothing
        CurrentVesselInfo = Nothing

        For I As Integer = 0 To CurrentIndex
            CurrentVesselLodgeMarinaTextbox = CType(ControlsPanel.Controls("VesselLodgeMarina" & I & "Textbox"), TextBox)
            CurrentLicenceCategoryTextbox = CType(ControlsPanel.Controls("LicenceCategory" & I & "Textbox"), TextBox)
            CurrentLicenceNumberTextbox = CType(ControlsPanel.Controls("LicenceNumber" & I & "Textbox"), TextBox)
            CurrentLicenceYearTextbox = CType(ControlsPanel.Controls("LicenceYear" & I & "Textbox"), TextBox)
            CurrentActiveCheckbox = CType(ControlsPanel.Controls("Active" & I & "Checkbox"), CheckBox)

            ' Unlike IsValid, this also requires the checkbox to exist before reading the row.
            If CurrentVesselLodgeMarinaTextbox IsNot Nothing AndAlso CurrentLicenceCategoryTextbox IsNot Nothing AndAlso CurrentLicenceNumberTextbox IsNot Nothing AndAlso CurrentLicenceYearTextbox IsNot Nothing AndAlso CurrentActiveCheckbox IsNot Nothing Then
                ' Rows with a blank name are left out of both lists.
                If CurrentVesselLodgeMarinaTextbox.Text.Trim <> "" Then
                    CurrentVesselInfo = New VesselInfo
                    With CurrentVesselInfo
                        .Name = CurrentVesselLodgeMarinaTextbox.Text.Trim

                        ' A row whose licence fields hold only the default prefix is stored with
                        ' an empty category and -9999 for number and year. LoadForm turns these
                        ' values back into empty boxes.
                        If CurrentLicenceCategoryTextbox.Text.Trim <> DEFAULT_LICENCE_PREFIX Or CurrentLicenceYearTextbox.Text.Trim <> "" Or CurrentLicenceNumberTextbox.Text.Trim <> "" Then
                            .LicenceCategory = CurrentLicenceCategoryTextbox.Text.Trim
                            If CurrentLicenceNumberTextbox.Text.Trim = "" Then
                                .LicenceNumber = -9999
                            Else
                                .LicenceNumber = CInt(CurrentLicenceNumberTextbox.Text.Trim)
                            End If
                            If CurrentLicenceYearTextbox.Text.Trim <> "" Then
                                .LicenceYear = CInt(CurrentLicenceYearTextbox.Text.Trim)
                            Else
                                .LicenceYear = -9999
                            End If
                        Else
                            .LicenceCategory = ""
                            .LicenceNumber = -9999
                            .LicenceYear = -9999
                        End If

                        .Active = CurrentActiveCheckbox.Checked
                    End With

                    ' The Tag record supplies the VesselID so the broker can update the existing
                    ' record. Only the ID is taken from it; every other value comes from the
                    ' boxes.
                    If CurrentVesselLodgeMarinaTextbox.Tag Is Nothing Then
                        'Add the information to the insert collection
                        InsertRecords.Add(CurrentVesselInfo)
                    Else
                        CurrentVesselInfo.VesselID = CType(CurrentVesselLodgeMarinaTextbox.Tag, VesselInfo).VesselID
                        'Add the information to the update collection
                        UpdateRecords.Add(CurrentVesselInfo)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' SuccessPanel holds both labels. Each message method shows the panel and its own label and
    ''' hides the other, so only the latest outcome is visible.
    ''' </summary>
    Private Sub UpdateSuccessMessage(ByVal Message As String)
        If SuccessPanel.Visible = False Then
            SuccessPanel.Visible = True
        End If

        SuccessLabel.Text = Message
        SuccessLabel.Visible = True
        FailureLabel.Visible = False
    End Sub

    Private Sub UpdateFailureMessage(ByVal Message As String)
        If SuccessPanel.Visible = False Then
            SuccessPanel.Visible = True
        End If

        FailureLabel.Text = Message
        FailureLabel.Visible = True
        SuccessLabel.Visible = False
    End Sub

    ''' <summary>
    ''' On success, the rows are rebuilt from the stored records. Save is disabled last because
    ''' filling the boxes fires TextChanged, which re-enables it.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        If SaveForm() Then
            ClearForm()
            LoadForm()
            SaveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Expects a freshly cleared panel with only row 0. For each record it fills row I, then adds
    ''' row I + 1 only when more records follow, so three records leave rows 0 to 2. An empty list
    ''' leaves row 0 untouched.
    ''' </summary>
    Private Sub LoadForm()
        Dim CurrentActiveCheckbox As CheckBox
        Dim CurrentLicenceYearTextbox, CurrentLicenceNumberTextbox, CurrentLicenceCategoryTextbox, CurrentVesselLodgeMarinaTextbox As TextBox
        Dim CurrentVesselInfoBroker As New VesselInfoBroker
        Dim CurrentVesselInfoList As List(Of VesselInfo) = CurrentVesselInfoBroker.GetRecords

        CurrentVesselLodgeMarinaTextbox = Nothing
        CurrentLicenceCategoryTextbox = Nothing
        CurrentLicenceNumberTextbox = Nothing
        CurrentLicenceYearTextbox = Nothing
        CurrentActiveCheckbox = Nothing

        For I As Integer = 0 To CurrentVesselInfoList.Count - 1
            CurrentVesselLodgeMarinaTextbox = CType(ControlsPanel.Controls("VesselLodgeMarina" & I & "Textbox"), TextBox)
            CurrentLicenceCategoryTextbox = CType(ControlsPanel.Controls("LicenceCategory" & I & "Textbox"), TextBox)
            CurrentLicenceNumberTextbox = CType(ControlsPanel.Controls("LicenceNumber" & I & "Textbox"), TextBox)
            CurrentLicenceYearTextbox = CType(ControlsPanel.Controls("LicenceYear" & I & "Textbox"), TextBox)
            CurrentActiveCheckbox = CType(ControlsPanel.Controls("Active" & I & "Checkbox"), CheckBox)

            If CurrentVesselLodgeMarinaTextbox IsNot Nothing AndAlso CurrentLicenceCategoryTextbox IsNot Nothing AndAlso CurrentLicenceNumberTextbox IsNot Nothing AndAlso CurrentLicenceYearTextbox IsNot Nothing AndAlso CurrentActiveCheckbox IsNot Nothing Then
                With CurrentVesselInfoList(I)
                    ' Only records with ForeignKey set are kept in the Tag. Others get Nothing, so
                    ' GetVesselInfo puts them in the insert list on the next save.
                    If .ForeignKey Then
                        CurrentVesselLodgeMarinaTextbox.Tag = CurrentVesselInfoList(I)
                    Else
                        CurrentVesselLodgeMarinaTextbox.Tag = Nothing
                    End If

                    CurrentVesselLodgeMarinaTextbox.Text = .Name
                    CurrentLicenceCategoryTextbox.Text = .LicenceCategory
                    If .LicenceNumber = -9999 Then
                        CurrentLicenceNumberTextbox.Text = ""
                    Else
                        CurrentLicenceNumberTextbox.Text = .LicenceNumber
                    End If

                    If .LicenceYear = -9999 Then
                        CurrentLicenceYearTextbox.Text = ""
                    Else
                        CurrentLicenceYearTextbox.Text = .LicenceYear
                    End If
                    CurrentActiveCheckbox.Checked = .Active
                End With
            End If
            ' Adding the next row here means the name lookups at the top of the next pass find it.
            If I < (CurrentVesselInfoList.Count - 1) Then
                AddRow(False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Load errors are shown in MessageForm and logged rather than raised. Save is disabled only
    ''' when the load finishes without an error.
    ''' </summary>
    Private Sub LicenceControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadForm()

            SaveToolStripButton.Enabled = False
        Catch ex As Exception
            MessageForm.SetupException(ex)
            MessageForm.ShowDialog(Me)
            LogException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry for rebuilding the rows from stored records. Unlike the save path, it also
    ''' hides the message panel.
    ''' </summary>
    Public Sub ReloadForm()
        ClearForm()
        LoadForm()
        SaveToolStripButton.Enabled = False
        SuccessPanel.Visible = False
    End Sub

    ''' <summary>
    ''' Drops all added rows and restores the two labels and the row 0 controls. The row 0 checkbox
    ''' goes last, so the highest row index reads as 0.
    ''' </summary>
    Private Sub ClearForm()
        ControlsPanel.Controls.Clear()
        ControlsPanel.Controls.AddRange(New Control() {VesselLodgeMarinaLabel, LicenceNumberLabel, VesselLodgeMarina0Textbox, LicenceCategory0Textbox, LicenceNumber0Textbox, LicenceYear0Textbox, Active0Checkbox})
    End Sub

    ''' <summary>
    ''' Row 0 is wired through Handles, and rows from AddRow are wired with AddHandler, so any edit
    ''' in any row enables Save.
    ''' </summary>
    Private Sub FormChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VesselLodgeMarina0Textbox.TextChanged, Active0Checkbox.CheckedChanged, LicenceCategory0Textbox.TextChanged, LicenceNumber0Textbox.TextChanged, LicenceYear0Textbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

End Class
