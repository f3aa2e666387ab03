' Keeps two parallel sets of creel-area, sub-area and fishing-location combo boxes in step with
' each other, and validates the logbook form before it is accepted. Picking a creel area refills
' the sub-area list and the location list. Picking a sub-area narrows the locations, and picking a
' location pushes its area and sub-area back into the other two boxes. Clearing a sub-area, or
' choosing "All", blanks the matching links in the biological data grid. IsValid checks the header
' fields and then runs the salmon, biological and other-catch validators, which compare grid
' counts with values from GetBioDataSpeciesCount; failing fields turn pink, and the first message
' written to the shared m_ErrorMessage is the one shown in the summary label.
#Region "Imports"

Imports System.Text.RegularExpressions
Imports System.Windows.Forms

#End Region

Partial Public Class LogbookControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handles both location boxes; the sender's name tells which set of area boxes to update.
    ''' </summary>
    Private Sub FishingLocationCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FishingLocationComboBox.SelectedIndexChanged, FishingLocation2ComboBox.SelectedIndexChanged

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)
        ' Stripping the fixed parts of the name leaves the set suffix: "FishingLocationComboBox"
        ' gives "" and "FishingLocation2ComboBox" gives "2", which then finds "CreelArea2ComboBox"
        ' and "SubArea2ComboBox" by name in ControlsPanel, so renaming any of these controls
        ' breaks the lookup.
        Dim sourceIndexString As String = senderComboBox.Name.Replace("FishingLocation", "").Replace("ComboBox", "")
        Dim CreelAreaCB As ComboBox = CType(ControlsPanel.Controls.Item("CreelArea" + sourceIndexString + "ComboBox"), ComboBox)
        Dim SubAreaCB As ComboBox = CType(ControlsPanel.Controls.Item("SubArea" + sourceIndexString + "ComboBox"), ComboBox)

        ' Runs only when a location is selected and the box shows text, so clearing the box leaves
        ' the area boxes as they are.
        If Not senderComboBox.SelectedItem Is Nothing AndAlso senderComboBox.Text.Trim <> "" Then

            ' The name is read before the area boxes change, because setting their selections can
            ' fire the area handlers, which clear and refill this box.
            Dim LocationName As String = CType(senderComboBox.SelectedItem, Location).LocationName
            ' A new Area is built from the location's area fields; the sub-area box finds it among
            ' its items only as far as Area's own equality comparison allows.
            Dim MatchedArea As New Area With {.StatArea = CType(senderComboBox.SelectedItem, Location).StatArea, .SubArea = CType(senderComboBox.SelectedItem, Location).SubArea}

            ' The creel-area selection is matched by the area number's text, not by the integer.
            CreelAreaCB.SelectedItem = MatchedArea.StatArea.ToString
            SubAreaCB.SelectedItem = MatchedArea
            ' Puts the name captured before the refill back as this box's selection.
            senderComboBox.SelectedItem = LocationName

        End If

    End Sub
    ''' <summary>
    ''' Clearing a sub-area box unlinks biological rows from its set: column 1 values of "1" belong
    ''' to the unsuffixed box and "2" to the second box, and those values are blanked.
    ''' </summary>
    Private Sub SubAreaCombobox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubAreaComboBox.TextChanged, SubArea2ComboBox.TextChanged

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)

        If senderComboBox.Text.Trim = "" Then
            If senderComboBox Is SubAreaComboBox Then
                For row As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "1" Then
                        BiologicalDataDataGridView.Rows(row).Cells(1).Value = ""
                    End If
                Next
            ElseIf senderComboBox Is SubArea2ComboBox Then
                For row As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                    If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "2" Then
                        BiologicalDataDataGridView.Rows(row).Cells(1).Value = ""
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the location list for the chosen sub-area, and treats selecting "All" like
    ''' clearing the box by unlinking the biological rows of the matching set.
    ''' </summary>
    Private Sub SubAreaCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubAreaComboBox.SelectedIndexChanged, SubArea2ComboBox.SelectedIndexChanged

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)

        ' As in the location handler, the name suffix ("" or "2") picks the partner creel-area and
        ' location boxes.
        Dim sourceIndexString As String = senderComboBox.Name.Replace("SubArea", "").Replace("ComboBox", "")
        Dim CreelAreaCB As ComboBox = CType(ControlsPanel.Controls.Item("CreelArea" + sourceIndexString + "ComboBox"), ComboBox)
        Dim FishingLocationCB As ComboBox = CType(ControlsPanel.Controls.Item("FishingLocation" + sourceIndexString + "ComboBox"), ComboBox)
        ' Starts from NullInt and takes the creel area from the partner box only when it has a
        ' selection whose trimmed text passes IntRegex.
        Dim CreelArea As Integer = NullInt
        If Not CreelAreaCB.SelectedItem Is Nothing Then
            If IntRegex.IsMatch(CreelAreaCB.Text.Trim) Then
                CreelArea = CInt(CreelAreaCB.Text.Trim)
            End If
        End If

        ' A concrete sub-area replaces both values with the selected Area's own StatArea and
        ' SubArea. With "All" or no selection, the partner box's creel area is kept and SubArea
        ' stays "All". For example, an Area with StatArea 12 and SubArea "B" leads to
        ' PopulateFishingLocationCB(12, "B", ...).
        Dim SubArea As String = "All"
        If Not senderComboBox.SelectedItem Is Nothing Then
            If senderComboBox.Text.Trim <> "All" Then
                CreelArea = CType(senderComboBox.SelectedItem, Area).StatArea
                SubArea = CType(senderComboBox.SelectedItem, Area).SubArea
            End If
        End If
        ' Choosing "All" unlinks biological rows in the same way that clearing the box does in
        ' SubAreaCombobox_TextChanged.
        If Not senderComboBox.SelectedItem Is Nothing Then
            If senderComboBox.Text.Trim = "All" Then
                If senderComboBox Is SubAreaComboBox Then
                    For row As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                        If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "1" Then
                            BiologicalDataDataGridView.Rows(row).Cells(1).Value = ""
                        End If
                    Next
                ElseIf senderComboBox Is SubArea2ComboBox Then
                    For row As Integer = 0 To BiologicalDataDataGridView.Rows.Count - 1
                        If BiologicalDataDataGridView.Rows(row).Cells(1).Value = "2" Then
                            BiologicalDataDataGridView.Rows(row).Cells(1).Value = ""
                        End If
                    Next
                End If
            End If
        End If

        PopulateFishingLocationCB(CreelArea, SubArea, FishingLocationCB)

    End Sub

    ''' <summary>
    ''' A new creel area resets its set: the sub-area list is rebuilt with "All" selected, and the
    ''' location list covers the whole creel area.
    ''' </summary>
    Private Sub CreelAreaCombobox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreelAreaComboBox.SelectedIndexChanged, CreelArea2ComboBox.SelectedIndexChanged

        Dim senderComboBox As ComboBox = CType(sender, ComboBox)
        Dim sourceIndexString As String = senderComboBox.Name.Replace("CreelArea", "").Replace("ComboBox", "")
        Dim SubAreaCB As ComboBox = CType(ControlsPanel.Controls.Item("SubArea" + sourceIndexString + "ComboBox"), ComboBox)
        Dim FishingLocationCB As ComboBox = CType(ControlsPanel.Controls.Item("FishingLocation" + sourceIndexString + "ComboBox"), ComboBox)
        ' NullInt is passed on when nothing is selected or the text fails IntRegex, so the brokers
        ' are queried with that value in place of a parsed area.
        Dim CreelArea As Integer = NullInt
        If Not senderComboBox.SelectedItem Is Nothing Then
            If IntRegex.IsMatch(senderComboBox.Text.Trim) Then
                CreelArea = CInt(senderComboBox.Text.Trim)
            End If
        End If

        ' Selecting "All" inside PopulateSubAreaCB can itself fire the sub-area handler, which
        ' also refills the locations; the explicit call after it leaves the list built for "All"
        ' either way.
        PopulateSubAreaCB(CreelArea, SubAreaCB)
        PopulateFishingLocationCB(CreelArea, "All", FishingLocationCB)

    End Sub

    ''' <summary>
    ''' Fills a sub-area box with a leading "All" entry followed by the broker's areas for the creel
    ''' area, then selects "All".
    ''' </summary>
    Private Sub PopulateSubAreaCB(ByVal CreelArea As Integer, ByVal SubAreaCB As ComboBox)

        Dim AreaBroker As New AreaBroker
        Dim OtherAreas As List(Of Area) = AreaBroker.GetRecordsExcludeAll(CreelArea)

        ' The "All" placeholder has only SubArea set, so its StatArea keeps the type's default;
        ' IsValid rejects it by its text.
        Dim AreaAll As New Area With {.SubArea = "All"}
        SubAreaCB.Items.Clear()
        SubAreaCB.Items.Add(AreaAll)
        SubAreaCB.Items.AddRange(OtherAreas.ToArray)
        SubAreaCB.SelectedItem = AreaAll

    End Sub

    ''' <summary>
    ''' Refills a location box. "All" asks the broker for the creel area's locations through
    ''' GetRecordsExcludeSubAreaWithAll, and any other sub-area asks for that creel area and
    ''' sub-area pair.
    ''' </summary>
    Private Sub PopulateFishingLocationCB(ByVal CreelArea As Integer, ByVal SubArea As String, ByVal FishingLocationCB As ComboBox)

        Dim LocationBroker As New LocationBroker
        Dim Locations As List(Of Location) = Nothing

        If SubArea = "All" Then
            Locations = LocationBroker.GetRecordsExcludeSubAreaWithAll(CreelArea)
        Else
            Locations = LocationBroker.GetRecords(CreelArea, SubArea)
        End If

        FishingLocationCB.Items.Clear()
        ' The text is cleared along with the items so that a previously typed or selected name
        ' does not stay shown against the new list.
        FishingLocationCB.Text = ""
        FishingLocationCB.Items.AddRange(Locations.ToArray)

    End Sub

    ''' <summary>
    ''' Checks every header field without stopping at the first failure, so each bad field is
    ''' colored pink and each good one reset in a single pass, then runs the three grid validators;
    ''' it returns True only when every check passes.
    ''' </summary>
    Private Function IsValid() As Boolean

        Dim Valid As Boolean = True
        ' The message and label are reset first because the validators write a message only when
        ' none has been recorded yet.
        m_ErrorMessage = ""
        LogbookSummaryInfoFailureLabel.Text = ""

        'BOOK NUMBER - OPTIONAL
        If BookNumberTextbox.Text.Trim <> "" AndAlso BookNumberTextbox.Text.Trim.Length > 16 Then
            ' An empty book number is allowed; only more than 16 trimmed characters fails.
            BookNumberTextbox.BackColor = Color.Pink
            Valid = False
        Else
            BookNumberTextbox.BackColor = Nothing
        End If

        ' The page number is optional but, when given, must pass IntRegex.
        If PageNumberTextBox.Text.Trim <> "" AndAlso IntRegex.IsMatch(PageNumberTextBox.Text.Trim) = False Then
            PageNumberTextBox.BackColor = Color.Pink
            Valid = False
        Else
            PageNumberTextBox.BackColor = Nothing
        End If

        ' The vessel/lodge/marina text is required, and so is the operator's name below.
        If VesselLodgeMarinaTextbox.Text.Trim = "" Then
            VesselLodgeMarinaTextbox.BackColor = Color.Pink
            Valid = False
        Else
            VesselLodgeMarinaTextbox.BackColor = Nothing
        End If

        ' The target species may be left blank, but typed text must match one of the list's
        ' entries exactly.
        If TargetSpeciesCombobox.Text.Trim <> "" AndAlso TargetSpeciesCombobox.Items.Contains(TargetSpeciesCombobox.Text.Trim) = False Then
            TargetSpeciesCombobox.BackColor = Color.Pink
            Valid = False
        Else
            TargetSpeciesCombobox.BackColor = Color.White
        End If

        If OperatorsNameTextbox.Text.Trim = "" Then
            OperatorsNameTextbox.BackColor = Color.Pink
            Valid = False
        Else
            OperatorsNameTextbox.BackColor = Nothing
        End If

        ' Interviewed must be answered one way or the other; when neither button is checked, both
        ' are colored.
        If InterviewedYesRadioButton.Checked = False AndAlso InterviewedNoRadioButton.Checked = False Then
            InterviewedYesRadioButton.BackColor = Color.Pink
            InterviewedNoRadioButton.BackColor = Color.Pink
            Valid = False
        Else
            InterviewedYesRadioButton.BackColor = Nothing
            InterviewedNoRadioButton.BackColor = Nothing
        End If

        ' Gear start and end times are required and must pass TimeRegex, so an empty box fails.
        If TimeRegex.IsMatch(GearStartTextbox.Text.Trim) = False Then
            GearStartTextbox.BackColor = Color.Pink
            Valid = False
        Else
            GearStartTextbox.BackColor = Nothing
        End If

        If TimeRegex.IsMatch(GearEndTextbox.Text.Trim) = False Then
            GearEndTextbox.BackColor = Color.Pink
            Valid = False
        Else
            GearEndTextbox.BackColor = Nothing
        End If

        ' OrElse stops at the first true test, so CInt only runs on text that passed IntRegex. ""
        ' fails, "0" and "100" fail the 1–99 range, and "4" passes.
        If NumberAnglersTextbox.Text.Trim = "" OrElse (IntRegex.IsMatch(NumberAnglersTextbox.Text.Trim) = False OrElse (CInt(NumberAnglersTextbox.Text.Trim) < 1 OrElse CInt(NumberAnglersTextbox.Text.Trim) > 99)) Then
            NumberAnglersTextbox.BackColor = Color.Pink
            Valid = False
        Else
            NumberAnglersTextbox.BackColor = Nothing
        End If

        ' Guided, like Interviewed, needs one of its two buttons checked.
        If GuidedYesRadioButton.Checked = False AndAlso GuidedNoRadioButton.Checked = False Then
            GuidedYesRadioButton.BackColor = Color.Pink
            GuidedNoRadioButton.BackColor = Color.Pink
            Valid = False
        Else
            GuidedYesRadioButton.BackColor = Nothing
            GuidedNoRadioButton.BackColor = Nothing
        End If

        ' The creel area must be a real selection, and "All" is refused.
        If CreelAreaComboBox.SelectedItem Is Nothing Then
            CreelAreaComboBox.BackColor = Color.Pink
            Valid = False
        ElseIf CreelAreaComboBox.Text.Trim = "All" Then
            CreelAreaComboBox.BackColor = Color.Pink
            Valid = False
        Else
            CreelAreaComboBox.BackColor = Color.White
        End If

        ' The sub-area needs a selected Area whose SubArea equals the shown text, so typing over a
        ' selection without picking a matching entry fails, and the "All" placeholder fails too.
        If SubAreaComboBox.SelectedItem Is Nothing Then
            SubAreaComboBox.BackColor = Color.Pink
            Valid = False
        ElseIf CType(SubAreaComboBox.SelectedItem, Area).SubArea.Trim <> SubAreaComboBox.Text.Trim Then
            SubAreaComboBox.BackColor = Color.Pink
            Valid = False
        ElseIf SubAreaComboBox.Text.Trim = "All" Then
            SubAreaComboBox.BackColor = Color.Pink
            Valid = False
        Else
            SubAreaComboBox.BackColor = Color.White
        End If

        ' Hours fished is required and must pass DecRegex.
        If HoursFishedTextbox.Text.Trim = "" OrElse DecRegex.IsMatch(HoursFishedTextbox.Text.Trim) = False Then
            HoursFishedTextbox.BackColor = Color.Pink
            Valid = False
        Else
            HoursFishedTextbox.BackColor = Color.White
        End If

        ' The generic message is recorded before the grid validators run, so a header failure
        ' takes precedence over any grid-specific message.
        If Valid = False AndAlso m_ErrorMessage = "" Then
            m_ErrorMessage = "There is an error with the required fields."
        End If

        ' And is used instead of AndAlso so that all three validators always run and color their
        ' cells even after an earlier failure; SalmonIsValid runs first, so its message wins over
        ' the later ones.
        Valid = Valid And SalmonIsValid() And BioDataIsValid() And CatchIsValid()

        ' The label was blanked at the start, so this shows the first recorded message unless a
        ' validator already filled the label.
        If Valid = False And LogbookSummaryInfoFailureLabel.Text = "" Then
            LogbookSummaryInfoFailureLabel.Text = m_ErrorMessage
        End If

        Return Valid

    End Function

    ''' <summary>
    ''' Checks each salmon row in two stages. First, columns 1–5 must hold integers, and the two
    ''' kept columns must not be below the counts for the "P" and "A" codes. Then, if nothing has
    ''' failed so far, each column is compared with counts split by "P"/"A" and "K"/"R", and finally
    ''' the kept total is compared with all kept fish.
    ''' </summary>
    Private Function SalmonIsValid() As Boolean

        Dim Valid As Boolean = True
        ' Valid holds format and first-stage failures, and bioDataValid holds count mismatches;
        ' neither is reset per row, so once any row fails, later rows skip the stages guarded by
        ' them.
        Dim bioDataValid As Boolean = True

        ' Clearing CurrentCell ends any edit in progress so the typed value is in the cell before
        ' it is read; the saved cell is restored after the loop.
        Dim saveCell As DataGridViewCell = SalmonDataGridView.CurrentCell
        SalmonDataGridView.CurrentCell = Nothing
        For Each row As DataGridViewRow In SalmonDataGridView.Rows

            ' Failing cells also get SelectionBackColor, so they still show pink while selected.
            ' Column 0's Tag holds the row's Species, whose SpeciesName keys every count.
            If row.Cells(1).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(1).Value.ToString) = False Then
                row.Cells(1).Style.BackColor = Color.Pink
                row.Cells(1).Style.SelectionBackColor = Color.Pink
                Valid = False
            ElseIf IntCoalesce(row.Cells(1).Value) < GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "P") Then
                row.Cells(1).Style.BackColor = Color.Pink
                row.Cells(1).Style.SelectionBackColor = Color.Pink
                Valid = False
            Else
                row.Cells(1).Style.BackColor = Nothing
                row.Cells(1).Style.SelectionBackColor = Nothing
            End If

            If row.Cells(2).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(2).Value.ToString) = False Then
                row.Cells(2).Style.BackColor = Color.Pink
                row.Cells(2).Style.SelectionBackColor = Color.Pink
                Valid = False
            ElseIf IntCoalesce(row.Cells(2).Value) < GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "A") Then
                row.Cells(2).Style.BackColor = Color.Pink
                row.Cells(2).Style.SelectionBackColor = Color.Pink
                Valid = False
            Else
                row.Cells(2).Style.BackColor = Nothing
                row.Cells(2).Style.SelectionBackColor = Nothing
            End If

            ' Columns 3 to 5 get only the format check in this first stage.
            If row.Cells(3).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(3).Value.ToString) = False Then
                row.Cells(3).Style.BackColor = Color.Pink
                row.Cells(3).Style.SelectionBackColor = Color.Pink
                Valid = False
            Else
                row.Cells(3).Style.BackColor = Nothing
                row.Cells(3).Style.SelectionBackColor = Nothing
            End If

            If row.Cells(4).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(4).Value.ToString) = False Then
                row.Cells(4).Style.BackColor = Color.Pink
                row.Cells(4).Style.SelectionBackColor = Color.Pink
                Valid = False
            Else
                row.Cells(4).Style.BackColor = Nothing
                row.Cells(4).Style.SelectionBackColor = Nothing
            End If

            If row.Cells(5).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(5).Value.ToString) = False Then
                row.Cells(5).Style.BackColor = Color.Pink
                Valid = False
            Else
                row.Cells(5).Style.BackColor = Nothing
            End If

            ' When columns 1 and 2 together fall short of the species count for any code, both
            ' cells are colored pink.
            If IntCoalesce(row.Cells(1).Value) + IntCoalesce(row.Cells(2).Value) < GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "") Then
                row.Cells(1).Style.BackColor = Color.Pink
                row.Cells(1).Style.SelectionBackColor = Color.Pink
                row.Cells(2).Style.BackColor = Color.Pink
                row.Cells(2).Style.SelectionBackColor = Color.Pink
            End If

            ' The second stage compares each column with its own count: columns 1 and 2 with kept
            ' fish coded "P" and "A", columns 3 and 4 with released fish coded "P" and "A", and
            ' column 5 with released fish of any code. For example, column 1 holding 2 while the
            ' "P","K" count is 3 fails, since 2 < 3.
            If Valid = True Then

                Dim AdiposePresentKeptCount As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "P", "K")
                Dim AdiposeAbsentKeptCount As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "A", "K")
                Dim AdiposePresentReleasedCount As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "P", "R")
                Dim AdiposeAbsentReleasedCount As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "A", "R")
                Dim RCount As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "", "R")

                'salmon kept
                If IntCoalesce(row.Cells(1).Value) < AdiposePresentKeptCount Then
                    row.Cells(1).Style.BackColor = Color.Pink
                    row.Cells(1).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    ' Only the first message recorded anywhere in the validation is kept.
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(1).Style.BackColor = Nothing
                    row.Cells(1).Style.SelectionBackColor = Nothing
                End If
                If IntCoalesce(row.Cells(2).Value) < AdiposeAbsentKeptCount Then
                    row.Cells(2).Style.BackColor = Color.Pink
                    row.Cells(2).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(2).Style.BackColor = Nothing
                    row.Cells(2).Style.SelectionBackColor = Nothing
                End If

                'salmon released
                If IntCoalesce(row.Cells(3).Value) < AdiposePresentReleasedCount Then
                    row.Cells(3).Style.BackColor = Color.Pink
                    row.Cells(3).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(3).Style.BackColor = Nothing
                    row.Cells(3).Style.SelectionBackColor = Nothing
                End If
                If IntCoalesce(row.Cells(4).Value) < AdiposeAbsentReleasedCount Then
                    row.Cells(4).Style.BackColor = Color.Pink
                    row.Cells(4).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(4).Style.BackColor = Nothing
                    row.Cells(4).Style.SelectionBackColor = Nothing
                End If
                If IntCoalesce(row.Cells(5).Value) < RCount Then
                    row.Cells(5).Style.BackColor = Color.Pink
                    row.Cells(5).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(5).Style.BackColor = Nothing
                    row.Cells(5).Style.SelectionBackColor = Nothing
                End If

            End If

            ' In the last stage, the two kept columns together must cover the kept count for any
            ' code. For example, 1 + 1 = 2 against a count of 3 colors both cells.
            If Valid = True And bioDataValid = True Then
                Dim CountAnyKept As Integer = GetBioDataSpeciesCount(CType(row.Cells(0).Tag, Species).SpeciesName, "", "K")
                If IntCoalesce(row.Cells(1).Value) + IntCoalesce(row.Cells(2).Value) < CountAnyKept Then
                    row.Cells(1).Style.BackColor = Color.Pink
                    row.Cells(1).Style.SelectionBackColor = Color.Pink
                    row.Cells(2).Style.BackColor = Color.Pink
                    row.Cells(2).Style.SelectionBackColor = Color.Pink
                    bioDataValid = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    row.Cells(1).Style.BackColor = Nothing
                    row.Cells(1).Style.SelectionBackColor = Nothing
                    row.Cells(2).Style.BackColor = Nothing
                    row.Cells(2).Style.SelectionBackColor = Nothing
                End If
            End If

        Next
        SalmonDataGridView.CurrentCell = saveCell

        If Valid = False AndAlso m_ErrorMessage = "" Then
            m_ErrorMessage = "There is an error with the required fields."
        End If

        ' Passes only when both the format checks and the count checks passed.
        Return Valid And bioDataValid

    End Function

    ''' <summary>
    ''' Treats a missing or empty cell value as 0 and converts anything else with CInt, so "7" gives
    ''' 7.
    ''' </summary>
    Private Function IntCoalesce(ByVal obj As Object) As Integer
        If obj Is Nothing OrElse obj.ToString = "" Then
            Return 0
        Else
            Return CInt(obj)
        End If
    End Function

    ''' <summary>
    ''' Checks the other-catch grid: columns 1 (kept) and 2 (released) must be integers no lower
    ''' than the counts for the species name in column 0, and the halibut rows must equal the
    ''' halibut count exactly.
    ''' </summary>
    Private Function CatchIsValid()

        Dim Valid As Boolean = True

        Dim saveCell As DataGridViewCell = OtherCatchDataGridView.CurrentCell
        OtherCatchDataGridView.CurrentCell = Nothing
        ' As in SalmonIsValid, Valid is not reset per row, so after the first failing row, later
        ' rows skip the halibut checks.
        For Each row As DataGridViewRow In OtherCatchDataGridView.Rows

            'kept
            If row.Cells(1).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(1).Value.ToString) = False Then
                row.Cells(1).Style.BackColor = Color.Pink
                row.Cells(1).Style.SelectionBackColor = Color.Pink
                Valid = False
            ElseIf row.Cells(0).Value IsNot Nothing AndAlso IntCoalesce(row.Cells(1).Value) < GetBioDataSpeciesCount(row.Cells(0).Value.ToString, "K") Then
                row.Cells(1).Style.BackColor = Color.Pink
                row.Cells(1).Style.SelectionBackColor = Color.Pink
                Valid = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Ground fish/Shellfish/Other Species table for corresponding species."
                End If
            Else
                row.Cells(1).Style.BackColor = Nothing
                row.Cells(1).Style.SelectionBackColor = Nothing
            End If

            'released
            If row.Cells(2).Value IsNot Nothing AndAlso IntRegex.IsMatch(row.Cells(2).Value.ToString) = False Then
                row.Cells(2).Style.BackColor = Color.Pink
                row.Cells(2).Style.SelectionBackColor = Color.Pink
                Valid = False
            ElseIf row.Cells(0).Value IsNot Nothing AndAlso IntCoalesce(row.Cells(2).Value) < GetBioDataSpeciesCount(row.Cells(0).Value.ToString, "R") Then
                row.Cells(2).Style.BackColor = Color.Pink
                row.Cells(2).Style.SelectionBackColor = Color.Pink
                Valid = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Ground fish/Shellfish/Other Species table for corresponding species."
                End If
            Else
                row.Cells(2).Style.BackColor = Nothing
                row.Cells(2).Style.SelectionBackColor = Nothing
            End If

            If Valid = True Then
                ' The rows named HALIBUT_QUOTA_STRING and HALIBUT_REC_STRING need their kept value
                ' to equal, not just reach, GetHalibutCount, called with True as the second
                ' argument for the quota row and False for the other; an empty kept cell is not
                ' checked.
                If row.Cells(0).Value IsNot Nothing AndAlso row.Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then
                    If row.Cells(1).Value IsNot Nothing AndAlso row.Cells(1).Value.ToString <> "" Then
                        If row.Cells(1).Value <> GetHalibutCount(False, True) Then
                            row.Cells(1).Style.BackColor = Color.Pink
                            row.Cells(1).Style.SelectionBackColor = Color.Pink
                            Valid = False
                            If m_ErrorMessage = "" Then
                                m_ErrorMessage = "Number of species kept/released in Biological Data table must be equal to the kept/released value for Halibut in Ground fish/Shellfish/Other Species table."
                            End If
                        End If
                    End If
                End If
            End If

            If Valid = True Then
                If row.Cells(0).Value IsNot Nothing AndAlso row.Cells(0).Value.ToString = HALIBUT_REC_STRING Then
                    If row.Cells(1).Value IsNot Nothing AndAlso row.Cells(1).Value.ToString <> "" Then
                        If row.Cells(1).Value <> GetHalibutCount(False, False) Then
                            row.Cells(1).Style.BackColor = Color.Pink
                            row.Cells(1).Style.SelectionBackColor = Color.Pink
                            Valid = False
                            If m_ErrorMessage = "" Then
                                m_ErrorMessage = "Number of species kept/released in Biological Data table must be equal to the kept/released value for Halibut in Ground fish/Shellfish/Other Species table."
                            End If
                        End If
                    End If
                End If
            End If

        Next
        ' Restores the selection that was cleared before the loop.
        OtherCatchDataGridView.CurrentCell = saveCell

        ' Uses the same generic fallback message as the other validators when no specific message
        ' was recorded.
        If Valid = False AndAlso m_ErrorMessage = "" Then
            m_ErrorMessage = "There is an error with the required fields."
        End If

        Return Valid

    End Function

End Class
