Namespace My
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            If My.Application.CommandLineArgs.Contains("/dockside") Then
                ' The tracking mode that the main window's start-up reads from the config, in its order.
                Dim appConfig As Config = New ConfigBroker().GetRecord
                Globals.CatchBy = If(appConfig Is Nothing OrElse appConfig.TrackByClient, "By Client", If(appConfig.TrackByLodge, "By Lodge", If(appConfig.TrackByRoom, "By Room", "By Guide")))
                Me.MainForm = New DocksideMainform
            Else
                Me.MainForm = My.Forms.HomePageForm
            End If
        End Sub
    End Class
End Namespace
