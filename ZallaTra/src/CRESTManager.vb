' Sends recreational log trips to the CREST web service and refreshes local lookup tables from it.
' ExportDataToCREST drives an export: CreateCRESTXML asks the nested RecELogRecord for trips read
' from SQLite, each carrying its catch and bio records, and writes them into an in-memory XML
' document. That document is then validated against the schema, submitted with the stored
' credentials, and recorded in transaction history under the same GUID that was written into it.
' SyncDatabase walks the shared array of SyncableObject brokers in two passes, first fetching
' codes from the service and then applying each table inside its own savepoint within one
' transaction. Failures are kept in ErrorDetails and ErrorMessage for the caller, and progress
' text goes to optional form controls, marshalled to the UI thread when needed.
Imports CREST.API
Imports CREST.API.Code.Exceptions
Imports CREST.API.CrestRemoteService
Imports CREST.API.Schema
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports System.Xml

''' <summary>
''' Each instance holds per-run state: error text, the cancel flag and the progress controls. Error
''' text is appended to and never reset, so using one instance per export or sync keeps messages
''' from different runs apart.
''' </summary>
Public Class CRESTManager
    Inherits ZallaTra.RelationalBroker
    ''' <summary>
    ''' Schema location passed to CrestCore, which validates each generated document before it is
    ''' submitted.
    ''' </summary>
    Private Const CREST_URI_STRING As String = "https://crest.example/CRESTWS/CREST.xsd"
    ''' <summary>
    ''' Set only by ExportDataToCREST, from the joined error lines of a failure. It is never
    ''' cleared, so after a later successful call it can still hold text from an earlier failure.
    ''' </summary>
    Private m_ErrorDetails As String = ""
    ''' <summary>
    ''' Filled by SyncDatabase, with one CRLF-terminated message per failed table or failed run.
    ''' </summary>
    Private m_ErrorMessage As String = ""
    Private m_WarningMessages As List(Of String) = New List(Of String)
    Private m_SkippedRecords As List(Of Guid) = New List(Of Guid)
    ''' <summary>
    ''' Either control may be Nothing, in which case no progress is shown.
    ''' </summary>
    Private m_ProgressBar As System.Windows.Forms.ProgressBar = Nothing
    Private m_ProgressLabel As System.Windows.Forms.Label = Nothing
    ''' <summary>
    ''' Shared by all instances. Array order sets the order in which tables are fetched and applied.
    ''' SyncDatabase replaces the array at the start of each run because failed entries are set to
    ''' Nothing during a run.
    ''' </summary>
    Private Shared SyncableTables() As SyncableObject = {New ProgramsBroker(), New SpeciesBroker(), New AreaBroker(), New PartyBroker(), New AdiposeBroker()}
    ''' <summary>
    ''' Checked only between tables in both SyncDatabase loops, so a table already in progress
    ''' finishes. A cancel in the second loop still reaches Commit, so tables already applied are
    ''' kept.
    ''' </summary>
    Private m_Cancel As Boolean = False
    ''' <summary>
    ''' Only Complete exists. Its name string is what gets stored as the status of a history row.
    ''' </summary>
    Enum TransactionStatus
        Complete
    End Enum
    ''' <summary>
    ''' Chooses which broker builds the trip, catch and bio queries. RecHalibut and RecPaperLogbook
    ''' share the same exporter queries.
    ''' </summary>
    Enum ExportType
        HandheldDevice
        TabletDevice
        RecHalibut
        RecPaperLogbook
    End Enum
    Public Sub New(ByVal ProgressBar As Windows.Forms.ProgressBar, ByVal ProgressLabel As Windows.Forms.Label)
        m_ProgressBar = ProgressBar
        m_ProgressLabel = ProgressLabel
    End Sub

    Public ReadOnly Property ErrorDetails As String
        Get
            Return m_ErrorDetails
        End Get
    End Property
    ''' <summary>
    ''' Setting this to True asks a running SyncDatabase to stop before its next table;
    ''' ExportDataToCREST does not read it.
    ''' </summary>
    Public Property CancelCrest() As Boolean
        Get
            Return m_Cancel
        End Get
        Set(ByVal value As Boolean)
            m_Cancel = value
        End Set
    End Property

    ''' <summary>
    ''' Registers the lodge as an organization party with the lodge role and stores the returned id
    ''' through PartyBroker. When the service reports a duplicate, the id carried by the exception
    ''' is stored instead, so repeating the call for an already registered lodge still ends with a
    ''' stored id. Any other error is only logged, so the caller goes on without a party code.
    ''' </summary>
    Public Sub CreatePartyCode(ByVal CrestRC As CrestRemoteClient, ByVal Lodge As ZallaTra.Lodge)
        Dim iPartyId As Integer = NullInt
        Dim PartyBroker As PartyBroker = New PartyBroker()
        Try
            iPartyId = CrestRC.CreateParty(Lodge.LodgeName, CrestPartyType.Organization, CrestPartyRole.Lodge)
            PartyBroker.InsertPartyUpdateLodge(Lodge.LodgeName, iPartyId, Date.Now)
        Catch ex As CREST.API.Code.Exceptions.DuplicatePartyException
            PartyBroker.InsertPartyUpdateLodge(Lodge.LodgeName, ex.DuplicatePartyId, Date.Now)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False on any failure. Service faults, invalid XML, client errors and access denial
    ''' also set ErrorDetails; other exceptions are only logged. Data is passed as the trip id list
    ''' to RecELogRecord.GetRecELogRecords and is also handed to the history broker.
    ''' </summary>
    Public Function ExportDataToCREST(ByVal ExportType As ExportType, ByVal Data As Object) As Boolean
        Dim MS As IO.MemoryStream = New IO.MemoryStream()
        ' This GUID is written into the document's TransactionGUID attribute and into the history
        ' row, which ties the two together.
        Dim TransGuid As Guid = Guid.NewGuid()
        If Not CreateCRESTXML(MS, ExportType, Data, TransGuid) Then
            Return False
        End If

        'Read from the memory stream and validate
        Dim XMLString As String = ""
        ' The XmlTextWriter leaves the stream positioned at its end. Without rewinding to 0,
        ' ReadToEnd would return an empty string and validation would see no document.
        Dim CurrentPosition As Long = MS.Position
        MS.Position = 0
        Dim SR As IO.StreamReader = New IO.StreamReader(MS)
        XMLString = SR.ReadToEnd()
        MS.Position = CurrentPosition

        ' From here on, any exception is caught below and turned into a False return.
        Dim NewCrest As New CrestCore(New Uri(CREST_URI_STRING))
        Dim bValid As Boolean = False
        Try
            ' A False result returns without setting ErrorDetails, so the caller sees only the
            ' False return.
            bValid = NewCrest.ValidateXML(XMLString)
            If Not bValid Then
                Return False
            Else
                Dim Config As Config
                Dim CB As ConfigBroker = New ConfigBroker()
                Config = CB.GetRecord()
                ' The client is built from the credentials in the single config record.
                Dim CRESTRC As CrestRemoteClient = New CrestRemoteClient(Config.CrestUserName, Config.CrestPassWord)

                'Get the lodge record so we can get their CREST number through Party reference
                Dim Lodge As Lodge
                Dim LodgeBroker As LodgeBroker = New LodgeBroker()
                ' Takes the first lodge record. An empty lodge table throws here, and the general
                ' handler below logs it and returns False.
                Lodge = LodgeBroker.GetRecords()(0)
                ' A party code is created only when none is stored. CreatePartyCode handles its
                ' own errors, so submission proceeds even if registration failed.
                If Lodge.PartyCode = "" Then
                    CreatePartyCode(CRESTRC, Lodge)
                End If
                ' A history row is written only after the service accepts the document. On a False
                ' return nothing is recorded, so the same trips remain eligible to be sent again.
                If CRESTRC.SubmitXmlToCrest(XMLString) Then
                    'Update the transaction history table with the guid, and exported ids
                    Dim THB As TransactionHistoryBroker = New TransactionHistoryBroker()
                    ' The full XML text and the exported Data are stored with the GUID and the
                    ' Complete status name.
                    THB.InsertRecords(TransGuid, DateTime.Now, TransactionStatus.Complete.ToString(), XMLString, Data, ExportType)
                    Return True
                Else
                    'should never hit this...hopefully.
                    Return False
                End If

            End If
        Catch ex As FaultException(Of CrestImportFault)
            ' The fault's message lines are joined with CRLF; for example, two messages A and B
            ' become A, CRLF, B. The combined text is both kept and logged.
            m_ErrorDetails = Join(ex.Detail.ErrorMessages, Chr(13) & Chr(10))
            LogManager.LogException(ex.Message & Chr(13) & Chr(10) & m_ErrorDetails)
            Return False
        Catch ex As InvalidXmlException
            m_ErrorDetails = Join(ex.ErrorMessages, Chr(13) & Chr(10))
            LogManager.LogException(ex.Message & Chr(13) & Chr(10) & m_ErrorDetails)
            Return False
        Catch ex As CrestClientException
            m_ErrorDetails = Join(ex.ErrorMessages, Chr(13) & Chr(10))
            LogManager.LogException(ex.Message & Chr(13) & Chr(10) & m_ErrorDetails)
            Return False
        Catch ex As SecurityAccessDeniedException
            ' Access denial carries no message list, so only the exception message is kept.
            m_ErrorDetails = ex.Message
            LogManager.LogException(ex.Message)
            Return False
        Catch ex As Exception
            ' ErrorDetails is left as it was, so it may still hold text from an earlier failure.
            LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes CRESTDataImport &gt; RecELogRecords &gt; one RecELogHeaderRecord per trip. Returns
    ''' False when the trips could not be read; other failures surface as exceptions.
    ''' </summary>
    Private Function CreateCRESTXML(ByVal MemoryStream As IO.MemoryStream, ByVal ExportType As CRESTManager.ExportType, ByVal Data As Object, ByVal TransGuid As Guid) As Boolean
        ' A Nothing result means the SQLite read failed and was already logged.
        Dim CrestRecords As List(Of RecELogRecord) = Nothing
        CrestRecords = RecELogRecord.GetRecELogRecords(ExportType, Data)
        If CrestRecords Is Nothing Then Return False

        ' With a Nothing encoding, XmlTextWriter writes UTF-8 and leaves the encoding attribute
        ' out of the XML declaration.
        Dim XMLWriter As XmlTextWriter = New XmlTextWriter(MemoryStream, Nothing)
        Dim VersionBroker As New VersionBroker()
        ' The version record's label becomes the ClientVersion attribute.
        Dim Version = VersionBroker.GetRecord()
        With XMLWriter
            .WriteStartDocument()
            .WriteStartElement("CRESTDataImport")
            .WriteAttributeString("TransactionGUID", TransGuid.ToString())
            .WriteAttributeString("ClientName", "RecELog")
            .WriteAttributeString("ClientVersion", Version.Label)
            .WriteAttributeString("ClientUsername", "ExampleUser")

            ' Each record writes its own header element, with its catch and bio children nested
            ' inside it.
            .WriteStartElement("RecELogRecords")
            'Need to loop through each record and write to XML
            For Index As Integer = 0 To CrestRecords.Count - 1
                CrestRecords(Index).ToXML(XMLWriter)
            Next Index

            .WriteEndElement()
            .WriteEndElement()
            .WriteEndDocument()
            ' Flush pushes the buffered output into the MemoryStream for the caller to read. The
            ' writer is not closed, because closing it would also close the stream.
            .Flush()
        End With
        Return True
    End Function

    Public ReadOnly Property ErrorMessage As String
        Get
            Return m_ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' Extends the schema header record with a trip key, an optional lodge and the trip's catch and
    ''' bio lists. It is written by hand through ToXML, in a fixed element order.
    ''' </summary>
    Friend Class RecELogRecord
        Inherits RecELogHeaderRecord
        Private Const DateFormatString As String = "yyyy-MM-dd"
        ''' <summary>
        ''' Database key used to fetch this trip's child records. It is never written to the XML.
        ''' </summary>
        Private m_TripID As Int32
        Private m_Lodge As Nullable(Of Int32)
        Private m_HoursFished As Nullable(Of Decimal)
        Private m_ShellfishOnly As Nullable(Of Boolean)
        Private m_CatchRecords As List(Of RecELogCatchRecord) = New List(Of RecELogCatchRecord)
        Private m_BioRecords As List(Of RecELogBioRecord) = New List(Of RecELogBioRecord)


        ''' <summary>
        ''' Shadows the base property and keeps a local copy while also setting the base value, so
        ''' both views stay equal. ToXML reads this local copy.
        ''' </summary>
        Public Shadows Property HoursFished As Nullable(Of Decimal)
            Get
                Return m_HoursFished
            End Get
            Set(ByVal value As Nullable(Of Decimal))
                m_HoursFished = value
                MyBase.HoursFished = value
            End Set
        End Property
        Public Shadows Property ShellfishOnly As Nullable(Of Boolean)
            Get
                Return m_ShellfishOnly
            End Get
            Set(ByVal value As Nullable(Of Boolean))
                m_ShellfishOnly = value
                MyBase.ShellfishOnly = value
            End Set
        End Property
        Public Property Lodge As Nullable(Of Int32)
            Get
                Return m_Lodge
            End Get
            Set(ByVal value As Nullable(Of Int32))
                m_Lodge = value
            End Set
        End Property
        ''' <summary>
        ''' TargetSpecies starts as an empty list so the reader can Add to it and ToXML can loop
        ''' over it without a null check.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TargetSpecies = New List(Of String)
        End Sub
        ''' <summary>
        ''' Program, SurveyDate, HarvestersCount, Guided, StartDateTime, EndDateTime,
        ''' InterviewedAtDock, TargetSpecies and EnteredOn are always written. The other elements
        ''' appear only when they hold a value. Each element is closed before the next one starts,
        ''' so the order here is the order in the output.
        ''' </summary>
        Public Shadows Function ToXML(ByVal XmlWriter As XmlTextWriter) As Boolean
            With XmlWriter
                .WriteStartElement("RecELogHeaderRecord")
                .WriteStartElement("Program")
                .WriteValue(Me.Program)
                .WriteEndElement()
                ' VB string comparison treats Nothing as an empty string, so this condition writes
                ' the element only for a non-empty value.
                If (Me.ReferenceNumber <> Nothing AndAlso Me.ReferenceNumber <> "") Then
                    .WriteStartElement("ReferenceNumber")
                    .WriteValue(Me.ReferenceNumber)
                    .WriteEndElement()
                End If
                If (Me.VesselName <> Nothing AndAlso Me.VesselName <> "") Then
                    .WriteStartElement("VesselName")
                    .WriteValue(Me.VesselName)
                    .WriteEndElement()
                End If
                If (Me.Lodge.HasValue) Then
                    .WriteStartElement("Lodge")
                    .WriteValue(Me.Lodge)
                    .WriteEndElement()
                End If
                .WriteStartElement("SurveyDate")
                ' Dates use the yyyy-MM-dd format string, giving a date with no time part.
                .WriteValue(Me.SurveyDate.ToString(DateFormatString))
                .WriteEndElement()
                .WriteStartElement("HarvestersCount")
                .WriteValue(Me.HarvestersCount)
                .WriteEndElement()
                .WriteStartElement("Guided")
                .WriteValue(Me.Guided)
                .WriteEndElement()
                If (Me.Site <> Nothing AndAlso Me.Site <> "") Then
                    .WriteStartElement("Site")
                    .WriteValue(Me.Site)
                    .WriteEndElement()
                End If
                ' The Specified flags are set by GetRecELogRecords from the trip row. Longitude is
                ' written ahead of Latitude in this sequence.
                If (Me.LongitudeSpecified) Then
                    .WriteStartElement("Longitude")
                    .WriteValue(Me.Longitude)
                    .WriteEndElement()
                End If
                If (Me.LatitudeSpecified) Then
                    .WriteStartElement("Latitude")
                    .WriteValue(Me.Latitude)
                    .WriteEndElement()
                End If
                If (Me.StandardArea <> Nothing AndAlso Me.StandardArea <> "") Then
                    .WriteStartElement("StandardArea")
                    .WriteValue(Me.StandardArea)
                    .WriteEndElement()
                End If
                If (Me.Operator <> Nothing AndAlso Me.Operator <> "") Then
                    .WriteStartElement("Operator")
                    .WriteValue(Me.Operator)
                    .WriteEndElement()
                End If
                ' The reader fills this with ToString, so a null column becomes an empty string
                ' and the element is left out.
                If (Me.HalibutLicenseNumber <> "") Then
                    .WriteStartElement("HalibutLicenseNumber")
                    .WriteValue(Me.HalibutLicenseNumber)
                    .WriteEndElement()
                End If
                .WriteStartElement("StartDateTime")
                ' WriteValue on a DateTime uses XML date-time formatting with the time included,
                ' unlike the date-only SurveyDate and EnteredOn.
                .WriteValue(Me.StartDateTime)
                .WriteEndElement()
                .WriteStartElement("EndDateTime")
                .WriteValue(Me.EndDateTime)
                .WriteEndElement()
                If (Me.HoursFished IsNot Nothing) Then
                    .WriteStartElement("HoursFished")
                    .WriteValue(Me.HoursFished.Value)
                    .WriteEndElement()
                End If
                .WriteStartElement("InterviewedAtDock")
                .WriteValue(Me.InterviewedAtDock)
                .WriteEndElement()
                .WriteStartElement("TargetSpecies")
                ' Each target species gets its own Species element. An empty TargetSpecies column
                ' still yields one empty Species element, because splitting an empty string
                ' returns one empty entry.
                For index As Integer = 0 To TargetSpecies.Count - 1
                    .WriteStartElement("Species")
                    .WriteValue(TargetSpecies(index))
                    .WriteEndElement()
                Next index
                .WriteEndElement()
                If (Me.ShellfishOnly IsNot Nothing) Then
                    .WriteStartElement("ShellfishOnly")
                    .WriteValue(Me.ShellfishOnly.Value)
                    .WriteEndElement()
                End If
                .WriteStartElement("EnteredOn")
                .WriteValue(Me.EnteredOn.ToString(DateFormatString))
                .WriteEndElement()

                'Write the catch records
                If (m_CatchRecords.Count > 0) Then
                    .WriteStartElement("RecELogCatchRecords")
                    For iIndex As Integer = 0 To m_CatchRecords.Count - 1
                        m_CatchRecords(iIndex).ToXml(XmlWriter)
                    Next iIndex
                    .WriteEndElement()
                End If
                If (m_BioRecords.Count > 0) Then
                    .WriteStartElement("RecELogBioRecords")
                    For iIndex As Integer = 0 To m_BioRecords.Count - 1
                        m_BioRecords(iIndex).ToXML(XmlWriter)
                    Next iIndex
                    .WriteEndElement()
                End If

                .WriteEndElement()
            End With
        End Function
        ''' <summary>
        ''' Opens its own connection and closes it in Finally. A SQLiteException is logged and
        ''' Nothing is returned, so no trip is sent in part. Other exceptions propagate.
        ''' </summary>
        Public Shared Function GetRecELogRecords(ByVal ExportType As CRESTManager.ExportType, ByVal TripsList As List(Of Int32)) As List(Of RecELogRecord)
            Dim TripRecords As List(Of CRESTManager.RecELogRecord) = New List(Of CRESTManager.RecELogRecord)()
            Dim ConnectionToDb As SQLite.SQLiteConnection = GetConnection()
            Dim SelectCommand As SQLite.SQLiteCommand = Nothing
            Dim SelectTransaction As SQLite.SQLiteTransaction = Nothing
            Try
                StartTransaction(ConnectionToDb, SelectCommand, SelectTransaction)
                '--get a listing of the Trips keys delimited by a comma
                Dim sTripList As String = ""
                ' Builds a comma list of trip keys; for example, 4, 9 and 12 give "4,9,12,", and
                ' Trim removes the trailing comma. An empty list gives an empty string.
                For iIndex As Integer = 0 To TripsList.Count - 1
                    sTripList = sTripList & TripsList(iIndex) & ","
                Next iIndex
                sTripList = sTripList.Trim(",")
                ' The chosen broker sets the command's SQL for the listed trips, and the query
                ' runs inside the read transaction.
                If (ExportType = ExportType.HandheldDevice) Then
                    TripBroker.GetCRESTSelectCommand(SelectCommand, sTripList)
                ElseIf (ExportType = ExportType.TabletDevice) Then
                    TabletTripBroker.GetCRESTSelectCommand(SelectCommand, sTripList)
                ElseIf (ExportType = ExportType.RecHalibut OrElse ExportType = ExportType.RecPaperLogbook) Then
                    HalibutExporter.GetCRESTTripSelectCommand(SelectCommand, sTripList)
                End If
                ' The reader is closed at the end of the loop below, before the child queries
                ' reuse the same command.
                Dim TripReader As SQLite.SQLiteDataReader = SelectCommand.ExecuteReader()
                Dim TripRecord As RecELogRecord = Nothing
                'Read all of the trips
                While (TripReader.Read())
                    TripRecord = New RecELogRecord()
                    With TripRecord
                        ' CType on a DBNull value throws InvalidCastException. That is not a
                        ' SQLiteException, so it escapes this method rather than returning
                        ' Nothing.
                        .m_TripID = CType(TripReader("TripID"), Int32)
                        ' Program comes from the application-wide setting, not from the row.
                        .Program = Globals.Program
                        ' ReferenceNumber, VesselName and Site are set blank, so ToXML always
                        ' leaves them out.
                        .ReferenceNumber = ""
                        .VesselName = ""
                        If (TripReader("Lodge") IsNot DBNull.Value) Then
                            .Lodge = CType(TripReader("Lodge"), Int32)
                        Else
                            .Lodge = Nothing
                        End If
                        .SurveyDate = CType(TripReader("SurveyDate"), DateTime)
                        .HarvestersCount = CType(TripReader("HarvestersCount"), Int32)
                        .Guided = (CType(TripReader("Guided"), Boolean))
                        ' When the value is present it is stored and flagged as specified;
                        ' otherwise the flag is cleared so ToXML skips the element.
                        If (TripReader.GetOrdinal("Latitude") > 0 AndAlso TripReader("Latitude") IsNot DBNull.Value) Then
                            .Latitude = CType(TripReader("Latitude"), Decimal)
                            .LatitudeSpecified = True
                        Else
                            .LatitudeSpecified = False
                        End If
                        If (TripReader.GetOrdinal("Longitude") > 0 AndAlso TripReader("Longitude") IsNot DBNull.Value) Then
                            .Longitude = CType(TripReader("Longitude"), Decimal)
                            .LongitudeSpecified = True
                        Else
                            .LongitudeSpecified = False
                        End If
                        ' ToString turns a DBNull into an empty string, so a null StandardArea or
                        ' Operator is omitted from the XML.
                        .StandardArea = TripReader("StandardArea").ToString()
                        .Operator = TripReader("Operator").ToString()
                        .Site = ""
                        .HalibutLicenseNumber = TripReader("HalibutLicenseNumber").ToString()
                        .StartDateTime = CType(TripReader("StartDateTime"), DateTime)
                        .EndDateTime = CType(TripReader("EndDateTime"), DateTime)
                        ' A null HoursFished leaves the property as Nothing, so no HoursFished
                        ' element is written.
                        If (TripReader("HoursFished") IsNot DBNull.Value) Then
                            .HoursFished = CType(TripReader("HoursFished"), Decimal)
                        End If

                        'Need to parse the target species
                        .InterviewedAtDock = CType(TripReader("InterviewedAtDock"), Boolean)
                        ' The column holds a comma-separated list; for example, "A,B" becomes the
                        ' two entries A and B.
                        Dim ASpecies() As String = TripReader("TargetSpecies").ToString().Split(",")
                        For Index As Integer = 0 To ASpecies.Length - 1
                            .TargetSpecies.Add(ASpecies(Index))
                        Next Index
                        If (TripReader("ShellfishOnly") IsNot DBNull.Value) Then
                            .ShellfishOnly = CType(TripReader("ShellfishOnly"), Boolean)
                        End If

                        ' A null EnteredOn leaves the base class default in place.
                        If (TripReader("EnteredOn") IsNot DBNull.Value) Then
                            .EnteredOn = CType(TripReader("EnteredOn"), Date)
                        End If

                    End With 'TripRecord
                    TripRecords.Add(TripRecord)
                End While
                TripReader.Close()
                'At this point we have to retrieve the sub records specific to this table
                For iIndex As Int32 = 0 To TripRecords.Count - 1
                    TripRecords(iIndex).m_CatchRecords = RecELogCatchRecord.GetRecELogCatchRecordsHandheld( _
                        ExportType, SelectCommand, TripRecords(iIndex).m_TripID)
                Next iIndex
                For iIndex As Int32 = 0 To TripRecords.Count - 1
                    TripRecords(iIndex).m_BioRecords = RecELogBioRecord.GetRecELogBioRecordsHandheld( _
                        ExportType, SelectCommand, TripRecords(iIndex).m_TripID)
                Next iIndex
            Catch ex As SQLite.SQLiteException
                LogManager.LogException(ex.Message)
                ' Returning Nothing makes CreateCRESTXML return False, so no partial export is
                ' built.
                TripRecords = Nothing
            Finally
                ' The read transaction is ended before the close: the SQLite library used here keeps a
                ' closed connection open, with the transaction's lock, while its command lives.
                If SelectTransaction IsNot Nothing Then SelectTransaction.Rollback()
                ConnectionToDb.Close()
            End Try
            Return TripRecords
        End Function

    End Class

    ''' <summary>
    ''' Species is written as an attribute. The five counts are always written, in a fixed order.
    ''' </summary>
    Friend Class RecELogCatchRecord
        Inherits CREST.API.Schema.RecELogCatchRecord
        Public Shadows Sub ToXml(ByVal XMLWriter As XmlTextWriter)
            With XMLWriter
                .WriteStartElement("RecELogCatchRecord")
                .WriteAttributeString("Species", Me.Species)
                .WriteStartElement("MarkedKept")
                .WriteValue(Me.MarkedKept)
                .WriteEndElement()
                .WriteStartElement("UnmarkedKept")
                .WriteValue(Me.UnmarkedKept)
                .WriteEndElement()
                .WriteStartElement("MarkedReleased")
                .WriteValue(Me.MarkedReleased)
                .WriteEndElement()
                .WriteStartElement("UnmarkedReleased")
                .WriteValue(Me.UnmarkedReleased)
                .WriteEndElement()
                .WriteStartElement("UnknownReleased")
                .WriteValue(Me.UnknownReleased)
                .WriteEndElement()
                .WriteEndElement()
            End With
        End Sub
        'This routine will use the datareader to parse the rows of data
        Public Shared Function GetRecELogCatchRecordsHandheld( _
                ByVal ExportType As CRESTManager.ExportType, _
                ByVal SelectCommand As SQLite.SQLiteCommand, _
                ByVal TripID As Int32) As List(Of RecELogCatchRecord)
            Dim CatchRecords As List(Of RecELogCatchRecord) = New List(Of RecELogCatchRecord)()

            'Since we know what we need to sort on, add a where statement to filter the records
            'Then we need to execute the datareader to retrieve the resultant records
            If (ExportType = ExportType.HandheldDevice) Then
                FishBroker.GetCRESTCatchSelectCommand(SelectCommand, TripID)
            ElseIf (ExportType = ExportType.TabletDevice) Then
                TabletFishBroker.GetCRESTCatchSelectCommand(SelectCommand, TripID)
            ElseIf (ExportType = ExportType.RecHalibut OrElse ExportType = ExportType.RecPaperLogbook) Then
                HalibutExporter.GetCRESTCatchSelectCommand(SelectCommand, TripID)
            End If
            Dim CatchReader As SQLite.SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim CatchRecord As RecELogCatchRecord = Nothing
            'Read all of the catch records
            While (CatchReader.Read())
                CatchRecord = New RecELogCatchRecord()
                With CatchRecord
                    .Species = CatchReader("Species").ToString()
                    ' The counts are cast directly, so a null count throws InvalidCastException
                    ' back to GetRecELogRecords.
                    .MarkedKept = CType(CatchReader("MarkedKept"), Int32)
                    .UnmarkedKept = CType(CatchReader("UnmarkedKept"), Int32)
                    .MarkedReleased = CType(CatchReader("MarkedReleased"), Int32)
                    .UnmarkedReleased = CType(CatchReader("UnmarkedReleased"), Int32)
                    .UnknownReleased = CType(CatchReader("UnknownReleased"), Int32)
                End With 'CatchRecord
                CatchRecords.Add(CatchRecord)
            End While
            CatchReader.Close()
            Return CatchRecords
        End Function
    End Class

    'RecELogBioRecord
    Friend Class RecELogBioRecord
        Inherits CREST.API.Schema.RecELogBioRecord
        Private m_Length As Nullable(Of Decimal)
        Private m_Weight As Nullable(Of Decimal)
        Private m_ScaleNumber As Nullable(Of Int32)

        ''' <summary>
        ''' Like HoursFished in RecELogRecord, the setter keeps a local copy and also sets the base
        ''' value.
        ''' </summary>
        Public Shadows Property Length() As Nullable(Of Decimal)
            Get
                Return m_Length
            End Get
            Set(ByVal value As Nullable(Of Decimal))
                m_Length = value
                MyBase.Length = value
            End Set
        End Property

        Public Shadows Property Weight() As Nullable(Of Decimal)
            Get
                Return m_Weight
            End Get
            Set(ByVal value As Nullable(Of Decimal))
                m_Weight = value
                MyBase.Weight = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike Length and Weight, ScaleNumber is kept only locally and is not passed to the
        ''' base.
        ''' </summary>
        Public Property ScaleNumber() As Nullable(Of Int32)
            Get
                Return m_ScaleNumber
            End Get
            Set(ByVal value As Nullable(Of Int32))
                m_ScaleNumber = value
            End Set
        End Property
        ''' <summary>
        ''' Length and Weight are always written, with 0 when the value is missing, so a missing
        ''' measurement appears as zero in the output. ScaleBook and ScaleNumber are written only
        ''' when set.
        ''' </summary>
        Public Shadows Sub ToXML(ByVal XMLWriter As XmlTextWriter)
            With XMLWriter
                .WriteStartElement("RecELogBioRecord")
                .WriteAttributeString("Species", Me.Species)
                If (Me.Length IsNot Nothing) Then
                    .WriteStartElement("Length")
                    .WriteValue(Me.Length)
                    .WriteEndElement()
                Else
                    .WriteStartElement("Length")
                    .WriteValue(0)
                    .WriteEndElement()
                End If
                If (Me.Weight IsNot Nothing) Then
                    .WriteStartElement("Weight")
                    .WriteValue(Me.Weight)
                    .WriteEndElement()
                Else
                    .WriteStartElement("Weight")
                    .WriteValue(0)
                    .WriteEndElement()
                End If
                .WriteStartElement("Sex")
                .WriteValue(Me.Sex)
                .WriteEndElement()
                .WriteStartElement("AdiposeClipped")
                .WriteValue(Me.AdiposeClipped)
                .WriteEndElement()
                .WriteStartElement("HeadTagNumber")
                .WriteValue(Me.HeadTagNumber)
                .WriteEndElement()
                .WriteStartElement("HalibutQuotaCatch")
                .WriteValue(Me.HalibutQuotaCatch)
                .WriteEndElement()
                If (Me.ScaleBook <> Nothing) Then
                    .WriteStartElement("ScaleBook")
                    .WriteValue(Me.ScaleBook)
                    .WriteEndElement()
                End If
                If (Me.ScaleNumber IsNot Nothing) Then
                    .WriteStartElement("ScaleNumber")
                    .WriteValue(Me.ScaleNumber)
                    .WriteEndElement()
                End If
                .WriteEndElement()
            End With
        End Sub
        ''' <summary>
        ''' Follows the same command reuse as the catch reader: the broker's query for one trip
        ''' replaces the command text, and the reader is closed before returning.
        ''' </summary>
        Public Shared Function GetRecELogBioRecordsHandheld( _
                ByVal ExportType As CRESTManager.ExportType, _
                ByVal SelectCommand As SQLite.SQLiteCommand, _
                ByVal TripID As Int32) As List(Of RecELogBioRecord)
            Dim BioRecords As List(Of RecELogBioRecord) = New List(Of RecELogBioRecord)()

            'Since we know what we need to sort on, add a where statement to filter the records
            'Then we need to execute the datareader to retrieve the resultant records
            If (ExportType = ExportType.HandheldDevice) Then
                FishBroker.GetCRESTBioDataSelectCommand(SelectCommand, TripID)
            ElseIf (ExportType = ExportType.TabletDevice) Then
                TabletFishBroker.GetCRESTBioDataSelectCommand(SelectCommand, TripID)
            ElseIf (ExportType = ExportType.RecHalibut OrElse ExportType = ExportType.RecPaperLogbook) Then
                HalibutExporter.GetCRESTBioDataSelectCommand(SelectCommand, TripID)
            End If
            Dim BioReader As SQLite.SQLiteDataReader = SelectCommand.ExecuteReader()
            Dim BioRecord As RecELogBioRecord = Nothing
            'Read all of the biological records
            While (BioReader.Read())
                BioRecord = New RecELogBioRecord()
                With BioRecord
                    .Species = BioReader("Species").ToString()
                    ' A null Length or Weight leaves the property as Nothing, which ToXML then
                    ' writes as 0.
                    If (BioReader("Length") IsNot DBNull.Value) Then
                        .Length = CType(BioReader("Length"), Decimal)
                    End If
                    If (BioReader("Weight") IsNot DBNull.Value) Then
                        .Weight = CType(BioReader("Weight"), Decimal)
                    End If
                    ' Text fields use ToString, so a null becomes an empty string and is still
                    ' written as an empty element.
                    .Sex = BioReader("Sex").ToString()
                    .AdiposeClipped = BioReader("AdiposeClipped").ToString()
                    .HeadTagNumber = BioReader("HeadTagNumber").ToString()
                    ' A null HalibutQuotaCatch throws InvalidCastException back to the caller.
                    .HalibutQuotaCatch = (CType(BioReader("HalibutQuotaCatch"), Boolean))
                    If ((BioReader.GetOrdinal("ScaleBook") > 0) AndAlso (BioReader("ScaleBook") IsNot DBNull.Value)) Then _
                        .ScaleBook = CType(BioReader("ScaleBook"), Int32)
                    If ((BioReader.GetOrdinal("ScaleNumber") > 0) AndAlso (BioReader("ScaleNumber") IsNot DBNull.Value)) Then _
                        .ScaleNumber = CType(BioReader("ScaleNumber"), Int32)
                End With 'BioRecord
                BioRecords.Add(BioRecord)
            End While
            BioReader.Close()
            Return BioRecords
        End Function
    End Class

#Region " Synchronize Database Code "
    ''' <summary>
    ''' Lets a worker thread set label text by running ProgressLabelInvoke on the UI thread.
    ''' </summary>
    Private Delegate Sub ProgressLabelInvoker(ByVal [Text] As String)

