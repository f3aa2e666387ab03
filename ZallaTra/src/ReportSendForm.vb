''' <summary>
''' A dialog for choosing report recipients and confirming the send. On load it reads one
''' configuration record and enables each of the three recipient checkboxes only when that
''' recipient's email is set. Each checkbox change re-checks all three boxes, so the Send button is
''' enabled exactly when at least one box is ticked. Pressing Send closes the dialog with an OK
''' result.
''' </summary>
Public Class ReportSendForm

    Private Sub SendToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripButton.Click

        ' A caller using ShowDialog receives OK and can still read the checkbox states after
        ' Close.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub SendHOCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendHOCheckBox.CheckedChanged
        ' All three boxes are tested, not only the one that changed. For example, unticking head
        ' office while fishery manager stays ticked keeps Send enabled.
        If SendHOCheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendBRAVETRACheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendToFisheryManagerCheckbox.Checked Then
            SendToolStripButton.Enabled = True
        Else
            SendToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub SendBRAVETRACheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendBRAVETRACheckBox.CheckedChanged
        ' This is the same any-checked test; the order of the tests does not change the result.
        If SendBRAVETRACheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendHOCheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendToFisheryManagerCheckbox.Checked Then
            SendToolStripButton.Enabled = True
        Else
            SendToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub SendToFisheryManagerCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToFisheryManagerCheckbox.CheckedChanged
        ' This repeats the any-checked test, so every checkbox keeps Send in step.
        If SendBRAVETRACheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendHOCheckBox.Checked Then
            SendToolStripButton.Enabled = True
        ElseIf SendToFisheryManagerCheckbox.Checked Then
            SendToolStripButton.Enabled = True
        Else
            SendToolStripButton.Enabled = False
        End If
    End Sub

    Private Sub ReportSendForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oConfig As Config
        Dim oConfigBroker As ConfigBroker
        oConfigBroker = New ConfigBroker
        oConfig = oConfigBroker.GetRecord()
        ' Without a record, every recipient is disabled. Otherwise an empty email string disables
        ' its box.
        If oConfig IsNot Nothing Then
            SendBRAVETRACheckBox.Enabled = (oConfig.BRAVETRAEmail <> "")
            SendHOCheckBox.Enabled = (oConfig.HeadOfficeEmail <> "")
            SendToFisheryManagerCheckbox.Enabled = (oConfig.FisheryManagerEmail <> "")
        Else
            SendBRAVETRACheckBox.Enabled = False
            SendHOCheckBox.Enabled = False
            SendToFisheryManagerCheckbox.Enabled = False
        End If
    End Sub

End Class
