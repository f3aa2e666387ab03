''' <summary>
''' Lets the user choose between clearing and removing a species and returns the choice through
''' DialogResult: No for clear, Yes for a confirmed removal, Cancel otherwise.
''' </summary>
Public Class ClearRemoveForm

  Public Sub New(ByVal RemoveSpecies As Boolean)
    InitializeComponent()
    RemoveButton.Enabled = RemoveSpecies
  End Sub

  Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
    DialogResult = Windows.Forms.DialogResult.No
    Close()
  End Sub

  Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
    Me.Hide()
    DecisionForm.Message = "Are you sure you want to remove the species?"
    DecisionForm.Icon = System.Drawing.SystemIcons.Question
    DecisionForm.Details = ""
    ' The form is hidden so only the confirmation shows; declining it closes with Cancel rather
    ' than No, so a refusal is never taken as a clear.
    If DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
      DialogResult = Windows.Forms.DialogResult.Yes
      Close()
    Else
      DialogResult = Windows.Forms.DialogResult.Cancel
      Close()
    End If
  End Sub

  Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    DialogResult = Windows.Forms.DialogResult.Cancel
    Close()
  End Sub


End Class
