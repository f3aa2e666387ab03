''' <summary>
''' TabletTripForm edits one TabletTrip record handed in by the caller and writes it back through
''' TabletTripBroker. The constructor stores the caption and record, then hides the guide controls
''' unless Globals.CatchBy is "By Client" or "By Room". When they are hidden, it moves the trip date
''' and period controls into the freed space. Load fills the combo boxes from LocationBroker and
''' GuideBroker, copies the record into the controls and leaves Save disabled. Every later edit
''' re-enables Save. Save runs IsValid, calls UpdateRecord keyed on the record's TripID, then either
''' reloads the home page or reports the failure through the shared Globals.MessageForm.
''' </summary>
Public Class TabletTripForm

#Region "Private Declarations"
    ''' <summary>
    ''' Caption applied to the form in Load; the constructor always overwrites this empty default.
    ''' </summary>
    Private Title As String = ""
    ''' <summary>
    ''' The record being edited. Its Uploaded, LodgeName, RecordBy, NoCatch and TripID values are
    ''' passed back to UpdateRecord exactly as loaded, with TripID identifying the row.
    ''' </summary>
    Private TabletTrip As TabletTrip
#End Region

#Region "Constructors"
    Public Sub New(Title As String, TabletTrip As TabletTrip)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Title = Title
        Me.TabletTrip = TabletTrip

        ' Guide name is only shown when catches are recorded "By Client" or "By Room"; in any
        ' other mode the guide combo stays hidden but is still filled in Load.
        GuideNameLabel.Visible = ((Globals.CatchBy = "By Client") Or (Globals.CatchBy = "By Room"))
        GuideNameComboBox.Visible = ((Globals.CatchBy = "By Client") Or (Globals.CatchBy = "By Room"))

        If (Not ((Globals.CatchBy = "By Client") Or (Globals.CatchBy = "By Room"))) Then
            ' With the guide row hidden, the trip date takes over the guide's exact position. The
            ' period label and combo keep their own row but move to the Location1 column's X.
            TripDateLabel.Location = GuideNameLabel.Location
            TripDateDateTimePicker.Location = GuideNameComboBox.Location
            PeriodLabel.Location = New Point(Location1Label.Location.X, PeriodLabel.Location.Y)
            PeriodComboBox.Location = New Point(Location1ComboBox.Location.X, PeriodComboBox.Location.Y)
        End If

        '-----------------------------
        'Add combo box drop down event for resizing
        '-----------------------------
        AddHandler Location1ComboBox.DropDown, AddressOf Globals.ComboBox_DropDown
        ' Only the three location combo boxes get the shared drop-down handler; the guide and
        ' period combos keep the default drop-down behaviour.
        AddHandler Location2ComboBox.DropDown, AddressOf Globals.ComboBox_DropDown
        AddHandler Location3ComboBox.DropDown, AddressOf Globals.ComboBox_DropDown
        '-----------------------------

    End Sub


