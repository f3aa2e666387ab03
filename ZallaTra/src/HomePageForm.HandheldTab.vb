' Drives the handheld-data tab of the home form. The toolbar builds a report filter, exports
' reports to spreadsheet files or e-mails them, and three list views show trips, their catches and
' their fisheries. ApplyFilter builds a WHERE clause from the report and filter combos, hands it
' to RefreshReport and keeps it in LastFilter. The save and send exports reuse LastFilter, so the
' last applied filter decides which rows are exported. Selecting a trip stores it in the shared
' Trip field and then reloads the catch and fishery lists from its TripID, while selecting a catch
' or fishery row stores that record and its row index in shared fields for the update and delete
' buttons. Each list load ends by stretching its last column to fill the remaining width.
#Region "Imports"

Imports System.Drawing.Printing

Imports System.Data.SqlServerCe

Imports Parse
Imports System.Threading


#End Region

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

#Region "Handheld Tab"

#Region "Toolstrip Events"

    ''' <summary>
    ''' Runs a query with the selected filters applied to the report
    ''' </summary>
    Private Sub ApplyFilterSubToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyFilterSubToolStripButton.Click

        ' Holds a SQL WHERE fragment with its own leading space, or an empty string when no
        ' condition applies.
        Dim WhereClause As String = ""
        Try
            ' A new filter restarts paging, so the page counter and its label go back to the first
            ' page; the counter is zero-based while the label shows 1.
            BioSamplePageNumber = 0
            PageNumberLabel.Text = "Page No. 1"

            ' The report name picks what the filter targets: trip.trip_start_time for the on-water
            ' report, client_id for the guest report, and tablet_trip.trip_date for every other
            ' report.
            If CurrentReportName = "On Water Trip Report" Then
                ' STRFTIME('%Y', ...) yields the year of the timestamp as text, which is compared
                ' with the year combo text; single quotes in that text are doubled so the value
                ' stays inside its quoted literal.
                WhereClause = " WHERE LTRIM(STRFTIME('%Y', trip.trip_start_time)) = '" & YearComboBox.Text.Replace("'", "''") & "'"
            ElseIf CurrentReportName = "Guest Report" Then
                ' The -- All -- entry yields no WHERE clause, so the guest report is not
                ' restricted by client.
                If ClientNameCombobox.Text = "-- All --" Then
                    WhereClause = ""
                Else
                    ' The selected item is cast to Client and its ClientID is placed unquoted in
                    ' the clause; if the item is not a Client the cast throws and control lands in
                    ' the Catch below.
                    WhereClause = " WHERE client_id = " & DirectCast(ClientNameCombobox.SelectedItem, Client).ClientID & " "
                End If
            Else
                WhereClause = " WHERE LTRIM(STRFTIME('%Y', tablet_trip.trip_date)) = '" & YearComboBox.Text.Replace("'", "''") & "'"

                ' Index 0 of the trip combo adds no condition, so only a later entry adds one; for
                ' example a trip named North's Bay becomes AND trip_name = 'North''s Bay'.
                If TripNameComboBox.SelectedIndex > 0 Then
                    WhereClause = WhereClause & " AND trip_name = '" & TripNameComboBox.Text.Replace("'", "''") & "' "
                End If
            End If

        Catch ex As Exception
            ' Any failure while reading the combos is logged and replaced by the string NOFILTER,
            ' which is then passed to RefreshReport and saved as LastFilter just like a built
            ' clause.
            LogManager.LogException(ex.Message)
            WhereClause = "NOFILTER"
        End Try

        ' The report is refreshed first and LastFilter updated after; both receive the same
        ' string.
        RefreshReport(WhereClause)

        ' SaveToolStripButton_Click and SendToolStripButton_Click hand LastFilter to the
        ' spreadsheet generators, so exports follow the most recently applied filter rather than
        ' the current combo values.
        LastFilter = WhereClause

    End Sub

    ''' <summary>
    ''' Handles the Excel download button and calls the ExcelXMLManager
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        ' Export requires at least one lodge record; with none the user is told to enter lodge
        ' information and no file dialog opens.
        Dim LodgeBroker As LodgeBroker = New LodgeBroker
        Dim LodgeCollection As List(Of Lodge) = LodgeBroker.GetRecords
        Dim IsGenerated As Boolean

        If LodgeCollection.Count > 0 Then

            ' This is the Microsoft.Win32 dialog, whose ShowDialog returns a nullable Boolean
            ' rather than a DialogResult, which is why its result is compared with True below.
            Dim sfd As Microsoft.Win32.SaveFileDialog = New Microsoft.Win32.SaveFileDialog
            With sfd
                .AddExtension = True
                .DefaultExt = "xls"
                .Filter = "Excel File (.xls) | *.xls"
                ' The suggested file name follows the current sub-report: the halibut biosample
                ' report gets its own name, and any other sub-report gets the sportfish name.
                If CurrentSubReportName = "Halibut Biosample Report" Then
                    .FileName = "Halibut Biosample"
                Else
                    .FileName = "Sportfish"
                End If
            End With

            Dim XML As ExcelXMLManager = New ExcelXMLManager
            IsGenerated = False

            If CurrentSubReportName = "Halibut Biosample Report" Then
                ' Cancelling the dialog leaves the method before anything is generated or any
                ' status label changes.
                If Not sfd.ShowDialog() = True Then Exit Sub

                ' The form itself is passed in with the chosen path and LastFilter, so the
                ' generator works from the last applied filter.
                IsGenerated = XML.GenerateBiosampleReport(Me, (sfd.FileName), LastFilter)

                ' The Boolean result is compared with the strings "False" and "True", which VB
                ' converts to Boolean, so exactly one of the two branches runs.
                If IsGenerated = "False" Then
                    ExportSuccessLabel.Visible = False
                    ExportFailureLabel.Visible = True
                    ExportFailureLabel.Text = "The Halibut Biosample report could not be saved"
                    ' Moving the export control to Y=100 and giving it ExportControlWithPanelSize
                    ' height makes room for the now visible panel, which shows whichever label was
                    ' just set.
                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True

                ElseIf IsGenerated = "True" Then
                    ExportSuccessLabel.Visible = True
                    ExportFailureLabel.Visible = False
                    ExportSuccessLabel.Text = "The Halibut Biosample report was saved successfully"
                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True

                End If
            Else
                If Not sfd.ShowDialog() = True Then Exit Sub

                ' The sportfish export also receives the trip name text currently in the combo,
                ' read now rather than when the filter was applied.
                Dim TripName As String = TripNameComboBox.Text

                IsGenerated = XML.GenerateSportfishReport(Me, (sfd.FileName), LastFilter, TripName)

                If IsGenerated = "False" Then
                    ExportSuccessLabel.Visible = False
                    ExportFailureLabel.Visible = True
                    ExportFailureLabel.Text = "The Sportfish Catch report could not be saved"
                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True

                ElseIf IsGenerated = "True" Then
                    ExportSuccessLabel.Visible = True
                    ExportFailureLabel.Visible = False
                    ExportSuccessLabel.Text = "The Sportfish Catch report was saved successfully"
                    ExportControl.Location = New Point(ExportControl.Location.X, 100)
                    ExportControl.Height = ExportControlWithPanelSize
                    ExportSuccessPanel.Visible = True

                End If
            End If
        Else
            ' MessageForm is reused as a shared modal dialog; its message, details and icon are
            ' set each time before ShowDialog.
            MessageForm.Message = "You must enter lodge information to continue"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Handles sending a report, similar to the save function
    ''' </summary>
    Private Sub SendToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripButton.Click
        ' The whole flow runs inside Try/Finally, so the form is re-enabled and the progress bar
        ' hidden at the end whatever happens; exceptions are only logged.
        Try
            Dim SendForm As ReportSendForm = New ReportSendForm
            ' ReportSendForm first collects the recipients; its check boxes are read later, once
            ' the report has been built.
            If Not SendForm.ShowDialog(Me) = DialogResult.OK Then Exit Sub

            Dim LodgeBroker As LodgeBroker = New LodgeBroker
            Dim LodgeCollection As List(Of Lodge) = LodgeBroker.GetRecords

            ' Lodge records are required here too, and LodgeCollection(0).LodgeName later names
            ' the sender in the message body.
            If LodgeCollection.Count > 0 Then
                Dim ConfigBroker As ConfigBroker = New ConfigBroker
                Dim Config As Config = ConfigBroker.GetRecord

                ' Sending proceeds when at least one of the three configured addresses is
                ' non-blank after trimming; the actual recipients are chosen later from the ticked
                ' boxes.
                If Not Config.HeadOfficeEmail.Trim = "" Or Not Config.FisheryManagerEmail.Trim = "" Or Not Config.BRAVETRAEmail.Trim = "" Then

                    If CurrentSubReportName = "Halibut Biosample Report" Then
                        DecisionForm.Message = "Are you sure you want to send the Halibut Biosample report?"
                    Else
                        DecisionForm.Message = "Are you sure you want to send the Sportfish Catch report?"
                    End If

                    DecisionForm.Icon = SystemIcons.Question
                    If DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then

                        ' The bar is centred from the form size; for example a form 805 wide and
                        ' 623 high puts it at (300, 300).
                        ProgressBar.Location = New Point((Width - 205) / 2, (Height - 23) / 2)
                        ProgressBar.Maximum = 100

                        ' The form is disabled while the report is generated and sent, so no other
                        ' action can start; it is re-enabled after the decision dialog and again
                        ' in Finally.
                        Enabled = False
                        ProgressBar.Visible = True
                        ProgressBar.BringToFront()
                        ProgressBar.Value = 10

                        Dim t = Now

                        Dim XML As ExcelXMLManager = New ExcelXMLManager
                        ProgressBar.Value = 20
                        Dim IsGenerated As Boolean = False

                        ' GetApplicationPath is joined directly to Exports, so it has to end with
                        ' a path separator. The folder must already exist, or GetFiles throws into
                        ' the Catch.
                        Dim FilePath As String = GetApplicationPath() & "Exports"

                        ' Every file in the Exports folder is deleted first, so only the report
                        ' about to be generated remains there to be attached.
                        For Each F As String In System.IO.Directory.GetFiles(FilePath)
                            System.IO.File.Delete(F)
                        Next


                        Dim ExportName As String = ""

                        If CurrentSubReportName = "Halibut Biosample Report" Then
                            ' ExportName begins with a backslash because FilePath does not end
                            ' with one; the same FilePath & ExportName is attached to the message
                            ' later.
                            ExportName = "\Halibut Biosample Report.xls"
                            If IO.File.Exists(FilePath & ExportName) Then
                                System.IO.File.Delete(FilePath & ExportName)
                            End If
                            ' Value is saved here, and Maximum and Value are set back after
                            ' generation, so the bar resumes from 20 whatever state the call,
                            ' which receives the form, left it in.
                            Dim CurrentValue = ProgressBar.Value
                            IsGenerated = XML.GenerateBiosampleReport(Me, (FilePath & ExportName), LastFilter)
                            ProgressBar.Maximum = 100
                            ProgressBar.Value = CurrentValue
                        Else
                            ExportName = "\Sportfish Report.xls"
                            If IO.File.Exists(FilePath & ExportName) Then
                                System.IO.File.Delete(FilePath & ExportName)
                            End If
                            Dim CurrentValue = ProgressBar.Value
                            ' As in the save path, the sportfish export takes LastFilter plus the
                            ' current trip combo text.
                            IsGenerated = XML.GenerateSportfishReport(Me, (FilePath & ExportName), LastFilter, TripNameComboBox.Text)
                            ProgressBar.Maximum = 100
                            ProgressBar.Value = CurrentValue
                        End If

                        ' Reaching 50 marks that generation is done; the steps up to 100 are shown
                        ' with 100 ms pauses in whichever outcome branch follows.
                        ProgressBar.Value = 30

                        ProgressBar.Value = 40

                        ProgressBar.Value = 50

                        ' When the build fails, the bar still runs to 100 before it is hidden and
                        ' the error dialog shows, and no mail is attempted.
                        If Not IsGenerated Then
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
                            MessageForm.Icon = SystemIcons.Error
                            MessageForm.ShowDialog(Me)
                        Else
                            Dim Message As Message = New Message
                            Dim ComManager As Communicate = New Communicate
                            ' The configuration is read again for the message settings; the sender
                            ' name and sender address are each read with a further GetRecord call.
                            Config = ConfigBroker.GetRecord
                            Message.Subject = CurrentSubReportName
                            Dim EmailTo As String = ""
                            ' Recipients are joined with commas in a fixed order: BRAVETRA, then
                            ' head office, then fishery manager. For example, ticking only the
                            ' head-office and fishery-manager boxes gives those two addresses
                            ' separated by one comma; with no box ticked the list stays empty.
                            If SendForm.SendBRAVETRACheckBox.Checked Then
                                EmailTo = Config.BRAVETRAEmail
                            End If
                            If SendForm.SendHOCheckBox.Checked Then
                                If Not EmailTo = "" Then EmailTo &= ","
                                EmailTo &= Config.HeadOfficeEmail
                            End If
                            If SendForm.SendToFisheryManagerCheckbox.Checked Then
                                If Not EmailTo = "" Then EmailTo &= ","
                                EmailTo &= Config.FisheryManagerEmail
                            End If
                            Message.MessageToEMailAddress = EmailTo
                            Message.MessageFrom = ConfigBroker.GetRecord.ExportFrom
                            Message.MessageFromEMailAddress = ConfigBroker.GetRecord.ExportEmail
                            ' The attachment path is the file just generated in the Exports
                            ' folder.
                            Message.Attachments.Add(FilePath & ExportName)
                            Message.Message = "The attached document contains report information from " & LodgeCollection(0).LodgeName & "."
                            If Config Is Nothing Then
                                Config = ConfigBroker.GetRecord
                            End If
                            Dim IsSent As Boolean = False
                            Dim SuccessMessage As String = ""
                            Dim EM As EmailManager = New EmailManager
                            ' The SMTP route is taken unless UseThunderbird is set or both
                            ' EM.OutlookInstalled and UseOutlook are True. Otherwise
                            ' EmailManager.CreateEmail handles the message and receives the
                            ' UseThunderbird flag.
                            If (Not EM.OutlookInstalled = True Or Not Config.UseOutlook = True) AndAlso Not Config.UseThunderbird = True Then
                                ' SendMessage takes the server, SSL flag, credentials and port
                                ' straight from Config; its Boolean result decides which status is
                                ' shown.
                                IsSent = ComManager.SendMessage(Config.SMTP, Message, Config.OutboundSSL, Config.Username, Config.Password, Config.OutboundPort)
                                ' Only this route sets SuccessMessage. After a successful
                                ' CreateEmail the panel shows with the failure label hidden and
                                ' the success label left as it was.
                                If IsSent Then
                                    SuccessMessage = "The report was sent successfully"
                                End If
                            Else
                                IsSent = EM.CreateEmail(Message, Config.UseThunderbird)
                            End If

                            If IsSent Then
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
                                If Not SuccessMessage = "" Then
                                    ExportSuccessLabel.Visible = True
                                    ExportSuccessLabel.Text = SuccessMessage
                                End If
                                ExportFailureLabel.Visible = False

                                ExportControl.Location = New Point(ExportControl.Location.X, 100)
                                ExportControl.Height = ExportControlWithPanelSize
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

                                ExportControl.Location = New Point(ExportControl.Location.X, 100)
                                ExportControl.Height = ExportControlWithPanelSize
                                ExportSuccessPanel.Visible = True

                            End If
                        End If
                    End If
                    ' Reached after either answer in the decision dialog; the Finally block
                    ' repeats this for every other exit path.
                    Enabled = True

                Else
                    ' Reached when all three configured addresses are blank.
                    MessageForm.Message = "You must configure the Email Settings to continue"
                    MessageForm.Details = ""
                    MessageForm.Icon = SystemIcons.Error
                    MessageForm.ShowDialog(Me)
                End If

            Else
                MessageForm.Message = "You must enter lodge information to continue"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Catch ex As Exception
            ' Exceptions anywhere in the send flow, including a missing Exports folder, are only
            ' logged and the user sees no message.
            LogManager.LogException(ex.Message)
        Finally
            Enabled = True
            ProgressBar.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Exports shellfish effort data to excel
    ''' </summary>
    Private Sub ExportShellfishEffortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportShellfishEffortToolStripMenuItem.Click
        ' The shellfish effort export takes no filter, so LastFilter and the report combos do not
        ' affect it, and it does not check for lodge records.
        Dim XML As ExcelXMLManager = New ExcelXMLManager
        Dim sfd As Microsoft.Win32.SaveFileDialog = New Microsoft.Win32.SaveFileDialog
        With sfd
            .AddExtension = True
            .CheckFileExists = False
            .DefaultExt = "xls"
            .Filter = "Excel Files (.xls) | *.xls"
            .FileName = "Shellfish Effort"
        End With
        ' Cancelling leaves before any file is written.
        If Not sfd.ShowDialog() = True Then Exit Sub

        ' The generator's Boolean result chooses the message, and both outcomes report through the
        ' shared MessageForm.
        If XML.GenerateShellfishEffort(sfd.FileName) Then
            MessageForm.Icon = SystemIcons.Information
            MessageForm.Message = "Shellfish Effort exported successfully"
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
        Else
            MessageForm.Icon = SystemIcons.Information
            MessageForm.Message = "There was an error exporting the Shellfish Effort"
            MessageForm.Details = ""
            MessageForm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Resizes the list columns when a tab is changed
    ''' </summary>
    Private Sub TabClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The tab is identified by its caption text, so renaming a tab stops its columns being
        ' resized here; any other tab does nothing.
        If Main_TabControl.SelectedTab.Text = "Catch Data" Then
            CatchResize()
        ElseIf Main_TabControl.SelectedTab.Text = "Trip Fisheries" Then
            FisheryResize()
        End If
    End Sub

    ''' <summary>
    ''' Called after a trip selection change, when the reloaded catch and fishery lists have no
    ''' selected row yet.
    ''' </summary>
    Private Sub DisableButtons()
        UpdateCatch_ToolStripButton.Enabled = False
        UpdateFishery_ToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Resizes the Trip List View Columns
    ''' </summary>
    Private Sub TripsResize()
        ' Columns are first sized to their header text, then the last column takes the remaining
        ' width; for example a 600-wide list whose other four headers sum to 400 gives
        ' TotalAnglersHeader 600 - (400 + 21) = 179.
        TripListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        TotalAnglersHeader.Width = TripListView.Width - (LodgeHeader.Width + DeviceHeader.Width + StartTimeHeader.Width + GuideNameHeader.Width + 21)

    End Sub

    ''' <summary>
    ''' Resizes the Catch List View Columns
    ''' </summary>
    Private Sub CatchResize()
        ' Same scheme: the columns are sized to their headers, then the longitude column takes
        ' what is left after the six other widths plus 21.
        CatchListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ColumnHeaderLongitude.Width = CatchListView.Width - (ColumnHeaderSpeciesName.Width + ColumnHeaderReleased.Width + ColumnHeaderMarked.Width + ColumnHeaderWeight.Width + ColumnHeaderTime.Width + ColumnHeaderLatitude.Width + 21)
    End Sub

    ''' <summary>
    ''' Resizes the Fishery List View Columns
    ''' </summary>
    Private Sub FisheryResize()
        ' Same scheme again, with the end-longitude column filling the width left by the six other
        ' columns plus 21.
        FisheryListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ColumnHeaderEndLongitude.Width = FisheryListView.Width - (ColumnHeaderFishery.Width + ColumnHeaderStartTime.Width + ColumnHeaderStartLatitude.Width + ColumnHeaderStartLongitude.Width + ColumnHeaderEndTime.Width + ColumnHeaderEndLatitude.Width + 21)
    End Sub

#End Region

#Region "List Views"

    ''' <summary>
    ''' Loads the trip information list view
    ''' </summary>
    Public Sub LoadTrips(ByVal LodgeName As String)
        ' Trips come from TripBroker.GetRecordsByDate, and the LodgeName argument only decides
        ' which rows start selected.
        Dim TripCollection As List(Of Trip) = TripBroker.GetRecordsByDate()
        Dim Record As Trip
        Dim i As Integer

        ' The trip update button and the detail tabs stay disabled until
        ' ListView_SelectedIndexChanged handles a selected trip.
        UpdateTripToolStripButton.Enabled = False
        Main_TabControl.Enabled = False

        ' The catch list is cleared along with the trips because its rows belong to the previously
        ' selected trip; the fishery list is not cleared here.
        TripListView.Items.Clear()
        CatchListView.Items.Clear()

        ' TempIndex tracks the last trip whose lodge name matches; with no match it keeps its
        ' default of 0, the first row.
        Dim TempIndex As Integer
        For i = 0 To TripCollection.Count - 1
            Record = TripCollection(i)
            Dim ListItem As ListViewItem = New ListViewItem(Record.LodgeName)

            ' Every trip with a matching lodge name is flagged Selected, not only the first one.
            If LodgeName = Record.LodgeName Then
                ListItem.Selected = True
                TempIndex = i
            End If

            Dim DeviceSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
            DeviceSubItem.Text = Record.Device

            Dim TripStartTimeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
            TripStartTimeSubItem.Text = Record.TripStartTime

            Dim GuideNameSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
            GuideNameSubItem.Text = Record.GuideName

            Dim TotalAnglersSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
            ' A count of zero or less shows as a blank cell rather than a number.
            If Record.TotalAnglers > 0 Then
                TotalAnglersSubItem.Text = Record.TotalAnglers
            Else
                TotalAnglersSubItem.Text = ""
            End If

            ListItem.SubItems.Add(DeviceSubItem)
            ListItem.SubItems.Add(TripStartTimeSubItem)
            ListItem.SubItems.Add(GuideNameSubItem)
            ListItem.SubItems.Add(TotalAnglersSubItem)
            ' The Trip record is kept in Tag so the selection handler can recover it without
            ' another query.
            ListItem.Tag = Record
            TripListView.Items.Add(ListItem)

        Next

        If TripCollection.Count > 0 Then
            ' Scrolling to the last row first and then to TempIndex leaves the matched trip in
            ' view; the Count check avoids indexing an empty list.
            TripListView.Items(TripCollection.Count - 1).EnsureVisible()
            TripListView.Items(TempIndex).EnsureVisible()
        End If

        TripsResize()
    End Sub

    ''' <summary>
    ''' Loads the catch information list view
    ''' </summary>
    Public Sub LoadCatch(ByVal LodgeName As String, ByVal Device As String, ByVal StartDate As String)

        Try
            Dim SelectedItems As ListView.SelectedListViewItemCollection
            SelectedItems = TripListView.SelectedItems

            ' Catches are loaded for the shared Trip field's TripID, not from the parameters, so
            ' Trip has to be set first, as ListView_SelectedIndexChanged does just before calling
            ' this.
            Dim CatchCollection = FishBroker.GetRecordsOrderByTime(Trip.TripID)
            Dim Record As Fish

            UpdateCatch_ToolStripButton.Enabled = False
            CatchListView.Items.Clear()

            Dim i As Integer
            For i = 0 To CatchCollection.Count - 1
                Record = CatchCollection(i)

                Dim listItem As ListViewItem = New ListViewItem(Record.SpeciesName)
                ' Each row keeps its Fish record in Tag for CatchListView_SelectedIndexChanged.
                listItem.Tag = Record

                Dim ReleasedSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim MarkedSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim WeightSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim TimeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim LatitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim LongitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem

                ReleasedSubItem.Text = Record.Released
                MarkedSubItem.Text = Record.Marked
                ' A weight of zero or less is shown blank.
                If Record.Weight > 0 Then
                    WeightSubItem.Text = Record.Weight
                Else
                    WeightSubItem.Text = ""
                End If

                TimeSubItem.Text = Record.Time
                LatitudeSubItem.Text = Record.Latitude
                LongitudeSubItem.Text = Record.Longitude


                ' Sub-items are appended after the species name in this fixed order, so the list's
                ' columns have to be declared in the same order.
                listItem.SubItems.Add(ReleasedSubItem)
                listItem.SubItems.Add(MarkedSubItem)
                listItem.SubItems.Add(WeightSubItem)
                listItem.SubItems.Add(TimeSubItem)
                listItem.SubItems.Add(LatitudeSubItem)
                listItem.SubItems.Add(LongitudeSubItem)
                CatchListView.Items.Add(listItem)
            Next

        Catch ex As Exception

            ' A failure partway leaves the rows added so far in place; the update button stays
            ' disabled, and the columns are still resized below.
            LogManager.LogException(ex.Message)
            UpdateCatch_ToolStripButton.Enabled = False

        End Try

        CatchResize()
    End Sub

    ''' <summary>
    ''' Loads the trip fishery information list view
    ''' </summary>
    Public Sub LoadTripFishery(ByVal LodgeName As String, ByVal Device As String, ByVal StartDate As String)

        Try
            Dim SelectedItems As ListView.SelectedListViewItemCollection
            SelectedItems = TripListView.SelectedItems

            ' Like LoadCatch, this reads Trip.TripID from the shared field rather than from its
            ' parameters.
            Dim FisheryCollection = TripFisheryBroker.GetRecords(Trip.TripID)
            Dim Record As TripFishery

            UpdateFishery_ToolStripButton.Enabled = False
            FisheryListView.Items.Clear()

            Dim i As Integer
            For i = 0 To FisheryCollection.Count - 1
                Record = FisheryCollection(i)

                Dim listItem As ListViewItem = New ListViewItem(Record.Fishery)
                ' Each row keeps its TripFishery record in Tag for
                ' FisheryListView_SelectedIndexChanged.
                listItem.Tag = Record
                Dim StartTimeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim StartLatitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim StartLongitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim EndTimeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim EndLatitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem
                Dim EndLongitudeSubItem As ListViewItem.ListViewSubItem = New ListViewItem.ListViewSubItem

                StartTimeSubItem.Text = Record.StartTime
                StartLatitudeSubItem.Text = Record.StartLatitude
                StartLongitudeSubItem.Text = Record.StartLongitude
                EndTimeSubItem.Text = Record.EndTime
                EndLatitudeSubItem.Text = Record.EndLatitude
                EndLongitudeSubItem.Text = Record.EndLongitude

                listItem.SubItems.Add(StartTimeSubItem)
                listItem.SubItems.Add(StartLatitudeSubItem)
                listItem.SubItems.Add(StartLongitudeSubItem)
                listItem.SubItems.Add(EndTimeSubItem)
                listItem.SubItems.Add(EndLatitudeSubItem)
                listItem.SubItems.Add(EndLongitudeSubItem)
                FisheryListView.Items.Add(listItem)
            Next

        Catch ex As Exception

            ' As in LoadCatch, the rows loaded before the failure remain, and FisheryResize still
            ' runs.
            LogManager.LogException(ex.Message)
            UpdateFishery_ToolStripButton.Enabled = False

        End Try

        FisheryResize()

    End Sub

