' Handles the home form's toolbar actions for the tablet sync, location, fish board and sportfish
' catch screens, including exporting chosen clients to a tablet and previewing or printing
' reports. The tablet export builds one SQL client filter from two client picker dialogs and runs
' a data export and then a socket transfer over the shared tcpClient. It then rebuilds the
' listener thread, which LeaveTabletSync tears down when the user moves to another screen. The
' report handlers share CurrentReportName and LastFilter, so the print path chosen depends on
' which report handler ran last. Fish board printing without Excel changes the Internet Explorer
' page setup margins in the registry for the preview and puts them back afterwards.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form


#Region " Toolbar "

    ''' <summary>
    ''' Two client pickers run in turn, one opened with an empty second argument and one with
    ''' "STAFF". Their client IDs are joined into one WHERE clause of OR-ed equality tests. For IDs
    ''' 5 and 7 the clause is "WHERE client_id = '5' OR client_id = '7' ". If both pickers are
    ''' cancelled or return no clients, the clause stays empty and no export runs, but the listener
    ''' is still restarted.
    ''' </summary>
    Private Sub ExportToTabletToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToTabletToolStripButton.Click

        ' Call TabletSyncManager.
        Dim ClientCondition As String = ""
        Dim ClientOpenForm As ClientOpenForm = New ClientOpenForm("SYNCH", "")
        Dim clients As List(Of Client)
        Dim client As Client
        Dim i As Integer
        Dim result As String
        Dim XMLManager As XMLManager
        If ClientOpenForm.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            clients = ClientOpenForm.GetClients()
            client = New Client
            For i = 0 To clients.Count - 1
                client = clients.Item(i)
                If i = 0 Then
                    ' Each single quote in the ID is doubled so the ID stays inside its quoted SQL
                    ' literal.
                    ClientCondition = "WHERE client_id = '" & Replace(CStr(client.ClientID), "'", "''") & "' "
                Else
                    ClientCondition = ClientCondition & "OR client_id = '" & Replace(CStr(client.ClientID), "'", "''") & "' "
                End If
            Next
        End If
        ' The second picker's IDs are added to the clause from the first picker rather than
        ' replacing it.
        ClientOpenForm = New ClientOpenForm("SYNCH", "STAFF")
        If ClientOpenForm.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            clients = ClientOpenForm.GetClients()
            client = New Client
            For i = 0 To clients.Count - 1
                client = clients.Item(i)
                ' The test is on an empty clause rather than on i = 0, so the first ID here opens
                ' the clause only when the first picker added nothing.
                If ClientCondition = "" Then
                    ClientCondition = "WHERE client_id = '" & Replace(CStr(client.ClientID), "'", "''") & "' "
                Else
                    ClientCondition = ClientCondition & "OR client_id = '" & Replace(CStr(client.ClientID), "'", "''") & "' "
                End If
            Next
        End If
        Try

            ' An empty clause means no client was chosen, so both export stages are skipped.
            If ClientCondition <> "" Then

                ' The export works from the rows currently selected in the handheld and tablet
                ' grids of ExportControl, stamped with the current time.
                XMLManager = New XMLManager(ExportControl.ExportHandheldDataGridView.SelectedRows, ExportControl.ExportTabletDataGridView.SelectedRows, "EXPORTTABLET", Now)
                result = XMLManager.DeviceExport(ClientCondition)
                ' DeviceExport reports success as a string, and only the exact text "True" counts
                ' as success. The panel is shown in both cases, with either the success label or
                ' the failure label visible.
                If result = "True" Then
                    SynchSuccessLabel.Visible = True
                    SynchFailureLabel.Visible = False
                    SynchSuccessLabel.Text = "The data export was successful"
                    SynchSuccessPanel.Visible = True
                Else
                    SynchSuccessLabel.Visible = False
                    SynchFailureLabel.Visible = True
                    SynchFailureLabel.Text = "The data could not be exported"
                    SynchSuccessPanel.Visible = True
                End If
                ' The tablet transfer runs whatever the outcome of the data export and sends over
                ' the tcpClient accepted by the listener thread.
                Dim TabletSynchManager As New TabletSynchManager
                result = TabletSynchManager.ExportToTablet(tcpClient)
                If result Then
                    SynchTabletSuccessLabel.Visible = True
                    SynchTabletFailureLabel.Visible = False
                    SynchTabletSuccessLabel.Text = "The data was successfully exported to the tablet"
                    SynchTabletSuccessPanel.Visible = True
                Else
                    SynchTabletSuccessLabel.Visible = False
                    SynchTabletFailureLabel.Visible = True
                    SynchTabletFailureLabel.Text = "The data could not be exported to the tablet"
                    SynchTabletSuccessPanel.Visible = True
                End If
            End If
            ' The listener thread is aborted, the socket and listener are closed, and a fresh
            ' WaitForConnection thread is started. This leaves the form waiting for the next
            ' tablet connection. Any exception in the export or the restart is only logged.
            TabletSyncThread.Abort()
            If Not (tcpClient Is Nothing) Then
                tcpClient.Close()
            End If
            tcpListener.Stop()
            TabletSyncThread = New System.Threading.Thread(AddressOf Me.WaitForConnection)
            TabletSyncThread.Start()
        Catch err As Exception
            LogManager.LogException(err.Message)
        End Try

    End Sub




    ''' <summary>
    ''' Runs on every navigation button or menu item that leaves the tablet screen, so the listener
    ''' thread and its sockets do not stay open in the background.
    ''' </summary>
    Private Sub LeaveTabletSync(ByVal sender As Object, ByVal e As EventArgs) Handles MapsToolStripButton.Click,
    LodgeToolStripMenuItem.Click, GuidesToolStripMenuItem.Click, ClientsToolStripMenuItem.Click, ExportToolStripButton.Click, ReportsToolStripButton.Click
        Try
            ' This event applies to key functions in the menu.
            ' When the users leaves the export to tablet, then stop the connection.
            If Not (TabletSyncThread Is Nothing) Then
                TabletSyncThread.Abort()
                ' The client is closed and cleared only when it is still connected. The listener
                ' object is stopped but kept.
                If Not (tcpClient Is Nothing) AndAlso tcpClient.Connected Then
                    tcpClient.Close()
                    tcpClient = Nothing
                End If
                If Not (tcpListener Is Nothing) Then
                    tcpListener.Stop()
                End If
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The location control is created once and then reused. Each click clears its success panel
    ''' and calls NewLocation(False) before the panel is brought to the front.
    ''' </summary>
    Private Sub LocationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocationsToolStripMenuItem.Click
        If LocationControl Is Nothing Then
            LocationControl = New LocationControl
            LocationControl.Dock = DockStyle.Fill
            LocationPanel.Controls.Add(LocationControl)
            LocationControl.Show()
        End If
        LocationControl.SuccessPanel.Visible = False
        LocationControl.NewLocation(False)
        BringControlToFront(LocationPanel)
        LocationPanel.Visible = True

    End Sub

#End Region

    ''' <summary>
    ''' Switches the toolbar to fish board mode and marks this button as the active report. It then
    ''' writes the report for the latest trip start day, loads it into the browser and fills the
    ''' trip name filter for that year.
    ''' </summary>
    Private Sub FishBoardToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FishBoardToolStripButton.Click
        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False
        FromDateTimePicker.Value = Now
        FromDateTimePicker.Visible = False
        FishBoardFilterPanel.Visible = True
        SubReportToolStrip.Visible = False
        YearFilterPanel.Visible = False
        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False
        ReportFilterToolStripButton.Visible = False
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = False
        FilterByToolStripButton.Visible = True
        ClientNameCombobox.Visible = False
        ClientNameLabel.Visible = False
        BoardTripNameComboBox.Visible = True
        BoardTripNameLabel.Visible = True

        FilterByToolStripButton.Text = "Filter By Start Date"
        TagNumberLabel.Visible = False
        TagNumberCombobox.Visible = False
        SpeciesNameLabel.Visible = False
        SpeciesNameCombobox.Visible = False
        PrivelixFilterPanel.Visible = False

        ReportSaveToolStripButton.Visible = False
        Dim ReportFont As System.Drawing.Font
        Dim BoldFont As System.Drawing.Font
        ' Both fonts come from the handheld trip report button's font. The other report buttons
        ' get the regular font and this button gets bold underline.
        ReportFont = New System.Drawing.Font(HandheldTripReportToolStripButton.Font, FontStyle.Regular)
        BoldFont = New System.Drawing.Font(HandheldTripReportToolStripButton.Font, FontStyle.Underline Or FontStyle.Bold)
        HandheldTripReportToolStripButton.Font = ReportFont

        DockSideKeptToolStripButton.Font = ReportFont
        FishBoardToolStripButton.Font = BoldFont
        GuestReportToolStripButton.Font = ReportFont

        TripWeightToolStripButton.Font = ReportFont
        TripCatchReportToolStripButton.Font = ReportFont
        GuestReportToolStripButton.Font = ReportFont

        Dim Broker As New ClientBroker
        Dim tripnames As List(Of String)
        Dim nameIndex As Integer
        Dim filter As String
        filter = ""

        Dim MaxDateString As String
        Try
            Dim MaxYear As String = Broker.GetMaxStartTrip().Year
            ' Month and day are padded to two digits, so month 3 becomes "03". The result is an
            ' eight digit year-month-day string.
            MaxDateString = MaxYear & Broker.GetMaxStartTrip().Month.ToString.PadLeft(2, "0"c) & Broker.GetMaxStartTrip().Day.ToString.PadLeft(2, "0"c)

            ' This is SQLite syntax: STRFTIME takes the year, month and day of client.start_date
            ' and || joins them into the same eight digit form. Only clients whose start date
            ' falls on the latest trip start day match.
            filter = " WHERE " &
  "LTRIM(STRFTIME('%Y', client.start_date)) || LTRIM(STRFTIME('%m', client.start_date)) || LTRIM(STRFTIME('%d', client.start_date)) = '" & MaxDateString & "'"
            FromDateTimePicker.Value = Broker.GetMaxStartTrip()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' If the latest start date cannot be read, the sentinel "NOFILTER" is passed to the
            ' report writer in place of a WHERE clause.
            filter = "NOFILTER"
        End Try
        CurrentReportName = "Fish Board Report"
        Dim ReportManager As New ReportManager(Me)


        ReportManager.writeFishBoardReport("Fish Board Report", filter, Nothing)


        ' The report is written to an HTML file on disk, and the browser shows it through a file
        ' URI.
        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        RefreshAllToolStripButton.Visible = True

        ' When the latest start year is 1900 or earlier, the combo box offers only "-- All --".
        ' Otherwise it lists that year's trip names, skipping blank ones. Index 0 always selects
        ' "-- All --".
        Dim Year As Integer = Broker.GetMaxStartTrip.Year
        If Year > 1900 Then
            tripnames = Broker.GetTripNames(Year)
            BoardTripNameComboBox.Items.Clear()
            BoardTripNameComboBox.Items.Add("-- All --")
            For nameIndex = 0 To tripnames.Count - 1
                If tripnames.Item(nameIndex).Trim <> "" Then
                    BoardTripNameComboBox.Items.Add(tripnames.Item(nameIndex))
                End If
            Next
            BoardTripNameComboBox.SelectedIndex = 0
        Else
            BoardTripNameComboBox.Items.Clear()
            BoardTripNameComboBox.Items.Add("-- All --")
            BoardTripNameComboBox.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' There are three paths. A fish board report without Excel gets a landscape reminder and a
    ''' browser preview with narrowed margins. With Excel, PrintForm lets the user choose between
    ''' Excel printing (Yes) and the same margin-adjusted preview (No). Every other report gets a
    ''' plain preview.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripButton.Click

        Dim ExcelManager As New ExcelManager
        If CurrentReportName = "Fish Board Report" And ExcelManager.ExcelInstalled = False Then
            MessageForm.Message = "Make sure you change the page orientation to landscape before printing."
            MessageForm.Details = ""
            MessageForm.Icon = System.Drawing.SystemIcons.Information
            MessageForm.ShowDialog(Me)

            ' These 0.75 values are written back only for a margin whose registry value was not
            ' read before an exception stopped the sequence.
            Dim marginBottom As String = 0.75
            Dim marginLeft As String = 0.75
            Dim marginRight As String = 0.75
            Dim marginTop As String = 0.75
            Dim RegKey As Object = Nothing
            Try
                ' The key is opened writable so the margins can be changed and later restored. The
                ' WebBrowser print preview takes its margins from these Internet Explorer page
                ' setup values.
                RegKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup", True)

                If Not RegKey Is Nothing Then
                    ' Each margin is read before it is set to 0.2, so the original can be
                    ' restored. A missing value reads as Nothing, which RestorePageMargin turns
                    ' into a delete.
                    marginBottom = RegKey.GetValue("margin_bottom")
                    RegKey.SetValue("margin_bottom", 0.2)
                    marginTop = RegKey.GetValue("margin_top")
                    RegKey.SetValue("margin_top", 0.2)
                    marginLeft = RegKey.GetValue("margin_left")
                    RegKey.SetValue("margin_left", 0.2)
                    marginRight = RegKey.GetValue("margin_right")
                    RegKey.SetValue("margin_right", 0.2)
                Else
                    ' When the current user has no page setup key, the machine-wide key is tried.
                    ' If that is also missing, the preview uses whatever margins apply and nothing
                    ' is restored.
                    RegKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup", True)
                    If Not RegKey Is Nothing Then
                        marginBottom = RegKey.GetValue("margin_bottom")
                        RegKey.SetValue("margin_bottom", 0.2)
                        marginTop = RegKey.GetValue("margin_top")
                        RegKey.SetValue("margin_top", 0.2)
                        marginLeft = RegKey.GetValue("margin_left")
                        RegKey.SetValue("margin_left", 0.2)
                        marginRight = RegKey.GetValue("margin_right")
                        RegKey.SetValue("margin_right", 0.2)


                    End If
                End If

            Catch err As Exception
                LogManager.LogException(err.Message)
            Finally
                ' Being in Finally, the preview opens even when registry access fails, and always
                ' before the saved margins are written back and the key is closed.
                ReportWebBrowser.ShowPrintPreviewDialog()
                ' Margins are restored only when a key was actually opened.
                If Not RegKey Is Nothing Then
                    RestorePageMargin(RegKey, "margin_bottom", marginBottom)
                    RestorePageMargin(RegKey, "margin_top", marginTop)
                    RestorePageMargin(RegKey, "margin_left", marginLeft)
                    RestorePageMargin(RegKey, "margin_right", marginRight)
                    RegKey.close()
                End If
            End Try

        ElseIf CurrentReportName = "Fish Board Report" Then
            Dim PrintForm As New PrintForm
            Dim Result As DialogResult
            Result = PrintForm.ShowDialog(Me)
            ' Yes sends the report to Excel printing. No falls back to the browser preview. Any
            ' other result does nothing.
            If Result = Windows.Forms.DialogResult.Yes Then
                ' The dialog is never shown. Only the printer name from a new PrinterSettings is
                ' used, which is the default printer.
                Dim PrintDialog As New PrintDialog
                ' Excel printing reuses LastFilter, the filter the last report handler stored, and
                ' writes through a tmp.xls file in the application path. A False return shows an
                ' error message.
                If ExcelManager.PrintFishBoardReport(Me, "Fish Board Report", GetApplicationPath() & "tmp.xls", LastFilter, PrintDialog.PrinterSettings.PrinterName) = False Then
                    MessageForm.Message = "There was an error printing the report."
                    MessageForm.Details = ""
                    MessageForm.Icon = System.Drawing.SystemIcons.Error
                    MessageForm.ShowDialog(Me)

                End If
            ElseIf Result = Windows.Forms.DialogResult.No Then
                ' Same margin save, narrow, preview and restore sequence as the no-Excel path
                ' above.
                Dim marginBottom As String = 0.75
                Dim marginLeft As String = 0.75
                Dim marginRight As String = 0.75
                Dim marginTop As String = 0.75
                Dim RegKey As Object = Nothing
                Try
                    RegKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup", True)

                    If Not RegKey Is Nothing Then
                        marginBottom = RegKey.GetValue("margin_bottom")
                        RegKey.SetValue("margin_bottom", 0.2)
                        marginTop = RegKey.GetValue("margin_top")
                        RegKey.SetValue("margin_top", 0.2)
                        marginLeft = RegKey.GetValue("margin_left")
                        RegKey.SetValue("margin_left", 0.2)
                        marginRight = RegKey.GetValue("margin_right")
                        RegKey.SetValue("margin_right", 0.2)
                    Else
                        RegKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Internet Explorer\PageSetup", True)
                        If Not RegKey Is Nothing Then
                            marginBottom = RegKey.GetValue("margin_bottom")
                            RegKey.SetValue("margin_bottom", 0.2)
                            marginTop = RegKey.GetValue("margin_top")
                            RegKey.SetValue("margin_top", 0.2)
                            marginLeft = RegKey.GetValue("margin_left")
                            RegKey.SetValue("margin_left", 0.2)
                            marginRight = RegKey.GetValue("margin_right")
                            RegKey.SetValue("margin_right", 0.2)


                        End If
                    End If

                Catch err As Exception
                    LogManager.LogException(err.Message)
                Finally
                    ReportWebBrowser.ShowPrintPreviewDialog()
                    If Not RegKey Is Nothing Then
                        RestorePageMargin(RegKey, "margin_bottom", marginBottom)
                        RestorePageMargin(RegKey, "margin_top", marginTop)
                        RestorePageMargin(RegKey, "margin_left", marginLeft)
                        RestorePageMargin(RegKey, "margin_right", marginRight)
                        RegKey.close()
                    End If
                End Try
            End If

        Else
            ' Reports other than the fish board are previewed without changing any margins.
            ReportWebBrowser.ShowPrintPreviewDialog()
        End If


    End Sub

    Private Sub HomePageForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
    End Sub
    Private Sub ZoomInToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomInToolStripButton.Click
        ' The map is refreshed after zooming so the new zoom level is drawn right away.
        WinformsMap1.ZoomIn(20)
        WinformsMap1.Refresh()
    End Sub

    Private Sub ZoomOutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomOutToolStripButton.Click
        WinformsMap1.ZoomOut(20)
        WinformsMap1.Refresh()

    End Sub


    ''' <summary>
    ''' Regenerates the current trip report in "PIECES" mode with the filter saved for that report
    ''' type. Any report name other than "On Water Trip Report" is treated as the dock side report.
    ''' </summary>
    Private Sub ViewStatusToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewStatusToolStripButton.Click
        SaveToolStripButton.Visible = False
        SendToolStripButton.Visible = False
        IsPiecesReport = True
        ApplyFilterSubToolStripButton.Visible = False
        PrintSubToolStripButton.Visible = False
        FishBoardFilterPanel.Visible = False

        YearFilterPanel.Visible = False
        ReportFilterToolStripButton.Visible = True
        PrintToolStripButton.Visible = True
        SportCatchToolStripButton.Visible = True
        RefreshAllToolStripButton.Visible = True
        If CurrentReportName = "On Water Trip Report" Then
            Dim filter As String = ""
            ' ProcessFilter turns the stored OnWaterFilterBy setting into the WHERE text for the
            ' report writer.
            filter = ProcessFilter(OnWaterFilterBy)

            CurrentReportName = "On Water Trip Report"
            Dim ReportManager As New ReportManager(Me)
            ReportManager.writeReport("On Water Trip Report", filter, "PIECES", Nothing)
            ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)


        Else
            Dim filter As String = ""
            filter = ProcessFilter(DockKeptFilterBy)

            CurrentReportName = "Dock Side Trip Report"
            Dim ReportManager As New ReportManager(Me)
            ReportManager.writeReport("Dock Side Trip Report", filter, "PIECES", Nothing)
            ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        End If
    End Sub


    ''' <summary>
    ''' Switches to the sub-report toolbar and writes the sportfish catch report for the current
    ''' year. The source table depends on which trip report was active. The year list is filled to
    ''' match, and the filter is kept in LastFilter.
    ''' </summary>
    Private Sub SportCatchToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SportCatchToolStripButton.Click
        SaveToolStripButton.Visible = True
        SendToolStripButton.Visible = True
        NextPageButton.Visible = False
        PreviousPageButton.Visible = False
        PageNumberLabel.Visible = False
        YearFilterPanel.Visible = True
        FishBoardFilterPanel.Visible = False
        ReportFilterToolStripButton.Visible = False
        RefreshAllToolStripButton.Visible = False
        PrintToolStripButton.Visible = False
        ApplyFilterSubToolStripButton.Visible = True
        PrintSubToolStripButton.Visible = True
        Dim filter As String
        filter = ""
        Try
            If CurrentReportName = "On Water Trip Report" Then
                ' On water reports filter on the year of trip.trip_start_time, and the trip name
                ' filter is hidden.
                filter = " WHERE " &
