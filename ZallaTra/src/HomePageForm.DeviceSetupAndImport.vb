' Lets the user pick the active device type, then persists that choice and reshapes the menus and
' toolbar around it; it also opens setup dialogs and data panels, imports client and staff
' spreadsheets, and builds the halibut biosample report. The device handler writes the chosen menu
' text into the configuration record and into SelectedDevice, and later handlers such as
' ModifyDataToolStripMenuItem_Click branch on that same SelectedDevice value. Both import routines
' show a ClientImportForm first and continue only when ClientImportStartDate and
' ClientImportEndDate both differ from the default Date afterwards. The biosample report stores
' its filter in LastFilter and reads the shared BioSamplePageNumber, CurrentReportName and CatchBy
' values.
Imports System.Net.Mail
Imports System.Data.SQLite
Imports Microsoft.Office.Interop

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

#Region "Setup Methods"
    ''' <summary>
    ''' Shared click handler for the five device menu items. It acts only when the clicked item is
    ''' still unchecked, so clicking the current device goes straight to Exit Sub. The item's Text
    ''' is the device key used throughout, for example "Tablet", "Handheld", "Quota Halibut", "Paper
    ''' Logbook" or "Mammal".
    ''' </summary>
    Private Sub DeviceType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandheldToolStripMenuItem2.Click, TabletToolStripMenuItem2.Click, RecHalibutToolStripMenuItem.Click, PaperLogbookToolStripMenuItem.Click, MammalToolStripMenuItem.Click
        'If the item is unchecked (not selected), then select it, and deselect others.
        If DirectCast(sender, ToolStripMenuItem).Checked = False Then
            'update config's selected device
            Dim ConfigBroker As New ConfigBroker()
            ' The loaded record supplies every other setting, so the insert or update below copies
            ' them unchanged and replaces only the device field.
            Dim Configuration As Config = ConfigBroker.GetRecord()
            ' The record is saved only when the menu text differs from SelectedDevice. The menu
            ' and toolbar refresh below runs either way.
            If Not SelectedDevice = DirectCast(sender, ToolStripMenuItem).Text Then

                Try

                    If DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Then
                    End If

                    ' A ConfigID of 0 is treated as a record that has not been stored yet, so a
                    ' new row is inserted. Any other record goes through UpdateRecord with the
                    ' same argument list.
                    If Not Configuration Is Nothing AndAlso Configuration.ConfigID = 0 Then
                        With Configuration
                            ' The arguments are positional, and the tenth one carries the selected
                            ' device text in place of the stored value. Keep this order in step
                            ' with InsertRecord and UpdateRecord.
                            ConfigBroker.InsertRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, DirectCast(sender, ToolStripMenuItem).Text, _
                              .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
                        End With

                    Else
                        With Configuration

                            'update
                            ConfigBroker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, DirectCast(sender, ToolStripMenuItem).Text, _
                           .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, .TrackByGuide, .TrackByLodge, .TrackByRoom, .TrackByClient, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
                        End With

                    End If
                Catch ex As Exception
                    ' Any exception raised while saving the configuration lands here. The user
                    ' sees this message modally, then the form is closed, and only after that is
                    ' the exception text logged.
                    MessageForm.Message = "If you are running Windows Vista or Windows 7 Windows Mobile Device Center needs to be installed." & Chr(13) + Chr(10) & "If you are running Windows XP Microsoft ActiveSync needs to be installed."
                    MessageForm.Icon = SystemIcons.Error
                    MessageForm.Details = ""
                    MessageForm.ShowDialog(Me)
                    Close()
                    LogManager.LogException(ex.Message)
                End Try

            End If


            ' SelectedDevice is updated after the save attempt, whether or not the save succeeded.
            SelectedDevice = DirectCast(sender, ToolStripMenuItem).Text


            ' The sync control is refreshed only when it has been created and not yet disposed, so
            ' it picks up the new device.
            If Not SyncMobileControl Is Nothing AndAlso Not SyncMobileControl.IsDisposed Then
                SyncMobileControl.RefreshForm()

            End If


            'uncheck other items
            For Index As Integer = 0 To DeviceTypeToolStripMenuItem.DropDownItems.Count - 1
                ' Items are compared by Text. Every drop-down entry whose text differs from the
                ' new device is unchecked, and the clicked item is checked just below.
                If DeviceTypeToolStripMenuItem.DropDownItems.Item(Index).Text <> SelectedDevice Then
                    DirectCast(DeviceTypeToolStripMenuItem.DropDownItems.Item(Index), ToolStripMenuItem).Checked = False
                End If
            Next

            'Check the selected item
            DirectCast(sender, ToolStripMenuItem).Checked = True
            ' Each visibility flag below is worked out from the clicked item's text. For example,
            ' choosing "Mammal" shows Locations, Maps, the handheld trip report, the mobile sync
            ' button, mobile config and upload location management, and it hides Guides and every
            ' Tablet-only entry.
            StaffToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            ClientsToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            LocationsToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet" Or DirectCast(sender, ToolStripMenuItem).Text = "Quota Halibut" Or DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Paper Logbook" Or DirectCast(sender, ToolStripMenuItem).Text = "Mammal"
            LabelFishPiecesToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            ImportClientsToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            ImportStaffToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            ModifyDataToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            PrintCoolerLabelsToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            ExportShellfishEffortToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld"
            SpeciesWeightPieceSetupToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            SpeciesToWeighSetupToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld"
            GeneralToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld"
            SpeciesOtherSetupToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld"
            MapsToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Mammal"
            SynchHandheldToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            TabletToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            TripWeightToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            TripCatchReportToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            GuestCatchReportToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            TrackCatchToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            LicencesToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Quota Halibut"
            GuidesToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text <> "Quota Halibut" AndAlso DirectCast(sender, ToolStripMenuItem).Text <> "Paper Logbook" AndAlso DirectCast(sender, ToolStripMenuItem).Text <> "Mammal"
            ManageUploadsLocationToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text <> "Quota Halibut" AndAlso DirectCast(sender, ToolStripMenuItem).Text <> "Paper Logbook"
            HandheldTripReportToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Mammal"
            DockSideKeptToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            FishBoardToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            GuestReportToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            StaffSportFishCatchToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Tablet"
            RecHalibutToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Quota Halibut"
            LogbookToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Paper Logbook"
            SynchMobileHandheldToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Mammal"
            MobileConfigToolStripMenuItem.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" Or DirectCast(sender, ToolStripMenuItem).Text = "Mammal"
            ' The mammal report needs two things: the device must be "Handheld", and RecordMammals
            ' must be set in the configuration loaded at the start of this click. AndAlso stops
            ' the check before a Nothing configuration is read.
            MammalReportToolStripButton.Visible = DirectCast(sender, ToolStripMenuItem).Text = "Handheld" AndAlso Not Configuration Is Nothing AndAlso Configuration.RecordMammals

            ' The export control already on the form is set up again after the device changes.
            ' Nothing happens if that control was never created.
            If Not Me.ExportControl Is Nothing Then
                Me.ExportControl.SetupControl()
            End If


            ' Only three devices get their own label here. Every other value, including "Paper
            ' Logbook" and "Mammal", falls through to the paper logbook wording.
            If SelectedDevice = "Tablet" Then
                ExportToolStripButton.Text = "Export Dockside Data"
            ElseIf SelectedDevice = "Handheld" Then
                ExportToolStripButton.Text = "Export On-Water Data"
            ElseIf SelectedDevice = "Quota Halibut" Then
                ExportToolStripButton.Text = "Export Quota Halibut Data"
            Else
                ExportToolStripButton.Text = "Export Paper Logbook Data"
            End If


            'Make sure that the Splash Panel isn't bringing itself forward
            SplashPanel.Visible = True
            ' The splash panel is made visible and brought to the front after each device switch,
            ' covering whichever data panel was showing.
            BringControlToFront(SplashPanel)

            ' For the tablet, the first checked tracking option is unchecked and replaced by the
            ' By Client handler, with that item passed as sender. Exit For limits this to one
            ' item. If no option is checked, tracking is left as it is.
            If DirectCast(sender, ToolStripMenuItem).Text = "Tablet" Then

                For Each item As ToolStripMenuItem In TrackCatchToolStripMenuItem.DropDownItems

                    If item.Checked Then

                        item.Checked = False

                        'Select the By Client Item
                        ByClientToolStripMenuItem_Click(item, Nothing)

                        Exit For

                    End If

                Next


            End If
        Else
            ' Reached when the clicked device is already checked, so nothing is saved or redrawn.
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Opens data editing for the current device. Tablet uses an embedded edit control, and every
    ''' other device uses the handheld grids on the second tab.
    ''' </summary>
    Private Sub ModifyDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyDataToolStripMenuItem.Click

        If SelectedDevice = "Tablet" Then

            ' The edit control is created and docked into the tablet panel on the first use only.
            ' Later clicks reuse it and call Reload instead.
            If EditDataControl Is Nothing Then
                EditDataControl = New EditDataControl
                EditDataControl.Dock = DockStyle.Fill
                TabletDataPanel.Controls.Add(EditDataControl)
            Else
                EditDataControl.Reload()


            End If


            ' The panel is brought forward and made visible before LoadTabletDataControl runs, and
            ' that load happens on every click.
            BringControlToFront(TabletDataPanel)
            TabletDataPanel.Visible = True
            EditDataControl.LoadTabletDataControl()

        Else


            'Bring the tab forward
            Main_TabControl.SelectTab(1)
            'Make sure the datapanel stays forward
            BringControlToFront(HandheldDataPanel)
            ' The three resize calls set up the trip, catch and fishery grids, and then LoadTrips
            ' is called with an empty string.
            HandheldDataPanel.Visible = True

            TripsResize()
            CatchResize()
            FisheryResize()

            LoadTrips("")

            'Add an event handler to keep the datapanel at the top
            RemoveHandler Main_TabControl.Click, AddressOf TabClick
            ' The handler is removed before it is added so that it stays attached only once.
            ' Without the RemoveHandler, each click would add another subscription and TabClick
            ' would then run several times per tab click.
            AddHandler Main_TabControl.Click, AddressOf TabClick
            ' The DataPanel marker is set to "Handheld" once the tab handler is attached.
            DataPanel = "Handheld"
        End If

    End Sub


    ''' <summary>
    ''' Opens the handheld settings dialog modally, owned by this form.
    ''' </summary>
    Private Sub GeneralToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneralToolStripMenuItem.Click

        Dim GeneralForm As New HandheldSettingsForm()
        GeneralForm.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Opens the species setup dialog modally for the "other" species menu entry.
    ''' </summary>
    Private Sub SpeciesOtherSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeciesOtherSetupToolStripMenuItem.Click

        Dim SpeciesSetupForm As New SpeciesSetupForm
        SpeciesSetupForm.ShowDialog(Me)


    End Sub

    ''' <summary>
    ''' Opens the species weighing setup dialog modally, owned by this form.
    ''' </summary>
    Private Sub SpeciesToWeighSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeciesToWeighSetupToolStripMenuItem.Click
        Dim SpeciesSetupForm As New SpeciesWeighSetupForm
        SpeciesSetupForm.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' The Location is set first, but Dock Fill then makes the control fill its parent, so the fill
    ''' layout wins.
    ''' </summary>
    Private Sub LabelFishPiecesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFishPiecesToolStripMenuItem.Click

        FishPiecesControl.Location = New Point(3, 119)
        FishPiecesControl.Dock = DockStyle.Fill

        ' The fish pieces panel is shown and brought forward, and its control reloads on every
        ' click.
        BringControlToFront(FishPiecesPanel)
        FishPiecesPanel.Visible = True
        FishPiecesControl.Reload()

    End Sub


    ''' <summary>
    ''' Opens the dockside main form, but only when a lodge exists.
    ''' </summary>
    Private Sub TabletToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabletToolStripButton.Click

        Dim LodgeBroker As New LodgeBroker
        Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords

        ' Only the first lodge returned is checked. An empty list, or a first lodge with an empty
        ' name, leads to the error message instead.
        If Lodges.Count > 0 AndAlso Not Lodges(0).LodgeName = "" Then
            ' The splash panel is brought forward before the modal dockside form opens, so it is
            ' what shows once that form closes.
            SplashPanel.Visible = True
            BringControlToFront(SplashPanel)

            Dim DocksideForm As New DocksideMainform

            DocksideForm.ShowDialog(Me)
        Else
            MessageForm.Message = "You have not entered a lodge."
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If

    End Sub


