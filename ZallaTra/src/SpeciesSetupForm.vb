Public Class SpeciesSetupForm

    Private Sub SaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click

        Dim speciesOtherBroker As New SpeciesOtherBroker
        Dim speciesOther As SpeciesOther = Nothing
        Dim listOfSpeciesOthers As New List(Of SpeciesOther)
        Dim returnVal As Boolean = False

        'loop through the checked species and add to the list of Original Species
        For iRow = 0 To OtherSpeciesCheckedList1.CheckedItems.Count - 1
            speciesOther = New SpeciesOther
            ' The items are the Species objects added in PopulateCheckboxGrids, so this cast
            ' holds.
            speciesOther.SpeciesName = CType(OtherSpeciesCheckedList1.CheckedItems.Item(iRow), Species).SpeciesName
            speciesOther.SpeciesCode = CType(OtherSpeciesCheckedList1.CheckedItems.Item(iRow), Species).SpeciesCode
            speciesOther.SpeciesType = CType(OtherSpeciesCheckedList1.CheckedItems.Item(iRow), Species).SpeciesType
            listOfSpeciesOthers.Add(speciesOther)
        Next

        ' The whole checked set is sent, and an empty list when nothing is checked.
        returnVal = speciesOtherBroker.ManageSpeciesOther(listOfSpeciesOthers)

        If Not returnVal Then
            'display back to screen
            MessageForm.Message = "There was an error saving the information."
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        Else
            'disable save button on successful save
            SaveToolStripButton.Enabled = False
        End If

    End Sub

    Private Sub SpeciesSetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fill the list first, since the pre-check below finds items by their index in it.
        PopulateCheckboxGrids()

        'need to grab what has already been selected by the user
        Dim speciesOtherBroker As New SpeciesOtherBroker
        Dim speciesOther As SpeciesOther = Nothing
        Dim listOfSpeciesOthers As List(Of SpeciesOther)

        listOfSpeciesOthers = speciesOtherBroker.GetRecords

        For iRow = 0 To listOfSpeciesOthers.Count - 1
            ' IndexOf compares with Equals and gives -1 when a saved record has no matching item,
            ' so that record is skipped.
            If OtherSpeciesCheckedList1.Items.IndexOf(listOfSpeciesOthers(iRow)) <> -1 Then
                OtherSpeciesCheckedList1.SetItemChecked(OtherSpeciesCheckedList1.Items.IndexOf(listOfSpeciesOthers(iRow)), True)
            End If
        Next

        ' Set last, so the pre-checking above leaves Save off until the user changes something.
        SaveToolStripButton.Enabled = False
    End Sub

    Private Sub PopulateCheckboxGrids()

        'speciesLookups are in two groups of Native or Carryover and keep other non NULL fields for other process such as dropdowns in the drilldown, filtering rocks in the rock form, 
        'primary and secondary species selection
        Dim speciesBroker As New SpeciesBroker
        ' Each name keeps its own single quotes, so Join gives a list like 'Chinook','Coho',… Both
        ' casings of "Dungeness crab" are listed.
        Dim additionalWhere As String() = {"'Chinook'", "'Coho'", "'Chum'", "'Pink'", "'Sockeye'", "'Steelhead'", "'Halibut'", "'Lingcod'", "'Yelloweye'", "'Quillback'", "'Black'", "'Dungeness'", "'Rock'", "'Prawn'",
                                           "'Shrimp'", "'Coho (greater than 30cm)'", "'Coho undersized (less than 30cm)'", "'Halibut (Quota)'", "'Halibut (Rec)'", "'Halibut Quota'", "'Halibut Rec.'", "'Yellow Eye'",
                                           "'Chinook (450-670mm)'", "'Chinook (>670mm)'", "'Chinook > 77cm (over Slot Size)'", "'Chinook Slot Size'", "'Chinook Undersized'", "'Dungeness crab'", "'Dungeness Crab'"}
        Dim resultOfOtherSpecies As List(Of Species) = speciesBroker.GetRecords(True, Join(additionalWhere, ","))

        ' Clear first so a repeat call does not add the items twice.
        OtherSpeciesCheckedList1.Items.Clear()
        OtherSpeciesCheckedList1.Items.AddRange(resultOfOtherSpecies.ToArray)

    End Sub

    ''' <summary>
    ''' With CheckOnClick, one click both selects and toggles an item.
    ''' </summary>
    Private Sub OtherSpeciesCheckedList1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OtherSpeciesCheckedList1.SelectedIndexChanged, OtherSpeciesCheckedList1.ItemCheck
        SaveToolStripButton.Enabled = True
    End Sub
End Class
