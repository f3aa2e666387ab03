Imports System.Text.RegularExpressions

Partial Class HalibutLogbookControl
    Inherits System.Windows.Forms.UserControl


#Region "Catch IsValids"

    ' Species must be kept or released. Kept and released values must be less than or equal to
    ' kept and released values in Salmon and Other species tables.
    ' The second half of the rules is checked only if the first half has passed.
    Private Function SalmonIsValid() As Boolean
        ' Neither flag is reset per row. After the first row with a bad number, result stays
        ' False, and the comparison checks below are skipped for that row and every later row.
        ' Once eresult is False, the combined check is skipped for all later rows.
        Dim result As Boolean = True
        Dim eresult As Boolean = True
        Dim catchRow As DataGridViewRow

        Dim PresentKeptCount As Integer
        Dim AbsentKeptCount As Integer
        Dim PresentReleasedCount As Integer
        Dim AbsentReleasedCount As Integer
        Dim UnknownReleasedCount As Integer

        Dim currentCell As DataGridViewCell

        ' temporarily set current cell to nothing
        ' the current cell was causing problems in some form factors of the logbook
        currentCell = SalmonDataGridView.CurrentCell
        ' Clearing CurrentCell ends any edit in progress, so a value still being typed is in Value
        ' before the checks read it. The saved cell is put back after the loop.
        SalmonDataGridView.CurrentCell = Nothing

        ' each row of catch
        For Each catchRow In SalmonDataGridView.Rows
            ' reset error colours
            Dim originalColor As Color

            '******************************************************************
            ' check fields are numeric
            '******************************************************************
            If Not (catchRow.Cells(1).Value Is Nothing) AndAlso Not IntRegex.IsMatch(catchRow.Cells(1).Value.ToString()) Then
                ' A cell whose Value is Nothing is never checked here. Any other value is checked
                ' by IntRegex on its ToString text. Cells 1 to 5 are all handled the same way.
                catchRow.Cells(1).Style.BackColor = Color.Pink
                catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                result = False
            Else
                ' originalColor is never assigned, so it holds the default Color.Empty. Setting
                ' that clears the cell's own colour, and the cell then shows the grid's inherited
                ' style again.
                catchRow.Cells(1).Style.BackColor = originalColor
                catchRow.Cells(1).Style.SelectionBackColor = originalColor
            End If
            If Not (catchRow.Cells(2).Value Is Nothing) AndAlso Not IntRegex.IsMatch(catchRow.Cells(2).Value.ToString()) Then
                catchRow.Cells(2).Style.BackColor = Color.Pink
                catchRow.Cells(2).Style.SelectionBackColor = Color.Pink
                result = False
            Else
                catchRow.Cells(2).Style.BackColor = originalColor
                catchRow.Cells(2).Style.SelectionBackColor = originalColor
            End If
            If Not (catchRow.Cells(3).Value Is Nothing) AndAlso Not IntRegex.IsMatch(catchRow.Cells(3).Value.ToString()) Then
                catchRow.Cells(3).Style.BackColor = Color.Pink
                catchRow.Cells(3).Style.SelectionBackColor = Color.Pink
                result = False
            Else
                catchRow.Cells(3).Style.BackColor = originalColor
                catchRow.Cells(3).Style.SelectionBackColor = originalColor
            End If
            If Not (catchRow.Cells(4).Value Is Nothing) AndAlso Not IntRegex.IsMatch(catchRow.Cells(4).Value.ToString()) Then
                catchRow.Cells(4).Style.BackColor = Color.Pink
                catchRow.Cells(4).Style.SelectionBackColor = Color.Pink
                result = False
            Else
                catchRow.Cells(4).Style.BackColor = originalColor
                catchRow.Cells(4).Style.SelectionBackColor = originalColor
            End If
            If Not (catchRow.Cells(5).Value Is Nothing) AndAlso Not IntRegex.IsMatch(catchRow.Cells(5).Value.ToString()) Then
                catchRow.Cells(5).Style.BackColor = Color.Pink
                catchRow.Cells(5).Style.SelectionBackColor = Color.Pink
                result = False
            Else
                catchRow.Cells(5).Style.BackColor = originalColor
                catchRow.Cells(5).Style.SelectionBackColor = originalColor
            End If

            '******************************************************************
            ' compare biological data with salmon (or other species) table
            '******************************************************************
            If result = True Then
                ' First set of rules comparing retained, kept and released values of a tuple (species, year) in the biological data 
                ' with the total retained, kept and released values of the same tuple (species, year) in the 
                ' salmon and other species table.
                PresentKeptCount = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "P", "K")
                ' These lookups run only when every cell so far parsed. They cast Cells(0).Tag to
                ' Species, so every salmon row needs a Species tag there, or the cast or
                ' SpeciesName throws.
                AbsentKeptCount = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "A", "K")
                PresentReleasedCount = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "P", "R")
                AbsentReleasedCount = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "A", "R")
                UnknownReleasedCount = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "", "R")

                ' Each catch cell must be at least the bio data count for its filter pair. Cell 1
                ' goes with ("P","K"), cell 2 with ("A","K"), cell 3 with ("P","R"), cell 4 with
                ' ("A","R") and cell 5 with ("","R"). A blank cell counts as 0, so a blank cell 1
                ' with PresentKeptCount = 2 turns pink.
                If (Me.IntCoalesce(catchRow.Cells(1).Value) < PresentKeptCount) Then
                    catchRow.Cells(1).Style.BackColor = Color.Pink
                    catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    ' m_ErrorMessage is never cleared here. The first message set since it was
                    ' last cleared is the one reported. A Nothing value compares equal to "" in
                    ' VB, so Nothing also counts as unset.
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(1).Style.BackColor = originalColor
                    catchRow.Cells(1).Style.SelectionBackColor = originalColor
                End If

                If Me.IntCoalesce(catchRow.Cells(2).Value) < AbsentKeptCount Then
                    catchRow.Cells(2).Style.BackColor = Color.Pink
                    catchRow.Cells(2).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(2).Style.BackColor = originalColor
                    catchRow.Cells(2).Style.SelectionBackColor = originalColor
                End If

                If Me.IntCoalesce(catchRow.Cells(3).Value) < PresentReleasedCount Then
                    catchRow.Cells(3).Style.BackColor = Color.Pink
                    catchRow.Cells(3).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(3).Style.BackColor = originalColor
                    catchRow.Cells(3).Style.SelectionBackColor = originalColor
                End If

                If Me.IntCoalesce(catchRow.Cells(4).Value) < AbsentReleasedCount Then
                    catchRow.Cells(4).Style.BackColor = Color.Pink
                    catchRow.Cells(4).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(4).Style.BackColor = originalColor
                    catchRow.Cells(4).Style.SelectionBackColor = originalColor
                End If

                If Me.IntCoalesce(catchRow.Cells(5).Value) < UnknownReleasedCount Then
                    catchRow.Cells(5).Style.BackColor = Color.Pink
                    catchRow.Cells(5).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(5).Style.BackColor = originalColor
                    catchRow.Cells(5).Style.SelectionBackColor = originalColor
                End If
            End If

            ' The values retained and kept in the salmon table must be greater than or equal 
            ' to the total number of fish kept in the biological data table
            If result = True And eresult = True Then
                ' Second set of rules. This tuple (species, year) in the biological data  table,
                ' total sum of kept and retained fish cannot be greater than the sum of
                ' retained and released fish for the tuple (species, year) in the Salmon and Other table 

                Dim UnknownKeptCount As Integer = Me.GetBioDataSpeciesCount(CType(catchRow.Cells(0).Tag, Species).SpeciesName, "", "K")
                'The sum of the biological data retained fish for the same tuple should not be greater than the
                ' total number of retained fish of the same type
                If (Me.IntCoalesce(catchRow.Cells(1).Value) + Me.IntCoalesce(catchRow.Cells(2).Value)) < UnknownKeptCount Then
                    ' This check runs only when each cell passed its own check above. Example:
                    ' cell 1 = 2 and cell 2 = 1 give a sum of 3. If UnknownKeptCount is 4, both
                    ' cells turn pink.
                    catchRow.Cells(1).Style.BackColor = Color.Pink
                    catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                    catchRow.Cells(2).Style.BackColor = Color.Pink
                    catchRow.Cells(2).Style.SelectionBackColor = Color.Pink
                    eresult = False
                    If m_ErrorMessage = "" Then
                        m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Salmon table for corresponding species."
                    End If
                Else
                    catchRow.Cells(1).Style.BackColor = originalColor
                    catchRow.Cells(1).Style.SelectionBackColor = originalColor
                    catchRow.Cells(2).Style.BackColor = originalColor
                    catchRow.Cells(2).Style.SelectionBackColor = originalColor
                End If
            End If

        Next

        ' Restore the current cell
        SalmonDataGridView.CurrentCell = currentCell

        'if there is an error & no error message is already set
        If result = False And m_ErrorMessage = "" Then
            'set error message for logbook as the combination of all errors
            m_ErrorMessage = "There is an error with the required fields."
        End If

        ' Format errors and cross-table errors both fail the result.
        Return result And eresult

    End Function

    ' turns an object (generally from a datagridviewcolumn into a string) into an integer.
    Private Function IntCoalesce(ByVal obj As Object) As Integer
        ' A Nothing value or empty text becomes 0, so blank catch cells take part in the
        ' comparisons as zero.
        If obj Is Nothing OrElse obj.ToString() = "" Then
            Return 0
        End If
        ' CInt throws InvalidCastException for text it cannot convert, and OverflowException for
        ' values outside the Integer range. Callers reach this only after the IntRegex check has
        ' passed.
        Return CInt(obj)
    End Function

    ' Species must be kept or released. kept and released values must be less than or equal to
    ' kept and released values in both the catch and biological data tables
    Private Function CatchIsValid()
        ' result is accumulated across rows. If any earlier row failed, both halibut checks are
        ' skipped on every later row.
        Dim result As Boolean = True
        Dim catchRow As DataGridViewRow
        Dim currentCell As DataGridViewCell

        ' temporarily set current cell to nothing
        ' the current cell was causing problems in some form factors of the logbook
        currentCell = OtherCatchDataGridView.CurrentCell
        ' This does the same as in SalmonIsValid. The pending edit ends before the values are
        ' read, and the saved cell is restored after the loop.
        OtherCatchDataGridView.CurrentCell = Nothing

        ' check number of kept/released fish specified for other species is at most the number
        ' specified in the biological data table.
        For Each catchRow In OtherCatchDataGridView.Rows
            ' This is Color.Empty, as in SalmonIsValid.
            Dim originalColor As Color

            ' check number of kept fish specified for other species is at most the number
            ' specified in the biological data table.
            ' if K is specified in the otherspecies table, then it should be at least as much
            ' as K specified in the biological data table
            If catchRow.Cells(1).Value IsNot Nothing AndAlso Not IntRegex.IsMatch(catchRow.Cells(1).Value.ToString()) Then
                ' only allow strings which look like integers or the empty string
                catchRow.Cells(1).Style.BackColor = Color.Pink
                catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                result = False
            ElseIf catchRow.Cells(0).Value IsNot Nothing AndAlso Me.IntCoalesce(catchRow.Cells(1).Value) < Me.GetBioDataSpeciesCount(catchRow.Cells(0).Value.ToString(), "K") Then
                catchRow.Cells(1).Style.BackColor = Color.Pink
                catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                result = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Ground fish/Shellfish/Other Species table for corresponding species."
                End If
            Else
                catchRow.Cells(1).Style.BackColor = originalColor
                catchRow.Cells(1).Style.SelectionBackColor = originalColor
            End If

            ' check number of released fish specified for other species is at most the number
            ' specified in the biological data table.
            ' if R is specified in the otherspecies table, then it should be at least as much
            ' as R specified in the biological data table
            If catchRow.Cells(2).Value IsNot Nothing AndAlso Not IntRegex.IsMatch(catchRow.Cells(2).Value.ToString()) Then
                catchRow.Cells(2).Style.BackColor = Color.Pink
                catchRow.Cells(2).Style.SelectionBackColor = Color.Pink
                result = False
            ElseIf catchRow.Cells(0).Value IsNot Nothing AndAlso Me.IntCoalesce(catchRow.Cells(2).Value) < Me.GetBioDataSpeciesCount(catchRow.Cells(0).Value.ToString(), "R") Then
                catchRow.Cells(2).Style.BackColor = Color.Pink
                catchRow.Cells(2).Style.SelectionBackColor = Color.Pink
                result = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table cannot be greater than the kept/released value in Ground fish/Shellfish/Other Species table for corresponding species."
                End If
            Else
                catchRow.Cells(2).Style.BackColor = originalColor
                catchRow.Cells(2).Style.SelectionBackColor = originalColor
            End If

            ' check number of kept fish specified for halibut (quota) in other species is equal to 
            ' number found in the biological data table. There must be the same number kept. 
            ' There must be at least as many released
            If result = True AndAlso _
               catchRow.Cells(0).Value IsNot Nothing AndAlso _
               catchRow.Cells(0).Value.ToString() = HALIBUT_QUOTA_STRING AndAlso _
               catchRow.Cells(1).Value IsNot Nothing AndAlso _
               catchRow.Cells(1).Value.ToString() <> "" AndAlso _
               catchRow.Cells(1).Value <> Me.GetHalibutCount(False, True) Then

                ' Halibut (Quota) needs an exact match, not just an upper bound. The Object cell
                ' is compared late-bound, so text "3" equals a count of 3. If the count is 2, cell
                ' 1 turns pink. A blank cell 1 skips the check. This check has no else branch, so
                ' it must stay after the kept check above, which may already have reset cell 1.
                catchRow.Cells(1).Style.BackColor = Color.Pink
                catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                result = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table must be equal to the kept/released value for Halibut in Ground fish/Shellfish/Other Species table."
                End If
            End If

            ' check number of released fish specified for halibut (rec) in other species is equal to 
            ' number found in the biological data table. There must be the same number kept. 
            ' There must be at least as many released
            If result = True AndAlso _
               catchRow.Cells(0).Value IsNot Nothing AndAlso _
               catchRow.Cells(0).Value.ToString() = HALIBUT_REC_STRING AndAlso _
               catchRow.Cells(1).Value IsNot Nothing AndAlso _
               catchRow.Cells(1).Value.ToString() <> "" AndAlso _
               catchRow.Cells(1).Value <> Me.GetHalibutCount(False, False) Then

                ' The Halibut (Rec) check also reads cell 1, the same cell as the quota check. It
                ' compares it for equality with GetHalibutCount(False, False).
                catchRow.Cells(1).Style.BackColor = Color.Pink
                catchRow.Cells(1).Style.SelectionBackColor = Color.Pink
                result = False
                If m_ErrorMessage = "" Then
                    m_ErrorMessage = "Number of species kept/released in Biological Data table must be equal to the kept/released value for Halibut in Ground fish/Shellfish/Other Species table."
                End If
            End If

        Next

        ' Restore the current cell
        OtherCatchDataGridView.CurrentCell = currentCell

        'If error occured & no error message is alrady set
        If result = False AndAlso m_ErrorMessage = "" Then
            'set error message for logbook as the combination of all errors
            m_ErrorMessage = "There is an error with the required fields."
        End If

        Return result
    End Function


