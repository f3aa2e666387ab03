''' <summary>
''' Handle the Fish Pieces Tablet Fish
''' </summary>
''' <remarks></remarks>
Public Class FishPiecesControl

    ''' <summary>
    ''' Set by SaveFishPieces when validation or saving fails; the save button handler shows it in
    ''' FailureLabel through the ErrorMessage property.
    ''' </summary>
    Private m_ErrorMessage As String = ""
    ''' <summary>
    ''' Set by SaveFishPieces after a successful save; the save button handler shows it in
    ''' SuccessLabel.
    ''' </summary>
    Private m_SuccessMessage As String = ""
    ''' <summary>
    ''' Fonts created for the current table contents, released when the table is cleared.
    ''' </summary>
    Private m_TableFonts As New List(Of Font)

    ''' <summary>
    ''' Records for the rows on screen. They are replaced on every load that has a non-empty filter.
    ''' SaveFishPieces writes box values into them through the Species labels' Tags, and both print
    ''' handlers read them. The value is Nothing until the first such load, and the print handlers
    ''' check for that.
    ''' </summary>
    Public TabletFishList As List(Of TabletFish) = Nothing
    ''' <summary>
    ''' Fish IDs whose Print Label box is checked. PrintLabelCheckChanged keeps the list free of
    ''' duplicates, and each load with a filter empties it, so a selection lasts only until the
    ''' table is rebuilt.
    ''' </summary>
    Public PrintLabels As New List(Of Integer)
    ''' <summary>
    ''' Grid rebuilt by every load. Controls go in row by row, so with ColumnCount columns the
    ''' control at position i sits in column i Mod ColumnCount. Editable cells are named "SideA",
    ''' "SideB" and "Species" plus the row number, and the save and validation code finds them by
    ''' those names.
    ''' </summary>
    Public FishPieces_Table As BufferedTableLayoutPanel

    ''' <summary>
    ''' Initialize the controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' The table is built in code and placed in ControlsPanel. It starts with the 13-column
        ' client layout, and LoadTrip sets ColumnCount again before each load.
        FishPieces_Table = New BufferedTableLayoutPanel
        FishPieces_Table.ColumnCount = 13
        ' AutoSize together with top docking lets the table grow in height with its row count
        ' instead of keeping a fixed size.
        FishPieces_Table.AutoSize = True
        FishPieces_Table.Dock = DockStyle.Top
        ControlsPanel.Controls.Add(FishPieces_Table)
    End Sub
    
    ''' <summary>
    ''' Load the Fish Pieces and populate the controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reload()
        Dim DateString As String
        Dim WhereClause As String
        Dim TripBroker As TabletTripBroker
        Dim TabletTrip As TabletTrip

        ' Hides a message left from an earlier save or print before the data is reloaded.
        SuccessPanel.Visible = False

        ' Builds the picker's date as year, two-digit month and two-digit day run together; for
        ' example, month 3 and day 7 give a string ending in "0307". The padding has to match the
        ' zero-padded output of SQLite's STRFTIME '%m' and '%d' in the clause below, or no trip
        ' would ever match.
        DateString = CStr(FishPiecesFilterDateTimePicker.Value.Year) & FishPiecesFilterDateTimePicker.Value.Month.ToString.PadLeft(2, "0") & FishPiecesFilterDateTimePicker.Value.Day.ToString.PadLeft(2, "0")
        WhereClause = ""
        ' Rebuilds the same yyyymmdd form from each trip's trip_date, so only trips on the
        ' selected day are counted. LoadFishPieces builds an identical clause for its own query.
        WhereClause = " WHERE LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) = '" & DateString & "'"

        TripBroker = New TabletTripBroker()
        ' If the chosen day has trips, they are loaded directly. Otherwise the picker moves to the
        ' date of the trip GetMaxTabletTrip returns. Every branch ends in LoadFishPieces, which
        ' reads the picker again.
        If TripBroker.GetRecordCount(WhereClause) > 0 Then
            LoadFishPieces()
        Else
            TabletTrip = TripBroker.GetMaxTabletTrip()
            ' With no trip at all, LoadFishPieces still runs; finding no trips, it empties the
            ' table and disables Save and Print.
            If TabletTrip Is Nothing Then
                LoadFishPieces()
            Else
                ' LoadFishPieces on the next line reads the picker, so the moved date takes effect
                ' within this same call.
                FishPiecesFilterDateTimePicker.Value = TabletTrip.TripDate
                LoadFishPieces()
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Save the client's Tablet Fish
    ''' </summary>
    ''' <returns>True if the information was saved successfully otherwise false</returns>
    ''' <remarks></remarks>
    Public Function SaveFishPieces() As Boolean

        ' Nothing is read or written unless every Side A and Side B box holds 0 to 9 digits.
        ' IsValid also colours the failing boxes pink so the user can find them.
        If IsValid() Then
            Dim IsSaved As Boolean = False
            Dim TabletFishBroker As New TabletFishBroker
            Dim SideA As Control = Nothing
            Dim SideB As Control = Nothing
            Dim Species As Control = Nothing
            Dim TabletFish As TabletFish = Nothing
            Dim TabletFishRecord As New List(Of TabletFish)

            ' The row count comes from the control count; "/" divides as floating point and the
            ' bound is rounded to a whole number. Example: 13 columns and 3 records make 52
            ' controls, and 52 / 13 - 1 = 3, so indices 0 to 3 are tried. No control is named
            ' SideA3, so the Nothing check below skips that last index.
            For Index As Integer = 0 To FishPieces_Table.Controls.Count / FishPieces_Table.ColumnCount - 1
                ' Controls are found by the Name key the loaders set. If LoadClientTrip or
                ' LoadRoomTrip named these cells differently, their rows would drop out of the
                ' save without any error.
                SideA = FishPieces_Table.Controls("SideA" & Index)
                SideB = FishPieces_Table.Controls("SideB" & Index)
                Species = FishPieces_Table.Controls("Species" & Index)

                If Not SideA Is Nothing And Not SideB Is Nothing And Not Species Is Nothing Then
                    ' The Species label's Tag holds the TabletFish record the row was built from.
                    ' The box values below are written onto that record, and that record goes into
                    ' the update list.
                    TabletFish = Species.Tag
                    ' A blank box is stored as NullInt. The loaders turn NullInt back into an
                    ' empty box, and the print handlers treat it as no pieces on that side.
                    If SideA.Text.Trim = "" Then
                        TabletFish.SideA = NullInt
                    Else
                        ' The trimmed text is assigned straight to the field. IsValid has already
                        ' limited it to at most 9 digits, so it is at most 999,999,999.
                        TabletFish.SideA = SideA.Text.Trim
                    End If

                    If SideB.Text.Trim = "" Then
                        TabletFish.SideB = NullInt
                    Else
                        TabletFish.SideB = SideB.Text.Trim
                    End If

                    ' A record goes into the update only if it has a client ID or a room number,
                    ' so records with neither are skipped. Either value alone is enough, which
                    ' lets records from both layouts pass.
                    If TabletFish.ClientID <> NullInt Or TabletFish.RoomNumber <> "" Then
                        TabletFishRecord.Add(TabletFish)
                    End If
                End If
            Next

            ' Any exception from the broker is logged and leaves IsSaved False. The caller then
            ' sees a failed save with the generic error text instead of an exception.
            Try
                IsSaved = TabletFishBroker.UpdateRecords(TabletFishRecord)

            Catch ex As Exception
                LogManager.LogException(ex.Message)

            End Try

            ' Only the message for this outcome is set; the other message field keeps whatever it
            ' held before.
            If Not IsSaved Then
                m_ErrorMessage = "There was an error saving the information."

            Else
                m_SuccessMessage = "The information was saved successully."
            End If

            Return IsSaved

        Else
            ' A validation failure returns without changing any record; the pink boxes show which
            ' fields need correcting.
            m_ErrorMessage = "There is an error with the required fields."
            Return False
        End If

    End Function

    ''' <summary>
    ''' Validate the Fish Pieces Control
    ''' </summary>
    ''' <returns>True if the form has valid information otherwise false</returns>
    ''' <remarks></remarks>
    Public Function IsValid() As Boolean
        Dim Valid As Boolean = True
        ' Accepts an empty string or up to 9 digits, matching the boxes' MaxLength of 9. An empty
        ' box therefore counts as valid and is saved as NullInt.
        Dim NumericPattern As New System.Text.RegularExpressions.Regex("^\d{0,9}$")

        Dim SideATextBox As Control = Nothing
        Dim SideBTextBox As Control = Nothing
        ' The bound always divides by 11. With the 11-column room layout and n records it gives n;
        ' with 13 columns it gives at least n - 1, so every row index is tried in both layouts.
        ' Example: room mode with 4 records has 55 controls, 55 / 11 - 1 = 4, and index 4 finds no
        ' box.
        For Index As Integer = 0 To FishPieces_Table.Controls.Count / 11 - 1
            SideATextBox = FishPieces_Table.Controls("SideA" & Index)
            If Not SideATextBox Is Nothing Then
                ' The text is trimmed first, so leading or trailing spaces alone don't fail a box;
                ' SaveFishPieces trims the same way.
                If Not NumericPattern.IsMatch(SideATextBox.Text.Trim) Then
                    ' Pink marks a bad box, and white resets a box that failed an earlier check.
                    ' Checking continues past the first failure so that every bad box is marked in
                    ' one pass.
                    SideATextBox.BackColor = Color.Pink
                    Valid = False
                Else
                    SideATextBox.BackColor = Color.White
                End If
            End If

            SideBTextBox = FishPieces_Table.Controls("SideB" & Index)
            If Not SideBTextBox Is Nothing Then
                If Not NumericPattern.IsMatch(SideBTextBox.Text.Trim) Then
                    SideBTextBox.BackColor = Color.Pink
                    Valid = False
                Else
                    SideBTextBox.BackColor = Color.White
                End If
            End If
        Next

        Return Valid
    End Function

    ''' <summary>
    ''' Load the Fish Pieces' fish
    ''' </summary>
    ''' <param name="Filter">The filter</param>
    ''' <param name="LowerBound">The Lower Bound</param>
    ''' <param name="UpperBound">The Upper Bound</param>
    ''' <remarks></remarks>
    Public Sub LoadTrip(ByVal Filter As String, ByVal LowerBound As Integer, ByVal UpperBound As Integer)
        ' CatchBy is read on each load: "By Room" picks the 11-column room layout, and any other
        ' value picks the 13-column client layout. ColumnCount has to be set before the loader
        ' runs, because the loaders measure columns with position Mod ColumnCount and
        ' SaveFishPieces derives its row count from it.
        If CatchBy = "By Room" Then
            FishPieces_Table.ColumnCount = 11
            LoadRoomTrip(Filter, LowerBound, UpperBound)
        Else
            FishPieces_Table.ColumnCount = 13
            LoadClientTrip(Filter, LowerBound, UpperBound)
        End If
    End Sub

    ''' <summary>
    ''' Load the Fish Pieces' Catch By Client Trip
    ''' </summary>
    ''' <param name="Filter">The filter</param>
    ''' <param name="LowerBound">The Lower Bound</param>
    ''' <param name="UpperBound">The Upper Bound</param>
    ''' <remarks></remarks>
    Public Sub LoadClientTrip(ByVal Filter As String, ByVal LowerBound As Integer, ByVal UpperBound As Integer)
        'Clear the fish pieces table
        DisposeTableContents()
        ' The old controls, and the fonts of the previous load, are disposed first and only then
        ' removed. Clear alone would only detach the controls from the table, not release them.
        Me.FishPieces_Table.Controls.Clear()

        ' An empty filter means no trips matched or the trip lookup failed. The table stays empty
        ' and Save and Print are disabled.
        If Filter <> "" Then

            'Hide the data grid view until the data has loaded. This improves performance.
            Me.FishPieces_Table.Visible = False

            'Get the list of Fish Pieces
            Dim TabletFishBroker As New TabletFishBroker
            Dim ClientBroker As New ClientBroker
            Dim Client As Client = Nothing

            'Get the fish pieces
            PrintLabels.Clear()
            ' PrintLabels is emptied before the fetch because its IDs belong to the previous rows.
            ' The last argument is False here and True in LoadRoomTrip; that argument is the only
            ' difference between the two loaders' fetch calls.
            TabletFishList = TabletFishBroker.GetRecords(Filter, LowerBound, UpperBound, False)

            Dim Style As New System.Drawing.FontStyle

            Dim FontName As String = "Microsoft Sans Serif"
            ' Two fonts serve every cell of this load. They are recorded in m_TableFonts so that
            ' DisposeTableContents releases them at the next clear, after the controls that use
            ' them.
            Dim RegularFont As New Font(FontName, 10, Style)
            Dim BoldFont As New Font(FontName, 10, FontStyle.Bold)
            m_TableFonts.Add(RegularFont)
            m_TableFonts.Add(BoldFont)

            ' The header row and each record row take 13 slots, one per column. The array is
            ' filled in row order and handed to AddRange in one call.
            Dim Controls(13 * (TabletFishList.Count + 1)) As Control
            Dim Index As Integer = 0
            Dim TextBox As TextBox
            Dim CheckBox As CheckBox
            Dim TabletFish As TabletFish

            'Create the labels
            Dim LastNameLabel As New Label()
            LastNameLabel.Text = "Last Name"
            LastNameLabel.Font = BoldFont
            LastNameLabel.AutoSize = True
            LastNameLabel.Anchor = AnchorStyles.Left
            LastNameLabel.Margin = New Padding(8, 0, 0, 3)
            ' Header cells alternate with empty Labels that fill the odd spacer columns. Data
            ' lands in columns 0, 2, 4, 6, 8 and 10, and the print box in column 12. The first
            ' column's left margin of 8 is added back when widths are measured below.
            Controls(Index) = LastNameLabel
            Index = Index + 1

            Controls(Index) = New Label()
            Index = Index + 1

            Dim FirstNameLabel As New Label()
            FirstNameLabel.Text = "First Name"
            FirstNameLabel.Font = BoldFont
            FirstNameLabel.AutoSize = True
            FirstNameLabel.Anchor = AnchorStyles.Left
            FirstNameLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = FirstNameLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim LicenseNumberLabel As New Label()
            LicenseNumberLabel.Text = "License Number"
            LicenseNumberLabel.Font = BoldFont
            LicenseNumberLabel.AutoSize = True
            LicenseNumberLabel.Anchor = AnchorStyles.Left
            LicenseNumberLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = LicenseNumberLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SpeciesLabel As New Label()
            SpeciesLabel.Text = "Species Name"
            SpeciesLabel.Font = BoldFont
            SpeciesLabel.AutoSize = True
            SpeciesLabel.Anchor = AnchorStyles.Left
            SpeciesLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SpeciesLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SideALabel As New Label()
            SideALabel.Text = "Side A"
            SideALabel.Font = BoldFont
            SideALabel.AutoSize = True
            SideALabel.Anchor = AnchorStyles.Left
            SideALabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SideALabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SideBLabel As New Label()
            SideBLabel.Text = "Side B"
            SideBLabel.Font = BoldFont
            SideBLabel.AutoSize = True
            SideBLabel.Anchor = AnchorStyles.Left
            SideBLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SideBLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim PrintLabelLabel As New Label()
            PrintLabelLabel.Text = "Print Label"
            PrintLabelLabel.Font = BoldFont
            PrintLabelLabel.AutoSize = True
            PrintLabelLabel.Anchor = AnchorStyles.Left
            PrintLabelLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = PrintLabelLabel
            Index = Index + 1

            ' The parent form is cast to HomePageForm to drive its progress bar. The bar's maximum
            ' is the record count, and the loop below sets its value to each record's index.
            Dim HomePage As HomePageForm = Me.ParentForm
            If Not Me.ParentForm Is Nothing Then
                HomePage.ProgressBar.Visible = True
                HomePage.ProgressBar.BringToFront()
                HomePage.ProgressBar.Value = 0
                HomePage.ProgressBar.Maximum = TabletFishList.Count
            End If

            ' One table row for the header plus one row per record.
            Me.FishPieces_Table.RowCount = TabletFishList.Count + 1

            Dim CheckBoxIndex As Integer = 0

            ' Index1 drives both the cell names and the record taken from TabletFishList, so table
            ' row n always shows record n of the list.
            For Index1 As Integer = 0 To TabletFishList.Count - 1

                HomePage.ProgressBar.Value = Index1

                TabletFish = TabletFishList(Index1)

                ' A client is fetched only when the record's ClientID differs from the one already
                ' held. Consecutive records for the same client share one lookup; for example, IDs
                ' 5, 5, 7, 5 cause three fetches.
                If Client Is Nothing Then
                    Client = ClientBroker.GetRecord(TabletFish.ClientID)
                Else
                    If Not Client.ClientID = TabletFish.ClientID Then
                        Client = ClientBroker.GetRecord(TabletFish.ClientID)
                    End If
                End If

                'Create the labels
                Dim LastNameText As New Label
                LastNameText.Name = "LastName" & Index1
                LastNameText = New Label()
                ' Name and licence columns come from the Client record, while species and side
                ' counts come from the TabletFish record.
                LastNameText.Text = Client.LastName
                LastNameText.Font = RegularFont
                LastNameText.AutoSize = True
                LastNameText.Anchor = AnchorStyles.Left
                LastNameText.Margin = New Padding(8, 0, 0, 12)
                Controls(Index) = LastNameText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                Dim FirstNameText As New Label
                FirstNameText = New Label()
                FirstNameText.Text = Client.FirstName
                FirstNameText.Font = RegularFont
                FirstNameText.AutoSize = True
                FirstNameText.Anchor = AnchorStyles.Left
                FirstNameText.Margin = New Padding(0, 0, 0, 12)
                Controls(Index) = FirstNameText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                Dim LicenseNumberText As New Label
                LicenseNumberText = New Label()
                LicenseNumberText.Text = Client.LicenseNumber
                LicenseNumberText.Font = RegularFont
                LicenseNumberText.AutoSize = True
                LicenseNumberText.Anchor = AnchorStyles.Left
                LicenseNumberText.Margin = New Padding(0, 0, 0, 12)
                Controls(Index) = LicenseNumberText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                Dim SpeciesText As New Label
                SpeciesText = New Label()
                ' SaveFishPieces finds this row's record through the name "Species" plus the row
                ' index and the record kept in Tag.
                SpeciesText.Name = "Species" & Index1
                SpeciesText.Text = TabletFish.SpeciesName
                SpeciesText.Font = RegularFont
                SpeciesText.AutoSize = True
                SpeciesText.Anchor = AnchorStyles.Left
                SpeciesText.Margin = New Padding(0, 0, 0, 12)
                SpeciesText.Tag = TabletFish
                Controls(Index) = SpeciesText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                TextBox = New TextBox()
                ' SaveFishPieces and IsValid look this box up by its name; a NullInt value is
                ' shown as an empty box.
                TextBox.Name = "SideA" & Index1
                TextBox.Font = RegularFont
                If TabletFish.SideA = NullInt Then
                    TextBox.Text = ""
                Else
                    TextBox.Text = TabletFish.SideA
                End If
                ' MaxLength 9 together with OnlyDigits limits typed input to at most 9 digits, the
                ' same limit as IsValid's pattern.
                TextBox.MaxLength = 9
                TextBox.Width = 75
                TextBox.Margin = New Padding(0, 0, 0, 12)
                AddHandler TextBox.KeyPress, AddressOf OnlyDigits
                Controls(Index) = TextBox
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                TextBox = New TextBox()
                TextBox.Name = "SideB" & Index1
                TextBox.Font = RegularFont
                If TabletFish.SideB = NullInt Then
                    TextBox.Text = ""
                Else
                    TextBox.Text = TabletFish.SideB
                End If
                TextBox.MaxLength = 9
                TextBox.Width = 75
                TextBox.Margin = New Padding(0, 0, 0, 12)
                AddHandler TextBox.KeyPress, AddressOf OnlyDigits
                Controls(Index) = TextBox
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                CheckBox = New CheckBox
                ' The box's Tag carries the row's FishID, which PrintLabelCheckChanged adds to or
                ' removes from PrintLabels. CheckBoxIndex advances in step with Index1, so it
                ' always points at this row's record. The width is copied from the header label so
                ' the centred box lines up under it.
                CheckBox.Name = "PrintCheckbox" & Index1
                CheckBox.AutoSize = False
                CheckBox.Font = RegularFont
                CheckBox.Text = ""
                CheckBox.Width = PrintLabelLabel.Width
                CheckBox.CheckAlign = ContentAlignment.MiddleCenter
                CheckBox.Tag = TabletFishList(CheckBoxIndex).FishID
                AddHandler CheckBox.CheckedChanged, AddressOf PrintLabelCheckChanged
                Controls(Index) = CheckBox
                Index = Index + 1

                CheckBoxIndex = CheckBoxIndex + 1
            Next

            ' Column styles are cleared before the controls go in and are rebuilt after measuring,
            ' so widths from the previous load don't carry over.
            Me.FishPieces_Table.ColumnStyles.Clear()
            Me.FishPieces_Table.Controls.AddRange(Controls)

            ' Refresh runs after the controls are in the table, so the widths read below are those
            ' of the laid-out controls.
            Me.Refresh()

            HomePage.ProgressBar.Value = 0
            ' The progress bar is reused for the column styles, one step per column.
            HomePage.ProgressBar.Maximum = Me.FishPieces_Table.ColumnCount

            Dim LastNameWidth As Integer
            Dim FirstNameWidth As Integer
            Dim LicenseNumberWidth As Integer
            Dim SideAWidth As Integer
            Dim SpeciesWidth As Integer
            Dim SideBWidth As Integer

            ' Controls were added row by row, so position Mod 13 gives each control's column; for
            ' example, position 30 is column 4, License Number. Each data column takes the width
            ' of its widest control, header included. Column 0 adds 8 for the left margin its
            ' cells carry.
            For Index1 As Integer = 0 To Me.FishPieces_Table.Controls.Count - 1
                If Index1 Mod Me.FishPieces_Table.ColumnCount = 0 And Me.FishPieces_Table.Controls.Item(Index1).Width + 8 > LastNameWidth Then
                    LastNameWidth = Me.FishPieces_Table.Controls.Item(Index1).Width + 8
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 2 And Me.FishPieces_Table.Controls.Item(Index1).Width > FirstNameWidth Then
                    FirstNameWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 4 And Me.FishPieces_Table.Controls.Item(Index1).Width > LicenseNumberWidth Then
                    LicenseNumberWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 6 And Me.FishPieces_Table.Controls.Item(Index1).Width > SpeciesWidth Then
                    SpeciesWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 8 And Me.FishPieces_Table.Controls.Item(Index1).Width > SideAWidth Then
                    SideAWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 10 And Me.FishPieces_Table.Controls.Item(Index1).Width > SideBWidth Then
                    SideBWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                End If
            Next

            ' Odd columns get a fixed 24-pixel spacer width, and columns 0 to 10 get their
            ' measured widths. Column 12, Print Label, gets no style inserted. Styles go in
            ' ascending index order, so each Insert lands at the end of the list.
            For Index1 As Integer = 0 To Me.FishPieces_Table.ColumnCount - 1
                HomePage.ProgressBar.Value = Index1
                If Index1 Mod 2 = 1 Then
                    Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, 24))
                Else
                    If Index1 = 0 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, LastNameWidth))
                    ElseIf Index1 = 2 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, FirstNameWidth))
                    ElseIf Index1 = 4 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, LicenseNumberWidth))
                    ElseIf Index1 = 6 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SpeciesWidth))
                    ElseIf Index1 = 8 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SideAWidth))
                    ElseIf Index1 = 10 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SideBWidth))
                    End If
                End If
            Next

            'Make the grid visible.
            HomePage.ProgressBar.Visible = False
            ' The table is shown only after all rows and widths are set. Save and Print are
            ' enabled whenever a non-empty filter was loaded.
            Me.FishPieces_Table.Visible = True

            Me.Refresh()
            HomePage.Refresh()

            SaveToolStripButton.Enabled = True

            PrintToolStripButton.Enabled = True

        Else
            ' With nothing loaded there is nothing to save or print.
            SaveToolStripButton.Enabled = False

            PrintToolStripButton.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Load the Fish Pieces' Catch By Room Trip
    ''' </summary>
    ''' <param name="Filter">The filter</param>
    ''' <param name="LowerBound">The Lower Bound</param>
    ''' <param name="UpperBound">The Upper Bound</param>
    ''' <remarks></remarks>
    Public Sub LoadRoomTrip(ByVal Filter As String, ByVal LowerBound As Integer, ByVal UpperBound As Integer)
        'Clear the fish pieces table
        DisposeTableContents()
        ' Clears the table the same way as the client loader: dispose, then remove.
        Me.FishPieces_Table.Controls.Clear()

        If Filter <> "" Then

            'Hide the data grid view until the data has loaded. This improves performance.
            Me.FishPieces_Table.Visible = False

            'Get the list of Fish Pieces
            Dim TabletFishBroker As New TabletFishBroker
            Dim ClientBroker As New ClientBroker
            Dim Client As Client

            'Get the fish pieces
            PrintLabels.Clear()
            ' The last argument is True, unlike in LoadClientTrip; the same paging bounds are
            ' passed through.
            TabletFishList = TabletFishBroker.GetRecords(Filter, LowerBound, UpperBound, True)

            Dim Style As New System.Drawing.FontStyle

            Dim FontName As String = "Microsoft Sans Serif"
            Dim RegularFont As New Font(FontName, 10, Style)
            Dim BoldFont As New Font(FontName, 10, FontStyle.Bold)
            m_TableFonts.Add(RegularFont)
            m_TableFonts.Add(BoldFont)

            ' Slots are filled in row order, 11 per row: five data cells, five spacers and the
            ' print box.
            Dim Controls(13 * (TabletFishList.Count + 1)) As Control
            Dim Index As Integer = 0
            Dim TextBox As TextBox
            Dim CheckBox As CheckBox
            Dim TabletFish As TabletFish

            'Create the labels
            Dim RoomNumberLabel As New Label()
            RoomNumberLabel.Text = "Room Number"
            RoomNumberLabel.Font = BoldFont
            RoomNumberLabel.AutoSize = True
            RoomNumberLabel.Anchor = AnchorStyles.Left
            RoomNumberLabel.Margin = New Padding(8, 0, 0, 3)
            Controls(Index) = RoomNumberLabel
            Index = Index + 1

            Controls(Index) = New Label()
            Index = Index + 1

            Dim OccupantsLabel As New Label()
            OccupantsLabel.Text = "Occupants"
            OccupantsLabel.Font = BoldFont
            OccupantsLabel.AutoSize = True
            OccupantsLabel.Anchor = AnchorStyles.Left
            OccupantsLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = OccupantsLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SpeciesLabel As New Label()
            SpeciesLabel.Text = "Species Name"
            SpeciesLabel.Font = BoldFont
            SpeciesLabel.AutoSize = True
            SpeciesLabel.Anchor = AnchorStyles.Left
            SpeciesLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SpeciesLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SideALabel As New Label()
            SideALabel.Text = "Side A"
            SideALabel.Font = BoldFont
            SideALabel.AutoSize = True
            SideALabel.Anchor = AnchorStyles.Left
            SideALabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SideALabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim SideBLabel As New Label()
            SideBLabel.Text = "Side B"
            SideBLabel.Font = BoldFont
            SideBLabel.AutoSize = True
            SideBLabel.Anchor = AnchorStyles.Left
            SideBLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = SideBLabel
            Index = Index + 1

            Controls(Index) = New Label
            Index = Index + 1

            Dim PrintLabelLabel As New Label()
            PrintLabelLabel.Text = "Print Label"
            PrintLabelLabel.Font = BoldFont
            PrintLabelLabel.AutoSize = True
            PrintLabelLabel.Anchor = AnchorStyles.Left
            PrintLabelLabel.Margin = New Padding(0, 0, 0, 3)
            Controls(Index) = PrintLabelLabel
            Index = Index + 1

            ' Drives the HomePageForm progress bar the same way as the client loader.
            Dim HomePage As HomePageForm = Me.ParentForm
            If Not Me.ParentForm Is Nothing Then
                HomePage.ProgressBar.Visible = True
                HomePage.ProgressBar.BringToFront()
                HomePage.ProgressBar.Value = 0
                HomePage.ProgressBar.Maximum = TabletFishList.Count
            End If

            Me.FishPieces_Table.RowCount = TabletFishList.Count + 1

            Dim CheckBoxIndex As Integer = 0
            Dim PriorRoomNumber As String = ""
            ' Holds the occupant list shown on the current row; a row without a room number shows
            ' an empty list.
            Dim OccupantsString As String = ""
            Dim Clients As List(Of Client) = Nothing

            For Index1 As Integer = 0 To TabletFishList.Count - 1

                HomePage.ProgressBar.Value = Index1

                TabletFish = TabletFishList(Index1)

                ' For a row with a room number, the clients of that trip and room are fetched and
                ' their names joined with ", ". Any client whose first name is exactly "Client" is
                ' left out. For example, "First1 Last1", "Client 2" and "First3 Last3" give
                ' "First1 Last1, First3 Last3".
                If TabletFish.RoomNumber <> "" Then
                    If Not TabletFish.RoomNumber = PriorRoomNumber Then
                        Clients = ClientBroker.GetRecordsByTripIDRoom(TabletFish.TripID, TabletFish.RoomNumber)
                        OccupantsString = ""

                        For Each Client In Clients
                            ' Checking for an empty string keeps the separator off the first name
                            ' shown, even when a skipped "Client" entry comes first.
                            If OccupantsString = "" And Not Client.FirstName = "Client" Then
                                OccupantsString = Client.FirstName & " " & Client.LastName
                            ElseIf Not Client.FirstName = "Client" Then
                                OccupantsString = OccupantsString & ", " & Client.FirstName & " " & Client.LastName
                            End If
                        Next
                    End If
                Else
                    OccupantsString = ""
                End If

                'Create the labels
                Dim RoomNumberText As New Label
                RoomNumberText = New Label()
                ' Only the Species, SideA and SideB cell names are read back by other methods;
                ' this name is not.
                RoomNumberText.Name = "RoomNumber" & Index1
                RoomNumberText.Text = TabletFish.RoomNumber
                RoomNumberText.Font = RegularFont
                RoomNumberText.AutoSize = True
                RoomNumberText.Anchor = AnchorStyles.Left
                RoomNumberText.Margin = New Padding(8, 0, 0, 12)
                Controls(Index) = RoomNumberText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                Dim OccupantsText As New Label
                OccupantsText = New Label()
                OccupantsText.Text = OccupantsString
                OccupantsText.Font = RegularFont
                OccupantsText.AutoSize = True
                OccupantsText.Anchor = AnchorStyles.Left
                OccupantsText.Margin = New Padding(0, 0, 0, 12)
                Controls(Index) = OccupantsText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                Dim SpeciesText As New Label
                SpeciesText = New Label()
                ' Uses the same naming and Tag as the client loader, so SaveFishPieces works
                ' unchanged for both layouts.
                SpeciesText.Name = "Species" & Index1
                SpeciesText.Text = TabletFish.SpeciesName
                SpeciesText.Font = RegularFont
                SpeciesText.AutoSize = True
                SpeciesText.Anchor = AnchorStyles.Left
                SpeciesText.Margin = New Padding(0, 0, 0, 12)
                SpeciesText.Tag = TabletFish
                Controls(Index) = SpeciesText
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                TextBox = New TextBox()
                TextBox.Name = "SideA" & Index1
                TextBox.Font = RegularFont
                If TabletFish.SideA = NullInt Then
                    TextBox.Text = ""
                Else
                    TextBox.Text = TabletFish.SideA
                End If
                TextBox.MaxLength = 9
                TextBox.Width = 75
                TextBox.Margin = New Padding(0, 0, 0, 12)
                AddHandler TextBox.KeyPress, AddressOf OnlyDigits
                Controls(Index) = TextBox
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                TextBox = New TextBox()
                TextBox.Name = "SideB" & Index1
                TextBox.Font = RegularFont
                If TabletFish.SideB = NullInt Then
                    TextBox.Text = ""
                Else
                    TextBox.Text = TabletFish.SideB
                End If
                TextBox.MaxLength = 9
                TextBox.Width = 75
                TextBox.Margin = New Padding(0, 0, 0, 12)
                AddHandler TextBox.KeyPress, AddressOf OnlyDigits
                Controls(Index) = TextBox
                Index = Index + 1

                Controls(Index) = New Label
                Index = Index + 1

                CheckBox = New CheckBox
                CheckBox.Name = "PrintCheckbox" & Index1
                CheckBox.AutoSize = False
                CheckBox.Font = RegularFont
                CheckBox.Text = ""
                CheckBox.Width = PrintLabelLabel.Width
                CheckBox.CheckAlign = ContentAlignment.MiddleCenter
                ' The FishID comes from the same record as the row, as in the client loader.
                CheckBox.Tag = TabletFishList(CheckBoxIndex).FishID
                AddHandler CheckBox.CheckedChanged, AddressOf PrintLabelCheckChanged
                Controls(Index) = CheckBox
                Index = Index + 1

                CheckBoxIndex = CheckBoxIndex + 1
            Next

            Me.FishPieces_Table.ColumnStyles.Clear()
            Me.FishPieces_Table.Controls.AddRange(Controls)

            ' As in the client loader, the controls are laid out before their widths are read.
            Me.Refresh()

            HomePage.ProgressBar.Value = 0
            HomePage.ProgressBar.Maximum = Me.FishPieces_Table.ColumnCount

            Dim RoomNumberWidth As Integer
            Dim OccupantsWidth As Integer
            Dim SideAWidth As Integer
            Dim SideBWidth As Integer
            Dim SpeciesWidth As Integer

            ' Measures columns as the client loader does but with 11 columns; for example,
            ' position 28 is column 6, Side A.
            For Index1 As Integer = 0 To Me.FishPieces_Table.Controls.Count - 1
                If Index1 Mod Me.FishPieces_Table.ColumnCount = 0 And Me.FishPieces_Table.Controls.Item(Index1).Width + 8 > RoomNumberWidth Then
                    RoomNumberWidth = Me.FishPieces_Table.Controls.Item(Index1).Width + 8
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 2 And Me.FishPieces_Table.Controls.Item(Index1).Width > OccupantsWidth Then
                    OccupantsWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 4 And Me.FishPieces_Table.Controls.Item(Index1).Width > SpeciesWidth Then
                    SpeciesWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 6 And Me.FishPieces_Table.Controls.Item(Index1).Width > SideAWidth Then
                    SideAWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                ElseIf Index1 Mod Me.FishPieces_Table.ColumnCount = 8 And Me.FishPieces_Table.Controls.Item(Index1).Width > SideBWidth Then
                    SideBWidth = Me.FishPieces_Table.Controls.Item(Index1).Width
                End If
            Next

            ' Spacer columns are 25 pixels wide here instead of 24. Columns 0 to 8 get measured
            ' widths, and column 10, Print Label, gets no style.
            For Index1 As Integer = 0 To Me.FishPieces_Table.ColumnCount - 1
                HomePage.ProgressBar.Value = Index1
                If Index1 Mod 2 = 1 Then
                    Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, 25))
                Else
                    If Index1 = 0 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, RoomNumberWidth))
                    ElseIf Index1 = 2 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, OccupantsWidth))
                    ElseIf Index1 = 4 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SpeciesWidth))
                    ElseIf Index1 = 6 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SideAWidth))
                    ElseIf Index1 = 8 Then
                        Me.FishPieces_Table.ColumnStyles.Insert(Index1, New ColumnStyle(SizeType.Absolute, SideBWidth))
                    End If
                End If
            Next

            'Make the grid visible.
            HomePage.ProgressBar.Visible = False
            ' As in the client loader, the table is shown and Save and Print are enabled only
            ' after layout is complete.
            Me.FishPieces_Table.Visible = True

            Me.Refresh()
            HomePage.Refresh()

            SaveToolStripButton.Enabled = True

            PrintToolStripButton.Enabled = True

        Else
            SaveToolStripButton.Enabled = False

            PrintToolStripButton.Enabled = False

        End If
    End Sub


    ''' <summary>
    ''' Error message is set if there is an error
    ''' </summary>
    ''' <value>The error message</value>
    ''' <returns>The error message</returns>
    ''' <remarks></remarks>
    Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
        Set(ByVal value As String)
            m_ErrorMessage = value
        End Set
    End Property

    ''' <summary>
    ''' Success message is set when saved successfully.
    ''' </summary>
    ''' <value>The success message</value>
    ''' <returns>The success message</returns>
    ''' <remarks></remarks>
    Property SuccessMessage() As String
        Get
            Return m_SuccessMessage
        End Get
        Set(ByVal value As String)
            m_SuccessMessage = value
        End Set
    End Property


    ''' <summary>
    ''' Dispose the table's controls and the fonts created for them.
    ''' </summary>
    Private Sub DisposeTableContents()
        ' The loop runs backwards because disposing a child control removes it from its parent's
        ' collection and shifts the later indices. A forward loop would skip every other control.
        For Index As Integer = Me.FishPieces_Table.Controls.Count - 1 To 0 Step -1
            Me.FishPieces_Table.Controls(Index).Dispose()
        Next
        ' Fonts are disposed only after the controls that used them. The list is then emptied so
        ' the next load starts a fresh set.
        For Each TableFont As Font In m_TableFonts
            TableFont.Dispose()
        Next
        m_TableFonts.Clear()
    End Sub

    'This subroutine is used to accept only numeric characters in text boxes
    Private Sub OnlyDigits(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Marking the key as handled drops it. Control characters such as Backspace still pass.
        ' Text that arrives without a KeyPress, such as a paste, is caught only by IsValid.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub PrintLabelCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The Tag holds the FishID the loader assigned. Checking adds it once, and unchecking
        ' removes it; Remove does nothing if the ID is absent.
        Dim CheckBox As CheckBox = sender
        If CheckBox.Checked Then
            If Not PrintLabels.Contains(CheckBox.Tag) Then PrintLabels.Add(CheckBox.Tag)
        Else
            PrintLabels.Remove(CheckBox.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Get a list of fish ids for Fish Pieces that must be printed
    ''' </summary>
    ''' <value>The Fish Id list</value>
    ''' <returns>The Fish Id list</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LabelsToPrint() As List(Of Integer)
        Get
            ' Returns the PrintLabels list object itself, so callers see later changes to it.
            Return PrintLabels
        End Get
    End Property

    Private Sub FishPiecesFilterToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyFilterToolStripButton.Click
        ' Reloads for the picker's current date. A page number kept in
        ' LabelFishPiecesPageNoLabel.Tag is reused if the new day also needs several pages.
        LoadFishPieces()
    End Sub

    Private Sub FishPiecesSaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' On success, Save stays disabled until the next load enables it again. On failure it
        ' stays enabled so the user can correct the pink boxes and save again.
        If SaveFishPieces() Then
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False
            SuccessPanel.Visible = True
            SaveToolStripButton.Enabled = False
        Else
            FailureLabel.Text = ErrorMessage
            FailureLabel.Visible = True
            SuccessLabel.Visible = False
            SuccessPanel.Visible = True
        End If
    End Sub

    Private Sub FishPiecesPrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click

        ' Labels are printed only for records whose FishID is in LabelsToPrint, in TabletFishList
        ' order. Side counts come from the TabletFish records, not from the text boxes.
        If Not TabletFishList Is Nothing AndAlso TabletFishList.Count > 0 Then
            Dim TabletFish As TabletFish = Nothing
            Dim ClientBroker As New ClientBroker
            Dim Client As Client = Nothing
            Dim LocationBroker As New LocationBroker
            Dim Location As Location = Nothing
            Dim LodgeBroker As New LodgeBroker
            Dim LodgeName As String = ""

            ' Every label carries the first lodge record's name, or an empty name if there is no
            ' lodge record.
            If LodgeBroker.GetRecordCount > 0 Then
                LodgeName = LodgeBroker.GetRecords()(0).LodgeName
            End If

            For Index As Integer = 0 To TabletFishList.Count - 1

                If LabelsToPrint.Contains(TabletFishList(Index).FishID) Then
                    TabletFish = TabletFishList(Index)

                    ' Client and location are looked up only for a record with at least one side
                    ' set. In room mode the client is found by room number and FishID; otherwise
                    ' it is found by ClientID. A record with both sides NullInt prints nothing.
                    If (TabletFish.SideA <> NullInt Or TabletFish.SideB <> NullInt) And CatchBy = "By Room" Then
                        Client = ClientBroker.GetRecordByRoomFishID(TabletFish.RoomNumber, TabletFish.FishID)
                        Location = LocationBroker.GetRecord(TabletFish.LocationName)

                    ElseIf TabletFish.SideA <> NullInt Or TabletFish.SideB <> NullInt Then
                        Client = ClientBroker.GetRecord(TabletFish.ClientID)
                        Location = LocationBroker.GetRecord(TabletFish.LocationName)

                    End If

                    ' One label is printed per piece, numbered "n of total"; for example, SideA =
                    ' 3 gives "1 of 3", "2 of 3" and "3 of 3", all marked "A". Room labels carry
                    ' the client's TagNumber and first name. Client labels carry the full name and
                    ' licence number.
                    If Not Client Is Nothing AndAlso TabletFish.SideA <> NullInt AndAlso CatchBy = "By Room" Then
                        For LabelNo As Integer = 1 To TabletFish.SideA
                            ' The first failed print puts the error in FailureLabel and ends the
                            ' whole run. Labels already printed stay printed, and later ones are
                            ' not attempted.
                            If Not HomePageForm.PrintRoomLabels(LodgeName, Client.TagNumber, Client.FirstName, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideA, "A", Location.StatArea, 1) Then
                                FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                                FailureLabel.BringToFront()
                                FailureLabel.Visible = True
                                SuccessLabel.Visible = False
                                SuccessPanel.Visible = True
                                Exit Sub
                            End If
                        Next
                    ElseIf Not Client Is Nothing AndAlso TabletFish.SideA <> NullInt Then
                        For LabelNo As Integer = 1 To TabletFish.SideA
                            If Not HomePageForm.PrintLabels(LodgeName, Client.FirstName & " " & Client.LastName, Client.LicenseNumber, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideA, "A", Location.StatArea, 1) Then

                                FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                                FailureLabel.BringToFront()
                                FailureLabel.Visible = True
                                SuccessLabel.Visible = False
                                SuccessPanel.Visible = True
                                Exit Sub
                            End If
                        Next
                    End If

                    ' Side B labels follow the Side A labels for the same record and are marked
                    ' "B"; failures stop the run in the same way.
                    If Not Client Is Nothing AndAlso TabletFish.SideB <> NullInt AndAlso CatchBy = "By Room" Then
                        For LabelNo As Integer = 1 To TabletFish.SideB
                            If Not HomePageForm.PrintRoomLabels(LodgeName, Client.TagNumber, Client.FirstName, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideB, "B", Location.StatArea, 1) Then
                                FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                                FailureLabel.BringToFront()
                                FailureLabel.Visible = True
                                SuccessLabel.Visible = False
                                SuccessPanel.Visible = True
                                Exit Sub
                            End If
                        Next
                    ElseIf Not Client Is Nothing AndAlso TabletFish.SideB <> NullInt Then
                        For LabelNo As Integer = 1 To TabletFish.SideB
                            If Not HomePageForm.PrintLabels(LodgeName, Client.FirstName & " " & Client.LastName, Client.LicenseNumber, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideB, "B", Location.StatArea, 1) Then
                                FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                                FailureLabel.BringToFront()
                                FailureLabel.Visible = True
                                SuccessLabel.Visible = False
                                SuccessPanel.Visible = True
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub FishPiecesPrintAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintAllToolStripButton.Click

        ' Works like the selective print handler but covers every record of the page on screen,
        ' whatever the checkboxes show.
        If Not TabletFishList Is Nothing AndAlso TabletFishList.Count > 0 Then
            Dim TabletFish As TabletFish = Nothing
            Dim ClientBroker As New ClientBroker
            Dim Client As Client = Nothing
            Dim LocationBroker As New LocationBroker
            Dim Location As Location = Nothing
            Dim LodgeBroker As New LodgeBroker
            Dim LodgeName As String = ""

            ' The same lodge-name lookup as the selective print handler.
            If LodgeBroker.GetRecordCount > 0 Then
                LodgeName = LodgeBroker.GetRecords()(0).LodgeName
            End If

            For Index As Integer = 0 To TabletFishList.Count - 1
                TabletFish = TabletFishList(Index)

                ' The client and location are chosen by the same rules as in the selective print
                ' handler.
                If (TabletFish.SideA <> NullInt Or TabletFish.SideB <> NullInt) And CatchBy = "By Room" Then
                    Client = ClientBroker.GetRecordByRoomFishID(TabletFish.RoomNumber, TabletFish.FishID)
                    Location = LocationBroker.GetRecord(TabletFish.LocationName)

                ElseIf TabletFish.SideA <> NullInt Or TabletFish.SideB <> NullInt Then
                    Client = ClientBroker.GetRecord(TabletFish.ClientID)
                    Location = LocationBroker.GetRecord(TabletFish.LocationName)

                End If

                ' Labels are numbered and room or client fields are chosen as in the selective
                ' print handler; the first failure stops everything.
                If Not Client Is Nothing AndAlso TabletFish.SideA <> NullInt AndAlso CatchBy = "By Room" Then
                    For LabelNo As Integer = 1 To TabletFish.SideA
                        If Not HomePageForm.PrintRoomLabels(LodgeName, Client.TagNumber, Client.FirstName, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideA, "A", Location.StatArea, 1) Then
                            FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                            FailureLabel.BringToFront()
                            FailureLabel.Visible = True
                            SuccessLabel.Visible = False
                            SuccessPanel.Visible = True
                            Exit Sub
                        End If
                    Next
                ElseIf Not Client Is Nothing AndAlso TabletFish.SideA <> NullInt Then
                    For LabelNo As Integer = 1 To TabletFish.SideA
                        If Not HomePageForm.PrintLabels(LodgeName, Client.FirstName & " " & Client.LastName, Client.LicenseNumber, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideA, "A", Location.StatArea, 1) Then

                            FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                            FailureLabel.BringToFront()
                            FailureLabel.Visible = True
                            SuccessLabel.Visible = False
                            SuccessPanel.Visible = True
                            Exit Sub
                        End If
                    Next
                End If

                If Not Client Is Nothing AndAlso TabletFish.SideB <> NullInt AndAlso CatchBy = "By Room" Then
                    For LabelNo As Integer = 1 To TabletFish.SideB
                        If Not HomePageForm.PrintRoomLabels(LodgeName, Client.TagNumber, Client.FirstName, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideB, "B", Location.StatArea, 1) Then
                            FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                            FailureLabel.BringToFront()
                            FailureLabel.Visible = True
                            SuccessLabel.Visible = False
                            SuccessPanel.Visible = True
                            Exit Sub
                        End If
                    Next
                ElseIf Not Client Is Nothing AndAlso TabletFish.SideB <> NullInt Then
                    For LabelNo As Integer = 1 To TabletFish.SideB
                        If Not HomePageForm.PrintLabels(LodgeName, Client.FirstName & " " & Client.LastName, Client.LicenseNumber, TabletFish.DateEntered.ToLongDateString(), TabletFish.SpeciesName, LabelNo.ToString & " of " & TabletFish.SideB, "B", Location.StatArea, 1) Then
                            FailureLabel.Text = "There was an error printing the Fish Pieces' Labels."
                            FailureLabel.BringToFront()
                            FailureLabel.Visible = True
                            SuccessLabel.Visible = False
                            SuccessPanel.Visible = True
                            Exit Sub
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    Private Sub LabelFishPiecesPreviousButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviousButton.Click
        ' The page number lives in the label's Tag. These buttons are visible only while paging is
        ' on, when the Tag holds a page number of 1 or more. LoadFishPieces then enables Previous
        ' only above page 1, and Next only while a later page holds records.
        LabelFishPiecesPageNoLabel.Tag = CInt(LabelFishPiecesPageNoLabel.Tag) - 1
        LoadFishPieces()
    End Sub

    Private Sub LabelFishPiecesNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextButton.Click
        ' Moves one page forward; LoadFishPieces re-reads the Tag, fetches that page and updates
        ' the buttons.
        LabelFishPiecesPageNoLabel.Tag = CInt(LabelFishPiecesPageNoLabel.Tag) + 1
        LoadFishPieces()
    End Sub

    ''' <summary>
    ''' This subroutine will display the Fish Pieces Trips one filter at a time.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFishPieces()
        'Populate the filter panel based on the selected tab
        Dim FishPieceWhereClause As String = ""
        Dim Trip As TabletTrip
        Dim TripWhereClause As String = ""
        Dim TripBroker As New TabletTripBroker
        Dim Trips As List(Of TabletTrip)
        Dim FishPieceCount As Integer

        Try
            'Get a list of trips. This is required because fish pieces are linked by trip ids
            Dim DateString As String = CStr(FishPiecesFilterDateTimePicker.Value.Year) & FishPiecesFilterDateTimePicker.Value.Month.ToString.PadLeft(2, "0") & FishPiecesFilterDateTimePicker.Value.Day.ToString.PadLeft(2, "0")
            ' The same yyyymmdd comparison as in Reload, so both methods agree on which trips fall
            ' on the selected day.
            TripWhereClause = " WHERE LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) || LTRIM(STRFTIME('%m', tablet_trip.trip_date)) || LTRIM(STRFTIME('%d', tablet_trip.trip_date)) = '" & DateString & "'"
            Trips = TripBroker.GetRecords(TripWhereClause)

            ' Trip IDs are joined into one OR clause; for example, trips 4 and 9 give "WHERE
            ' trip_id = 4 OR trip_id = 9". With no trips the clause stays empty.
            For Index As Integer = 0 To Trips.Count - 1

                Trip = Trips(Index)
                If Index = 0 Then
                    FishPieceWhereClause = "WHERE trip_id = " & Trip.TripID

                Else
                    FishPieceWhereClause = FishPieceWhereClause & " OR trip_id = " & Trip.TripID
                End If
            Next

        Catch ex As Exception
            ' On any error the clause is emptied, which makes LoadTrip empty the table and disable
            ' Save and Print.
            LogManager.LogException(ex.Message)
            FishPieceWhereClause = ""

        End Try

        Dim TabletFishBroker As New TabletFishBroker
        ' Counting is skipped for an empty clause, which leaves FishPieceCount at 0 and takes the
        ' single-page branch.
        If FishPieceWhereClause <> "" Then
            FishPieceCount = TabletFishBroker.GetRecordCount(FishPieceWhereClause)
        End If

        ' A page holds 25 records. With 25 or fewer, everything loads as one page with bounds 0
        ' and 25, the paging controls are hidden, and the Tag is set to -1 to mark paging as off.
        If FishPieceCount < 26 Then
            LoadTrip(FishPieceWhereClause, 0, 25)
            PreviousButton.Visible = False
            LabelFishPiecesPageNoLabel.Visible = False
            NextButton.Visible = False
            LabelFishPiecesPageNoLabel.Tag = -1

        Else
            PreviousButton.Visible = True
            LabelFishPiecesPageNoLabel.Visible = True
            NextButton.Visible = True
            ' A Tag of Nothing or -1 means paging was off, so the first page is shown.
            If LabelFishPiecesPageNoLabel.Tag Is Nothing OrElse LabelFishPiecesPageNoLabel.Tag = -1 Then LabelFishPiecesPageNoLabel.Tag = 1

            ' Page p is requested with bounds 25 × (p − 1) and 25 × p; for example, page 3 gives
            ' 50 and 75.
            LoadTrip(FishPieceWhereClause, 25 * (LabelFishPiecesPageNoLabel.Tag - 1), 25 * LabelFishPiecesPageNoLabel.Tag)
            LabelFishPiecesPageNoLabel.Text = "Page No. " & LabelFishPiecesPageNoLabel.Tag
            ' Next is disabled once the page's end reaches the count. With 60 records, page 2
            ' gives 51 > 60, which is false, so Next stays on; page 3 gives 76 > 60, so Next turns
            ' off.
            If (25 * LabelFishPiecesPageNoLabel.Tag) + 1 > FishPieceCount Then
                NextButton.Enabled = False
            Else
                NextButton.Enabled = True
            End If

            If CInt(LabelFishPiecesPageNoLabel.Tag) > 1 Then
                PreviousButton.Enabled = True
            Else
                PreviousButton.Enabled = False
            End If

        End If
    End Sub
End Class
