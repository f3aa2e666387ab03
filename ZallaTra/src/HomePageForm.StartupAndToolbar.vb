' Runs the form's one-time startup sequence from a timer tick and handles the toolbar and menu
' clicks that switch the main area between maps, data entry, reports and export panels. Startup
' disables the form and steps a progress bar while it updates the database and compares the
' database version with the application version. It may then offer activation, apply default
' device and catch-by selections when no configuration record exists, and set Globals.Program from
' the first lodge. Report buttons set Globals.CurrentReportName, which the filter button later
' reads to pick the filter to edit. Export buttons require activation through
' BringUpActivationForm before any data leaves.
Option Explicit On
Imports ThinkGeo.MapSuite.DesktopEdition

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

    'Controls

    'Objects

    'Variables for displaying the export tables dynamically

    'TCP

#End Region

    ''' <summary>
    ''' Created with the form instance; the report buttons hide it so it only shows when another
    ''' part of the form makes it visible.
    ''' </summary>
    Friend WithEvents PrivelixFilterPanel As New System.Windows.Forms.Panel

    ''' <summary>
    ''' Startup routine: every step runs on the UI thread, so the Refresh calls and short sleeps are
    ''' what let the progress bar visibly move between steps.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        Try

            Me.Refresh()
            ' The form stays disabled for the whole routine so the user cannot start other work
            ' mid-startup; the Finally block re-enables it even when a step throws.
            Me.Enabled = False

            ' Stopping the timer straight away makes the routine run once per time the timer is
            ' enabled, even though dialogs shown below keep processing messages.
            Timer2.Enabled = False
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = 100
            ' Progress values are fixed milestones with pauses, not a measure of real work done.
            ProgressBar.Value = 1
            ProgressBar.Visible = True
            ProgressBar.BringToFront()
            Me.Refresh()
            ProgressBar.Value = 5
            System.Threading.Thread.Sleep(200)

            Dim UpdateManager As New UpdateManager

            'Progress 5-30  (25%)
            Try
                ' Kept in its own Try so a failed update is reported to the user but startup still
                ' goes on to the version check.
                UpdateManager.UpdateDatabase()
                ProgressBar.Value = 30
                System.Threading.Thread.Sleep(200)
            Catch ex As UnauthorizedAccessException
                LogManager.LogException(ex.Message)
                Globals.MessageForm.Message = "Error deleting update scripts"
                Globals.MessageForm.Details = ex.ToString()
                Globals.MessageForm.Icon = Drawing.SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            Catch ex As Exception
                LogManager.LogException(ex.Message)
                Globals.MessageForm.Message = "Error updating the database"
                Globals.MessageForm.Details = ex.ToString()
                Globals.MessageForm.Icon = Drawing.SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            End Try
            Me.Refresh()
            '******************************************************************************

            ' Get DB Version
            Dim VersionBroker As New VersionBroker
            ' If GetRecord returns Nothing, the property reads below throw, the outer Catch logs
            ' it and the remaining startup steps are skipped.
            Dim VersionInfo As Version = VersionBroker.GetRecord

            ' Get File Version
            Dim Version = Globals.GetApplicationVersion
            Dim FileVersion As Integer = RemoveDecimals(Version)

            ' If DB and App versions are not in synch, notify the user
            If FileVersion <> VersionInfo.VersionNumber Then
                ' A mismatch is only reported; startup continues with the same steps afterwards.
                Globals.MessageForm.Message = "The application is out of synch. The database is version (" & VersionInfo.Label & ") and the files are version (" & Version & ")"
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = Drawing.SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            ElseIf VersionInfo.Activated = False Then
                If ActivationForm.CheckForInternetConnection() = True Then
                    BringUpActivationForm()
                End If
            End If

            Me.Refresh()
            ProgressBar.Value = 40
            System.Threading.Thread.Sleep(200)

            ProgressBar.Value = 50
            System.Threading.Thread.Sleep(200)

            ProgressBar.Value = 60
            System.Threading.Thread.Sleep(200)

            ProgressBar.Value = 70
            System.Threading.Thread.Sleep(200)

            ProgressBar.Value = 80
            System.Threading.Thread.Sleep(200)

            ProgressBar.Value = 88

            ProgressBar.Value = 100
            System.Threading.Thread.Sleep(100)
            Me.Refresh()

            ' A ConfigID of 0 is taken as no saved configuration, so defaults are applied by
            ' calling the menu click handlers directly as if the user had chosen them.
            Dim ConfigBroker As New ConfigBroker
            Dim Config As Config = ConfigBroker.GetRecord
            If Config.ConfigID = 0 AndAlso Globals.IsMammalMode() = False Then
                ' The checked state and the global are cleared before each handler runs so the
                ' handler starts from an unselected state.
                TabletToolStripMenuItem2.Checked = False
                Globals.SelectedDevice = ""
                DeviceType_Click(TabletToolStripMenuItem2, System.EventArgs.Empty)

                ByGuideToolStripMenuItem.Checked = False
                Globals.CatchBy = ""
                ByClientToolStripMenuItem_Click(ByGuideToolStripMenuItem, System.EventArgs.Empty)

            ElseIf Config.ConfigID = 0 Then
                DeviceType_Click(MammalToolStripMenuItem, System.EventArgs.Empty)
            End If

            Dim LodgeBroker As New LodgeBroker
            Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
            ' With no lodges Globals.Program keeps whatever value it already had.
            If Lodges.Count > 0 Then
                Globals.Program = Lodges.Item(0).ProgramCode
            End If

        Catch ex As Exception
            ' Errors from the later steps are only logged, with no message to the user.
            LogManager.LogException(ex.Message)
        Finally
            ProgressBar.Value = 100
            System.Threading.Thread.Sleep(200)
            ProgressBar.Visible = False
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the activation dialog closes with OK; Cancel or closing the window
    ''' gives False, which makes the export handlers stop.
    ''' </summary>
    Public Function BringUpActivationForm() As Boolean

        Dim ActivateDialog As New ActivationForm
        If ActivateDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Walks the string one character at a time and drops every "."; all other characters are kept,
    ''' so "10.4" gives "104" and an empty input gives "".
    ''' </summary>
    Private Function RemoveDecimals(ByVal Value As String) As String
        Dim NewValue As String = ""
        For x As Integer = 0 To Value.Length - 1

            If Value(x) <> "." Then
                NewValue = NewValue & Value(x)
            End If

        Next

        Return NewValue

    End Function

#Region "Maps"

    ''' <summary>
    ''' A new MapManager replaces the previous one on each click, so maps and points are reloaded
    ''' every time the button is pressed.
    ''' </summary>
    Private Sub MapsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MapsToolStripButton.Click

        MapManager = New MapManager(WinformsMap1, MapTooltipLabel)
        MapManager.LoadMaps()
        MapManager.LoadPoints("", False, False)

        MapSuccessPanel.Visible = False
        BringControlToFront(MapPanel)
        ' The map is enabled only after its panel is in front.
        WinformsMap1.Enabled = True

    End Sub

#End Region

#Region "Manage Data"

    ''' <summary>
    ''' The client control is built once, on first use, and reused; NewClient resets it on every
    ''' visit.
    ''' </summary>
    Private Sub ClientsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientsToolStripMenuItem.Click

        If ClientControl Is Nothing Then
            ClientControl = New ClientControl("Client")
            ClientControl.Dock = DockStyle.Fill
            ClientPanel.Controls.Add(ClientControl)
            ClientControl.Show()
        End If

        ClientControl.NewClient(False, "")
        BringControlToFront(ClientPanel)
        ClientPanel.Visible = True
    End Sub


    Private Sub GuidesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuidesToolStripMenuItem.Click

        If GuideControl Is Nothing Then
            GuideControl = New GuideControl
            GuideControl.Dock = DockStyle.Fill
            GuidePanel.Controls.Add(GuideControl)
            GuideControl.Show()
        End If

        ' Hides the success message from an earlier save before the form is reset for a new guide.
        GuideControl.SuccessPanel.Visible = False

        GuideControl.NewGuide()
        BringControlToFront(GuidePanel)
        GuidePanel.Visible = True
    End Sub

    ''' <summary>
    ''' The lodge control is created on first use; its fields are refilled from the database on
    ''' every click.
    ''' </summary>
    Private Sub LodgeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LodgeToolStripMenuItem.Click

        If LodgeControl Is Nothing Then
            LodgeControl = New LodgeControl
            LodgeControl.Dock = DockStyle.Fill
            LodgePanel.Controls.Add(LodgeControl)
            LodgeControl.Show()
        End If

        Dim LodgeBroker As New LodgeBroker
        Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords

        ' Fields are prefilled only when exactly one lodge exists; zero or several lodges leave a
        ' blank form.
        If Lodges.Count = 1 Then
            ' A lodge with a party code selects that code in the list; otherwise its name is typed
            ' into the combo text.
            If Lodges.Item(0).PartyCode <> "" Then
                LodgeControl.PartyComboBox.SelectedItem = Lodges.Item(0).PartyCode
            Else
                LodgeControl.PartyComboBox.Text = Lodges.Item(0).LodgeName
            End If
            LodgeControl.ContactNameTextBox.Text = Lodges.Item(0).ContactName
            LodgeControl.PhoneTextBox.Text = Lodges.Item(0).ContactPhone
            LodgeControl.CommentsTextBox.Text = Lodges.Item(0).Comments
        Else
            LodgeControl.PartyComboBox.SelectedItem = Nothing
            LodgeControl.ContactNameTextBox.Text = ""
            LodgeControl.PhoneTextBox.Text = ""
            LodgeControl.CommentsTextBox.Text = ""
        End If

        LodgeControl.SuccessPanel.Visible = False
        LodgeControl.PartyComboBox.Focus()
        BringControlToFront(LodgePanel)
        LodgePanel.Visible = True

    End Sub

#End Region

#Region "Reports"

    ''' <summary>
    ''' Shows the default report for Globals.SelectedDevice: "Tablet", "Handheld" and "Mammal"
    ''' render an HTML report into the browser, while "Quota Halibut" and any other value hand over
    ''' to the halibut control.
    ''' </summary>
    Private Sub ReportsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportsToolStripButton.Click


        ' Both fonts derive from the handheld button's current font; bold and underline mark the
        ' active report button and regular is used for the rest.
        Dim RegularFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim BoldFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Bold Or FontStyle.Underline)


        FishBoardToolStripButton.Font = RegularFont


        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False

        ' The sub-report toolbar is hidden only in mammal mode.
        SubReportToolStrip.Visible = Not (Globals.SelectedDevice = "Mammal")

        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False
        ViewStatusToolStripButton.Text = "View By Pieces"
        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        BringControlToFront(ReportPanel)
        ReportPanel.Visible = True

        FilterByToolStripButton.Visible = False


        Dim TripBroker As New TripBroker

        Dim TripRecords As Integer = TripBroker.GetRecordCount

        Dim TabletTripBroker As New TabletTripBroker

        Dim TabletRecords As Integer = TabletTripBroker.GetRecordCount

        If Globals.SelectedDevice = "Tablet" Then

            ' The report name is stored before writing so the filter button opens the matching
            ' filter later.
            Globals.CurrentReportName = "Dock Side Trip Report"

            Me.HandheldTripReportToolStripButton.Font = RegularFont
            GuestReportToolStripButton.Font = RegularFont
            TripWeightToolStripButton.Font = RegularFont
            GuestCatchReportToolStripButton.Font = RegularFont
            TripCatchReportToolStripButton.Font = RegularFont

            DockSideKeptToolStripButton.Font = BoldFont
            Dim ReportManager As New ReportManager(Me)
            ReportManager.writeReport("Dock Side Trip Report", "", "", Nothing)
            ' ReportManager writes the report to disk and the browser loads it through a file URI
            ' built from HTMLFileName.
            ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)
            ReportFilterToolStripButton.Visible = True
            RefreshAllToolStripButton.Visible = True
            PrintToolStripButton.Visible = True
            SportCatchToolStripButton.Visible = True
            PrivelixFilterPanel.Visible = False

        ElseIf Globals.SelectedDevice = "Handheld" Then

            Globals.CurrentReportName = "On Water Trip Report"

            HandheldTripReportToolStripButton.Font = BoldFont
            DockSideKeptToolStripButton.Font = RegularFont

            Dim ReportManager As New ReportManager(Me)
            ReportManager.writeReport("On Water Trip Report", "", "", Nothing)
            ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)
            ReportFilterToolStripButton.Visible = True
            PrintToolStripButton.Visible = True
            SportCatchToolStripButton.Visible = True
            RefreshAllToolStripButton.Visible = True

        ElseIf Globals.SelectedDevice = "Quota Halibut" Then

            ' The halibut control is created and added to its panel only once, then reused by
            ' reports and exports.
            If HalibutControl Is Nothing Then
                HalibutControl = New HalibutModuleControl(Me, True)
                HalibutLogbookPanel.Controls.Add(HalibutControl)
            End If

            HalibutControl.Dock = DockStyle.Fill

            BringControlToFront(HalibutLogbookPanel)

            ' The second argument is True here and False in the final Else branch, so the same
            ' control serves quota and non-quota devices.
            HalibutControl.LoadHalibutReport(False, True)

        ElseIf Globals.SelectedDevice = "Mammal" Then

            Globals.CurrentReportName = "Mammal Report"

            HandheldTripReportToolStripButton.Font = BoldFont
            DockSideKeptToolStripButton.Font = RegularFont

            Dim ReportManager As New ReportManager(Me)
            ReportManager.writeReport("Mammal Report", "", "", Nothing)
            ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)
            ReportFilterToolStripButton.Visible = True
            PrintToolStripButton.Visible = True
            SportCatchToolStripButton.Visible = True
            RefreshAllToolStripButton.Visible = True

        Else

            ' Reached for any device value not matched above.
            If HalibutControl Is Nothing Then
                HalibutControl = New HalibutModuleControl(Me, True)
                HalibutLogbookPanel.Controls.Add(HalibutControl)
            End If

            HalibutControl.Dock = DockStyle.Fill

            BringControlToFront(HalibutLogbookPanel)

            HalibutControl.LoadHalibutReport(False, False)

        End If




    End Sub