#End Region

#Region "List Views: General Events"

    ''' <summary>
    ''' General event for handling a list view selected index change
    ''' </summary>
    Private Sub ListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TripListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection
        ' The sender is cast back to ListView to read its current selection.
        SelectedItems = CType(sender, ListView).SelectedItems

        If SelectedItems.Count > 0 Then
            Main_TabControl.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            ' Trip has to be assigned before the two loads below, because both read Trip.TripID.
            Trip = SelectedItem.Tag

            UpdateTripToolStripButton.Enabled = True

            LoadCatch(Trip.LodgeName, Trip.Device, CStr(Trip.TripStartTime))
            LoadTripFishery(Trip.LodgeName, Trip.Device, CStr(Trip.TripStartTime))

            ' HandheldTripIndex keeps the selected row position for other handlers; it is set to
            ' -1 when nothing is selected.
            HandheldTripIndex = CType(sender, ListView).SelectedItems(0).Index
            ' The three delete buttons appear only when the trip's Uploaded value equals
            ' Boolean.FalseString, the text False, so delete is offered only for trips not yet
            ' uploaded.
            DeleteHandheldCatchButton.Visible = CType(SelectedItem.Tag, Trip).Uploaded = Boolean.FalseString
            DeleteHandheldTripButton.Visible = CType(SelectedItem.Tag, Trip).Uploaded = Boolean.FalseString
            DeleteHandheldTripButton.Enabled = True
            DeleteHandheldTripFisheryButton.Visible = CType(SelectedItem.Tag, Trip).Uploaded = Boolean.FalseString

        Else
            UpdateTripToolStripButton.Enabled = False
            Main_TabControl.Enabled = False
            ' With no selection, both detail lists are emptied and all three delete buttons
            ' hidden, so nothing from the previous trip can still be acted on.
            CatchListView.Items.Clear()
            FisheryListView.Items.Clear()
            HandheldTripIndex = -1
            DeleteHandheldCatchButton.Visible = False
            DeleteHandheldTripButton.Visible = False
            DeleteHandheldTripFisheryButton.Visible = False
            DeleteHandheldTripButton.Enabled = False
        End If

        ' Runs on both branches, because any newly loaded catch or fishery rows start unselected,
        ' so their update buttons start disabled.
        DisableButtons()
    End Sub

    ''' <summary>
    ''' General event for handling a list view selected index change
    ''' </summary>
    Private Sub CatchListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CatchListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection
        SelectedItems = CType(sender, ListView).SelectedItems

        If SelectedItems.Count > 0 Then
            UpdateCatch_ToolStripButton.Enabled = True
            DeleteHandheldCatchButton.Enabled = True
            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            ' Fish holds the chosen catch for the update and delete actions, and
            ' HandheldCatchIndex holds its row. Fish is not cleared when the selection empties; an
            ' index of -1 marks that case.
            Fish = SelectedItem.Tag

            HandheldCatchIndex = CType(sender, ListView).SelectedItems(0).Index
        Else
            UpdateCatch_ToolStripButton.Enabled = False
            DeleteHandheldCatchButton.Enabled = False
            HandheldCatchIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' General event for handling a list view selected index change
    ''' </summary>
    Private Sub FisheryListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FisheryListView.SelectedIndexChanged
        Dim SelectedItems As ListView.SelectedListViewItemCollection
        SelectedItems = CType(sender, ListView).SelectedItems

        If SelectedItems.Count > 0 Then
            UpdateFishery_ToolStripButton.Enabled = True
            DeleteHandheldTripFisheryButton.Enabled = True

            Dim SelectedItem As ListViewItem = CType(sender, ListView).SelectedItems(0)
            ' TripFishery and HandheldFisheryIndex follow the same rule: the record is kept when
            ' the selection empties, and the index drops to -1.
            TripFishery = SelectedItem.Tag

            HandheldFisheryIndex = CType(sender, ListView).SelectedItems(0).Index
        Else
            UpdateFishery_ToolStripButton.Enabled = False
            DeleteHandheldTripFisheryButton.Enabled = False
            HandheldFisheryIndex = -1
        End If
    End Sub

#End Region

#End Region

End Class