#End Region


#Region "Import"

    ''' <summary>
    ''' Passes a lodge key that ImportClients maps to ImportPelnelioClients.
    ''' </summary>
    Private Sub PelnelioLodgeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PelnelioLodgeToolStripMenuItem.Click
        ImportClients("Pelnelio Fishing Lodge")

    End Sub

    ''' <summary>
    ''' Handles SelvoNorToolStripMenuItem and passes the lodge key that ImportClients maps to
    ''' ImportWestCoastClients.
    ''' </summary>
    Private Sub SoldeVelResortsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelvoNorToolStripMenuItem.Click
        ImportClients("Harbourview Lodges")
    End Sub


    ''' <summary>
    ''' Import clients
    ''' </summary>
    Private Sub ImportClients(ByVal LodgeName As String)

        ' The choice form is kept in this variable because the "Standard" path reads its
        ' StartEndOnSheet checkbox after the file is picked.
        Dim ClientImportChoice As ClientImportForm = Nothing

        ' Only "Standard" opens the choice form in "STANDARD" mode. Every lodge-specific import
        ' uses "Client".
        If LodgeName = "Standard" Then
            ClientImportChoice = New ClientImportForm("STANDARD")

        Else
            ClientImportChoice = New ClientImportForm("Client")
        End If

        ClientImportChoice.ShowDialog(Me)

        ' Both import dates must differ from the default Date after the dialog closes. If either
        ' is unset, the user gets the "no trip dates selected" message and no file dialog opens.
        If Not ClientImportStartDate = Nothing And Not ClientImportEndDate = Nothing Then




            'Create a new Excel Manager
            Dim ExcelManager As New ExcelManager
            Try


                ' The file dialog is limited to .xls workbooks.
                ImportFileBrowser.Filter = "xls files (*.xls)|*.xls"

                If ImportFileBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    ProgressBar.Visible = True

                    ' The form is disabled while the import runs. The progress steps are fixed:
                    ' five 100 ms pauses before the import call and four after it, which adds
                    ' about 900 ms of waiting around the actual work.
                    Me.Enabled = False
                    ProgressBar.BringToFront()

                    'move the bar along

                    ProgressBar.Value = 10
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 20
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 30
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 40
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 60
                    Threading.Thread.Sleep(100)
                    Dim ImportResult As String = ""

                    ' Exactly three lodge keys are mapped to an importer. Any other name leaves
                    ' ImportResult empty, so no message is shown.
                    If LodgeName = "Pelnelio Fishing Lodge" Then
                        ImportResult = ExcelManager.ImportPelnelioClients(ImportFileBrowser.FileName)
                    ElseIf LodgeName = "Harbourview Lodges" Then
                        ImportResult = ExcelManager.ImportWestCoastClients(ImportFileBrowser.FileName)
                    ElseIf LodgeName = "Standard" Then
                        ImportResult = ExcelManager.ImportClients(ImportFileBrowser.FileName, ClientImportChoice.StartEndOnSheet.Checked)
                    End If

                    ProgressBar.Value = 70
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 80
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 90
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 100
                    Threading.Thread.Sleep(100)

                    ' The form is re-enabled here so the result dialogs below can be used. The
                    ' Finally block repeats this step for the exception path.
                    Me.Enabled = True
                    ProgressBar.Visible = False

                    ' The importer reports its outcome as text. "NOEXCEL" means Excel could not be
                    ' used, "False" means the sheet could not be read, and any other value, such
                    ' as a success result, shows no message.
                    If ImportResult = "NOEXCEL" Then
                        MessageForm.Message = "Microsoft Office Excel is required to import client data"
                        MessageForm.Details = ""
                        MessageForm.Icon = SystemIcons.Error
                        MessageForm.ShowDialog(Me)
                    ElseIf ImportResult = "False" Then
                        MessageForm.Message = "The client data failed to import (check the format of the spreadsheet)"
                        MessageForm.Details = ""
                        MessageForm.Icon = SystemIcons.Error
                        MessageForm.ShowDialog(Me)


                    End If
                End If
            Catch ex As Exception
                ' Exceptions are logged and the user is told the import failed.
                LogManager.LogException(ex.Message)
                ' Any exception during the dialog or the import is logged and then reported with
                ' this generic message.
                MessageForm.Message = "The client data failed to import"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            Finally

                ' This runs on every path through the Try, including a cancelled file dialog, so
                ' the form never stays disabled with the progress bar showing.
                Me.Enabled = True
                ProgressBar.Visible = False
            End Try
        Else
            MessageForm.Message = "The client data failed to import (no trip dates selected)"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If


    End Sub

    ''' <summary>
    ''' Same flow as ImportClients, but it always opens the "Staff" choice form and calls
    ''' ImportPelnelioStaff.
    ''' </summary>
    Private Sub ImportStaff()


        ' The "Staff" argument sets the mode of the choice form. The later steps depend only on
        ' the shared start and end dates.
        Dim ClientImportChoice As New ClientImportForm("Staff")
        ClientImportChoice.ShowDialog(Me)


        ' This is the same date rule as for clients: both dates must differ from the default Date,
        ' or the staff import stops with an error message.
        If Not ClientImportStartDate = Nothing And Not ClientImportEndDate = Nothing Then


            'Create a new Excel Manager
            Dim ExcelManager As New ExcelManager
            Try


                ImportFileBrowser.Filter = "xls files (*.xls)|*.xls"


                If ImportFileBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    ProgressBar.Visible = True

                    ' The form is disabled while the staff import runs. The same fixed progress
                    ' steps and 100 ms pauses surround the single staff importer call.
                    Me.Enabled = False
                    ProgressBar.BringToFront()

                    'move the bar along

                    ProgressBar.Value = 10
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 20
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 30
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 40
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 60
                    Threading.Thread.Sleep(100)
                    Dim ImportResult As String = ""

                    ' This is the only importer on the staff path, whichever lodge configuration
                    ' is active.
                    ImportResult = ExcelManager.ImportPelnelioStaff(ImportFileBrowser.FileName)

                    ProgressBar.Value = 70
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 80
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 90
                    Threading.Thread.Sleep(100)
                    ProgressBar.Value = 100
                    Threading.Thread.Sleep(100)

                    Me.Enabled = True
                    ProgressBar.Visible = False

                    ' The result text is read the same way as in ImportClients. "NOEXCEL" and
                    ' "False" produce staff-specific messages, and any other value shows nothing.
                    If ImportResult = "NOEXCEL" Then
                        MessageForm.Message = "Microsoft Office Excel is required to import staff data"
                        MessageForm.Details = ""
                        MessageForm.Icon = SystemIcons.Error
                        MessageForm.ShowDialog(Me)
                    ElseIf ImportResult = "False" Then
                        MessageForm.Message = "The staff data failed to import (check the format of the spreadsheet)"
                        MessageForm.Details = ""
                        MessageForm.Icon = SystemIcons.Error
                        MessageForm.ShowDialog(Me)


                    End If
                End If
            Catch ex As Exception
                ' Exceptions are logged first, and then the user is told the staff import failed.
                LogManager.LogException(ex.Message)
                MessageForm.Message = "The staff data failed to import"
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            Finally

                ' This re-enables the form and hides the progress bar after success, cancel or
                ' exception alike.
                Me.Enabled = True
                ProgressBar.Visible = False
            End Try
        Else
            MessageForm.Message = "The staff data failed to import (no trip dates selected)"
            MessageForm.Details = ""
            MessageForm.Icon = SystemIcons.Error
            MessageForm.ShowDialog(Me)
        End If

    End Sub