#End Region

    ''' <summary>
    ''' Sizes the export control, then shows either the halibut export view or the BRAVETRA export
    ''' panel depending on the device, and refreshes the grids in both cases.
    ''' </summary>
    Private Sub ExportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripButton.Click

        'Update dimensions of controls
        ExportControl.Location = New Point(10, 73)
        ' Height tracks the form height: 695 - 492 = 203, so a 900-pixel form gives a 697-pixel
        ' control.
        ExportControl.Height = Me.Height - 695 + 492

        ExportSuccessPanel.Visible = False

        ' Quota Halibut and Paper Logbook exports go through the halibut control; its flag is True
        ' only for Quota Halibut.
        If Globals.SelectedDevice = "Quota Halibut" Or Globals.SelectedDevice = "Paper Logbook" Then

            If HalibutControl Is Nothing Then
                HalibutControl = New HalibutModuleControl(Me, True)
                HalibutLogbookPanel.Controls.Add(HalibutControl)
            End If

            HalibutControl.Dock = DockStyle.Fill

            BringControlToFront(HalibutLogbookPanel)

            HalibutControl.LoadExportData(False, Globals.SelectedDevice = "Quota Halibut")
        Else
            ' Other devices see the BRAVETRA export button and not the CREST one.
            ExportToCRESTToolStripButton.Visible = False
            ExportBRAVETRAToolStripButton.Visible = True

            BringControlToFront(ExportPanel)
        End If

        ExportPanel.Visible = True

        ExportControl.RefreshGrids(ProgressBar)

    End Sub

    ''' <summary>
    ''' Imports the tablet data file from the Synch folder under the application path, then finishes
    ''' the progress display, restores the form and refreshes the export grids.
    ''' </summary>
    Private Function ImportXMLFromTablet() As Boolean

        Dim RelationalBroker As New RelationalBroker
        Dim LodgeBroker As New LodgeBroker

        Dim FilePath As String

        Dim Result As Boolean

        Dim XMLManager As New XMLManager

        ' The data file sits at Synch\desktop_import.xml under the application path.
        FilePath = Globals.GetApplicationPath() & "Synch"

        Result = XMLManager.ProcessXMLData(FilePath & "\desktop_import.xml")

        ' The bar starts at 70, so the caller is expected to have shown it and advanced it first;
        ' this function hides it and re-enables the form.
        ProgressBar.Value = 70
        System.Threading.Thread.Sleep(100)

        ProgressBar.Value = 80
        System.Threading.Thread.Sleep(100)

        ProgressBar.Value = 90
        System.Threading.Thread.Sleep(100)

        ProgressBar.Value = 100
        System.Threading.Thread.Sleep(100)

        Me.Enabled = True

        ' Success shows nothing; failure shows the message that Globals.ImportExceptionMessage
        ' holds at this point.
        If Result = True Then
        Else
            Globals.MessageForm.Message = Globals.ImportExceptionMessage
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If


        ProgressBar.Visible = False
        Me.Enabled = True

        Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
        ' With more than one lodge the single-lodge editor is hidden, matching the editor's own
        ' one-lodge prefill rule.
        If Lodges.Count > 1 Then
            LodgeToolStripMenuItem.Visible = False
        Else
            LodgeToolStripMenuItem.Visible = True
        End If

        BringControlToFront(ExportPanel)

        ExportControl.RefreshGrids(ProgressBar)

        Return Result

    End Function

    ''' <summary>
    ''' Writes the export file for BRAVETRA, then marks the exported trips in the database and
    ''' reports the outcome in the export success panel.
    ''' </summary>
    Private Sub ExportBRAVETRAToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBRAVETRAToolStripButton.Click

        ' Not activated and activation not confirmed with OK means nothing is exported.
        If VersionBroker.IsActivated() = False Then
            If BringUpActivationForm() = False Then
                Return
            End If
        End If

        ' Export goes ahead if any trip is not yet uploaded or any row is selected in either grid;
        ' And does not short-circuit, so every count is read.
        If TripBroker.GetNotUploadedRecordCount + _
            TabletTripBroker.GetNotUploadedRecordCount = 0 And _
                ExportControl.ExportHandheldDataGridView.SelectedRows.Count = 0 And _
                ExportControl.ExportTabletDataGridView.SelectedRows.Count = 0 Then

            Globals.MessageForm.Message = "There is no data to export."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = Drawing.SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)

        Else


            ' Selected rows from both grids, the "EXPORTDFO" label and the current time go into
            ' the file builder.
            Dim XMLManager As New XMLManager(ExportControl.ExportHandheldDataGridView.SelectedRows, ExportControl.ExportTabletDataGridView.SelectedRows, "EXPORTDFO", Now)

            Dim Result As String = XMLManager.CreateFile

            ' CreateFile reports its outcome as the text "True" or "False"; any other value leaves
            ' the screen unchanged.
            If Result = "True" Then

                'Update the status of the exported trip headers.
                Dim TripBroker As New TripBroker

                ' ManageUpdates' result is stored back into the same string and then tested as a
                ' Boolean, so the file can exist while the database update fails.
                Result = TripBroker.ManageUpdates

                If Result = True Then
                    ExportSuccessLabel.Visible = True
                    ExportFailureLabel.Visible = False
                    ExportSuccessLabel.Text = "The data export was successful"
                    ' Both outcomes move the control down to y = 100 and shrink it so the result
                    ' panel fits above it.
                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True
                Else
                    ExportSuccessLabel.Visible = False
                    ExportFailureLabel.Visible = True
                    ExportFailureLabel.Text = "The data was exported but the database could not be updated"

                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True

                End If

                ' The grids are refreshed only after a file was written, so exported rows show
                ' their new status.
                ExportControl.RefreshGrids(ProgressBar)
            ElseIf Result = "False" Then
                ExportSuccessLabel.Visible = False
                ExportFailureLabel.Visible = True
                ExportFailureLabel.Text = "The data could not be exported"

                ExportControl.Location = New Point(ExportControl.Location.X, 100)
                ExportControl.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' After the activation gate, the export control does the emailing and reports through the
    ''' labels and panel passed to it.
    ''' </summary>
    Private Sub EmailBRAVETRAToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailBRAVETRAToolStripButton.Click

        If VersionBroker.IsActivated() = False Then
            If BringUpActivationForm() = False Then
                Return
            End If
        End If

        ExportControl.EmailToBRAVETRA(ProgressBar, ExportSuccessLabel, ExportFailureLabel, ExportSuccessPanel, ExportControlWithPanelSize)

    End Sub

    ''' <summary>
    ''' Same pattern as the email handler, but the export control uploads the data instead.
    ''' </summary>
    Private Sub UploadBRAVETRAToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadBRAVETRAToolStripButton.Click

        ' The same activation gate as the other BRAVETRA exports.
        If VersionBroker.IsActivated() = False Then
            If BringUpActivationForm() = False Then
                Return
            End If
        End If

        ExportControl.UploadToBRAVETRA(ProgressBar, ExportSuccessLabel, ExportFailureLabel, ExportSuccessPanel, ExportControlWithPanelSize)

    End Sub

    ''' <summary>
    ''' Switches to the on-water trip report and resets the sub-toolbar to its default whole-trip
    ''' view.
    ''' </summary>
    Private Sub HandheldTripReportToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandheldTripReportToolStripButton.Click


        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False
        ' Clears pieces mode so the toggle text set below, "View By Pieces", matches the view
        ' shown.
        IsPiecesReport = False
        SubReportToolStrip.Visible = True
        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False

        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = True
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = True
        ViewStatusToolStripButton.Text = "View By Pieces"
        ' Set before the report is written so the filter button opens the on-water filter.
        Globals.CurrentReportName = "On Water Trip Report"

        FilterByToolStripButton.Visible = False
        PrivelixFilterPanel.Visible = False
        ReportSaveToolStripButton.Visible = False

        Dim RegularFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim BoldFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Bold Or FontStyle.Underline)

        HandheldTripReportToolStripButton.Font = BoldFont
        DockSideKeptToolStripButton.Font = RegularFont
        FishBoardToolStripButton.Font = RegularFont
        GuestReportToolStripButton.Font = RegularFont
        TripWeightToolStripButton.Font = RegularFont
        TripCatchReportToolStripButton.Font = RegularFont
        GuestCatchReportToolStripButton.Font = RegularFont

        Dim ReportManager As New ReportManager(Me)
        ReportManager.writeReport("On Water Trip Report", "", "", Nothing)
        ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True


    End Sub

    ''' <summary>
    ''' Same as the on-water handler but for the dock-side kept report, which gets the bold font.
    ''' </summary>
    Private Sub DockSideKeptToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DockSideKeptToolStripButton.Click

        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False
        IsPiecesReport = False
        SubReportToolStrip.Visible = True
        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False

        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = True
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = True

        ViewStatusToolStripButton.Text = "View By Pieces"
        Globals.CurrentReportName = "Dock Side Trip Report"


        FilterByToolStripButton.Visible = False
        PrivelixFilterPanel.Visible = False
        ReportSaveToolStripButton.Visible = False

        Dim RegularFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        Dim BoldFont As New Font(Me.HandheldTripReportToolStripButton.Font, FontStyle.Bold Or FontStyle.Underline)

        HandheldTripReportToolStripButton.Font = RegularFont
        DockSideKeptToolStripButton.Font = BoldFont
        FishBoardToolStripButton.Font = RegularFont
        GuestReportToolStripButton.Font = RegularFont
        TripWeightToolStripButton.Font = RegularFont
        TripCatchReportToolStripButton.Font = RegularFont
        GuestCatchReportToolStripButton.Font = RegularFont

        Dim ReportManager As New ReportManager(Me)
        ReportManager.writeReport("Dock Side Trip Report", "", "", Nothing)
        ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so nothing here attaches it to an event; unlike the other report
    ''' handlers it hides the sport catch button.
    ''' </summary>
    Private Sub DockSideReleaseToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        FishBoardFilterPanel.Visible = False
        YearFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = True
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = False
        ' This name selects the dock-side released filter in the filter button handler.
        Globals.CurrentReportName = "Dock Side Released Report"

        Dim ReportManager As New ReportManager(Me)
        ReportManager.writeReport("Dock Side Released Report", "", "", Nothing)
        ReportWebBrowser.Url = New Uri("File:///" + ReportManager.HTMLFileName)
        RefreshAllToolStripButton.Visible = True

    End Sub

