''' <summary>
''' Dialog for entering and editing biological samples for fish in one DataGridView, one row per
''' fish, plus a trailing blank row for the next entry. It works in two modes. With a TabletTrip, it
''' reads species, kept counts and existing records through the brokers and saves back to the trip.
''' Without one, it starts from the fish and biodata lists passed in and hands the edited records
''' back through GetBioDataList. The constructor sets the species choices, Load fills the grid
''' through LoadForm and adds the entry row, and CellValueChanged then adds or removes rows as
''' species are picked or cleared, narrowing the choices through AddBiologicalDataRow. Saving runs
''' IsValid, which paints failing cells pink, then GetBioData, which turns non-empty rows into
''' TabletBioData objects; m_SpeciesUsedList and m_LoadForm are the state these steps share.
''' </summary>
Public Class DockSideBioDataForm

    ''' <summary>
    ''' When set, species lists, kept counts and existing records come from the brokers keyed by its
    ''' TripID, and SaveForm writes there; when Nothing, the form works only on the lists passed to
    ''' the constructor.
    ''' </summary>
    Private m_TabletTrip As TabletTrip = Nothing
    ''' <summary>
    ''' Holds the records passed in, which Load shows only when there is no trip. After a successful
    ''' SaveForm it holds the saved rows, either re-read from the broker or built by GetBioData, and
    ''' GetBioDataList returns it.
    ''' </summary>
    Private m_TabletBioDataList As List(Of TabletBioData) = Nothing
    ''' <summary>
    ''' Read only by the constructor, to build the species choices when no trip is given.
    ''' </summary>
    Private m_FishList As List(Of TabletFish)
    ''' <summary>
    ''' Species offered in the drop-down of newly added rows. After the constructor fills it,
    ''' LoadForm and AddBiologicalDataRow only ever replace it with a copy minus species whose kept
    ''' count is used up, so it shrinks and never regains a species. It stays Nothing when neither a
    ''' trip nor a non-empty fish list is given.
    ''' </summary>
    Private m_SpeciesUsedList As List(Of String) = Nothing
    Private m_TripID As Integer = 1
    ''' <summary>
    ''' True while LoadForm fills rows from records. Each new row is then the last row, so setting
    ''' its species raises CellValueChanged; this flag stops that event from reaching
    ''' AddBiologicalDataRow and adding a blank row per record. Load sets it back to False
    ''' afterwards.
    ''' </summary>
    Private m_LoadForm As Boolean = False
    ''' <summary>
    ''' Set by IsValid from the Halibut weigh setup for each row it checks; it decides whether
    ''' halibut rows must carry a weight or a fork length.
    ''' </summary>
    Private HalibutMeasureUnit As String

    ''' <summary>
    ''' These indices must match the order in which the designer adds the grid's columns.
    ''' </summary>
    Private Const SPECIES_COLUMN_INDEX As Integer = 0
    Private Const FORK_LENGTH_INDEX As Integer = 1
    ''' <summary>
    ''' The fork unit and weight unit cells are DataGridViewButtonCells: IsValid casts them to reset
    ''' their FlatStyle, and CellClick cycles their text instead of taking typed input.
    ''' </summary>
    Private Const FORK_UNIT_INDEX As Integer = 2
    Private Const WEIGHT_INDEX As Integer = 3
    Private Const WEIGHT_UNIT_INDEX As Integer = 4
    Private Const SEX_INDEX As Integer = 5
    Private Const HEAD_TAG_INDEX As Integer = 6
    Private Const ADIPOSE_FIN_INDEX As Integer = 7
    Private Const DNA_NUMBER_INDEX As Integer = 8
    Private Const SCALE_BOOK_NUMBER_INDEX As Integer = 9
    Private Const SCALE_NUMBER_INDEX As Integer = 10
    Private Const FLESH_COLOR_INDEX As Integer = 11
    Private Const OTOLITH_INDEX As Integer = 12

    ''' <summary>
    ''' Either TabletTrip or TabletFishList supplies the species choices, and the trip wins when
    ''' both are given. TabletBioDataList is kept for Load, which uses it only when TabletTrip is
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal TabletTrip As TabletTrip, ByVal TabletFishList As List(Of TabletFish), ByVal TabletBioDataList As List(Of TabletBioData))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_TabletTrip = TabletTrip
        m_FishList = TabletFishList
        m_TabletBioDataList = TabletBioDataList

        Dim FishBroker As New TabletFishBroker
        Dim TripBroker As New TabletTripBroker


        'variables to define trip id or fish list(docksite)
        If (Not m_TabletTrip Is Nothing) Then
            ' Trip mode: the choices are whatever the broker reports for this trip, taken as they
            ' are.
            m_SpeciesUsedList = FishBroker.GetSpeciesUsed(m_TabletTrip.TripID)
            m_TripID = m_TabletTrip.TripID
        ElseIf (Not m_FishList Is Nothing AndAlso m_FishList.Count > 0) Then
            ' No trip: the choices are the distinct species names of the passed fish in first-seen
            ' order, with Halibut left out. For fish Coho, Halibut, Coho, Chinook the list becomes
            ' Coho, Chinook.
            m_SpeciesUsedList = New List(Of String)
            For i As Integer = 0 To m_FishList.Count - 1
                If Not m_SpeciesUsedList.Contains(m_FishList(i).SpeciesName) And Not m_FishList(i).SpeciesName = "Halibut" Then
                    m_SpeciesUsedList.Add(m_FishList(i).SpeciesName)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills the grid from stored or passed records, then always appends one blank entry row whose
    ''' species choices are the possibly narrowed m_SpeciesUsedList.
    ''' </summary>
    Private Sub DockSideBioDataForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim BioDataBroker As New TabletBioDataBroker

        If (Not m_TabletTrip Is Nothing) Then
            ' With a trip the stored records are read afresh, and the constructor's
            ' TabletBioDataList is ignored.
            Dim TabletBioDataList As List(Of TabletBioData) = BioDataBroker.GetRecords(m_TabletTrip.TripID)

            ' LoadForm runs before the entry row is added, so its row indexes start at 0.
            LoadForm(TabletBioDataList)
        ElseIf (Not m_TabletBioDataList Is Nothing AndAlso m_TabletBioDataList.Count > 0) Then
            ' No trip: the passed records are shown. An empty or Nothing list leaves the grid
            ' holding only the entry row.
            LoadForm(m_TabletBioDataList)
        End If

        ' Added after the records so it is the last row, the one CellValueChanged treats as the
        ' entry row.
        BiologicalDataDataGridView.Rows.Add()
        ' Skipped when there are no species choices, which leaves the entry row's drop-down empty.
        If Not m_SpeciesUsedList Is Nothing Then CType(BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.Rows.Count - 1).Cells(SPECIES_COLUMN_INDEX), DataGridViewComboBoxCell).Items.AddRange(m_SpeciesUsedList.ToArray())
        ' Mono opened an edit on the first row before its species list was filled. It is
        ' dropped, so that the list the user opens holds the species.
        BiologicalDataDataGridView.CancelEdit()
        ' Filling cells raised CellValueChanged, which DataChanged uses to enable Save. Disabling
        ' it here means only the user's own edits turn it on.
        SaveButton.Enabled = False
        ' Cleared last, so that species picked from now on add new entry rows.
        m_LoadForm = False
    End Sub

    Private Sub PopulateBiologicalData()

        If Not m_SpeciesUsedList Is Nothing AndAlso m_SpeciesUsedList.Count > 0 Then
            'clear datagrid view
            BiologicalDataDataGridView.Rows.Clear()
            'add first row
            BiologicalDataDataGridView.Rows.Add()
            CType(BiologicalDataDataGridView.Rows(0).Cells(SPECIES_COLUMN_INDEX), DataGridViewComboBoxCell).Items.AddRange(m_SpeciesUsedList.ToArray())

        End If

    End Sub

    ''' <summary>
    ''' Adds one grid row per record starting at row 0, so it expects an empty grid and a filled
    ''' m_SpeciesUsedList. Each row's drop-down gets the choices as they stand before that row's
    ''' record is counted. After each row the choices are narrowed against the trip's kept counts,
    ''' and the narrowed copy replaces m_SpeciesUsedList at the end.
    ''' </summary>
    Private Sub LoadForm(ByVal TabletBioDataList As List(Of TabletBioData))
        ' An empty list changes nothing, and m_LoadForm stays False.
        If TabletBioDataList.Count > 0 Then
            m_LoadForm = True

            Dim TabletBioData As TabletBioData
            Dim biologicalrow As DataGridViewRow

            'Variables for num kept
            Dim localSpeciesList As New List(Of String)
            Dim FishBroker As New TabletFishBroker
            Dim tabletfish As TabletFish

            'load generic list with m_specieslist
            localSpeciesList.AddRange(m_SpeciesUsedList.ToArray())

            'for loop through the list
            For i As Integer = 0 To TabletBioDataList.Count - 1
                'add a row
                BiologicalDataDataGridView.Rows.Add()
                'load the species list into the combobox
                CType(BiologicalDataDataGridView.Rows(i).Cells(SPECIES_COLUMN_INDEX), DataGridViewComboBoxCell).Items.AddRange(localSpeciesList.ToArray())

                'assign row, tablet biodata
                TabletBioData = TabletBioDataList(i)
                ' Rows(i) is the row just added only because the grid started empty and nothing
                ' else adds rows while m_LoadForm is True.
                biologicalrow = BiologicalDataDataGridView.Rows(i)

                'load row with data
                If Not TabletBioData Is Nothing Then
                    ' The species is set even when an earlier row has already used up its count
                    ' and removed it from this row's drop-down items. A combo value missing from
                    ' its items raises the grid's DataError, which the form's empty handler
                    ' swallows.
                    biologicalrow.Cells(SPECIES_COLUMN_INDEX).Value = TabletBioData.SpeciesName
                    biologicalrow.Cells(SPECIES_COLUMN_INDEX).ReadOnly = False

                    ' NullDec and NullInt mark absent numbers in the record. Those cells are left
                    ' Nothing, so they show blank instead of the marker value.
                    If TabletBioData.ForkLength <> NullDec Then biologicalrow.Cells(FORK_LENGTH_INDEX).Value = TabletBioData.ForkLength
                    ' Text fields (units, sex, fin, flesh color, otolith) are copied as they are,
                    ' empty strings included.
                    biologicalrow.Cells(FORK_UNIT_INDEX).Value = TabletBioData.ForkLengthUnit

                    If TabletBioData.Weight <> NullDec Then biologicalrow.Cells(WEIGHT_INDEX).Value = TabletBioData.Weight
                    biologicalrow.Cells(WEIGHT_UNIT_INDEX).Value = TabletBioData.WeightUnit

                    biologicalrow.Cells(SEX_INDEX).Value = TabletBioData.Sex

                    If TabletBioData.HeadTagNumber <> NullInt Then biologicalrow.Cells(HEAD_TAG_INDEX).Value = TabletBioData.HeadTagNumber

                    biologicalrow.Cells(ADIPOSE_FIN_INDEX).Value = TabletBioData.AdiposeFin

                    If TabletBioData.DNANumber <> NullInt Then biologicalrow.Cells(DNA_NUMBER_INDEX).Value = TabletBioData.DNANumber
                    If TabletBioData.ScaleBookNumber <> NullInt Then biologicalrow.Cells(SCALE_BOOK_NUMBER_INDEX).Value = TabletBioData.ScaleBookNumber
                    If TabletBioData.ScaleNumber <> NullInt Then biologicalrow.Cells(SCALE_NUMBER_INDEX).Value = TabletBioData.ScaleNumber
                    biologicalrow.Cells(FLESH_COLOR_INDEX).Value = TabletBioData.FleshColor
                    biologicalrow.Cells(OTOLITH_INDEX).Value = TabletBioData.Otolith
                End If

                'kept num marked
                Dim NumOfKept As Integer = 0
                ' Recounts every species after each added row, comparing its kept total with the
                ' species values already in the grid.
                For j As Integer = 0 To m_SpeciesUsedList.Count - 1
                    NumOfKept = 0
                    ' Kept counts exist only for a trip. Without one, tabletfish is Nothing and no
                    ' species is ever removed here.
                    tabletfish = If(m_TabletTrip Is Nothing, Nothing, FishBroker.GetNumKeptByTripSpecies(m_TabletTrip.TripID, m_SpeciesUsedList(j)))
                    If Not tabletfish Is Nothing Then
                        ' The kept total is marked + unmarked + unknown, each skipped when it
                        ' holds NullInt. For 2 marked, NullInt unmarked and 1 unknown, the total
                        ' is 3.
                        If tabletfish.KeptMarked <> NullInt Then
                            NumOfKept += tabletfish.KeptMarked
                        End If

                        If tabletfish.KeptUnmarked <> NullInt Then
                            NumOfKept += tabletfish.KeptUnmarked
                        End If

                        If tabletfish.KeptUnknown <> NullInt Then
                            NumOfKept += tabletfish.KeptUnknown
                        End If

                        ' A species with a kept total of 0 is never removed, however many rows use
                        ' it.
                        If NumOfKept > 0 Then

                            'subtract the amount of each species in the datagrid
                            For k As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                                ' Counts down once per grid row with this species, including rows
                                ' added earlier in this loop. With a total of 3 and rows Coho,
                                ' Chinook, Coho, Coho, the count reaches 0 on the fourth row and
                                ' Coho leaves the choices; with only two Coho rows it stays at 1
                                ' and Coho remains.
                                If m_SpeciesUsedList(j) = BiologicalDataDataGridView.Rows.Item(k).Cells(SPECIES_COLUMN_INDEX).Value Then NumOfKept -= 1
                                If NumOfKept = 0 Then
                                    ' Removing a species already gone has no effect, so repeating
                                    ' this for each later row changes nothing further.
                                    localSpeciesList.Remove(m_SpeciesUsedList(j))
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
            Next
            ' The entry row added by Load takes its choices from this narrowed list.
            m_SpeciesUsedList = localSpeciesList
        End If
    End Sub

    ''' <summary>
    ''' Checks every row that has a species value and repaints each checked cell: pink on failure,
    ''' Color.Empty otherwise, which clears an earlier pink. Valid only ever goes from True to
    ''' False. The loop keeps going after a failure, so all bad cells in all rows are marked in one
    ''' pass.
    ''' </summary>
    Private Function IsValid() As Boolean
        Dim Valid As Boolean = True
        ' Never assigned, so it holds Color.Empty; a cell style with an empty back color falls
        ' back to the grid's default.
        Dim DefaultColor As Color

        For LoopCounter As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
            ' Rows with Nothing in the species are skipped. A row whose species was cleared to ""
            ' is still checked.
            If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value Is Nothing) Then
                'fork length unit
                If ((Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value))) = True And CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).Value = "" Then
                    Valid = False
                    CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX).Style.BackColor = Color.Pink
                Else
                    CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX).Style.BackColor = DefaultColor
                End If

                'fork length
                If ((Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value))) = False And CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).Value <> "" Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Style.BackColor = DefaultColor
                End If

                'weight unit
                If ((Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value))) = True And CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).Value = "" Then
                    Valid = False
                    CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX).Style.BackColor = Color.Pink
                Else
                    CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX).Style.BackColor = DefaultColor
                End If

                'weight
                If ((Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value))) = False And CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).Value <> "" Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Style.BackColor = DefaultColor
                End If

                'head tag number
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value Is Nothing AndAlso Not Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value)) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Style.BackColor = DefaultColor
                End If

                'dna number
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value Is Nothing AndAlso Not Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value)) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Style.BackColor = DefaultColor
                End If

                'scale book number
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value Is Nothing AndAlso Not Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value)) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Style.BackColor = DefaultColor
                End If

                'scale number
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value Is Nothing AndAlso Not Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value)) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Style.BackColor = DefaultColor
                End If

                'flesh color
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value.ToString.Trim.Length > 32) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Style.BackColor = DefaultColor
                End If

                'otolith
                If (Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value.ToString.Trim.Length > 16) Then
                    Valid = False
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Style.BackColor = Color.Pink
                Else
                    BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Style.BackColor = DefaultColor
                End If

                'halibut fork length and unit
                Dim TabletWeighBroker As New SetupTabletWeighBroker
                ' The halibut setup is read again for every checked row, and its WeighType picks
                ' which measure halibut rows must carry. These checks run after the general ones,
                ' so they can turn a cell the general checks left unmarked back to pink.
                HalibutMeasureUnit = TabletWeighBroker.GetRecord("Halibut").WeighType

                ' Matching is case-insensitive through ToUpper. When WeighType contains POUNDS, a
                ' halibut row needs both a weight unit and a numeric weight, even if every other
                ' cell is blank.
                If HalibutMeasureUnit.ToUpper.Contains("POUNDS") Then
                    ' The match on the species name is exact and case-sensitive.
                    If (BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value.ToString = "Halibut") Then
                        If (CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).Value = "") Then
                            Valid = False
                            CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX).Style.BackColor = Color.Pink
                        Else
                            CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX).Style.BackColor = DefaultColor
                        End If

                        If (BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value Is Nothing OrElse Not IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value)) Then
                            Valid = False
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Style.BackColor = Color.Pink
                        Else
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Style.BackColor = DefaultColor
                        End If
                    End If
                End If

                ' When WeighType contains INCHES or CENTIMETERS, a halibut row instead needs a
                ' fork unit and a numeric fork length. A WeighType containing both POUNDS and one
                ' of these words runs both blocks.
                If HalibutMeasureUnit.ToUpper.Contains("INCHES") Or HalibutMeasureUnit.ToUpper.Contains("CENTIMETERS") Then
                    'halibut fork length and unit
                    If (BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value.ToString = "Halibut") Then
                        If (CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).Value = "") Then
                            Valid = False
                            CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Flat
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX).Style.BackColor = Color.Pink
                        Else
                            CType(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX).Style.BackColor = DefaultColor
                        End If

                        If (BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value Is Nothing OrElse Not IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value)) Then
                            Valid = False
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Style.BackColor = Color.Pink
                        Else
                            BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Style.BackColor = DefaultColor
                        End If
                    End If
                End If

            End If
        Next

        Return Valid
    End Function

    ''' <summary>
    ''' Returns False without saving when IsValid fails, leaving the pink marks for the user.
    ''' Otherwise the trip case returns what InsertRecords reports, and the no-trip case always
    ''' returns True.
    ''' </summary>
    Private Function SaveForm() As Boolean
        If IsValid() = True Then
            Dim ResultCode As Boolean = False
            'Save the results into the table
            If (Not m_TabletTrip Is Nothing) Then
                Dim BioDataBroker As New TabletBioDataBroker

                ' The rows go to the trip's store, then m_TabletBioDataList is re-read from it, so
                ' GetBioDataList returns what was stored rather than the grid copy. The re-read
                ' happens even when InsertRecords returned False.
                ResultCode = BioDataBroker.InsertRecords(GetBioData(), m_TabletTrip.TripID)

                'refresh list
                m_TabletBioDataList = BioDataBroker.GetRecords(m_TabletTrip.TripID)
            Else
                'repopulate global list
                m_TabletBioDataList = GetBioData()
                ' No trip: nothing is written, and the caller collects the rows through
                ' GetBioDataList.
                ResultCode = True
            End If

            Return ResultCode
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Turns grid rows into TabletBioData objects in grid order. Blank or unusable fields get the
    ''' empty markers NullDbl, NullInt or "".
    ''' </summary>
    Private Function GetBioData() As List(Of TabletBioData)
        Dim TabletBioData As TabletBioData
        Dim TabletBioDataList As New List(Of TabletBioData)

        For LoopCounter As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
            ' A species of Nothing or "", such as on the blank entry row, means the row is never
            ' saved, whatever else it holds.
            If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value <> "" Then

                ' This empty If/ElseIf chain only asks whether any field other than the species
                ' has usable data. The first true test falls through to the build below; a row
                ' with only a species reaches Else and is skipped. A field that fails its test,
                ' such as a head tag not matching IntRegex, doesn't count.
                If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX) Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SEX_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(SEX_INDEX).Value.ToString <> "" Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(ADIPOSE_FIN_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(ADIPOSE_FIN_INDEX).Value.ToString <> "" Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value) Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value.ToString <> "" Then
                ElseIf Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value.ToString <> "" Then
                Else
                    'if the row has no data, do not save
                    Continue For
                End If

                TabletBioData = New TabletBioData
                With TabletBioData
                    ' TripID is left at its default when there is no trip.
                    If (Not m_TabletTrip Is Nothing) Then
                        .TripID = m_TabletTrip.TripID
                    End If

                    .SpeciesName = BiologicalDataDataGridView.Rows(LoopCounter).Cells(SPECIES_COLUMN_INDEX).Value

                    ' The unit is copied only together with a numeric length, so a unit without a
                    ' length would be dropped; IsValid has already refused that case before
                    ' SaveForm gets here.
                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value) Then
                        .ForkLength = BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_LENGTH_INDEX).Value
                        .ForkLengthUnit = BiologicalDataDataGridView.Rows(LoopCounter).Cells(FORK_UNIT_INDEX).Value
                    Else
                        .ForkLength = NullDbl
                        .ForkLengthUnit = ""
                    End If

                    ' Here the cell itself is tested for Nothing, not its value. A Nothing value
                    ' still ends in the Else branch, because IsNumeric gives False for it.
                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX) Is Nothing AndAlso IsNumeric(BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value) Then
                        .Weight = BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_INDEX).Value
                        .WeightUnit = BiologicalDataDataGridView.Rows(LoopCounter).Cells(WEIGHT_UNIT_INDEX).Value
                    Else
                        .Weight = NullDbl
                        .WeightUnit = ""
                    End If

                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SEX_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(SEX_INDEX).Value.ToString <> "" Then
                        .Sex = BiologicalDataDataGridView.Rows(LoopCounter).Cells(SEX_INDEX).Value
                    Else
                        .Sex = ""
                    End If
                    'If is Null -9999 is entered. Any other not integer character then crash
                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value) Then
                        .HeadTagNumber = BiologicalDataDataGridView.Rows(LoopCounter).Cells(HEAD_TAG_INDEX).Value
                    Else
                        .HeadTagNumber = NullInt
                    End If

                    ' QuotaCatch is always False for rows from this form.
                    .QuotaCatch = False
                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(ADIPOSE_FIN_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(ADIPOSE_FIN_INDEX).Value.ToString <> "" Then
                        .AdiposeFin = BiologicalDataDataGridView.Rows(LoopCounter).Cells(ADIPOSE_FIN_INDEX).Value
                    Else
                        .AdiposeFin = ""
                    End If

                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value) Then
                        .DNANumber = BiologicalDataDataGridView.Rows(LoopCounter).Cells(DNA_NUMBER_INDEX).Value
                    Else
                        .DNANumber = NullInt
                    End If

                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value) Then
                        .ScaleBookNumber = BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_BOOK_NUMBER_INDEX).Value
                    Else
                        .ScaleBookNumber = NullInt
                    End If

                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value Is Nothing AndAlso Globals.IntRegex.IsMatch(BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value) Then
                        .ScaleNumber = BiologicalDataDataGridView.Rows(LoopCounter).Cells(SCALE_NUMBER_INDEX).Value.ToString
                    Else
                        .ScaleNumber = NullInt
                    End If

                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value.ToString.Trim <> "" Then
                        ' Flesh color and otolith are stored trimmed, matching the trimmed lengths
                        ' IsValid checked.
                        .FleshColor = BiologicalDataDataGridView.Rows(LoopCounter).Cells(FLESH_COLOR_INDEX).Value.ToString.Trim
                    Else
                        .FleshColor = ""
                    End If


                    If Not BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value Is Nothing AndAlso BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value.ToString.Trim <> "" Then
                        .Otolith = BiologicalDataDataGridView.Rows(LoopCounter).Cells(OTOLITH_INDEX).Value.ToString.Trim
                    Else
                        .Otolith = ""
                    End If

                End With
                TabletBioDataList.Add(TabletBioData)
            End If
        Next

        ' Returns an empty list, not Nothing, when no row qualifies.
        Return TabletBioDataList
    End Function

    ''' <summary>
    ''' Keeps the grid shaped as filled rows plus one trailing entry row. Clearing the species of
    ''' the last row blanks that row; clearing it on any other row deletes the row. Picking a
    ''' species on the last row moves to its fork length cell and appends a new entry row.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellValueChanged
        ' Mono's grid writes the blank text back into a cell entered and left without typing, where
        ' .NET leaves Nothing, and ClearBioDataLine blanks a row with "": such a "" outside the
        ' species counts as Nothing.
        If e.ColumnIndex <> SPECIES_COLUMN_INDEX AndAlso e.RowIndex >= 0 AndAlso Equals(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "") Then BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Nothing
        If e.ColumnIndex = SPECIES_COLUMN_INDEX And e.RowIndex >= 0 Then
            If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
                ' The last row is the entry row, so it is blanked rather than removed, and there
                ' is always a row to type into.
                If e.RowIndex = BiologicalDataDataGridView.RowCount - 1 Then
                    ClearBioDataLine(e.RowIndex)
                    Exit Sub
                End If
            End If
            If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
                ' Deleting a row leaves m_SpeciesUsedList as it was, so a species whose count was
                ' used up does not return to the choices.
                BiologicalDataDataGridView.Rows.RemoveAt(e.RowIndex)
            ElseIf BiologicalDataDataGridView.RowCount - 1 = e.RowIndex AndAlso Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(SPECIES_COLUMN_INDEX).Value Is Nothing AndAlso
                BiologicalDataDataGridView.Rows(e.RowIndex).Cells(SPECIES_COLUMN_INDEX).Value.ToString <> "" Then
                BiologicalDataDataGridView.Rows(e.RowIndex).Cells(FORK_LENGTH_INDEX).Selected = True
                ' Only the last row triggers this, so changing the species on an earlier row never
                ' adds rows. AddBiologicalDataRow does nothing while m_LoadForm is True.
                AddBiologicalDataRow(Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Narrows m_SpeciesUsedList against the trip's kept counts, using the same count-down as
    ''' LoadForm. It then appends a row whose drop-down offers a blank item followed by the
    ''' remaining species. Rows added earlier keep the items they were given.
    ''' </summary>
    Private Sub AddBiologicalDataRow(ByVal Species As Species)
        If m_LoadForm Then Exit Sub
        Dim blnAdd As Boolean

        Dim SpeciesBroker As New SpeciesBroker
        Dim SpeciesList As List(Of Species) = Nothing
        Dim TabletFishBroker As New TabletFishBroker

        SpeciesList = SpeciesBroker.GetRecordsByModule("PAPERLOGBOOK", "", "")

        blnAdd = False

        'variables to compare num fish to num biodata
        Dim NumOfKept As Integer = 0
        Dim tabletfish As TabletFish
        Dim biologicalrow As DataGridViewRow

        Dim localSpeciesList As New List(Of String)

        ' Removals go to a copy, so the loop over m_SpeciesUsedList below is not disturbed.
        localSpeciesList.AddRange(m_SpeciesUsedList.ToArray)

        For i As Integer = 0 To m_SpeciesUsedList.Count - 1
            NumOfKept = 0
            ' Without a trip there are no kept counts, so every species stays.
            tabletfish = If(m_TabletTrip Is Nothing, Nothing, TabletFishBroker.GetNumKeptByTripSpecies(m_TabletTrip.TripID, m_SpeciesUsedList(i)))
            If tabletfish Is Nothing Then Continue For
            If tabletfish.KeptMarked <> NullInt Then
                NumOfKept += tabletfish.KeptMarked
            End If

            If tabletfish.KeptUnmarked <> NullInt Then
                NumOfKept += tabletfish.KeptUnmarked
            End If

            If tabletfish.KeptUnknown <> NullInt Then
                NumOfKept += tabletfish.KeptUnknown
            End If

            If NumOfKept > 0 Then

                'subtract the amount of each species in the datagrid
                For j As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    ' The row that just received its species counts too. For Chinook with 1 kept
                    ' marked, one Chinook row brings the count to 0, and the new row no longer
                    ' offers Chinook.
                    If m_SpeciesUsedList(i) = BiologicalDataDataGridView.Rows.Item(j).Cells(SPECIES_COLUMN_INDEX).Value Then NumOfKept -= 1
                    If NumOfKept = 0 Then
                        localSpeciesList.Remove(m_SpeciesUsedList(i))
                        Exit For
                    End If
                Next
            End If

        Next

        m_SpeciesUsedList = localSpeciesList

        BiologicalDataDataGridView.Rows.Add()

        biologicalrow = Nothing
        biologicalrow = BiologicalDataDataGridView.Rows(BiologicalDataDataGridView.RowCount - 1)

        ' The blank first item lets the user pick "" to clear a species, which CellValueChanged
        ' turns into blanking or deleting the row.
        CType(biologicalrow.Cells(SPECIES_COLUMN_INDEX), DataGridViewComboBoxCell).Items.Add("")

        CType(biologicalrow.Cells(SPECIES_COLUMN_INDEX), DataGridViewComboBoxCell).Items.AddRange(m_SpeciesUsedList.ToArray())

    End Sub

    ''' <summary>
    ''' Every cell is set to "" and painted white; CellValueChanged makes each "" but the species
    ''' Nothing. The species cell then holds "", so GetBioData's species test skips the row.
    ''' </summary>
    Private Sub ClearBioDataLine(ByVal RowIndex As Integer)
        ' A row index past the end is ignored.
        If BiologicalDataDataGridView.RowCount > RowIndex Then
            With BiologicalDataDataGridView.Rows(RowIndex)
                .Cells(SPECIES_COLUMN_INDEX).Value = ""
                .Cells(SPECIES_COLUMN_INDEX).Style.BackColor = Color.White
                .Cells(FORK_LENGTH_INDEX).Value = ""
                .Cells(FORK_LENGTH_INDEX).Style.BackColor = Color.White
                .Cells(FORK_UNIT_INDEX).Value = ""
                .Cells(FORK_UNIT_INDEX).Style.BackColor = Color.White
                .Cells(WEIGHT_INDEX).Value = ""
                .Cells(WEIGHT_INDEX).Style.BackColor = Color.White
                .Cells(WEIGHT_UNIT_INDEX).Value = ""
                .Cells(WEIGHT_UNIT_INDEX).Style.BackColor = Color.White
                .Cells(SEX_INDEX).Value = ""
                .Cells(SEX_INDEX).Style.BackColor = Color.White
                .Cells(HEAD_TAG_INDEX).Value = ""
                .Cells(HEAD_TAG_INDEX).Style.BackColor = Color.White
                .Cells(ADIPOSE_FIN_INDEX).Value = ""
                .Cells(ADIPOSE_FIN_INDEX).Style.BackColor = Color.White
                .Cells(DNA_NUMBER_INDEX).Value = ""
                .Cells(DNA_NUMBER_INDEX).Style.BackColor = Color.White
                .Cells(SCALE_BOOK_NUMBER_INDEX).Value = ""
                .Cells(SCALE_BOOK_NUMBER_INDEX).Style.BackColor = Color.White
                .Cells(SCALE_NUMBER_INDEX).Value = ""
                .Cells(SCALE_NUMBER_INDEX).Style.BackColor = Color.White
                .Cells(FLESH_COLOR_INDEX).Value = ""
                .Cells(FLESH_COLOR_INDEX).Style.BackColor = Color.White
                .Cells(OTOLITH_INDEX).Value = ""
                .Cells(OTOLITH_INDEX).Style.BackColor = Color.White
            End With
        End If
    End Sub


    ''' <summary>
    ''' Changes the button cells by click, since they take no typed input.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellClick
        ' Color.Empty, as in IsValid, so the reset removes the pink.
        Dim DefaultColor As Color

        ' Clicking a button cell steps through its values and then wraps back to blank: fork unit
        ' cm, in; weight unit kg, lbs; sex M, F; adipose fin P, A. Each click also clears any pink
        ' mark left by IsValid and enables Save.
        If e.ColumnIndex = FORK_UNIT_INDEX And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                ' A value outside the cycle, such as one loaded from a record, is left unchanged
                ' by the click, though Save is still enabled.
                If .Value Is Nothing OrElse .Value.ToString = "" Then
                    .Value = "cm"
                ElseIf .Value.ToString = "cm" Then
                    .Value = "in"
                ElseIf .Value.ToString = "in" Then
                    .Value = ""
                End If
            End With
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).Style.BackColor = DefaultColor
            SaveButton.Enabled = True
        ElseIf e.ColumnIndex = WEIGHT_UNIT_INDEX And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                If .Value Is Nothing OrElse .Value.ToString = "" Then
                    .Value = "kg"
                ElseIf .Value.ToString = "kg" Then
                    .Value = "lbs"
                ElseIf .Value.ToString = "lbs" Then
                    .Value = ""
                End If
            End With
            SaveButton.Enabled = True
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).Style.BackColor = DefaultColor
        ElseIf e.ColumnIndex = SEX_INDEX And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                If .Value Is Nothing OrElse .Value.ToString = "" Then
                    .Value = "M"
                ElseIf .Value.ToString = "M" Then
                    .Value = "F"
                ElseIf .Value.ToString = "F" Then
                    .Value = ""
                End If
            End With
            SaveButton.Enabled = True
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).Style.BackColor = DefaultColor
        ElseIf e.ColumnIndex = ADIPOSE_FIN_INDEX And e.RowIndex >= 0 Then
            With BiologicalDataDataGridView.Rows.Item(e.RowIndex).Cells(e.ColumnIndex)
                If .Value Is Nothing OrElse .Value.ToString = "" Then
                    .Value = "P"
                ElseIf .Value.ToString = "P" Then
                    .Value = "A"
                ElseIf .Value.ToString = "A" Then
                    .Value = ""
                End If
            End With
            SaveButton.Enabled = True
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
            CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).Style.BackColor = DefaultColor
        End If
    End Sub

    ''' <summary>
    ''' Moves focus off read-only cells. When the grid has focus and the current cell is read-only,
    ''' a Tab (Shift+Tab while Shift is held) is sent, so the next or previous cell becomes current.
    ''' Each move raises this event again, so a run of read-only cells is skipped one key at a time.
    ''' </summary>
    Private Sub DataGridView_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BiologicalDataDataGridView.CurrentCellChanged
        Dim dgv As DataGridView = CType(sender, DataGridView)
        ' The Focused test keeps cell changes made while another control has focus from sending
        ' keys.
        If Not dgv.CurrentCell Is Nothing AndAlso dgv.Focused AndAlso dgv.CurrentCell.ReadOnly Then
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                SendKeys.Send("+{TAB}")
            Else
                SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text cells share an editing TextBox that the grid reuses, so each handler is removed before
    ''' it is added, keeping it attached only once. Combo cells give a ComboBox, not a TextBox, and
    ''' are skipped.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles BiologicalDataDataGridView.EditingControlShowing

        'Add the keypress event handler
        Dim txtBox As TextBox = TryCast(e.Control, TextBox)
        If txtBox IsNot Nothing Then
            RemoveHandler txtBox.KeyPress, AddressOf BioDataKeyPress
            AddHandler txtBox.KeyPress, AddressOf BioDataKeyPress

            RemoveHandler txtBox.KeyPress, AddressOf DataChanged
            AddHandler txtBox.KeyPress, AddressOf DataChanged
        End If
    End Sub
    ''' <summary>
    ''' Filters keystrokes in text cells by column. Fork length and weight take digits, control keys
    ''' and one decimal point; flesh color and otolith take anything; every other text column takes
    ''' digits and control keys only. Setting e.Handled drops the key.
    ''' </summary>
    Private Sub BioDataKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        If (Not BiologicalDataDataGridView.CurrentCell Is Nothing) Then
            'Only allow digits for occur if it is not in the length or weight row
            'Add decimals to length and weight
            If BiologicalDataDataGridView.CurrentCell.ColumnIndex = FORK_LENGTH_INDEX OrElse BiologicalDataDataGridView.CurrentCell.ColumnIndex = WEIGHT_INDEX Then
                If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> "." Then
                    e.Handled = True
                    'If the value contains a deciaml allow  
                    'If the key is a deciaml handle the event
                ElseIf CType(sender, DataGridViewTextBoxEditingControl).Text.Contains(".") AndAlso e.KeyChar = "." Then
                    ' A second "." is refused when the text already has one, so 12.5 can be typed
                    ' but not 12.5. with a trailing point. The test looks at the whole text, so a
                    ' point can't be typed over a selected one either.
                    e.Handled = True
                End If
                ' Return keeps OnlyDigits from rejecting the decimal point.
                Return
            End If
        End If

        If (Not BiologicalDataDataGridView.CurrentCell Is Nothing) AndAlso (Not BiologicalDataDataGridView.CurrentCell.ColumnIndex = FLESH_COLOR_INDEX) AndAlso (Not BiologicalDataDataGridView.CurrentCell.ColumnIndex = OTOLITH_INDEX) Then
            'Only allow digits
            OnlyDigits(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Control characters pass, so Backspace still works.
    ''' </summary>
    Private Sub OnlyDigits(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the result in Globals.MessageForm. Passing Nothing for e saves without the success
    ''' message and without closing.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        'Validate to check if the Data can be saved
        If SaveForm() Then
            If Not e Is Nothing Then
                Globals.MessageForm.Message = "Saved Successfully"
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                Globals.MessageForm.Details = ""
                Dim UserChoice As DialogResult = Globals.MessageForm.ShowDialog(Me)

                ' The form closes only when the message form returns OK.
                If UserChoice = Windows.Forms.DialogResult.OK Then
                    Me.Close()
                End If
            End If
        Else
            ' Reached both when IsValid fails and when InsertRecords reports failure; the pink
            ' cells left by IsValid show which fields to correct.
            Globals.MessageForm.Message = "There was an error with the required fields"
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Error
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' An attached handler, even an empty one, stops the grid from showing its default error
    ''' dialog, so data errors are ignored.
    ''' </summary>
    Private Sub BiologicalDataDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles BiologicalDataDataGridView.DataError

    End Sub

    ''' <summary>
    ''' Returns Nothing or the constructor's list until a save succeeds. It is typed as Object, so
    ''' callers cast it to List(Of TabletBioData).
    ''' </summary>
    Public Function GetBioDataList() As Object
        Return m_TabletBioDataList
    End Function

    ''' <summary>
    ''' Closes without calling SaveForm, so unsaved grid edits are dropped and GetBioDataList still
    ''' returns the last saved list.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub BiologicalDataDataGridView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles BiologicalDataDataGridView.GotFocus
        'Set last control
        'For Number pad
        NumberPadControl1.LastControl = CType(sender, Control)
    End Sub

    ''' <summary>
    ''' Also attached to the editing TextBox's KeyPress after BioDataKeyPress, so any keystroke
    ''' enables Save, even one BioDataKeyPress rejected.
    ''' </summary>
    Private Sub DataChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BiologicalDataDataGridView.CellValueChanged
        SaveButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Marks a plain ComboBox pink. In other draw modes the box is switched to OwnerDrawFixed and
    ''' Combobox_DrawItem paints its items over the pink background. Removing the handler before
    ''' adding it keeps repeated calls from attaching it twice. An OwnerDrawVariable box keeps its
    ''' draw mode and handlers and only gets the color.
    ''' </summary>
    Public Shared Sub ComboboxNotValid(ByVal cb As ComboBox)
        'Set draw mode to Ownerdraw so that changing the backcolor will work

        If cb.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable Then

            cb.BackColor = Color.Pink
        Else
            'Set draw mode to Ownerdraw so that changing the backcolor will work
            cb.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
            cb.BackColor = Color.Pink

            'add the drawitem handler
            'this will set the color when painted
            RemoveHandler cb.DrawItem, AddressOf Combobox_DrawItem
            AddHandler cb.DrawItem, AddressOf Combobox_DrawItem

        End If

    End Sub

    ''' <summary>
    ''' Reverses ComboboxNotValid. The back color goes to Color.Empty, which falls back to the
    ''' default, and a box not in OwnerDrawVariable mode loses the handler and returns to Normal
    ''' drawing.
    ''' </summary>
    Public Shared Sub ComboboxValid(ByVal cb As ComboBox)
        Dim DefaultColor As Color

        If cb.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable Then
            cb.BackColor = DefaultColor
        Else
            'remove the drawitem handler
            'draw mode will set and color will set
            RemoveHandler cb.DrawItem, AddressOf Combobox_DrawItem

            cb.BackColor = DefaultColor
            'Set draw mode back to normal
            cb.DrawMode = Windows.Forms.DrawMode.Normal
        End If

    End Sub

    'Handles the drawitem envet and forces the redrawing of the item when changing the backcolor
    Private Shared Sub Combobox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        'Redraw the item

        'Allows the background of the combobox to be redrawn
        Dim cb As ComboBox = CType(sender, ComboBox)

        'Requests that the operating system draw the background for this control.
        e.DrawBackground()

        'Requests that the operating system draw the focus rectangle for this control.
        e.DrawFocusRectangle()

        'Draws the appropriate background, foreground, and focus rectangle for the specified item.
        If e.Index > -1 Then
            ' Index is -1 when there is no item to draw, and then only the background and focus
            ' rectangle are drawn. The text uses the combo's own font and fore color, and the
            ' brush is disposed after each item.
            Using ItemBrush As New SolidBrush(cb.ForeColor)
                e.Graphics.DrawString(cb.Items(e.Index).ToString(), cb.Font, ItemBrush, e.Bounds)
            End Using
        End If

    End Sub

End Class
