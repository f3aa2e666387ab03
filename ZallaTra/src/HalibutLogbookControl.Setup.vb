' Sets up a halibut logbook entry control: it styles and fills the salmon, other-catch and
' biological-data grids from species lookups, fills the area, location and vessel-name dropdowns,
' and checks the entered trip fields before saving. The constructor builds the grids and loads the
' flesh-colour and trip-log records, and the Load handler then fills the dropdowns, clears the
' form and positions the log index. Grid rows are built from species filters assembled by
' GetSpeciesFilterOrderBy, and each species cell's Tag carries its Species object. The two
' sub-area/location dropdown pairs are tied together by control names ending in "" or "2", and
' they also clear biological-data rows that point at a sub area. IsValid marks each bad field pink
' and combines its result with the salmon, biological-data and catch validators.
Imports ZallaTra.ModuleConstants
Imports System.Text.RegularExpressions

Partial Public Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Matches zero to nine digits, so an empty string also passes. Callers test for blank
    ''' separately where a value is required. Nine digits always fit in an Integer, so CInt after a
    ''' match cannot overflow.
    ''' </summary>
    Private IntRegex As Regex = New Regex("^\d{0,9}$")
    ''' <summary>
    ''' 24-hour HH:MM with two-digit hours: "07:30" and "23:59" match, while "7:30" and "24:00" do
    ''' not.
    ''' </summary>
    Private TimeRegex As Regex = New Regex("^([0-1]\d|2[0-3]):[0-5]\d$")
    ''' <summary>
    ''' Position in m_TripVesselLogs. Load sets it to Count, one past the last stored log, so the
    ''' form starts on a new entry with only Previous enabled.
    ''' </summary>
    Dim m_LogIndex As Integer = 0
    Dim m_ErrorMessage As String = ""
    Dim m_RoundWtValue As Decimal = NullDec

    ''' <summary>
    ''' Matched against species_name, not species_code, when the salmon grid and the free-choice
    ''' other-catch row are filtered.
    ''' </summary>
    ReadOnly SalmonSpecies() As String = {"Coho undersized (less than 30cm)",
                             "Coho (greater than 30cm)",
                             "Chinook Undersized",
                             "Chinook Slot Size",
                             "Chinook > 77cm (over Slot Size)",
                             "Pink",
                             "Chum",
                             "Sockeye"}

    ''' <summary>
    ''' Matched against species_code for the fixed other-catch rows. The free-choice row excludes
    ''' them by both name and code.
    ''' </summary>
    ReadOnly OtherSpecies() As String = {"467",
                                         "614",
                                         "449",
                                         "424",
                                         "442",
                                         "426",
                                         "407",
                                         "402",
                                         "XKG",
                                         "SDF"}

    Sub New(ByVal HomePageForm As HomePageForm, ByVal Mainform As HalibutModuleControl)

        ' A single left-aligned, wrapping style is built here and applied to all three grids once
        ' InitializeComponent has created them.
        Dim StyleLeft As New DataGridViewCellStyle
        StyleLeft.Alignment = DataGridViewContentAlignment.MiddleLeft
        StyleLeft.BackColor = System.Drawing.Color.White
        StyleLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StyleLeft.ForeColor = System.Drawing.SystemColors.WindowText
        StyleLeft.SelectionBackColor = System.Drawing.Color.White
        StyleLeft.SelectionForeColor = System.Drawing.SystemColors.WindowText
        StyleLeft.WrapMode = DataGridViewTriState.[True]

        'styling for wrapping text
        InitializeComponent()

        SalmonDataGridView.ColumnHeadersDefaultCellStyle = StyleLeft
        SalmonDataGridView.DefaultCellStyle = StyleLeft

        ' The other grids get clones so that a later change to one grid's style does not alter the
        ' others. The salmon grid's header and cell styles share the original instance.
        OtherCatchDataGridView.ColumnHeadersDefaultCellStyle = StyleLeft.Clone()
        OtherCatchDataGridView.DefaultCellStyle = StyleLeft.Clone()

        BiologicalDataDataGridView.ColumnHeadersDefaultCellStyle = StyleLeft.Clone()
        BiologicalDataDataGridView.DefaultCellStyle = StyleLeft.Clone()

        ' The combo column shows SpeciesName and uses the Species object itself as its value, so
        ' cells can hold Species items directly.
        DirectCast(OtherCatchDataGridView.Columns(0), DataGridViewComboBoxColumn).DisplayMember = "SpeciesName"
        DirectCast(OtherCatchDataGridView.Columns(0), DataGridViewComboBoxColumn).ValueMember = "Self"

        PopulateSalmonCatch()
        PopulateOtherCatch()
        PopulateBiologicalData()

        Dim FleshColorBrk As FleshColorBroker = New FleshColorBroker()
        m_FleshColorList = FleshColorBrk.GetRecords()

        Dim TripVesselBroker As HalibutTripInfoBroker = New HalibutTripInfoBroker()
        m_TripVesselLogs = TripVesselBroker.GetRecords(True)


        ' Every child control is moved up by the success panel's height, so the form's layout is
        ' drawn without that panel's space.
        For i As Integer = 0 To Controls.Count - 1
            Controls(i).Location = New Point(Controls(i).Location.X, Controls(i).Location.Y - VesselSummaryInfoSuccessPanel.Height)
        Next

        m_HomePage = HomePageForm
        m_Mainform = Mainform

        If m_HomePage IsNot Nothing Then
            ' Removing before adding keeps the handler from being attached twice if the same home
            ' page is passed again. Disposed removes it again.
            RemoveHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
            AddHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
        End If

        HalibutQuotaLicenceCheckBox.Visible = False

    End Sub

    ''' <summary>
    ''' Prevents picking a fishing date later than today.
    ''' </summary>
    Private Sub SetupCalendar()
        DateFishedPicker.MaxDate = DateTime.Now.Date
    End Sub

    ''' <summary>
    ''' Appends one comparison per list entry to Filter and OrderBy, which are passed ByRef and
    ''' extended rather than replaced. With Op "=", terms join with OR; with any other Op, they join
    ''' with AND. For example, name mode with {"Pink","Chum"} and "=" gives Filter
    ''' `species.species_name = "Pink" OR species.species_name = "Chum" ` and OrderBy
    ''' `species.species_name &lt;&gt; "Pink", species.species_name &lt;&gt; "Chum"`. Each order key
    ''' is false only for its own species, so where false sorts first, rows come back in list order.
    ''' An empty list leaves both strings untouched.
    ''' </summary>
    Private Sub GetSpeciesFilterOrderBy(ByVal SpeciesList As List(Of String), ByVal Op As String, ByRef Filter As String, ByRef OrderBy As String, ByVal OrderByCode As Boolean)

        If OrderByCode Then
            For i = 0 To SpeciesList.Count - 1
                If Filter = "" Then
                    Filter = "species.species_code " & Op & " """ & SpeciesList(i) & """ "
                ElseIf Op = "=" Then
                    Filter = Filter & "OR species.species_code " & Op & " """ & SpeciesList(i) & """ "
                Else
                    Filter = Filter & "AND species.species_code " & Op & " """ & SpeciesList(i) & """ "
                End If

                If OrderBy = "" Then
                    OrderBy = "species.species_code <> """ & SpeciesList(i) & """"
                Else
                    OrderBy = OrderBy & ", species.species_code <> """ & SpeciesList(i) & """"
                End If
            Next
        Else
            For i = 0 To SpeciesList.Count - 1
                If Filter = "" Then
                    Filter = "species.species_name " & Op & " """ & SpeciesList(i) & """ "
                ElseIf Op = "=" Then
                    Filter = Filter & "OR species.species_name " & Op & " """ & SpeciesList(i) & """ "
                Else
                    Filter = Filter & "AND species.species_name " & Op & " """ & SpeciesList(i) & """ "
                End If

                If OrderBy = "" Then
                    OrderBy = "species.species_name <> """ & SpeciesList(i) & """"
                Else
                    OrderBy = OrderBy & ", species.species_name <> """ & SpeciesList(i) & """"
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds one read-only row per salmon species, in the order the broker returns them. The cell
    ''' shows the species' ToString and keeps the Species object in its Tag for later reads.
    ''' </summary>
    Private Sub PopulateSalmonCatch()

        Dim Filter As String = ""
        Dim OrderBy As String = ""

        GetSpeciesFilterOrderBy(SalmonSpecies.ToList(), "=", Filter, OrderBy, False)

        Dim SpeciesBrkr As SpeciesBroker = New SpeciesBroker
        Dim SalmonList As List(Of Species) = SpeciesBrkr.GetRecordsByModule("HALIBUTLOGBOOK", Filter, OrderBy)


        SalmonDataGridView.Rows.Clear()

        Dim DgRow As DataGridViewRow = Nothing
        For i As Integer = 0 To SalmonList.Count - 1
            SalmonDataGridView.Rows.Add()
            DgRow = SalmonDataGridView.Rows(SalmonDataGridView.RowCount - 1)

            DgRow.Cells(0).Value = SalmonList(i).ToString()
            DgRow.Cells(0).Tag = SalmonList(i)
            DgRow.Cells(0).ReadOnly = True
        Next

    End Sub

    Private Sub PopulateOtherCatch()

        ' Detached while rows are filled so the value writes below do not run the change handler.
        ' It is reattached at the end.
        RemoveHandler OtherCatchDataGridView.CellValueChanged, AddressOf OtherCatchDataGridView_CellValueChanged

        Dim Filter As String = ""
        Dim OrderBy As String = ""

        GetSpeciesFilterOrderBy(OtherSpecies.ToList(), "=", Filter, OrderBy, True)

        Dim SpeciesBrkr As SpeciesBroker = New SpeciesBroker
        Dim SpeciesList As List(Of Species) = SpeciesBrkr.GetRecordsByFilterOrder(Filter, OrderBy, False)

        OtherCatchDataGridView.Rows.Clear()

        Dim DgRow As DataGridViewRow = Nothing
        For i As Integer = 0 To SpeciesList.Count - 1
            OtherCatchDataGridView.Rows.Add()
            DgRow = OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1)

            DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).DisplayMember = "SpeciesName"
            DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).ValueMember = "Self"

            ' Each fixed row's combo holds exactly one item, its own species text, so the cell
            ' value must equal that item to display.
            DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items.Add(SpeciesList(i).ToString)
            DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
            DgRow.Cells(0).Value = SpeciesList(i).ToString

            If SpeciesList(i).SpeciesType.ToString() = "Shellfish" Then
                ' Shellfish are counted in pieces. The suffix is added to both the item and the
                ' value so they still match, for example "X" becoming "X (pcs)" in both.
                DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items(0) = DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items(0) & " (pcs)"
                DgRow.Cells(0).Value = (DgRow.Cells(0).Value.ToString + " (pcs)")
            End If

            ' The halibut-quota row has column 2 locked and the sublegal-lingcod row has column 1
            ' locked, so only the other count column can be entered for them.
            If SpeciesList(i).SpeciesName = HALIBUT_QUOTA_STRING Then
                DgRow.Cells(2).ReadOnly = True
            End If

            If SpeciesList(i).SpeciesName = SUBLEGAL_LINGCOD_STRING Then
                DgRow.Cells(1).ReadOnly = True
            End If

            DgRow.Cells(0).Tag = SpeciesList(i)
            DgRow.Cells(0).ReadOnly = True

        Next

        ' After the fixed rows, one extra row is added where the user picks any species not
        ' already listed.
        AddOtherSpeciesRow()
        ' Mono's grid starts editing the first row as it is added (EditOnEnter), before that row is
        ' filled and made read-only; committing that edit would blank its species.
        OtherCatchDataGridView.CancelEdit()

        AddHandler OtherCatchDataGridView.CellValueChanged, AddressOf OtherCatchDataGridView_CellValueChanged

    End Sub

    ''' <summary>
    ''' Builds the free-choice row's list from module species that are neither salmon nor fixed
    ''' other-catch species.
    ''' </summary>
    Private Sub AddOtherSpeciesRow()

        OtherCatchDataGridView.Rows.Add()
        Dim DgRow As DataGridViewRow = OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1)
        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).DisplayMember = "SpeciesName"
        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).ValueMember = "Self"

        Dim Species As List(Of String) = SalmonSpecies.ToList()
        Species.AddRange(OtherSpecies)
        Dim Filter As String = ""
        Dim OrderBy As String = ""
        ' The first call excludes every listed string by name. The second call then appends `AND
        ' species.species_code <> ...` terms for OtherSpecies, since Filter is already non-empty.
        GetSpeciesFilterOrderBy(Species, "<>", Filter, OrderBy, False)
        GetSpeciesFilterOrderBy(OtherSpecies.ToList(), "<>", Filter, OrderBy, True)

        Dim SpeciesBrkr As SpeciesBroker = New SpeciesBroker
        Dim OtherSpeciesList As List(Of Species) = SpeciesBrkr.GetRecordsByModule("HALIBUTLOGBOOK", Filter, OrderBy)

        ' A blank Species is placed first so the row can be left without a species.
        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items.Add(New Species)
        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items.AddRange(OtherSpeciesList.ToArray())
    End Sub

    ''' <summary>
    ''' Writes the given text into the species cell of the last row, which PopulateOtherCatch leaves
    ''' as the free-choice row.
    ''' </summary>
    Private Sub SelectOtherSpecies(ByVal Species As String)
        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(0).Value = Species
    End Sub

    Private Sub PopulateBiologicalData()
        BiologicalDataDataGridView.Rows.Clear()
        ' The range 0 To 0 runs once, so the grid starts with a single blank biological-data row.
        For i = 0 To 0
            AddBiologicalDataRow(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Each biological-data row offers every module species, since the empty filter and order are
    ''' passed, with a blank entry first. When a species is given, the cell is fixed to it and
    ''' locked.
    ''' </summary>
    Private Sub AddBiologicalDataRow(ByVal Species As Species)

        Dim SpeciesBrkr As SpeciesBroker = New SpeciesBroker

        Dim OtherSpeciesList As List(Of Species) = SpeciesBrkr.GetRecordsByModule("HALIBUTLOGBOOK", "", "")
        BiologicalDataDataGridView.Rows.Add()

        Dim DgRow As DataGridViewRow = Nothing
        DgRow = BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1)

        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items.Add(New Species)
        DirectCast(DgRow.Cells(0), DataGridViewComboBoxCell).Items.AddRange(OtherSpeciesList.ToArray())


        If Species IsNot Nothing Then
            DgRow.Cells(0).Tag = Species
            DgRow.Cells(0).Value = Species
            DgRow.Cells(0).ReadOnly = True
        End If
        ' Mono's grid starts editing its current cell as a row is added (EditOnEnter); committing
        ' that stale edit later would blank the cell.
        BiologicalDataDataGridView.CancelEdit()

    End Sub

    'Area dropdown
    Private Sub PopulateAreaCB(ByVal CreelSubAreaCB As ComboBox)

        Dim MyAreaBroker As AreaBroker = New AreaBroker()
        Dim MyArea = MyAreaBroker.GetRecordsExcludeAll()

        Dim AllArea As New Area
        AllArea.SubArea = "All"

        CreelSubAreaCB.Items.Clear()
        CreelSubAreaCB.Items.Add(AllArea)
        CreelSubAreaCB.Items.AddRange(MyArea.ToArray())
        CreelSubAreaCB.SelectedItem = AllArea

    End Sub

    'Location dropdown
    Private Sub PopulateLocationCB(ByVal Area As Area, ByVal FishingLocationCB As ComboBox)

        Dim MyLocationBroker As LocationBroker = New LocationBroker()
        Dim MyLocation As List(Of Location) = Nothing

        If Area Is Nothing Then
            MyLocation = MyLocationBroker.GetRecordsExcludeSubAreaWithAll(NullInt)
        Else
            MyLocation = MyLocationBroker.GetRecords(Area.StatArea, Area.SubArea)
        End If

        FishingLocationCB.Items.Clear()
        FishingLocationCB.Text = ""
        FishingLocationCB.Items.AddRange(MyLocation.ToArray())

    End Sub

    'Name dropdown
    Private Sub PopulateNameCB()

        Dim VesselInfoBrkr As VesselInfoBroker = New VesselInfoBroker()
        Dim VesselInfoList As List(Of VesselInfo) = VesselInfoBrkr.GetActiveRecords()

        NameCombobox.Items.Clear()
        NameCombobox.Items.AddRange(VesselInfoList.ToArray())

    End Sub

    ''' <summary>
    ''' Undoes the subscription made in the constructor so the home page does not keep calling into
    ''' a disposed control.
    ''' </summary>
    Private Sub HalibutLogbookControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        'Remove the handlers
        If m_HomePage IsNot Nothing Then
            RemoveHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
        End If
    End Sub

    Private Sub HalibutLogbookControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The loop builds names from the index: i = 1 gives "CreelSubAreaComboBox" and
        ' "FishingLocationComboBox", and i = 2 gives "CreelSubArea2ComboBox" and
        ' "FishingLocation2ComboBox". Panel1.Controls looks each one up by name.
        For i As Integer = 1 To 2
            PopulateAreaCB(Me.Panel1.Controls("CreelSubArea" & IIf(i = 1, "", i) & "ComboBox"))
            PopulateLocationCB(Nothing, Me.Panel1.Controls("FishingLocation" & IIf(i = 1, "", i) & "ComboBox"))
        Next

        PopulateNameCB()

        SetupCalendar()

        ClearForm(True, True)
        VesselSaveToolStripButton.Enabled = False

        GuidedYesRadioButton.TabStop = True
        GuidedNoRadioButton.TabStop = True
        InterviewedYesRadioButton.TabStop = True
        InterviewedNoRadioButton.TabStop = True


        ' The checkbox is hidden by the constructor but checked here, so IsValid always requires a
        ' vessel name.
        HalibutQuotaLicenceCheckBox.Checked = True

        ' When earlier logs exist, the index sits one past the last, so Previous can step back
        ' into them. Next stays disabled because there is nothing after a new entry.
        If m_TripVesselLogs IsNot Nothing AndAlso m_TripVesselLogs.Count > 0 Then
            m_HalibutTripInfo = Nothing
            m_LogIndex = m_TripVesselLogs.Count
            PreviousLogToolStripButton.Enabled = True
            NextLogToolStripButton.Enabled = False
        Else
            m_HalibutTripInfo = Nothing
            m_LogIndex = 0
            PreviousLogToolStripButton.Enabled = False
            NextLogToolStripButton.Enabled = False
        End If

    End Sub

    Private Sub CreelSubAreaCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreelSubAreaComboBox.SelectedIndexChanged, CreelSubArea2ComboBox.SelectedIndexChanged

        Dim CreelSubArea As ComboBox = DirectCast(sender, ComboBox)
        ' Strips the fixed parts of the sender's name to get "" or "2", which then locates the
        ' matching location box, as in "FishingLocation2ComboBox".
        Dim Index As String = CreelSubArea.Name.Replace("CreelSubArea", "").Replace("ComboBox", "")
        Dim FishingLocation As ComboBox = Panel1.Controls("FishingLocation" & Index & "ComboBox")

        Dim MyArea As Area = Nothing
        If CreelSubArea.SelectedItem IsNot Nothing AndAlso CreelSubArea.Text.Trim <> "All" Then
            MyArea = DirectCast(CreelSubArea.SelectedItem, Area)
        End If

        ' Choosing "All" withdraws the real sub area. Biological-data rows whose column 1 holds
        ' this box's number ("1" for the first box, "2" for the second) are blanked so they no
        ' longer point at it.
        If CreelSubArea.SelectedItem IsNot Nothing AndAlso CreelSubArea.Text.Trim = "All" Then
            If CreelSubArea Is CreelSubAreaComboBox Then
                For i As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "1" Then
                        BiologicalDataDataGridView.Rows(i).Cells(1).Value = ""
                    End If
                Next
            ElseIf CreelSubArea Is CreelSubArea2ComboBox Then
                For i As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(i).Cells(1).Value = ""
                    End If
                Next
            End If
        End If

        ' MyArea stays Nothing for "All" or no selection, which gives the unfiltered location
        ' list.
        PopulateLocationCB(MyArea, FishingLocation)

    End Sub

    Private Sub FishingLocationCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FishingLocationComboBox.SelectedIndexChanged, FishingLocation2ComboBox.SelectedIndexChanged
        Dim FishingLocation As ComboBox = DirectCast(sender, ComboBox)
        Dim Index As String = FishingLocation.Name.Replace("FishingLocation", "").Replace("ComboBox", "")
        Dim CreelSubArea As ComboBox = Panel1.Controls("CreelSubArea" & Index & "ComboBox")

        ' Copies the chosen location's stat area and sub area into a new Area and offers it as the
        ' sub-area box's selection, so picking a location can set the area.
        If FishingLocation.SelectedItem IsNot Nothing AndAlso FishingLocation.Text.Trim <> "" Then
            Dim Location As String = DirectCast(FishingLocation.SelectedItem, Location).LocationName
            Dim Area As New Area()
            Area.StatArea = DirectCast(FishingLocation.SelectedItem, Location).StatArea
            Area.SubArea = DirectCast(FishingLocation.SelectedItem, Location).SubArea
            CreelSubArea.SelectedItem = Area
            FishingLocation.SelectedItem = Location
        End If

    End Sub

    Private Sub CreelSubAreaCombobox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreelSubAreaComboBox.TextChanged, CreelSubArea2ComboBox.TextChanged

        'Some kind of resetting that needs to go on here.
        Dim CreelSubArea As ComboBox = DirectCast(sender, ComboBox)

        ' A blanked sub-area box clears the biological-data references to it, the same way
        ' choosing "All" does.
        If CreelSubArea.Text.Trim = "" AndAlso CreelSubArea Is CreelSubAreaComboBox Then
            For i As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "1" Then
                    BiologicalDataDataGridView.Rows(i).Cells(1).Value = ""
                End If
            Next
        ElseIf CreelSubArea.Text.Trim = "" AndAlso CreelSubArea Is CreelSubArea2ComboBox Then
            For i As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                If BiologicalDataDataGridView.Rows(i).Cells(1).Value = "2" Then
                    BiologicalDataDataGridView.Rows(i).Cells(1).Value = ""
                End If
            Next
        End If

    End Sub

    Private Function IsValid() As Boolean

        Dim Result As Boolean = True
        ' Left at the default Color value. It is assigned to fields that pass so their earlier
        ' pink highlight is removed.
        Dim ResetVal As Color
        Me.VesselSummaryInfoFailureLabel.Text = ""
        m_ErrorMessage = ""

        If NameCombobox.SelectedItem Is Nothing And HalibutQuotaLicenceCheckBox.Checked Then
            NameCombobox.BackColor = Color.Pink
            Result = False
        Else
            NameCombobox.BackColor = ResetVal
        End If

        If OperatorsNameTextbox.Text.Trim = "" Then
            OperatorsNameTextbox.BackColor = Color.Pink
            Result = False
        Else
            OperatorsNameTextbox.BackColor = ResetVal
        End If

        ' Licence category and number are required only when GetHalibutCount(False, True) reports
        ' halibut entered.
        If GetHalibutCount(False, True) > 0 AndAlso LicenceCategoryTextbox.Text.Trim = "" Then
            LicenceCategoryTextbox.BackColor = Color.Pink
            Result = False
        Else
            LicenceCategoryTextbox.BackColor = ResetVal
        End If

        If GetHalibutCount(False, True) > 0 AndAlso LicenceNumberTextbox.Text.Trim = "" Then
            LicenceNumberTextbox.BackColor = Color.Pink
            Result = False
            Me.VesselSummaryInfoFailureLabel.Text = "You need a halibut licence to enter Halibut Quota information."
        ElseIf LicenceNumberTextbox.Text.Trim = "" OrElse IntRegex.IsMatch(LicenceNumberTextbox.Text.Trim) Then
            LicenceNumberTextbox.BackColor = ResetVal
        Else
            LicenceNumberTextbox.BackColor = Color.Pink
            Result = False
            Me.VesselSummaryInfoFailureLabel.Text = "You need a halibut licence to enter Halibut Quota information."
        End If

        If LicenceYearTextbox.Text.Trim <> "" AndAlso Not IntRegex.IsMatch(LicenceYearTextbox.Text.Trim) Then
            LicenceYearTextbox.BackColor = Color.Pink
            Result = False
        ElseIf LicenceYearTextbox.Text.Trim = "" OrElse (CInt(LicenceYearTextbox.Text.Trim) >= 999 AndAlso CInt(LicenceYearTextbox.Text.Trim) <= 9999) Then
            LicenceYearTextbox.BackColor = ResetVal
        Else
            LicenceYearTextbox.BackColor = Color.Pink
            Result = False
        End If


        If Not InterviewedYesRadioButton.Checked AndAlso Not InterviewedNoRadioButton.Checked Then
            InterviewedYesRadioButton.BackColor = Color.Pink
            InterviewedNoRadioButton.BackColor = Color.Pink
            Result = False
        Else
            InterviewedYesRadioButton.BackColor = ResetVal
            InterviewedNoRadioButton.BackColor = ResetVal
        End If

        If Not TimeRegex.IsMatch(GearStartTextbox.Text.Trim()) Then
            GearStartTextbox.BackColor = Color.Pink
            Result = False
        Else
            GearStartTextbox.BackColor = ResetVal
        End If

        If Not TimeRegex.IsMatch(GearEndTextbox.Text.Trim()) Then
            GearEndTextbox.BackColor = Color.Pink
            Result = False
        Else
            GearEndTextbox.BackColor = ResetVal
        End If

        ' OrElse stops at the first failing test, so CInt never sees blank or non-digit text. The
        ' accepted range is 1 to 99 anglers.
        If NumberAnglersTextbox.Text.Trim = "" OrElse Not IntRegex.IsMatch(NumberAnglersTextbox.Text.Trim) OrElse CInt(NumberAnglersTextbox.Text.Trim) < 1 OrElse CInt(NumberAnglersTextbox.Text.Trim) > 99 Then
            NumberAnglersTextbox.BackColor = Color.Pink
            Result = False
        Else
            NumberAnglersTextbox.BackColor = ResetVal
        End If

        If Not GuidedYesRadioButton.Checked AndAlso Not GuidedNoRadioButton.Checked Then
            GuidedYesRadioButton.BackColor = Color.Pink
            GuidedNoRadioButton.BackColor = Color.Pink
            Result = False
        Else
            GuidedYesRadioButton.BackColor = ResetVal
            GuidedNoRadioButton.BackColor = ResetVal
        End If

        If CreelSubAreaComboBox.SelectedItem Is Nothing Then
            CreelSubAreaComboBox.BackColor = Color.Pink
            Result = False
        ElseIf DirectCast(CreelSubAreaComboBox.SelectedItem, Area).SubArea.Trim <> CreelSubAreaComboBox.Text.Trim() Then
            CreelSubAreaComboBox.BackColor = Color.Pink
            Result = False
        ElseIf CreelSubAreaComboBox.Text = "All" Then
            CreelSubAreaComboBox.BackColor = Color.Pink
            Result = False
        Else
            CreelSubAreaComboBox.BackColor = Color.White
        End If

        ' The generic message is used only when nothing earlier set a more specific one.
        If Result = False AndAlso m_ErrorMessage = "" Then
            m_ErrorMessage = "There is an error with the required fields."
        End If

        ' And, unlike AndAlso, evaluates all three validators even when Result is already False,
        ' so each one still marks its own bad cells.
        Result = Result And SalmonIsValid() And BioDataIsValid() And CatchIsValid()

        ' An earlier licence message already in the label is kept instead of being replaced by the
        ' general error.
        If Result = False And VesselSummaryInfoFailureLabel.Text = "" Then

            Me.VesselSummaryInfoFailureLabel.Text = m_ErrorMessage
        End If


        Return Result

    End Function

End Class
