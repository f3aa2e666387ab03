' Runs the home form's toolbar: it builds a filter for the report on screen and passes it to
' RefreshReport, refreshes the map, saves the map extent and opens the settings, help and filter
' dialogs. It also synchronises data with a handheld over OpenNETCF RAPI and with a tablet over
' TCP. A handheld synch copies the device database file into the application's Synch folder, runs
' XMLManager steps on it, copies it back and then empties the folder. A handheld import ends by
' running the export path with ShowMessage set to False. A tablet synch spans several events: the
' synch button starts WaitForConnection on its own thread, Timer1 enables the tablet buttons from
' the shared tcpClient, and the tablet import shuts down the client, the listener and the thread.
Imports OpenNETCF.Desktop.Communication.RAPI
Imports ThinkGeo.MapSuite.Core
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Windows
Imports System.Threading

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

#Region "Events"

#Region "Toolbar"

    ''' <summary>
    ''' Doubles each double-quote character so the text can sit inside a double-quoted SQL literal;
    ''' for example Ann "Red" Lee becomes Ann ""Red"" Lee. Each filter below that quotes combo box
    ''' text goes through here, but the numeric ClientID in the Guest Report branch does not.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        Return Replace(value, """", """""")

    End Function

    ''' <summary>
    ''' Builds a filter for the report on screen and passes it to RefreshReport. The filters take
    ''' different forms: Fish Board and Guest Catch produce text that opens with WHERE, while Trip
    ''' Catch, Guest Report and Trip Weight produce text that opens with AND, so RefreshReport
    ''' receives a different kind of clause for each report. In every combo box, index 0 counts as
    ''' no selection.
    ''' </summary>
    Private Sub RefreshAllToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshAllToolStripButton.Click
        Dim sqlCommand As String = ""

        ' Each of these three reports takes its whole clause from ProcessFilter, using the filter
        ' setting kept for that report.
        If CurrentReportName = "On Water Trip Report" Then
            sqlCommand = ProcessFilter(OnWaterFilterBy)
            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Dock Side Trip Report" Then
            sqlCommand = ProcessFilter(DockKeptFilterBy)
            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Dock Side Released Report" Then
            sqlCommand = ProcessFilter(DockReleasedFilterBy)
            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Fish Board Report" Then
            ' Year, month and day are joined with zero padding into a yyyymmdd key; month 3 and
            ' day 5 become 03 and 05, giving eight characters that match the three STRFTIME parts
            ' joined in the query.
            Dim year As String = Me.FromDateTimePicker.Value.Year
            Dim month As String = Me.FromDateTimePicker.Value.Month.ToString.PadLeft(2, "0")
            Dim day As String = Me.FromDateTimePicker.Value.Day.ToString.PadLeft(2, "0")
            Dim startDate As String = year & month & day
            ' An enabled date picker wins over the trip name; the trip filter is used only when
            ' the picker is disabled.
            If Me.FromDateTimePicker.Enabled Then
                sqlCommand = " WHERE LTRIM(STRFTIME('%Y', client.start_date)) || LTRIM(STRFTIME('%m', client.start_date)) || LTRIM(STRFTIME('%d', client.start_date)) = '" & startDate & "'"

            ElseIf BoardTripNameComboBox.SelectedIndex > 0 Then
                sqlCommand = "WHERE client.trip_name = """ & EscapeSqlText(BoardTripNameComboBox.Text) & """"

            Else
                sqlCommand = ""

            End If

            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Trip Catch Report" Then

            ' CatchBy chooses between a single guide filter and up to three stacked trip, tag and
            ' client filters.
            If CatchBy = "By Guide" Then
                If MurphysGuideNameCombobox.SelectedIndex > 0 Then
                    ' The guide name is matched against both the trip table and the fish table, so
                    ' a row passes if either one carries that guide.
                    sqlCommand = " AND (tablet_trip.guide_name = """ & EscapeSqlText((CType(MurphysGuideNameCombobox.SelectedItem, Guide)).GuideName) & """ OR tablet_fish.guide_name = """ & EscapeSqlText((CType(MurphysGuideNameCombobox.SelectedItem, Guide)).GuideName) & """) "
                Else
                    sqlCommand = ""
                End If

            Else
                If ZaldarenTripNameCombobox.SelectedIndex > 0 Then
                    sqlCommand = " AND (client.trip_name = """ & EscapeSqlText(ZaldarenTripNameCombobox.Text) & """) "

                Else
                    sqlCommand = ""

                End If

                ' These conditions are appended, so choosing trip, tag and client yields three AND
                ' clauses in a row; any of them may be absent.
                If ZaldarenTagNumberCombobox.SelectedIndex > 0 Then
                    sqlCommand = sqlCommand & " AND (client.tag_number = """ & EscapeSqlText(ZaldarenTagNumberCombobox.Text) & """) "

                End If

                If ZaldarenClientNameComboBox.SelectedIndex > 0 Then
                    sqlCommand = sqlCommand & " AND (name = """ & EscapeSqlText(ZaldarenClientNameComboBox.Text) & """) "

                End If

            End If

            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Guest Catch Report" Then

            ' The first condition present must open with WHERE and later ones with AND, so each
            ' step checks whether sqlCommand is still empty. For example, with no trip but a tag
            ' and a client chosen, the tag opens with WHERE and the client name follows with AND.
            If ZaldarenTripNameCombobox.SelectedIndex > 0 Then
                sqlCommand = " WHERE (client.trip_name = """ & EscapeSqlText(ZaldarenTripNameCombobox.Text) & """) "

            Else
                sqlCommand = ""

            End If

            If ZaldarenTagNumberCombobox.SelectedIndex > 0 And sqlCommand <> "" Then
                sqlCommand = sqlCommand & " AND (client.tag_number = """ & EscapeSqlText(ZaldarenTagNumberCombobox.Text) & """) "

            ElseIf ZaldarenTagNumberCombobox.SelectedIndex > 0 Then
                sqlCommand = sqlCommand & " WHERE (client.tag_number = """ & EscapeSqlText(ZaldarenTagNumberCombobox.Text) & """) "

            End If

            If ZaldarenClientNameComboBox.SelectedIndex > 0 And sqlCommand <> "" Then
                sqlCommand = sqlCommand & " AND (name = """ & EscapeSqlText(ZaldarenClientNameComboBox.Text) & """) "

            ElseIf ZaldarenClientNameComboBox.SelectedIndex > 0 Then
                sqlCommand = sqlCommand & " WHERE (name = """ & EscapeSqlText(ZaldarenClientNameComboBox.Text) & """) "

            End If

            CurrentSubReportName = ""

        ElseIf CurrentReportName = "Guest Report" Then

            If ClientNameCombobox.SelectedIndex > 0 Then
                ' ClientID is inserted as a bare number without quotes, unlike the text filters.
                sqlCommand = " AND (tablet_fish.client_id = " & (CType(ClientNameCombobox.SelectedItem, Client)).ClientID & ") "

            Else
                sqlCommand = ""

            End If

            ' The same TagNumber value filters client.tag_number when CatchBy is By Client, and
            ' room_number otherwise.
            If TagNumberCombobox.SelectedIndex > 0 AndAlso CatchBy = "By Client" Then
                sqlCommand = sqlCommand & " AND (client.tag_number = """ & EscapeSqlText((CType(TagNumberCombobox.SelectedItem, Client)).TagNumber) & """) "

            ElseIf TagNumberCombobox.SelectedIndex > 0 Then
                sqlCommand = sqlCommand & " AND (room_number = """ & EscapeSqlText((CType(TagNumberCombobox.SelectedItem, Client)).TagNumber) & """) "

            End If

            If SpeciesNameCombobox.SelectedIndex > 0 Then
                sqlCommand = sqlCommand & " AND (tablet_fish.species_name = """ & EscapeSqlText((CType(SpeciesNameCombobox.SelectedItem, Species)).SpeciesName) & """) "

            End If

            CurrentSubReportName = ""

        ElseIf CurrentSubReportName = "Trip Weight Report" Then

            ' Reached only when CurrentReportName matches none of the names above and the
            ' sub-report is Trip Weight Report; the sub-report name is kept here.
            If BoardTripNameComboBox.SelectedIndex > 0 Then
                sqlCommand = " AND (client.trip_name = """ & EscapeSqlText(BoardTripNameComboBox.Text) & """) "

            Else
                sqlCommand = ""

            End If

        End If

        ' An empty string means no filter. Each branch clears the sub-report name before the
        ' refresh, except the Trip Weight branch, which is chosen by it.
        RefreshReport(sqlCommand)

    End Sub

    ''' <summary>
    ''' ProcessMapFilter must return at least three strings; they are passed to RefreshMap by
    ''' position, starting at index 0.
    ''' </summary>
    Private Sub RefreshAllMapToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshAllMapToolStripButton.Click
        Dim mapArray() As String = ProcessMapFilter(MapFilterBy)
        RefreshMap(mapArray(0), mapArray(1), mapArray(2))

    End Sub


    ''' <summary>
    ''' Export and email to head office are handed to ExportControl, which receives the status
    ''' labels, the panel and the progress bar it reports through.
    ''' </summary>
    Private Sub ExportHOToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportHOToolStripButton.Click
        ExportControl.ExportToHeadOffice(ExportSuccessLabel, ExportFailureLabel, ExportSuccessPanel, ExportControlWithPanelSize)

    End Sub

    Private Sub EmailHOToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailHOToolStripButton.Click
        ExportControl.EmailHeadOffice(ProgressBar, ExportSuccessLabel, ExportFailureLabel, ExportSuccessPanel, ExportControlWithPanelSize)

    End Sub

    ''' <summary>
    ''' Both settings dialogs are modal and owned by this form; nothing here reads their result.
    ''' </summary>
    Private Sub EmailSettingsToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailSettingsToolStripMenuItem.Click
        Dim setupForm As New EMailSetupForm("Email Settings")
        setupForm.ShowDialog(Me)

    End Sub

    Private Sub ManageUploadsLocationToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ManageUploadsLocationToolStripMenuItem.Click
        Dim updateFTPForm As New UpdateURLForm("BRAVETRA Upload FTP Settings")
        updateFTPForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Shows the tablet panel or the handheld panel, depending on SelectedDevice.
    ''' </summary>
    Private Sub SynchHandheldToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynchHandheldToolStripButton.Click
        ' With a tablet the desktop waits for it on the Mobile Config address (else the host's
        ' first address), port portNumber, until an export or import is chosen.
        If SelectedDevice = "Tablet" Then
            Me.SynchTabletSuccessPanel.Visible = False
            Me.BringControlToFront(SynchTabletPanel)
            Me.SynchTabletPanel.Visible = True
            ' A new listener and thread are built only when no wait is running, so pressing the
            ' button again while waiting keeps the existing listener and thread. localAddr,
            ' tcpListener and TabletSyncThread are form fields that
            ' ImportFromTabletToolStripButton_Click later stops.
            If TabletSyncThread Is Nothing OrElse Not TabletSyncThread.IsAlive Then
                Dim MobileConfig As MobileConfig = New MobileConfigBroker().GetRecord()
                ' If picks the stored address or the host's address, and Parse throws when the
                ' chosen text is not a valid IP address.
                localAddr = Net.IPAddress.Parse(If(MobileConfig Is Nothing, GetIPAddress(), MobileConfig.IpAddress))
                tcpListener = New Net.Sockets.TcpListener(localAddr, portNumber)
                IPAddressLabel.Text = localAddr.ToString & ":" & portNumber
                TabletSyncThread = New System.Threading.Thread(AddressOf Me.WaitForConnection)
                TabletSyncThread.Start()
            End If
            Exit Sub
        End If
        ' On the handheld path the panel is shown, then the device is connected and the buttons
        ' are set at once.
        Me.SynchSuccessPanel.Visible = False

        Me.BringControlToFront(SynchPanel)
        Me.SynchPanel.Visible = True
        ManageHandheldSynchButtons()

    End Sub

    ''' <summary>
    ''' The handheld branch does nothing. Each tick refreshes the tablet buttons from tcpClient
    ''' whatever device is selected, so the buttons follow a connection made on the listener thread.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If SelectedDevice = "Handheld" Then

        End If

        Me.ManageTabletSynchButtons()

    End Sub

    ''' <summary>
    ''' Creates the RAPI wrapper on first use and keeps it in m_rapi, which handheld import and
    ''' export both reuse. It connects when a device is present and disconnects when none is, then
    ''' enables import and export and swaps the status pictures to match Connected.
    ''' </summary>
    Private Sub ManageHandheldSynchButtons()
        If m_rapi Is Nothing Then
            m_rapi = New ZallaTra.HomePageForm.HandheldRapi

        End If

        If m_rapi Is Nothing Then
            SynchHandheldToolStripButton.Enabled = False
            Exit Sub

        End If

        If m_rapi.DevicePresent Then
            If m_rapi.Connected = False Then
                ' The arguments False and -1 are used in every Connect call in this class.
                m_rapi.Connect(False, -1)

            End If

        Else
            m_rapi.Disconnect()

        End If

        If Not m_rapi Is Nothing AndAlso m_rapi.Connected Then
            ImportFromHandheldToolStripButton.Enabled = True
            ExportToHandheldToolStripButton.Enabled = True
            Me.SynchPictureBoxTrue.Visible = True
            Me.SynchPictureBoxFalse.Visible = False

        Else
            ImportFromHandheldToolStripButton.Enabled = False
            ExportToHandheldToolStripButton.Enabled = False
            Me.SynchPictureBoxTrue.Visible = False
            Me.SynchPictureBoxFalse.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Sets the tablet import and export buttons and status pictures from whether tcpClient exists
    ''' and is connected. Any failure, including one raised while reading tcpClient, is logged, and
    ''' the outer handler leaves the buttons in the disconnected state.
    ''' </summary>
    Private Sub ManageTabletSynchButtons()
        Try
            If Not tcpClient Is Nothing AndAlso tcpClient.Connected Then
                Try
                    ImportFromTabletToolStripButton.Enabled = True
                    ExportToTabletToolStripButton.Enabled = True
                    Me.SynchTabletPictureBoxFalse.Visible = False
                    Me.SynchTabletPictureBoxTrue.Visible = True

                Catch ex As System.Exception
                    LogManager.LogException(ex.Message)

                End Try

            Else
                Try
                    ImportFromTabletToolStripButton.Enabled = False
                    ExportToTabletToolStripButton.Enabled = False
                    Me.SynchTabletPictureBoxFalse.Visible = True
                    Me.SynchTabletPictureBoxTrue.Visible = False

                Catch ex As System.Exception
                    LogManager.LogException(ex.Message)

                End Try

            End If

        Catch ex As System.Exception
            ImportFromTabletToolStripButton.Enabled = False
            ExportToTabletToolStripButton.Enabled = False
            Me.SynchTabletPictureBoxFalse.Visible = True
            Me.SynchTabletPictureBoxTrue.Visible = False
            LogManager.LogException(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Imports handheld data into the desktop in a fixed order: check lodge data, connect, copy the
    ''' device database into the Synch folder, refuse if any handheld trip is still open, confirm a
    ''' lodge mismatch, convert through XMLManager, apply handheld deletes, copy the database back,
    ''' then run ExportToHandheld(False). Each progress step sleeps 100 ms on the UI thread while
    ''' the form is disabled. Finally always re-enables the form and hides the bar.
    ''' </summary>
    Private Sub ImportFromHandheldToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportFromHandheldToolStripButton.Click
        Me.SynchSuccessPanel.Visible = False

        Try
            ' The decision text is prepared here, but the dialog is shown only when LodgeCompare
            ' reports a mismatch.
            Globals.DecisionForm.Message = "The lodge name on the handheld device is different from the lodge name on the desktop application. Select 'Yes' to update the lodge name on the handheld device prior to synching. Select 'No' to cancel (no data will be transferred)."
            Globals.DecisionForm.Icon = System.Drawing.SystemIcons.Information

            Dim importToDevice As Boolean = True
            Dim lodgeRecordBroker As New LodgeBroker
            Dim lodgeList As List(Of Lodge) = lodgeRecordBroker.GetRecords

            ' Import needs at least one lodge record, and the first one must have a non-empty
            ' name.
            If lodgeList.Count > 0 AndAlso lodgeList(0).LodgeName <> "" Then


                If Not m_rapi.Connected Then
                    m_rapi.Connect(False, -1)

                End If

                If m_rapi.Connected Then
                    Me.Enabled = False

                    Me.ProgressBar.Visible = True
                    Me.ProgressBar.BringToFront()
                    Me.ProgressBar.Value = 0
                    Me.ProgressBar.Maximum = 100
                    Me.ProgressBar.Value = 10
                    System.Threading.Thread.Sleep(50 * 2)

                    ' The empty mode string marks this as an import; ExportToHandheld builds the
                    ' same manager with EXPORTHANDHELD.
                    Dim DFOXML As New XMLManager(Me.ExportControl.ExportHandheldDataGridView.SelectedRows, Me.ExportControl.ExportTabletDataGridView.SelectedRows, "", Now)
                    Dim SynchDirectory As String = Globals.GetApplicationPath & "Synch"
                    Me.ProgressBar.Value = 20
                    System.Threading.Thread.Sleep(50 * 2)

                    ' The last argument True lets the copy replace an existing RecELog.sdf in the
                    ' Synch folder.
                    m_rapi.CopyFileFromDevice(SynchDirectory & "\RecELog.sdf", "\Program Files\Trip Reporter\Database\RecELog.sdf", True)
                    Me.ProgressBar.Value = 30
                    System.Threading.Thread.Sleep(50 * 2)

                    ' The handheld trip list is read after the copy above and before any
                    ' conversion.
                    Dim tripRecordBroker As New TripBroker
                    Dim tripList As List(Of Trip) = tripRecordBroker.GetHandheldRecords()
                    Dim readyToSynch As Boolean = True

                    Dim i As Integer
                    For i = 0 To tripList.Count - 1
                        Dim currentTrip As Trip = tripList(i)

                        ' A trip whose end time still equals BlankDate is open. Setting i to the
                        ' last index makes Next step past the end, so the loop stops at the first
                        ' open trip.
                        If currentTrip.TripEndTime = CDate(BlankDate) Then
                            readyToSynch = False
                            i = tripList.Count - 1

                        End If

                    Next

                    If readyToSynch Then
                        ' With a matching lodge, importToDevice stays True and no prompt appears;
                        ' choosing No skips all transfer and the file clean-up.
                        If DFOXML.LodgeCompare = False Then
                            If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                                importToDevice = True
                            Else
                                importToDevice = False
                            End If

                        End If

                        If importToDevice Then
                            Dim result As String
                            ' GenerateXMLFromHandheld signals failure with the string False; any
                            ' other value counts as success.
                            result = DFOXML.GenerateXMLFromHandheld
                            Me.ProgressBar.Value = 40
                            System.Threading.Thread.Sleep(50 * 2)

                            If result = "False" Then
                                Me.ProgressBar.Value = 50
                                System.Threading.Thread.Sleep(50 * 2)
                                Me.ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(50 * 2)
                                Me.ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(50 * 2)
                                Me.ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(50 * 2)
                                Me.ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(50 * 2)
                                Me.ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(50 * 2)

                                Me.SynchSuccessLabel.Visible = False
                                Me.SynchFailureLabel.Visible = True
                                Me.SynchFailureLabel.Text = "The data could not be exported from the handheld device"
                                Me.SynchSuccessPanel.Visible = True

                            Else
                                ' The same String variable now receives the HandheldToDesktop
                                ' outcome, which If converts to Boolean; desktop_export.xml is
                                ' read from the Synch folder.
                                result = DFOXML.HandheldToDesktop(SynchDirectory & "\desktop_export.xml")
                                Me.ProgressBar.Value = 50
                                System.Threading.Thread.Sleep(50 * 2)

                                If result Then
                                    System.Threading.Thread.Sleep(50 * 2)
                                    Me.ProgressBar.Value = 60
                                    System.Threading.Thread.Sleep(50 * 2)

                                    ' Handheld deletes run only after the desktop import
                                    ' succeeded; if they fail, the import still stands and the
                                    ' message notes the delete error.
                                    result = tripRecordBroker.ManageHandheldDeletes()

                                    If result Then
                                        Me.ProgressBar.Value = 70
                                        System.Threading.Thread.Sleep(50 * 2)
                                        Me.ProgressBar.Value = 80
                                        ' The database file, changed by the steps above, is copied
                                        ' back over the device copy.
                                        m_rapi.CopyFileToDevice(SynchDirectory & "\RecELog.sdf", "\Program Files\Trip Reporter\Database\RecELog.sdf", True)
                                        Me.ProgressBar.Value = 90
                                        System.Threading.Thread.Sleep(50 * 2)
                                        Me.ProgressBar.Value = 100
                                        System.Threading.Thread.Sleep(50 * 2)
                                        ' Runs the export path without its own messages, so its
                                        ' outcome is reported as part of this import. It also
                                        ' re-enables the form and hides the bar before returning
                                        ' here.
                                        ExportToHandheld(False)

                                    Else
                                        Me.ProgressBar.Value = 70
                                        System.Threading.Thread.Sleep(50 * 2)

                                        Me.ProgressBar.Value = 80

                                        Me.ProgressBar.Value = 90
                                        System.Threading.Thread.Sleep(50 * 2)
                                        Me.ProgressBar.Value = 100
                                        System.Threading.Thread.Sleep(50 * 2)

                                        Me.SynchSuccessLabel.Visible = True
                                        Me.SynchFailureLabel.Visible = False
                                        Me.SynchSuccessLabel.Text = "The data was successfully imported to the desktop (--- Error Deleting Handheld Data ---)"
                                        Me.SynchSuccessPanel.Visible = True

                                    End If

                                Else
                                    Me.ProgressBar.Value = 60
                                    System.Threading.Thread.Sleep(50 * 2)
                                    Me.ProgressBar.Value = 70
                                    System.Threading.Thread.Sleep(50 * 2)
                                    Me.ProgressBar.Value = 80
                                    System.Threading.Thread.Sleep(50 * 2)
                                    Me.ProgressBar.Value = 90
                                    System.Threading.Thread.Sleep(50 * 2)
                                    Me.ProgressBar.Value = 100
                                    System.Threading.Thread.Sleep(50 * 2)

                                    Me.SynchSuccessLabel.Visible = False
                                    Me.SynchFailureLabel.Visible = True
                                    Me.SynchFailureLabel.Text = "The data could not be imported to the desktop"
                                    Me.SynchSuccessPanel.Visible = True

                                End If

                            End If

                            ' Each file in the Synch folder is deleted after a transfer, whatever
                            ' the outcome, so files from this synch do not carry into the next
                            ' one. This is not reached when the user declines the lodge update.
                            For Each filePath As String In Directory.GetFiles(SynchDirectory)
                                File.Delete(filePath)

                            Next


                        Else
                            ' The user declined, so the bar jumps to 100 with no transfer and no
                            ' message.
                            Me.ProgressBar.Value = 40
                            Me.ProgressBar.Value = 50
                            Me.ProgressBar.Value = 60
                            Me.ProgressBar.Value = 70
                            Me.ProgressBar.Value = 80
                            Me.ProgressBar.Value = 90
                            Me.ProgressBar.Value = 100
                            System.Threading.Thread.Sleep(50 * 2)

                        End If

                    Else
                        ' An open trip blocks the import; the bar runs to 100 before the failure
                        ' message appears.
                        Me.ProgressBar.Value = 40
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 50
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 60
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 70
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 80
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 90
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.ProgressBar.Value = 100
                        System.Threading.Thread.Sleep(50 * 2)

                        Me.SynchSuccessLabel.Visible = False
                        Me.SynchFailureLabel.Visible = True
                        Me.SynchFailureLabel.Text = "You must end the current trip on the handheld before you can import"
                        Me.SynchSuccessPanel.Visible = True

                    End If

                Else
                    Globals.MessageForm.Message = "The device is not connected"
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                    Globals.MessageForm.ShowDialog(Me)

                End If

                ' The bar and form are restored here on the normal path as well as in Finally.
                ProgressBar.Visible = False
                Me.Enabled = True

            Else
                Globals.MessageForm.Message = "Lodge information is required before you can import from a handheld device"
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                Globals.MessageForm.ShowDialog(Me)

            End If

        Catch ex As System.Exception
            ' Any exception during the import shows a retry message and is logged; the Synch
            ' folder is not emptied on this path.
            ProgressBar.Value = 90
            System.Threading.Thread.Sleep(50 * 2)

            ProgressBar.Value = 100
            System.Threading.Thread.Sleep(50 * 2)

            Me.SynchSuccessLabel.Visible = False
            Me.SynchFailureLabel.Visible = True
            Me.SynchFailureLabel.Text = "The data could not be imported to the desktop. Please try again"
            Me.SynchSuccessPanel.Visible = True
            LogManager.LogException(ex.Message)

        Finally
            Me.Enabled = True
            ProgressBar.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Export needs lodge data with a name, the same check as import, before calling
    ''' ExportToHandheld with messages on.
    ''' </summary>
    Private Sub ExportToHandheldToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToHandheldToolStripButton.Click
        Me.SynchSuccessPanel.Visible = False

        Dim lodgeRecordBroker As New LodgeBroker
        Dim lodgeList As List(Of Lodge) = lodgeRecordBroker.GetRecords

        If lodgeList.Count > 0 AndAlso lodgeList(0).LodgeName <> "" Then
            ExportToHandheld()

        Else
            Globals.MessageForm.Message = "Lodge information is required before you can export to a handheld device"
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
            Globals.MessageForm.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' Writes desktop data to the handheld: copy the device database into the Synch folder
    ''' (creating the folder if missing), run DeviceExport and ProcessHandheldXMLData, copy the file
    ''' back, then empty the folder. ShowMessage False means the caller is the handheld import, so
    ''' each outcome is reported as an import success, with a note when updating the handheld
    ''' failed, instead of an export message.
    ''' </summary>
    Private Sub ExportToHandheld(Optional ByVal ShowMessage As Boolean = True)
        Try
            If Not m_rapi.Connected Then
                m_rapi.Connect(False, -1)

            End If

            If m_rapi.Connected Then
                Me.Enabled = False

                Me.ProgressBar.Visible = True
                Me.ProgressBar.BringToFront()
                Me.ProgressBar.Value = 10
                System.Threading.Thread.Sleep(50 * 2)
                Dim DFOXML As New XMLManager(Me.ExportControl.ExportHandheldDataGridView.SelectedRows, Me.ExportControl.ExportTabletDataGridView.SelectedRows, "EXPORTHANDHELD", Now)

                Dim SynchDirectory As String = Globals.GetApplicationPath & "Synch"
                ' A failure to create the folder is only logged; the copy below then fails and is
                ' caught by the outer handler.
                If Not IO.Directory.Exists(SynchDirectory) Then
                    Try
                        IO.Directory.CreateDirectory(SynchDirectory)

                    Catch ex As System.Exception
                        LogManager.LogException(ex.Message)

                    End Try

                End If

                Me.ProgressBar.Value = 20
                System.Threading.Thread.Sleep(50 * 2)

                m_rapi.CopyFileFromDevice(SynchDirectory & "\RecELog.sdf", "\Program Files\Trip Reporter\Database\RecELog.sdf", True)

                Me.ProgressBar.Value = 30
                System.Threading.Thread.Sleep(50 * 2)
                Dim result As String
                ' DeviceExport returns the string False on failure; on that path no XML processing
                ' and no copy back take place.
                result = DFOXML.DeviceExport("")

                Me.ProgressBar.Value = 40
                System.Threading.Thread.Sleep(50 * 2)

                If result = "False" Then
                    Me.ProgressBar.Value = 50
                    System.Threading.Thread.Sleep(50 * 2)
                    Me.ProgressBar.Value = 60
                    System.Threading.Thread.Sleep(50 * 2)
                    Me.ProgressBar.Value = 70
                    System.Threading.Thread.Sleep(50 * 2)
                    Me.ProgressBar.Value = 80
                    System.Threading.Thread.Sleep(50 * 2)
                    Me.ProgressBar.Value = 90
                    System.Threading.Thread.Sleep(50 * 2)
                    Me.ProgressBar.Value = 100
                    System.Threading.Thread.Sleep(50 * 2)

                    If ShowMessage Then
                        Me.SynchSuccessLabel.Visible = False
                        Me.SynchFailureLabel.Visible = True
                        Me.SynchFailureLabel.Text = "The data could not be exported from the desktop"
                        Me.SynchSuccessPanel.Visible = True

                    Else
                        Me.SynchSuccessLabel.Visible = True
                        Me.SynchFailureLabel.Visible = False
                        Me.SynchSuccessLabel.Text = "The data was successfully imported to the desktop (--- Error Updating Handheld Data ---)"
                        Me.SynchSuccessPanel.Visible = True

                    End If

                Else
                    ' Processes desktop_export.xml in the Synch folder; the database is copied
                    ' back to the device only on success.
                    result = DFOXML.ProcessHandheldXMLData(SynchDirectory & "\desktop_export.xml")
                    Me.ProgressBar.Value = 50
                    System.Threading.Thread.Sleep(50 * 2)

                    If result Then
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 60
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 70
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 80
                        m_rapi.CopyFileToDevice(SynchDirectory & "\RecELog.sdf", "\Program Files\Trip Reporter\Database\RecELog.sdf", True)
                        Me.ProgressBar.Value = 90
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 100
                        System.Threading.Thread.Sleep(50 * 2)

                        If ShowMessage Then
                            Me.SynchSuccessLabel.Visible = True
                            Me.SynchFailureLabel.Visible = False
                            Me.SynchSuccessLabel.Text = "The data was successfully exported to the handheld device"
                            Me.SynchSuccessPanel.Visible = True
                        Else
                            Me.SynchSuccessLabel.Visible = True
                            Me.SynchFailureLabel.Visible = False
                            Me.SynchSuccessLabel.Text = "The data was successfully imported to the desktop"
                            Me.SynchSuccessPanel.Visible = True

                        End If

                    Else
                        Me.ProgressBar.Value = 60
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 70
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 80
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 90
                        System.Threading.Thread.Sleep(50 * 2)
                        Me.ProgressBar.Value = 100
                        System.Threading.Thread.Sleep(50 * 2)

                        If ShowMessage Then
                            Me.SynchSuccessLabel.Visible = False
                            Me.SynchFailureLabel.Visible = True
                            Me.SynchFailureLabel.Text = "The data could not be exported to the handheld device"
                            Me.SynchSuccessPanel.Visible = True
                        Else
                            Me.SynchSuccessLabel.Visible = True
                            Me.SynchFailureLabel.Visible = False
                            Me.SynchSuccessLabel.Text = "The data was successfully imported to the desktop (--- Error Updating Handheld Data ---)"
                            Me.SynchSuccessPanel.Visible = True

                        End If

                    End If

                End If

                ' Runs for both outcomes while connected and leaves the Synch folder empty.
                For Each filePath As String In Directory.GetFiles(SynchDirectory)
                    File.Delete(filePath)

                Next

            Else
                ' When called from the import, a lost connection still reports the import as
                ' successful, with the handheld update error.
                If ShowMessage Then
                    Globals.MessageForm.Message = "The device is not connected"
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                    Globals.MessageForm.ShowDialog(Me)

                Else
                    Me.SynchSuccessLabel.Visible = True
                    Me.SynchFailureLabel.Visible = False
                    Me.SynchSuccessLabel.Text = "The data was successfully imported to the desktop (--- Error Updating Handheld Data ---)"
                    Me.SynchSuccessPanel.Visible = True

                End If

            End If

            ProgressBar.Visible = False
            Me.Enabled = True

        Catch ex As System.Exception
            ' The exception message always uses export wording, even when ShowMessage is False.
            ProgressBar.Value = 90
            System.Threading.Thread.Sleep(50 * 2)
            ProgressBar.Value = 100
            System.Threading.Thread.Sleep(50 * 2)

            Me.SynchSuccessLabel.Visible = False
            Me.SynchFailureLabel.Visible = True
            Me.SynchFailureLabel.Text = "The data could not be exported to the handheld device. Please try again"
            Me.SynchSuccessPanel.Visible = True
            LogManager.LogException(ex.Message)

        Finally
            Me.Enabled = True
            ProgressBar.Visible = False

        End Try

    End Sub

    ''' <summary>
    ''' Saves the map's current extent as the default view. The upper-left and lower-right
    ''' coordinates are stored as strings; the first save inserts a record, and later saves update
    ''' it with 1 as the last argument.
    ''' </summary>
    Private Sub ZoomExtentsToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomExtentsToolStripButton.Click
        Dim currentExtent As RectangleShape = WinformsMap1.CurrentExtent
        Dim mapRecordBroker As New MapBroker
        Dim result As Boolean = False

        If mapRecordBroker.GetRecordCount = 0 Then
            result = mapRecordBroker.InsertRecord(CStr(currentExtent.UpperLeftPoint.X), CStr(currentExtent.UpperLeftPoint.Y), CStr(currentExtent.LowerRightPoint.X), CStr(currentExtent.LowerRightPoint.Y))

        Else
            result = mapRecordBroker.UpdateRecord(CStr(currentExtent.UpperLeftPoint.X), CStr(currentExtent.UpperLeftPoint.Y), CStr(currentExtent.LowerRightPoint.X), CStr(currentExtent.LowerRightPoint.Y), 1)

        End If

        If result Then
            Me.MapSuccessLabel.Visible = True
            Me.MapFailureLabel.Visible = False
            Me.MapSuccessLabel.Text = "The zoom extents were saved successfully"
            Me.MapSuccessPanel.Visible = True

        Else
            Me.MapSuccessLabel.Visible = False
            Me.MapFailureLabel.Visible = True
            Me.MapFailureLabel.Text = "Error saving the zoom extents"
            Me.MapSuccessPanel.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Creates the file, or truncates an existing one, for writing, with read sharing so other
    ''' readers can open it while it is being written. The caller owns the returned StreamWriter,
    ''' and closing it also closes the FileStream.
    ''' </summary>
    Private Function openFile(ByVal ReportFileName As String) As System.IO.StreamWriter
        'Function to open a file stream for output 
        Dim fs As System.IO.FileStream

        'open a text stream for writing 
        fs = New System.IO.FileStream(ReportFileName, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite, IO.FileShare.Read)
        Return New System.IO.StreamWriter(fs)

    End Function

    Private Sub HelpToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        Dim helpDialog As New HelpForm()
        helpDialog.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Passes this form and the current map filter setting to the filter dialog, which is modal.
    ''' </summary>
    Private Sub MapFilterToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapFilterToolStripButton.Click
        Dim filterForm As New RecFilterForm("Manage Map Filters", Me, MapFilterBy)
        filterForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Completes a tablet synch on the connection accepted by the listener thread: it receives the
    ''' data, imports the XML, and tells the tablet the result only when the receive succeeded.
    ''' Afterwards the thread is aborted and the client and listener are shut down in every case, so
    ''' the next synch button click starts a fresh listener and the timer shows the tablet buttons
    ''' as disconnected.
    ''' </summary>
    Private Sub ImportFromTabletToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportFromTabletToolStripButton.Click
        Dim result As Boolean
        Dim synchManager As New TabletSynchManager

        result = synchManager.ImportFromTablet(tcpClient)

        If result Then
            result = ImportXMLFromTablet()

            If result Then
                synchManager.SendSuccessful(tcpClient)

                Me.SynchTabletSuccessLabel.Visible = True
                Me.SynchTabletFailureLabel.Visible = False
                Me.SynchTabletSuccessLabel.Text = "The data was successfully imported to the desktop"
                Me.SynchTabletSuccessPanel.Visible = True

            Else
                synchManager.SendFail(tcpClient)
                Me.SynchTabletSuccessLabel.Visible = False
                Me.SynchTabletFailureLabel.Visible = True
                Me.SynchTabletFailureLabel.Text = "There was an error importing the xml"
                Me.SynchTabletSuccessPanel.Visible = True

            End If

        Else
            Me.SynchTabletSuccessLabel.Visible = False
            Me.SynchTabletFailureLabel.Visible = True
            Me.SynchTabletFailureLabel.Text = "The data could not be imported to the desktop"
            Me.SynchTabletSuccessPanel.Visible = True

        End If

        TabletSyncThread.Abort()
        If tcpClient IsNot Nothing Then tcpClient.Close()
        tcpListener.Stop()

    End Sub

#End Region

#End Region

End Class
