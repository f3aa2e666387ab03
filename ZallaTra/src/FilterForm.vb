''' <summary>
''' Lets the user build a list of filter rows for a report, each holding an And/Or condition, a
''' column, an operator and a value, and keeps that list in the ReportSettings it is given. The
''' second constructor copies the stored rows into the list view, and Load fills the column,
''' operator and condition choices. Picking a column calls ManageReportFilters, which asks a
''' ReportBroker about the column and switches between the text box, the date picker and the Browse
''' lookup. Adding rows, removing rows and closing the form each write the rows back through
''' CloneFilterList, and GetFilter returns the settings' filter text.
''' </summary>
Public Class FilterForm
    Private m_Title As String
    Private m_ParentForm As HomePageForm
    Private m_ReportSettings As ReportSettings

    Public Sub New(ByVal Title As String, ByVal ParentForm As HomePageForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_Title = Title & " Filter By"
        m_ParentForm = ParentForm

        ' Both constructors attach the same shared DropDown handler from Globals to the column
        ' list.
        AddHandler FilterComboBox.DropDown, AddressOf Globals.ComboBox_DropDown

    End Sub
    Public Sub New(ByVal ParentForm As HomePageForm, ByVal ReportSettings As ReportSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_Title = ReportSettings.ReportTitle & " Filter By"
        m_ParentForm = ParentForm


        ' Starts from an empty list so only the rows stored in the settings appear.
        FilterListView.Items.Clear()

        Try
            Dim a_Item As ListViewItem = Nothing
            For iIndex As Integer = 0 To ReportSettings.FilterByListViewItems.Count - 1
                ' A ListViewItem can belong to only one ListView at a time, so each stored row is
                ' cloned rather than added directly.
                a_Item = CType(ReportSettings.FilterByListViewItems(iIndex).Clone, ListViewItem)
                ' Mono's Clone leaves sub-item tags behind, so they are copied too.
                For si As Integer = 1 To a_Item.SubItems.Count - 1 : a_Item.SubItems(si).Tag = ReportSettings.FilterByListViewItems(iIndex).SubItems(si).Tag : Next
                FilterListView.Items.Add(a_Item)
            Next

        Catch ex As Exception
            ' A failure stops the copy at that row; rows already added stay in the list and the
            ' form still opens.
            LogManager.LogException(ex.Message)
        End Try

        m_ReportSettings = ReportSettings


        AddHandler FilterComboBox.DropDown, AddressOf Globals.ComboBox_DropDown

    End Sub

#Region "Events"

    Private Sub AddToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripButton.Click
        Dim boolError As Boolean = False

        ' A value is required only when the text box is in use and the operator is not a null
        ' test; a date column hides the text box, so the date picker needs no check. `And`
        ' evaluates every operand here.
        If ValueTextBox.Text.Trim = "" And ValueTextBox.Visible = True And OperatorComboBox.Text <> "Is Null" And OperatorComboBox.Text <> "Is Not Null" Then
            ValueTextBox.BackColor = Color.Pink
            boolError = True
        Else
            ValueTextBox.BackColor = Color.White
        End If
        Try
            ' With no column selected the cast yields Nothing and GetText throws, which the Catch
            ' below reports as a missing column.
            If CType(FilterComboBox.SelectedItem, VariableStructure).GetText = "" Then
                FilterComboBox.BackColor = Color.Pink
                boolError = True
            Else
                FilterComboBox.BackColor = Color.White
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            FilterComboBox.BackColor = Color.Pink
            boolError = True
        End Try
        If OperatorComboBox.SelectedItem Is Nothing Then
            OperatorComboBox.BackColor = Color.Pink
            boolError = True
        Else
            OperatorComboBox.BackColor = Color.White
        End If
        ' The first row takes no And/Or, so a condition is required only once the list already
        ' holds a row.
        If ConditionComboBox.SelectedItem Is Nothing And FilterListView.Items.Count <> 0 Then
            ConditionComboBox.BackColor = Color.Pink
            boolError = True
        Else
            ConditionComboBox.BackColor = Color.White
        End If

        If boolError = False Then
            Dim a_Condition As String = ""
            ' The condition box is disabled while the list is empty, so the first row gets an
            ' empty condition.
            If ConditionComboBox.Enabled Then
                a_Condition = ConditionComboBox.SelectedItem.ToString
            Else
                a_Condition = ""
            End If


            ' Row layout: column 0 is the condition, sub-items 1 to 3 are column, operator and
            ' value; the column and operator Tags carry the expression parts, while the value
            ' sub-item carries only text.
            Dim a_ListViewItem As New ListViewItem(a_Condition)
            Dim a_FilterSubItem As New ListViewItem.ListViewSubItem
            Dim a_OperatorSubItem As New ListViewItem.ListViewSubItem
            Dim a_ValueSubItem As New ListViewItem.ListViewSubItem
            If ValueTextBox.Visible Then
                a_FilterSubItem.Text = FilterComboBox.SelectedItem.ToString
                ' For a column whose value is X the Tag becomes "[X]"; date columns below become
                ' "date([X])" so they compare by date.
                a_FilterSubItem.Tag = "[" & CType(FilterComboBox.SelectedItem, VariableStructure).GetValue & "]"
            Else
                a_FilterSubItem.Text = FilterComboBox.SelectedItem.ToString
                a_FilterSubItem.Tag = "date([" & CType(FilterComboBox.SelectedItem, VariableStructure).GetValue & "])"
            End If
            a_OperatorSubItem.Text = OperatorComboBox.SelectedItem.ToString
            ' The operator Tag holds the token set in Load, such as "=" or "LIKE", while the Text
            ' holds its display name.
            a_OperatorSubItem.Tag = CType(OperatorComboBox.SelectedItem, VariableStructure).GetValue
            If ValueTextBox.Visible Then
                a_ValueSubItem.Text = ValueTextBox.Text
            Else
                ' Builds year-month-day text with two-digit month and day: month 3 becomes "03"
                ' and day 7 becomes "07".
                a_ValueSubItem.Text = ValueDateTimePicker.Value.Year & "-" & ValueDateTimePicker.Value.Month.ToString.PadLeft(2, "0"c) & "-" & ValueDateTimePicker.Value.Day.ToString.PadLeft(2, "0"c)
            End If

            a_ListViewItem.SubItems.Add(a_FilterSubItem)
            a_ListViewItem.SubItems.Add(a_OperatorSubItem)
            a_ListViewItem.SubItems.Add(a_ValueSubItem)
            FilterListView.Items.Add(a_ListViewItem)
            ' Pushes the updated rows into the settings right away, so they are stored even if the
            ' form is not applied.
            CloneFilterList()
            ' After the first row exists, later rows must choose And or Or.
            If ConditionComboBox.Enabled = False Then
                ConditionComboBox.Enabled = True
            End If
            FilterResize()
        Else
            ' Globals.MessageForm is one shared dialog, so every field is set before showing it.
            Globals.MessageForm.Message = "There is an error with the required fields."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Information
            Globals.MessageForm.ShowDialog(Me)
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' Points the settings' filter rows at this list view's items; every add, remove and close goes
    ''' through here.
    ''' </summary>
    Private Sub CloneFilterList()
        m_ReportSettings.FilterByListViewItems = FilterListView.Items

    End Sub
    Private Sub RemoveSelectedToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedToolStripButton.Click
        Try
            ' With nothing selected this throws, and the Catch below only logs it, so the click
            ' does nothing.
            Dim SelectedFilterKey As Integer = FilterListView.SelectedItems.Item(0).Index
            ' When the first row goes, the second becomes first and has its condition blanked,
            ' since the first row never has one.
            If SelectedFilterKey = 0 And FilterListView.Items.Count > 1 Then
                FilterListView.Items.Item(1).SubItems(0).Text = ""
            End If

            FilterListView.SelectedItems.Item(0).Remove()
            CloneFilterList()

            ' An emptied list returns to the first-row state: no condition allowed and none
            ' selected.
            If FilterListView.Items.Count = 0 Then
                ConditionComboBox.Enabled = False
                ConditionComboBox.SelectedIndex = -1
            Else
                ConditionComboBox.Enabled = True
            End If
            FilterResize()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try

    End Sub
    Private Sub RemoveAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllToolStripButton.Click
        FilterListView.Items.Clear()
        CloneFilterList()
        ConditionComboBox.Enabled = False
        ConditionComboBox.SelectedIndex = -1
        FilterResize()
    End Sub

    Private Sub ApplyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyToolStripButton.Click
        ' The Yes result and FilterByUsed mark that the filter was applied; closing any other way
        ' leaves FilterByUsed untouched.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        m_ReportSettings.FilterByUsed = True
        Me.Close()
    End Sub 

    Private Sub FilterForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs on every close, applied or not, so the rows in the settings always match the list.
        CloneFilterList()
    End Sub
    Private Sub FilterForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub
    Private Sub FilterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Dim EqualTo As String = "Equals"
        Dim GreaterThan As String = "Greater Than"
        Dim GreaterThanOrEqualTo As String = "Greater Than or Equal To"
        Dim LessThan As String = "Less Than"
        Dim LessThanOrEqualTo As String = "Less Than or Equal To"
        Dim LikeEquals As String = "Like"
        Dim IsNull As String = "Is Null"
        Dim NotIsNull As String = "Is Not Null"
        Dim AndCondition As String = "And"
        Dim OrCondition As String = "Or"


        FilterResize()
        Me.Text = m_Title
        ' Rows preloaded by the second constructor mean the next row needs a condition.
        If FilterListView.Items.Count = 0 Then
            ConditionComboBox.Enabled = False
        Else
            ConditionComboBox.Enabled = True
        End If
        ' Value inputs stay disabled until a column is picked and ManageReportFilters sets them
        ' up.
        ValueDateTimePicker.Visible = False
        BrowseButton.Enabled = False
        ValueTextBox.Enabled = False

        For iIndex As Integer = 0 To m_ReportSettings.FilterByColumns.Count - 1
            FilterComboBox.Items.Add(m_ReportSettings.FilterByColumns(iIndex))
        Next
        ' Each choice pairs display text with a token in its value; "ISNULL" and "NOT NULL" are
        ' the tokens the operator handler tests for.
        OperatorComboBox.Items.Add(New VariableStructure(EqualTo.ToString, "="))
        OperatorComboBox.Items.Add(New VariableStructure(GreaterThan.ToString, ">"))
        OperatorComboBox.Items.Add(New VariableStructure(GreaterThanOrEqualTo.ToString, ">="))
        OperatorComboBox.Items.Add(New VariableStructure(LessThan.ToString, "<"))
        OperatorComboBox.Items.Add(New VariableStructure(LessThanOrEqualTo.ToString, "<="))
        ' ManageReportFilters removes LIKE for numeric columns and appends it again at the end for
        ' others.
        OperatorComboBox.Items.Add(New VariableStructure(LikeEquals.ToString, "LIKE"))
        OperatorComboBox.Items.Add(New VariableStructure(IsNull.ToString, "ISNULL"))
        OperatorComboBox.Items.Add(New VariableStructure(NotIsNull.ToString, "NOT NULL"))
        ConditionComboBox.Items.Add(New VariableStructure(AndCondition.ToString, "AND"))
        ConditionComboBox.Items.Add(New VariableStructure(OrCondition.ToString, "OR"))
    End Sub
    Private Sub FilterResize()
        ' Sizes the first three columns to their headers plus 20 pixels and gives the value column
        ' what is left, minus 21. With a 600-pixel list and headers at 60, 80 and 90, they become
        ' 80, 100 and 110 and the value column gets 600 - (290 + 21) = 289.
        FilterListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ConditionColumnHeader.Width = ConditionColumnHeader.Width + 20
        FilterColumnHeader.Width = FilterColumnHeader.Width + 20
        OperatorColumnHeader.Width = OperatorColumnHeader.Width + 20
        ValueColumnHeader.Width = FilterListView.Width - (ConditionColumnHeader.Width + FilterColumnHeader.Width + OperatorColumnHeader.Width + 21)
    End Sub

    Private Sub FilterComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterComboBox.SelectedIndexChanged
        ' Clearing the selection sets the index to -1, which is skipped because the broker calls
        ' need a column.
        If FilterComboBox.SelectedIndex >= 0 Then
            ManageReportFilters()
        End If
    End Sub

    Private Sub OperatorComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OperatorComboBox.SelectedIndexChanged
        If Not (OperatorComboBox.SelectedItem Is Nothing) Then
            ' A null test takes no value, so the text box is shown disabled and empty and the date
            ' picker is hidden. `Or` evaluates both casts.
            If CType(OperatorComboBox.SelectedItem, VariableStructure).GetValue.ToUpper = "ISNULL" Or CType(OperatorComboBox.SelectedItem, VariableStructure).GetValue.ToUpper = "NOT NULL" Then
                ValueTextBox.Enabled = False
                ValueTextBox.Visible = True
                ValueDateTimePicker.Visible = False
                ValueTextBox.Text = ""
            ElseIf ValueTextBox.Enabled = False And ValueTextBox.Visible And FilterComboBox.SelectedIndex >= 0 Then
                ManageReportFilters()
            End If
        End If
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        ReportLookup()
    End Sub
#End Region

#Region "Function"
    Private Sub ManageReportFilters()
        ' Any value typed for the previous column is dropped.
        ValueTextBox.Text = ""
        Dim a_Broker As New ReportBroker
        Dim ColumnInfo As VariableStructure = a_Broker.GetColumnInfo(m_ReportSettings.SelectCommand, CType(FilterComboBox.SelectedItem, VariableStructure).GetValue)
        Dim DataType As String = a_Broker.GetDataType(m_ReportSettings.SelectCommand, CType(FilterComboBox.SelectedItem, VariableStructure).GetValue)
        ' Browse is offered only when the broker returns column info and the column is not a date.
        If ColumnInfo Is Nothing = False And DataType <> "DATETIME" Then
            BrowseButton.Enabled = True

            ValueTextBox.Enabled = True
            ValueTextBox.Visible = True
            ValueDateTimePicker.Visible = False
        ElseIf DataType = "DATETIME" Then
            BrowseButton.Enabled = False

            ValueTextBox.Visible = False
            ValueDateTimePicker.Visible = True
            ' A date column starts at the current date and time; AddToolStripButton_Click keeps
            ' only the date part.
            ValueDateTimePicker.Value = Now
        Else
            BrowseButton.Enabled = False

            ValueTextBox.Visible = True
            ValueTextBox.Enabled = True
            ValueDateTimePicker.Visible = False
        End If

        ' LIKE is dropped for INTEGER and DECIMAL columns, and re-added at the end for any other
        ' type if it is missing.
        If DataType = "INTEGER" Or DataType = "DECIMAL" Then
            Dim a_LikeIndex As Integer = FindOperatorIndex("LIKE")
            If a_LikeIndex >= 0 Then
                OperatorComboBox.Items.RemoveAt(a_LikeIndex)
            End If
        Else
            If FindOperatorIndex("LIKE") < 0 Then
                Dim LikeEquals As String = "Like"
                OperatorComboBox.Items.Insert(OperatorComboBox.Items.Count, New VariableStructure(LikeEquals.ToString, "LIKE"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Linear, case-sensitive search on the operator token; returns -1 when it is absent.
    ''' </summary>
    Private Function FindOperatorIndex(ByVal Value As String) As Integer
        For iIndex As Integer = 0 To OperatorComboBox.Items.Count - 1
            If CType(OperatorComboBox.Items(iIndex), VariableStructure).GetValue = Value Then
                Return iIndex
            End If
        Next
        Return -1
    End Function

    Private Sub ReportLookup()
        Dim LookupValue As VariableStructure
        Dim a_Broker As New ReportBroker
        Dim ColumnInfo As VariableStructure = CType(FilterComboBox.SelectedItem, VariableStructure)
        ' Looks for a foreign-key table behind the chosen column first.
        LookupValue = a_Broker.GetFKTable(m_ReportSettings.SelectCommand, ColumnInfo.GetValue)
        Dim a_LookupForm As LookupForm = Nothing

        'If the column is not a FK then just grab the column info.
        'This is so you can "lookup" free form text for text fields.
        If LookupValue Is Nothing Then
            ' Browse is enabled only after GetColumnInfo returned a non-Nothing result for this
            ' column in ManageReportFilters, so this fallback has the same input.
            LookupValue = a_Broker.GetColumnInfo(m_ReportSettings.SelectCommand, ColumnInfo.GetValue)
        End If

        ' The lookup list comes from the broker using the found text and value, and the value text
        ' box is handed to the lookup form.
        a_LookupForm = New LookupForm(ColumnInfo.GetText, ColumnInfo.GetText, a_Broker.GetLookupList(LookupValue.GetText, LookupValue.GetValue), ValueTextBox)

        ' Shown modally, then disposed once it returns.
        a_LookupForm.ShowDialog()
        a_LookupForm.Dispose()
    End Sub
    ''' <summary>
    ''' The filter text is built by ReportSettings from the rows this form stored there.
    ''' </summary>
    Public Function GetFilter() As String
        Return m_ReportSettings.GetFilter
    End Function
#End Region

End Class
