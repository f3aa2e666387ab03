''' <summary>
''' Shows a list of values in a single-column list view and writes the chosen value back into a text
''' box supplied by the caller. The constructor only stores the caption, header, values and target
''' box. The Load handler builds the view from them, so they must be supplied before the form is
''' shown. Double-clicking the list and pressing the Select button both end in SetValue, which fills
''' the box and closes the form.
''' </summary>
Public Class RecLookupForm
    Private m_Title As String
    Private m_ColumnHeader As String
    Private m_List() As Object
    Private m_ValueTextBox As TextBox
    Public Sub New(ByVal Title As String, _
                   ByVal ColumnHeader As String, _
                   ByVal List() As Object, _
                   ByVal ValueTextBox As TextBox)
        InitializeComponent()
        Me.m_Title = Title
        Me.m_ColumnHeader = ColumnHeader
        Me.m_List = List
        Me.m_ValueTextBox = ValueTextBox
    End Sub
    Private Sub RecLookupForm_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.m_Title

        Dim Column As System.Windows.Forms.ColumnHeader
        Column = New System.Windows.Forms.ColumnHeader

        Me.LookupListView.Items.Clear()
        Column.Text = Me.m_ColumnHeader
        Column.Width = 271
        Me.LookupListView.Columns.Add(Column)

        Dim Counter As Integer
        ' Each entry is shown through its ToString, so the text copied back later is that string,
        ' not the object itself.
        For Counter = 0 To Me.m_List.Count - 1
            Me.LookupListView.Items.Add(m_List(Counter).ToString())
        Next

    End Sub
    Private Sub LookupList_DoubleClick(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles LookupListView.DoubleClick
        Me.SetValue()
    End Sub
    Private Sub SelectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripButton.Click
        Me.SetValue()
    End Sub
    ''' <summary>
    ''' Takes only the first selected item. With nothing selected, Item(0) throws, the message is
    ''' logged and the box is cleared, so an empty pick leaves the box empty rather than unchanged.
    ''' The form closes in both cases.
    ''' </summary>
    Private Sub SetValue()
        Try
            Me.m_ValueTextBox.Text = Me.LookupListView.SelectedItems.Item(0).Text
        Catch ex As Exception
            LogManager.LogException(ex.Message)

            Me.m_ValueTextBox.Text = ""
        End Try
        Me.Close()
    End Sub
End Class
