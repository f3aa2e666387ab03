Public Class LocationControl

    ''' <summary>
    ''' Nothing means the form holds a new record, so SaveLocation inserts. It is set only by
    ''' OpenLocation and cleared by NewLocation.
    ''' </summary>
    Private LocationOld As Location = Nothing
    Private m_ErrorMessage As String = ""
    Private m_SuccessMessage As String = ""


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'If the program is in tablet mode or handheld mode, show the manage locations button
        ManageToolStripButton.Visible = _
            (SelectedDevice = "Tablet") Or _
            (SelectedDevice = "Handheld") Or _
            (IsMammalMode())

        ' Handheld and mammal modes use the shorter caption. Tablet mode keeps the designer text.
        If IsMammalMode() Or (SelectedDevice = "Handheld") Then
            ManageToolStripButton.Text = "Manage Locations"
        End If

    End Sub

    Private Sub LocationControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' With Save = True the stat area list and the loaded sub areas are kept and only selections
    ''' and text are cleared. With False both lists are rebuilt and SubComboBox is disabled until a
    ''' stat area is picked.
    ''' </summary>
    Public Sub NewLocation(ByVal Save As Boolean)

        'If we are saving then don't reset the entire form
        If Save = False Then
            'Clear out the subarea stuff
            SubComboBox.Items.Clear()
            SubComboBox.Enabled = False

            'Load the stat areas into the combobox
            Dim objAreaBroker As New AreaBroker
            Dim lstStatAreas As List(Of String) = objAreaBroker.GetStatAreaRecords()
            StatComboBox.Items.Clear()
            StatComboBox.Text = ""

            For i = 0 To lstStatAreas.Count - 1
                StatComboBox.Items.Add(lstStatAreas(i))
            Next
        End If
       

        'Reset the dropdown lists
        StatComboBox.SelectedItem = Nothing
        ' Clearing the stat selection fires SelectedIndexChanged, but that handler ignores a
        ' Nothing selection, so the sub area items stay as they were.
        SubComboBox.SelectedItem = Nothing


        'Put the focus in the location textbox
        LocationTextBox.Focus()

        'Reset the textboxes
        LocationTextBox.Text = ""

        'Reset the background colors
        LocationTextBox.BackColor = Color.White
        StatComboBox.BackColor = Color.White
        SubComboBox.BackColor = Color.White

        'Clear out the cached location
        LocationOld = Nothing

    End Sub
    Public Function SaveLocation() As Boolean

        ' IsValid guarantees both combo boxes have a selection, so SelectedItem below is never
        ' Nothing.
        If IsValid() Then
            Dim saved As Boolean = False
            Dim objLocationBroker As New LocationBroker

            'Try to save the data
            Try

                'Check if this is a new record
                If LocationOld Is Nothing Then
                    ' CInt throws if the stat item is not numeric. That exception is caught below
                    ' and leaves saved False.
                    saved = objLocationBroker.InsertRecord(CInt(StatComboBox.SelectedItem.ToString().Trim), _
                                                        SubComboBox.SelectedItem.ToString().Trim, _
                                                        LocationTextBox.Text.Trim)
                Else

                    'Try to save the data
                    saved = objLocationBroker.UpdateRecord(CInt(StatComboBox.SelectedItem.ToString.Trim), _
                                                        SubComboBox.SelectedItem.ToString.Trim, _
                                                        LocationTextBox.Text.Trim, _
                                                        LocationOld.LocationName)
                End If
            Catch ex As Exception
                ' Exceptions are only logged. The user sees the same generic message as for a
                ' broker that returned False.
                LogManager.LogException(ex.Message)
            End Try

            'Let the user know of any save failures
            If saved = False Then
                m_ErrorMessage = "There was an error while saving the location (the location name may already exist or child records may depend on it)"
                Return False
            End If

            'Clear the form for the next record
            NewLocation(True)

            'Let the user know about the success
            m_SuccessMessage = "The information has been saved" : Return True

        Else

            m_ErrorMessage = "There was an error with some of the required fields"
            Return False

        End If

    End Function
    ''' <summary>
    ''' All three fields are checked without stopping at the first failure, so every invalid field
    ''' turns pink at once. The function name serves as the return variable.
    ''' </summary>
    Public Function IsValid() As Boolean

        'Clear out a variable that holds validation information
        IsValid = True

        'Verify that the stat area and the sub areas have been selected
        If StatComboBox.SelectedIndex = -1 Then
            StatComboBox.BackColor = Color.Pink
            IsValid = False
        Else
            StatComboBox.BackColor = Color.White
        End If
        If SubComboBox.SelectedIndex = -1 Then
            SubComboBox.BackColor = Color.Pink
            IsValid = False
        Else
            SubComboBox.BackColor = Color.White
        End If

        'Make sure that something was entered in the textbox
        If LocationTextBox.Text.Trim = "" Then
            LocationTextBox.BackColor = Color.Pink
            IsValid = False
        Else
            LocationTextBox.BackColor = Color.White
        End If

    End Function
    ''' <summary>
    ''' The order matters here. NewLocation(False) reloads the stat areas, and selecting the stat
    ''' area fires StatComboBox_SelectedIndexChanged, which fills SubComboBox. Only after that can
    ''' the sub area be found. Returns False only when the dialog was cancelled.
    ''' </summary>
    Public Function OpenLocation() As Boolean

        'Create an instance of open form
        Using objOpenForm As New LocationOpenForm

        'Show the openform
        If objOpenForm.ShowDialog(Me) <> System.Windows.Forms.DialogResult.Cancel Then

            'Reset the form
            NewLocation(False)

            'Get the selected location
            Dim objLocation As Location = objOpenForm.GetLocation()

            'Set the textboxes
            LocationTextBox.Text = objLocation.LocationName

            'Get the subarea list
            Dim objAreaBroker As New AreaBroker

            Dim iStatCode As Integer
            Dim sSubArea As String

            'Find and select the stat area
            For i As Integer = 0 To StatComboBox.Items.Count - 1
                iStatCode = StatComboBox.Items(i)
                If objLocation.StatArea = iStatCode Then
                    StatComboBox.SelectedIndex = i
                    ' This moves the loop variable to the last index, so Next ends the loop after
                    ' the first match.
                    i = StatComboBox.Items.Count - 1
                End If
            Next

            'Find and select the sub area
            For i As Integer = 0 To SubComboBox.Items.Count - 1
                sSubArea = SubComboBox.Items(i)
                If objLocation.SubArea = sSubArea Then
                    SubComboBox.SelectedIndex = i
                    i = SubComboBox.Items.Count - 1
                End If
            Next

            'Store a copy of the location data
            LocationOld = objLocation

            Return True
        Else
            Return False
        End If
        End Using


    End Function
    ''' <summary>
    ''' With no opened location this returns False without setting a message, so ErrorMessage keeps
    ''' whatever value it had before. Locations named "Unlocationd" are refused before the
    ''' confirmation dialog.
    ''' </summary>
    Public Function DeleteLocation() As Boolean
        'Verify that the user selected a location
        If LocationOld IsNot Nothing Then

            'Skip deleting the unknown locations
            If LocationOld.LocationName <> "Unlocationd" Then
                'Ask the user if they are sure they want to delete that data
                DecisionForm.Message = "Are you sure you want to delete the location '" & LocationOld.LocationName & "'"
                DecisionForm.Icon = SystemIcons.Question
                If DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then

                    Dim objLocationBroker As New LocationBroker
                    Dim bolReturn As Boolean = False

                    'Delete the data
                    Try
                        ' The delete is keyed by name alone, the same key UpdateRecord receives as
                        ' the old name.
                        bolReturn = objLocationBroker.DeleteRecord(LocationOld.LocationName)

                    Catch ex As Exception
                        LogManager.LogException(ex.Message)
                    End Try

                    If bolReturn = True Then

                        'Clear the form for the next record
                        NewLocation(False)

                        'Let the user know what happenned
                        m_SuccessMessage = "The information has been deleted"
                        Return True
                    Else
                        m_ErrorMessage = "There was an error deleting the data"
                        Return False
                    End If

                Else
                    ' This exact string is tested by the delete button handler to mean "user
                    ' declined". Changing it here without changing it there would show it as an
                    ' error.
                    m_ErrorMessage = "No Delete"
                    Return False
                End If
            Else
                m_ErrorMessage = "You can not delete the location (" & LocationOld.LocationName & ")"
                Return False
            End If
        Else
            Return False
        End If

    End Function
    Public Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
        Set(ByVal value As String)
            m_ErrorMessage = value
        End Set
    End Property
    Public Property SuccessMessage() As String
        Get
            Return m_SuccessMessage
        End Get
        Set(ByVal value As String)
            m_SuccessMessage = value
        End Set
    End Property

    ''' <summary>
    ''' This also fires on programmatic selection changes, including those made in OpenLocation and
    ''' NewLocation.
    ''' </summary>
    Private Sub StatComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatComboBox.SelectedIndexChanged

        'Make sure that something was selected
        If StatComboBox.SelectedItem IsNot Nothing Then
            'Load the subareas
            Dim objAreaBroker As New AreaBroker
            Dim lstSubAreas As List(Of String) = objAreaBroker.GetSubAreaRecords(CInt(StatComboBox.SelectedItem.ToString))
            SubComboBox.Items.Clear()

            'Loop through the list of sub areas
            For i = 0 To lstSubAreas.Count - 1
                SubComboBox.Items.Add(lstSubAreas(i))
            Next

            'Enable the sub area
            SubComboBox.Enabled = True
        End If
    End Sub

    Private Sub OpenLocationToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click

        ' New and Delete are shown only while an opened location is loaded, because DeleteLocation
        ' needs LocationOld.
        If OpenLocation() Then

            'Show the new and delete buttons
            NewToolStripButton.Visible = True
            DeleteToolStripButton.Visible = True

            'Hide the Success panel
            SuccessPanel.Visible = False

        End If
    End Sub

    Private Sub NewLocationToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click

        'Reset the form for a new record
        NewLocation(False)

        'Hide the new and delete buttons
        NewToolStripButton.Visible = False
        DeleteToolStripButton.Visible = False

        'Hide the Success panel
        SuccessPanel.Visible = False

    End Sub
    Private Sub LocationSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        'Save the data
        If SaveLocation() = True Then

            'Hide the new and delete buttons
            DeleteToolStripButton.Visible = False
            ' NewLocation(True) has already cleared LocationOld, so a further save inserts a new
            ' record instead of updating.
            NewToolStripButton.Visible = False

            'Show the success panel
            If SuccessPanel.Visible = False Then SuccessPanel.Visible = True
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False

        Else

            'Show the failure message panel
            FailureLabel.Text = ErrorMessage
            If SuccessPanel.Visible = False Then SuccessPanel.Visible = True
            SuccessLabel.Visible = False
            FailureLabel.Visible = True

        End If

    End Sub

    Private Sub LocationDeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click

        'Try to delete the location
        If Me.DeleteLocation() = True Then

            'Hide the new and delete buttons
            DeleteToolStripButton.Visible = False
            NewToolStripButton.Visible = False

            'Show the success panel
            If SuccessPanel.Visible = False Then SuccessPanel.Visible = True
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False

        Else

            ' "No Delete" is a sentinel set only by DeleteLocation when the user answers anything
            ' but Yes. It suppresses the failure panel, so its text must match there exactly.
            If ErrorMessage = "No Delete" Then Exit Sub

            'Show the failure message panel
            FailureLabel.Text = ErrorMessage
            If SuccessPanel.Visible = False Then SuccessPanel.Visible = True
            SuccessLabel.Visible = False
            FailureLabel.Visible = True

        End If

    End Sub

    Private Sub ManageToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageToolStripButton.Click

        'Show the manage locations window
        Using objManageLocationsForm As New ManageLocationsForm()
            objManageLocationsForm.ShowDialog(Me)
        End Using

    End Sub
End Class