#Region "Syncing database code"
    ''' <summary>
    ''' SyncDatabase first calls GetLastUpdate and GetLookupCodes for each table to fetch codes from
    ''' the service, reading GetErrorMessages when a fetch returns False. It later calls
    ''' GetCodeString, GetLastUpdate and UpdateLookupCodes to write them. UpdateLookupCodes receives
    ''' no codes, so an implementation keeps what it fetched between the two calls.
    ''' </summary>
    Public Interface SyncableObject
        Function GetCrestLookupCode() As CREST.API.Code.CrestLookupCodes
        Function GetLookupCodes(ByVal CrestRC As CrestRemoteClient, ByVal LastUpdated As DateTime) As Boolean
        Sub UpdateLookupCodes(ByVal ActionCommand As SQLite.SQLiteCommand, ByVal LastUpdated As DateTime, ByVal DateNow As DateTime)
        Function GetLastUpdate(ByVal SelectCommand As SQLite.SQLiteCommand) As DateTime
        Function GetObjectName() As String
        Sub DeleteOldLookupCodes(ByVal IgnoreList As String, ByVal ActionCommand As SQLite.SQLiteCommand)
        Function GetCodeString() As String
        Function GetTableNames() As String()
        Function GetErrorMessages() As String
    End Interface

#End Region
    ''' <summary>
    ''' When called off the UI thread, Control.Invoke blocks until the UI thread has set the text.
    ''' </summary>
    Private Sub UpdateProgressLabelText(ByVal [Text] As String)
        'The progress label will only be set if it's passed in
        If (Not m_ProgressLabel Is Nothing AndAlso Not m_ProgressLabel.InvokeRequired) Then
            m_ProgressLabel.Text = [Text]
        ElseIf (Not m_ProgressLabel Is Nothing) Then
            'Invoke the control then
            Dim Invoke As ProgressLabelInvoker = New ProgressLabelInvoker(AddressOf Me.ProgressLabelInvoke)
            m_ProgressLabel.Invoke(Invoke, New Object() {[Text]})
        End If
    End Sub
    ''' <summary>
    ''' Returns False when credentials are missing, when any table fails to fetch or apply, or when
    ''' the transaction itself fails. One transaction spans both passes, including the network
    ''' fetches in the first pass.
    ''' </summary>
    Public Function SyncDatabase() As Boolean
        Dim bReturn As Boolean = True
        Dim ConnectionToDb As SQLite.SQLiteConnection = GetConnection()
        Dim UpdateTransaction As SQLite.SQLiteTransaction = Nothing
        Try
            'Start by making sure that the username and password has been set
            Dim CB As ConfigBroker = New ConfigBroker()
            Dim Config As Config = CB.GetRecord()
            ' The Return here still runs the Finally block, so the connection is closed.
            If (Config.CrestUserName = "" OrElse Config.CrestPassWord = "") Then
                m_ErrorMessage = "No username or password was entered."
                Return False
            End If
            ' Fresh brokers are created for each run, since the previous run may have set failed
            ' entries to Nothing.
            SyncableTables = {New ProgramsBroker(), New SpeciesBroker(), New AreaBroker(), New PartyBroker(), New AdiposeBroker()}

            Dim CrestRC As CrestRemoteClient = New CrestRemoteClient(Config.CrestUserName, Config.CrestPassWord)
            UpdateProgressLabelText("Getting lookup codes from KREST system.")
            Dim UpdateCommand As SQLite.SQLiteCommand = Nothing
            Dim sError As String = ""
            StartTransaction(ConnectionToDb, UpdateCommand, UpdateTransaction)
            ' A single timestamp is passed to every table as the update time, so all tables
            ' applied in one run share it.
            Dim setTime As DateTime = DateTime.Now
            For iIndex As Integer = 0 To SyncableTables.Length - 1
                If (m_Cancel) Then
                    Exit For
                End If
                UpdateProgressLabelText("Getting the " & SyncableTables(iIndex).GetObjectName() & " codes from KREST.")
                ' Each table's last update time is read from the database through the open
                ' transaction and handed to the fetch.
                If (Not SyncableTables(iIndex).GetLookupCodes(CrestRC, SyncableTables(iIndex).GetLastUpdate(UpdateCommand))) Then
                    m_ErrorMessage = m_ErrorMessage & SyncableTables(iIndex).GetErrorMessages() & Chr(13) & Chr(10)
                    ' A Nothing entry marks the table as failed, so the second pass skips it while
                    ' the other tables still update.
                    SyncableTables(iIndex) = Nothing
                    bReturn = False
                End If
            Next iIndex
            If (Not m_ProgressBar Is Nothing AndAlso Not m_ProgressBar.InvokeRequired) Then
                m_ProgressBar.Text = "Syncing the database."
            ElseIf (Not m_ProgressBar Is Nothing) Then
                Dim Invoke As ProgressLabelInvoker = New ProgressLabelInvoker(AddressOf Me.ProgressLabelInvoke)
                m_ProgressBar.Invoke(Invoke, New Object() {"Syncing the database."})
            End If
            Dim sCodeString As String = ""
            ' Second pass: each table that fetched successfully writes its codes.
            For iIndex As Integer = 0 To SyncableTables.Length - 1
                Try
                    If (Not SyncableTables(iIndex) Is Nothing) Then
                        'call onto each code table and update the codes from the web
                        If (m_Cancel) Then
                            Exit For
                        End If
                        UpdateProgressLabelText("Syncing the " & SyncableTables(iIndex).GetObjectName() & " codes with the database.")
                        ' A savepoint named SP plus the table's lookup code is nested in the outer
                        ' transaction, so a failure undoes only this table's writes.
                        UpdateCommand.CommandText = "SAVEPOINT SP" & SyncableTables(iIndex).GetCrestLookupCode().ToString() & ";"
                        UpdateCommand.ExecuteNonQuery()
                        sCodeString = SyncableTables(iIndex).GetCodeString()
                        ' The last update time is read again inside the savepoint, before that
                        ' table's rows change.
                        SyncableTables(iIndex).UpdateLookupCodes(UpdateCommand, SyncableTables(iIndex).GetLastUpdate(UpdateCommand), setTime)
                        UpdateCommand.CommandText = "RELEASE SAVEPOINT SP" & SyncableTables(iIndex).GetCrestLookupCode().ToString() & ";"
                        UpdateCommand.ExecuteNonQuery()
                    End If
                Catch ex As Exception
                    'If something happens here, we need to rollback to the savepoint
                    sError = sError & ex.Message & vbCrLf
                    ' Rolling back to the savepoint discards only this table's changes, and the
                    ' loop moves on to the next table. If this rollback itself throws, the outer
                    ' handler rolls back the whole transaction.
                    UpdateCommand.CommandText = "ROLLBACK TO SAVEPOINT SP" & SyncableTables(iIndex).GetCrestLookupCode().ToString() & ";"
                    UpdateCommand.ExecuteNonQuery()
                    bReturn = False
                End Try
            Next iIndex
            ' Commit keeps every table whose savepoint was released, even when other tables
            ' failed. bReturn reports any such partial failure.
            UpdateTransaction.Commit()
        Catch ex As Exception
            ' Any failure outside the per-table handler discards every table's changes and appends
            ' its message to ErrorMessage.
            If UpdateTransaction IsNot Nothing Then UpdateTransaction.Rollback()
            LogManager.LogException(ex.Message)
            bReturn = False
            m_ErrorMessage = m_ErrorMessage & ex.Message & vbCrLf
        Finally
            ConnectionToDb.Close()
        End Try
        m_ErrorMessage = m_ErrorMessage.Trim(vbCr)
        Return bReturn
    End Function
    ''' <summary>
    ''' Runs on the UI thread through Invoke. Refresh repaints the label at once instead of waiting
    ''' for the message loop.
    ''' </summary>
    Private Sub ProgressLabelInvoke(ByVal [Text] As String)
        m_ProgressLabel.Text = [Text]
        m_ProgressLabel.Refresh()
    End Sub
#End Region


    ''' <summary>
    ''' Case-insensitive test of whether a comma-separated project list names Rec ELog, with or
    ''' without the space. For example, "Halibut, Rec ELog" ends with "rec elog" after lowering, and
    ''' "RecELog, Other" contains "recelog,", so both return True.
    ''' </summary>
    Public Shared Function ForRecELog(ByVal Projects As String) As Boolean

        Projects = Projects.ToLower()
        If (Projects.EndsWith("rec elog") OrElse _
            Projects.Contains("rec elog,") OrElse _
            Projects = "rec elog" OrElse _
            Projects.EndsWith("recelog") OrElse _
            Projects.Contains("recelog,") OrElse _
            Projects = "recelog") Then Return True
        Return False
    End Function

End Class
