''' <summary>
''' Builds a list of filter rows (condition, field, operator, value) for one of three trip reports
''' or the map, chosen by the title string passed in. Every add, remove or clear is followed by
''' CloneFilterList, which rewrites the shared array for that title (OnWaterFilterBy,
''' DockKeptFilterBy, DockReleasedFilterBy or MapFilterBy) with copies of the rows. Refresh reads
''' that shared array rather than the list view and hands it to the parent form's ProcessFilter or
''' ProcessMapFilter, then to RefreshReport or RefreshMap, and closes the form. On load the field
''' combo is filled for the title. Choosing a field switches the value input between free text, a
''' lookup list and a date picker. The condition combo is rebuilt after each change, and
''' LastCondition carries the chosen AND/OR index across those rebuilds.
''' </summary>
Public Class RecFilterForm

    ''' <summary>
    ''' Compared by exact string against "On Water Trip Report", "Dock Side Trip Report", "Dock Side
    ''' Released Report" and "Manage Map Filters"; any other title falls into the map branches of
    ''' load, clone and refresh.
    ''' </summary>
    Dim m_Title As String
    ''' <summary>
    ''' Form that receives the processed filter text when Refresh is clicked.
    ''' </summary>
    Dim m_ParentForm As HomePageForm
    ''' <summary>
    ''' Index of the last chosen condition (0 = AND, 1 = OR), reapplied whenever the condition combo
    ''' is cleared and refilled.
    ''' </summary>
    Dim LastCondition As Integer = 0

    ''' <summary>
    ''' Starts with an empty filter list.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal ParentForm As HomePageForm)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Title = Title
        m_ParentForm = ParentForm
    End Sub

    ''' <summary>
    ''' Seeds the list from earlier rows, such as a shared filter array kept by CloneFilterList, so
    ''' the user can edit an existing filter.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal ParentForm As HomePageForm, ByVal ListViewItems() As ListViewItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Title = Title
        m_ParentForm = ParentForm
        FilterListView.Items.Clear()
        ' Skipping Nothing entries matters because CloneFilterList sizes its array one slot larger
        ' than the row count, so the last slot is always Nothing; for example, 2 rows give indices
        ' 0 to 2 with index 2 empty.
        If Not ListViewItems Is Nothing Then
            Try
                For i As Integer = 0 To ListViewItems.Count - 1
                    If Not ListViewItems(i) Is Nothing Then
                        ' Sub-item 1's Tag holds the column value from VariableStructure.GetValue.
                        ' It is copied by hand because Clone is not relied on to carry it, and
                        ' ManageConditionsCbo reads it.
                        FilterListView.Items.Add(ListViewItems(i).Clone).SubItems(1).Tag = ListViewItems(i).SubItems(1).Tag
                    End If
                Next

            Catch ex As Exception
                ' A failure stops the copy at that row, so the form opens with only the rows added
                ' before it.
                LogException(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Validates the field, operator, value and condition inputs. Each bad input is marked pink,
    ''' and only when all pass is a new row appended and copied to the shared array.
    ''' </summary>
    Private Sub AddToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripButton.Click
        Dim HasErrors As Boolean = False
        Dim FilterText As String = ""
        'Change Color if empty
        Try
            ' An empty display text, or any exception while reading the selected field, marks the
            ' field combo pink and blocks the add.
            If CType(FilterComboBox.SelectedItem, VariableStructure).GetText = "" Then
                FilterComboBox.BackColor = Color.Pink
                HasErrors = True
            Else
                FilterText = CType(FilterComboBox.SelectedItem, VariableStructure).GetText
                FilterComboBox.BackColor = Color.White
            End If
        Catch ex As Exception
            LogException(ex.Message)
            FilterComboBox.BackColor = Color.Pink
            HasErrors = True
        End Try

        ' A value is required only while the text box is shown and the field is not one of the
        ' Hide filters; date fields hide the text box, so the picker, which always holds a date,
        ' supplies the value instead.
        If ValueTextBox.Text = "" And ValueTextBox.Visible And Not (FilterText = "Hide Fish" Or FilterText = "Hide Mammal") Then
            ValueTextBox.BackColor = Color.Pink
            HasErrors = True
        ElseIf (FilterText = "Weight" Or FilterText = "Weight/Pieces" Or FilterText = "Total Weight" Or FilterText = "Length" Or FilterText = "Girth") And ValueTextBox.Visible And Not IsNumeric(ValueTextBox.Text) Then
            ValueTextBox.BackColor = Color.Pink
            HasErrors = True
        Else
            ValueTextBox.BackColor = Color.White
        End If
        ' An unselected combo returns Nothing, which VB's string comparison treats as equal to "",
        ' so this test also catches no selection.
        If OperatorComboBox.SelectedItem = "" And Not (FilterText = "Hide Fish" Or FilterText = "Hide Mammal") Then
            OperatorComboBox.BackColor = Color.Pink
            HasErrors = True
        Else
            OperatorComboBox.BackColor = Color.White
        End If
        ' A condition is demanded only when rows already exist, because the first row has nothing
        ' to join to.
        If ConditionComboBox.SelectedItem = "" And FilterListView.Items.Count <> 0 And Not (FilterText = "Hide Fish" Or FilterText = "Hide Mammal") Then
            ConditionComboBox.BackColor = Color.Pink
            HasErrors = True
        Else
            ConditionComboBox.BackColor = Color.White
        End If

        If Not HasErrors Then
            Dim ConditionText As String = ""
            ' While the condition combo is disabled (empty list), the new row gets an empty
            ' condition in column 0.
            If ConditionComboBox.Enabled AndAlso ConditionComboBox.SelectedItem IsNot Nothing Then
                ConditionText = ConditionComboBox.SelectedItem.ToString
            Else
                ConditionText = ""
            End If
            ' Column 0 holds the condition; the sub-items added below become columns 1 to 3:
            ' field, operator and value.
            Dim FilterItem As New ListViewItem(ConditionText)
            'Add Condition 
            'Add Filter  
            Dim SearchField As New ListViewItem.ListViewSubItem
            Dim SearchOperator As New ListViewItem.ListViewSubItem
            Dim SearchValue As New ListViewItem.ListViewSubItem
            SearchField.Text = FilterComboBox.SelectedItem.ToString
            ' The shown text is the friendly field name, while the Tag carries the column value
            ' that later filter processing and ManageConditionsCbo work from.
            SearchField.Tag = CType(FilterComboBox.SelectedItem, VariableStructure).GetValue
            'CatchBy
            If SearchField.Tag.ToString = "guide_name" AndAlso CatchBy = "By Guide" Then
                SearchField.Tag = "tablet_fish.guide_name"
            ElseIf SearchField.Tag.ToString = "guide_name" Then
                SearchField.Tag = "tablet_trip.guide_name"
            End If

            ' Hide filters have no operator, so their row carries an empty operator cell.
            If FilterText = "Hide Mammal" Or FilterText = "Hide Fish" Then
                SearchOperator.Text = ""
            Else
                SearchOperator.Text = OperatorComboBox.SelectedItem.ToString
            End If

            If ValueTextBox.Visible Then
                SearchValue.Text = ValueTextBox.Text
            Else
                ' The picker's Date is converted implicitly to text, so the stored value follows
                ' the current culture's date format.
                SearchValue.Text = ValueDateTimePicker.Value
            End If

            FilterItem.SubItems.Add(SearchField)
            FilterItem.SubItems.Add(SearchOperator)
            FilterItem.SubItems.Add(SearchValue)
            FilterListView.Items.Add(FilterItem)
            ' Refresh reads only the shared array, so it must be rebuilt after every change to the
            ' list view or the new row would be ignored.
            CloneFilterList()

            ' After the first row is added, later rows can take a condition.
            If Not ConditionComboBox.Enabled Then
                ConditionComboBox.Enabled = True
            End If
        Else
            ' Shown when any input was flagged; the pink colours point to which ones.
            MessageForm.Message = "There was an error with some of the required fields"
            MessageForm.Details = ""
            MessageForm.Icon = Drawing.SystemIcons.Information
            MessageForm.ShowDialog(Me)
        End If
        'Manage CBO
        If m_Title = "Manage Map Filters" Then
            ManageMapConditionsCbo()
        Else
            ManageConditionsCbo("")
        End If

        ' With exactly one row, preselect the first condition so the next row already has a valid
        ' joining condition.
        If FilterListView.Items.Count = 1 Then
            ConditionComboBox.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Replaces the shared array for the current title with independent copies of every row in the
    ''' list view.
    ''' </summary>
    Private Sub CloneFilterList()

        If m_Title = "On Water Trip Report" Then
            ' ReDim with the row count creates Count + 1 slots, so 3 rows give indices 0 to 3 with
            ' slot 3 left Nothing, and an empty list gives a single Nothing slot.
            ReDim OnWaterFilterBy(FilterListView.Items.Count)
        ElseIf m_Title = "Dock Side Trip Report" Then
            ReDim DockKeptFilterBy(FilterListView.Items.Count)
        ElseIf m_Title = "Dock Side Released Report" Then
            ReDim DockReleasedFilterBy(FilterListView.Items.Count)
        Else
            ReDim MapFilterBy(FilterListView.Items.Count)
        End If

        For i As Integer = 0 To FilterListView.Items.Count - 1

            ' A copy is stored so that later removal or clearing of list view rows does not affect
            ' the array that Refresh uses.
            Dim Temp As ListViewItem = DirectCast(FilterListView.Items.Item(i).Clone(), ListViewItem)
            ' Clone does not carry the column name in the sub-item Tag on every runtime (Mono).
            Temp.SubItems(1).Tag = FilterListView.Items.Item(i).SubItems(1).Tag

            If m_Title = "On Water Trip Report" Then
                OnWaterFilterBy(i) = Temp
            ElseIf m_Title = "Dock Side Trip Report" Then
                DockKeptFilterBy(i) = Temp
            ElseIf m_Title = "Dock Side Released Report" Then
                DockReleasedFilterBy(i) = Temp
            Else
                MapFilterBy(i) = Temp
            End If
        Next

    End Sub

    ''' <summary>
    ''' With no row selected, SelectedItems(0) throws. The exception is logged and the array and
    ''' combo are still rebuilt from the unchanged list.
    ''' </summary>
    Private Sub RemoveSelectedToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedToolStripButton.Click
        Try
            'Remove Items 
            FilterListView.SelectedItems(0).Remove()
            If FilterListView.Items.Count = 0 Then
                ConditionComboBox.Enabled = False
                ConditionComboBox.SelectedIndex = -1
            Else
                ConditionComboBox.Enabled = True
                ' The row that is now first may have had a condition from when it followed another
                ' row; it is blanked because the first row joins nothing.
                FilterListView.Items(0).SubItems(0).Text = ""
            End If

        Catch ex As Exception
            LogException(ex.Message)
        End Try
        CloneFilterList()
        'Manage CBO
        If m_Title = "Manage Map Filters" Then
            ManageMapConditionsCbo()
        Else
            ManageConditionsCbo("")
        End If
    End Sub

    ''' <summary>
    ''' Empties the list, disables conditions and clears the shared array down to its single Nothing
    ''' slot.
    ''' </summary>
    Private Sub RemoveAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllToolStripButton.Click

        FilterListView.Items.Clear()
        ConditionComboBox.Enabled = False
        ConditionComboBox.SelectedIndex = -1

        CloneFilterList()
        'Manage CBO
        If m_Title = "Manage Map Filters" Then
            ManageMapConditionsCbo()
        Else
            ManageConditionsCbo("")
        End If

    End Sub

    ''' <summary>
    ''' Applies the shared array, not the list view, to the parent form, then closes this form.
    ''' </summary>
    Private Sub RefreshAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshAllToolStripButton.Click
        ' Resets the global sub-report name before the parent redraws.
        CurrentSubReportName = ""
        Dim FilterText As String = ""

        If m_Title = "On Water Trip Report" Then
            FilterText = m_ParentForm.ProcessFilter(OnWaterFilterBy)
            m_ParentForm.RefreshReport(FilterText)

        ElseIf m_Title = "Dock Side Trip Report" Then
            FilterText = m_ParentForm.ProcessFilter(DockKeptFilterBy)
            m_ParentForm.RefreshReport(FilterText)
        ElseIf m_Title = "Dock Side Released Report" Then
            FilterText = m_ParentForm.ProcessFilter(DockReleasedFilterBy)
            m_ParentForm.RefreshReport(FilterText)
        Else
            ' ProcessMapFilter returns a string array whose first three elements are passed to
            ' RefreshMap as its three arguments.
            Dim MapFilterParts As String() = m_ParentForm.ProcessMapFilter(MapFilterBy)
            m_ParentForm.RefreshMap(MapFilterParts(0), MapFilterParts(1), MapFilterParts(2))

        End If

        Me.Close()

    End Sub

    Private Sub RecFilterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = m_Title
        ' Rows passed to the second constructor are already present here, so conditions are
        ' enabled only when such rows exist.
        If FilterListView.Items.Count = 0 Then
            ConditionComboBox.Enabled = False
        Else
            ConditionComboBox.Enabled = True
        End If

        ' Value inputs start disabled until a field is chosen and ManageReportFilters sets them
        ' up.
        ValueDateTimePicker.Visible = False
        BrowseButton.Enabled = False
        ValueTextBox.Enabled = False
        Try
            ' Maps the title to the field set code that LoadFilterCbo expects; any unlisted title
            ' gets the map fields.
            If m_Title = "On Water Trip Report" Then
                LoadFilterCbo("TRIPFISH")
            ElseIf m_Title = "Dock Side Trip Report" Then
                LoadFilterCbo("TABFISH")
            ElseIf m_Title = "Dock Side Released Report" Then
                LoadFilterCbo("TABREL")
            Else
                LoadFilterCbo("MAP")

            End If
        Catch ex As Exception
            LogException(ex.Message)
        End Try
        'Load Operators
        OperatorComboBox.Items.Add("=")
        OperatorComboBox.Items.Add(">")
        OperatorComboBox.Items.Add(">=")
        OperatorComboBox.Items.Add("<")
        OperatorComboBox.Items.Add("<=")

        ' "LOAD" fills AND and OR unconditionally, without the row scan done on later rebuilds.
        ManageConditionsCbo("LOAD")

    End Sub

    ''' <summary>
    ''' Fills the field combo with display text and column value pairs. Other methods match on the
    ''' display text exactly (validation, ManageReportFilters, IsDate, ReportLookup,
    ''' ManageConditionsCbo), so renaming a text means updating those comparisons too.
    ''' </summary>
    Private Sub LoadFilterCbo(ByVal Type As String)
        'Add variables
        'Must match data set
        'For each report
        If Type = "TRIPFISH" Then
            Dim Trip_start_time As New VariableStructure
            Trip_start_time.SetText("Trip Start Time")
            Trip_start_time.SetValue("trip_start_time")
            FilterComboBox.Items.Add(Trip_start_time)

            Dim Guide_name As New VariableStructure
            Guide_name.SetText("Guide Name")
            Guide_name.SetValue("guide_name")
            FilterComboBox.Items.Add(Guide_name)

            Dim Species_name As New VariableStructure
            Species_name.SetText("Species Name")
            Species_name.SetValue("fish.species_name")
            FilterComboBox.Items.Add(Species_name)

            Dim Released As New VariableStructure
            Released.SetText("Released")
            Released.SetValue("fish.released")
            FilterComboBox.Items.Add(Released)

            Dim Weight As New VariableStructure
            Weight.SetText("Weight")
            Weight.SetValue("fish.weight")
            FilterComboBox.Items.Add(Weight)

            Dim Length As New VariableStructure
            Length.SetText("Length")
            Length.SetValue("fish.length")
            FilterComboBox.Items.Add(Length)

            Dim Girth As New VariableStructure
            Girth.SetText("Girth")
            Girth.SetValue("fish.girth")
            FilterComboBox.Items.Add(Girth)

            Dim Predator As New VariableStructure
            Predator.SetText("Predator")
            ' The column value is spelled "preditor", and ManageConditionsCbo searches for that
            ' same spelling, so the two must change together.
            Predator.SetValue("fish.preditor")
            FilterComboBox.Items.Add(Predator)


        ElseIf Type = "TABFISH" Then
            Dim Trip_date As New VariableStructure
            Trip_date.SetText("Trip Date")
            Trip_date.SetValue("trip_date")
            FilterComboBox.Items.Add(Trip_date)

            ' The dock-side kept field list depends on the global CatchBy: Guide Name is left out
            ' for "By Lodge", and Group Name and Trip Name are offered only for "By Client" or "By
            ' Room".
            If CatchBy <> "By Lodge" Then
                Dim Guide_name As New VariableStructure
                Guide_name.SetText("Guide Name")
                Guide_name.SetValue("guide_name")
                FilterComboBox.Items.Add(Guide_name)
            End If

            If CatchBy = "By Client" Or CatchBy = "By Room" Then
                Dim Group_name As New VariableStructure
                Group_name.SetText("Group Name")
                Group_name.SetValue("client.group_name")
                FilterComboBox.Items.Add(Group_name)

                Dim Trip_Name As New VariableStructure
                Trip_Name.SetText("Trip Name")
                Trip_Name.SetValue("client.trip_name")
                FilterComboBox.Items.Add(Trip_Name)
            End If

            Dim Species_name As New VariableStructure
            Species_name.SetText("Species Name")
            Species_name.SetValue("tablet_fish.species_name")
            FilterComboBox.Items.Add(Species_name)

            Dim Location As New VariableStructure
            Location.SetText("Location")
            Location.SetValue("tablet_fish.location_name")
            FilterComboBox.Items.Add(Location)

            Dim Weight As New VariableStructure
            Weight.SetText("Weight/Pieces")
            Weight.SetValue("tablet_fish.weight")
            FilterComboBox.Items.Add(Weight)


        ElseIf Type = "TABREL" Then


            ' The released report uses unprefixed column values, unlike the table-qualified values
            ' of the other field sets.
            Dim Trip_date As New VariableStructure
            Trip_date.SetText("Trip Date")
            Trip_date.SetValue("trip_date")
            FilterComboBox.Items.Add(Trip_date)

            Dim Guide_name As New VariableStructure
            Guide_name.SetText("Guide Name")
            Guide_name.SetValue("guide_name")
            FilterComboBox.Items.Add(Guide_name)

            Dim Species_name As New VariableStructure
            Species_name.SetText("Species Name")
            Species_name.SetValue("species_name")
            FilterComboBox.Items.Add(Species_name)

            Dim Location As New VariableStructure
            Location.SetText("Location")
            Location.SetValue("location_name")
            FilterComboBox.Items.Add(Location)

            Dim Weight As New VariableStructure
            Weight.SetText("Total Weight")
            Weight.SetValue("total_weight")
            FilterComboBox.Items.Add(Weight)


        Else
            'Map
            Dim Species_name As New VariableStructure
            Species_name.SetText("Species Name")
            Species_name.SetValue("fish.species_name")
            FilterComboBox.Items.Add(Species_name)

            Dim Mammal_Species_name As New VariableStructure
            Mammal_Species_name.SetText("Mammal Species")
            Mammal_Species_name.SetValue("mammal.species_name")
            FilterComboBox.Items.Add(Mammal_Species_name)

            Dim Time As New VariableStructure
            Time.SetText("Date")
            Time.SetValue("fish.time")
            FilterComboBox.Items.Add(Time)

            Dim Released As New VariableStructure
            Released.SetText("Released")
            Released.SetValue("fish.released")
            FilterComboBox.Items.Add(Released)

            Dim Weight As New VariableStructure
            Weight.SetText("Weight")
            Weight.SetValue("fish.weight")
            FilterComboBox.Items.Add(Weight)

            Dim Length As New VariableStructure
            Length.SetText("Length")
            Length.SetValue("fish.length")
            FilterComboBox.Items.Add(Length)

            Dim Girth As New VariableStructure
            Girth.SetText("Girth")
            Girth.SetValue("fish.girth")
            FilterComboBox.Items.Add(Girth)

            Dim Predator As New VariableStructure
            Predator.SetText("Predator")
            Predator.SetValue("fish.preditor")
            FilterComboBox.Items.Add(Predator)

            Dim Mammal As New VariableStructure
            Mammal.SetText("Hide Mammal")
            ' The empty value gives the Hide rows an empty Tag, which the validation and add logic
            ' treat as needing no operator, value or condition.
            Mammal.SetValue("")
            FilterComboBox.Items.Add(Mammal)

            Dim Fish As New VariableStructure
            Fish.SetText("Hide Fish")
            Fish.SetValue("")
            FilterComboBox.Items.Add(Fish)


        End If

    End Sub

    ''' <summary>
    ''' Reconfigures the value inputs for the new field, saves the current condition index, then
    ''' rebuilds the condition combo, because the rebuild clears its items.
    ''' </summary>
    Private Sub FilterComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterComboBox.SelectedIndexChanged
        ManageReportFilters()
        'Manage CBO
        LastCondition = ConditionComboBox.SelectedIndex
        If m_Title = "Manage Map Filters" Then
            ManageMapConditionsCbo()
        Else
            ManageConditionsCbo("")
        End If
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        ReportLookup()
    End Sub

    ''' <summary>
    ''' Sets up the value inputs for the chosen field. List-backed fields get a disabled text box
    ''' filled only through Browse, date fields get the picker, Hide filters get no operator, and
    ''' all others get free text.
    ''' </summary>
    Private Sub ManageReportFilters()
        Dim FilterText As String = CType(FilterComboBox.SelectedItem, VariableStructure).ToString
        ' The old value is cleared so a value typed for one field is not carried over to another.
        ValueTextBox.Text = ""
        If FilterText = "Guide Name" Or FilterText = "Species Name" Or FilterText = "Released" Or FilterText = "Marked" Or FilterText = "Predator" Or FilterText = "Location" Or FilterText = "Group Name" Or FilterText = "Trip Name" Or FilterText = "Mammal Species" Then
            BrowseButton.Enabled = True
            ValueTextBox.Enabled = False
            ValueTextBox.Visible = True
            ValueDateTimePicker.Visible = False
            OperatorComboBox.Enabled = True
        ElseIf IsDate(CType(FilterComboBox.SelectedItem, VariableStructure)) Then
            BrowseButton.Enabled = False
            ValueTextBox.Visible = False
            ValueDateTimePicker.Visible = True
            ValueDateTimePicker.Value = Now
            ValueDateTimePicker.Enabled = True
            OperatorComboBox.Enabled = True
        ElseIf FilterText = "Hide Fish" Or FilterText = "Hide Mammal" Then
            BrowseButton.Enabled = False
            OperatorComboBox.Enabled = False
            ValueDateTimePicker.Enabled = False
            BrowseButton.Enabled = False
        Else
            BrowseButton.Enabled = False
            ValueTextBox.Visible = True
            ValueTextBox.Enabled = True
            ValueDateTimePicker.Visible = False
            OperatorComboBox.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' True only for the three date-type display texts: "Trip Date", "Trip Start Time" and "Date".
    ''' </summary>
    Private Function IsDate(ByVal VariableStructure As VariableStructure) As Boolean
        If VariableStructure.GetText = "Trip Date" Or VariableStructure.GetText = "Trip Start Time" Or VariableStructure.GetText = "Date" Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens a lookup dialog listing the values for the selected field, handing it ValueTextBox;
    ''' for these fields the text box is disabled, so the dialog is the only way a value reaches it.
    ''' </summary>
    Private Sub ReportLookup()

        Dim MyReportBroker As New ReportBroker
        Dim FilterVariable As VariableStructure = FilterComboBox.SelectedItem

        ' On a "Handheld" device the species list is fixed in code instead of being read through
        ' SpeciesBroker.
        If FilterVariable.GetText = "Species Name" And SelectedDevice = "Handheld" Then
            Dim ListOfSpecies() As String = {"Chinook", "Coho", "Chum", "Pink", "Sockeye", "Steelhead", "Halibut", "Lingcod", _
                                "Yelloweye", "Quillback", "Black", "Other"}

            Dim ReportLookupForm As New RecLookupForm("List of Species", "Species Name", ListOfSpecies, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Species Name" Then
            Dim SpeciesBroker As New SpeciesBroker
            Dim SpeciesList As List(Of Species) = SpeciesBroker.GetRecords(False, "")
            ' If the broker returns no species, this declares an array of upper bound -1, which is
            ' empty, so the dialog gets an empty list instead of failing.
            Dim ListOfSpecies(SpeciesList.Count() - 1) As String
            For i As Integer = 0 To SpeciesList.Count() - 1
                ListOfSpecies(i) = SpeciesList(i).SpeciesName
            Next
            Dim ReportLookupForm As New RecLookupForm("List of Species", "Species Name", ListOfSpecies, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Released" Then
            Dim ListOfReleased() As String = {"True", "False"}
            Dim ReportLookupForm As New RecLookupForm("Realeased Options", "Released Status", ListOfReleased, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Guide Name" Then
            Dim GuideBroker As New GuideBroker
            Dim GuideList As List(Of String) = GuideBroker.GetLookupRecords
            Dim ReportLookupForm As New RecLookupForm("List of Guides", "Guide Name", GuideList.ToArray, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Location" Then
            Dim LocationBroker As New LocationBroker
            Dim LocationList As List(Of String) = LocationBroker.GetLookupRecords
            Dim ReportLookupForm As New RecLookupForm("List of Locations", "Location Name", LocationList.ToArray, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Marked" Then
            Dim ListOfMarked() As String = {"Marked", "Unmarked", "Not Indicated"}
            Dim ReportLookupForm As New RecLookupForm("Marked Options", "Marked", ListOfMarked, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Predator" Then
            Dim ListOfPredators() As String = {"Seal", "Sea Lion", "Killer Whale", "Other"}
            Dim ReportLookupForm As New RecLookupForm("List of Predators", "Predator Name", ListOfPredators, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Group Name" Then
            Dim ClientBroker As New ClientBroker
            Dim ClientList As List(Of String) = ClientBroker.GetLookupRecords
            Dim ReportLookupForm As New RecLookupForm("List of Group Names", "Group Name", ClientList.ToArray, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Trip Name" Then
            Dim ClientBroker As New ClientBroker
            Dim TripList As List(Of String) = ClientBroker.GetTripLookupRecords
            Dim ReportLookupForm As New RecLookupForm("List of Trip Names", "Trip Name", TripList.ToArray, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        ElseIf FilterVariable.GetText = "Mammal Species" And SelectedDevice = "Handheld" Then
            Dim ListOfMammals() As String = {"Gray Whale", "Fin Whale", "Blue Whale", "Sperm Whale", "Leather Back Turtle", "Basking Shark", _
                                             "White Sided Dolphin", "Orca Whale", "Minke Whale", "Humpback Whale", "Harbour Porpoise", _
                                             "Dall's Porpoise", "California Sea Lion", "Steller Sea Lion"}

            Dim ReportLookupForm As New RecLookupForm("List of Species", "Species Name", ListOfMammals, ValueTextBox)
            ReportLookupForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the condition combo, offering OR only when the existing rows or the chosen field
    ''' allow it, and otherwise AND alone.
    ''' </summary>
    Private Sub ManageConditionsCbo(ByVal Type As String)
        ConditionComboBox.Items.Clear()
        If Type = "LOAD" Then
            ConditionComboBox.Items.Add("AND")
            ConditionComboBox.Items.Add("OR")
        Else
            Dim DataCheck As Boolean = False
            ' Scans each row's column Tag for any listed substring and stops at the first match.
            For i As Integer = 0 To FilterListView.Items.Count - 1
                Dim Item As ListViewItem
                Item = FilterListView.Items.Item(i)
                ' Matching is by substring, so "tablet_fish.weight" matches "weight" and
                ' total_weight is caught by "weight" as well. Date and guide columns are not in
                ' the list; for example, rows on "trip_date" and "tablet_trip.guide_name" alone
                ' leave DataCheck False.
                If Item.SubItems(1).Tag.ToString.IndexOf("species_name") <> -1 Or Item.SubItems(1).Tag.ToString.IndexOf("group_name") <> -1 _
                    Or Item.SubItems(1).Tag.ToString.IndexOf("trip_name") <> -1 Or Item.SubItems(1).Tag.ToString.IndexOf("location_name") <> -1 _
                    Or Item.SubItems(1).Tag.ToString.IndexOf("released") <> -1 Or Item.SubItems(1).Tag.ToString.IndexOf("marked") <> -1 _
                    Or Item.SubItems(1).Tag.ToString.IndexOf("weight") <> -1 Or Item.SubItems(1).Tag.ToString.IndexOf("length") <> -1 _
                    Or Item.SubItems(1).Tag.ToString.IndexOf("girth") <> -1 Or Item.SubItems(1).Tag.ToString.IndexOf("preditor") <> -1 _
                    Or Item.SubItems(1).Tag.ToString.IndexOf("total_weight") <> -1 Then
                    DataCheck = True
                    ' Setting the counter to the last index makes Next step past the limit, ending
                    ' the loop after this pass.
                    i = FilterListView.Items.Count - 1
                End If

            Next
            Try
                If DataCheck Then
                    ConditionComboBox.Items.Add("AND")
                    ConditionComboBox.Items.Add("OR")
                    ' Restores the saved choice; -1 leaves nothing selected.
                    ConditionComboBox.SelectedIndex = LastCondition
                Else
                    ' With no row match, OR is still offered when the chosen field is a date or
                    ' Guide Name. With no field selected this line throws, and the catch leaves
                    ' the combo empty.
                    If CType(FilterComboBox.SelectedItem, VariableStructure).GetText = "Trip Date" Or CType(FilterComboBox.SelectedItem, VariableStructure).GetText = "Trip Start Time" Or CType(FilterComboBox.SelectedItem, VariableStructure).GetText = "Guide Name" Then
                        ConditionComboBox.Items.Add("AND")
                        ConditionComboBox.Items.Add("OR")
                        ConditionComboBox.SelectedIndex = LastCondition
                    ElseIf FilterListView.Items.Count > 0 Then
                        ConditionComboBox.Items.Add("AND")
                        ConditionComboBox.SelectedIndex = 0
                        ' The saved index is reset so the forced AND is remembered at the next
                        ' rebuild.
                        LastCondition = 0
                    End If
                End If

            Catch ex As Exception
                LogException(ex.Message)
                Exit Sub
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The map always offers both AND and OR, whatever the rows hold.
    ''' </summary>
    Private Sub ManageMapConditionsCbo()
        ConditionComboBox.Items.Clear()
        ConditionComboBox.Items.Add("AND")
        ConditionComboBox.Items.Add("OR")
        ConditionComboBox.SelectedIndex = LastCondition

    End Sub

    ''' <summary>
    ''' Keeps the user's choice so the rebuild methods can restore it after clearing the items.
    ''' </summary>
    Private Sub ConditionComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConditionComboBox.SelectedIndexChanged
        LastCondition = ConditionComboBox.SelectedIndex
    End Sub
End Class
