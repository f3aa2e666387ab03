''' <summary>
''' Lists handheld and tablet trips in two grids and sends chosen trips out in four ways: a
''' spreadsheet report, an XML file that is emailed or uploaded, or a CREST export. SetupControl
''' shows the grid for the current SelectedDevice and clears the other grid's selection.
''' RefreshGrids binds the handheld grid to TripBroker data and calls PopulateTabletTrip to build
''' the tablet rows by hand. Each send action hands both grids' SelectedRows, or the IDs of ticked
''' rows for CREST, to a builder class and shows the outcome in labels and a panel that the caller
''' passes in. The XML email, upload and CREST paths have brokers mark trips as uploaded after a
''' success and then reload the grids through RefreshGrids.
''' </summary>
Public Class ExportControl
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Ticking selects every handheld row and unticking clears the selection. The send actions read
    ''' SelectedRows, so this box decides what they include. RefreshGrids unticks the box, which
    ''' raises this handler when the box was ticked and clears the selection.
    ''' </summary>
    Private Sub SelectAllHandheldCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles SelectAllHandheldCheckBox.CheckedChanged
        If SelectAllHandheldCheckBox.Checked = True Then
            ExportHandheldDataGridView.SelectAll()
        Else
            ExportHandheldDataGridView.ClearSelection()
        End If

    End Sub
    ''' <summary>
    ''' Tablet counterpart of the handheld select-all box: ticking selects all tablet rows and
    ''' unticking clears them. It is unticked the same way at the end of RefreshGrids.
    ''' </summary>
    Private Sub SelectAllTabletCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles SelectAllTabletCheckBox.CheckedChanged
        If SelectAllTabletCheckBox.Checked = True Then
            ExportTabletDataGridView.SelectAll()
        Else
            ExportTabletDataGridView.ClearSelection()
        End If
    End Sub
    ''' <summary>
    ''' Shows only the grid for the current SelectedDevice. "Tablet" shows the tablet grid and
    ''' panel, and any other value shows the handheld ones. The hidden grid's selected rows are
    ''' deselected because the email and upload actions pass both grids' SelectedRows on, and hidden
    ''' rows would otherwise be included.
    ''' </summary>
    Public Sub SetupControl()
        If SelectedDevice = "Tablet" Then
            ExportHandheldSplitPanel.Visible = False
            ExportHandheldDataGridView.Visible = False
            ExportTabletSplitPanel.Visible = True
            ExportTabletDataGridView.Visible = True
            ' Remove then Add moves the tablet grid and its panel out of Panel2 and into Panel1 of
            ' the split container. There they take the place of the hidden handheld controls. The
            ' other branch only changes visibility and leaves them where they are.
            ExportSplitContainer.Panel2.Controls.Remove(ExportTabletDataGridView)
            ExportSplitContainer.Panel1.Controls.Add(ExportTabletDataGridView)
            ExportSplitContainer.Panel2.Controls.Remove(ExportTabletSplitPanel)
            ExportSplitContainer.Panel1.Controls.Add(ExportTabletSplitPanel)
            ' Deselects every handheld row so a send started while the tablet grid is showing
            ' cannot carry rows the user no longer sees.
            For Each Row As DataGridViewRow In ExportHandheldDataGridView.SelectedRows
                Row.Selected = False
            Next
        Else
            ExportHandheldSplitPanel.Visible = True
            ExportHandheldDataGridView.Visible = True
            ExportTabletSplitPanel.Visible = False
            ExportTabletDataGridView.Visible = False
            ' Same clean-up for the tablet grid when the handheld grid is showing.
            For Each Row As DataGridViewRow In ExportTabletDataGridView.SelectedRows
                Row.Selected = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills the tablet grid one row per TabletTrip from the broker, with cells for the lodge name,
    ''' the short date and the Uploaded flag as text. The trip object is kept in each row's Tag, and
    ''' GetTabletCRESTExportTripIDs reads the trip ID back from that Tag, so the Tag must stay set.
    ''' An empty broker list leaves the grid empty.
    ''' </summary>
    Public Sub PopulateTabletTrip()
        Dim Broker As TabletTripBroker = New TabletTripBroker
        Dim FoundTripObjects As List(Of TabletTrip) = Broker.GetRecords
        Dim DisplayRow As DataGridViewRow

        ' Clearing first makes repeated calls replace the rows instead of appending a second copy
        ' of every trip.
        ExportTabletDataGridView.Rows.Clear()

        DisplayRow = Nothing

        For TripRowCount = 0 To FoundTripObjects.Count - 1
            ExportTabletDataGridView.Rows.Add()
            DisplayRow = ExportTabletDataGridView.Rows(ExportTabletDataGridView.RowCount - 1)

            Dim Trip As TabletTrip = FoundTripObjects(TripRowCount)

            ' The whole trip goes into the Tag. The ID-collecting method uses this object because
            ' the tablet grid has no bound data source to index into.
            DisplayRow.Tag = FoundTripObjects(TripRowCount)
            DisplayRow.Cells(0).Value = Trip.LodgeName
            DisplayRow.Cells(1).Value = Trip.TripDate.ToShortDateString
            ' Cell 2 holds the Uploaded flag as the text "True" or "False".
            ' GetTabletCRESTExportTripIDs tests this same cell against True to pick trips for
            ' CREST.
            DisplayRow.Cells(2).Value = Trip.Uploaded.ToString

            'Change the color style according to the cell value
            If Trip.Uploaded = False Then
                ' Trips not yet uploaded get a pale green background, and the same colour when
                ' selected, so they stay marked whether or not the row is highlighted. Uploaded
                ' trips keep the grid's default style.
                DisplayRow.DefaultCellStyle.BackColor = Color.FromArgb(227, 252, 229)
                DisplayRow.DefaultCellStyle.SelectionBackColor = Color.FromArgb(227, 252, 229)
                DisplayRow.DefaultCellStyle.ForeColor = Color.Black
                DisplayRow.DefaultCellStyle.SelectionForeColor = Color.Black
            End If

            ' New rows start unselected, so a send only sees rows the user picks afterwards.
            DisplayRow.Selected = False

            Trip = Nothing
        Next

        ' The grid is disabled around Me.Refresh and enabled again afterwards, so the control is
        ' redrawn with the new rows and colours before the user can act on the grid.
        ExportTabletDataGridView.Enabled = False
        Me.Refresh()
        ExportTabletDataGridView.Enabled = True
    End Sub
    ''' <summary>
    ''' Reloads both grids while driving the progress bar passed in, then unticks both select-all
    ''' boxes. Any exception is logged and swallowed. Finally re-enables the control and hides the
    ''' bar, so a failure does not leave the control disabled. The send actions call this after they
    ''' finish, so this method's own Finally is what re-enables the control on their paths.
    ''' </summary>
    Public Sub RefreshGrids(ProgressBar As System.Windows.Forms.ProgressBar)
        Try
            ' Refresh runs before the control is disabled, so pending paints are drawn before the
            ' long work starts on the UI thread.
            Me.Refresh()
            ProgressBar.Visible = True
            ProgressBar.Value = 0
            ProgressBar.BringToFront()
            ' Value is set to 0 before Maximum. Both are inside the bar's default range, so
            ' neither assignment is out of bounds.
            ProgressBar.Maximum = 100
            Me.Enabled = False
            Dim Broker As TripBroker = New TripBroker
            Dim FoundTripObjects As List(Of Trip) = Broker.GetExportRecords

            ExportHandheldDataGridView.DataSource = FoundTripObjects

            ' A freshly bound grid can mark a row as selected. The first selected row in each grid
            ' is deselected so a send does not pick it up unasked.
            If ExportHandheldDataGridView.SelectedRows.Count > 0 Then
                ExportHandheldDataGridView.SelectedRows.Item(0).Selected = False
            End If
            If ExportTabletDataGridView.SelectedRows.Count > 0 Then
                ExportTabletDataGridView.SelectedRows.Item(0).Selected = False
            End If

            ' Value counts rows from 1, and the bar shows Value divided by the row total of both
            ' grids, times 100. With 2 handheld rows and 1 tablet row, the first row gives
            ' 1/3*100, about 33.3, which is stored as 33, and the second gives 67. The tablet
            ' count is the one from before PopulateTabletTrip reloads that grid.
            Dim Value As Integer = 1
            For I = 0 To ExportHandheldDataGridView.Rows.Count - 1
                ' Cell 3 holds Uploaded. Rows reading "False" get the pale green style and have
                ' that cell made editable, so the user can change it.
                ' GetHandheldCRESTExportTripIDs later collects the rows whose cell 3 reads True.
                If ExportHandheldDataGridView.Rows(I).Cells(3).Value = "False" Then
                    ExportHandheldDataGridView.Rows(I).DefaultCellStyle.BackColor = Color.FromArgb(227, 252, 229)
                    ExportHandheldDataGridView.Rows(I).DefaultCellStyle.SelectionBackColor = Color.FromArgb(227, 252, 229)
                    ExportHandheldDataGridView.Rows(I).DefaultCellStyle.ForeColor = Color.Black
                    ExportHandheldDataGridView.Rows(I).DefaultCellStyle.SelectionForeColor = Color.Black
                    ExportHandheldDataGridView.Rows(I).Cells(3).ReadOnly = False 'Allow edits.
                End If

                ' Each row waits 100 ms on the UI thread, so a 50-row grid adds about five seconds
                ' before the tablet grid loads.
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = (Value / (ExportHandheldDataGridView.Rows.Count + ExportTabletDataGridView.Rows.Count)) * 100

                Value += 1
            Next

            ' The tablet grid is rebuilt only after the handheld loop has finished.
            PopulateTabletTrip()

            ' When the loop left the bar at 0, for example with an empty handheld grid, the bar is
            ' stepped from 10 to 100 in 100 ms steps. That takes about one second, so the user
            ' still sees the bar run.
            If ProgressBar.Value = 0 Then
                ProgressBar.Value = 10
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 20
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 30
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 40
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 50
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 60
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 70
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 80
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 90
                System.Threading.Thread.Sleep(100)
                ProgressBar.Value = 100
            End If

            System.Threading.Thread.Sleep(100)

            ' Unticking raises the CheckedChanged handlers when a box was ticked, and those
            ' handlers clear the grid's selection.
            SelectAllHandheldCheckBox.Checked = False
            SelectAllTabletCheckBox.Checked = False

            ProgressBar.Visible = False
            Me.Enabled = True
        Catch ex As Exception
            ' Only the message text is logged. The caller gets no sign that the refresh failed.
            LogManager.LogException(ex.Message)
        Finally
            Me.Enabled = True
            ProgressBar.Visible = False
        End Try
    End Sub
    Public Function GetHandheldCRESTExportTripIDs() As List(Of Integer)
        Dim SelectedTripIDs As New List(Of Integer)

        ' EndEdit commits a checkbox the user is still editing, so a tick made just before the
        ' export click is counted.
        ExportHandheldDataGridView.EndEdit()
        For RowCount = 0 To ExportHandheldDataGridView.RowCount - 1
            If ExportHandheldDataGridView.Rows(RowCount).Cells(3).Value = True Then
                SelectedTripIDs.Add(DirectCast(ExportHandheldDataGridView.DataSource, List(Of Trip)).Item(RowCount).TripID)
            End If
        Next

        Return SelectedTripIDs
    End Function
    ''' <summary>
    ''' Returns the TripIDs of tablet rows whose cell 2 reads True. Each ID is taken from the
    ''' TabletTrip that PopulateTabletTrip stored in the row's Tag. An empty grid returns an empty
    ''' list.
    ''' </summary>
    Public Function GetTabletCRESTExportTripIDs() As List(Of Integer)
        Dim SelectedTripIDs As New List(Of Integer)

        For RowCount = 0 To ExportTabletDataGridView.RowCount - 1
            If ExportTabletDataGridView.Rows(RowCount).Cells(2).Value = True Then
                SelectedTripIDs.Add(CType(ExportTabletDataGridView.Rows(RowCount).Tag, TabletTrip).TripID)
            End If
        Next
        Return SelectedTripIDs
    End Function
    ''' <summary>
    ''' Builds a spreadsheet report from the selected rows of both grids and emails it to the
    ''' configured head office address. It stops with a message when no address is set or nothing is
    ''' selected, and it asks for confirmation before doing anything. Mail goes out over SMTP
    ''' through Communicate unless EmailManager is chosen, and only the SMTP path sets a success
    ''' text. Trips are not marked as uploaded here, and the grids are not reloaded.
    ''' </summary>
    Public Sub EmailHeadOffice(ProgressBar As CustomProgressBar, ExportSuccessLabel As System.Windows.Forms.Label, ExportFailureLabel As System.Windows.Forms.Label, ExportSuccessPanel As System.Windows.Forms.Panel, ExportControlWithPanelSize As Integer)
        Try
            Dim Config As Config
            Dim ConfigBroker As ConfigBroker = New ConfigBroker
            Config = ConfigBroker.GetRecord
            ' A blank or whitespace-only head office address sends the user to the email settings
            ' instead.
            If Config.HeadOfficeEmail.Trim <> "" Then
                ' A selection in either grid is enough, and the selected rows of both grids are
                ' passed to ExcelManager.
                If ExportHandheldDataGridView.SelectedRows.Count = 0 And ExportTabletDataGridView.SelectedRows.Count = 0 Then
                    MessageForm.Message = "Please select the trips that you want to report on"
                    MessageForm.Details = ""
                    MessageForm.Icon = System.Drawing.SystemIcons.Information
                    MessageForm.ShowDialog(Me)
                    Exit Sub
                Else
                    DecisionForm.Message = "Are you sure you want to email the trip report?"
                    DecisionForm.Icon = System.Drawing.SystemIcons.Question
                    If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
                        ' Centres the bar, taking its size as 205 by 23. For a 605 by 403 control
                        ' the bar lands at (200, 190).
                        ProgressBar.Location = New Point(CInt((Me.Width - 205) / 2), CInt((Me.Height - 23) / 2))
                        Me.Enabled = False
                        ProgressBar.Visible = True
                        ProgressBar.BringToFront()
                        ProgressBar.Value = 10

                        ' One timestamp feeds both ExcelManager and the attachment name below, so
                        ' a clock tick between steps does not change the name.
                        Dim DateTime As System.DateTime = Now

                        Dim LodgeBroker As LodgeBroker = New LodgeBroker
                        ' Lodges.Item(0) names the file and the message text. An empty lodge list
                        ' throws there, and the Catch reports the failure.
                        Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
                        Dim ExportDirectory As String = GetApplicationPath() & "Exports"
                        ' Every file in Exports is deleted first, so the one attachment below is
                        ' the only file there. GetFiles throws if the directory is missing; the
                        ' Catch logs that and shows the failure label.
                        For Each File As String In IO.Directory.GetFiles(ExportDirectory)
                            IO.File.Delete(File)
                        Next
                        ' Both grids' SelectedRows are handed over as they stand, with the mode
                        ' string "EMAILDFO".
                        Dim ExcelManager As ExcelManager = New ExcelManager(ExportHandheldDataGridView.SelectedRows, ExportTabletDataGridView.SelectedRows, "EMAILDFO", DateTime)
                        ProgressBar.Value = 20

                        ' CreateFile returns text, and the comparison with False below converts it
                        ' to a Boolean. Text other than "True" or "False" throws there, and the
                        ' Catch shows the failure.
                        Dim CreatedFile As String = ExcelManager.CreateFile(Me)
                        ProgressBar.Value = 30
                        ProgressBar.Value = 40
                        ProgressBar.Value = 50

                        ' On failure the bar runs to 100 over about half a second, is hidden, and
                        ' an error dialog replaces the result panel.
                        If CreatedFile = False Then
                            ProgressBar.Value = 60
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 70
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 80
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 90
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 100
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Visible = False

                            MessageForm.Message = "The report could not be created"
                            MessageForm.Details = ""
                            MessageForm.Icon = System.Drawing.SystemIcons.Error
                            MessageForm.ShowDialog(Me)
                        Else
                            Dim Message As New Message
                            Dim Communicate As New Communicate

                            Message.Subject = "BRAVETRA Rec ELog Report"

                            ' Each address field calls ConfigBroker.GetRecord again instead of
                            ' reusing Config.
                            Message.MessageToEMailAddress = ConfigBroker.GetRecord.HeadOfficeEmail
                            Message.MessageFrom = ConfigBroker.GetRecord.ExportFrom
                            Message.MessageFromEMailAddress = ConfigBroker.GetRecord.ExportEmail

                            Dim MessageText As String = ""
                            ' The attachment is the Exports folder plus "ZallaTra-", the first
                            ' lodge's name and the date as full month name, day and year in
                            ' parentheses, with the .xls extension. Slashes and backslashes become
                            ' spaces only inside the file name, not the folder path. A lodge named
                            ' A/B therefore gives a name that begins "ZallaTra-A B (".
                            Message.Attachments.Add(ExportDirectory & "\" & ("ZallaTra-" & Lodges.Item(0).LodgeName & " (" & MonthName(DateTime.Month) & " " & DateTime.Day & " " & DateTime.Year & ")" & ".xls").Replace("/", " ").Replace("\", " "))

                            MessageText = Lodges.Item(0).LodgeName

                            Message.Message = "The attached document contains report information from " & MessageText & "."

                            If Config Is Nothing Then
                                Config = ConfigBroker.GetRecord()
                            End If

                            Dim MailSent As Boolean = False

                            Dim EmailManager As EmailManager = New EmailManager
                            Dim SuccessMessage As String = ""
                            ' SMTP is used when Thunderbird is off and Outlook is either not
                            ' installed or not chosen. All other cases go to
                            ' EmailManager.CreateEmail. For example, UseOutlook on with Outlook
                            ' missing and Thunderbird off still sends by SMTP.
                            If (EmailManager.OutlookInstalled = False Or Config.UseOutlook = False) AndAlso Config.UseThunderbird = False Then
                                ' Config supplies the server, SSL flag, credentials and port.
                                ' MailSent is whatever Communicate reports.
                                MailSent = Communicate.SendMessage(Config.SMTP, Message, Config.OutboundSSL, Config.Username, Config.Password, Config.OutboundPort)
                                If MailSent = True Then
                                    SuccessMessage = "The report was sent successfully"
                                End If
                            Else
                                ' No success text is set on this path. A True result therefore
                                ' hides the failure label and opens the panel without filling the
                                ' success label.
                                MailSent = EmailManager.CreateEmail(Message, Config.UseThunderbird)
                            End If

                            ' Both outcomes run the bar to 100 in 100 ms steps and open the result
                            ' panel. They differ only in which label is shown.
                            If MailSent = True Then
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                If SuccessMessage <> "" Then
                                    ExportSuccessLabel.Visible = True
                                    ExportSuccessLabel.Text = SuccessMessage
                                End If
                                ExportFailureLabel.Visible = False
                                ' The control is moved to y = 100 and grown to the height the
                                ' caller passes, which gives the result panel room.
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            Else
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                ExportSuccessLabel.Visible = False
                                ExportFailureLabel.Visible = True
                                ExportFailureLabel.Text = "The report could not be sent"
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            End If
                        End If
                    End If
                End If
                ' Also reached when the confirmation is refused. Finally re-enables the control
                ' again in every case.
                Me.Enabled = True
            Else
                MessageForm.Message = "You must configure the Email Settings to continue"
                MessageForm.Details = ""
                MessageForm.Icon = System.Drawing.SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
            ' Exit Sub inside Try still runs Finally, which hides the bar and re-enables the
            ' control.
            Exit Sub
        Catch ex As Exception
            ' The message is logged and the failure label is shown. Finally re-enables the
            ' control and hides the bar.
            LogManager.LogException(ex.Message)
            ExportSuccessLabel.Visible = False
            ExportFailureLabel.Visible = True
            ExportFailureLabel.Text = "The report could not be sent"
            Me.Location = New Point(Me.Location.X, 100)
            Me.Height = ExportControlWithPanelSize
            ExportSuccessPanel.Visible = True
        Finally
            Me.Enabled = True
            ProgressBar.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Writes the spreadsheet report for the selected rows in "EXPORTHEADOFFICE" mode and shows the
    ''' outcome. Nothing is sent, no progress bar is used, and the control is not disabled. The
    ''' returned text is matched against "False" and "True" exactly, so any other value, such as an
    ''' empty string, leaves the labels and panel untouched.
    ''' </summary>
    Public Sub ExportToHeadOffice(ExportSuccessLabel As System.Windows.Forms.Label, ExportFailureLabel As System.Windows.Forms.Label, ExportSuccessPanel As System.Windows.Forms.Panel, ExportControlWithPanelSize As Integer)
        If ExportHandheldDataGridView.SelectedRows.Count = 0 And ExportTabletDataGridView.SelectedRows.Count = 0 Then
            MessageForm.Message = "Please select the trips that you want to report on"
            MessageForm.Details = ""
            MessageForm.Icon = System.Drawing.SystemIcons.Information
            MessageForm.ShowDialog(Me)
            Exit Sub
        Else
            Dim ExcelManager As ExcelManager = New ExcelManager(ExportHandheldDataGridView.SelectedRows, ExportTabletDataGridView.SelectedRows, "EXPORTHEADOFFICE", Now)
            Dim CreatedFile As String = ExcelManager.CreateFile(Me)

            If CreatedFile = "False" Then
                ExportSuccessLabel.Visible = False
                ExportFailureLabel.Visible = True
                ExportFailureLabel.Text = "The report could not be exported"
                Me.Location = New Point(Me.Location.X, 100)
                Me.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            ElseIf CreatedFile = "True" Then
                ExportSuccessLabel.Visible = True
                ExportFailureLabel.Visible = False
                ExportSuccessLabel.Text = "The report was exported successfully"
                Me.Location = New Point(Me.Location.X, 100)
                Me.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the trip data as an XML file and emails it to the configured reporting address,
    ''' adding head office as a second recipient when the setting asks for it. Unlike
    ''' EmailHeadOffice, it goes ahead with nothing selected as long as either broker reports trips
    ''' not yet uploaded. After a successful send, TripBroker.ManageUpdates updates the database.
    ''' Once the file is created, RefreshGrids reloads the grids whether or not the mail went out.
    ''' </summary>
    Public Sub EmailToBRAVETRA(ProgressBar As CustomProgressBar, ExportSuccessLabel As System.Windows.Forms.Label, ExportFailureLabel As System.Windows.Forms.Label, ExportSuccessPanel As System.Windows.Forms.Panel, ExportControlWithPanelSize As Integer)
        Try
            Dim Config As Config
            Dim ConfigBroker As ConfigBroker = New ConfigBroker
            Config = ConfigBroker.GetRecord
            Dim TripBroker As TripBroker = New TripBroker
            Dim TabletTripBroker As TabletTripBroker = New TabletTripBroker
            ' A blank reporting address sends the user to the email settings.
            If Config.BRAVETRAEmail.Trim <> "" Then
                ' Stops only when both brokers report zero trips not yet uploaded and neither grid
                ' has a selection. With no selection but 2 pending handheld trips, the export
                ' still goes ahead with empty selections.
                If TripBroker.GetNotUploadedRecordCount + TabletTripBroker.GetNotUploadedRecordCount = 0 And ExportHandheldDataGridView.SelectedRows.Count = 0 And ExportTabletDataGridView.SelectedRows.Count = 0 Then
                    MessageForm.Message = "There is no data to export."
                    MessageForm.Details = ""
                    MessageForm.Icon = System.Drawing.SystemIcons.Error
                    MessageForm.ShowDialog(Me)
                    Exit Sub
                End If
                DecisionForm.Message = "Are you sure you want to email the trip data to the reporting agency?"
                DecisionForm.Icon = System.Drawing.SystemIcons.Question
                If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
                    ' Same centring as in EmailHeadOffice: 205 by 23 is taken as the bar's size.
                    ProgressBar.Location = New Point(CInt((Me.Width - 205) / 2), CInt((Me.Height - 23) / 2))
                    Me.Enabled = False
                    ProgressBar.Visible = True
                    ProgressBar.BringToFront()
                    ProgressBar.Value = 10

                    Dim DateTime As System.DateTime = Now

                    Dim LodgeBroker As LodgeBroker = New LodgeBroker
                    Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
                    Dim ExportDirectory As String = GetApplicationPath() & "Exports"
                    ' The Exports folder is emptied before the XML file is written, so no earlier
                    ' export file sits beside the new one. A missing folder throws here, and the
                    ' Catch reports it.
                    For Each File As String In IO.Directory.GetFiles(ExportDirectory)
                        IO.File.Delete(File)
                    Next
                    ' Uses the same "EMAILDFO" mode string as the spreadsheet email. The same
                    ' DateTime also goes into the attachment name below.
                    Dim XMLManager As XMLManager = New XMLManager(ExportHandheldDataGridView.SelectedRows, ExportTabletDataGridView.SelectedRows, "EMAILDFO", DateTime)
                    ProgressBar.Value = 20

                    ' As with the spreadsheet, the returned text must convert to a Boolean for the
                    ' comparison below. Anything else throws into the Catch.
                    Dim CreatedFile As String = XMLManager.CreateFile
                    ProgressBar.Value = 30
                    ProgressBar.Value = 40
                    ProgressBar.Value = 50

                    If CreatedFile = False Then
                        ProgressBar.Value = 60
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 70
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 80
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 90
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 100
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Visible = False

                        MessageForm.Message = "The export file could not be created"
                        MessageForm.Details = ""
                        MessageForm.Icon = System.Drawing.SystemIcons.Error
                        MessageForm.ShowDialog(Me)
                    Else
                        Dim Message As New Message
                        Dim Communicate As New Communicate

                        Message.Subject = "BRAVETRA Rec ELog Export"

                        ' ExportsToHeadOffice is compared as the text "True", not as a Boolean.
                        If ConfigBroker.GetRecord.ExportsToHeadOffice = "True" Then
                            ' With ExportsToHeadOffice "True", head office is added as a second,
                            ' comma-separated recipient. The setting is empty until something sets it.
                            Message.MessageToEMailAddress = ConfigBroker.GetRecord.BRAVETRAEmail & "," & ConfigBroker.GetRecord.HeadOfficeEmail
                        Else
                            Message.MessageToEMailAddress = ConfigBroker.GetRecord.BRAVETRAEmail
                        End If

                        Message.MessageFrom = ConfigBroker.GetRecord.ExportFrom
                        Message.MessageFromEMailAddress = ConfigBroker.GetRecord.ExportEmail

                        Dim MessageText As String = ""
                        ' Like the spreadsheet name, but the time follows the date as hours,
                        ' minutes and seconds, each passed through PadZeros with width 2 and
                        ' joined by dots. Commas in the name are also turned into spaces, along
                        ' with slashes and backslashes.
                        Message.Attachments.Add(ExportDirectory & "\" & ("ZallaTra-" & Lodges.Item(0).LodgeName & " (" & MonthName(DateTime.Month) & " " & DateTime.Day & " " & DateTime.Year & " " & PadZeros(CStr(DateTime.TimeOfDay.Hours), 2) & "." & PadZeros(CStr(DateTime.TimeOfDay.Minutes), 2) & "." & PadZeros(CStr(DateTime.TimeOfDay.Seconds), 2) & ")" & ".xml").Replace("/", " ").Replace("\", " ").Replace(",", " "))

                        MessageText = Lodges.Item(0).LodgeName

                        Message.Message = "The attached document contains import data from " & MessageText & "."

                        If Config Is Nothing Then
                            Config = ConfigBroker.GetRecord()
                        End If

                        Dim EmailManager As EmailManager = New EmailManager

                        Dim MailSent As Boolean = False
                        Dim SuccessMessage As String = ""
                        ' Same choice between SMTP and EmailManager as in EmailHeadOffice. Only
                        ' the SMTP path sets the success text.
                        If (EmailManager.OutlookInstalled = False Or Config.UseOutlook = False) AndAlso Config.UseThunderbird = False Then
                            MailSent = Communicate.SendMessage(Config.SMTP, Message, Config.OutboundSSL, Config.Username, Config.Password, Config.OutboundPort)
                            If MailSent = True Then
                                SuccessMessage = "The data export was sent successfully"
                            End If
                        Else
                            MailSent = EmailManager.CreateEmail(Message, Config.UseThunderbird)
                        End If

                        If MailSent = True Then
                            ' ManageUpdates runs only after a successful send. Its result decides
                            ' between the success text and the message that the send worked but
                            ' the database was not updated.
                            Dim DatabaseUpdated As Boolean = TripBroker.ManageUpdates()

                            If DatabaseUpdated = True Then
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                ' Empty when EmailManager handled the mail, so the success label
                                ' is left as it was.
                                If SuccessMessage <> "" Then
                                    ExportSuccessLabel.Visible = True
                                    ExportSuccessLabel.Text = SuccessMessage
                                End If
                                ExportFailureLabel.Visible = False
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            Else
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                ExportSuccessLabel.Visible = False
                                ExportFailureLabel.Visible = True
                                ExportFailureLabel.Text = "The data export was sent but the database could not be updated"
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            End If

                        Else
                            ProgressBar.Value = 60
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 70
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 80
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 90
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 100
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Visible = False
                            ExportSuccessLabel.Visible = False
                            ExportFailureLabel.Visible = True
                            ExportFailureLabel.Text = "The data export could not be sent"
                            Me.Location = New Point(Me.Location.X, 100)
                            Me.Height = ExportControlWithPanelSize
                            ExportSuccessPanel.Visible = True
                        End If
                        ' Runs after every outcome once the file exists, so the Uploaded values
                        ' and colours match the database. RefreshGrids shows the bar again, and
                        ' its Finally re-enables the control.
                        RefreshGrids(ProgressBar)
                    End If
                End If
            Else
                MessageForm.Message = "You must configure the Email Settings to continue"
                MessageForm.Details = ""
                MessageForm.Icon = System.Drawing.SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
            ' Finally still runs after Exit Sub.
            Exit Sub
        Catch ex As Exception
            ' Any exception, such as a missing Exports folder or an empty lodge list, ends up here
            ' and shows the send-failure text. The grids are not reloaded on this path.
            LogManager.LogException(ex.Message)
            ExportSuccessLabel.Visible = False
            ExportFailureLabel.Visible = True
            ExportFailureLabel.Text = "The data export could not be sent"
            Me.Location = New Point(Me.Location.X, 100)
            Me.Height = ExportControlWithPanelSize
            ExportSuccessPanel.Visible = True
        Finally
            Me.Enabled = True
            ProgressBar.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as EmailToBRAVETRA. The difference is that the XML file, built in
    ''' "UPLOADDFO" mode, is sent to Config.UploadURL through Communicate.UploadData with the upload
    ''' username and password. The Exports folder is emptied only after the upload attempt, whatever
    ''' its result, and not before the file is created. Exceptions are only logged here, so the
    ''' result labels and panel keep whatever they showed before.
    ''' </summary>
    Public Sub UploadToBRAVETRA(ProgressBar As CustomProgressBar, ExportSuccessLabel As System.Windows.Forms.Label, ExportFailureLabel As System.Windows.Forms.Label, ExportSuccessPanel As System.Windows.Forms.Panel, ExportControlWithPanelSize As Integer)
        Try
            Dim Config As Config
            Dim ConfigBroker As ConfigBroker = New ConfigBroker
            Config = ConfigBroker.GetRecord
            Dim TripBroker As TripBroker = New TripBroker
            Dim TabletTripBroker As TabletTripBroker = New TabletTripBroker
            ' A blank upload URL sends the user to the upload settings instead.
            If Config.UploadURL.Trim <> "" Then
                ' Same rule as the email export: stop only when nothing is pending in either
                ' broker and nothing is selected.
                If TripBroker.GetNotUploadedRecordCount + TabletTripBroker.GetNotUploadedRecordCount = 0 And ExportHandheldDataGridView.SelectedRows.Count = 0 And ExportTabletDataGridView.SelectedRows.Count = 0 Then
                    MessageForm.Message = "There is no data to export."
                    MessageForm.Details = ""
                    MessageForm.Icon = System.Drawing.SystemIcons.Error
                    MessageForm.ShowDialog(Me)
                    Exit Sub
                End If
                DecisionForm.Message = "Are you sure you want to upload the trip data to the reporting agency?"
                DecisionForm.Icon = System.Drawing.SystemIcons.Question
                If DecisionForm.ShowDialog(Me) = DialogResult.Yes Then
                    ProgressBar.Location = New Point(CInt((Me.Width - 205) / 2), CInt((Me.Height - 23) / 2))
                    Me.Enabled = False
                    ProgressBar.Visible = True
                    ProgressBar.BringToFront()
                    ProgressBar.Value = 10

                    Dim DateTime As System.DateTime = Now

                    Dim LodgeBroker As LodgeBroker = New LodgeBroker
                    Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
                    ' The DateTime passed here is reused below to rebuild the file's path, so the
                    ' two must stay the same value.
                    Dim XMLManager As XMLManager = New XMLManager(ExportHandheldDataGridView.SelectedRows, ExportTabletDataGridView.SelectedRows, "UPLOADDFO", DateTime)
                    ProgressBar.Value = 20

                    Dim CreatedFile As String = XMLManager.CreateFile
                    ProgressBar.Value = 30
                    ProgressBar.Value = 40
                    ProgressBar.Value = 50

                    If CreatedFile = False Then
                        ProgressBar.Value = 60
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 70
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 80
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 90
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Value = 100
                        System.Threading.Thread.Sleep(100)
                        ProgressBar.Visible = False

                        MessageForm.Message = "The export file could not be created"
                        MessageForm.Details = ""
                        MessageForm.Icon = System.Drawing.SystemIcons.Error
                        MessageForm.ShowDialog(Me)
                    Else
                        Dim Communicate As New Communicate

                        Dim ExportDirectory As String = GetApplicationPath() & "Exports"
                        Dim File As String
                        Dim MessageText As String = ""
                        Dim FileToUpload As String = ""
                        ' The name CreateFile wrote the file under.
                        FileToUpload = ExportDirectory & "\" & ("ZallaTra-" & Lodges.Item(0).LodgeName & " (" & MonthName(DateTime.Month) & " " & DateTime.Day & " " & DateTime.Year & " " & PadZeros(CStr(DateTime.TimeOfDay.Hours), 2) & "." & PadZeros(CStr(DateTime.TimeOfDay.Minutes), 2) & "." & PadZeros(CStr(DateTime.TimeOfDay.Seconds), 2) & ")" & ".xml").Replace("/", " ").Replace("\", " ")

                        MessageText = Lodges.Item(0).LodgeName

                        ' The upload runs before the folder is emptied, so the file still exists
                        ' when UploadData reads it. The URL and credentials come from fresh
                        ' GetRecord calls.
                        Dim DataUploaded As Boolean = Communicate.UploadData(ConfigBroker.GetRecord.UploadURL, ConfigBroker.GetRecord.UploadUsername, ConfigBroker.GetRecord.UploadPassword, FileToUpload)

                        ' Every file is deleted whether or not the upload worked. The next attempt
                        ' writes a new file with a new timestamp.
                        For Each File In IO.Directory.GetFiles(ExportDirectory)
                            IO.File.Delete(File)
                        Next

                        If DataUploaded = True Then
                            ' ManageUpdates runs only after a successful upload. Its result
                            ' decides between full success and the message that the database could
                            ' not be updated.
                            Dim DatabaseUpdated As Boolean = TripBroker.ManageUpdates()

                            If DatabaseUpdated = True Then
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                ExportSuccessLabel.Visible = True
                                ExportFailureLabel.Visible = False
                                ExportSuccessLabel.Text = "The data export was uploaded successfully"
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            Else
                                ProgressBar.Value = 60
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 70
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 80
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 90
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Value = 100
                                System.Threading.Thread.Sleep(100)
                                ProgressBar.Visible = False
                                ExportSuccessLabel.Visible = False
                                ExportFailureLabel.Visible = True
                                ExportFailureLabel.Text = "The data export was uploaded but the database could not be updated"
                                Me.Location = New Point(Me.Location.X, 100)
                                Me.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True
                            End If
                        Else
                            ProgressBar.Value = 60
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 70
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 80
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 90
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Value = 100
                            System.Threading.Thread.Sleep(100)
                            ProgressBar.Visible = False
                            ExportSuccessLabel.Visible = False
                            ExportFailureLabel.Visible = True
                            ExportFailureLabel.Text = "The data export could not be uploaded"
                            Me.Location = New Point(Me.Location.X, 100)
                            Me.Height = ExportControlWithPanelSize
                            ExportSuccessPanel.Visible = True
                        End If
                        ' Reloads both grids after either outcome once the file was created.
                        RefreshGrids(ProgressBar)
                    End If
                End If
                ' Also reached when the confirmation is refused. Finally re-enables the control
                ' again.
                Me.Enabled = True
            Else
                MessageForm.Message = "You must configure the Upload FTP Settings to continue"
                MessageForm.Details = ""
                MessageForm.Icon = System.Drawing.SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
            Exit Sub
        Catch ex As Exception
            ' Only logged: the labels and panel stay as they were. Finally hides the bar and
            ' re-enables the control.
            LogManager.LogException(ex.Message)
        Finally
            Me.Enabled = True
            ProgressBar.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Exports the ticked trips of the current device to CREST and, on success, marks them as
    ''' uploaded through the matching broker and reloads the grids. Trips come from the ticked
    ''' Uploaded cell, not from row selection. SelectedDevice must be exactly "Handheld" or
    ''' "Tablet". Any other value leaves the ID list as Nothing and shows the no-data message.
    ''' </summary>
    Public Sub ExportToCrest(ProgressBar As CustomProgressBar, ExportSuccessLabel As System.Windows.Forms.Label, ExportFailureLabel As System.Windows.Forms.Label, ExportSuccessPanel As System.Windows.Forms.Panel, ExportControlWithPanelSize As Integer)
        Dim ExportTripIDs As List(Of Integer) = Nothing

        If SelectedDevice = "Handheld" Then
            ExportTripIDs = GetHandheldCRESTExportTripIDs()
        ElseIf SelectedDevice = "Tablet" Then
            ExportTripIDs = GetTabletCRESTExportTripIDs()
        End If

        ' Nothing means no device matched, and an empty list means no row was ticked. Both cases
        ' show the same message without disabling the control.
        If ExportTripIDs Is Nothing OrElse ExportTripIDs.Count = 0 Then
            MessageForm.Message = "There is no data to export."
            MessageForm.Details = ""
            MessageForm.Icon = System.Drawing.SystemIcons.Error
            MessageForm.ShowDialog(Me)
        Else
            Dim Result As Boolean = False
            ' CRESTManager is built with two Nothing arguments. ErrorDetails is read back from it
            ' after a failed export.
            Dim CRESTManager As CRESTManager = New CRESTManager(Nothing, Nothing)

            ProgressBar.Visible = True
            Me.Enabled = False
            ProgressBar.BringToFront()
            ProgressBar.Value = 10

            If SelectedDevice = "Handheld" Then
                Result = CRESTManager.ExportDataToCREST(CRESTManager.ExportType.HandheldDevice, ExportTripIDs)
            ElseIf SelectedDevice = "Tablet" Then
                Result = CRESTManager.ExportDataToCREST(CRESTManager.ExportType.TabletDevice, ExportTripIDs)
            End If

            ' Uploaded is set to True only on success, for exactly the exported IDs, through the
            ' broker for the device that was exported.
            If Result = True AndAlso SelectedDevice = "Handheld" Then
                Dim TripBroker As TripBroker = New TripBroker
                TripBroker.UpdateUploaded(True, ExportTripIDs)
            ElseIf Result = True AndAlso SelectedDevice = "Tablet" Then
                Dim TabletTripBroker As TabletTripBroker = New TabletTripBroker
                TabletTripBroker.UpdateUploaded(True, ExportTripIDs)
            End If

            ' The bar steps to 50, 70 and 90 with 100 ms pauses. EndProgressBar is then called on
            ' both outcomes.
            ProgressBar.Value = 50
            System.Threading.Thread.Sleep(100)
            ProgressBar.Value = 70
            System.Threading.Thread.Sleep(100)
            ProgressBar.Value = 90
            System.Threading.Thread.Sleep(100)

            If Result = True Then
                ProgressBar.EndProgressBar()
                ExportSuccessLabel.Visible = True
                ExportFailureLabel.Visible = False
                ExportSuccessLabel.Text = "The data was exported successfully."
                Me.Location = New Point(Me.Location.X, 100)
                Me.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
                ' Only the success path reloads the grids, so exported rows lose their pale green
                ' style. After a failure the ticks remain in place for another try.
                RefreshGrids(ProgressBar)
            Else
                ProgressBar.EndProgressBar()
                ' The details dialog appears only when CRESTManager left error details. The
                ' failure label and panel are shown either way.
                If CRESTManager.ErrorDetails <> "" Then
                    MessageForm.Message = "The data could not be exported"
                    MessageForm.Details = CRESTManager.ErrorDetails
                    MessageForm.Icon = System.Drawing.SystemIcons.Error
                    MessageForm.ShowDialog(Me)
                End If

                ExportSuccessLabel.Visible = False
                ExportFailureLabel.Visible = True
                ExportFailureLabel.Text = "The data could not be exported"
                Me.Location = New Point(Me.Location.X, 100)
                Me.Height = ExportControlWithPanelSize
                ExportSuccessPanel.Visible = True
            End If
        End If
        ' Re-enables the control on every path that reaches here, including the no-data message,
        ' where the control was never disabled.
        Me.Enabled = True
    End Sub
End Class
