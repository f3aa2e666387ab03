' Lets the user edit one trip fishery record's fishery and its start and end times, then saves the
' changes through a broker. On load, the combo box is filled with three fixed fisheries and the
' record's fishery is selected, both times are shown as HH:mm, and Save is disabled. Change
' handlers enable Save again. SaveForm checks the inputs, builds the new times on the trip's start
' date, and passes the old fishery and start time after the new values.
Imports System.Text.RegularExpressions

Public Class HandheldFisheryForm
    Private Title As String = ""
    Private TripFishery As TripFishery

    Public Sub New(ByVal Title As String, ByVal TripFishery As TripFishery)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Title

        Me.TripFishery = TripFishery
    End Sub

    Private Sub HandheldFisheryForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim FisheryList As String = "Salmon,Groundfish,Shellfish"
        Dim FisheryArray As String() = FisheryList.Split(","c)

        Dim i As Integer
        Dim SearchString As String = ""

        For i = 0 To FisheryArray.Length - 1
            SearchString = FisheryArray(i)
            FisheryComboBox.Items.Add(SearchString)

            ' The match is an exact string comparison. If nothing matches, no item is selected and
            ' IsValid will flag the combo box until the user picks one.
            If SearchString = TripFishery.Fishery Then
                FisheryComboBox.SelectedIndex = i
            End If
        Next

        ' PadLeft turns a time such as 7:05 into "07:05", the exact form that the regex in IsValid
        ' and the parsing in SaveForm expect.
        StartTimeMaskedTextBox.Text = TripFishery.StartTime.Hour.ToString.PadLeft(2, "0"c) & ":" & TripFishery.StartTime.Minute.ToString.PadLeft(2, "0"c)
        EndTimeMaskedTextBox.Text = TripFishery.EndTime.Hour.ToString.PadLeft(2, "0"c) & ":" & TripFishery.EndTime.Minute.ToString.PadLeft(2, "0"c)

        ' Setting SelectedIndex above raises SelectedIndexChanged, which enables Save, so Save is
        ' disabled again only after everything is filled in.
        Me.SaveToolStripButton.Enabled = False
    End Sub

    Private Function IsValid() As Boolean
        IsValid = True

        ' Accepts only 00:00 to 23:59. For example, "24:00" fails, because the first alternative
        ' allows only 20 to 23 and the second allows only 00 to 19.
        Dim re As New Regex("^(2[0-3]|[0-1]\d):[0-5]\d$")

        ' Every field is checked without returning early, so all invalid fields turn pink at once
        ' and valid ones are reset.
        If FisheryComboBox.SelectedItem Is Nothing OrElse FisheryComboBox.Text = "" Then
            FisheryComboBox.BackColor = Color.Pink
            IsValid = False
        Else
            FisheryComboBox.BackColor = Color.White
        End If

        If Not re.IsMatch(StartTimeMaskedTextBox.Text.Trim) Then
            StartTimeMaskedTextBox.BackColor = Color.Pink
            IsValid = False
        Else
            StartTimeMaskedTextBox.BackColor = SystemColors.Window
        End If

        If Not re.IsMatch(EndTimeMaskedTextBox.Text.Trim) Then
            EndTimeMaskedTextBox.BackColor = Color.Pink
            IsValid = False
        Else
            EndTimeMaskedTextBox.BackColor = SystemColors.Window
        End If
    End Function

    Private Function SaveForm() As Boolean
        MessageForm.Icon = SystemIcons.Error

        If IsValid() Then
            Dim Success As Boolean = False

            Dim TripFisheryBroker As New TripFisheryBroker
            Dim TripBroker As New TripBroker
            Dim Trip As Trip = TripBroker.GetRecord(TripFishery.TripID)
            ' Remove(2) keeps the hours and Remove(0, 3) drops "HH:" to leave the minutes, so
            ' "07:05" gives 7 and 5. The date comes from the trip's start time and the seconds are
            ' zero.
            Dim StartTime As DateTime = New DateTime(Trip.TripStartTime.Year, Trip.TripStartTime.Month, Trip.TripStartTime.Day, CInt(StartTimeMaskedTextBox.Text.Trim.Remove(2)), CInt(StartTimeMaskedTextBox.Text.Trim.Remove(0, 3)), 0)
            Dim EndTime As DateTime = New DateTime(Trip.TripStartTime.Year, Trip.TripStartTime.Month, Trip.TripStartTime.Day, CInt(EndTimeMaskedTextBox.Text.Trim.Remove(2)), CInt(EndTimeMaskedTextBox.Text.Trim.Remove(0, 3)), 0)

            With TripFishery
                ' The last three arguments are the record's current TripID, Fishery and StartTime.
                ' TripFishery itself is not changed here, so a later save passes those same
                ' earlier values.
                Success = TripFisheryBroker.UpdateRecord(FisheryComboBox.Text, .TargetSpecies, StartTime, EndTime, .StartLatitude, .StartLongitude, .EndLatitude, .EndLongitude, .StartGPSReadTime, .StartHorizontalAccuracy, .StartVerticalAccuracy, .EndGPSReadTime, .EndHorizontalAccuracy, .EndVerticalAccuracy, .StartStatArea, .StartSubArea, .EndStatArea, .EndSubArea, .TripID, .Fishery, .StartTime)
            End With

            If Not Success Then
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.ShowDialog(Me)
            End If

            ' The home page is reloaded whether or not the update succeeded.
            HomePageForm.ReloadHomePage()

            Return Success
        Else
            MessageForm.Message = "There is an error with the required fields."
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
            Return False
        End If
    End Function

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' On failure Save stays enabled so the user can retry.
        If SaveForm() Then
            Me.SaveToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub LodgeNameTextBox_TextChanged(sender As Object, e As EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub TripStartTimePicker_ValueChanged(sender As Object, e As EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub DeviceTextBox_TextChanged(sender As Object, e As EventArgs)
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub StartTimeMaskedTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles StartTimeMaskedTextBox.MaskInputRejected
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub EndTimeMaskedTextBox_MaskInputRejected(sender As Object, e As MaskInputRejectedEventArgs) Handles EndTimeMaskedTextBox.MaskInputRejected
        Me.SaveToolStripButton.Enabled = True
    End Sub

    Private Sub FisheryComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FisheryComboBox.SelectedIndexChanged
        Me.SaveToolStripButton.Enabled = True
    End Sub

End Class
