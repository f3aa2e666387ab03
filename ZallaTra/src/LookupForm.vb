''' <summary>
''' Shows a list of strings in a one-column list view and copies the picked entry into a text box
''' owned by the caller. The constructor stores the title, header text, list and target box, and
''' Load builds the view from them. Both double-click and the Select button go through SetValue,
''' which then closes the form.
''' </summary>
Public Class LookupForm 

    Private m_Title As String
    Private m_ColumnHeader As String
    Private m_List As List(Of String)
    Private m_ValueTextBox As TextBox

    Sub New(ByVal Title As String, ByVal ColumnHeader As String, ByVal List As List(Of String), ByVal ValueTextBox As TextBox)
        InitializeComponent()

        m_Title = Title
        m_ColumnHeader = ColumnHeader
        m_List = List
        m_ValueTextBox = ValueTextBox

    End Sub

    Private LabelText(,) As String = {{"Select Item", "Choisir l'article"}}

    Private Sub LookupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_Title

        Dim ColHdr As New ColumnHeader
        LookupListView.Items.Clear()

        ColHdr.Text = m_ColumnHeader
        ColHdr.Width = 255

        LookupListView.Columns.Add(ColHdr)

        For ir As Integer = 0 To m_List.Count - 1
            '   Second, add the rows of information
            LookupListView.Items.Add(m_List(ir).ToString)
        Next

        ' Fit the column to its text, then size the form with 45 extra pixels, capped at 800. For
        ' example, a 400-wide column gives 445, and a 790-wide one gives 800. A 100-wide column is
        ' widened back to 255 and the form set to 300.
        LookupListView.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
        If LookupListView.Columns(0).Width + 45 > 800 Then
            Me.Width = 800
        Else
            If LookupListView.Columns(0).Width < 255 Then
                Me.Width = 300
                LookupListView.Columns(0).Width = 255
            Else
                Me.Width = LookupListView.Columns(0).Width + 45
            End If
        End If

        CenterToParent()
    End Sub

    Private Sub LookupList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LookupListView.DoubleClick
        SetValue()
    End Sub

    Private Sub SelectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectToolStripButton.Click
        SetValue()
    End Sub

    Private Sub SetValue()
        Try
            ' With nothing selected, SelectedItems(0) throws, so the catch clears the target box
            ' instead.
            m_ValueTextBox.Text = LookupListView.SelectedItems(0).Text
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            m_ValueTextBox.Text = ""
        End Try

        Me.Close()
    End Sub
    
End Class