#End Region

#Region "Bio Data IsValids"

    ' Checks that the data in the bio data page is valid, 
    ' validates data according to database constraints and business rules.
    Private Function BioDataIsValid() As Boolean
        Dim dataGridRow As DataGridViewRow
        Dim result As Boolean = True
        Dim currentCell As DataGridViewCell

        currentCell = BiologicalDataDataGridView.CurrentCell
        ' This ends any edit in progress, as in the other validators, so typed values are in Value
        ' before the checks read them.
        BiologicalDataDataGridView.CurrentCell = Nothing

        ' needed to add this, others where adding species automatically.
        Dim previousFish As String = ""

        ' Rows whose species cell is empty are skipped completely, so any earlier highlighting on
        ' them stays as it was.
        For Each dataGridRow In BiologicalDataDataGridView.Rows
            Dim originalColor As Color

            ' skip the row if no species is selected
            If dataGridRow.Cells(0).Value IsNot Nothing AndAlso dataGridRow.Cells(0).Value.ToString() <> "" Then

                ' test if cell 4 is empty but length (cell 3) is not
                If dataGridRow.Cells(3).Value IsNot Nothing AndAlso IsNumeric(dataGridRow.Cells(3).Value) And CType(dataGridRow.Cells(4), System.Windows.Forms.DataGridViewButtonCell).Value = "" Then
                    'mark cell 4 as invalid
                    CType(dataGridRow.Cells(4), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Popup
                    ' Cell 4 turns pink when cell 3 is numeric and cell 4 has no value. And does
                    ' not short-circuit, so cell 4 is cast to DataGridViewButtonCell even when
                    ' cell 3 is Nothing. Cells 2, 4, 6 and 8 must always be button cells.
                    dataGridRow.Cells(4).Style.BackColor = Color.Pink
                    dataGridRow.Cells(4).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set cell 4 to valid
                    CType(dataGridRow.Cells(4), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    dataGridRow.Cells(4).Style.BackColor = originalColor
                    dataGridRow.Cells(4).Style.SelectionBackColor = originalColor
                End If
                ' test if length (cell 3) is empty but cell 4 is not
                If Not (dataGridRow.Cells(3).Value IsNot Nothing AndAlso IsNumeric(dataGridRow.Cells(3).Value)) And CType(dataGridRow.Cells(4), System.Windows.Forms.DataGridViewButtonCell).Value <> "" Then
                    'mark length as invalid
                    dataGridRow.Cells(3).Style.BackColor = Color.Pink
                    ' Cell 3 counts as missing when IsNumeric rejects it. Non-numeric text in cell
                    ' 3 with an empty cell 4 passes both of these checks.
                    dataGridRow.Cells(3).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set length to valid
                    dataGridRow.Cells(3).Style.BackColor = originalColor
                    dataGridRow.Cells(3).Style.SelectionBackColor = originalColor
                End If

                ' test if cell 6 is empty but weight (cell 5) is not
                If dataGridRow.Cells(5).Value IsNot Nothing AndAlso IsNumeric(dataGridRow.Cells(5).Value) And CType(dataGridRow.Cells(6), System.Windows.Forms.DataGridViewButtonCell).Value = "" Then
                    'mark cell 6 as invalid
                    CType(dataGridRow.Cells(6), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Popup
                    ' Cells 5 and 6 follow the same pairing rule as cells 3 and 4.
                    dataGridRow.Cells(6).Style.BackColor = Color.Pink
                    dataGridRow.Cells(6).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set cell 6 to valid
                    CType(dataGridRow.Cells(6), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    dataGridRow.Cells(6).Style.BackColor = originalColor
                    dataGridRow.Cells(6).Style.SelectionBackColor = originalColor
                End If
                ' test if weight (cell 5) is empty but cell 6 is not
                If Not (dataGridRow.Cells(5).Value IsNot Nothing AndAlso IsNumeric(dataGridRow.Cells(5).Value)) And CType(dataGridRow.Cells(6), System.Windows.Forms.DataGridViewButtonCell).Value <> "" Then
                    'mark weight as invalid
                    dataGridRow.Cells(5).Style.BackColor = Color.Pink
                    dataGridRow.Cells(5).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set weight to valid
                    dataGridRow.Cells(5).Style.BackColor = originalColor
                    dataGridRow.Cells(5).Style.SelectionBackColor = originalColor
                End If

                ' Halibut rows skip the species match below and need a weight instead. All other
                ' rows must name a species that appears in the salmon or other catch tables.
                If dataGridRow.Cells(0).Value.ToString() <> HALIBUT_QUOTA_STRING AndAlso dataGridRow.Cells(0).Value.ToString() <> HALIBUT_REC_STRING Then
                    'makes sure that the species in bio data matches a species in either 
                    'other catch or salmon catch

                    'gets the species from the species cell selected in bio data (at index i)
                    Dim selectedSpecies As Species = Nothing
                    ' If several combo items have matching text, the last one wins. If none match,
                    ' selectedSpecies stays Nothing and the check below is skipped. Combo items must be
                    ' Species objects.
                    For i As Integer = 0 To CType(dataGridRow.Cells(0), DataGridViewComboBoxCell).Items.Count - 1
                        If CType(dataGridRow.Cells(0), DataGridViewComboBoxCell).Items(i).ToString() = dataGridRow.Cells(0).Value.ToString() Then
                            selectedSpecies = CType(dataGridRow.Cells(0), DataGridViewComboBoxCell).Items(i)
                        End If
                    Next

                    'if the selected species exists in neither the catch nor the other catch table
                    If Not selectedSpecies Is Nothing AndAlso (Not SalmonSpecies.Contains(selectedSpecies.SpeciesName) And Not OtherSpecies.Contains(selectedSpecies.SpeciesName)) Then
                        'if a row with it's species name hasn't been already added to other catch
                        'or already exists in other catch
                        If Not OtherCatchContains(dataGridRow.Cells(0).Value.ToString()) Then
                            'add a new row to other catch with the selected species & 0 for kept & released
                            SelectOtherSpecies(dataGridRow.Cells(0).Value.ToString())
                        End If
                    End If
                Else
                    ' Either cell 5 or cell 6 having text is enough. The pair checks above reset
                    ' both cells when both are empty, so this pink marking must come after them to
                    ' remain.
                    If dataGridRow.Cells(5).Value Is Nothing OrElse dataGridRow.Cells(5).Value.ToString() = "" Then
                        If dataGridRow.Cells(6).Value Is Nothing OrElse dataGridRow.Cells(6).Value.ToString() = "" Then
                            'mark weight as invalid
                            dataGridRow.Cells(5).Style.BackColor = Color.Pink
                            dataGridRow.Cells(5).Style.SelectionBackColor = Color.Pink
                            CType(dataGridRow.Cells(6), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Popup
                            dataGridRow.Cells(6).Style.BackColor = Color.Pink
                            dataGridRow.Cells(6).Style.SelectionBackColor = Color.Pink
                            result = False
                            If m_ErrorMessage = "" Then
                                m_ErrorMessage = "Round weight is required for halibut."
                            End If
                        End If

                    End If

                End If

                ' previousFish holds this row's species text from here on. It is used only by the
                ' week check below.
                previousFish = dataGridRow.Cells(0).Value.ToString()

                'IF, chinook or coho is selected AND week is blank THEN invalidate the week cell
                'check only the start of the fish name to prevent selected species
                'from containing 'chinook' or 'coho' and failing validation checks
                If (previousFish.IndexOf("Chinook") = 0 OrElse _
                  previousFish.IndexOf("Coho") = 0) AndAlso _
                  (dataGridRow.Cells(8).Value Is Nothing OrElse dataGridRow.Cells(8).Value.ToString = "") Then
                    'mark week cell as invalid
                    CType(dataGridRow.Cells(8), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Popup
                    ' The week in cell 8 is required only when the species text starts with
                    ' Chinook or Coho. IndexOf is case-sensitive, so a name that contains Coho
                    ' somewhere other than at the start needs no week.
                    dataGridRow.Cells(8).Style.BackColor = Color.Pink
                    dataGridRow.Cells(8).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    CType(dataGridRow.Cells(8), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    dataGridRow.Cells(8).Style.BackColor = originalColor
                    dataGridRow.Cells(8).Style.SelectionBackColor = originalColor
                End If

                'If the value is not an integer
                If dataGridRow.Cells(9).Value IsNot Nothing AndAlso Not IntRegex.IsMatch(dataGridRow.Cells(9).Value.ToString()) Then
                    'Mark cell as invalid
                    dataGridRow.Cells(9).Style.BackColor = Color.Pink
                    ' Cell 9 uses the same integer rule as the catch counts. A Nothing value
                    ' passes.
                    dataGridRow.Cells(9).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set cell to valid
                    dataGridRow.Cells(9).Style.BackColor = originalColor
                    dataGridRow.Cells(9).Style.SelectionBackColor = originalColor
                End If

                'IF tag is any number past 32 chars
                If dataGridRow.Cells(10).Value IsNot Nothing _
                   AndAlso dataGridRow.Cells(10).Value.ToString().Trim().Length > 32 Then
                    'Mark as invalid
                    dataGridRow.Cells(10).Style.BackColor = Color.Pink
                    ' The limit applies after Trim. Text of 34 characters that ends in two spaces
                    ' passes.
                    dataGridRow.Cells(10).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set tag to valid
                    dataGridRow.Cells(10).Style.BackColor = originalColor
                    dataGridRow.Cells(10).Style.SelectionBackColor = originalColor
                End If

                'if disposition is any number over 16 chars
                If dataGridRow.Cells(11).Value IsNot Nothing _
                   AndAlso dataGridRow.Cells(11).Value.ToString().Trim().Length > 16 Then
                    'Mark as invalid
                    dataGridRow.Cells(11).Style.BackColor = Color.Pink
                    ' Cell 11 follows the same Trim rule, with a limit of 16.
                    dataGridRow.Cells(11).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set disposition to valid
                    dataGridRow.Cells(11).Style.BackColor = originalColor
                    dataGridRow.Cells(11).Style.SelectionBackColor = originalColor
                End If

                ' test if sex (cell 2) is empty
                If dataGridRow.Cells(2).Value Is Nothing OrElse dataGridRow.Cells(2).Value.ToString() = "" Then
                    'mark sex as invalid
                    CType(dataGridRow.Cells(2), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Popup
                    ' Cell 2 must be non-empty on every row that has a species, including halibut
                    ' rows.
                    dataGridRow.Cells(2).Style.BackColor = Color.Pink
                    dataGridRow.Cells(2).Style.SelectionBackColor = Color.Pink
                    result = False
                Else
                    'set sex to valid
                    CType(dataGridRow.Cells(2), System.Windows.Forms.DataGridViewButtonCell).FlatStyle = FlatStyle.Standard
                    dataGridRow.Cells(2).Style.BackColor = originalColor
                    dataGridRow.Cells(2).Style.SelectionBackColor = originalColor
                End If
            End If
        Next

        ' Restore the current cell
        BiologicalDataDataGridView.CurrentCell = currentCell

        'If error occured & no error message is alrady set
        If result = False AndAlso m_ErrorMessage = "" Then
            'set error message for logbook as the combination of all errors
            m_ErrorMessage = "There is an error with the required fields."
        End If
        ' This is False if any row failed any check, even if no specific message was set.
        Return result
    End Function


#End Region

End Class
