' Handles the main form's catch-tracking mode menu and opens the logbook, licence, sync, database
' and CREST tools. Most panels are shown through BringControlToFront, which raises
' BringControlToFrontEvent so a subscriber can veto the switch. Module controls are built once, on
' first use, and reloaded on later visits. HalibutControl is shared by the recreational halibut
' button and the logbook button, so its constructor flag comes from whichever button creates it
' first. The progress-bar helpers let long-running callers drive ProgressBar, and only
' StepProgressBar marshals onto the UI thread.
Imports OpenNETCF.Desktop.Communication

Partial Public Class HomePageForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds no members of its own, so it behaves exactly like the RAPI class from the imported
    ''' OpenNETCF desktop communication library.
    ''' </summary>
    Friend Class HandheldRapi
        Inherits RAPI

    End Class

    ''' <summary>
    ''' Error dialog whose Details button is relabelled so that it opens the licence screen on the
    ''' owning form instead of showing details.
    ''' </summary>
    Friend Class LicenceMessage
        Inherits MessageForm
        ''' <summary>
        ''' Kept so the button handler can call back into the form that showed this dialog.
        ''' </summary>
        Private HomePageForm As HomePageForm = Nothing
        Public Sub New(ByVal Message As String, ByVal Details As String, ByVal HomePageForm As HomePageForm)
            MyBase.New(Message, "Can't be blank")
            Me.HomePageForm = HomePageForm
        End Sub
        ''' <summary>
        ''' Opens the licence panel through the form's public click handler, passing Nothing for
        ''' both arguments because that handler ignores them, then closes the dialog.
        ''' </summary>
        Protected Overrides Sub Details_btn_Click(ByVal sender As Object, ByVal e As EventArgs)
            HomePageForm.LicencesToolStripMenuItem_Click(Nothing, Nothing)
            Me.Close()
        End Sub
        ''' <summary>
        ''' The base Load runs first, and only then is the button text replaced, so any text the
        ''' base form sets is overwritten.
        ''' </summary>
        Protected Overrides Sub MessageForm_Load(ByVal sender As Object, ByVal e As EventArgs)
            MyBase.MessageForm_Load(sender, e)
            Details_btn.Text = "Add Licence(s)"
        End Sub
    End Class

    ''' <summary>
    ''' Cancel is passed ByRef so a handler can set it to True and stop BringControlToFront from
    ''' raising NewPanel.
    ''' </summary>
    Public Delegate Sub BringControlToFrontEventEventHandler(ByVal sender As Object, ByVal CurrentPanel As Panel, ByVal NewPanel As Panel, ByRef Cancel As Boolean)

    'http://www.codeproject.com/KB/edit/thread_safe_ctrl_access.aspx
    Private Delegate Sub SetupProgressBarDelegate(ByVal Maximum As Integer)
    Private Delegate Sub StepProgressBarDelegate()
    ''' <summary>
    ''' Signature used by StepProgressBar to re-invoke itself on the UI thread and get its Boolean
    ''' result back.
    ''' </summary>
    Private Delegate Function StepProgressBarFunction() As Boolean
#Region "Private Methods"
    ''' <summary>
    ''' Shared by the four "By ..." items, so sender decides the mode; nothing happens when the
    ''' clicked item is already checked.
    ''' </summary>
    Private Sub ByClientToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByClientToolStripMenuItem.Click, ByGuideToolStripMenuItem.Click, ByLodgeToolStripMenuItem.Click, ByRoomToolStripMenuItem.Click
        If Not CType(sender, ToolStripMenuItem).Checked Then
            ' The setting is persisted only when the mode actually changes, but the menu and
            ' labels below are refreshed either way.
            If CatchBy <> CType(sender, ToolStripMenuItem).Text Then
                Dim ConfigBroker As ConfigBroker = New ConfigBroker
                Dim DefaultConfig As Config = ConfigBroker.GetRecord
                ' A ConfigID of 0 marks the default configuration, so a new config row is inserted
                ' rather than the default being updated.
                If DefaultConfig IsNot Nothing AndAlso DefaultConfig.ConfigID = 0 Then 'Default config
                    With DefaultConfig
                        ' Each of the four mode flags is the result of comparing the clicked
                        ' item's text with one menu item's text; clicking "By Room", for example,
                        ' passes True only in the room position.
                        ConfigBroker.InsertRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, CType(sender, ToolStripMenuItem).Text = ByGuideToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByLodgeToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByRoomToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByClientToolStripMenuItem.Text, False, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
                    End With
                Else
                    With DefaultConfig
                        ConfigBroker.UpdateRecord(.BRAVETRAEmail, .HeadOfficeEmail, .SMTP, .ExportFrom, .ExportEmail, .UploadURL, .UploadUsername, .UploadPassword, .ExportsToHeadOffice, .SelectedDevice, .OutboundSSL, .Username, .Password, .OutboundPort, .FisheryManagerEmail, .UseOutlook, .UseThunderbird, CType(sender, ToolStripMenuItem).Text = ByGuideToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByLodgeToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByRoomToolStripMenuItem.Text, CType(sender, ToolStripMenuItem).Text = ByClientToolStripMenuItem.Text, .RecordMammals, .CrestUserName, .CrestPassWord, .CrestPath, .LastSyncDate, .CRESTProgram)
                    End With
                End If
                ' Both dock filters are cleared on a mode change, because filters chosen under the
                ' old mode may not apply to the new one.
                DockKeptFilterBy = Nothing
                DockReleasedFilterBy = Nothing
            End If
            ' Each drop-down entry is cast to ToolStripMenuItem, so the Track Catch menu must hold
            ' only menu items for this loop to run.
            For Index As Integer = 0 To TrackCatchToolStripMenuItem.DropDownItems.Count - 1
                CType(TrackCatchToolStripMenuItem.DropDownItems(Index), ToolStripMenuItem).Checked = False
            Next
            CType(sender, ToolStripMenuItem).Checked = True
            CatchBy = CType(sender, ToolStripMenuItem).Text
            SplashPanel.Visible = True
            BringControlToFront(SplashPanel)
            ImportClientsToolStripMenuItem.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            ClientsToolStripMenuItem.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            LabelFishPiecesToolStripMenuItem.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            PrintCoolerLabelsToolStripMenuItem.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            FishBoardToolStripButton.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            GuestReportToolStripButton.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            GuestCatchReportToolStripButton.Visible = CatchBy = "By Client" Or CatchBy = "By Room"
            ' Besides a client or room mode, this button also needs the selected device to be
            ' "Tablet".
            StaffSportFishCatchToolStripButton.Visible = SelectedDevice = "Tablet" AndAlso (CatchBy = "By Client" Or CatchBy = "By Room")
            ' Guides are hidden in lodge mode and for the "Mammal" device.
            GuidesToolStripMenuItem.Visible = (CatchBy <> "By Lodge" AndAlso SelectedDevice <> "Mammal")

            If CatchBy = "By Room" Then
                TagNumberLabel.Text = "Room Number:"
            Else
                TagNumberLabel.Text = "Tag Number:"
            End If
            ' Places the combo box 3 pixels left of the label's right edge, so it follows the
            ' label's current width after the text change.
            TagNumberCombobox.Location = New System.Drawing.Point(TagNumberLabel.Location.X + TagNumberLabel.Width - 3, TagNumberCombobox.Location.Y)
            If CatchBy = "By Room" Then
                ZaldarenTagNumberLabel.Text = "Room Number:"
            Else
                ZaldarenTagNumberLabel.Text = "Tag Number:"
            End If
            ZaldarenTagNumberCombobox.Location = New System.Drawing.Point(ZaldarenTagNumberLabel.Location.X + ZaldarenTagNumberLabel.Width - 3, ZaldarenTagNumberCombobox.Location.Y)
        End If
    End Sub

    ''' <summary>
    ''' The halibut logbook needs both a vessel-info record and a lodge; the vessel-info check is
    ''' made first and, when it fails, leads to the licence prompt.
    ''' </summary>
    Private Sub RecHalibutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecHalibutToolStripButton.Click
        Dim VesselInfoBroker As VesselInfoBroker = New VesselInfoBroker
        If VesselInfoBroker.GetRecordCount > 0 Then
            Dim LodgeBroker As LodgeBroker = New LodgeBroker
            If LodgeBroker.GetRecordCount > 0 Then
                ' The control is built once with True; later clicks reload the halibut logbook on
                ' the existing instance.
                If HalibutControl Is Nothing Then
                    HalibutControl = New HalibutModuleControl(Me, True)
                    HalibutControl.Dock = DockStyle.Fill
                    HalibutLogbookPanel.Controls.Add(HalibutControl)
                Else
                    HalibutControl.LoadHalibutLogBook()
                End If
                HalibutControl.Location = New Point(0, 0)
                BringControlToFront(HalibutLogbookPanel)
                HalibutLogbookPanel.Visible = True
            Else
                ' With no lodge on file, a blank lodge with a new GUID is created so the module
                ' can open; the error is shown only if that insert fails.
                If LodgeBroker.InsertRecord("", "", "", Guid.NewGuid.ToString, "", "", "") Then
                    If HalibutControl Is Nothing Then
                        HalibutControl = New HalibutModuleControl(Me, True)
                        HalibutControl.Dock = DockStyle.Fill
                        HalibutLogbookPanel.Controls.Add(HalibutControl)
                    Else
                        HalibutControl.LoadHalibutLogBook()
                    End If
                    HalibutControl.Location = New Point(0, 0)
                    BringControlToFront(HalibutLogbookPanel)
                    HalibutLogbookPanel.Visible = True
                Else
                    Globals.MessageForm.Message = "You have not entered a lodge."
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = SystemIcons.Error
                    Globals.MessageForm.ShowDialog(Me)
                End If
            End If

        Else
            ' The LicenceMessage dialog lets the user jump straight to the licence screen from
            ' this error.
            Dim LicenceMessage As New HomePageForm.LicenceMessage("Please enter an Experimental Recreational Licence.  Click Details for more information.", "", Me)
            LicenceMessage.Icon = SystemIcons.Error
            LicenceMessage.ShowDialog(Me)
        End If
    End Sub

    Private Sub ExportDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportDatabaseToolStripMenuItem.Click
        Dim DatabaseManager As DatabaseManager = New DatabaseManager(Me)
        DatabaseManager.ExportDatabase()
    End Sub

    ''' <summary>
    ''' The splash panel is brought forward only when ImportDatabase reports success, so a failed
    ''' import leaves the current view in place.
    ''' </summary>
    Private Sub ImportDatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportDatabaseToolStripMenuItem.Click
        Dim DatabaseManager As DatabaseManager = New DatabaseManager(Me)
        If DatabaseManager.ImportDatabase Then
            SplashPanel.Visible = True
            BringControlToFront(SplashPanel)
        End If
    End Sub

    ''' <summary>
    ''' Public so LicenceMessage can call it. The licence control is created on first use and
    ''' reloaded with ReloadForm afterwards.
    ''' </summary>
    Public Sub LicencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicencesToolStripMenuItem.Click
        If LicenceControl Is Nothing Then
            LicenceControl = New LicenceControl()
            LicenceControl.Location = New Point(0, 0)
            LicenceControl.Dock = DockStyle.Fill
            LicencePanel.Controls.Add(LicenceControl)
            LicenceControl.Show()
        Else
            LicenceControl.ReloadForm()
        End If
        BringControlToFront(LicencePanel)
        LicencePanel.Visible = True
    End Sub
    ''' <summary>
    ''' Finds the first direct child whose type is exactly Panel (subclasses do not match) and
    ''' reports it as the current panel; CurrentPanel stays Nothing if none is found.
    ''' </summary>
    Private Sub BringControlToFront(ByVal control As Control)
        Dim EventArgs As New EventArgs
        Dim CurrentPanel As Panel = Nothing
        Dim Cancel As Boolean
        For Index As Integer = 0 To Me.Controls.Count - 1
            If Me.Controls(Index).GetType Is GetType(Panel) Then
                CurrentPanel = Me.Controls(Index)
                Exit For
            End If
        Next
        ' Cancel is reset before the event so that only a subscriber can set it; when no handler
        ' is attached it stays False and the control is raised.
        Cancel = False
        RaiseEvent BringControlToFrontEvent(Me, CurrentPanel, control, Cancel)
        If Not Cancel Then
            control.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the logbook paths, no lodge is created here; the user must already have entered one.
    ''' </summary>
    Private Sub SynchMobileHandheldToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchMobileHandheldToolStripButton.Click
        Dim LodgeBroker As LodgeBroker = New LodgeBroker
        If LodgeBroker.GetRecordCount > 0 Then
            ' Rebuilt when it has been disposed as well as when it is missing, since a disposed
            ' control cannot be added again.
            If SyncMobileControl Is Nothing OrElse SyncMobileControl.IsDisposed Then
                SyncMobileControl = New SyncMobileControl(Me)
                SyncMobileControl.Dock = DockStyle.Fill
                SyncMobilePanel.Controls.Add(SyncMobileControl)
            End If
            ' Raised directly rather than through BringControlToFront, so BringControlToFrontEvent
            ' subscribers are not consulted for this panel.
            SyncMobilePanel.BringToFront()
        Else
            Globals.MessageForm.Message = "You have not entered a lodge."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
        End If
    End Sub
