' Edits an existing trip in a form. Load copies the trip's values into the controls and fills the
' guide list. Any edit turns the Save button back on. Save checks the fields, then writes the
' record through TripBroker, and the home page is reloaded. Fields the form does not show are
' passed through from the trip unchanged, so they survive the update.
Imports System.Text.RegularExpressions
Public Class HandheldTripForm

    Private Title As String = ""
    Private Trip As Trip

    Public Sub New(Title As String, Trip As Trip)

        InitializeComponent()

        Me.Text = Title
        Me.Trip = Trip

    End Sub

    Private Sub HandheldTripForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' When no trip was given, the controls keep their designer defaults and Save can never
        ' write anything.
        If Not Trip Is Nothing Then

            LodgeNameTextBox.Text = Trip.LodgeName
            DeviceTextBox.Text = Trip.Device
            StartTripTimePicker.Value = Trip.TripStartTime

            Dim GuideBroker As New GuideBroker
            Dim Guides As List(Of Guide) = GuideBroker.GetRecords()

            GuideNameComboBox.Items.Clear()

            ' Items are added in the same order as Guides, so the loop index i is also the combo
            ' box index. If two guides share a name, the last match stays selected.
            For i As Integer = 0 To Guides.Count - 1

                GuideNameComboBox.Items.Add(Guides(i).GuideName)

                If Guides(i).GuideName = Trip.GuideName Then
                    GuideNameComboBox.SelectedIndex = i
                End If

            Next

            TripEndTimePicker.Value = Trip.TripEndTime
            TotalAnglersTextbox.Text = Trip.TotalAnglers

            ' Filling the controls above fires their change handlers, which enable Save. It is
            ' disabled last so an unedited form starts clean.
            SaveToolStripButton.Enabled = False

        End If

    End Sub

    Private Function IsValid() As Boolean

        Dim Valid As Boolean = True

        ' Only 1 to 9 digits are accepted, so "12" passes and "", "-3" or "1.5" fail. This also
        ' keeps CInt in SaveForm within Int32: the largest accepted value, 999999999, is below
        ' 2147483647.
        Dim AnglerRegEx As New Regex("^\d{1,9}$")

        If GuideNameComboBox.SelectedItem Is Nothing Then
            GuideNameComboBox.BackColor = Color.Pink
            Valid = False
        Else
            GuideNameComboBox.BackColor = Color.White
        End If

        ' The trimmed device text must be 1 to 255 characters long.
        If DeviceTextBox.Text.Trim = "" Or DeviceTextBox.Text.Trim.Length > 255 Then
            DeviceTextBox.BackColor = Color.Pink
            Valid = False
        Else
            DeviceTextBox.BackColor = Color.White
        End If

        ' A start later than the end fails the check but colours no control. Equal times are
        ' allowed.
        If StartTripTimePicker.Value > TripEndTimePicker.Value Then
            Valid = False
        End If

        If Not AnglerRegEx.IsMatch(TotalAnglersTextbox.Text.Trim) Then
            TotalAnglersTextbox.BackColor = Color.Pink
            Valid = False
        Else
            TotalAnglersTextbox.BackColor = Color.White
        End If

        Return Valid

    End Function

    Private Function SaveForm() As Boolean

        ' The error icon is set once here and serves both failure dialogs below.
        MessageForm.Icon = SystemIcons.Error

        If IsValid() Then

            Dim Result As Boolean = False

            ' Result stays False unless an existing trip is updated, so with no trip the error
            ' dialog is shown.
            Dim TripBroker As New TripBroker

            If Not Trip Is Nothing Then

                ' Only device, start time, guide, angler count and end time come from the form.
                ' Every other argument is the loaded trip's own value, keyed by its TripID.
                Result = TripBroker.UpdateRecord(DeviceTextBox.Text.Trim, _
                                                 StartTripTimePicker.Value, _
                                                 GuideNameComboBox.Text, _
                                                 CInt(TotalAnglersTextbox.Text.Trim), _
                                                 Trip.Uploaded, _
                                                 TripEndTimePicker.Value, _
                                                 Trip.ExportID, _
                                                 Trip.Name, _
                                                 Trip.LocationName, _
                                                 Trip.Comments, _
                                                 Trip.MammalEncounters, _
                                                 Trip.EnvironmentalConditions, _
                                                 Trip.EcologicalConditions, _
                                                 Trip.TripID)
            End If

            If Not Result Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)
            End If

            ' The home page reloads after every valid attempt, whether the update succeeded or
            ' not.
            HomePageForm.ReloadHomePage()

            Return Result

        Else

            MessageForm.Message = "There is an error with the required fields."
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)

            Return False

        End If

    End Function

    Private Sub SaveToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripButton.Click

        ' Save stays enabled after a failure so the user can retry.
        If SaveForm() Then
            SaveToolStripButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' This and each change handler below turn Save back on after any edit.
    ''' </summary>
    Private Sub LodgeNameTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles LodgeNameTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub StartTripTimePicker_ValueChanged(sender As System.Object, e As System.EventArgs) Handles StartTripTimePicker.ValueChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles DeviceTextBox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub GuideNameComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles GuideNameComboBox.SelectedIndexChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TripEndTimePicker_ValueChanged(sender As System.Object, e As System.EventArgs) Handles TripEndTimePicker.ValueChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TotalAnglersTextbox_TextChanged(sender As System.Object, e As System.EventArgs) Handles TotalAnglersTextbox.TextChanged
        SaveToolStripButton.Enabled = True
    End Sub

End Class
