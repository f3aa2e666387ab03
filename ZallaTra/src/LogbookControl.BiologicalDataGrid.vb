' Drives the biological-data grid of the logbook control: clicks on coded columns cycle a cell
' through fixed values, and value changes maintain the trailing entry row and fill in halibut
' weights from length. CellClick and CellValueChanged share the grid's fixed column layout: 0
' species, 1 release segment, 2 kept/released, 3 length, 4 length unit, 5 weight, 6 weight unit, 7
' sex, 8 adipose, plus FleshColorColumn. The Tag of column 5 links the handlers: CellValueChanged
' sets it to NotEntered when a halibut is chosen on the last row, and weight is only auto-filled
' while that Tag is set and is not UserEnterd. The count functions scan every row to tally halibut
' by kept/released state, or rows of a named species by segment code and adipose state.
Partial Public Class LogbookControl
  Inherits System.Windows.Forms.UserControl

#Region "Constants"

#End Region

#Region "Class level variables"

#End Region

#Region "Private functions and procedures"

  ''' <summary>
  ''' Each click on a coded cell advances it one step through that column's cycle, ending on blank,
  ''' so repeated clicks wrap round; header clicks (RowIndex -1) are ignored.
  ''' </summary>
  Private Sub BiologicalDataDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellClick

    If e.ColumnIndex = 4 And e.RowIndex >= 0 Then 'length units

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' A value outside the cycle, such as one typed or loaded from elsewhere, matches no branch
        ' and is left as it is.
        If .Value Is Nothing OrElse .Value.ToString = "" Then
          .Value = "cm"
        ElseIf .Value.ToString = "cm" Then
          .Value = "in"
        ElseIf .Value.ToString = "in" Then
          .Value = ""
        End If
      End With

    ElseIf e.ColumnIndex = 6 And e.RowIndex >= 0 Then 'weight units

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        If .Value Is Nothing OrElse .Value.ToString = "" Then
          .Value = "kg"
        ElseIf .Value.ToString = "kg" Then
          .Value = "lbs"
        ElseIf .Value.ToString = "lbs" Then
          .Value = ""
        End If
      End With

    ElseIf e.ColumnIndex = 7 And e.RowIndex >= 0 Then 'species sex

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        If .Value Is Nothing OrElse .Value.ToString = "" Then
          .Value = "M"
        ElseIf .Value.ToString = "M" Then
          .Value = "F"
        ElseIf .Value.ToString = "F" Then
          .Value = ""
        End If
      End With

    ElseIf e.ColumnIndex = 8 And e.RowIndex >= 0 Then 'Adipose flipper clipped

      ' Resets the button look and colours, dropping any highlight set on this cell, before the
      ' value moves on.
      CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
      BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Empty
      BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionBackColor = Color.Empty

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        If .Value Is Nothing OrElse .Value.ToString = "" Then
          .Value = "P"
        ElseIf .Value.ToString = "P" Then
          .Value = "A"
        ElseIf .Value.ToString = "A" Then
          .Value = ""
        End If

      End With

    ElseIf e.ColumnIndex = 2 And e.RowIndex >= 0 Then 'released or kept

      CType(BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
      BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Empty
      BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.SelectionBackColor = Color.Empty

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Sub-legal lingcod can only be released, so this row cycles blank, R, blank; a K already
        ' in the cell matches neither branch and stays.
        If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value = SUBLEGAL_LINGCOD_STRING Then
          If .Value Is Nothing OrElse .Value.ToString = "" Then
            .Value = "R"
          ElseIf .Value.ToString = "R" Then
            .Value = ""
          End If
        Else
          ' Any other species cycles blank, K, R, blank.
          If .Value Is Nothing OrElse .Value.ToString = "" Then
            .Value = "K"
          ElseIf .Value.ToString = "K" Then
            .Value = "R"
          ElseIf .Value.ToString = "R" Then
            .Value = ""
          End If
        End If

      End With


    ElseIf e.ColumnIndex = 1 And e.RowIndex >= 0 Then 'Release segment

      ' Each location is only known when both the creel area and its sub-area are chosen and
      ' neither is "All"; otherwise it stays Nothing.
      Dim AFirstFishingLocation As Area = Nothing
      Dim ASecondFishingLocation As Area = Nothing

      If Not CreelAreaComboBox.SelectedItem Is Nothing AndAlso CreelAreaComboBox.Text.Trim <> "All" Then
        If Not SubAreaComboBox.SelectedItem Is Nothing AndAlso SubAreaComboBox.Text.Trim <> "All" Then
          AFirstFishingLocation = CType(SubAreaComboBox.SelectedItem, Area)
        End If
      End If

      If Not CreelArea2ComboBox.SelectedItem Is Nothing AndAlso CreelArea2ComboBox.Text.Trim <> "All" Then
        If Not SubArea2ComboBox.SelectedItem Is Nothing AndAlso SubArea2ComboBox.Text.Trim <> "All" Then
          ASecondFishingLocation = CType(SubArea2ComboBox.SelectedItem, Area)
        End If
      End If

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Either only the first location is set, or both are set to the same sub-area and the
        ' same fishing location. In both cases 1 is the only segment code offered.
        If (Not AFirstFishingLocation Is Nothing AndAlso ASecondFishingLocation Is Nothing) OrElse _
           (Not AFirstFishingLocation Is Nothing AndAlso Not ASecondFishingLocation Is Nothing AndAlso AFirstFishingLocation.Equals(ASecondFishingLocation) AndAlso FishingLocationComboBox.Text.Trim = FishingLocation2ComboBox.Text.Trim) Then

          ' A 2 left from an earlier setup is cleared first, so the same click then sets 1: "2"
          ' becomes "" and then "1".
          If Not .Value Is Nothing AndAlso .Value.ToString = "2" Then
            .Value = ""
          End If

          If .Value Is Nothing OrElse .Value.ToString = "" Then
            .Value = "1"
          ElseIf .Value.ToString = "1" Then
            .Value = ""
          End If
        Else

          ' Only the second location is known, so the cell toggles between blank and 2.
          If AFirstFishingLocation Is Nothing AndAlso Not ASecondFishingLocation Is Nothing Then
            If .Value Is Nothing OrElse .Value.ToString = "" Then
              .Value = "2"
            ElseIf .Value.ToString = "2" Then
              .Value = ""
            End If

          ElseIf Not AFirstFishingLocation Is Nothing AndAlso Not ASecondFishingLocation Is Nothing Then
            ' Two different locations cycle blank, 1, 2, blank; with neither known no branch runs
            ' and the cell is unchanged.
            If .Value Is Nothing OrElse .Value.ToString = "" Then
              .Value = "1"
            ElseIf .Value.ToString = "1" Then
              .Value = "2"
            ElseIf .Value.ToString = "2" Then
              .Value = ""
            End If
          End If

        End If

      End With

    ElseIf e.ColumnIndex = FleshColorColumn.Index AndAlso e.RowIndex >= 0 Then

      With BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)

        ' The cell holds a FleshColor object; the click moves it to the next entry of
        ' m_FleshColorList.
        Dim AFleshColor As FleshColor = CType(.Value, FleshColor)
        Dim AIndex As Integer = -1

        If Not AFleshColor Is Nothing Then
          AIndex = m_FleshColorList.IndexOf(AFleshColor)
        End If

        ' Blank or a colour not in the list gives index -1, which becomes 0, the first colour; the
        ' last colour gives Count, which clears the cell. An empty list always clears it.
        AIndex += 1

        If AIndex >= m_FleshColorList.Count Then
          AIndex = -1
          .Value = Nothing

        Else
          .Value = m_FleshColorList(AIndex)

        End If

      End With
    End If

  End Sub

  ''' <summary>
  ''' Keeps a blank entry row at the bottom when the species changes, and recomputes halibut weight
  ''' when length or a unit changes.
  ''' </summary>
  Private Sub BiologicalDataDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles BiologicalDataDataGridView.CellValueChanged
    If e.ColumnIndex = 0 And e.RowIndex >= 0 Then 'species - if the last left blank then clear all cells in row

      If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
        ' A species cleared on the last row empties that row's other cells instead of removing it,
        ' so the entry row remains.
        If e.RowIndex = BiologicalDataDataGridView.RowCount - 1 Then
          ClearBioDataLine(e.RowIndex)
          Exit Sub
        End If
      End If

      If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing OrElse BiologicalDataDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString = "" Then
        ' A species cleared on any earlier row deletes the whole row.
        BiologicalDataDataGridView.Rows.RemoveAt(e.RowIndex)
        Exit Sub

      Else

        If BiologicalDataDataGridView.RowCount - 1 = e.RowIndex AndAlso Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing Then
          If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse _
             BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
            ' Marks the weight of a new halibut row as not entered, which enables weight auto-fill
            ' for it below, then adds the next entry row.
            BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag = RoundWtValueType.NotEntered
            AddBiologicalDataRow(Nothing)
            Exit Sub
          End If
        End If

        If Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing AndAlso _
           BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = SUBLEGAL_LINGCOD_STRING Then 'Sub-Legal Lingcod
          ' Sub-legal lingcod are always released, so the kept/released cell is set to R without a
          ' click.
          BiologicalDataDataGridView.Rows(e.RowIndex).Cells(2).Value = "R" 'auto assign segment code to R
          If BiologicalDataDataGridView.RowCount - 1 = e.RowIndex Then
            AddBiologicalDataRow(Nothing)
          End If

        ElseIf BiologicalDataDataGridView.RowCount - 1 = e.RowIndex AndAlso _
               Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing AndAlso _
               BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString <> "" Then
          ' Filling the species on the last row adds a fresh entry row beneath it.
          AddBiologicalDataRow(Nothing)
        End If
      End If

    ElseIf e.RowIndex >= 0 AndAlso Not BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value Is Nothing Then

      If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_QUOTA_STRING OrElse _
         BiologicalDataDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString = HALIBUT_REC_STRING Then
        ' Auto-fill runs only for halibut rows whose weight Tag was set and not marked as typed by
        ' the user, and only when length, length unit or weight unit changes.
        If BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag IsNot Nothing AndAlso BiologicalDataDataGridView.Rows(e.RowIndex).Cells(5).Tag <> RoundWtValueType.UserEnterd Then
          If e.ColumnIndex = 3 OrElse e.ColumnIndex = 4 OrElse e.ColumnIndex = 6 Then
            With BiologicalDataDataGridView.Rows(e.RowIndex)

              ' -9999.9999 marks a length or weight that was left blank or is not a number.
              Dim size As Double = NullDbl
              Dim sizeUnit As String = ""
              Dim weight As Double = NullDbl
              Dim weightUnit As String = ""

              ' Non-numeric or empty length and weight keep the NullDbl marker.
              If IsNumeric(.Cells(3).Value) Then size = CType(.Cells(3).Value, Double)
              If Not .Cells(4).Value Is Nothing AndAlso .Cells(4).Value.ToString <> "" Then sizeUnit = .Cells(4).Value.ToString
              If IsNumeric(.Cells(5).Value) Then weight = CType(.Cells(5).Value, Double)
              If Not .Cells(6).Value Is Nothing AndAlso .Cells(6).Value.ToString <> "" Then weightUnit = .Cells(6).Value.ToString

              ' With a length, its unit and no weight unit, the weight unit is inferred from the
              ' length unit: inches give lbs, cm give kg.
              If size <> NullDbl AndAlso sizeUnit <> "" AndAlso weightUnit = "" Then 'populate the associated weight
                If e.ColumnIndex <> 5 AndAlso sizeUnit = "in" Then
                  weightUnit = "lbs"
                  ' Length in inches is turned into cm first; 0.0009166 × cm^3.24 is rounded to a
                  ' whole number and divided by 100 to give pounds.
                  weight = Math.Round(0.0009166 * (size * 2.54) ^ 3.24) / 100
                ElseIf e.ColumnIndex <> 5 AndAlso sizeUnit = "cm" Then
                  weightUnit = "kg"
                  ' For 100 cm: Round(0.0009166 × 100^3.24) = 2768, /100 = 27.68 lbs, × 0.453592 ≈
                  ' 12.56 kg after the final rounding.
                  weight = Math.Round(0.0009166 * size ^ 3.24) / 100 * 0.453592
                End If
                ' The Tag is written to the edited cell (column 3, 4 or 6), not to the weight
                ' cell.
                .Cells(e.ColumnIndex).Tag = RoundWtValueType.AutoPopulated

              ElseIf size <> NullDbl AndAlso sizeUnit <> "" AndAlso weightUnit = "kg" Then
                If sizeUnit = "in" Then
                  weight = Math.Round(0.0009166 * (size * 2.54) ^ 3.24) / 100 * 0.453592
                ElseIf sizeUnit = "cm" Then
                  weight = Math.Round(0.0009166 * size ^ 3.24) / 100 * 0.453592
                End If
                .Cells(e.ColumnIndex).Tag = RoundWtValueType.AutoPopulated

              ElseIf size <> NullDbl AndAlso sizeUnit <> "" AndAlso weightUnit = "lbs" Then
                If sizeUnit = "in" Then
                  weight = Math.Round(0.0009166 * (size * 2.54) ^ 3.24) / 100
                ElseIf sizeUnit = "cm" Then
                  weight = Math.Round(0.0009166 * size ^ 3.24) / 100
                End If
                .Cells(e.ColumnIndex).Tag = RoundWtValueType.AutoPopulated
              End If

              ' The weight is written rounded to two decimals, or blank when no length or weight
              ' was available; the weight unit is written back even when unchanged.
              .Cells(5).Value = IIf(weight = NullDbl, "", Math.Round(weight * 100) / 100)
              .Cells(6).Value = weightUnit
            End With

          End If
        End If

      End If

    End If
  End Sub

  ''' <summary>
  ''' Counts halibut rows of the quota or the recreational kind; with AddBioHalibut every row not
  ''' marked R counts, blank included, otherwise only rows marked K count. An empty grid gives 0.
  ''' </summary>
  Private Function GetHalibutCount(ByVal AddBioHalibut As Boolean, ByVal IsHalibutQuota As Boolean) As Integer

    Dim DataGridViewRow As DataGridViewRow

    Dim AcceptedCount As Integer = 0

    For Each DataGridViewRow In BiologicalDataDataGridView.Rows
      If IsHalibutQuota Then
        If Not DataGridViewRow.Cells(0).Value Is Nothing AndAlso DataGridViewRow.Cells(0).Value.ToString = HALIBUT_QUOTA_STRING Then 'Halibut (Quota)

          If AddBioHalibut Then
            If DataGridViewRow.Cells(2).Value Is Nothing OrElse DataGridViewRow.Cells(2).Value.ToString <> "R" Then 'Released
              AcceptedCount += 1
            End If
          Else
            If Not DataGridViewRow.Cells(2).Value Is Nothing AndAlso DataGridViewRow.Cells(2).Value.ToString = "K" Then 'Kept
              AcceptedCount += 1
            End If
          End If
        End If

      Else
        If Not DataGridViewRow.Cells(0).Value Is Nothing AndAlso DataGridViewRow.Cells(0).Value.ToString = HALIBUT_REC_STRING Then 'Halibut (Rec)

          If AddBioHalibut Then
            If DataGridViewRow.Cells(2).Value Is Nothing OrElse DataGridViewRow.Cells(2).Value.ToString <> "R" Then 'Released
              AcceptedCount += 1
            End If
          Else
            If Not DataGridViewRow.Cells(2).Value Is Nothing AndAlso DataGridViewRow.Cells(2).Value.ToString = "K" Then 'Kept
              AcceptedCount += 1
            End If
          End If
        End If
      End If
    Next

    Return AcceptedCount

  End Function

  Private Function GetBioDataSpeciesCount(ByVal SpeciesName As String, ByVal Adipose As String, ByVal Rel As String) As Integer

    Dim MatchingRowCount As Integer = 0
    Dim DataGridViewRow As DataGridViewRow
    Dim ADataGridViewComboBoxCell As DataGridViewComboBoxCell
    Dim iIndex As Integer
    Dim ASpecies As Species

    For Each DataGridViewRow In BiologicalDataDataGridView.Rows

      If Not DataGridViewRow.Cells(0).Value Is Nothing Then

        'a match occurs if it is the same type of adipose flipper state
        'a match also occurs if the DB value is null(not clipped) and the compairing value is "" in this case we are treating all blanks == not clipped
        If (Not DataGridViewRow.Cells(8).Value Is Nothing AndAlso DataGridViewRow.Cells(8).Value.ToString = Adipose) OrElse _
           (DataGridViewRow.Cells(8).Value Is Nothing AndAlso Adipose = "") Then

          ' Rel is compared as an Object against the kept/released cell, so the segment code must
          ' match exactly.
          If DataGridViewRow.Cells(2).Value = Rel Then

            ADataGridViewComboBoxCell = CType(DataGridViewRow.Cells(0), DataGridViewComboBoxCell)

            If Not ADataGridViewComboBoxCell.Value Is Nothing Then
              ' The stored value is looked up among the cell's combo items to recover its Species
              ' object and name.
              iIndex = ADataGridViewComboBoxCell.Items.IndexOf(ADataGridViewComboBoxCell.Value)
              ASpecies = Nothing

              If iIndex > -1 Then
                ASpecies = DirectCast(ADataGridViewComboBoxCell.Items(iIndex), Species)
              Else
                ' A value not among the items is wrapped in a new Species carrying its text as the
                ' name, so it can still be matched by name.
                ASpecies = New Species
                If Not DataGridViewRow.Cells(0).Value Is Nothing Then
                  ASpecies.SpeciesName = DataGridViewRow.Cells(0).Value.ToString
                End If
              End If

              ' Only rows whose species name equals SpeciesName, and that passed the adipose and
              ' segment checks, are counted.
              If ASpecies.SpeciesName = SpeciesName Then
                MatchingRowCount += 1
              End If
            End If
          End If
        End If
      End If
    Next


    Return MatchingRowCount

  End Function

  ''' <summary>
  ''' Same count as the overload above without the adipose filter: rows with a species whose name
  ''' equals SpeciesName and whose kept/released cell equals Rel.
  ''' </summary>
  Private Function GetBioDataSpeciesCount(ByVal SpeciesName As String, ByVal Rel As String) As Integer

    Dim MatchingRowCount As Integer = 0
    Dim DataGridViewRow As DataGridViewRow
    Dim ADataGridViewComboBoxCell As DataGridViewComboBoxCell
    Dim iIndex As Integer
    Dim ASpecies As Species

    For Each DataGridViewRow In BiologicalDataDataGridView.Rows

      ' Column 0 is cast to a combo cell before its value is checked, so every row's first cell
      ' must be a DataGridViewComboBoxCell.
      ADataGridViewComboBoxCell = CType(DataGridViewRow.Cells(0), DataGridViewComboBoxCell)

      If Not ADataGridViewComboBoxCell.Value Is Nothing Then

        If DataGridViewRow.Cells(2).Value = Rel Then
          ' The combo item is used when found; otherwise the value's text is taken as the species
          ' name, as in the other overload.
          iIndex = ADataGridViewComboBoxCell.Items.IndexOf(ADataGridViewComboBoxCell.Value)
          ASpecies = Nothing

          If iIndex > -1 Then
            ASpecies = DirectCast(ADataGridViewComboBoxCell.Items(iIndex), Species)
          Else
            ASpecies = New Species
            If Not DataGridViewRow.Cells(0).Value Is Nothing Then
              ASpecies.SpeciesName = DataGridViewRow.Cells(0).Value.ToString
            End If
          End If

          If ASpecies.SpeciesName = SpeciesName Then
            MatchingRowCount += 1
          End If
        End If
      End If
    Next

    Return MatchingRowCount

  End Function

#End Region


End Class
