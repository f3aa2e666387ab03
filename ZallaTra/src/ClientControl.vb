''' <summary>
''' A Windows Forms control for entering, opening, saving and deleting client records, put into a
''' staff mode when the form type passed to the constructor is "staff" in any case. The toolbar
''' click handlers send each action to NewClient, OpenClient, OpenClientList, SaveClient or
''' DeleteClient, passing either "STAFF" or an empty type, then show or hide the New and Delete
''' buttons and the success panel. The shared field ClientOld decides how a save works: when it
''' holds a record opened through ClientOpenForm, saving updates that record by its ID, and when it
''' is Nothing, saving inserts a new one. Results come back to the handlers as a Boolean plus the
''' ErrorMessage or SuccessMessage text.
''' </summary>
Public Class ClientControl

    ''' <summary>
    ''' The record loaded by OpenClient and kept as the edit target. When it is Nothing, SaveClient
    ''' inserts; otherwise SaveClient updates by its ClientID and DeleteClient can remove it. Every
    ''' NewClient call sets it back to Nothing.
    ''' </summary>
    Private ClientOld As Client = Nothing

    Private m_ErrorMessage As String = ""
    Private m_SuccessMessage As String = ""
    ''' <summary>
    ''' The form type from the constructor is compared upper-cased, so "staff" and "STAFF" both
    ''' select staff mode. The handlers turn it into the exact "STAFF" or "" type that the other
    ''' methods compare against.
    ''' </summary>
    Private m_FormType As String = ""
    ''' <summary>
    ''' Dates from the last successful save. NewClient(True, ...) loads them back into the pickers,
    ''' so entries saved one after another keep the same dates.
    ''' </summary>
    Private StartDate As New Date
    Private EndDate As New Date

    Public Sub New(ByVal FormType As String)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_FormType = FormType
        ' Staff mode only relabels the toolbar and title here. Its other effects are the fixed
        ' STAFF group in NewClient and the optional tag number in IsValid.
        If (FormType.ToUpper = "STAFF") Then
            OpenToolStripButton.Text = "Open Staff"
            NewToolStripButton.Text = "New Staff"
            SaveToolStripButton.Text = "Save Staff"
            DeleteToolStripButton.Text = "Delete Staff"
            ManageToolStripButton.Text = "Manage Staff List"
            TitleLabel.Text = "Manage Staff"
        End If

        ' The same label switch also runs in NewClient, so the label follows CatchBy as it stands
        ' at each reset, not only at construction.
        If (CatchBy = "By Room") Then
            TagNumberLabel.Text = "Room #"
        Else
            TagNumberLabel.Text = "Tag / Fish Number"
        End If

    End Sub

    Private Sub ClientControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Clears the form for a fresh entry. IsSaved is True only right after a successful save: the
    ''' pickers then take the last saved dates and the success panel stays visible. Otherwise both
    ''' pickers get the current time and, when IsSaved is False, the panel is hidden. ClientType is
    ''' compared case-sensitively with "STAFF".
    ''' </summary>
    Public Sub NewClient(ByVal IsSaved As Boolean, ByVal ClientType As String)


        If (CatchBy = "By Room") Then
            TagNumberLabel.Text = "Room #"
        Else
            TagNumberLabel.Text = "Tag / Fish Number"
        End If

        Me.FirstNameTextBox.Focus()

        Me.FirstNameTextBox.Text = ""
        Me.FirstNameTextBox.BackColor = System.Drawing.Color.White
        Me.LastNameTextBox.Text = ""
        Me.LastNameTextBox.BackColor = System.Drawing.Color.White
        Me.TagNumberTextBox.Text = ""
        Me.TagNumberTextBox.BackColor = System.Drawing.Color.White
        ' Staff records always get the group text STAFF, and the box is disabled so it cannot be
        ' changed. Other types start blank and editable.
        If (ClientType = "STAFF") Then
            Me.GroupTextBox.Text = "STAFF"
            Me.GroupTextBox.Enabled = False
        Else
            Me.GroupTextBox.Text = ""
            Me.GroupTextBox.Enabled = True
        End If

        Me.GroupTextBox.BackColor = System.Drawing.Color.White

        Me.LicenseTextBox.Text = ""
        Me.TripNameTextBox.Text = ""
        Me.LicenseTextBox.BackColor = System.Drawing.Color.White
        Me.TripNameTextBox.BackColor = System.Drawing.Color.White

        If Not (IsNothing(Me.StartDate)) And IsSaved = True Then
            Me.StartDateTimePicker.Value = Me.StartDate
        Else
            Me.StartDateTimePicker.Value = Now()
        End If
        If Not (IsNothing(Me.EndDate)) And IsSaved = True Then
            Me.EndDateTimePicker.Value = Me.EndDate
        Else
            Me.EndDateTimePicker.Value = Now()
        End If

        ' Dropping the edit target means any save after a reset inserts a new record. OpenClient
        ' calls this first and then sets ClientOld again.
        ClientOld = Nothing
        If IsSaved = False Then Me.SuccessPanel.Visible = False

    End Sub

    ''' <summary>
    ''' Validates, then inserts or updates through ClientBroker. On success it stores the dates,
    ''' resets the form and returns True. On invalid input or a failed broker call it sets
    ''' ErrorMessage and returns False.
    ''' </summary>
    Public Function SaveClient(ByVal ClientType As String) As Boolean

        If Me.IsValid() Then

            Dim Result As Boolean = False

            Dim ClientBroker As New ClientBroker()

            Try
                If (ClientOld Is Nothing) Then

                    ' A new ID is one above the current maximum, or 1 when the broker reports no
                    ' records. For example, with a highest ClientID of 41 the new record gets 42.
                    If (ClientBroker.GetRecordCount() = 0) Then

                        Result = ClientBroker.InsertRecord(1, FirstNameTextBox.Text.Trim(), LastNameTextBox.Text.Trim(), TagNumberTextBox.Text.Trim(), StartDateTimePicker.Value, EndDateTimePicker.Value, GroupTextBox.Text.Trim(), LicenseTextBox.Text.Trim(), TripNameTextBox.Text.Trim())
                    Else

                        Result = ClientBroker.InsertRecord(ClientBroker.GetMaxClientID() + 1, FirstNameTextBox.Text.Trim(), LastNameTextBox.Text.Trim(), TagNumberTextBox.Text.Trim(), StartDateTimePicker.Value, EndDateTimePicker.Value, GroupTextBox.Text.Trim(), LicenseTextBox.Text.Trim(), TripNameTextBox.Text.Trim())
                    End If

                Else

                    ' The update is keyed on the ID of the opened record. Text fields are trimmed
                    ' before storing, the same as on insert.
                    Result = ClientBroker.UpdateRecord(FirstNameTextBox.Text.Trim(), LastNameTextBox.Text.Trim(), TagNumberTextBox.Text.Trim(), StartDateTimePicker.Value, EndDateTimePicker.Value, ClientOld.ClientID, GroupTextBox.Text.Trim(), LicenseTextBox.Text.Trim(), TripNameTextBox.Text.Trim())

                End If
            Catch ex As Exception

                ' After an exception Result stays False, so it ends in the same error message as a
                ' broker call that returned False.
                LogManager.LogException(ex.Message)

            End Try

            If Result = False Then

                Me.m_ErrorMessage = "There was an error while saving the client (the client code may already exist)"

                Return False

            Else

                ' The dates are copied before NewClient clears the form, so the reset can put them
                ' back into the pickers.
                Me.StartDate = Me.StartDateTimePicker.Value
                Me.EndDate = Me.EndDateTimePicker.Value

                ' Resetting also clears ClientOld, so even after an update the next save creates a
                ' new record.
                If (ClientType = "STAFF") Then
                    Me.NewClient(True, "STAFF")
                Else
                    Me.NewClient(True, "")
                End If

                Me.m_SuccessMessage = "The information has been saved"

                Return True

            End If

        Else

            Me.m_ErrorMessage = "There was an error with some of the required fields"

        End If

        Return False

    End Function

    ''' <summary>
    ''' Only the first name and tag number are checked. Failing boxes turn pink and passing ones
    ''' white, and the method returns False if any check fails.
    ''' </summary>
    Public Function IsValid() As Boolean

        Dim Result As Boolean = True
        Dim NumericRegex As New System.Text.RegularExpressions.Regex("^\d*$")

        If (Me.FirstNameTextBox.Text.Trim() = "") Then

            Me.FirstNameTextBox.BackColor = Color.Pink
            Result = False
        Else
            Me.FirstNameTextBox.BackColor = Color.White
        End If

        ' The length check sits outside the AndAlso, so it applies in every mode. The tag fails
        ' when it is blank outside staff mode, or longer than 8 characters after trimming in any
        ' mode. For example, a blank tag passes for staff but fails for a client, and "123456789"
        ' (9 characters) fails for both.
        If ((Not (Me.m_FormType.ToUpper() = "STAFF")) AndAlso
                (Me.TagNumberTextBox.Text.Trim() = "")) Or
                (Me.TagNumberTextBox.Text.Trim().Length > 8) Then

            Me.TagNumberTextBox.BackColor = Color.Pink
            Result = False
        Else

            Me.TagNumberTextBox.BackColor = Color.White
        End If

        Return Result

    End Function

    ''' <summary>
    ''' Shows ClientOpenForm in OPEN mode, and any result other than Cancel counts as a selection.
    ''' The form is reset first, because NewClient clears ClientOld. It is then filled from the
    ''' chosen record, with ClientOld set last so the next save updates that record.
    ''' </summary>
    Public Function OpenClient(ByVal ClientType As String) As Boolean

        Dim ClientOpenForm As ClientOpenForm

        If (ClientType = "STAFF") Then
            ClientOpenForm = New ClientOpenForm("OPEN", "STAFF")
        Else
            ClientOpenForm = New ClientOpenForm("OPEN", "")
        End If

        Dim OpenResult = ClientOpenForm.ShowDialog(Me)

        If Not (OpenResult = Windows.Forms.DialogResult.Cancel) Then

            If (ClientType = "STAFF") Then
                Me.NewClient(False, "STAFF")
            Else
                Me.NewClient(False, "")
            End If

            ' The chosen client is taken from the dialog before the dialog is disposed.
            Dim Client As Client = ClientOpenForm.GetClient()
            ClientOpenForm.Dispose()

            Me.FirstNameTextBox.Text = Client.FirstName
            Me.LastNameTextBox.Text = Client.LastName
            Me.TagNumberTextBox.Text = Client.TagNumber
            Me.StartDateTimePicker.Value = Client.StartDate
            Me.EndDateTimePicker.Value = Client.EndDate
            Me.GroupTextBox.Text = Client.GroupName
            Me.LicenseTextBox.Text = Client.LicenseNumber
            Me.TripNameTextBox.Text = Client.TripName
            Me.ClientOld = Client

            Return True

        End If
        ClientOpenForm.Dispose()
        Return False

    End Function

    ''' <summary>
    ''' Shows ClientOpenForm in CLIENTLIST mode. Unless the dialog is cancelled, the form is reset
    ''' to an empty entry, and no record is loaded into it.
    ''' </summary>
    Public Function OpenClientList(ByVal ClientType As String) As Boolean

        Dim ClientOpenForm As ClientOpenForm

        If (ClientType = "STAFF") Then

            ClientOpenForm = New ClientOpenForm("CLIENTLIST", "STAFF")
        Else
            ClientOpenForm = New ClientOpenForm("CLIENTLIST", "")
        End If


        Dim OpenResult = ClientOpenForm.ShowDialog(Me)
        ClientOpenForm.Dispose()

        If Not (OpenResult = Windows.Forms.DialogResult.Cancel) Then

            If (ClientType = "STAFF") Then
                Me.NewClient(False, "STAFF")
            Else
                Me.NewClient(False, "")
            End If

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Deletes the opened record after a Yes from the shared Globals.DecisionForm. With no opened
    ''' record it returns False and leaves both messages unchanged.
    ''' </summary>
    Public Function DeleteClient(ByVal ClientType As String) As Boolean

        If Not (Me.ClientOld Is Nothing) Then

            Globals.DecisionForm.Message = "Are you sure you want to delete the client '" & Me.ClientOld.FirstName & " " & Me.ClientOld.LastName & "'"
            Globals.DecisionForm.Icon = SystemIcons.Question
            If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then

                Dim ClientBroker As New ClientBroker()

                Dim success As Boolean = False
                Try
                    ' An exception is logged and success stays False, so it gives the same error
                    ' message as a failed delete.
                    success = ClientBroker.DeleteRecord(Me.ClientOld.ClientID)
                Catch ex As Exception

                    LogManager.LogException(ex.Message)

                End Try
                If (success) Then

                    If (ClientType = "STAFF") Then
                        Me.NewClient(False, "STAFF")
                    Else
                        Me.NewClient(False, "")
                    End If

                    Me.m_SuccessMessage = "The information has been deleted"

                    Return True
                Else

                    Me.m_ErrorMessage = "There was an error deleting the data"

                    Return False
                End If

            Else
                ' "No Delete" marks a declined confirmation. The delete handler checks for this
                ' exact text and then leaves the panel alone.
                Me.m_ErrorMessage = "No Delete"
                Return False
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Holds the text that SaveClient and DeleteClient set for the click handlers to display.
    ''' </summary>
    Public Property ErrorMessage() As String
        Get
            Return Me.m_ErrorMessage
        End Get
        Set(ByVal value As String)
            Me.m_ErrorMessage = value
        End Set
    End Property

    Public Property SuccessMessage() As String
        Get
            Return Me.m_SuccessMessage
        End Get
        Set(ByVal value As String)
            Me.m_SuccessMessage = value
        End Set
    End Property

    ''' <summary>
    ''' The AndAlso/OrElse chain calls OpenClient once, with "STAFF" or "" depending on m_FormType.
    ''' After a successful open, New and Delete become visible because a record is now loaded.
    ''' </summary>
    Private Sub OpenClientToolStripButton_Click(sender As Object, e As EventArgs) Handles OpenToolStripButton.Click

        If ((Me.m_FormType.ToUpper() = "STAFF") AndAlso OpenClient("STAFF")) OrElse ((Not Me.m_FormType.ToUpper() = "STAFF") AndAlso OpenClient("")) Then

            Me.NewToolStripButton.Visible = True
            Me.DeleteToolStripButton.Visible = True
            Me.SuccessPanel.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Starts a blank entry. New and Delete are hidden because no record is opened.
    ''' </summary>
    Private Sub NewClientToolStripButton_Click(sender As Object, e As EventArgs) Handles NewToolStripButton.Click

        If (Me.m_FormType.ToUpper() = "STAFF") Then

            Me.NewClient(False, "STAFF")
            Me.NewToolStripButton.Visible = False
            Me.DeleteToolStripButton.Visible = False
            Me.SuccessPanel.Visible = False
        Else

            Me.NewClient(False, "")
            Me.NewToolStripButton.Visible = False
            Me.DeleteToolStripButton.Visible = False
            Me.SuccessPanel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the save result in the success panel: SuccessLabel on success, or FailureLabel with
    ''' ErrorMessage otherwise. A successful save has already reset the form, so Delete and New are
    ''' hidden.
    ''' </summary>
    Private Sub ClientSaveToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveToolStripButton.Click

        If (Me.m_FormType.ToUpper() = "STAFF") Then

            If Me.SaveClient("STAFF") Then

                Me.DeleteToolStripButton.Visible = False
                Me.NewToolStripButton.Visible = False
                If Not Me.SuccessPanel.Visible Then
                    Me.SuccessPanel.Visible = True
                End If
                Me.SuccessLabel.Text = Me.SuccessMessage
                Me.SuccessLabel.Visible = True
                Me.FailureLabel.Visible = False
            Else
                Me.FailureLabel.Text = Me.ErrorMessage
                If Not Me.SuccessPanel.Visible Then
                    Me.SuccessPanel.Visible = True
                End If
                Me.SuccessLabel.Visible = False
                Me.FailureLabel.Visible = True
            End If
        Else
            If Me.SaveClient("") Then

                Me.DeleteToolStripButton.Visible = False
                Me.NewToolStripButton.Visible = False
                If Not Me.SuccessPanel.Visible Then
                    Me.SuccessPanel.Visible = True
                End If
                Me.SuccessLabel.Text = Me.SuccessMessage
                Me.SuccessLabel.Visible = True
                Me.FailureLabel.Visible = False
            Else
                Me.FailureLabel.Text = Me.ErrorMessage
                If Not Me.SuccessPanel.Visible Then
                    Me.SuccessPanel.Visible = True
                End If
                Me.SuccessLabel.Visible = False
                Me.FailureLabel.Visible = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same display pattern as save, except that a declined confirmation ("No Delete")
    ''' returns without touching the panel.
    ''' </summary>
    Private Sub ClientDeleteToolStripButton_Click(sender As Object, e As EventArgs) Handles DeleteToolStripButton.Click

        If (Me.m_FormType.ToUpper() = "STAFF") Then

            If Me.DeleteClient("STAFF") Then

                Me.DeleteToolStripButton.Visible = False
                Me.NewToolStripButton.Visible = False

                If Not Me.SuccessPanel.Visible Then

                    Me.SuccessPanel.Visible = True

                End If

                Me.SuccessLabel.Text = Me.SuccessMessage
                Me.SuccessLabel.Visible = True
                Me.FailureLabel.Visible = False

            Else

                If (Me.ErrorMessage = "No Delete") Then Return


                Me.FailureLabel.Text = Me.ErrorMessage

                If Not Me.SuccessPanel.Visible Then

                    Me.SuccessPanel.Visible = True

                End If

                Me.SuccessLabel.Visible = False
                Me.FailureLabel.Visible = True

            End If
        Else
            If Me.DeleteClient("") Then

                Me.DeleteToolStripButton.Visible = False
                Me.NewToolStripButton.Visible = False

                If Not Me.SuccessPanel.Visible Then

                    Me.SuccessPanel.Visible = True

                End If

                Me.SuccessLabel.Text = Me.SuccessMessage
                Me.SuccessLabel.Visible = True
                Me.FailureLabel.Visible = False

            Else

                If (Me.ErrorMessage = "No Delete") Then Return


                Me.FailureLabel.Text = Me.ErrorMessage

                If Not Me.SuccessPanel.Visible Then

                    Me.SuccessPanel.Visible = True

                End If

                Me.SuccessLabel.Visible = False
                Me.FailureLabel.Visible = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' OpenClientList already resets the form when it returns True, and the NewClient call here
    ''' runs that reset again before the buttons and panel are hidden.
    ''' </summary>
    Private Sub ManageToolStripButton_Click(sender As Object, e As EventArgs) Handles ManageToolStripButton.Click

        If (Me.m_FormType.ToUpper = "STAFF") Then

            If (Me.OpenClientList("STAFF")) Then

                Me.NewClient(False, "STAFF")

                Me.NewToolStripButton.Visible = False
                Me.DeleteToolStripButton.Visible = False
                Me.SuccessPanel.Visible = False

            End If
        Else

            If (Me.OpenClientList("")) Then

                Me.NewClient(False, "")

                Me.NewToolStripButton.Visible = False
                Me.DeleteToolStripButton.Visible = False
                Me.SuccessPanel.Visible = False

            End If
        End If

    End Sub

End Class