#Region "TCP"

    ''' <summary>
    ''' Starts the listener and waits for one client, storing it in tcpClient.
    ''' </summary>
    Private Sub WaitForConnection()

        Try

            ' A start failure is shown to the user, but the method still goes on to wait for a
            ' client.
            tcpListener.Start()

        Catch ex As System.Net.Sockets.SocketException
            Globals.MessageForm.Icon = Drawing.SystemIcons.Error
            Globals.MessageForm.Message = ex.Message()
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
        End Try

        Try

            ' AcceptTcpClient blocks the calling thread until a client connects; any failure is
            ' only logged and tcpClient keeps its previous value.
            tcpClient = tcpListener.AcceptTcpClient()

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try
    End Sub

#End Region

    Private Sub ReportFilterToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFilterToolStripButton.Click

        ' Each report has its own stored filter in Globals; any other report name, such as "Mammal
        ' Report", opens no filter window.
        If Globals.CurrentReportName = "On Water Trip Report" Then
            Dim RecFilterForm As New RecFilterForm(Globals.CurrentReportName, Me, Globals.OnWaterFilterBy)
            RecFilterForm.ShowDialog(Me)
        ElseIf Globals.CurrentReportName = "Dock Side Trip Report" Then
            Dim RecFilterForm As New RecFilterForm(Globals.CurrentReportName, Me, Globals.DockKeptFilterBy)
            RecFilterForm.ShowDialog(Me)
        ElseIf Globals.CurrentReportName = "Dock Side Released Report" Then
            Dim RecFilterForm As New RecFilterForm(Globals.CurrentReportName, Me, Globals.DockReleasedFilterBy)
            RecFilterForm.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Passes the items unchanged to GetFilterBy and returns its filter text.
    ''' </summary>
    Public Function ProcessFilter(ByVal FilterListViewItem As ListViewItem()) As String
        Return GetFilterBy(FilterListViewItem)
    End Function

    ''' <summary>
    ''' Passes the items unchanged to GetMapFilterBy and returns its array of map filter values.
    ''' </summary>
    Public Function ProcessMapFilter(ByVal FilterListViewItem As ListViewItem()) As String()
        Return GetMapFilterBy(FilterListViewItem)
    End Function


End Class
