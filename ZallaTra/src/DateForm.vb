''' <summary>
''' Lets the user pick a past date from year, month and day combo boxes, and returns it through
''' SelectedDate. On load, the boxes are filled and set to the passed date or to today. Changing the
''' month or the year rebuilds the day list to that month's length, keeping or clamping the chosen
''' day. OK returns DialogResult.OK only for a changed date that is not in the future. All three
''' combos share owner-draw and drop-down handlers.
''' </summary>
Public Class DateForm
    Private m_Date As Date = Nothing
    Sub New(ByVal DateNow As Date)
        InitializeComponent()
        m_Date = DateNow
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' The day list always runs from 1, so index + 1 is the day number, and the same holds for
        ' the month.
        Dim Seldate As New Date(CInt(YearCombobox.SelectedItem),
                    (MonthCombobox.SelectedIndex + 1), (DayCombobox.SelectedIndex + 1))

        If Seldate > Now.Date Then
            MessageForm.Message = "Cannot choose a future date."
            MessageForm.Icon = SystemIcons.Error
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)


            ' Returning here leaves the dialog open, so the user can pick again.
            Exit Sub
        End If

        ' Only the date parts are compared, so reselecting the same day returns Cancel and m_Date
        ' keeps its old value.
        If m_Date.Date <> Seldate.Date Then
            m_Date = Seldate
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DateForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Nothing for a Date is DateTime.MinValue, so a caller passing MinValue gets today
        ' preselected.
        If m_Date <> Nothing Then
            PopulateMonthCB()
            PopulateYearCB()

            ' Year and month must be set before day: setting the month fires
            ' MonthCombobox_SelectedIndexChanged, which fills the day list for the selected year.
            YearCombobox.SelectedItem = m_Date.Year
            MonthCombobox.SelectedIndex = (m_Date.Month - 1)
            DayCombobox.SelectedIndex = (m_Date.Day - 1)

        Else

            PopulateMonthCB()
            PopulateYearCB()
            ' The month is set first, while no year is selected, so the day list is built for the
            ' current year. Setting the year last rebuilds that list and keeps the day.
            Dim dtTemp As Date = Now
            MonthCombobox.SelectedIndex = (dtTemp.Month - 1)
            DayCombobox.SelectedIndex = (dtTemp.Day - 1)
            YearCombobox.SelectedItem = dtTemp.Year
        End If


    End Sub

    Private Sub PopulateMonthCB()
        MonthCombobox.Items.Clear()
        For i As Integer = 1 To 12
            MonthCombobox.Items.Add(MonthName(i))
        Next
    End Sub

    Private Sub MonthCombobox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles MonthCombobox.SelectedIndexChanged
        If MonthCombobox.SelectedIndex > -1 Then
            ' The day is captured before Clear, because clearing the items drops the selection.
            Dim CurrentItem As Object = DayCombobox.SelectedItem

            DayCombobox.Items.Clear()

            ' Falls back to the current year when no year is selected, as happens during load.
            Dim tempYear As Integer = Now.Year
            If Not YearCombobox.SelectedItem Is Nothing Then
                tempYear = CInt(YearCombobox.SelectedItem)
            End If

            For i As Integer = 1 To DateTime.DaysInMonth(tempYear, (MonthCombobox.SelectedIndex + 1))
                DayCombobox.Items.Add(i)
            Next

            If Not CurrentItem Is Nothing Then
                ' Clamps to the month's last day, e.g. day 31 with February 2021 selected gives
                ' index 27, which is day 28.
                If CInt(CurrentItem) > DayCombobox.Items.Count Then
                    DayCombobox.SelectedIndex = DayCombobox.Items.Count - 1
                Else
                    DayCombobox.SelectedItem = CurrentItem
                End If
            End If

        End If

    End Sub

    Private Sub YearCombobox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles YearCombobox.SelectedIndexChanged
        If Not YearCombobox.SelectedItem Is Nothing Then
            ' A year change can alter February's length, e.g. 29 Feb 2020 becomes 28 Feb 2021, so
            ' the day list is rebuilt.
            MonthCombobox_SelectedIndexChanged(sender, e)
        End If
    End Sub

    Private Sub PopulateYearCB()
        YearCombobox.Items.Clear()
        ' Years run from 2009 to the current year, so they are selected by value, not by index.
        For i As Integer = 2009 To Now.Year
            YearCombobox.Items.Add(i)
        Next
    End Sub

    Public ReadOnly Property SelectedDate() As Date
        Get
            Return m_Date
        End Get
    End Property

#Region "Date Combobox Routines"
    ''' <summary>
    ''' One field serves all three combos, since only one list can be open at a time.
    ''' </summary>
    Private OldItem As Object = Nothing
    Private Sub Combobox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) _
Handles MonthCombobox.DrawItem, YearCombobox.DrawItem, DayCombobox.DrawItem
        Dim cb As ComboBox = CType(sender, ComboBox)

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Open-list items are drawn in 20pt bold; the closed box uses the control's own font.
        If e.Index > -1 And cb.DroppedDown Then

            Using f As New Font(FontFamily.GenericSansSerif, 20, FontStyle.Bold), b As New SolidBrush(cb.ForeColor)
                e.Graphics.DrawString(cb.Items(e.Index).ToString,
                f,
                    b, e.Bounds)
            End Using

        ElseIf e.Index > -1 Then
            Using b As New SolidBrush(cb.ForeColor)
                e.Graphics.DrawString(cb.Items(e.Index).ToString, cb.Font,
                        b, e.Bounds)
            End Using
        End If

    End Sub

    Private Sub Combobox_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles MonthCombobox.DropDown, YearCombobox.DropDown, DayCombobox.DropDown
        Dim cb As ComboBox = CType(sender, ComboBox)
        OldItem = cb.SelectedItem
        ' Clearing the selection fires SelectedIndexChanged with no item, which is why both change
        ' handlers check for -1 or Nothing.
        cb.SelectedItem = Nothing
    End Sub

    Private Sub Combobox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles MonthCombobox.DropDownClosed, YearCombobox.DropDownClosed, DayCombobox.DropDownClosed
        Dim cb As ComboBox = CType(sender, ComboBox)
        If cb.SelectedItem Is Nothing Then
            ' Restores the earlier value when the list closes without a choice, which also
            ' rebuilds the day list.
            cb.SelectedItem = OldItem
        End If
    End Sub

    Private Sub Combobox_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) _
    Handles MonthCombobox.MeasureItem, YearCombobox.MeasureItem, DayCombobox.MeasureItem

        ' A height of 30 leaves room for the 20pt font used in the open list.
        e.ItemHeight = 30
    End Sub
#End Region
End Class
