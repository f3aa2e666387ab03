''' <summary>
''' Plain about dialog: product name, version, copyright and description come from the assembly
''' information in My.Application.Info.
''' </summary>
Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("About {0}", My.Application.Info.AssemblyName)
        Me.ProductNameLabel.Text = My.Application.Info.ProductName
        Me.VersionLabel.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.CopyrightLabel.Text = My.Application.Info.Copyright
        Me.DescriptionTextBox.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
