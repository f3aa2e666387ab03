''' <summary>
''' Lists stored halibut trips in a grid, showing vessel names in halibut-trip mode and book numbers
''' otherwise, and lets the user tick which trips to export. The ticked trips can be written to an
''' XML file the user picks, emailed as an XML attachment, or sent through CRESTManager. Each row's
''' Tag holds its HalibutTripInfo, and column 2 is the export checkbox; GetExportTrips and
''' GetExportTripIDs read the ticks back as a comma-separated string or as an integer list. After a
''' successful write or send, each export path passes the same trip IDs to
''' HalibutTripInfoBroker.UpdateUploaded and reloads the grid, so the ticks are rebuilt from the
''' stored Uploaded flags. m_HalibutTrip is fixed in the constructor and decides the first column's
''' content, which records the broker loads, and where Back returns.
''' </summary>
Public Class HalibutExportDataControl
    Private m_HomePage As HomePageForm = Nothing
    Private m_Mainform As HalibutModuleControl = Nothing
    ''' <summary>
    ''' True until the constructor overwrites it. It chooses vessel names or book numbers for the
    ''' first column, is passed to the broker that loads the records, and picks the Back
    ''' destination.
    ''' </summary>
    Dim m_HalibutTrip As Boolean = True

    ''' <summary>
    ''' Keeps two owners for later use: m_HomePage supplies the progress bar and the activation
    ''' prompt, and m_Mainform handles Back. Only the first column's header changes with HalibutTrip
    ''' here; its cell content is chosen in PopulateExportDataGrid. The CREST button is hidden and
    ''' the file-export button is shown whatever the arguments are.
    ''' </summary>
    Public Sub New(ByVal HomePage As HomePageForm, ByVal Mainform As HalibutModuleControl, ByVal ShowBack As Boolean, ByVal HalibutTrip As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        m_HomePage = HomePage
        m_Mainform = Mainform
        BackToolStripButton.Visible = ShowBack
        m_HalibutTrip = HalibutTrip
        If HalibutTrip = False Then
            LodgeName.HeaderText = "Book Number"
        End If
        ExportToCrestToolStripButton.Visible = False
        ExportBRAVETRAToolStripButton.Visible = True

        ' Add any initialization after the InitializeComponent()

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the stored records and clears old rows first, so it can be called
    ''' again after each export. Every tick is derived from the record's Uploaded flag, so any ticks
    ''' the user changed are discarded.
    ''' </summary>
    Private Sub PopulateExportDataGrid()

        Dim TripInfoBroker = New HalibutTripInfoBroker
        Dim HalibutTripInfo As List(Of HalibutTripInfo) = TripInfoBroker.GetRecordsOrderByUploaded(m_HalibutTrip)
        ExportHalibutDataGridView.Rows.Clear()

        Dim Row As DataGridViewRow = Nothing
        Dim Vessel As VesselInfo
        Dim VesselBroker As New VesselInfoBroker
        Vessel = Nothing
        For i As Integer = 0 To HalibutTripInfo.Count - 1
            ExportHalibutDataGridView.Rows.Add()

            Row = ExportHalibutDataGridView.Rows(ExportHalibutDataGridView.RowCount - 1)
            Row.Selected = False

            With HalibutTripInfo(i)

                If m_HalibutTrip = True Then
                    ' Vessel lookups are cached only against the previous row. A run of rows with
                    ' the same VesselID costs one GetRecord call, but VesselIDs 3, 5, 3 cost three
                    ' calls.
                    If Vessel Is Nothing OrElse .VesselID <> Vessel.VesselID Then
                        Vessel = VesselBroker.GetRecord(.VesselID)
                    End If

                    ' A vessel ID with no record leaves the cell blank instead of failing.
                    If Vessel IsNot Nothing Then
                        Row.Cells(0).Value = Vessel.Name
                    Else
                        Row.Cells(0).Value = ""
                    End If
                Else
                    Row.Cells(0).Value = .BookNumber
                End If

                Row.Cells(1).Value = .DateFished.ToShortDateString()
                ' Setting TrueValue and FalseValue explicitly gives both ID readers a fixed value
                ' to compare the cell against.
                CType(Row.Cells(2), DataGridViewCheckBoxCell).TrueValue = True
                CType(Row.Cells(2), DataGridViewCheckBoxCell).FalseValue = False
                ' The tick is the inverse of Uploaded, so only trips not yet uploaded start out
                ' selected for export.
                Row.Cells(2).Value = Not .Uploaded

                ' The Tag is the only link from a row back to its record. GetExportTrips and
                ' GetExportTripIDs cast it to HalibutTripInfo.
                Row.Tag = HalibutTripInfo(i)

                ' Pending rows get the same pale green for the normal and selected states, so
                ' selecting a row doesn't hide that it is pending. Uploaded rows keep the grid's
                ' default style.
                If .Uploaded = False Then
                    Row.DefaultCellStyle.BackColor = Color.FromArgb(227, 252, 229)
                    Row.DefaultCellStyle.SelectionBackColor = Color.FromArgb(227, 252, 229)
                    Row.DefaultCellStyle.ForeColor = Color.Black
                    Row.DefaultCellStyle.SelectionForeColor = Color.Black
                End If


            End With
        Next

    End Sub

    Private Sub HalibutExportDataControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The grid is filled when the control loads, not in the constructor.
        PopulateExportDataGrid()
    End Sub


    Private Sub EmailBRAVETRAToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailBRAVETRAToolStripButton.Click
        ' Without activation the user gets one chance through the activation form. If that does
        ' not succeed, nothing is exported.
        If VersionBroker.IsActivated() = False Then
            If m_HomePage.BringUpActivationForm() = False Then
                Exit Sub
            End If
        End If

        Try
            Dim Config As Config
            Dim ConfigBroker As ConfigBroker
            Dim LodgeBroker As LodgeBroker
            Dim Lodge As List(Of Lodge)

            LodgeBroker = New LodgeBroker
            Lodge = LodgeBroker.GetRecords

            ' Only the first lodge is used later, for the file name and the message body, so at
            ' least one must exist.
            If Lodge.Count = 0 Then
                Globals.MessageForm.Message = "You need to setup a lodge."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.Text = ""
                Globals.MessageForm.ShowDialog(Me)
                Exit Sub
            End If


            ' Commits a checkbox edit that is still in progress. Without it, a tick just clicked
            ' in the current cell might not be seen by GetExportTrips.
            ExportHalibutDataGridView.EndEdit()

            Dim ExportData = GetExportTrips()
            ConfigBroker = New ConfigBroker
            Config = ConfigBroker.GetRecord

            ' A blank BRAVETRA address stops the export before anything is written. It is checked
            ' before the empty-selection test.
            If Config.BRAVETRAEmail.Trim() <> "" Then
                If ExportData = "" Then
                    Globals.MessageForm.Message = "There is no data to export."
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = SystemIcons.Error
                    Globals.MessageForm.ShowDialog(Me)
                    Exit Sub
                Else
                    Globals.DecisionForm.Message = "Are you sure you want to email the trip data to the Marine Records Agency?"
                    Globals.DecisionForm.Icon = SystemIcons.Question
                    If Globals.DecisionForm.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
                        Dim Exporter As HalibutExporter
                        Dim Path As String
                        Dim ExportTime As Date
                        Dim File As String
                        Dim XMLSaved As String
                        Dim ExportFileName As String

                        m_HomePage.ProgressBar.Location = New Point(((Me.Width - 205) / 2), ((Me.Height - 23) / 2))
                        ' The control stays disabled until the Finally block, so the ticks cannot
                        ' change between building the file and the second GetExportTrips call that
                        ' marks trips uploaded.
                        Me.Enabled = False

                        m_HomePage.ProgressBar.StartProgressBar(10)

                        Exporter = New HalibutExporter

                        Path = Globals.GetApplicationPath() & "Exports"

                        ' Empties the Exports folder so it holds only the file being sent. The
                        ' folder must already exist, or GetFiles throws and the outer Catch shows
                        ' the error.
                        For Each File In IO.Directory.GetFiles(Path)
                            IO.File.Delete(File)
                        Next
                        ExportTime = Date.Now()
                        ' Replace is applied only to the name inside the parentheses, so the
                        ' folder path keeps its backslashes. Slashes and commas in the lodge name
                        ' or date become spaces. The shape is "ZallaTra-<lodge> (<Month> <day>
                        ' <year> HH.MM.SS).xml".
                        ExportFileName = Path & "\" & ("ZallaTra-" & Lodge(0).LodgeName & " (" & MonthName(ExportTime.Month(), False) & " " & ExportTime.Day() & ", " & ExportTime.Year() & " " & Globals.PadZeros(ExportTime.TimeOfDay.Hours, 2) & "." & Globals.PadZeros(ExportTime.TimeOfDay.Minutes, 2) & "." & Globals.PadZeros(ExportTime.TimeOfDay.Seconds, 2) & ").xml").Replace("/", " ").Replace("\", " ").Replace(",", " ")
                        m_HomePage.ProgressBar.Value = 20
                        ' XMLSaved is a String, so the check below converts it with CBool. A value
                        ' that is neither a Boolean word nor a number would throw and reach the
                        ' outer Catch.
                        XMLSaved = Exporter.GetHalibutXML(ExportData, ExportFileName)
                        m_HomePage.ProgressBar.Value = 30

                        m_HomePage.ProgressBar.Value = 40

                        m_HomePage.ProgressBar.Value = 50

                        ' A False result is treated as failure, and nothing is sent or marked.
                        If Not CBool(XMLSaved) Then
                            m_HomePage.ProgressBar.EndProgressBar()
                            Globals.MessageForm.Message = "The export file could not be created"
                            Globals.MessageForm.Details = ""
                            Globals.MessageForm.Icon = SystemIcons.Error
                            Globals.MessageForm.ShowDialog(Me)
                            Exit Sub
                        End If

                        Dim ExportMessage As New Message

                        Dim Communicator = New Communicate
                        ExportMessage.Subject = "BRAVETRA Rec ELog Export"

                        ' ExportsToHeadOffice is compared as the text "True". When it matches, the
                        ' recipient string is the BRAVETRA address, a comma, then the head office
                        ' address.
                        If ConfigBroker.GetRecord().ExportsToHeadOffice = "True" Then
                            ExportMessage.MessageToEMailAddress = ConfigBroker.GetRecord().BRAVETRAEmail & "," & ConfigBroker.GetRecord.HeadOfficeEmail
                        Else
                            ExportMessage.MessageToEMailAddress = ConfigBroker.GetRecord().BRAVETRAEmail
                        End If

                        ExportMessage.MessageFrom = ConfigBroker.GetRecord().ExportFrom

                        ExportMessage.MessageFromEMailAddress = ConfigBroker.GetRecord().ExportEmail

                        Dim LodgeName As String = ""

                        ExportMessage.Attachments.Add(ExportFileName)
                        LodgeName = Lodge(0).LodgeName

                        ExportMessage.Message = "The attached document contains halibut data from " & LodgeName & "."

                        If Config Is Nothing Then
                            Config = ConfigBroker.GetRecord
                        End If


                        Dim Mailer = New EmailManager
                        Dim success As Boolean = False
                        Dim successMessage As String = ""

                        'determine if using outlook
                        If (Mailer.OutlookInstalled = False Or Config.UseOutlook = False) AndAlso Config.UseThunderbird = False Then
                            'send message casually
                            success = Communicator.SendMessage(Config.SMTP, ExportMessage, Config.OutboundSSL, Config.Username, Config.Password, Config.OutboundPort)
                            If success = True Then
                                successMessage = "The data export was sent successfully"
                            End If
                        Else
                            'open up outlook to save message manually
                            success = Mailer.CreateEmail(ExportMessage, Config.UseThunderbird)
                        End If
                        If success = True Then

                            Dim UploadBroker As New HalibutTripInfoBroker
                            ' GetExportTrips is read again here. Because the control is disabled,
                            ' it returns the same IDs that went into the file. The grid is
                            ' reloaded only when this update succeeds; otherwise the failure label
                            ' says the data was sent but not marked.
                            success = UploadBroker.UpdateUploaded(GetExportTrips())
                            If success = True Then
                                m_HomePage.ProgressBar.EndProgressBar()
                                PopulateExportDataGrid()
                            Else
                                m_HomePage.ProgressBar.EndProgressBar()
                                VesselSummaryInfoSuccessLabel.Visible = False
                                VesselSummaryInfoFailureLabel.Visible = True
                                VesselSummaryInfoFailureLabel.Text = "The data export was sent but the database could not be updated"
                                VesselSummaryInfoSuccessPanel.Visible = True
                            End If
                        Else
                            ' A failed send leaves the Uploaded flags and the grid unchanged, so
                            ' the same trips stay ticked for another attempt.
                            m_HomePage.ProgressBar.EndProgressBar()
                            VesselSummaryInfoSuccessLabel.Visible = False
                            VesselSummaryInfoFailureLabel.Visible = True
                            VesselSummaryInfoFailureLabel.Text = "The data export could not be sent"
                            VesselSummaryInfoSuccessPanel.Visible = True
                        End If
                    End If
                End If
            Else
                Globals.MessageForm.Message = "You must configure the Email Settings to continue"
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = SystemIcons.Error
                Globals.MessageForm.ShowDialog(Me)
            End If
        Catch ex As Exception
            Globals.MessageForm.SetupException(ex)
            Globals.MessageForm.ShowDialog(Me)
            LogManager.LogException(ex.Message)
        Finally
            ' Runs after every exit from the Try, including the early Exit Sub calls. The control
            ' is re-enabled and the bar hidden even when the lodge check or file creation stops
            ' the export.
            Me.Enabled = True
            m_HomePage.ProgressBar.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Writes the ticked trips to a file the user picks, then marks them uploaded and reloads the
    ''' grid.
    ''' </summary>
    Private Sub ExportBRAVETRAToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBRAVETRAToolStripButton.Click

        If VersionBroker.IsActivated() = False Then
            If m_HomePage.BringUpActivationForm() = False Then
                Exit Sub
            End If
        End If

        Dim Time As Date = Date.Now()
        ' The dialog is reached through the HomePageForm default instance, not through m_HomePage.
        HomePageForm.SaveFileDialog1.Filter = "XML files (*.xml)|*.xml"
        ' The suggested name depends on Globals.SelectedDevice and the current time. IIf evaluates
        ' both prefixes but returns one. Only slashes are replaced here, not commas, so the name
        ' keeps the comma after the day.
        HomePageForm.SaveFileDialog1.FileName = (IIf(Globals.SelectedDevice = "Paper Logbook", "ZallaTra-Paper Logbook (", "ZallaTra-Halibut (") & MonthName(Time.Month(), False) & " " & Time.Day() & ", " & Time.Year() & " " & Globals.PadZeros(Time.TimeOfDay.Hours, 2) & "." & Globals.PadZeros(Time.TimeOfDay.Minutes, 2) & "." & Globals.PadZeros(Time.TimeOfDay.Seconds, 2) & ").xml").Replace("/", " ").Replace("\", " ")

        ExportHalibutDataGridView.EndEdit()

        Dim ExportData As String
        ExportData = GetExportTrips()

        If ExportData = "" Then
            Globals.MessageForm.Message = "There is no data to export."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(Me)
            Exit Sub
        Else
            ' Cancelling the dialog ends the handler with nothing written or marked.
            If HomePageForm.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    Me.Enabled = False

                    m_HomePage.ProgressBar.StartProgressBar()

                    Dim Exporter As HalibutExporter
                    Dim TripInfoBroker As HalibutTripInfoBroker


                    Exporter = New HalibutExporter

                    ' A False result is treated as failure, and nothing is marked uploaded.
                    If Not Exporter.GetHalibutXML(ExportData, HomePageForm.SaveFileDialog1.FileName) Then
                        Globals.MessageForm.Message = "The export file could not be created"
                        Globals.MessageForm.Details = ""
                        Globals.MessageForm.Icon = SystemIcons.Error
                        Globals.MessageForm.Text = ""
                        Globals.MessageForm.ShowDialog(Me)
                        Exit Sub
                    End If
                    ' The reload after marking lets rows whose Uploaded flag is now set lose their
                    ' tick and green colour.
                    TripInfoBroker = New HalibutTripInfoBroker
                    TripInfoBroker.UpdateUploaded(GetExportTrips)
                    PopulateExportDataGrid()

                    Globals.MessageForm.Message = "The data was exported successfully."
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = SystemIcons.Information
                    Globals.MessageForm.Text = ""
                    Globals.MessageForm.ShowDialog(Me)
                Catch ex As Exception
                    Globals.MessageForm.SetupException(ex)
                    Globals.MessageForm.ShowDialog(Me)
                    LogManager.LogException(ex.Message)
                Finally
                    ' Also runs when the file could not be created, because an Exit Sub inside Try
                    ' still passes through Finally.
                    m_HomePage.ProgressBar.EndProgressBar()
                    Me.Enabled = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the TripIDs of ticked rows in grid order with a comma and a space. For example, rows
    ''' with IDs 4 and 9 ticked give "4, 9". With no ticked rows the result is an empty string,
    ''' which callers treat as nothing to export.
    ''' </summary>
    Private Function GetExportTrips() As String
        Dim ExportTripToCREST As String = ""
        For Each row As DataGridViewRow In ExportHalibutDataGridView.Rows
            If row.Cells(2).Value = CType(row.Cells(2), DataGridViewCheckBoxCell).TrueValue Then
                If ExportTripToCREST = "" Then
                    ExportTripToCREST = CType(row.Tag, HalibutTripInfo).TripID
                Else
                    ExportTripToCREST = ExportTripToCREST & ", " & CType(row.Tag, HalibutTripInfo).TripID
                End If
            End If
        Next

        Return ExportTripToCREST
    End Function

    ''' <summary>
    ''' Uses the same row selection as GetExportTrips but returns integers. The CREST export uses it
    ''' for its count check and for the export call.
    ''' </summary>
    Private Function GetExportTripIDs() As List(Of Integer)
        Dim ExportListToCREST As New List(Of Integer)
        For Each row As DataGridViewRow In ExportHalibutDataGridView.Rows
            If row.Cells(2).Value = CType(row.Cells(2), DataGridViewCheckBoxCell).TrueValue Then
                ExportListToCREST.Add(CType(row.Tag, HalibutTripInfo).TripID)
            End If
        Next

        Return ExportListToCREST
    End Function

    ''' <summary>
    ''' Ticks or clears every row, including rows already uploaded, so earlier trips can be selected
    ''' again.
    ''' </summary>
    Private Sub SelectAllHandheldCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllHandheldCheckBox.CheckedChanged
        If SelectAllHandheldCheckBox.Checked = True Then
            For Each Row As DataGridViewRow In ExportHalibutDataGridView.Rows
                Row.Cells(2).Value = True
            Next
        Else
            For Each Row As DataGridViewRow In ExportHalibutDataGridView.Rows
                Row.Cells(2).Value = False
            Next
        End If
    End Sub

    Private Sub BackToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripButton.Click
        ' Back goes to the view that matches the mode the control was built for.
        If m_HalibutTrip = True Then
            m_Mainform.LoadHalibutLogBook()
        Else
            m_Mainform.LoadLogbook()
        End If

    End Sub

    ''' <summary>
    ''' Sends the ticked trips through CRESTManager. On success it marks them uploaded, shows the
    ''' success label and reloads the grid.
    ''' </summary>
    Private Sub ExportToCrestToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToCrestToolStripButton.Click

        Dim ExportListToCREST = GetExportTripIDs()
        Dim Success As Boolean = False
        If ExportListToCREST.Count > 0 Then
            m_HomePage.ProgressBar.Location = New Point(((Me.Width - 205) / 2), ((Me.Height - 23) / 2))
            m_HomePage.ProgressBar.StartProgressBar(10)
            Dim CRESTManager = New CRESTManager(Nothing, Nothing)

            ' The export type follows Globals.SelectedDevice. Any other device leaves Success
            ' False, so the failure labels appear with no CREST call made.
            If Globals.SelectedDevice = "Paper Logbook" Then
                Success = CRESTManager.ExportDataToCREST(CRESTManager.ExportType.RecPaperLogbook, GetExportTripIDs)

            ElseIf Globals.SelectedDevice = "Quota Halibut" Then
                Success = CRESTManager.ExportDataToCREST(CRESTManager.ExportType.RecHalibut, GetExportTripIDs)

            End If
            m_HomePage.ProgressBar.Value = 70
            m_HomePage.ProgressBar.Value = 80

            If Success = True Then
                Dim UploadBroker As New HalibutTripInfoBroker
                Dim exportList As String = ""
                ' Builds the ID list for UpdateUploaded without spaces. IDs 4 and 9 give "4,9,",
                ' and the Trim then drops the trailing comma, leaving "4,9".
                For i As Integer = 0 To ExportListToCREST.Count - 1
                    exportList &= ExportListToCREST(i) & ","

                Next
                exportList = exportList.Trim(",")
                UploadBroker.UpdateUploaded(exportList)
                m_HomePage.ProgressBar.EndProgressBar()

                VesselSummaryInfoSuccessLabel.Visible = True
                VesselSummaryInfoFailureLabel.Visible = False

                VesselSummaryInfoSuccessLabel.Text = "The data was exported successfully."
                VesselSummaryInfoSuccessPanel.Visible = True

                PopulateExportDataGrid()
            Else
                m_HomePage.ProgressBar.EndProgressBar()
                ' The detail dialog appears only when CRESTManager recorded error text. The
                ' failure label is shown either way.
                If CRESTManager.ErrorDetails <> "" Then
                    Globals.MessageForm.Message = "The data could not be exported"
                    Globals.MessageForm.Icon = SystemIcons.Error
                    Globals.MessageForm.Details = CRESTManager.ErrorDetails
                    Globals.MessageForm.ShowDialog(Me)
                End If
                VesselSummaryInfoSuccessLabel.Visible = False
                VesselSummaryInfoFailureLabel.Visible = True

                VesselSummaryInfoFailureLabel.Text = "The data could not be exported"
                VesselSummaryInfoSuccessPanel.Visible = True
            End If
        Else
            Globals.MessageForm.Message = "There is no data to export."
            Globals.MessageForm.Icon = SystemIcons.Information
            Globals.MessageForm.Details = ""
            Globals.MessageForm.ShowDialog(Me)
        End If

    End Sub
End Class
