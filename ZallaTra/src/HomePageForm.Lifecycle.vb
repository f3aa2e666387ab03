' Manages the main form's lifecycle. The constructor places the export and fish-pieces user
' controls in their panels and sets the splash caption and toolbar visibility. Load reads the
' stored Config and picks a device mode and a tracking mode by calling the existing click
' handlers, then starts Timer1; Shown starts Timer2. Resize keeps the status label, progress bar
' and export control in step with the form size and then calls the trips, catch and fishery resize
' routines. FormClosing stops the tablet sync thread and closes the TCP client and listener.
Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrivelixGuideNameCombobox As System.Windows.Forms.ComboBox

    Public WithEvents FishPiecesControl As FishPiecesControl = Nothing

    Private Function GetIPAddress() As String
        Dim strHostName As String = System.Net.Dns.GetHostName()
        Dim iphe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strHostName)
        ' Returns the first address that the DNS lookup of the local host name lists, which can be
        ' IPv4 or IPv6 depending on resolver order; an empty address list throws here.
        Return iphe.AddressList(0).ToString()
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'BRAVETRA Export Control
        ExportControl = New ExportControl
        ' The user controls are created after InitializeComponent, so the panels already exist to
        ' hold them.
        ExportControl.Location = New Point(10, 73)
        ExportPanel.Controls.Add(ExportControl)
        ExportControl.Show()

        FishPiecesControl = New FishPiecesControl
        FishPiecesControl.Location = New Point(10, 73)
        FishPiecesPanel.Controls.Add(FishPiecesControl)
        ' The panel is docked to fill, while the control inside it keeps a fixed offset.
        FishPiecesPanel.Dock = DockStyle.Fill
        FishPiecesControl.Show()


        If Globals.IsMammalMode Then
            SplashTitleLabel.Text = "Marine Mammals"
        Else
            SplashTitleLabel.Text = "BRAVETRA Rec ELog 1.0"
        End If

        'Show BRAVETRA export button since it is no longer test only
        ExportBRAVETRAToolStripButton.Visible = True
        UploadBRAVETRAToolStripButton.Visible = True
        EmailBRAVETRAToolStripButton.Visible = True
        ImportDataFromCRESTToolStripMenuItem.Visible = False


    End Sub

    Private Sub HomePageForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Cleanup runs only when a sync thread was started, and the thread is aborted before
            ' its client and listener are closed.
            If TabletSyncThread IsNot Nothing Then
                TabletSyncThread.Abort()
                If tcpClient IsNot Nothing AndAlso tcpClient.Connected Then
                    tcpClient.Close()
                    tcpClient = Nothing
                End If
                If tcpListener IsNot Nothing Then
                    tcpListener.Stop()
                End If
            End If
        Catch ex As Exception
            ' Exceptions during shutdown are logged and not rethrown, so the form still closes.
            LogManager.LogException(ex.Message)
        End Try
    End Sub

    Private Sub HomeForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Timer2.Enabled = True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem1.Click
        Close()
    End Sub

    Private Sub AboutMidaTroMediaToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AboutObdeToToolStripMenuItem1.Click
        Dim aboutDialog As AboutBox = New AboutBox
        aboutDialog.ShowDialog(Me)
    End Sub

    Private Sub HomePageForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Quiksoft.EasyMail.SMTP.License.Key = "YOUR-EASYMAIL-LICENSE-KEY"
        Quiksoft.EasyMail.POP3.License.Key = "YOUR-EASYMAIL-LICENSE-KEY"
        Quiksoft.EasyMail.Parse.License.Key = "YOUR-EASYMAIL-LICENSE-KEY"
        Quiksoft.EasyMail.SSL.License.Key = "YOUR-EASYMAIL-SSL-LICENSE-KEY"
        Dim appConfig As Config
        Dim configBroker As New ConfigBroker
        appConfig = configBroker.GetRecord
        ' Mammal mode forces the Mammal device and hides Preferences. Otherwise the saved
        ' SelectedDevice is matched by exact string, so "Quota Halibut" selects
        ' RecHalibutToolStripMenuItem. Any other non-empty value falls back to Mammal, and a
        ' missing config or empty value gives Tablet.
        If Globals.IsMammalMode Then
            PreferencesToolStripMenuItem.Visible = False
            DeviceType_Click(MammalToolStripMenuItem, System.EventArgs.Empty)
        ElseIf appConfig IsNot Nothing AndAlso appConfig.SelectedDevice <> "" Then
            If appConfig.SelectedDevice = "Handheld" Then
                DeviceType_Click(HandheldToolStripMenuItem2, System.EventArgs.Empty)
            ElseIf appConfig.SelectedDevice = "Quota Halibut" Then
                DeviceType_Click(RecHalibutToolStripMenuItem, System.EventArgs.Empty)
            ElseIf appConfig.SelectedDevice = "Paper Logbook" Then
                DeviceType_Click(PaperLogbookToolStripMenuItem, System.EventArgs.Empty)
            ElseIf appConfig.SelectedDevice = "Tablet" Then
                DeviceType_Click(TabletToolStripMenuItem2, System.EventArgs.Empty)
            Else
                DeviceType_Click(MammalToolStripMenuItem, System.EventArgs.Empty)
            End If
        Else
            'Default to tablet
            DeviceType_Click(TabletToolStripMenuItem2, System.EventArgs.Empty)
        End If
        Timer1.Enabled = True
        Try
            If appConfig IsNot Nothing Then
                ' The flags are checked in the order client, lodge, room, and the first true one
                ' wins; if none is set, tracking is by guide. Each case calls
                ' ByClientToolStripMenuItem_Click with the chosen menu item as sender. A missing
                ' config means by client.
                If appConfig.TrackByClient = True Then
                    ByClientToolStripMenuItem_Click(ByClientToolStripMenuItem, Nothing)
                ElseIf appConfig.TrackByLodge Then
                    ByClientToolStripMenuItem_Click(ByLodgeToolStripMenuItem, Nothing)
                ElseIf appConfig.TrackByRoom Then
                    ByClientToolStripMenuItem_Click(ByRoomToolStripMenuItem, Nothing)
                Else
                    ByClientToolStripMenuItem_Click(ByGuideToolStripMenuItem, Nothing)
                End If
            Else
                ByClientToolStripMenuItem_Click(ByClientToolStripMenuItem, Nothing)
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try
        Size_ToolStripStatusLabel.Text = "Width: " & Width & "    Height: " & Height
    End Sub

    Private Sub HomePageForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Size_ToolStripStatusLabel.Text = "Width: " & Width & "    Height: " & Height
        ' Centers a 205 by 23 area on the form. For a 1000 by 700 form, CInt rounds 397.5 to 398
        ' and 338.5 to 338, giving (398, 338).
        ProgressBar.Location = New Point(CInt((Width - 205) / 2), CInt((Height - 23) / 2))
        If ExportControl IsNot Nothing Then
            ' Works out to Height minus 203, so a form 900 high gives a control height of 697 and
            ' an ExportControlWithPanelSize of 670.
            ExportControl.Height = Height - 695 + 492
            ExportControlWithPanelSize = ExportControl.Height - 27
        End If
        TripsResize()
        CatchResize()
        FisheryResize()
    End Sub
End Class
