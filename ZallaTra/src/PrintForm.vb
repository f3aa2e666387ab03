''' <summary>
''' Lets the caller pick between two print paths: Print closes the dialog with Yes and Quick Print
''' closes it with No, so callers branch on DialogResult.
''' </summary>
Public Class PrintForm

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub QuickPrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickPrintButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
End Class
