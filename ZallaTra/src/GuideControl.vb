' A Windows Forms user control for entering, opening, saving and deleting guide records, each with
' a name, a phone and comments. The toolbar click handlers call NewGuide, OpenGuide, SaveGuide or
' DeleteGuide. Each returns a Boolean and leaves text in m_ErrorMessage or m_SuccessMessage, which
' the handler then shows in SuccessPanel. GuideOld is the shared state: Nothing means the fields
' hold a new guide, so saving inserts it. Otherwise it is the guide loaded by OpenGuide, whose
' name is the key for update and delete. A guide named "Unknown" can never be deleted or renamed.
Imports System.Text.RegularExpressions
Imports ZallaTra.Globals

Public Class GuideControl
    ''' <summary>
    ''' Set only by OpenGuide and cleared by NewGuide. Its GuideName is the old key passed to
    ''' UpdateRecord and DeleteRecord.
    ''' </summary>
    Dim GuideOld As Guide = Nothing
    ''' <summary>
    ''' Neither message is cleared between operations, so each keeps its last value until a later
    ''' call overwrites it.
    ''' </summary>
    Dim m_ErrorMessage As String = ""
    Dim m_SuccessMessage As String = ""
    ''' <summary>
    ''' Matches exactly "(", three whitespace characters, ")", four whitespace characters and "-". A
    ''' phone box in that state counts as having no phone.
    ''' </summary>
    Dim BlankPhoneRegex As New Regex("^\(\s\s\s\)\s\s\s\s-$")

    Private Sub GuideControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Also resets the background colours, which removes any pink marks left by IsValid. Clearing
    ''' GuideOld makes the next save an insert.
    ''' </summary>
    Sub NewGuide()
        GuideNameTextBox.Focus()
        GuideNameTextBox.Text = ""
        GuideNameTextBox.BackColor = Color.White
        PhoneTextBox.Text = ""
        PhoneTextBox.BackColor = Color.White
        CommentsTextBox.Text = ""
        CommentsTextBox.BackColor = Color.White
        GuideOld = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when validation passes and the broker reports success. On success the form
    ''' is cleared, so the saved values are no longer shown.
    ''' </summary>
    Function SaveGuide() As Boolean
        'Checks validity 
        If IsValid() Then
            'All fields have valid data
            Dim blnSuccess As Boolean = False
            Dim GuideBrokerObj As New GuideBroker()
            Dim strPhone As String = ""

            ' A blank-pattern phone is stored as an empty string, while any other valid phone is
            ' stored trimmed, e.g. "(555) 123-4567".
            If Not BlankPhoneRegex.IsMatch(PhoneTextBox.Text) Then
                strPhone = PhoneTextBox.Text.Trim
            End If

            ' If the broker throws, the exception is logged, blnSuccess stays False, and the
            ' generic save error below is reported.
            Try
                'Data is valid and ready to be saved
                If GuideOld Is Nothing Then
                    'Data is not yet in database
                    'Insert record into database
                    blnSuccess = GuideBrokerObj.InsertRecord(GuideNameTextBox.Text.Trim, strPhone, CommentsTextBox.Text.Trim)
                Else
                    'Data is already stored in the database

                    'Update Unknown if requested before updating anything else
                    If GuideOld.GuideName = "Unknown" And GuideNameTextBox.Text.Trim.ToUpper() = "UNKNOWN" Then
                        ' Saving "Unknown" under its own name, in any case, keeps the stored name
                        ' and updates only its phone and comments.
                        blnSuccess = GuideBrokerObj.UpdateRecord(GuideOld.GuideName, strPhone, CommentsTextBox.Text.Trim, GuideOld.GuideName)
                    ElseIf GuideOld.GuideName <> "Unknown" Then
                        'Update record in database
                        blnSuccess = GuideBrokerObj.UpdateRecord(GuideNameTextBox.Text.Trim, strPhone, CommentsTextBox.Text.Trim, GuideOld.GuideName)
                    Else
                        ' Reached only when the loaded guide is "Unknown" and the typed name is
                        ' something else. It returns before the generic message can replace this
                        ' one.
                        m_ErrorMessage = "You can not update the guide (" & GuideOld.GuideName & ")"
                        Return False
                    End If
                End If
            Catch ex As Exception
                LogManager.LogException(ex.Message)
            End Try
            ' Covers both a False result from the broker and a caught exception.
            If Not blnSuccess Then
                m_ErrorMessage = "There was an error while saving the guide (the guide name may already exist)"
                Return False
            End If
            'Reset Guide Control to clear all controls and store the information that was successfully updated
            NewGuide()
            m_SuccessMessage = "The information has been saved"
            Return True
        Else
            'Some data is not valid
            m_ErrorMessage = "There was an error with some of the required fields"
            Return False
        End If
    End Function

    ''' <summary>
    ''' Every field is checked even after one fails, so all invalid fields turn pink together.
    ''' Comments are not checked.
    ''' </summary>
    Function IsValid() As Boolean
        'Assume that data is valid
        Dim blnValid As Boolean = True
        ' Requires "(ddd) ddd-dddd" with one space. "(555) 123-4567" passes, while "555-1234"
        ' fails and turns the box pink unless it matches the blank pattern.
        Dim PhoneRegex As New Regex("^\(\d\d\d\) \d\d\d\-\d\d\d\d$")
        ' A local pattern identical to the class field, used to accept an empty phone here.
        Dim BlankPhoneRegex As New Regex("^\(\s\s\s\)\s\s\s\s-$")

        'Check for valid Guide Name
        If GuideNameTextBox.Text.Trim = "" Then
            'Not valid
            GuideNameTextBox.BackColor = Color.Pink
            blnValid = False
        Else
            'Valid
            GuideNameTextBox.BackColor = Color.White
        End If

        'Check for valid phone
        If Not PhoneRegex.IsMatch(PhoneTextBox.Text) And Not BlankPhoneRegex.IsMatch(PhoneTextBox.Text) Then
            'Not valid
            PhoneTextBox.BackColor = Color.Pink
            blnValid = False
        Else
            'Valid
            PhoneTextBox.BackColor = Color.White
        End If

        Return blnValid
    End Function

    ''' <summary>
    ''' Any dialog result other than Cancel counts as a chosen guide. NewGuide runs first because it
    ''' clears GuideOld, then GuideOld is set last so the next save becomes an update.
    ''' </summary>
    Function OpenGuide() As Boolean
        Dim GuideOpenFormObj As New GuideOpenForm
        Dim GuideObj As Guide
        If GuideOpenFormObj.ShowDialog(Me) <> DialogResult.Cancel Then

            NewGuide()
            GuideObj = GuideOpenFormObj.GetGuide()
            GuideNameTextBox.Text = GuideObj.GuideName
            PhoneTextBox.Text = GuideObj.Phone
            CommentsTextBox.Text = GuideObj.Comments
            GuideOld = GuideObj
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works only on an opened guide, and only after the user answers Yes in DecisionForm.
    ''' </summary>
    Function DeleteGuide() As Boolean
        If Not GuideOld Is Nothing Then
            If GuideOld.GuideName <> "Unknown" Then
                DecisionForm.Message = "Are you sure you want to delete the guide '" & GuideOld.GuideName & "'"
                DecisionForm.Icon = SystemIcons.Question
                If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then

                    Dim GuideBrokerObj As New GuideBroker()
                    Dim blnSuccess As Boolean = False
                    Try
                        ' Deletes by the name the guide was opened under, not by the text
                        ' currently in the name box.
                        blnSuccess = GuideBrokerObj.DeleteRecord(GuideOld.GuideName)
                    Catch ex As Exception
                        LogManager.LogException(ex.Message)
                    End Try
                    If blnSuccess Then
                        NewGuide()
                        m_SuccessMessage = "The information has been deleted"
                        Return True
                    Else
                        m_ErrorMessage = "There was an error deleting the data"
                        Return False
                    End If
                Else
                    ' This text works as a marker: GuideDeleteToolStripButton_Click checks for it
                    ' and skips showing an error when the user declines.
                    m_ErrorMessage = "No Delete"
                    Return False
                End If
            Else
                m_ErrorMessage = "You can not delete the guide (" & GuideOld.GuideName & ")"
                Return False
            End If
        Else
            ' No guide is loaded, and no message is set, so ErrorMessage keeps whatever an earlier
            ' operation left there.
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

    Private Sub OpenGuideToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        ' New and Delete are shown only while an opened guide is being edited.
        If OpenGuide() Then
            NewToolStripButton.Visible = True
            DeleteToolStripButton.Visible = True
            SuccessPanel.Visible = False
        End If
    End Sub

    Private Sub NewGuideToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        ' Hides the buttons that only apply to an opened guide, and hides the message panel.
        NewGuide()
        NewToolStripButton.Visible = False
        DeleteToolStripButton.Visible = False
        SuccessPanel.Visible = False
    End Sub

    Private Sub GuideSaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' On success SaveGuide has already called NewGuide and cleared GuideOld, so the buttons
        ' for an opened guide are hidden.
        If SaveGuide() Then
            'Change Controls
            'Delete button
            DeleteToolStripButton.Visible = False
            'New button
            NewToolStripButton.Visible = False

            'Display Message
            If SuccessPanel.Visible = False Then
                SuccessPanel.Visible = True
            End If
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False
        Else

            'Display  Error
            FailureLabel.Text = ErrorMessage
            ' The same panel shows either message. Only one of SuccessLabel and FailureLabel is
            ' made visible.
            If SuccessPanel.Visible = False Then
                SuccessPanel.Visible = True
            End If
            SuccessLabel.Visible = False
            FailureLabel.Visible = True
        End If
    End Sub

    Private Sub GuideDeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        If DeleteGuide() Then
            'Change Controls
            'Delete button
            DeleteToolStripButton.Visible = False
            'New button
            NewToolStripButton.Visible = False

            'Display Message
            If SuccessPanel.Visible = False Then
                SuccessPanel.Visible = True
            End If
            SuccessLabel.Text = SuccessMessage
            SuccessLabel.Visible = True
            FailureLabel.Visible = False
        Else
            ' A declined confirmation leaves the panel unchanged instead of showing "No Delete" as
            ' an error.
            If ErrorMessage <> "No Delete" Then


                'Display  Error
                FailureLabel.Text = ErrorMessage
                If SuccessPanel.Visible = False Then
                    SuccessPanel.Visible = True
                End If
                SuccessLabel.Visible = False
                FailureLabel.Visible = True
            End If
        End If

    End Sub

End Class
