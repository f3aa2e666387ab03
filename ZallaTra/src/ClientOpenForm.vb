' Shows client or staff records from ClientBroker in a sortable ListView. It runs in one of three
' modes set by the constructor's FormStatus: "SYNCH" picks several records for export,
' "CLIENTLIST" deletes records, and any other value shows the Open button, which only acts when
' the status is exactly "OPEN". Each ListViewItem keeps its Client in Tag, so the selection
' handlers read records back from the view and never index ClientList. After the form closes, the
' caller checks DialogResult and reads GetClient for a single open or GetClients for an export
' selection.
Imports System.Windows.Forms
Public Class ClientOpenForm

    ''' <summary>
    ''' Compared against the literal strings "SYNCH", "CLIENTLIST" and "OPEN"; m_ClientType only
    ''' matters when it equals "STAFF", and every other value is treated as clients.
    ''' </summary>
    Dim m_FormStatus As String = ""
    Dim m_ClientType As String = ""
    ''' <summary>
    ''' Set by OpenClient for GetClient, but the delete loop also assigns it to each record it
    ''' deletes.
    ''' </summary>
    Dim selectedClient As Client = Nothing
    ''' <summary>
    ''' Filled only by SelectToolStripButton_Click and handed out by GetClients; it stays empty
    ''' unless that button was used.
    ''' </summary>
    Dim SelectedClientList As New List(Of Client)
    Dim ClientBroker As New ClientBroker()
    ''' <summary>
    ''' Replaced on every LoadClients call with the broker's latest staff or client records.
    ''' </summary>
    Dim ClientList As New List(Of Client)
    Dim ColumnSorter As ListViewColumnSorter


    Public Sub New(ByVal FormStatus As String, ByVal ClientType As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_FormStatus = FormStatus
        m_ClientType = ClientType

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        ColumnSorter = New ListViewColumnSorter()
        ' Once assigned, the ListView sorts through ColumnSorter, and ColumnClick only has to
        ' change its column and order.
        Me.ClientListView.ListViewItemSorter = ColumnSorter

        ' CatchBy is read once, at construction, so a later change to it won't relabel the header
        ' of an open form.
        If CatchBy = "By Room" Then
            TagNumberHeader.Text = "Room #"
        Else
            TagNumberHeader.Text = "Tag Number"
        End If
    End Sub
    

    Private Sub ClientOpenForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ToolStrip1.Enabled = True
        ' Rows are loaded before the mode-specific setup, so the list is filled whatever the mode.
        LoadClients()

        If m_FormStatus = "SYNCH" Then
            ClientListView.MultiSelect = True
            SelectToolStripButton.Visible = True
            DeleteToolStripButton.Visible = False
            OpenButton.Visible = False
            If Me.m_ClientType = "STAFF" Then
                Me.Text = "Select Staff For Export"
            Else
                Me.Text = "Select Clients For Export"
            End If
            ' Select All starts visible and Deselect All hidden; each click swaps the pair.
            SelectAllToolStripButton.Visible = True
            DeselectAllToolStripButton.Visible = False
        ElseIf m_FormStatus = "CLIENTLIST" Then
            ClientListView.MultiSelect = True
            SelectToolStripButton.Visible = False
            DeleteToolStripButton.Visible = True
            OpenButton.Visible = False
            If Me.m_ClientType = "STAFF" Then
                Me.Text = "Manage Staff List"
            Else
                Me.Text = "Manage Client List"
            End If
            SelectAllToolStripButton.Visible = True
            DeselectAllToolStripButton.Visible = False
        Else
            ClientListView.MultiSelect = False
            SelectToolStripButton.Visible = False
            DeleteToolStripButton.Visible = False
            OpenButton.Visible = True
            If Me.m_ClientType = "STAFF" Then
                Me.Text = "Open Staff"
            Else
                Me.Text = "Open Client"
            End If
        End If

        If Me.m_ClientType = "STAFF" Then
            DeleteToolStripButton.Text = "Delete Staff"
        Else
            DeleteToolStripButton.Text = "Delete Clients"
        End If

    End Sub

    ''' <summary>
    ''' Clicking column 2 sorts it ascending, a second click on column 2 flips it to descending, and
    ''' a click on column 0 then starts again at ascending.
    ''' </summary>
    Private Sub ClientListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ClientListView.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = ColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If ColumnSorter.Order = SortOrder.Ascending Then
                ColumnSorter.Order = SortOrder.Descending
            Else
                ColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            ColumnSorter.SortColumn = e.Column
            ColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.ClientListView.Sort()

    End Sub

    ''' <summary>
    ''' Also fires on a double-click, but it does nothing unless the status is "OPEN"; since
    ''' MultiSelect is False there, SelectedItems(0) is the only selection.
    ''' </summary>
    Private Sub OpenClient(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click, ClientListView.DoubleClick
        If m_FormStatus = "OPEN" Then
            If ClientListView.SelectedItems.Count > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                selectedClient = CType(ClientListView.SelectedItems(0).Tag, Client)
                Me.Close()
            Else
                ' MessageForm is used through shared properties that must be set before
                ' ShowDialog.
                MessageForm.Message = "Please select a client from the list below"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub SelectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripButton.Click
        If ClientListView.SelectedItems.Count > 0 Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

            Dim thisSelectedItemCollection As ListView.SelectedListViewItemCollection = ClientListView.SelectedItems
            Dim thisClient As New Client()

            ' The list keeps the order of SelectedItems, which follows the rows' order in the
            ' view.
            For Each item As ListViewItem In thisSelectedItemCollection
                thisClient = CType(item.Tag, Client)
                SelectedClientList.Add(thisClient)
            Next

            Me.Close()
        Else
            MessageForm.Message = "Please select a client from the list below"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If

    End Sub

    Private Sub ListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClientListView.SelectedIndexChanged
        ' Open and Select are only usable while at least one row is selected.
        If ClientListView.SelectedItems.Count > 0 Then
            OpenButton.Enabled = True
            SelectToolStripButton.Enabled = True
        Else
            OpenButton.Enabled = False
            SelectToolStripButton.Enabled = False
        End If
    End Sub

    Public Function GetClient() As Client
        Return selectedClient
    End Function

    Public Function GetClients() As List(Of Client)
        Return SelectedClientList
    End Function

    Private Sub SelectAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripButton.Click
        SelectAllToolStripButton.Visible = False
        DeselectAllToolStripButton.Visible = True

        ' Setting Selected on each row raises SelectedIndexChanged, which also enables the Open
        ' and Select buttons.
        For x As Integer = 0 To ClientListView.Items.Count - 1
            ClientListView.Items(x).Selected = True
        Next

    End Sub

    Private Sub DeselectAllToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectAllToolStripButton.Click
        SelectAllToolStripButton.Visible = True
        DeselectAllToolStripButton.Visible = False

        For x As Integer = 0 To ClientListView.Items.Count - 1
            ClientListView.Items(x).Selected = False
        Next
    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        Try
            Dim errorExisted As Boolean = False

            If ClientListView.SelectedItems.Count > 0 Then
                DecisionForm.Message = "Are you sure that you want to delete the selected items?"
                DecisionForm.Icon = SystemIcons.Question

                If DecisionForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Yes Then
                    Dim broker As New ClientBroker
                    Dim thisSelectedItemCollection As ListView.SelectedListViewItemCollection = ClientListView.SelectedItems
                    ' The count starts at 1, so the bar reaches Maximum on the last item; with 3
                    ' selected it shows 1, 2, 3 against a Maximum of 3.
                    Dim count As Integer = 1
                    Dim noError As Boolean

                    ' The toolbar stays disabled during the loop, so a second delete can't start
                    ' while this one runs.
                    ToolStrip1.Enabled = False

                    ProgressBar.Visible = True
                    ProgressBar.BringToFront()
                    ProgressBar.Minimum = 0
                    ProgressBar.Value = 0
                    ProgressBar.Maximum = thisSelectedItemCollection.Count
                    noError = False

                    ' Refresh paints the progress bar before the loop blocks the UI thread.
                    Me.Refresh()

                    ' The loop bound is fixed at the start, and SelectedItems keeps the same rows
                    ' because the view is not rebuilt until the loop ends.
                    For x As Integer = 0 To thisSelectedItemCollection.Count - 1
                        selectedClient = CType(ClientListView.SelectedItems(x).Tag, Client)

                        ' Only an exception from DeleteRecord sets errorExisted, so one record
                        ' that fails doesn't stop the rest from being deleted.
                        Try
                            'delete selected clients
                            noError = broker.DeleteRecord(selectedClient.ClientID)

                        Catch ex As Exception
                            LogManager.LogException(ex.Message)
                            errorExisted = True
                        End Try


                        ProgressBar.Value = count
                        count += 1
                    Next

                    ' DialogResult OK tells the caller that a delete ran; LoadClients then
                    ' rebuilds the view from the broker so deleted rows drop out.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    LoadClients()

                    ' A single message covers every failure, shown after the reload so the list
                    ' already reflects what was deleted.
                    If errorExisted Then
                        MessageForm.Message = "There was an error deleting one or more of the selected clients. Other tables may depend on them."
                        MessageForm.Details = ""
                        MessageForm.Icon = SystemIcons.Error
                        MessageForm.ShowDialog(Me)
                    End If

                End If
            Else
                MessageForm.Message = "Please select a client from the list below"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            ' Finally runs on every path, even a No answer or an empty selection: after a short
            ' pause the bar is hidden and its Maximum is set back to 100.
            Threading.Thread.Sleep(200)
            Me.ProgressBar.Visible = False
            Me.ProgressBar.Maximum = 100
        End Try
    End Sub

    ''' <summary>
    ''' Public so a caller can refresh the list; it clears the view and rebuilds every row from the
    ''' broker.
    ''' </summary>
    Public Sub LoadClients()
        If Me.m_ClientType = "STAFF" Then
            ClientList = ClientBroker.GetStaffRecords()
        Else
            ClientList = ClientBroker.GetRecords()
        End If

        ClientListView.Items.Clear()
        Dim itm As ListViewItem = Nothing
        Dim ColumnTexts() As String

        For x As Integer = 0 To ClientList.Count - 1
            ' The text order is first name, last name, tag number and the long date form of
            ' StartDate, matching the view's column order.
            ColumnTexts = {ClientList(x).FirstName, ClientList(x).LastName, ClientList(x).TagNumber, ClientList(x).StartDate.ToLongDateString}
            itm = New ListViewItem(ColumnTexts)
            ' Tag keeps the Client so the open, select and delete handlers get the record straight
            ' from the row.
            itm.Tag = ClientList(x)
            ClientListView.Items.Add(itm)
        Next
    End Sub

End Class
