' A user control that publishes the mobile handheld app. It either serves the app live from a
' background worker or writes its pages and images into a folder the user picks. On load it shows
' the address handhelds should connect to and restores the mammal-recording checkbox from the
' stored config. The sync button saves that checkbox back to config and then runs StartServer on
' MobileSyncBackgroundWorker. The worker's progress reports drive the home form's progress bar,
' whose maximum StartServer computes from its list sizes. RefreshForm forces the checkbox on in
' mammal mode and puts back the user's earlier choice when that mode ends.
Imports System.IO
Public Class SyncMobileControl
    Dim m_Mainform As HomePageForm = Nothing
    Private m_config As Config = Nothing
    Private m_IncludeMarineMammal As Boolean = True
    ''' <summary>
    ''' Starting value only; StartServer replaces it before any worker report reads it in
    ''' ProgressChanged.
    ''' </summary>
    Private m_ProgressMaximum As Integer = 150
    ''' <summary>
    ''' Holds the user's own checkbox choice while mammal mode forces the box on, so RefreshForm can
    ''' restore it afterwards.
    ''' </summary>
    Private m_OldMammalChecked As Boolean = False
    ''' <summary>
    ''' True while the checkbox is forced on, so repeated RefreshForm calls in mammal mode don't
    ''' overwrite m_OldMammalChecked with the forced True.
    ''' </summary>
    Private m_MammalForced As Boolean = False
    Public Sub New(ByVal Mainform As HomePageForm)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_Mainform = Mainform
        ' In mammal mode the checkbox is always forced checked, so it is hidden and the link label
        ' moves into its place.
        RecordMammalsCheckbox.Visible = Not Globals.IsMammalMode()

        If Globals.IsMammalMode() Then
            AppLinkLabel.Location = RecordMammalsCheckbox.Location
        End If
    End Sub

    Private Sub SyncMobileControl_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim MobileConfigBroker As New MobileConfigBroker
        Dim MobileConfig As MobileConfig = MobileConfigBroker.GetRecord
        Dim IPAddress As System.Net.IPAddress = Nothing
        Dim PortNumber As Integer = NullInt

        Dim strHostName As String
        Dim iphostentry As System.Net.IPHostEntry

        ' The host entry is looked up even when a stored mobile config exists, although only the
        ' fallback branch uses it.
        strHostName = System.Net.Dns.GetHostName()
        iphostentry = System.Net.Dns.GetHostEntry(strHostName)

        If MobileConfig IsNot Nothing Then
            ' A stored address or port that cannot be parsed makes IPAddress.Parse or CInt throw
            ' here.
            IPAddress = System.Net.IPAddress.Parse(MobileConfig.IpAddress)
            PortNumber = CInt(MobileConfig.Port)
        Else
            IPAddress = iphostentry.AddressList(0)
            For count As Integer = 0 To iphostentry.AddressList.Count - 1
                If iphostentry.AddressList(count).AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                    IPAddress = iphostentry.AddressList(count)
                End If
            Next
            PortNumber = 1111
        End If

        If IPAddress IsNot Nothing Then
            AppLinkLabel.Text = "Application Link: " & IPAddress.ToString & ":" & PortNumber
        Else
            AppLinkLabel.Text = "Not connected to a network"
        End If

        Dim dataBroker As New ConfigBroker
        m_config = dataBroker.GetRecord()
        ' m_OldMammalChecked is seeded from config so that RefreshForm, outside mammal mode,
        ' restores the stored value rather than False.
        If m_config IsNot Nothing Then
            RecordMammalsCheckbox.Checked = m_config.RecordMammals
            m_OldMammalChecked = m_config.RecordMammals
        End If
        ' Runs after the checkbox is loaded, so that in mammal mode the stored choice is saved
        ' before the box is forced on.
        RefreshForm()

    End Sub

    ''' <summary>
    ''' With OutputFiles False, the form and broker lists go to a listening OnWaterServer. With
    ''' True, the same server only renders pages, which are written to disk after a folder dialog
    ''' owned by this control.
    ''' </summary>
    Public Sub StartServer(ByVal OutputFiles As Boolean)
        Dim FormList As New List(Of MobileFormInterface)
        Dim AdditionalFilesList As New List(Of String)

        ' The mammal device gets a smaller form set with no catch, sampling or location-selection
        ' forms, and its own extra images.
        If Globals.SelectedDevice = "Mammal" Then
            FormList.Add(New Splash(OutputFiles))
            FormList.Add(New AnglersForm)
            FormList.Add(New DoneFishing())
            FormList.Add(New ExitForm)
            FormList.Add(New Setup(OutputFiles))
            FormList.Add(New SetupLocation(OutputFiles))
            FormList.Add(New SetupDeleteAll())
            FormList.Add(New SetupDeleteTrips)
            FormList.Add(New SetupDevice())
            FormList.Add(New SetupForceGPS())
            FormList.Add(New SyncBackForm(OutputFiles))
            FormList.Add(New ReportForm)

            FormList.Add(New MammalForm())
            FormList.Add(New MammalOtherForm())
            FormList.Add(New MammalSummary())

            FormList.Add(New FishNowForm())

            FormList.Add(New MammalAliveDeadForm())
            FormList.Add(New MammalAliveForm())
            FormList.Add(New MammalDeadForm())
            FormList.Add(New MammalComments())
            FormList.Add(New TripUploadSetting)
            FormList.Add(New TripSummaryMenuForm())

            AdditionalFilesList.Add("BRAVETRALogo.png")
            AdditionalFilesList.Add("favicon.ico")
            AdditionalFilesList.Add("foundation.png")
            AdditionalFilesList.Add("institude.png")
            AdditionalFilesList.Add("myCustomIcon.png")
            AdditionalFilesList.Add("VancouverAquarium.jpg")
            AdditionalFilesList.Add("wildwhales.jpg")
            AdditionalFilesList.Add("ajax-loader.gif")
            AdditionalFilesList.Add("icons-18-white.png")


        Else
            FormList.Add(New AnglersForm)
            FormList.Add(New CatchGf())
            FormList.Add(New CatchGfOther())
            FormList.Add(New CatchOther)
            FormList.Add(New CatchSalmonForm())
            FormList.Add(New CatchSf())
            FormList.Add(New CatchSummaryMenu)

            FormList.Add(New ConfirmDelete)
            FormList.Add(New DoneFishing)
            FormList.Add(New ExitForm)
            FormList.Add(New FishForForm(OutputFiles, Me))
            FormList.Add(New FishNowForm())
            FormList.Add(New GfSummary())
            FormList.Add(New LengthsForm())
            FormList.Add(New MarkedChinook())
            FormList.Add(New MarkedCoho())
            FormList.Add(New Predator())
            FormList.Add(New SalmonSummary())
            FormList.Add(New Sampling())
            FormList.Add(New Setup(OutputFiles))
            FormList.Add(New SetupLocation(OutputFiles))
            FormList.Add(New SetupDeleteAll())
            FormList.Add(New SetupDeleteTrips)
            FormList.Add(New SetupDevice())
            FormList.Add(New SetupForceGPS())
            FormList.Add(New SetupGMT())
            FormList.Add(New SfSummary())
            FormList.Add(New SfSurvey())
            FormList.Add(New SfSurveyEnd())
            FormList.Add(New Splash(OutputFiles))
            FormList.Add(New SummarySingle())
            FormList.Add(New SyncBackForm(OutputFiles))
            FormList.Add(New TripSummaryMenuForm())
            FormList.Add(New ReportForm)
            FormList.Add(New TripUploadSetting)

            FormList.Add(New MammalForm())
            FormList.Add(New MammalOtherForm())
            FormList.Add(New MammalSummary())
            FormList.Add(New MammalAliveDeadForm())
            FormList.Add(New MammalAliveForm())
            FormList.Add(New MammalDeadForm())
            FormList.Add(New MammalComments())


            FormList.Add(New TargetSpeciesForm())

            FormList.Add(New SelectSpecies())


            Dim locationBroker As New LocationBroker
            Dim StatAreaRanges As System.Collections.Generic.List(Of String)
            StatAreaRanges = locationBroker.GetStatAreaRanges

            ' Adds one LocationSelect per stat area range, each given its index and the whole
            ' list. Three ranges give three forms, which also raises the progress maximum by 9.
            For Index As Integer = 0 To StatAreaRanges.Count - 1
                FormList.Add(New LocationSelect(Index, StatAreaRanges))
            Next

            ' In output mode these images are copied from MobileHandheld\images. The two jQuery
            ' Mobile images go into App\images and the rest go into App.
            AdditionalFilesList.Add("BRAVETRALogo.png")
            AdditionalFilesList.Add("favicon.ico")
            AdditionalFilesList.Add("foundation.png")
            AdditionalFilesList.Add("institude.png")
            AdditionalFilesList.Add("myCustomIcon.png")
            AdditionalFilesList.Add("ajax-loader.gif")
            AdditionalFilesList.Add("icons-18-white.png")

        End If


        Dim BrokerList As New Generic.List(Of MobileBrokerInterface)
        BrokerList.Add(New MobileDevice())
        BrokerList.Add(New MobileFish())
        BrokerList.Add(New MobileGPS())
        BrokerList.Add(New MobileGuide())
        BrokerList.Add(New MobileLodge())
        BrokerList.Add(New MobileLog())
        BrokerList.Add(New MobileSettings())
        BrokerList.Add(New MobileSetupWeigh())
        BrokerList.Add(New MobileSpeciesOther())
        BrokerList.Add(New MobileTrip())
        BrokerList.Add(New MobileTripFishery())
        BrokerList.Add(New MobileHandheldSettings())
        BrokerList.Add(New MobileShellfishEffort)
        BrokerList.Add(New MobileShellfishEffortLocation)
        BrokerList.Add(New MobileVersion)
        BrokerList.Add(New MobileLocation)
        BrokerList.Add(New MobileMammal)
        BrokerList.Add(New MobileSpecies)

        Dim FileList As New Generic.List(Of String)


        ' In output mode each of these names is rendered through GetWebPage, except Crest.php,
        ' which comes from embedded resource bytes.
        FileList.Add("cache.manifest")
        FileList.Add("setupcache.manifest")
        FileList.Add("globaljs.js")
        FileList.Add("globalcss.css")
        FileList.Add("jquery.js")
        FileList.Add("index.html")
        FileList.Add("sync.js")
        FileList.Add("utility.js")
        FileList.Add("jquery.mobile1.2.0.min.css")
        FileList.Add("jquery.mobile1.2.0.min.js")
        FileList.Add("jquery1.8.2.min.js")
        FileList.Add("Crest.php")
        FileList.Add("Species.txt")
        FileList.Add("Party.txt")
        ' Programs.txt is only produced for devices other than Mammal.
        If Not Globals.SelectedDevice = "Mammal" Then
            FileList.Add("Programs.txt")
        End If

        ' Three steps per form, plus one per broker and one per file. Mammal mode gives 22*3 + 18
        ' + 14 = 98. ProgressChanged hides the bar once Value reaches this number.
        m_ProgressMaximum = (FormList.Count * 3) + BrokerList.Count + FileList.Count

        If OutputFiles = False Then
            ' When reached through DoWork, StartListening runs on the worker thread rather than
            ' the UI thread.
            Dim Server As New OnWaterServer(FormList, BrokerList, m_Mainform, MobileSyncBackgroundWorker)
            Server.StartListening()
        Else
            'save all html
            Dim oFolderBrowserDialog As New FolderBrowserDialog
            Dim dialogResult As DialogResult
            dialogResult = oFolderBrowserDialog.ShowDialog(Me)
            If dialogResult = DialogResult.OK Then
                Dim Writer As StreamWriter = Nothing
                ' Existing folders are reused, and every copy below passes True, so earlier
                ' exports are overwritten.
                If Not (Directory.Exists(oFolderBrowserDialog.SelectedPath & "\App")) Then
                    Directory.CreateDirectory(oFolderBrowserDialog.SelectedPath & "\App")
                End If

                If Not (Directory.Exists(oFolderBrowserDialog.SelectedPath & "\App\images")) Then
                    Directory.CreateDirectory(oFolderBrowserDialog.SelectedPath & "\App\images")
                End If

                For Index As Integer = 0 To AdditionalFilesList.Count - 1
                    If AdditionalFilesList(Index) <> "icons-18-white.png" And AdditionalFilesList(Index) <> "ajax-loader.gif" Then
                        File.Copy(Globals.GetApplicationPath() & "\MobileHandheld\images\" & AdditionalFilesList(Index), oFolderBrowserDialog.SelectedPath & "\App\" & AdditionalFilesList(Index), True)
                    Else
                        File.Copy(Globals.GetApplicationPath() & "\MobileHandheld\images\" & AdditionalFilesList(Index), oFolderBrowserDialog.SelectedPath & "\App\images\" & AdditionalFilesList(Index), True)
                    End If

                Next

                File.Copy(Globals.GetApplicationPath() & "Styles.css", oFolderBrowserDialog.SelectedPath & "\Styles.css", True)

                ' Built only so GetWebPage can render each file; StartListening is never called on
                ' this path.
                Dim Server As New OnWaterServer(FormList, BrokerList, m_Mainform, MobileSyncBackgroundWorker)

                For Index As Integer = 0 To FileList.Count - 1
                    ' setupcache.manifest is written to the chosen root, Crest.php and every other
                    ' file to App.
                    If FileList.Item(Index) = "Crest.php" Then
                        Dim fStream As New System.IO.FileStream(oFolderBrowserDialog.SelectedPath & "\App\" & FileList.Item(Index), System.IO.FileMode.Create)
                        fStream.Write(My.Resources.Crest, 0, My.Resources.Crest.Length)
                        fStream.Close()
                    ElseIf (FileList.Item(Index) = "setupcache.manifest") Then
                        Writer = New StreamWriter(oFolderBrowserDialog.SelectedPath & "\" & FileList.Item(Index), False)
                        Writer.Write(Server.GetWebPage(FileList.Item(Index), True))
                        Writer.Flush()
                        Writer.Close()
                    Else
                        Writer = New StreamWriter(oFolderBrowserDialog.SelectedPath & "\App\" & FileList.Item(Index), False)
                        Writer.Write(Server.GetWebPage(FileList.Item(Index), True))
                        Writer.Flush()
                        Writer.Close()

                    End If
                Next

                ' The root index.html comes from a resource chosen by device and is separate from
                ' the App\index.html the loop above rendered.
                If Globals.SelectedDevice = "Mammal" Then
                    Writer = New StreamWriter(oFolderBrowserDialog.SelectedPath & "\index.html", False)
                    Writer.Write(My.Resources.Mammal_index)
                    Writer.Flush()
                    Writer.Close()
                Else
                    Writer = New StreamWriter(oFolderBrowserDialog.SelectedPath & "\index.html", False)
                    Writer.Write(My.Resources.index)
                    Writer.Flush()
                    Writer.Close()
                End If
            End If
        End If
    End Sub

    Private Sub MobileSyncBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles MobileSyncBackgroundWorker.DoWork
        ' e.Argument is Nothing when RunWorkerAsync is called without an argument, and
        ' CBool(Nothing) is False, so the sync button always starts the live server.
        StartServer(CBool(e.Argument))
    End Sub
    Private Sub SyncToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncToolStripButton.Click
        ' Clicks are ignored while a sync is running, since RunWorkerAsync would throw on a busy
        ' worker.
        If MobileSyncBackgroundWorker.IsBusy <> True Then
            Dim ConfigBroker As New ConfigBroker
            If m_config IsNot Nothing Then
                With m_config
                    ' Writes the loaded config back unchanged except for the RecordMammals
                    ' position, taken from the checkbox, and Date.MinValue passed in one argument
                    ' position. Nothing is saved when no config record was loaded.
                    ConfigBroker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, RecordMammalsCheckbox.Checked, .CrestUserName, .CrestPassWord, .CrestPath, Date.MinValue, .CRESTProgram)
                    ' The home form's mammal report button follows the saved checkbox value.
                    m_Mainform.MammalReportToolStripButton.Visible = RecordMammalsCheckbox.Checked
                End With
            End If

            SynchMobilePictureBoxFalse.Visible = False
            SynchMobilePictureBoxTrue.Visible = True
            MobileSyncBackgroundWorker.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' BackgroundWorker raises this on the thread that created it, so touching the home form's
    ''' controls here is allowed.
    ''' </summary>
    Private Sub MobileSyncBackgroundWorker_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles MobileSyncBackgroundWorker.ProgressChanged
        ' A report of 0 resets the bar and applies the maximum from StartServer. Each report from
        ' 1 to 99 adds exactly one step whatever its value, and 100 or more adds nothing.
        If e.ProgressPercentage = 0 Then
            m_Mainform.ProgressBar.Visible = True
            m_Mainform.ProgressBar.BringToFront()

            m_Mainform.ProgressBar.Value = 0
            m_Mainform.ProgressBar.Maximum = m_ProgressMaximum
            m_Mainform.ProgressBar.Step = 1
        ElseIf (e.ProgressPercentage < 100) Then
            m_Mainform.ProgressBar.Increment(1)
        End If

        ' Hides the bar when the count of reports reaches m_ProgressMaximum, for example after the
        ' 98th step in mammal mode.
        If m_Mainform.ProgressBar.Value = m_Mainform.ProgressBar.Maximum Then
            m_Mainform.ProgressBar.Visible = False
        End If
    End Sub
    Private Sub OutputFilesToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles OutputFilesToolStripButton.Click
        ' Runs on the UI thread so the folder dialog can be shown; no progress reports come from
        ' this path.
        StartServer(True)
    End Sub
    Private Sub ExportMarineMammalToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ExportMarineMammalToolStripButton.Click
        StartServer(True)
    End Sub
    Public Sub RefreshForm()
        ' Example: the user had the box unchecked and the device becomes Mammal, so False is saved
        ' and the box is forced on. Further calls keep False saved, and leaving mammal mode
        ' restores False.
        If Globals.IsMammalMode() OrElse Globals.SelectedDevice = "Mammal" Then
            If Not m_MammalForced Then
                m_OldMammalChecked = RecordMammalsCheckbox.Checked
                m_MammalForced = True
            End If
            RecordMammalsCheckbox.Checked = True
            RecordMammalsCheckbox.Visible = False
            AppLinkLabel.Location = RecordMammalsCheckbox.Location
        Else
            RecordMammalsCheckbox.Checked = m_OldMammalChecked
            m_MammalForced = False
            RecordMammalsCheckbox.Visible = True
            ' Outside mammal mode the label sits 25 pixels to the right of the visible checkbox,
            ' keeping its own vertical position.
            AppLinkLabel.Location = New System.Drawing.Point(RecordMammalsCheckbox.Location.X + RecordMammalsCheckbox.Width + 25, AppLinkLabel.Location.Y)
        End If
    End Sub

End Class
