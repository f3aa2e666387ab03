Imports ZallaTra.TripList
Imports System.Globalization
Imports System.Threading

Partial Public Class DocksideCatchControl2012
    Inherits UserControl

    Private Sub OnlyOneDecimalPlace(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        Dim mytextbox As TextBox
        mytextbox = CType(sender, TextBox)
        Dim decimalSeparator As String ' hundreds . cenntieme
        ' Three characters are kept for the separator and the decimal digits, so MaxLength 8
        ' leaves 5.
        Dim maxDigitsBeforeDecimal As Integer = mytextbox.MaxLength - 3
        Dim maxDigitsAfterDecimal As Integer = 2
        Dim currentCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        decimalSeparator = currentCulture.NumberFormat.NumberDecimalSeparator


        ' The separator comes from the current culture. Under a comma culture the comma is
        ' accepted and the period refused.
        If Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = decimalSeparator Then

        Else
            e.Handled = True
            Exit Sub
        End If

        If e.KeyChar = decimalSeparator And mytextbox.Text.Length = 0 Then
            ' can not type decimal point as first character
            e.Handled = True
            Exit Sub
        End If

        If e.KeyChar = decimalSeparator And mytextbox.Text.Contains(decimalSeparator) Then
            ' can only type one decimal point
            e.Handled = True
            Exit Sub
        End If

        ' The tail taken in the ElseIf starts just after the separator. For "12.3" the tail "3"
        ' has length 1, so a second decimal digit is accepted and two decimal places get in.
        If Char.IsDigit(e.KeyChar) And Not mytextbox.Text.Contains(decimalSeparator) And mytextbox.Text.Length >= maxDigitsBeforeDecimal Then
            ' cannot type more than max digits before decimal character
            e.Handled = True
            Exit Sub
        ElseIf Char.IsDigit(e.KeyChar) AndAlso mytextbox.Text.Contains(decimalSeparator) AndAlso mytextbox.Text.Remove(0, mytextbox.Text.IndexOf(decimalSeparator) + decimalSeparator.Length).Length >= maxDigitsAfterDecimal Then
            ' cannot type more than the max digits after decimal character
            e.Handled = True
            Exit Sub
        End If


    End Sub

    Private Sub ManageAreasButton_Click(sender As System.Object, e As System.EventArgs) Handles ManageAreasButton.Click
        Dim locationsForm As New ManageLocationsForm
        locationsForm.ShowDialog(Me)
        PopulateLocationCB()
    End Sub

    Public Shared Sub ComboboxNotValid(cb As ComboBox)

        ' Boxes already in OwnerDrawVariable are only recoloured and keep their own drawing.
        ' Others switch to OwnerDrawFixed, with Combobox_DrawItem painting the items.
        If cb.DrawMode = DrawMode.OwnerDrawVariable Then
            cb.BackColor = Color.Pink
        Else
            cb.DrawMode = DrawMode.OwnerDrawFixed
            cb.BackColor = Color.Pink
            RemoveHandler cb.DrawItem, AddressOf Combobox_DrawItem
            AddHandler cb.DrawItem, AddressOf Combobox_DrawItem
        End If

    End Sub

    Public Shared Sub ComboboxValid(cb As ComboBox)

        ' Color.Empty resets BackColor to its default instead of fixing a colour.
        Dim defaultBackColor As Color
        defaultBackColor = Color.Empty

        If cb.DrawMode = DrawMode.OwnerDrawVariable Then
            cb.BackColor = defaultBackColor
        Else
            ' Combobox_DrawItem is Shared, so AddressOf gives an equal delegate and this removes
            ' the handler that ComboboxNotValid added.
            RemoveHandler cb.DrawItem, AddressOf Combobox_DrawItem

            cb.BackColor = defaultBackColor
            cb.DrawMode = DrawMode.Normal
        End If

    End Sub

    Private Shared Sub Combobox_DrawItem(sender As Object, e As DrawItemEventArgs)

        Dim cb As ComboBox
        cb = CType(sender, ComboBox)

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Index is -1 when there is no item to draw, so only the background and focus rectangle
        ' are painted.
        If e.Index > -1 Then
            Dim itemText As String
            itemText = cb.Items(e.Index).ToString()
            Using itemBrush As New SolidBrush(cb.ForeColor)
                e.Graphics.DrawString(itemText, cb.Font, itemBrush, e.Bounds)
            End Using
        End If

    End Sub

    Private Sub GuideClientRoomCombobox_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles _
        GuideClientRoomCombobox.SelectedValueChanged

        ' This runs only while no fish or release record is held. A count above zero reloads the
        ' form for the chosen client, and anything else runs ClearForm.
        If Globals.CatchBy = "By Client" And m_TabletFish Is Nothing And m_TabletRelease Is Nothing Then
            Dim selectedClient As Client

            selectedClient = CType(GuideClientRoomCombobox.SelectedItem, Client)
            Dim fishBroker As New TabletFishBroker
            If m_TabletTrip IsNot Nothing And selectedClient IsNot Nothing Then
                Dim num As Integer
                num = fishBroker.GetKeptRelNumByClient(m_TabletTrip.TripID, selectedClient.ClientID)
                If num > 0 Then
                    LoadForm(m_TabletTrip, selectedClient.ClientID, "")
                Else
                    ClearForm(True, True)
                End If
            End If
        ElseIf Globals.CatchBy = "By Room" And m_TabletFish Is Nothing And m_TabletRelease Is Nothing Then
            Dim room As String
            room = CType(GuideClientRoomCombobox.SelectedItem, String)
            Dim fishBroker As New TabletFishBroker

            ' In VB a Nothing string equals "", so having no selection is skipped the same way as
            ' an empty room.
            If m_TabletTrip IsNot Nothing And Not room = "" Then

                Dim num As Integer
                num = fishBroker.GetKeptRelNumByRoom(m_TabletTrip.TripID, room)
                If num > 0 Then
                    LoadForm(m_TabletTrip, NullInt, room)
                Else
                    ClearForm(True, True)
                End If
            End If

        End If
    End Sub


    Private Sub BioDataButton_Click(sender As System.Object, e As System.EventArgs) Handles BioDataButton.Click

        Dim bioDataForm As DockSideBioDataForm

        ' The dialog starts from the current list, and whatever it returns replaces that list. The
        ' halibut rows are then rebuilt from the broker's records for the trip.
        bioDataForm = New DockSideBioDataForm(m_TabletTrip, GetCatchKept(NullInt, ""), m_TabletBioDataList)
        bioDataForm.ShowDialog(Me)

        m_TabletBioDataList = bioDataForm.GetBioDataList
        bioDataForm.Dispose()

        Dim tabletBioDataBroker As New TabletBioDataBroker
        Dim TabletHalibutBioDataList As List(Of TabletBioData)
        TabletHalibutBioDataList = tabletBioDataBroker.GetHalibutRecords(m_TabletTrip.TripID)
        ' The Halibut row count becomes the number of halibut records. Record j goes into
        ' HalibutNumTB j, and MeasureUnitLabel j must exist beside it. The label text picks
        ' pounds, inches or centimetres, and the record is kept in Tag.
        If TabletHalibutBioDataList.Count > 0 Then
            For i As Integer = 0 To Me.OtherCatchDataGridView.Rows.Count - 1
                If Me.OtherCatchDataGridView.Rows(i).Cells(0).Value = "Halibut" Then
                    Me.OtherCatchDataGridView.Rows(i).Cells(1).Value = TabletHalibutBioDataList.Count
                End If
            Next
            For j As Integer = 0 To TabletHalibutBioDataList.Count - 1
                If Not Me.HalibutCatchPanel.Controls("HalibutNumTB" & j) Is Nothing Then
                    If Me.HalibutCatchPanel.Controls("MeasureUnitLabel" & j).Text = "lbs" Then
                        Me.HalibutCatchPanel.Controls("HalibutNumTB" & j).Text = TabletHalibutBioDataList(j).WeightInPound.ToString
                    ElseIf Me.HalibutCatchPanel.Controls("MeasureUnitLabel" & j).Text = "in" Then
                        Me.HalibutCatchPanel.Controls("HalibutNumTB" & j).Text = TabletHalibutBioDataList(j).LengthInInch.ToString
                    ElseIf Me.HalibutCatchPanel.Controls("MeasureUnitLabel" & j).Text = "cm" Then
                        Me.HalibutCatchPanel.Controls("HalibutNumTB" & j).Text = TabletHalibutBioDataList(j).LengthInCentimeter.ToString
                    End If
                    Me.HalibutCatchPanel.Controls("HalibutNumTB" & j).Tag = TabletHalibutBioDataList(j)
                End If
            Next
        Else
            Me.HalibutCatchPanel.Controls.Clear()
        End If
        ' This is set even when the dialog changed nothing.
        FormChanged = True
    End Sub

    Private Sub Form_Changed(sender As System.Object, e As System.EventArgs) Handles _
        GuideClientRoomCombobox.SelectedValueChanged, DateFishedPicker.ValueChanged, StartTimeTextbox.TextChanged,
        StopTimeTextbox.TextChanged, NumberOfGuidesTextbox.TextChanged, NumberOfBoatsTextbox.TextChanged,
        NumberOfAnglersTextbox.TextChanged, TargetSpeciesCombobox.TextChanged, GuideComboBox.SelectedValueChanged,
        FishingLocationCombobox.SelectedValueChanged, NoCatchButton.EnabledChanged, SalmonDataGridView.CellValueChanged,
        OtherCatchDataGridView.CellValueChanged


        FormChanged = True
    End Sub

    Private Sub PeriodButton_Click(sender As System.Object, e As System.EventArgs) Handles PeriodButton.Click
        ' Each click moves Period to AM, PM, All day and back to Period. The times are filled as
        ' 06:00 to 12:00, 12:00 to 18:00, 06:00 to 18:00, or blank. Any other button text returns
        ' to Period. The time text changes also raise Form_Changed.
        If PeriodButton.Text = "Period" Then
            PeriodButton.Text = "AM"
            StartTimeTextbox.Text = "06:00"
            StopTimeTextbox.Text = "12:00"
        ElseIf PeriodButton.Text = "AM" Then
            PeriodButton.Text = "PM"
            StartTimeTextbox.Text = "12:00"
            StopTimeTextbox.Text = "18:00"
        ElseIf PeriodButton.Text = "PM" Then
            PeriodButton.Text = "All day"
            StartTimeTextbox.Text = "06:00"
            StopTimeTextbox.Text = "18:00"
        Else
            PeriodButton.Text = "Period"
            StartTimeTextbox.Text = ""
            StopTimeTextbox.Text = ""
        End If
    End Sub
    Private Sub NumberOfAnglersTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        NumberOfAnglersTextbox.TextChanged

        Dim newVal As Integer = 0

        ' Text that is neither blank nor a match for IntRegex leaves the rows untouched. Blank
        ' counts as zero anglers and removes every row.
        If NumberOfAnglersTextbox.Text.Trim <> "" AndAlso Not Globals.IntRegex.IsMatch(NumberOfAnglersTextbox.Text.Trim) Then
            Exit Sub
        End If

        If NumberOfAnglersTextbox.Text.Trim = "" Then
            newVal = 0
        Else
            newVal = CInt(NumberOfAnglersTextbox.Text.Trim)
        End If

        Dim oldVal As Integer
        ' The panel always holds one label and one textbox per angler, so half its control count
        ' is the angler count. "/" is floating division and is exact only because the count is
        ' even.
        oldVal = CInt(AnglerLicencePanel.Controls.Count / 2)

        If newVal > oldVal Then

            Dim charWidth As Integer
            charWidth = 0

            Dim gfx As Graphics
            gfx = CreateGraphics()
            Dim maxLabelWidth As Integer
            Dim startY As Integer

            AnglerLicenceNumberLabel.Visible = True

            startY = 0
            If AnglerLicencePanel.Controls.Count > 0 Then
                Dim lastAnglerLicenceTextbox As TextBox
                ' The Double index turns into text such as "1" because the count is even, which
                ' matches the names given when the rows were added.
                lastAnglerLicenceTextbox = CType(AnglerLicencePanel.Controls(ANGLER_TEXTBOX_NAME & (AnglerLicencePanel.Controls.Count / 2 - 1)), TextBox)

                startY = lastAnglerLicenceTextbox.Location.Y + lastAnglerLicenceTextbox.Height + 3
            End If

            ' Rows get zero-based names, ANGLER_TEXTBOX_NAME & i and ANGLER_LABEL_NAME & i, while
            ' the label text is one-based, so row 0 reads "Angler #1". Every lookup by name relies
            ' on this pairing.
            For i As Integer = oldVal To newVal - 1

                ' MeasureString is used to measure the string for current font
                Dim labelSize As SizeF
                labelSize = gfx.MeasureString("Angler #" & i + 1, NumberOfAnglersLabel.Font)

                ' The label width is the measured text rounded up plus 6 px, so 52.3 px measured
                ' gives 59. charWidth keeps the widest label added in this pass.
                maxLabelWidth = CInt(Math.Ceiling(labelSize.Width) + 6)

                If maxLabelWidth > charWidth Then
                    charWidth = maxLabelWidth
                End If

                Dim newAnglerTextbox As TextBox
                newAnglerTextbox = New TextBox
                newAnglerTextbox.Font = NumberOfAnglersTextbox.Font
                newAnglerTextbox.Name = ANGLER_TEXTBOX_NAME & i
                ' This width is provisional. The loop below resets the width and position of every
                ' box, including these.
                newAnglerTextbox.Width = charWidth - 20 - maxLabelWidth - 3
                newAnglerTextbox.Location = New Point(charWidth + 3, startY)

                newAnglerTextbox.MaxLength = 18
                AddHandler newAnglerTextbox.GotFocus, AddressOf Control_GotFocus
                AddHandler newAnglerTextbox.KeyPress, AddressOf LicenceAngler_KeyPress
                AnglerLicencePanel.Controls.Add(newAnglerTextbox)

                Dim newLabel As Label
                newLabel = New Label
                newLabel.Font = NumberOfAnglersLabel.Font
                newLabel.Text = "Angler #" & i + 1
                newLabel.Name = ANGLER_LABEL_NAME & i
                newLabel.AutoSize = False
                newLabel.Size = New Size(maxLabelWidth, newAnglerTextbox.Height)
                newLabel.TextAlign = ContentAlignment.MiddleLeft
                newLabel.Location = New Point(0, startY)
                AnglerLicencePanel.Controls.Add(newLabel)

                startY = startY + newAnglerTextbox.Height + 3

            Next
            gfx.Dispose()

            Dim existingAnglerTextbox As TextBox
            Dim existingLabel As Label
            For i As Integer = 0 To newVal - 1 - 0
                existingAnglerTextbox = CType(AnglerLicencePanel.Controls(ANGLER_TEXTBOX_NAME & i), TextBox)
                ' Boxes fill the panel after the label column, a 3 px gap and a 20 px right
                ' margin. A 300 px panel with a 70 px column gives 207.
                existingAnglerTextbox.Width = AnglerLicencePanel.Width - 20 - charWidth - 3
                existingAnglerTextbox.Location = New Point(charWidth + 3, existingAnglerTextbox.Location.Y)
                existingLabel = CType(AnglerLicencePanel.Controls(ANGLER_LABEL_NAME & i), Label)
                existingLabel.Width = charWidth
            Next
        Else
            ' Pairs are removed from the highest index down, label and box together, so the
            ' remaining names stay contiguous from 0 and the count stays even.
            For i As Integer = oldVal - 1 To newVal Step -1
                AnglerLicencePanel.Controls.RemoveByKey(ANGLER_LABEL_NAME & i)
                AnglerLicencePanel.Controls.RemoveByKey(ANGLER_TEXTBOX_NAME & i)
            Next

            If newVal = 0 Then
                AnglerLicenceNumberLabel.Visible = False
            Else

                Dim maxLabelWidth As Integer
                maxLabelWidth = 0

                Dim gfx As Graphics
                gfx = CreateGraphics()

                ' After removal the label column is measured again over the remaining rows, so it
                ' can narrow. Only rows whose label width differs are moved.
                For i As Integer = 0 To (CInt(AnglerLicencePanel.Controls.Count / 2 - 1))
                    Dim measuredLabel As Label
                    measuredLabel = CType(AnglerLicencePanel.Controls(ANGLER_LABEL_NAME & i), Label)

                    Dim labelSize As SizeF
                    labelSize = gfx.MeasureString(measuredLabel.Text, measuredLabel.Font)

                    If Math.Ceiling(labelSize.Width) + 6 > maxLabelWidth Then
                        maxLabelWidth = CInt(Math.Ceiling(gfx.MeasureString(measuredLabel.Text, measuredLabel.Font).Width) + 6)
                    End If
                Next
                gfx.Dispose()

                Dim existingAnglerTextbox As TextBox
                Dim existingLabel As Label
                For i As Integer = 0 To (CInt(AnglerLicencePanel.Controls.Count / 2 - 1))
                    existingLabel = CType(AnglerLicencePanel.Controls(ANGLER_LABEL_NAME & i), Label)

                    If existingLabel.Width <> maxLabelWidth Then
                        existingAnglerTextbox = CType(AnglerLicencePanel.Controls(ANGLER_TEXTBOX_NAME & i), TextBox)

                        existingLabel.Width = maxLabelWidth
                        existingAnglerTextbox.Location = New Point(maxLabelWidth + 3, existingAnglerTextbox.Location.Y)
                        existingAnglerTextbox.Width = AnglerLicencePanel.Width - 20 - maxLabelWidth - 3
                    End If

                Next

            End If

        End If
    End Sub

    Private Sub LicenceAngler_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim tb As TextBox = CType(sender, TextBox)
        Dim charval As Integer = Strings.Asc(e.KeyChar)


        If charval <> 8 Then ' Handle backspace (so make sure the character key is not back space/ delete).
            ' Matches the MaxLength of 18 set on each licence box. Backspace is still allowed when
            ' the box is full.
            If tb.TextLength >= 18 Then
                e.Handled = True
                Exit Sub
            End If
        End If

        Dim numbers As Char() = {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c}

        '6 or 7 char removable for any entry be 6 or 7 char. 
        'But restricted to two char, dash, 6 to 7 char and not three dash (externally - bad practise but a loop was too much hastel).

        If charval <> 8 Then ' Handle backspace (so make sure the character key is not back space/ delete).

            ' Apart from caret 3 and 5, only digits are accepted. Every other character is
            ' refused, including control characters other than backspace.
            If tb.SelectionStart <> 3 _
            AndAlso tb.SelectionStart <> 5 _
            AndAlso Not numbers.Contains(e.KeyChar) Then

                e.Handled = True
                Exit Sub
            End If
        End If


        ' Only (external characters) while inserting a middle digit or at the 4th, 6th char or end of a string.
        If charval <> 8 Then ' Handle backspace (so make sure the character key is not back space/ delete).

            If tb.SelectionStart = 3 OrElse tb.SelectionStart = 5 Then

                ''Not saying they can add non-ascii values its' just my logic breaks before that. 
                If charval < Asc("A") OrElse charval > Asc("Z") AndAlso charval < Asc("a") OrElse charval > Asc("z") Then
                    e.Handled = True
                    Exit Sub
                End If

            End If
        End If

        If charval <> 8 Then ' Handle backspace (so make sure the character key is not back space/ delete).
            ' Typing at caret 1, 3, 6 or 14 inserts a dash before the key. Keys 1, 2, A, B, 5 give
            ' "1-2-AB-5". Digits follow, another dash goes in at 14, and the 18 character cap ends
            ' the entry.
            If tb.SelectionStart = 1 OrElse tb.SelectionStart = 3 OrElse tb.SelectionStart = 6 OrElse tb.SelectionStart = 14 Then

                e.Handled = True

                ' The key is marked handled so it is not inserted a second time. Setting Text
                ' moves the caret to the start, hence the next line.
                tb.Text = tb.Text.Insert(tb.SelectionStart, "-" & e.KeyChar)
                tb.SelectionStart = tb.TextLength

                Exit Sub

            End If
        End If

        'Note because formating allready places a dash  in the second 3rd 6th and 15th position (if the first dash key suceeds) then a dash can not be inserted in 
        'any of those positions therefore backspace should remove two characters. 
        If charval = 8 AndAlso tb.SelectionStart = tb.TextLength Then   ' Handle backspace (so make sure the character key is not back space/ delete).
            ' These are the caret positions just after a character typed with an automatic dash,
            ' so a second queued backspace removes the dash too: "1-2-A" becomes "1-2". The queued
            ' key arrives at a position not in this list, so it does not cascade.
            If tb.SelectionStart = 3 _
            OrElse tb.SelectionStart = 5 _
            OrElse tb.SelectionStart = 8 _
            OrElse tb.SelectionStart = 16 Then

                SendKeys.Send("{BACKSPACE}")
                Exit Sub
            End If
        End If

        'If a character is not bieing removed (via a backspace or delete) via the end or a string and is also not one of the poisitions formated allready then cancel the key pressed. 
        If charval = 8 AndAlso tb.SelectionStart = tb.TextLength Then   ' Handle backspace (so make sure the character key is not back space/ delete).
            'The reason this is here is that final else may be removing dash entries issue with tone layout of converting string to cahr to change a char mid string. 
            Exit Sub
        End If

        ' A backspace anywhere but at the end is dropped, so the dash layout cannot be broken in
        ' the middle of the text.
        If charval = 8 Then ' Handle backspace (so make sure the character key is not back space/ delete).
            e.Handled = True
            Exit Sub
        End If

    End Sub


End Class
