''' <summary>
''' Lets the user view and save two handheld tracking flags, DNA and condition, through
''' HandheldSettingsBroker. On load the stored records set the check boxes, and changing either box
''' enables the Save button. Saving sends a single settings record built from the boxes and disables
''' Save again only if the broker reports success.
''' </summary>
Public Class HandheldSettingsForm

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim iSettingBroker As New HandheldSettingsBroker
        Dim iSettings As HandheldSettings
        Dim iSettingsList As New List(Of HandheldSettings)
        Dim iResult As Boolean = False

        iSettings = New HandheldSettings

        ' Flags are stored as the strings "True" or "False", which must match the literal "True"
        ' compared in the load handler.
        If DNA_CheckBox.Checked Then
            iSettings.TrackDNA = "True"
        Else
            iSettings.TrackDNA = "False"
        End If

        If Condition_CheckBox.Checked Then
            iSettings.TrackCondition = "True"
        Else
            iSettings.TrackCondition = "False"
        End If

        iSettingsList.Add(iSettings)

        iResult = iSettingBroker.ManageHandheldSettings(iSettingsList)
        ' On failure Save stays enabled, so the user can retry without changing a box.
        If iResult = False Then
            Globals.MessageForm.Message = "There was an error saving the information."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        Else
            SaveToolStripButton.Enabled = False
        End If

    End Sub

    Private Sub DNA_CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DNA_CheckBox.CheckedChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub Condition_CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Condition_CheckBox.CheckedChanged
        SaveToolStripButton.Enabled = True
    End Sub

    Private Sub HandheldSettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iSettingsBroker As New HandheldSettingsBroker
        Dim iSettingsList As List(Of HandheldSettings)
        Dim iSettings As HandheldSettings

        iSettingsList = iSettingsBroker.GetRecords()
        ' A box is only ever checked here, never cleared, so a "True" in any record wins; an empty
        ' list leaves the designer defaults.
        For iCount As Integer = 0 To iSettingsList.Count - 1
            iSettings = iSettingsList.Item(iCount)

            If iSettings.TrackDNA = "True" Then
                DNA_CheckBox.Checked = True
            End If

            If iSettings.TrackCondition = "True" Then
                Condition_CheckBox.Checked = True
            End If
        Next

        ' Setting Checked above raises CheckedChanged, which enables Save, so it is disabled again
        ' after loading.
        SaveToolStripButton.Enabled = False

    End Sub
End Class