#End Region


#Region "Reports"

    ''' <summary>
    ''' Builds the halibut biosample report as an HTML file and shows it in the embedded browser,
    ''' switching the toolbar into its sub-report state.
    ''' </summary>
    Private Sub BioSampleToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BioSampleToolStripButton.Click

        SaveToolStripButton.Visible = True
        SendToolStripButton.Visible = True

        ' A page number of -1 means all pages. Otherwise the zero-based page is shown plus one,
        ' because + is evaluated before &: a page of 0 displays as "Page No. 1".
        If BioSamplePageNumber = -1 Then
            PageNumberLabel.Text = "Page No. All"
        Else
            PageNumberLabel.Text = "Page No. " & BioSamplePageNumber + 1
        End If

        YearFilterPanel.Visible = True
        FishBoardFilterPanel.Visible = False

        ReportFilterToolStripButton.Visible = False
        RefreshAllToolStripButton.Visible = False
        PrintToolStripButton.Visible = False
        ApplyFilterSubToolStripButton.Visible = True
        PrintSubToolStripButton.Visible = True

        'Make a filter
        Dim SQLFilter As String = ""

        Try


            ' On-water reports filter on trip.trip_start_time and use narrower paging positions.
            ' Every other report filters on tablet_trip.trip_date.
            If CurrentReportName = "On Water Trip Report" Then
                If Not YearComboBox.Text = "" Then
                    ' STRFTIME('%Y') gives the four-digit year as text, which is compared with the
                    ' chosen year. Single quotes in the combo text are doubled so the value stays
                    ' inside the SQL literal.
                    SQLFilter = " WHERE STRFTIME('%Y', trip.trip_start_time) = '" & YearComboBox.Text.Replace("'", "''") & "'"
                Else
                    'No filter -select this years trips
                    SQLFilter = " WHERE STRFTIME('%Y', trip.trip_start_time) = '" & Now.Year & "'"
                End If

                TripNameComboBox.Visible = False
                TripNameLabel.Visible = False


                PageNumberLabel.Location = New Point(205, 11)
                NextPageButton.Location = New Point(285, 3)
                PreviousPageButton.Location = New Point(164, 3)

                PageNumberLabel.Visible = True
                NextPageButton.Visible = True
                PreviousPageButton.Visible = True


            Else

                If Not YearComboBox.Text = "" Then
                    SQLFilter = " WHERE STRFTIME('%Y', tablet_trip.trip_date) = '" & YearComboBox.Text.Replace("'", "''") & "'"
                Else
                    'No filter -select this years trips
                    SQLFilter = " WHERE STRFTIME('%Y', tablet_trip.trip_date) = '" & Now.Year & "'"
                End If

                ' The trip name picker is shown only for tablet reports when catch is being
                ' tracked by client.
                If CatchBy = "By Client" Then

                    TripNameComboBox.Visible = True
                    TripNameLabel.Visible = True

                Else

                    TripNameComboBox.Visible = False
                    TripNameLabel.Visible = False

                End If

                PageNumberLabel.Location = New Point(441, 11)
                NextPageButton.Location = New Point(521, 3)
                PreviousPageButton.Location = New Point(400, 3)

                PageNumberLabel.Visible = True
                NextPageButton.Visible = True
                PreviousPageButton.Visible = True
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' If building the filter fails, the literal "NOFILTER" is passed on in its place and
            ' also kept as LastFilter.
            SQLFilter = "NOFILTER"
        End Try


        Dim ReportManager As New ReportManager(Me)

        ' The writer opens the report manager's HTML path, and the report is written through it
        ' before the browser is pointed at the same file.
        Dim HTMLStream As New System.IO.StreamWriter(ReportManager.HTMLFileName)

        'Only show the first 10 trips.  (ALso allow random page selection
        ReportManager.writeBiosampleReport("Halibut Catch Biosample Form", SQLFilter, BioSamplePageNumber + 1, HTMLStream, False)

        'Load the HTML file
        ReportWebBrowser.Url = New System.Uri("File:///" + ReportManager.HTMLFileName)

        'Update the report name
        CurrentSubReportName = "Halibut Biosample Report"

        'Add the years to the drop down
        If YearComboBox.Items.Count = 0 Then
            YearComboBox.Items.Clear()
            ' The year list is filled once, and only while it is empty. It runs from the current
            ' year down to 2005 inclusive, giving (current year - 2005 + 1) entries, and index 0
            ' selects the current year.
            For Year As Integer = Now.Year To 2005 Step -1
                Dim Index As Integer = YearComboBox.Items.Add(Year)
                Dim SelectedTrip As String = Index.ToString
            Next
            YearComboBox.SelectedIndex = 0
        End If

        ' The filter just used, or "NOFILTER", is remembered in LastFilter.
        LastFilter = SQLFilter

    End Sub

#End Region



#Region "Species Acronyms"

    ''' <summary>
    ''' This method has no Handles clause, so it runs only when attached with AddHandler or called
    ''' directly. It opens the species acronym dialog modally.
    ''' </summary>
    Private Sub SpeciesAcronymsSetupToolStripMenuItem_Click(ByVal sender As System.Object,
    ByVal e As System.EventArgs)

        Dim form As New SpeciesAcronymForm
        form.ShowDialog(Me)


    End Sub

#End Region

End Class
