''' <summary>
''' Asks for the stay dates of a client or staff import. OK stores them in
''' Globals.ClientImportStartDate and ClientImportEndDate; Cancel leaves both as Nothing, which the
''' caller reads as "no import". The "STANDARD" import also offers StartEndOnSheet, which takes
''' each row's dates from the sheet instead.
''' </summary>
Public Class ClientImportForm

    Sub New(ByVal ImportType As String)
        InitializeComponent()
        StartEndOnSheet.Visible = (ImportType = "STANDARD")
        Me.Text = If(ImportType = "Staff", "Staff", "Client") & " Import Dates"
    End Sub

    Private Sub ClientImportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared on every opening, so a cancelled dialog does not reuse the dates of an earlier
        ' import.
        Globals.ClientImportStartDate = Nothing
        Globals.ClientImportEndDate = Nothing
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        If EndDateTimePicker.Value.Date < StartDateTimePicker.Value.Date Then
            Globals.MessageForm.Message = "The end date cannot be before the start date."
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
            Exit Sub
        End If

        Globals.ClientImportStartDate = StartDateTimePicker.Value.Date
        Globals.ClientImportEndDate = EndDateTimePicker.Value.Date
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub StartEndOnSheet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartEndOnSheet.CheckedChanged
        ' With the dates on the sheet the pickers are not used for the rows.
        StartDateTimePicker.Enabled = Not StartEndOnSheet.Checked
        EndDateTimePicker.Enabled = Not StartEndOnSheet.Checked
    End Sub

End Class