"LTRIM(STRFTIME('%Y', trip.trip_start_time)) = " & "'" & Now.Year & "'"
                TripNameComboBox.Visible = False
                TripNameLabel.Visible = False
            Else
                ' Dock side reports filter on the year of tablet_trip.trip_date instead.
                filter = " WHERE " &
"LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) = " & "'" & Now.Year & "'"
                ' The trip name filter is shown only when the catch is not grouped by guide or by
                ' lodge.
                If (CatchBy = "By Guide" Or CatchBy = "By Lodge") Then
                    TripNameComboBox.Visible = False
                    TripNameLabel.Visible = False
                Else
                    TripNameComboBox.Visible = True
                    TripNameLabel.Visible = True
                End If
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            filter = "NOFILTER"
        End Try
        Dim ReportManager As New ReportManager(Me)
        CurrentSubReportName = "Sportfish Catch Report"
        ' The HTML file is opened here and the writer is handed to the report method, which writes
        ' into it. The browser then loads the same file.
        Dim reportWriter As StreamWriter = openFile(ReportManager.HTMLFileName)
        ReportManager.writeSportfishCatchReport("Sportfish Catch Report", filter, "", reportWriter, False)
        ReportWebBrowser.Url = New Uri("File:///" & ReportManager.HTMLFileName)

        YearComboBox.Items.Clear()
        Dim Year As Integer = Now.Year
        Dim CurrentYear As Integer
        ' Years run from the current year down to 2005, so index 0 is the current year and matches
        ' the filter just applied.
        For CurrentYear = Now.Year To 2005 Step -1
            YearComboBox.Items.Add(CurrentYear).ToString()
        Next
        YearComboBox.SelectedIndex = 0

        ' Stored so later print and filter actions work on the same year filter.
        LastFilter = filter
    End Sub

    Private Sub PrintSubToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles PrintSubToolStripButton.Click
        ' The sub-report toolbar always prints through the plain browser preview.
        ReportWebBrowser.ShowPrintPreviewDialog()
    End Sub

    ''' <summary>
    ''' Writes one saved margin back to the page setup key. A Nothing value means the margin did not
    ''' exist before, so it is deleted. The False argument stops a missing value from raising an
    ''' error.
    ''' </summary>
    Private Sub RestorePageMargin(ByVal RegKey As Object, ByVal name As String, ByVal value As String)
        ' Each margin is restored in its own Try, so a failure on one is logged and the remaining
        ' margins are still restored.
        Try
            If value Is Nothing Then
                RegKey.DeleteValue(name, False)
            Else
                RegKey.SetValue(name, value)
            End If
        Catch err As Exception
            LogManager.LogException(err.Message)
        End Try
    End Sub

End Class
