''' <summary>
''' Lets the user build an ordered list of sort columns, each paired with ascending or descending,
''' and keeps that list in step with a ReportSettings object. The settings-based constructor copies
''' the saved list items into the list and fills the sort-order choices, and Load fills the column
''' choices from the settings' OrderByColumns. Adding, removing, clearing and closing the form all
''' write the list back to the settings through CloneOrderByList. Apply marks the settings as used
''' and closes with DialogResult.Yes, after which GetOrderBy reads the result from those same
''' settings.
''' </summary>
Public Class OrderByForm

#Region "Varible Declaration"
#End Region 'DONE

#Region "Overloaded Subs, Functions and Constructors"
    Dim m_Title As String
    Dim m_ParentForm As HomePageForm
    Dim m_ReportSettings As ReportSettings

    Dim LabelText(,) As String = New String(,) {{"Add Column", "Ajouter une colonne"}, {"Remove Selected Column", "Enlever la colonne sélectionnée"},
                                          {"Remove All Columns", "Enlever toutes les colonnes"}, {"Apply", "Appliquer"},
                                          {"Column Names", "Noms des colonnes"}, {"Sort Order", "Ordres de tri"}}


    ''' <summary>
    ''' Without report settings, m_ReportSettings stays Nothing, so Load adds no columns and
    ''' CloneOrderByList and Apply have nothing to update.
    ''' </summary>
    Public Sub New(ByVal Title As String, ByVal ParentForm As HomePageForm)
        InitializeComponent()
        m_Title = Title + " Order By"
        m_ParentForm = ParentForm
        AddHandler ColumnComboBox.DropDown, AddressOf Globals.ComboBox_DropDown
    End Sub

    Public Sub New(ByVal Title As String, ByVal ParentForm As HomePageForm,
                   ByVal ReportSettings As ReportSettings)


        Dim Ascending As String = "Ascending"
        Dim Descending As String = "Descending"

        InitializeComponent()
        m_Title = Title + " Order By"
        m_ParentForm = ParentForm

        OrderByListView.Items.Clear()

        m_ReportSettings = ReportSettings

        Try

            Dim OrderByListItem As ListViewItem = Nothing
            For INCX As Integer = 0 To m_ReportSettings.OrderByListViewItems.Count - 1
                ' Each saved item is cloned because a ListViewItem can belong to only one
                ' ListView, and adding one still owned by another list throws.
                OrderByListItem = m_ReportSettings.OrderByListViewItems(INCX).Clone
                OrderByListView.Items.Add(OrderByListItem)
            Next

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try


        SortOrderComboBox.Items.Clear()
        ' Each choice pairs display text with the ASC or DESC keyword that is later joined into an
        ' added item's Tag.
        SortOrderComboBox.Items.Add(New VariableStructure(Ascending.ToString, "ASC"))
        SortOrderComboBox.Items.Add(New VariableStructure(Descending.ToString, "DESC"))
        SortOrderComboBox.SelectedIndex = 0

        AddHandler ColumnComboBox.DropDown, AddressOf Globals.ComboBox_DropDown

    End Sub

#End Region 'DONE

#Region "Form Related Event Subs"

    Private Sub OrderByForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CloneOrderByList()
    End Sub

    Private Sub OrderByForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OrderByResize()
        Dim VariableStruct As VariableStructure = Nothing

        Me.Text = m_Title

        'Fill in Column Names
        For INC As Integer = 0 To If(m_ReportSettings Is Nothing, -1, m_ReportSettings.OrderByColumns.Count - 1)
            ColumnComboBox.Items.Add(m_ReportSettings.OrderByColumns(INC))
        Next

    End Sub

#End Region 'DONE

#Region "Other Events"

    Private Sub OrderByResize()
        OrderByListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ' Widens the first column by 20 pixels past its header text; the sort-order column then
        ' takes the rest, e.g. list width 300 with a header of 80 gives 100 and 300 - 121 = 179.
        ColumnColumnHeader.Width = ColumnColumnHeader.Width + 20
        SortOrderHeader.Width = OrderByListView.Width - (ColumnColumnHeader.Width + 21)
    End Sub

    Private Sub AddToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripButton.Click

        Dim ErrorFound As Boolean = False
        Try
            ' Any exception here, such as from a selection that is not a VariableStructure, is
            ' handled like empty text: pink field and the error message.
            If CType(ColumnComboBox.SelectedItem, VariableStructure).GetText = "" Then
                ColumnComboBox.BackColor = System.Drawing.Color.Pink
                ErrorFound = True
                GoTo Skip
            Else
                ColumnComboBox.BackColor = System.Drawing.Color.White
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ColumnComboBox.BackColor = System.Drawing.Color.Pink
            ErrorFound = True
        End Try

Skip:
        If ErrorFound = False Then
            Dim SubItems As String() = New String(1) {}
            SubItems(0) = ColumnComboBox.SelectedItem.ToString()
            SubItems(1) = SortOrderComboBox.SelectedItem.ToString()

            Dim OrderByListItem As New ListViewItem(SubItems)
            ' Tag joins the column's value and the keyword, e.g. a column value of Name with
            ' Descending gives "Name DESC".
            OrderByListItem.Tag = CType(ColumnComboBox.SelectedItem, VariableStructure).GetValue + " " + CType(SortOrderComboBox.SelectedItem, VariableStructure).GetValue

            OrderByListView.Items.Add(OrderByListItem)
            ' Writing back right away keeps the settings matching the list even if the form is
            ' later closed without Apply.
            CloneOrderByList()
            SortOrderComboBox.SelectedIndex = 0
            OrderByResize()
        Else
            'Show an error message.
            Globals.MessageForm.Message = "There is an error with the required fields."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Information
            Globals.MessageForm.ShowDialog(Me)
        End If

    End Sub

    Private Sub RemoveSelectedToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedToolStripButton.Click
        Try
            ' Only the first selected item is removed; with nothing selected, SelectedItems(0)
            ' throws and the Catch only logs it, leaving the list unchanged.
            OrderByListView.SelectedItems(0).Remove()
            CloneOrderByList()
            OrderByResize()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try


    End Sub

    Private Sub RemoveAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllToolStripButton.Click
        OrderByListView.Items.Clear()
        CloneOrderByList()
        OrderByResize()
    End Sub

    Private Sub CloneOrderByList()
        ' Stores the list's current Items collection so the settings reflect exactly what is
        ' shown.
        If m_ReportSettings IsNot Nothing Then m_ReportSettings.OrderByListViewItems = OrderByListView.Items
    End Sub

    Private Sub ApplyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyToolStripButton.Click
        ' Yes lets a ShowDialog caller tell Apply from other ways of closing; Close also raises
        ' FormClosed, which writes the list back once more.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        If m_ReportSettings IsNot Nothing Then m_ReportSettings.OrderByUsed = True
        Me.Close()
    End Sub

    Public Function GetOrderBy() As String
        Return m_ReportSettings.GetOrderBy
    End Function

#End Region
End Class
