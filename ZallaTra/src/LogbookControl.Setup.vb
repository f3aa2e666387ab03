' Sets up the logbook entry control. The constructor styles the three catch grids, fills them with
' species rows fetched through SpeciesBroker, loads the trip vessel logs and moves every child
' control up by the success panel's height. GetSpeciesFilterOrderBy builds the filter and order-by
' strings that each populate method passes to the broker. Each populate method also stores its
' first filter and ordering in FilterByDict and OrderByDict under a fixed key, and
' PopulateTargetSpeciesCB passes those dictionaries to the broker, so it must run after the
' constructor's populate calls. Load then fills both sets of area combo boxes, resets the form and
' sets the log index used for previous/next navigation.
Imports Microsoft.Office.Interop
Imports SQLite
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Matches zero to nine digits with no sign or separators, so "123456789" passes and
    ''' "1234567890" fails.
    ''' </summary>
    Dim IntRegex As New Regex("^\d{0,9}$")
    ''' <summary>
    ''' Matches 24-hour HH:MM from 00:00 to 23:59: "23:59" passes, while "24:00" and "7:30" fail
    ''' because the hour needs two digits no higher than 23.
    ''' </summary>
    Dim TimeRegex As New Regex("^([0-1]\d|2[0-3]):[0-5]\d$")
    ''' <summary>
    ''' Matches one to seven integer digits with an optional point and up to two decimals, so
    ''' "1234567.89" and "12." pass but ".5" and "12.345" fail.
    ''' </summary>
    Dim DecRegex As New Regex("^[0-9]{1,7}(\.[0-9]{0,2})?$")

    ''' <summary>
    ''' Load sets this to the log count when trip logs exist, which is one past the last index, and
    ''' enables only the Previous button.
    ''' </summary>
    Private m_LogIndex As Integer = 0
    Private m_RoundWtValue As Decimal = NullDec

    ''' <summary>
    ''' Grids are populated here, before Load runs PopulateTargetSpeciesCB, so the filter and order
    ''' dictionaries are already filled when that method reads them.
    ''' </summary>
    Public Sub New(ByVal HomePageForm As HomePageForm, ByVal Mainform As HalibutModuleControl)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim CellStyle As New DataGridViewCellStyle
        CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        CellStyle.BackColor = Color.White
        CellStyle.Font = New Font("Microsoft Sans Serif", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        CellStyle.ForeColor = SystemColors.WindowText
        ' Selection colours equal the normal colours, so selected cells look the same as
        ' unselected ones.
        CellStyle.SelectionBackColor = Color.White
        CellStyle.SelectionForeColor = SystemColors.WindowText
        CellStyle.WrapMode = DataGridViewTriState.True
        SalmonDataGridView.ColumnHeadersDefaultCellStyle = CellStyle
        SalmonDataGridView.DefaultCellStyle = CellStyle
        OtherCatchDataGridView.ColumnHeadersDefaultCellStyle = CellStyle.Clone
        OtherCatchDataGridView.DefaultCellStyle = CellStyle.Clone
        BiologicalDataDataGridView.ColumnHeadersDefaultCellStyle = CellStyle.Clone
        BiologicalDataDataGridView.DefaultCellStyle = CellStyle.Clone
        ' The column shows each item's SpeciesName and uses its Self member as the value; the
        ' per-cell settings made later repeat this.
        DirectCast(OtherCatchDataGridView.Columns(0), DataGridViewComboBoxColumn).DisplayMember = "SpeciesName"
        DirectCast(OtherCatchDataGridView.Columns(0), DataGridViewComboBoxColumn).ValueMember = "Self"
        PopulateSalmonCatch()
        PopulateOtherCatch()
        PopulateBiologicalData()
        Dim FleshColorBroker = New FleshColorBroker
        m_FleshColorList = FleshColorBroker.GetRecords()

        '' Get the halibut log records on trip
        Dim HalibutLogBroker As New HalibutTripInfoBroker
        m_TripVesselLogs = HalibutLogBroker.GetRecords(False)

        Dim ControlIndex As Integer
        ' Each control is moved up by the panel height; for example, a control at Y=120 with a
        ' 40-pixel panel ends up at Y=80.
        For ControlIndex = 0 To Me.Controls.Count - 1 Step 1
            Dim ControlObject As Control = Me.Controls(ControlIndex)
            ControlObject.Location = New System.Drawing.Point(Me.Controls(ControlIndex).Location.X, Me.Controls(ControlIndex).Location.Y - LogbookSummaryInfoSuccessPanel.Height)
        Next

        m_HomePage = HomePageForm
        m_Mainform = Mainform
        If Not m_HomePage Is Nothing Then
            ' Removing the handler before adding it keeps FormExit subscribed once, so it runs
            ' once per event even if the subscription is repeated.
            RemoveHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
            AddHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
        End If
        AddHandler PageNumberTextBox.KeyPress, AddressOf OnlyDigits
    End Sub

    Private Sub SetupCalendar()
        ' Limits the picker to today, so no future fishing date can be chosen.
        DateFishedPicker.MaxDate = Date.Now.Date()
    End Sub

    ''' <summary>
    ''' Filter and OrderBy are ByRef and are only appended to, so a caller can call this twice to
    ''' extend the same strings. With Op "=" the terms are joined by OR and with any other Op by
    ''' AND. For the list {"A","B"}, "=" and codes, the filter becomes species.species_code = "A" OR
    ''' species.species_code = "B".
    ''' </summary>
    Private Sub GetSpeciesFilterOrderBy(ByVal SpeciesList As List(Of String), ByVal Op As String, ByRef Filter As String, ByRef OrderBy As String, ByVal OrderByCode As Boolean)
        Dim Index As Integer
        ' OrderByCode picks between the species_code and species_name columns; the two loops are
        ' otherwise identical.
        If OrderByCode = True Then
            For Index = 0 To SpeciesList.Count - 1 Step 1
                ' The first term has no connector, and every later term is prefixed with OR or
                ' AND.
                If Filter = "" Then
                    Filter = "species.species_code " & Op & " """ & SpeciesList(Index) & """ "
                Else
                    If Op = "=" Then
                        Filter = Filter & "OR species.species_code " & Op & " """ & SpeciesList(Index) & """ "
                    Else
                        Filter = Filter & "AND species.species_code " & Op & " """ & SpeciesList(Index) & """ "
                    End If
                End If
                ' Each "<>" term is 0 for a matching row and 1 otherwise, so an ascending sort
                ' puts rows that match the list first, in list order.
                If OrderBy = "" Then
                    OrderBy = "species.species_code <> """ & SpeciesList(Index) & """"
                Else
                    OrderBy = OrderBy & ", species.species_code <> """ & SpeciesList(Index) & """"
                End If
            Next
        Else
            For Index = 0 To SpeciesList.Count - 1 Step 1
                If Filter = "" Then
                    Filter = "species.species_name " & Op & " """ & SpeciesList(Index) & """ "
                Else
                    If Op = "=" Then
                        Filter = Filter & "OR species.species_name " & Op & " """ & SpeciesList(Index) & """ "
                    Else
                        Filter = Filter & "AND species.species_name " & Op & " """ & SpeciesList(Index) & """ "
                    End If
                End If
                If OrderBy = "" Then
                    OrderBy = "species.species_name <> """ & SpeciesList(Index) & """"
                Else
                    OrderBy = OrderBy & ", species.species_name <> """ & SpeciesList(Index) & """"
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Salmon rows are chosen by species name, one read-only row per species in the order given by
    ''' the list. The cell shows ToString and its Tag keeps the Species object.
    ''' </summary>
    Private Sub PopulateSalmonCatch()
        Dim Filter As String = ""
        Dim OrderBy As String = ""
        Dim SalmonSpeciesList As List(Of String) = SalmonSpecies.ToList()
        Me.GetSpeciesFilterOrderBy(SalmonSpeciesList, "=", Filter, OrderBy, False)

        Dim Row As DataGridViewRow = Nothing
        Dim Index As Integer
        Dim SpeciesBroker As New SpeciesBroker
        Dim SpeciesList As List(Of Species) = SpeciesBroker.GetRecordsByModule("PAPERLOGBOOK", Filter, OrderBy)
        ' Only the first filter and ordering stored under this key are kept, so repopulating never
        ' replaces them.
        If FilterByDict.ContainsKey("SalmonCatchList") = False Then
            FilterByDict.Add("SalmonCatchList", Filter)
        End If
        If OrderByDict.ContainsKey("SalmonCatchList") = False Then
            OrderByDict.Add("SalmonCatchList", OrderBy)
        End If
        ' Clearing first stops a repopulate from duplicating rows.
        SalmonDataGridView.Rows.Clear()
        For Index = 0 To SpeciesList.Count - 1
            SalmonDataGridView.Rows.Add()
            Row = SalmonDataGridView.Rows(SalmonDataGridView.RowCount - 1)
            Row.Cells(0).Value = SpeciesList(Index).ToString()
            Row.Cells(0).Tag = SpeciesList(Index)
            Row.Cells(0).ReadOnly = True
        Next
    End Sub

    Private Sub PopulateOtherCatch()
        ' The handler is removed while the grid is filled by code, so setting cell values does not
        ' fire CellValueChanged. It is added back at the end.
        RemoveHandler OtherCatchDataGridView.CellValueChanged, AddressOf OtherCatchDataGridView_CellValueChanged
        Dim DefaultFilter As String = ""
        Dim DefaultOrderBy As String = ""
        Dim DefaultSpeciesList As List(Of String) = OtherSpeciesCodes.ToList()
        Me.GetSpeciesFilterOrderBy(DefaultSpeciesList, "=", DefaultFilter, DefaultOrderBy, True)
        Dim Row As DataGridViewRow = Nothing
        Dim Index As Integer
        Dim SpeciesBroker As New SpeciesBroker
        ' Default other-catch rows are matched by species code rather than by name.
        Dim SpeciesList As List(Of Species) = SpeciesBroker.GetRecordsByFilterOrder(DefaultFilter, DefaultOrderBy, True)
        If FilterByDict.ContainsKey("OtherCatchDefaultList") = False Then
            FilterByDict.Add("OtherCatchDefaultList", DefaultFilter)
        End If
        If OrderByDict.ContainsKey("OtherCatchDefaultList") = False Then
            OrderByDict.Add("OtherCatchDefaultList", DefaultOrderBy)
        End If
        OtherCatchDataGridView.Rows.Clear()
        For Index = 0 To SpeciesList.Count - 1
            OtherCatchDataGridView.Rows.Add()
            Row = OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1)
            DirectCast(Row.Cells(0), DataGridViewComboBoxCell).DisplayMember = "SpeciesName"
            DirectCast(Row.Cells(0), DataGridViewComboBoxCell).ValueMember = "Self"
            ' Each fixed row's combo holds only its own species name, so the cell value always
            ' matches its single item.
            DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items.Add(SpeciesList(Index).ToString())
            DirectCast(Row.Cells(0), DataGridViewComboBoxCell).FlatStyle = FlatStyle.Flat
            Row.Cells(0).Value = SpeciesList(Index).ToString()
            ' For shellfish, " (pcs)" is added to both the item and the value so that they stay
            ' equal; for example, "X" becomes "X (pcs)" in both places.
            If SpeciesList(Index).SpeciesType.ToString() = "Shellfish" Then
                DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items(0) = DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items(0) & " (pcs)"
                Row.Cells(0).Value = Row.Cells(0).Value.ToString() & " (pcs)"
            End If
            ' The sublegal lingcod row gets a read-only second column.
            If SpeciesList(Index).SpeciesName = SUBLEGAL_LINGCOD_STRING Then
                Row.Cells(1).ReadOnly = True
            End If
            Row.Cells(0).Tag = SpeciesList(Index)
            Row.Cells(0).ReadOnly = True
        Next
        ' A blank editable row follows the fixed rows so that another species can be picked.
        Me.AddOtherSpeciesRow()
        ' Mono's grid starts editing the first row as it is added (EditOnEnter), before that row is
        ' filled and made read-only; committing that edit would blank its species.
        OtherCatchDataGridView.CancelEdit()
        AddHandler OtherCatchDataGridView.CellValueChanged, AddressOf OtherCatchDataGridView_CellValueChanged
    End Sub

    ''' <summary>
    ''' Builds the dropdown for the last other-catch row. It excludes the salmon codes and default
    ''' other codes, except the halibut code, which stays selectable. It also excludes, by name,
    ''' every species that shares the chinook code but is not named "Chinook", plus
    ''' HALIBUT_REC_STRING.
    ''' </summary>
    Private Sub AddOtherSpeciesRow()
        OtherCatchDataGridView.Rows.Add()
        Dim Row As DataGridViewRow = OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1)
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).DisplayMember = "SpeciesName"
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).ValueMember = "Self"

        Dim SpeciesBroker As SpeciesBroker

        Dim ChinookCodeSpeciesList As List(Of Species)
        Dim Filter As String = ""
        Dim OrderBy As String = ""
        Dim ExcludedSpeciesCodes As List(Of String) = SalmonCodes.ToList()
        Dim ChinookGroupList As New List(Of String)
        ExcludedSpeciesCodes.AddRange(OtherSpeciesCodes)
        Dim Index As Integer
        ' Only the first occurrence of the halibut code is removed; Exit For stops the loop right
        ' after RemoveAt, so the shifted indexes are never visited.
        For Index = 0 To ExcludedSpeciesCodes.Count - 1 Step 1
            If ExcludedSpeciesCodes.Item(Index) = HALIBUT_SPECIES_CODE Then
                ExcludedSpeciesCodes.RemoveAt(Index)
                Exit For
            End If
        Next
        Me.GetSpeciesFilterOrderBy(ExcludedSpeciesCodes, "<>", Filter, OrderBy, True)

        SpeciesBroker = New SpeciesBroker
        ChinookCodeSpeciesList = SpeciesBroker.GetRecordsByModuleAndCode("PAPERLOGBOOK", CHINOOK_SPECIES_CODE, "", "")
        Dim Species As Species
        For Each Species In ChinookCodeSpeciesList
            If Not Species.SpeciesName = "Chinook" Then
                ChinookGroupList.Add(Species.SpeciesName)
            End If
        Next
        ChinookGroupList.Add(HALIBUT_REC_STRING)
        ' Filter already holds the code terms here, so the name terms are appended with AND, which
        ' excludes both the codes and the names.
        Me.GetSpeciesFilterOrderBy(ChinookGroupList.ToList(), "<>", Filter, OrderBy, False)

        Dim SpeciesList As List(Of Species) = SpeciesBroker.GetRecordsByModule("PAPERLOGBOOK", Filter, OrderBy)
        If FilterByDict.ContainsKey("OtherCatchDropdownList") = False Then
            FilterByDict.Add("OtherCatchDropdownList", Filter)
        End If
        If OrderByDict.ContainsKey("OtherCatchDropdownList") = False Then
            OrderByDict.Add("OtherCatchDropdownList", OrderBy)
        End If
        'populating blank for OtherCatchDgv last row
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items.Add(New Species())
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items.AddRange(SpeciesList.ToArray())
    End Sub

    Private Sub SelectOtherSpecies(ByVal Species As String)
        ' Writes to the last row, which is the blank row that AddOtherSpeciesRow adds.
        OtherCatchDataGridView.Rows(OtherCatchDataGridView.RowCount - 1).Cells(0).Value = Species
    End Sub

    Private Sub PopulateBiologicalData()
        Dim ItemIndex As Integer
        BiologicalDataDataGridView.Rows.Clear()
        ' The loop runs exactly once, leaving one blank biological data row.
        For ItemIndex = 0 To 0 Step 1
            Me.AddBiologicalDataRow(Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Every row's combo gets a blank Species followed by all PAPERLOGBOOK species, unfiltered.
    ''' Passing a Species selects it and locks the row; passing Nothing leaves the row editable.
    ''' </summary>
    Private Sub AddBiologicalDataRow(ByVal Species As Species)
        Dim SpeciesBroker As New SpeciesBroker
        Dim SpeciesList As List(Of Species) = Nothing
        Dim Row As DataGridViewRow = Nothing
        SpeciesList = SpeciesBroker.GetRecordsByModule("PAPERLOGBOOK", "", "")
        BiologicalDataDataGridView.Rows.Add()
        Row = Nothing
        Row = BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1)
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items.Add(New Species()) 'blank entry not popup dropdown
        DirectCast(Row.Cells(0), DataGridViewComboBoxCell).Items.AddRange(SpeciesList.ToArray())
        If Species Is Nothing = False Then
            Row.Cells(0).Tag = Species
            Row.Cells(0).Value = Species
            Row.Cells(0).ReadOnly = True
        End If
        ' Mono's grid starts editing its current cell as a row is added (EditOnEnter); committing
        ' that stale edit later would blank the cell.
        BiologicalDataDataGridView.CancelEdit()
    End Sub

    Private Sub PopulateAreaCB(ByVal CreelAreaCB As ComboBox)
        Dim AreaBroker As New AreaBroker
        Dim StatAreasList As List(Of String) = AreaBroker.GetStatAreaRecords()
        CreelAreaCB.Items.Clear()
        ' "All" is put first and selected, ahead of the stat areas returned by the broker.
        CreelAreaCB.Items.Add("All")
        CreelAreaCB.Items.AddRange(StatAreasList.ToArray())
        CreelAreaCB.SelectedItem = "All"
    End Sub

    Private Sub PopulateTargetSpeciesCB()
        Dim SpeciesBroker As New SpeciesBroker
        ' The broker receives the filters and orderings that the populate methods stored earlier.
        Dim SpeciesList As List(Of Species) = SpeciesBroker.GetTargetSpeciesByModule("PAPERLOGBOOK", FilterByDict, OrderByDict)
        TargetSpeciesCombobox.Items.Clear()
        TargetSpeciesCombobox.Items.AddRange(SpeciesList.ToArray())
    End Sub

    Private Sub LogbookControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not m_HomePage Is Nothing Then
            ' Unsubscribing on dispose stops the home page's event from calling FormExit on this
            ' disposed control.
            RemoveHandler m_HomePage.BringControlToFrontEvent, AddressOf FormExit
        End If
    End Sub

    Private Sub LogbookControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim CreelAreaComboBoxIndex As Integer
        ' Index 1 maps to an empty suffix and 2 to "2", so the names resolve to CreelAreaComboBox
        ' and CreelArea2ComboBox, and likewise for the sub-area and location boxes.
        For CreelAreaComboBoxIndex = 1 To 2 Step 1
            Dim CreelAreaCB As ComboBox = DirectCast(ControlsPanel.Controls.Item("CreelArea" & IIf(CreelAreaComboBoxIndex = 1, "", CreelAreaComboBoxIndex) & "ComboBox"), ComboBox)
            PopulateAreaCB(CreelAreaCB)
            Me.PopulateSubAreaCB(NullInt, DirectCast(ControlsPanel.Controls.Item("SubArea" & IIf(CreelAreaComboBoxIndex = 1, "", CreelAreaComboBoxIndex) & "ComboBox"), ComboBox))
            Me.PopulateFishingLocationCB(NullInt, "All", DirectCast(ControlsPanel.Controls.Item("FishingLocation" & IIf(CreelAreaComboBoxIndex = 1, "", CreelAreaComboBoxIndex) & "ComboBox"), ComboBox))
        Next
        PopulateTargetSpeciesCB()

        SetupCalendar()
        ClearForm(True, True)
        VesselSaveToolStripButton.Enabled = False
        GuidedYesRadioButton.TabStop = True
        GuidedNoRadioButton.TabStop = True
        InterviewedYesRadioButton.TabStop = True
        InterviewedNoRadioButton.TabStop = True
        ' With logs, the index sits one past the end and Next stays off; without logs, both
        ' navigation buttons are disabled.
        If (m_TripVesselLogs IsNot Nothing) AndAlso (m_TripVesselLogs.Count > 0) Then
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

End Class