#End Region

    ''' <summary>
    ''' Filling the controls here raises their TextChanged, ValueChanged and SelectedIndexChanged
    ''' events, and each of those handlers enables Save. Disabling Save as the final step is what
    ''' leaves a freshly opened, unedited form with Save off.
    ''' </summary>
    Private Sub TabletTripForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '-----------------------------
        'Load the various combo boxes
        '-----------------------------
        Dim LocationBroker As New LocationBroker
        Dim GuideBroker As New GuideBroker
        ' Locations come back sorted by name. Each location combo lists them in this order, so the
        ' loop index x is also the combo's item index.
        Dim Locations As List(Of Location) = LocationBroker.GetRecordsOrderByName
        Dim Guides As List(Of Guide) = GuideBroker.GetRecords
        Dim strPeriods As String = "AM,PM,Mid Day,All Day,Late Night"
        ' Gives the five fixed choices AM, PM, Mid Day, All Day and Late Night. A stored Period
        ' that matches none of these leaves nothing selected, and IsValid will then reject the
        ' form.
        Dim Periods() As String = strPeriods.Split(","c)
        PeriodComboBox.Items.AddRange(Periods)

        '-----------------------------
        'Set the form caption
        '-----------------------------
        Me.Text = Title

        '-----------------------------
        'Set the variables
        '-----------------------------
        LodgeNameTextBox.Text = Me.TabletTrip.LodgeName
        DateEnteredTimePicker.Value = Me.TabletTrip.DateEntered
        TripDateDateTimePicker.Value = Me.TabletTrip.TripDate
        CommentsRichTextBox.Text = Me.TabletTrip.Comments
        RecordedByTextBox.Text = Me.TabletTrip.RecordedBy
        ' NullInt marks a missing count. A missing boat count simply leaves the box blank so the
        ' user can type one in, which IsValid requires before saving.
        If (Me.TabletTrip.TotalBoats <> NullInt) Then
            TotalNumBoatsTextbox.Text = CStr(Me.TabletTrip.TotalBoats)
        End If

        ' A missing fisher count disables the box, so the value stays blank and SaveForm sends
        ' NullInt back unchanged. For example, a record with TotalFishers = NullInt saves with
        ' NullInt again.
        If (Me.TabletTrip.TotalFishers = NullInt) Then
            TotalNumFishersTextBox.Enabled = False
            TotalNumFishersTextBox.Text = ""
        Else
            TotalNumFishersTextBox.Enabled = True
            TotalNumFishersTextBox.Text = CStr(Me.TabletTrip.TotalFishers)
        End If

        If (Me.TabletTrip.TotalGuides = NullInt) Then
            TotalNumGuidesTextBox.Enabled = False
            TotalNumGuidesTextBox.Text = ""
        Else
            TotalNumGuidesTextBox.Enabled = True
            TotalNumGuidesTextBox.Text = CStr(Me.TabletTrip.TotalGuides)
        End If

        If (Me.TabletTrip.Period <> "") Then
            PeriodComboBox.SelectedItem = Me.TabletTrip.Period
        End If

        '-----------------------------
        'Set the combo box SelectedIndexes
        '-----------------------------
        Dim Guide As Guide
        ' The guide combo starts empty and items are appended in list order, so i equals the
        ' item's index. If two guides share the record's name, the later one ends up selected.
        For i As Integer = 0 To Guides.Count - 1
            Guide = Guides(i)
            GuideNameComboBox.Items.Add(Guide.GuideName)
            If (Guide.GuideName = Me.TabletTrip.GuideName) Then
                GuideNameComboBox.SelectedIndex = i
            End If
        Next

        Dim Location As Location
        For x As Integer = 0 To Locations.Count - 1
            Location = Locations(x)
            Location1ComboBox.Items.Add(Location.LocationName)
            ' The record stores location names, not IDs, so a match is by exact name. If no name
            ' matches Area1, Location1 has no selection and IsValid fails.
            If (Location.LocationName = Me.TabletTrip.Area1) Then
                Location1ComboBox.SelectedIndex = x
            End If
        Next

        For x As Integer = 0 To Locations.Count - 1
            Location = Locations(x)
            Location2ComboBox.Items.Add(Location.LocationName)
            If (Location.LocationName = Me.TabletTrip.Area2) Then
                Location2ComboBox.SelectedIndex = x
            End If
        Next

        For x As Integer = 0 To Locations.Count - 1
            Location = Locations(x)
            Location3ComboBox.Items.Add(Location.LocationName)
            If (Location.LocationName = Me.TabletTrip.Area3) Then
                Location3ComboBox.SelectedIndex = x
            End If
        Next
        '-----------------------------

        SaveToolStripButton.Enabled = False

    End Sub

    ''' <summary>
    ''' All checks run rather than stopping at the first failure. Each bad control turns pink and
    ''' each good one has its colour reset, so every problem is shown at once. Period and Location1
    ''' must be chosen, and RecordedBy may hold at most 32 characters after trimming. Fisher and
    ''' guide counts may be blank, but the boat count may not.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim bolReturn As Boolean = True

        '------------------------
        'Check to make sure Period is not empty
        '------------------------
        If (PeriodComboBox.SelectedItem Is Nothing) Then
            PeriodComboBox.BackColor = Color.Pink
            bolReturn = False
        Else
            PeriodComboBox.BackColor = Color.White
        End If

        '---------------------------
        'Check to make sure the RecordedBy isn't too long
        '---------------------------
        If (RecordedByTextBox.Text.Trim.Length > 32) Then
            RecordedByTextBox.BackColor = Color.Pink
            bolReturn = False
        Else
            RecordedByTextBox.BackColor = Color.White
        End If

        '---------------------------
        'Check to make sure a location is picked
        '---------------------------
        If (Location1ComboBox.SelectedItem Is Nothing) Then
            Location1ComboBox.BackColor = Color.Pink
            bolReturn = False
        Else
            Location1ComboBox.BackColor = Color.White
        End If

        '---------------------------
        'Check to make sure the Total Num Fishers, Total Num Guides and Total Num Boats are Integers and
        'make sure Total Num Boats is not blank;  all other fields can be blank
        '---------------------------
        If (TotalNumFishersTextBox.Text <> "" AndAlso Not Globals.IntRegex.IsMatch(TotalNumFishersTextBox.Text)) Then
            TotalNumFishersTextBox.BackColor = Color.Pink
            bolReturn = False
        Else
            TotalNumFishersTextBox.BackColor = Nothing
        End If

        If (TotalNumGuidesTextBox.Text <> "" AndAlso Not Globals.IntRegex.IsMatch(TotalNumGuidesTextBox.Text)) Then
            TotalNumGuidesTextBox.BackColor = Color.Pink
            bolReturn = False
        Else
            TotalNumGuidesTextBox.BackColor = Nothing
        End If
        ' The boat count is trimmed before both tests. For example, " 3 " passes, while "" or "
        ' " fails because a boat count is required.
        If (TotalNumBoatsTextbox.Text.Trim() = "" OrElse Not Globals.IntRegex.IsMatch(TotalNumBoatsTextbox.Text.Trim())) Then
            TotalNumBoatsTextbox.BackColor = Color.Pink
            bolReturn = False
        Else
            TotalNumBoatsTextbox.BackColor = Nothing
        End If

        Return bolReturn

    End Function

    ''' <summary>
    ''' Returns True only when validation passes and UpdateRecord reports success. Both failure
    ''' paths show an error dialog owned by this form and return False.
    ''' </summary>
    Private Function SaveForm() As Boolean
        If (IsValid()) Then
            Dim bolReturn As Boolean = False
            Dim TabletTripBroker As New TabletTripBroker
            Dim LodgeBroker As New LodgeBroker
            Dim MyLodgeName As String = ""
            If LodgeBroker.GetRecordCount > 0 Then
                MyLodgeName = LodgeBroker.GetRecords.Item(0).LodgeName
            End If

            'Fields that blank values are allowed
            Dim intTotalNumFishers As Integer = NullInt
            Dim intTotalNumGuides As Integer = NullInt
            If (TotalNumFishersTextBox.Text <> "") Then
                ' CInt here depends on IsValid having accepted the text through Globals.IntRegex;
                ' an empty box keeps the NullInt default.
                intTotalNumFishers = CInt(TotalNumFishersTextBox.Text)
            End If
            If (TotalNumGuidesTextBox.Text <> "") Then
                intTotalNumGuides = CInt(TotalNumGuidesTextBox.Text)
            End If

            'Fields that values must exist
            Dim intTotalNumBoats As Integer = NullInt
            ' After IsValid the boat text is never blank, so the NullInt default is only a
            ' fallback.
            If (TotalNumBoatsTextbox.Text.Trim() <> "") Then
                intTotalNumBoats = CInt(TotalNumBoatsTextbox.Text.Trim())
            End If
            ' PeriodComboBox.SelectedItem is known to be set because IsValid checked it. Location2
            ' and Location3 are optional, so their Text can be an empty string.
            bolReturn = TabletTripBroker.UpdateRecord(DateEnteredTimePicker.Value, GuideNameComboBox.Text.Trim(), Me.TabletTrip.Uploaded, TripDateDateTimePicker.Value, PeriodComboBox.SelectedItem.ToString(), RecordedByTextBox.Text.Trim(), Location1ComboBox.Text, Location2ComboBox.Text, Location3ComboBox.Text, CommentsRichTextBox.Text.Trim(), Me.TabletTrip.LodgeName, Me.TabletTrip.RecordBy, intTotalNumFishers, intTotalNumGuides, intTotalNumBoats, Me.TabletTrip.NoCatch, Me.TabletTrip.TripID)
            If (bolReturn) Then
                ' Runs only after a successful update, so the home page is reloaded from the
                ' stored data.
                HomePageForm.ReloadHomePage()
                Return True
            Else
                ' MessageForm is a single shared instance, so its Icon, Message and Details are
                ' all reset before each modal display.
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.Message = "There was an error saving the information."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.ShowDialog(Me)
                Return False
            End If
        Else
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.Message = "There is an error with the required fields."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
            Return False
        End If
    End Function

    Private Sub SaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click
        ' Save is disabled only after a successful save; after a failure it stays enabled so the
        ' user can correct the fields and retry.
        If (SaveForm()) Then
            SaveToolStripButton.Enabled = False
        End If
    End Sub

#Region "Events that will enable the Save button"

    ''' <summary>
    ''' Every handler in this region only re-enables Save. Save is disabled again only by Load and
    ''' by a successful save.
    ''' </summary>
    Private Sub LodgeNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles LodgeNameTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DateEnteredTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles DateEnteredTimePicker.ValueChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(sender As Object, e As EventArgs)
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub GuideNameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GuideNameComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TripDateDateTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles TripDateDateTimePicker.ValueChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub PeriodComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PeriodComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub RecordedByTextBox_TextChanged(sender As Object, e As EventArgs) Handles RecordedByTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub


    Private Sub Location1ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Location1ComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub Location2ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Location2ComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub Location3ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Location3ComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub CommentsRichTextBox_TextChanged(sender As Object, e As EventArgs) Handles CommentsRichTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TotalNumFishersTextBox_TextChanged(sender As Object, e As EventArgs) Handles TotalNumFishersTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    ''' <summary>
    ''' This one handler is wired to both the guides and boats text boxes.
    ''' </summary>
    Private Sub TotalNumGuidesTextBox_TextChanged(sender As Object, e As EventArgs) Handles TotalNumGuidesTextBox.TextChanged, TotalNumBoatsTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

#End Region

End Class