#End Region

#Region "Public Methods"
    Private Sub ApplyDatabaseScriptUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyDatabaseScriptUpdateToolStripMenuItem.Click
        Dim RemoteUpdateForm As RemoteUpdateForm = New RemoteUpdateForm()
        RemoteUpdateForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Resets the bar to zero with the given Maximum and shows it; StepProgressBar then advances it
    ''' one unit per call.
    ''' </summary>
    Public Sub SetupProgressBar(ByVal Maximum As Integer)
        ' When called off the UI thread this branch is empty, so the bar is left unchanged.
        If ProgressBar.InvokeRequired Then
        Else
            ProgressBar.Value = 0
            ProgressBar.Maximum = Maximum
            ProgressBar.BringToFront()
            ProgressBar.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True while a step fits within Maximum. With Maximum 3, the fourth call finds 3 + 1
    ''' &gt; 3, hides the bar and returns False, which callers can use to stop stepping.
    ''' </summary>
    Public Function StepProgressBar() As Boolean
        If Me.InvokeRequired Then
            ' Calls back through Invoke so the bar is touched only on the UI thread; the boxed
            ' Boolean result is cast back.
            Return CType(Me.Invoke(New StepProgressBarFunction(AddressOf StepProgressBar)), Boolean)
        Else
            If ProgressBar.Value + 1 <= ProgressBar.Maximum Then
                ProgressBar.Value += 1
                Return True
            Else
                ProgressBar.Visible = False
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Like SetupProgressBar, this acts only on the UI thread; the other branch is empty.
    ''' </summary>
    Public Sub HideProgressBar()
        If ProgressBar.InvokeRequired Then
        Else
            ProgressBar.Visible = False
        End If
    End Sub

    Private Sub MobileConfigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MobileConfigToolStripMenuItem.Click
        Dim MobileConfigForm As MobileConfigForm = New MobileConfigForm
        MobileConfigForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Same flow as the recreational halibut button, but the shared control is created with False
    ''' and later visits call LoadLogbook.
    ''' </summary>
    Private Sub LogbookToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogbookToolStripButton.Click
        Dim LodgeBroker As LodgeBroker = New LodgeBroker
        If LodgeBroker.GetRecordCount > 0 Then
            ' Whichever of the two buttons creates HalibutControl first fixes its constructor
            ' flag; the other button only reloads the existing instance.
            If HalibutControl Is Nothing Then
                HalibutControl = New HalibutModuleControl(Me, False)
                HalibutControl.Dock = DockStyle.Fill
                HalibutLogbookPanel.Controls.Add(HalibutControl)
            Else
                HalibutControl.LoadLogbook()
            End If
            HalibutControl.Location = New Point(0, 0)
            BringControlToFront(HalibutLogbookPanel)
            HalibutLogbookPanel.Visible = True
        Else
            If LodgeBroker.InsertRecord("", "", "", Guid.NewGuid.ToString, "", "", "") Then
                If HalibutControl Is Nothing Then
                    HalibutControl = New HalibutModuleControl(Me, False)
                    HalibutControl.Dock = DockStyle.Fill
                    HalibutLogbookPanel.Controls.Add(HalibutControl)
                Else
                    HalibutControl.LoadLogbook()
                End If
                HalibutControl.Location = New Point(0, 0)
                BringControlToFront(HalibutLogbookPanel)
                HalibutLogbookPanel.Visible = True
            Else
                Globals.MessageForm.Message = "You have not entered a lodge."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relies on a selected catch row whose Tag holds a Fish; the record is deleted by trip ID and
    ''' fish ID.
    ''' </summary>
    Private Sub DeleteHandheldCatchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteHandheldCatchButton.Click
        Globals.DecisionForm.Message = "Are you sure you want to delete the selected catch?"
        Globals.DecisionForm.Details = ""
        Globals.DecisionForm.Icon = SystemIcons.Question
        Globals.DecisionForm.Text = ""
        If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim FishBroker As FishBroker = New FishBroker
            If FishBroker.DeleteRecord(CType(CatchListView.SelectedItems(0).Tag, Fish).TripID, CType(CatchListView.SelectedItems(0).Tag, Fish).FishID) Then
                ' The row is removed from the list only after the database delete succeeds, so the
                ' view stays in step with the data.
                CatchListView.Items.Remove(CatchListView.SelectedItems(0))
            Else
                Globals.MessageForm.Message = "There was an error deleting the information from the database."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.Text = ""
                Globals.MessageForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The first selected trip row's Tag must be a Trip; only its TripID is needed for the delete.
    ''' </summary>
    Private Sub DeleteHandheldTripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteHandheldTripButton.Click
        Globals.DecisionForm.Message = "Are you sure you want to delete the selected trip?"
        Globals.DecisionForm.Details = ""
        Globals.DecisionForm.Icon = SystemIcons.Question
        Globals.DecisionForm.Text = ""
        If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim TripBroker As TripBroker = New TripBroker
            If TripBroker.DeleteRecord(CType(TripListView.SelectedItems(0).Tag, Trip).TripID) Then
                TripListView.Items.Remove(TripListView.SelectedItems(0))
            Else
                Globals.MessageForm.Message = "There was an error deleting the information from the database."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.Text = ""
                Globals.MessageForm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A trip fishery is identified by trip ID, fishery and start time together, all read from the
    ''' selected row's TripFishery tag.
    ''' </summary>
    Private Sub DeleteHandheldTripFisheryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteHandheldTripFisheryButton.Click
        Globals.DecisionForm.Message = "Are you sure you want to delete the selected trip fishery?"
        Globals.DecisionForm.Details = ""
        Globals.DecisionForm.Icon = SystemIcons.Question
        Globals.DecisionForm.Text = ""
        If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim TripFisheryBroker As TripFisheryBroker = New TripFisheryBroker
            If TripFisheryBroker.DeleteRecord(CType(FisheryListView.SelectedItems(0).Tag, TripFishery).TripID, CType(FisheryListView.SelectedItems(0).Tag, TripFishery).Fishery, CType(FisheryListView.SelectedItems(0).Tag, TripFishery).StartTime) Then
                FisheryListView.Items.Remove(FisheryListView.SelectedItems(0))
            Else
                Globals.MessageForm.Message = "There was an error deleting the information from the database."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.Text = ""
                Globals.MessageForm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub ExportToCRESTToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToCRESTToolStripButton.Click
        ' Hands the export the progress bar and the success and failure labels and panel, so it
        ' can report its progress and outcome on this form.
        ExportControl.ExportToCrest(ProgressBar, ExportSuccessLabel, ExportFailureLabel, ExportSuccessPanel, ExportControlWithPanelSize)
    End Sub

    Private Sub ImportDataFromCRESTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportDataFromCRESTToolStripMenuItem.Click
        Dim SyncCRESTForm As SyncCRESTForm = New SyncCRESTForm()
        SyncCRESTForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Opens the support address settings as a modal dialog owned by this form.
    ''' </summary>
    Private Sub SupportSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportSettingsToolStripMenuItem.Click
        Dim SupportAddressForm As SupportAddressForm = New SupportAddressForm
        SupportAddressForm.ShowDialog(Me)
    End Sub
#End Region

End Class
