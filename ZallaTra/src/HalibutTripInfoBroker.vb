''' <summary>
''' Reads, inserts, updates and deletes halibut survey trips in the halibut_trip_info table of a
''' SQLite database, and keeps the trip's related rows consistent with it. The read methods each
''' open their own connection, turn every result row into a HalibutTripInfo through
''' GetHalibutTripInfo, log and rethrow SQLite errors, and close the connection in Finally. The
''' write methods run all their steps on one shared ActionCommand inside one transaction: locations,
''' the trip row, salmon catches, other catches, biological data and a time stamp row are written or
''' removed together, then committed. A SQLite failure rolls everything back and is reported as a
''' False return. Because every private helper overwrites the shared command's text and parameters,
''' the helpers must run one after another and never in parallel.
''' </summary>
Public Class HalibutTripInfoBroker
    Inherits RelationalBroker

    ''' <summary>
    ''' Maps the current row of an open reader onto a new HalibutTripInfo. The reader must already
    ''' be positioned by Read. Only vessel_id, export_id, stat_area_2 and shellfish_only are tested
    ''' for NULL here. Text columns go through ToString, so a NULL arrives as an empty string. The
    ''' remaining columns are assigned directly, so they are expected to hold values.
    ''' </summary>
    Private Function GetHalibutTripInfo(ByVal reader As SQLite.SQLiteDataReader) As HalibutTripInfo
        Dim halibutTripInfo As New HalibutTripInfo
        With halibutTripInfo
            .TripID = reader.Item("trip_id")
            ' A NULL vessel is carried as the NullInt marker, which the insert and update helpers
            ' turn back into NULL. This keeps the marker round-tripping between database and
            ' object.
            If reader.Item("vessel_id") Is DBNull.Value Then
                .VesselID = NullInt
            Else
                .VesselID = reader.Item("vessel_id")
            End If
            ' DBNull.ToString returns an empty string. For example, a row with a NULL
            ' operators_name yields OperatorsName = "".
            .OperatorsName = reader.Item("operators_name").ToString
            .DateFished = reader.Item("date_fished")
            .Interviewed = reader.Item("interviewed")
            .GearStart = reader.Item("gear_start")
            .GearPulled = reader.Item("gear_pulled")
            .HoursFished = reader.Item("hours_fished")
            .NumberOfAnglers = reader.Item("number_of_anglers")
            .Guided = reader.Item("guided")
            .StatArea = reader.Item("stat_area")
            .SubArea = reader.Item("sub_area").ToString
            .FishingLocation = reader.Item("fishing_location").ToString
            .Uploaded = reader.Item("uploaded")
            ' export_id is read here but is never written by the insert or update statements in
            ' this class.
            If reader.Item("export_id") Is DBNull.Value Then
                .ExportID = NullInt
            Else
                .ExportID = reader.Item("export_id")
            End If
            .BookNumber = reader.Item("book_number").ToString
            .PageNumber = reader.Item("page_number").ToString
            ' A missing shellfish flag is read as False, not as a marker. A NULL and a stored
            ' False therefore look the same to callers.
            If reader.Item("shellfish_only") Is DBNull.Value Then
                .ShellfishOnly = False
            Else
                .ShellfishOnly = reader.Item("shellfish_only")
            End If
            .TargetSpecies = reader.Item("target_species").ToString
            .Comments = reader.Item("comments").ToString
            .VesselLodgeMarina = reader.Item("vessel_lodge_marina").ToString
            .IsHalibutTrip = reader.Item("is_halibut_trip")
            .MammalEncounters = reader.Item("mammal_encounters").ToString
            .EnvironmentalConditions = reader.Item("environmental_conditions").ToString
            .EcologicalConditions = reader.Item("ecological_conditions").ToString
            ' The second fishing area mirrors vessel_id: NULL becomes NullInt.
            ' InsertTripVesselCatchInfo and UpdateTripVesselInfo test for that marker before
            ' registering a second location.
            If reader.Item("stat_area_2") Is DBNull.Value Then
                .StatArea2 = NullInt
            Else
                .StatArea2 = reader.Item("stat_area_2")
            End If
            .SubArea2 = reader.Item("sub_area_2").ToString
            .FishingLocation2 = reader.Item("fishing_location_2").ToString
        End With
        Return halibutTripInfo
    End Function

    ''' <summary>
    ''' Returns either all halibut trips or all non-halibut trips, newest date_fished first. It
    ''' returns an empty list when nothing matches.
    ''' </summary>
    Public Function GetRecords(ByVal HalibutTrip As Boolean) As List(Of HalibutTripInfo)
        Dim records As New List(Of HalibutTripInfo)

        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        ' Only the name of the parameter is chosen here. Both @True and @False are bound below, so
        ' the boolean value itself is sent as a parameter and not as SQL text. For example,
        ' HalibutTrip = False gives "WHERE is_halibut_trip = @False".
        Dim SQLIsHalibutTrip As String = "WHERE is_halibut_trip = " & IIf(HalibutTrip, "@True", "@False")
        With Command
            .Connection = connection
            .CommandText = "SELECT * FROM halibut_trip_info " & SQLIsHalibutTrip & " ORDER BY date_fished DESC"
            .Parameters.Clear()
            ' Both parameters are added whichever branch was chosen, and the query references only
            ' one of them.
            .Parameters.AddWithValue("True", True)
            .Parameters.AddWithValue("False", False)
        End With

        Try
            connection.Open()
            ' Every row is mapped by GetHalibutTripInfo. A NULL in a column that it assigns
            ' directly surfaces as a conversion error, not as a SQLiteException, so the Catch
            ' below does not log it.
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader()
            Dim halibutTripInfo As HalibutTripInfo = Nothing

            While reader.Read
                halibutTripInfo = GetHalibutTripInfo(reader)
                records.Add(halibutTripInfo)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return records
    End Function

    ''' <summary>
    ''' Same filter as GetRecords, but uploaded is the first sort key and ascends. With booleans
    ''' stored as 0 and 1, trips not yet sent are listed first, each group newest date first.
    ''' </summary>
    Public Function GetRecordsOrderByUploaded(ByVal HalibutTrip As Boolean) As List(Of HalibutTripInfo)
        Dim records As New List(Of HalibutTripInfo)

        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        Dim SQLIsHalibutTrip As String = "WHERE is_halibut_trip = " & IIf(HalibutTrip, "@True", "@False")
        With Command
            .Connection = connection
            ' For example, trips (uploaded False, 3 May), (True, 5 May) and (False, 1 May) come
            ' out in this order: 3 May, 1 May, 5 May.
            .CommandText = "SELECT * FROM halibut_trip_info " & SQLIsHalibutTrip & " ORDER BY uploaded, date_fished DESC"
            .Parameters.Clear()
            .Parameters.AddWithValue("True", True)
            .Parameters.AddWithValue("False", False)
        End With

        Try
            connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader()
            Dim halibutTripInfo As HalibutTripInfo = Nothing

            While reader.Read
                halibutTripInfo = GetHalibutTripInfo(reader)
                records.Add(halibutTripInfo)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return records
    End Function

    ''' <summary>
    ''' Finds the trip for one vessel, operator and calendar day. It returns Nothing when no row
    ''' matches.
    ''' </summary>
    Public Function GetRecord(ByVal VesselID As Integer, ByVal OperatorsName As String, ByVal DateFished As Date) As HalibutTripInfo
        Dim record As HalibutTripInfo = Nothing

        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        With Command
            .Connection = connection
            ' DATE() is applied to both sides, so only the day is compared and the time of day in
            ' either value is ignored. vessel_id is tested with "=", which never matches NULL, so
            ' a trip saved with no vessel (NullInt) cannot be found here.
            .CommandText = "SELECT * FROM halibut_trip_info WHERE vessel_id = @VesselID AND operators_name = @OperatorsName AND DATE(date_fished) = DATE(@DateFished)"
            .Parameters.Clear()
            .Parameters.AddWithValue("VesselID", VesselID)
            .Parameters.AddWithValue("OperatorsName", OperatorsName)
            .Parameters.AddWithValue("DateFished", DateFished)
        End With

        Try
            connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader()

            ' If several rows share the same key, each one overwrites record, so the row read last
            ' is returned.
            While reader.Read
                record = GetHalibutTripInfo(reader)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return record
    End Function

    ''' <summary>
    ''' Returns the trip with the highest trip_id, or Nothing when the table is empty. On an empty
    ''' table MAX gives NULL, and "trip_id = NULL" matches no row.
    ''' </summary>
    Public Function GetLastRecord() As HalibutTripInfo
        Dim record As HalibutTripInfo = Nothing
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        With Command
            .Connection = connection
            ' This command uses no parameters, so unlike the other queries it never calls
            ' Parameters.Clear.
            .CommandText = "SELECT * FROM halibut_trip_info WHERE trip_id = (SELECT MAX(trip_id) FROM halibut_trip_info)"
        End With
        Try
            connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader()
            While reader.Read
                record = GetHalibutTripInfo(reader)
            End While
            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return record
    End Function

    ''' <summary>
    ''' Same as GetLastRecord(), but the maximum is taken only among halibut trips or only among
    ''' non-halibut trips.
    ''' </summary>
    Public Function GetLastRecord(ByVal HalibutTrip As Boolean) As HalibutTripInfo
        Dim record As HalibutTripInfo = Nothing
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        Dim SQLIsHalibutTrip As String = "WHERE is_halibut_trip = " & IIf(HalibutTrip, "@True", "@False")
        With Command
            .Connection = connection
            ' The filter sits inside the subquery, so the highest id is chosen within the
            ' requested kind. It is not the overall highest id tested afterwards against the kind.
            .CommandText = "SELECT * FROM halibut_trip_info WHERE trip_id = (SELECT MAX(trip_id) FROM halibut_trip_info " & SQLIsHalibutTrip & ")"
            .Parameters.Clear()
            .Parameters.AddWithValue("True", True)
            .Parameters.AddWithValue("False", False)
        End With
        Try
            connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader()
            While reader.Read
                record = GetHalibutTripInfo(reader)
            End While
            reader.Close()
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try
        Return record
    End Function

    ''' <summary>
    ''' Reads the highest trip_id through the caller's transaction command. That lets it see the row
    ''' InsertHalibutTripInfo has just written but not yet committed. It replaces the command's text
    ''' and clears its parameters, so nothing prepared earlier survives on the command.
    ''' </summary>
    Private Function GetMaxTripID(ByVal ActionCommand As SQLite.SQLiteCommand) As Integer
        Dim iNewTripID As Integer = Nothing

        With ActionCommand
            ' COALESCE turns the NULL that MAX returns on an empty table into 0.
            .CommandText = "SELECT COALESCE(MAX(trip_id), 0) FROM halibut_trip_info"
            .Parameters.Clear()
        End With

        ' ExecuteScalar returns an Object. The assignment narrows it to Integer through Visual
        ' Basic's implicit conversion.
        iNewTripID = ActionCommand.ExecuteScalar()
        Return iNewTripID
    End Function

    ''' <summary>
    ''' Answers whether a trip already exists for the same vessel, operator and day, using the same
    ''' matching rule as GetRecord. The same NULL vessel_id limitation applies.
    ''' </summary>
    Public Function RecordExists(ByVal VesselID As Integer, ByVal OperatorsName As String, ByVal DateFished As Date) As Boolean
        Dim exists As Boolean = False

        Dim connection As SQLite.SQLiteConnection = GetConnection()
        Dim Command As New SQLite.SQLiteCommand
        With Command
            .Connection = connection
            .CommandText = "SELECT COUNT(*) FROM halibut_trip_info WHERE vessel_id = @VesselID AND operators_name = @OperatorsName AND DATE(date_fished) = DATE(@DateFished)"
            .Parameters.Clear()
            .Parameters.AddWithValue("VesselID", VesselID)
            .Parameters.AddWithValue("OperatorsName", OperatorsName)
            ' Only the date part is sent. DATE() on the column side also drops any stored time.
            .Parameters.AddWithValue("DateFished", DateFished.Date)
        End With

        Try
            connection.Open()
            ' COUNT(*) always returns one row, so the scalar is never null here.
            exists = CInt(Command.ExecuteScalar) > 0
        Catch ex As SQLite.SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return exists
    End Function

    ''' <summary>
    ''' Saves a new trip and all its child rows as one transaction. It returns True only after the
    ''' commit. The three lists must not be Nothing; an empty list simply adds no rows. Exceptions
    ''' other than SQLiteException are not caught, so they reach the caller, though the connection
    ''' is still closed.
    ''' </summary>
    Public Function InsertTripVesselCatchInfo(ByVal VesselID As Integer, _
                                              ByVal OperatorsName As String, _
                                              ByVal DateFished As Date, _
                                              ByVal Interviewed As Boolean, _
                                              ByVal GearStart As Date, _
                                              ByVal GearPulled As Date, _
                                              ByVal HoursFished As Decimal, _
                                              ByVal NumberOfAnglers As Integer, _
                                              ByVal Guided As Boolean, _
                                              ByVal StatArea As Integer, _
                                              ByVal SubArea As String, _
                                              ByVal FishingLocation As String, _
                                              ByVal StatArea2 As Integer, _
                                              ByVal SubArea2 As String, _
                                              ByVal FishingLocation2 As String, _
                                              ByVal Uploaded As Boolean, _
                                              ByVal BookNumber As String, _
                                              ByVal PageNumber As String, _
                                              ByVal ShellfishOnly As Boolean, _
                                              ByVal TargetSpecies As String, _
                                              ByVal Comments As String, _
                                              ByVal VesselLodgeMarina As String, _
                                              ByVal IsHalibutTrip As Boolean, _
                                              ByVal MammalEncounters As String, _
                                              ByVal EnvironmentalConditions As String, _
                                              ByVal EcologicalConditions As String, _
                                              ByVal SalmonCatchList As List(Of HalibutSalmonCatch), _
                                              ByVal OtherCatchList As List(Of HalibutCatch), _
                                              ByVal BioDataList As List(Of HalibutBioData)) As Boolean
        Dim ActionCommand As SQLite.SQLiteCommand
        Dim transactionSuccess As Boolean = False
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        ActionCommand = Nothing

        Dim dbTransaction As SQLite.SQLiteTransaction = Nothing

        Try
            ' Every later step in this method runs through the ActionCommand prepared here. All
            ' writes therefore belong to dbTransaction and are committed or rolled back together.
            StartTransaction(connection, ActionCommand, dbTransaction)
            'add location info to database if it does not already exist
            Dim locationBroker As New LocationBroker
            ' The fishing location is registered before the trip row is written. Both happen
            ' inside the same transaction, so a later failure also removes a newly added location.
            If Not locationBroker.RecordExists(FishingLocation, ActionCommand) Then
                locationBroker.InsertLocation(FishingLocation, StatArea, SubArea, ActionCommand)
            End If

            ' A second location is registered only when both a second stat area (not NullInt) and
            ' a second sub-area are given. For example, StatArea2 = NullInt skips it even if
            ' FishingLocation2 has text.
            If StatArea2 <> NullInt AndAlso SubArea2 <> "" Then
                If Not locationBroker.RecordExists(FishingLocation2, ActionCommand) Then
                    locationBroker.InsertLocation(FishingLocation2, StatArea2, SubArea2, ActionCommand)
                End If
            End If

            ' After the trip row is inserted, GetMaxTripID reads back the highest trip_id on the
            ' same command. The catch rows below are tied to that id, which relies on the new row
            ' holding the largest trip_id. This step must follow the insert; reading the id
            ' earlier would return the previous trip's id.
            InsertHalibutTripInfo(VesselID, OperatorsName, DateFished, Interviewed, GearStart, GearPulled, HoursFished, NumberOfAnglers, Guided, StatArea, SubArea, FishingLocation, StatArea2, SubArea2, FishingLocation2, Uploaded, BookNumber, PageNumber, ShellfishOnly, TargetSpecies, Comments, VesselLodgeMarina, IsHalibutTrip, MammalEncounters, EnvironmentalConditions, EcologicalConditions, ActionCommand)

            'insert catches
            Dim NewTripID As Integer = GetMaxTripID(ActionCommand)
            Dim halibutSalmonCatchBroker As New HalibutSalmonCatchBroker

            Dim intCount As Integer
            ' Each salmon catch is written with the new trip's id. Every broker call reuses the
            ' shared command, so the calls run strictly one after another.
            For intCount = 0 To SalmonCatchList.Count - 1
                Dim halibutSalmonCatch As HalibutSalmonCatch = SalmonCatchList.Item(intCount)
                halibutSalmonCatchBroker.InsertSalmonCatch(NewTripID, halibutSalmonCatch.SpeciesName, halibutSalmonCatch.PresentKept, halibutSalmonCatch.AbsentKept, halibutSalmonCatch.PresentReleased, halibutSalmonCatch.AbsentReleased, halibutSalmonCatch.UnknownReleased, ActionCommand)
            Next
            Dim halibutCatchBroker As New HalibutCatchBroker

            ' The same loop variable is reused from 0 for the other-species catches.
            For intCount = 0 To OtherCatchList.Count - 1
                Dim halibutCatch As HalibutCatch = OtherCatchList.Item(intCount)
                halibutCatchBroker.InsertCatch(NewTripID, halibutCatch.SpeciesName, halibutCatch.Kept, halibutCatch.Released, halibutCatch.WeighType, ActionCommand)
            Next
            Dim halibutBioDataBroker As New HalibutBioDataBroker

            ' Biological samples carry FishingLocationIndex. It is passed through unchanged and
            ' not checked against the one or two locations given above.
            For intCount = 0 To BioDataList.Count - 1
                Dim halibutBioData As HalibutBioData = BioDataList.Item(intCount)
                halibutBioDataBroker.InsertBioData(NewTripID, halibutBioData.SpeciesName, halibutBioData.ForkLength, halibutBioData.ForkLengthUnit, halibutBioData.Weight, halibutBioData.WeightUnit, halibutBioData.Sex, halibutBioData.HeadTagNumber, halibutBioData.QuotaCatch, halibutBioData.AdiposeFIN, halibutBioData.DNANumber, halibutBioData.SampleBookNumber, halibutBioData.ScaleNumber, halibutBioData.Released, halibutBioData.FleshColor, halibutBioData.Otolith, halibutBioData.FishingLocationIndex, ActionCommand)
            Next

            Dim halibutTripInfoTimeStampBroker As New HalibutTripInfoTimeStampBroker
            ' An "Insert" time stamp row is written under the new id, inside the transaction, so
            ' it exists only if the trip itself is committed.
            halibutTripInfoTimeStampBroker.InsertHalibutTripInfoTimeStamp(NewTripID, Now, "Insert", ActionCommand)

            ' Nothing written above becomes visible to other connections until this commit
            ' succeeds.
            dbTransaction.Commit()
            transactionSuccess = True
        Catch ex As SQLite.SQLiteException
            ' dbTransaction is still Nothing when the failure happened before the transaction
            ' began. In that case there is nothing to roll back.
            If Not dbTransaction Is Nothing Then
                dbTransaction.Rollback()
            End If

            LogManager.LogException(ex.Message)
        Finally
            ' The connection is closed on every path, including errors that this Catch does not
            ' handle.
            connection.Close()
        End Try

        ' False means a SQLite error occurred and all of this call's writes were undone.
        Return transactionSuccess
    End Function

    ''' <summary>
    ''' Writes a single halibut_trip_info row with the caller's command, inside the caller's
    ''' transaction. trip_id is not in the column list, so the database assigns it. That is why the
    ''' caller reads it back with GetMaxTripID.
    ''' </summary>
    Private Sub InsertHalibutTripInfo(ByVal VesselID As Integer, _
                                      ByVal OperatorsName As String, _
                                      ByVal DateFished As Date, _
                                      ByVal Interviewed As Boolean, _
                                      ByVal GearStart As Date, _
                                      ByVal GearPulled As Date, _
                                      ByVal HoursFished As Decimal, _
                                      ByVal NumberOfAnglers As Integer, _
                                      ByVal Guided As Boolean, _
                                      ByVal StatArea As Integer, _
                                      ByVal SubArea As String, _
                                      ByVal FishingLocation As String, _
                                      ByVal StatArea2 As Integer, _
                                      ByVal SubArea2 As String, _
                                      ByVal FishingLocation2 As String, _
                                      ByVal Uploaded As Boolean, _
                                      ByVal BookNumber As String, _
                                      ByVal PageNumber As String, _
                                      ByVal ShellfishOnly As Boolean, _
                                      ByVal TargetSpecies As String, _
                                      ByVal Comments As String, _
                                      ByVal VesselLodgeMarina As String, _
                                      ByVal IsHalibutTrip As Boolean, _
                                      ByVal MammalEncounters As String, _
                                      ByVal EnvironmentalConditions As String, _
                                      ByVal EcologicalConditions As String, _
                                      ByVal ActionCommand As SQLite.SQLiteCommand)
        With ActionCommand
            ' Column names and parameter names are paired by position in the two lists. A column
            ' added to one list must be added at the same place in the other and bound below.
            .CommandText = "INSERT INTO halibut_trip_info(" & _
                           "vessel_id, " & _
                           "operators_name, " & _
                           "date_fished, " & _
                           "Interviewed, " & _
                           "gear_start, " & _
                           "gear_pulled, " & _
                           "hours_fished, " & _
                           "number_of_anglers, " & _
                           "guided, " & _
                           "stat_area, " & _
                           "sub_area, " & _
                           "fishing_location, " & _
                           "stat_area_2, " & _
                           "sub_area_2, " & _
                           "fishing_location_2, " & _
                           "uploaded, " & _
                           "book_number, " & _
                           "page_number, " & _
                           "shellfish_only, " & _
                           "target_species, " & _
                           "comments, " & _
                           "vessel_lodge_marina, " & _
                           "is_halibut_trip, " & _
                           "mammal_encounters, " & _
                           "environmental_conditions, " & _
                           "ecological_conditions" & _
                           ") VALUES(" & _
                           "@VesselID, " & _
                           "@OperatorsName, " & _
                           "@DateFished, " & _
                           "@Interviewed, " & _
                           "@GearStart, " & _
                           "@GearPulled, " & _
                           "@HoursFished, " & _
                           "@NumberOfAnglers, " & _
                           "@Guided, " & _
                           "@StatArea, " & _
                           "@SubArea, " & _
                           "@FishingLocation, " & _
                           "@StatArea2, " & _
                           "@SubArea2, " & _
                           "@FishingLocation2, " & _
                           "@Uploaded, " & _
                           "@BookNumber, " & _
                           "@PageNumber, " & _
                           "@ShellfishOnly, " & _
                           "@TargetSpecies, " & _
                           "@Comments, " & _
                           "@VesselLodgeMarina, " & _
                           "@IsHalibutTrip, " & _
                           "@MammalEncounters, " & _
                           "@EnvironmentalConditions, " & _
                           "@EcologicalConditions) "
            .Parameters.Clear()

            ' NullInt stands for "no vessel" and is stored as NULL, which GetHalibutTripInfo turns
            ' back into NullInt.
            If VesselID = NullInt Then
                .Parameters.AddWithValue("VesselID", DBNull.Value)
            Else
                .Parameters.AddWithValue("VesselID", VesselID)
            End If
            .Parameters.AddWithValue("OperatorsName", OperatorsName)
            ' Only the date is stored in date_fished. GearStart and GearPulled keep their full
            ' date and time.
            .Parameters.AddWithValue("DateFished", DateFished.Date)
            .Parameters.AddWithValue("Interviewed", Interviewed)
            .Parameters.AddWithValue("GearStart", GearStart)
            .Parameters.AddWithValue("GearPulled", GearPulled)
            .Parameters.AddWithValue("HoursFished", HoursFished)
            .Parameters.AddWithValue("NumberOfAnglers", NumberOfAnglers)
            .Parameters.AddWithValue("Guided", Guided)
            .Parameters.AddWithValue("StatArea", StatArea)
            .Parameters.AddWithValue("SubArea", SubArea)
            ' Empty text is stored as NULL for the fishing locations, second sub-area, book
            ' number, target species, comments and lodge or marina. SubArea, PageNumber and the
            ' three condition fields are stored as given. Either way, ToString on reading yields
            ' "" again.
            If FishingLocation = "" Then
                .Parameters.AddWithValue("FishingLocation", DBNull.Value)
            Else
                .Parameters.AddWithValue("FishingLocation", FishingLocation)
            End If

            If StatArea2 = NullInt Then
                .Parameters.AddWithValue("StatArea2", DBNull.Value)
            Else
                .Parameters.AddWithValue("StatArea2", StatArea2)
            End If

            If SubArea2 = "" Then
                .Parameters.AddWithValue("SubArea2", DBNull.Value)
            Else
                .Parameters.AddWithValue("SubArea2", SubArea2)
            End If

            If FishingLocation2 = "" Then
                .Parameters.AddWithValue("FishingLocation2", DBNull.Value)
            Else
                .Parameters.AddWithValue("FishingLocation2", FishingLocation2)
            End If

            .Parameters.AddWithValue("Uploaded", Uploaded)

            If BookNumber = "" Then
                .Parameters.AddWithValue("BookNumber", DBNull.Value)
            Else
                .Parameters.AddWithValue("BookNumber", BookNumber)
            End If

            ' PageNumber is bound as given, with no empty-to-NULL conversion, unlike BookNumber
            ' just above.
            .Parameters.AddWithValue("PageNumber", PageNumber)
            .Parameters.AddWithValue("ShellfishOnly", ShellfishOnly)

            If TargetSpecies = "" Then
                .Parameters.AddWithValue("TargetSpecies", DBNull.Value)
            Else
                .Parameters.AddWithValue("TargetSpecies", TargetSpecies)
            End If

            If Comments = "" Then
                .Parameters.AddWithValue("Comments", DBNull.Value)
            Else
                .Parameters.AddWithValue("Comments", Comments)
            End If

            If VesselLodgeMarina = "" Then
                .Parameters.AddWithValue("VesselLodgeMarina", DBNull.Value)
            Else
                .Parameters.AddWithValue("VesselLodgeMarina", VesselLodgeMarina)
            End If
            .Parameters.AddWithValue("IsHalibutTrip", IsHalibutTrip)
            .Parameters.AddWithValue("MammalEncounters", MammalEncounters)
            .Parameters.AddWithValue("EnvironmentalConditions", EnvironmentalConditions)
            .Parameters.AddWithValue("EcologicalConditions", EcologicalConditions)

            ' Runs the insert on the shared command. A constraint or SQL error raises a
            ' SQLiteException, which the calling method handles.
            .ExecuteNonQuery()
        End With
    End Sub

    ''' <summary>
    ''' Rewrites the trip identified by TripIDOld, with the same location handling as
    ''' InsertTripVesselCatchInfo. Each child table is replaced for that trip: its rows are deleted,
    ''' then re-inserted from the lists. All of this runs in one transaction and ends with an
    ''' "Update" time stamp. The lists must not be Nothing, and an empty list leaves that child
    ''' table with no rows for the trip.
    ''' </summary>
    Public Function UpdateTripVesselInfo(ByVal VesselID As Integer, _
                                         ByVal OperatorsName As String, _
                                         ByVal DateFished As Date, _
                                         ByVal Interviewed As Boolean, _
                                         ByVal GearStart As Date, _
                                         ByVal GearPulled As Date, _
                                         ByVal HoursFished As Decimal, _
                                         ByVal NumberOfAnglers As Integer, _
                                         ByVal Guided As Boolean, _
                                         ByVal StatArea As Integer, _
                                         ByVal SubArea As String, _
                                         ByVal FishingLocation As String, _
                                         ByVal StatArea2 As Integer, _
                                         ByVal SubArea2 As String, _
                                         ByVal FishingLocation2 As String, _
                                         ByVal Uploaded As Boolean, _
                                         ByVal BookNumber As String, _
                                         ByVal PageNumber As String, _
                                         ByVal ShellfishOnly As Boolean, _
                                         ByVal TargetSpecies As String, _
                                         ByVal Comments As String, _
                                         ByVal VesselLodgeMarina As String, _
                                         ByVal IsHalibutTrip As Boolean, _
                                         ByVal MammalEncounters As String, _
                                         ByVal EnvironmentalConditions As String, _
                                         ByVal EcologicalConditions As String, _
                                         ByVal SalmonCatchList As List(Of HalibutSalmonCatch), _
                                         ByVal OtherCatchList As List(Of HalibutCatch), _
                                         ByVal BioDataList As List(Of HalibutBioData), _
                                         ByVal TripIDOld As Integer) As Boolean
        Dim ActionCommand As SQLite.SQLiteCommand
        Dim transactionSuccess As Boolean = False
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        ActionCommand = Nothing

        Dim dbTransaction As SQLite.SQLiteTransaction = Nothing

        Try
            ' As in the insert path, every step below uses the command that this call prepares, so
            ' all of them fall under dbTransaction.
            StartTransaction(connection, ActionCommand, dbTransaction)
            'add location info to database if it does not already exist
            Dim locationBroker As New LocationBroker
            If Not locationBroker.RecordExists(FishingLocation, ActionCommand) Then
                locationBroker.InsertLocation(FishingLocation, StatArea, SubArea, ActionCommand)
            End If

            ' The second location is added under the same rule as on insert: it needs both a
            ' StatArea2 other than NullInt and a non-empty SubArea2.
            If StatArea2 <> NullInt AndAlso SubArea2 <> "" Then
                If Not locationBroker.RecordExists(FishingLocation2, ActionCommand) Then
                    locationBroker.InsertLocation(FishingLocation2, StatArea2, SubArea2, ActionCommand)
                End If
            End If

            ' TripIDOld is both the row being changed and the id used for every child row below.
            ' The trip keeps its id across the update.
            UpdateHalibutTripInfo(VesselID, OperatorsName, DateFished, Interviewed, GearStart, GearPulled, HoursFished, NumberOfAnglers, Guided, StatArea, SubArea, FishingLocation, StatArea2, SubArea2, FishingLocation2, Uploaded, BookNumber, PageNumber, ShellfishOnly, TargetSpecies, Comments, VesselLodgeMarina, IsHalibutTrip, MammalEncounters, EnvironmentalConditions, EcologicalConditions, TripIDOld, ActionCommand)

            'update salmon catches
            Dim halibutSalmonCatchBroker As New HalibutSalmonCatchBroker
            ' Deleting before inserting makes the list the complete new set of salmon catches.
            ' Without the delete, rows removed in the form would remain and rows kept would be
            ' duplicated.
            halibutSalmonCatchBroker.DeleteSalmonCatch(TripIDOld, ActionCommand)

            Dim intCount As Integer
            For intCount = 0 To SalmonCatchList.Count - 1
                Dim halibutSalmonCatch As HalibutSalmonCatch = SalmonCatchList.Item(intCount)
                halibutSalmonCatchBroker.InsertSalmonCatch(TripIDOld, halibutSalmonCatch.SpeciesName, halibutSalmonCatch.PresentKept, halibutSalmonCatch.AbsentKept, halibutSalmonCatch.PresentReleased, halibutSalmonCatch.AbsentReleased, halibutSalmonCatch.UnknownReleased, ActionCommand)
            Next

            Dim halibutCatchBroker As New HalibutCatchBroker
            halibutCatchBroker.DeleteCatches(TripIDOld, ActionCommand)
            For intCount = 0 To OtherCatchList.Count - 1
                Dim halibutCatch As HalibutCatch = OtherCatchList.Item(intCount)
                halibutCatchBroker.InsertCatch(TripIDOld, halibutCatch.SpeciesName, halibutCatch.Kept, halibutCatch.Released, halibutCatch.WeighType, ActionCommand)
            Next

            Dim halibutBioDataBroker As New HalibutBioDataBroker
            ' Biological data are replaced the same way: delete everything for the trip, then
            ' insert each list item.
            halibutBioDataBroker.DeleteBioDatas(TripIDOld, ActionCommand)
            For intCount = 0 To BioDataList.Count - 1
                Dim halibutBioData As HalibutBioData = BioDataList.Item(intCount)
                halibutBioDataBroker.InsertBioData(TripIDOld, halibutBioData.SpeciesName, halibutBioData.ForkLength, halibutBioData.ForkLengthUnit, halibutBioData.Weight, halibutBioData.WeightUnit, halibutBioData.Sex, halibutBioData.HeadTagNumber, halibutBioData.QuotaCatch, halibutBioData.AdiposeFIN, halibutBioData.DNANumber, halibutBioData.SampleBookNumber, halibutBioData.ScaleNumber, halibutBioData.Released, halibutBioData.FleshColor, halibutBioData.Otolith, halibutBioData.FishingLocationIndex, ActionCommand)
            Next

            Dim halibutTripInfoTimeStampBroker As New HalibutTripInfoTimeStampBroker
            ' The time stamp is added to the trip's existing history, not a replacement for it.
            halibutTripInfoTimeStampBroker.InsertHalibutTripInfoTimeStamp(TripIDOld, Date.Now, "Update", ActionCommand)

            dbTransaction.Commit()
            transactionSuccess = True
        Catch ex As SQLite.SQLiteException
            ' A failed update is reported through the False return and logged, as with
            ' insert and delete.
            If Not dbTransaction Is Nothing Then
                dbTransaction.Rollback()
            End If

            LogManager.LogException(ex.Message)
        Finally
            connection.Close()
        End Try

        Return transactionSuccess
    End Function

    ''' <summary>
    ''' Overwrites every editable column of the row whose trip_id is TripIDOld, using the same NULL
    ''' conversions as InsertHalibutTripInfo. If no row has that id, nothing changes and no error is
    ''' raised. export_id is not in the SET list, so it keeps its stored value.
    ''' </summary>
    Private Sub UpdateHalibutTripInfo(ByVal VesselID As Integer, _
                                      ByVal OperatorsName As String, _
                                      ByVal DateFished As Date, _
                                      ByVal Interviewed As Boolean, _
                                      ByVal GearStart As Date, _
                                      ByVal GearPulled As Date, _
                                      ByVal HoursFished As Decimal, _
                                      ByVal NumberOfAnglers As Integer, _
                                      ByVal Guided As Boolean, _
                                      ByVal StatArea As Integer, _
                                      ByVal SubArea As String, _
                                      ByVal FishingLocation As String, _
                                      ByVal StatArea2 As Integer, _
                                      ByVal SubArea2 As String, _
                                      ByVal FishingLocation2 As String, _
                                      ByVal Uploaded As Boolean, _
                                      ByVal BookNumber As String, _
                                      ByVal PageNumber As String, _
                                      ByVal ShellfishOnly As Boolean, _
                                      ByVal TargetSpecies As String, _
                                      ByVal Comments As String, _
                                      ByVal VesselLodgeMarina As String, _
                                      ByVal IsHalibutTrip As Boolean, _
                                      ByVal MammalEncounters As String, _
                                      ByVal EnvironmentalConditions As String, _
                                      ByVal EcologicalConditions As String, _
                                      ByVal TripIDOld As Integer, _
                                      ByVal ActionCommand As SQLite.SQLiteCommand)

        With ActionCommand
            ' Each SET clause needs a matching binding below. A column left out of the SET list
            ' keeps its stored value.
            .CommandText = "UPDATE halibut_trip_info SET " & _
                           "vessel_id = @VesselID, " & _
                           "operators_name = @OperatorsName, " & _
                           "date_fished = @DateFished, " & _
                           "interviewed = @Interviewed, " & _
                           "gear_start = @GearStart, " & _
                           "gear_pulled = @GearPulled, " & _
                           "hours_fished = @HoursFished, " & _
                           "number_of_anglers = @NumberOfAnglers, " & _
                           "guided = @Guided, " & _
                           "stat_area = @StatArea, " & _
                           "sub_area = @SubArea, " & _
                           "fishing_location = @FishingLocation, " & _
                           "stat_area_2 = @StatArea2, " & _
                           "sub_area_2 = @SubArea2, " & _
                           "fishing_location_2 = @FishingLocation2, " & _
                           "uploaded = @Uploaded, " & _
                           "book_number = @BookNumber, " & _
                           "page_number = @PageNumber, " & _
                           "shellfish_only = @ShellfishOnly, " & _
                           "target_species = @TargetSpecies, " & _
                           "comments = @Comments, " & _
                           "vessel_lodge_marina = @VesselLodgeMarina, " & _
                           "is_halibut_trip = @IsHalibutTrip, " & _
                           "mammal_encounters = @MammalEncounters, " & _
                           "environmental_conditions = @EnvironmentalConditions, " & _
                           "ecological_conditions = @EcologicalConditions " & _
                           "WHERE trip_id = @TripIDOld"

            .Parameters.Clear()
            If VesselID = NullInt Then
                .Parameters.AddWithValue("VesselID", DBNull.Value)
            Else
                .Parameters.AddWithValue("VesselID", VesselID)
            End If
            .Parameters.AddWithValue("OperatorsName", OperatorsName)
            .Parameters.AddWithValue("DateFished", DateFished.Date)
            .Parameters.AddWithValue("Interviewed", Interviewed)
            .Parameters.AddWithValue("GearStart", GearStart)
            .Parameters.AddWithValue("GearPulled", GearPulled)
            .Parameters.AddWithValue("HoursFished", HoursFished)
            .Parameters.AddWithValue("NumberOfAnglers", NumberOfAnglers)
            .Parameters.AddWithValue("Guided", Guided)
            .Parameters.AddWithValue("StatArea", StatArea)
            .Parameters.AddWithValue("SubArea", SubArea)
            If FishingLocation = "" Then
                .Parameters.AddWithValue("FishingLocation", DBNull.Value)
            Else
                .Parameters.AddWithValue("FishingLocation", FishingLocation)
            End If
            If StatArea2 = NullInt Then
                .Parameters.AddWithValue("StatArea2", DBNull.Value)
            Else
                .Parameters.AddWithValue("StatArea2", StatArea2)
            End If
            If SubArea2 = "" Then
                .Parameters.AddWithValue("SubArea2", DBNull.Value)
            Else
                .Parameters.AddWithValue("SubArea2", SubArea2)
            End If
            If FishingLocation2 = "" Then
                .Parameters.AddWithValue("FishingLocation2", DBNull.Value)
            Else
                .Parameters.AddWithValue("FishingLocation2", FishingLocation2)
            End If
            .Parameters.AddWithValue("Uploaded", Uploaded)
            If BookNumber = "" Then
                .Parameters.AddWithValue("BookNumber", DBNull.Value)
            Else
                .Parameters.AddWithValue("BookNumber", BookNumber)
            End If
            .Parameters.AddWithValue("PageNumber", PageNumber)
            .Parameters.AddWithValue("ShellfishOnly", ShellfishOnly)
            If TargetSpecies = "" Then
                .Parameters.AddWithValue("TargetSpecies", DBNull.Value)
            Else
                .Parameters.AddWithValue("TargetSpecies", TargetSpecies)
            End If
            If Comments = "" Then
                .Parameters.AddWithValue("Comments", DBNull.Value)
            Else
                .Parameters.AddWithValue("Comments", Comments)
            End If
            If VesselLodgeMarina = "" Then
                .Parameters.AddWithValue("VesselLodgeMarina", DBNull.Value)
            Else
                .Parameters.AddWithValue("VesselLodgeMarina", VesselLodgeMarina)
            End If
            .Parameters.AddWithValue("IsHalibutTrip", IsHalibutTrip)
            .Parameters.AddWithValue("MammalEncounters", MammalEncounters)
            .Parameters.AddWithValue("EnvironmentalConditions", EnvironmentalConditions)
            .Parameters.AddWithValue("EcologicalConditions", EcologicalConditions)
            ' This is the only parameter not shared with the insert. It selects the row and is
            ' never written.
            .Parameters.AddWithValue("TripIDOld", TripIDOld)
            .ExecuteNonQuery()
        End With
    End Sub

    ''' <summary>
    ''' Marks a set of trips as uploaded and logs a "Send" time stamp for them, in one transaction.
    ''' TripIDs is a comma-separated list of ids. The same raw string goes to both steps, and each
    ''' step parses it on its own.
    ''' </summary>
    Public Function UpdateUploaded(ByVal TripIDs As String) As Boolean
        Dim ActionCommand As SQLite.SQLiteCommand
        Dim transactionSuccess As Boolean = False
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        ActionCommand = Nothing

        Dim dbTransaction As SQLite.SQLiteTransaction = Nothing

        Try
            StartTransaction(connection, ActionCommand, dbTransaction)

            ' This calls the private overload below, which has the same name and is chosen by its
            ' second argument.
            UpdateUploaded(TripIDs, ActionCommand)

            Dim halibutTripInfoTimeStampBroker As New HalibutTripInfoTimeStampBroker
            ' The time stamp broker receives the original string, not the ids filtered by the
            ' overload above. Entries that do not parse are handled only by that broker.
            halibutTripInfoTimeStampBroker.InsertMultipleHalibutTripInfoTimeStamp(TripIDs, Date.Now, "Send", ActionCommand)

            dbTransaction.Commit()
            transactionSuccess = True
        Catch ex As SQLite.SQLiteException
            If Not dbTransaction Is Nothing Then
                dbTransaction.Rollback()
            End If
            ' This path logs ex.ToString, which includes the exception type and stack trace. The
            ' other write methods log only ex.Message.
            LogManager.LogException(ex.ToString)
        Finally
            connection.Close()
        End Try

        Return transactionSuccess
    End Function

    ''' <summary>
    ''' Sets uploaded to True for each numeric id in TripIDs. Every id is bound as its own
    ''' parameter, so the text never becomes part of the SQL.
    ''' </summary>
    Private Sub UpdateUploaded(ByVal TripIDs As String, ByVal ActionCommand As SQLite.SQLiteCommand)
        With ActionCommand
            ' The parameters are cleared first because the shared command may still hold bindings
            ' from an earlier step.
            .Parameters.Clear()
            .Parameters.AddWithValue("True", True)

            'bind each trip id as a parameter
            Dim idParameters As New List(Of String)
            ' An empty or Nothing string, or one with no numeric entries, produces an empty id
            ' list. No trip is updated in that case.
            If Not String.IsNullOrEmpty(TripIDs) Then
                For Each idText As String In TripIDs.Split(","c)
                    Dim tripID As Long
                    ' Entries are trimmed, and an entry is skipped if it does not parse as a Long.
                    ' For example, "12, 15,x,20" binds TripID0 = 12, TripID1 = 15 and TripID2 =
                    ' 20, and ignores "x".
                    If Long.TryParse(idText.Trim, tripID) Then
                        ' Names are numbered from the count of ids accepted so far, not from the
                        ' position in the string. Skipped entries therefore leave no gaps.
                        Dim parameterName As String = "TripID" & idParameters.Count
                        idParameters.Add("@" & parameterName)
                        .Parameters.AddWithValue(parameterName, tripID)
                    End If
                Next
            End If

            ' The IN list is built from the parameter names only. With the example above it
            ' becomes "trip_id IN (@TripID0, @TripID1, @TripID2)".
            .CommandText = "UPDATE halibut_trip_info SET uploaded = @True WHERE trip_id IN (" & String.Join(", ", idParameters) & ")"
            .ExecuteNonQuery()
        End With
    End Sub

    ''' <summary>
    ''' Removes a trip and everything tied to it in one transaction, and returns True once
    ''' committed. Other catches, biological data, salmon catches and time stamps are deleted first,
    ''' and the trip row last.
    ''' </summary>
    Public Function DeleteRecord(ByVal TripID As Integer) As Boolean
        Dim ActionCommand As SQLite.SQLiteCommand
        Dim transactionSuccess As Boolean = False
        Dim connection As SQLite.SQLiteConnection = GetConnection()
        ActionCommand = Nothing
        Dim dbTransaction As SQLite.SQLiteTransaction = Nothing

        Try
            StartTransaction(connection, ActionCommand, dbTransaction)

            'delete catches
            Dim halibutCatchBroker As New HalibutCatchBroker
            ' Child rows are removed before the parent row, so no step leaves catch rows pointing
            ' at a trip that no longer exists. A failure at any step rolls back every delete.
            halibutCatchBroker.DeleteCatches(TripID, ActionCommand)

            'delete bio data
            Dim halibutBioDataBroker As New HalibutBioDataBroker
            halibutBioDataBroker.DeleteBioDatas(TripID, ActionCommand)

            'delete salmon catch
            Dim halibutSalmonCatchBroker As New HalibutSalmonCatchBroker
            halibutSalmonCatchBroker.DeleteSalmonCatch(TripID, ActionCommand)

            'delete time stamps
            Dim halibutTripInfoTimeStampBroker As New HalibutTripInfoTimeStampBroker
            ' The time stamp history is deleted too, so a removed trip leaves no "Insert",
            ' "Update" or "Send" entries behind.
            halibutTripInfoTimeStampBroker.DeleteHalibutTripInfoTimeStamps(TripID, ActionCommand)

            'delete trip
            DeleteHalibutTripInfo(TripID, ActionCommand)

            ' A TripID with no matching rows still reaches this commit; the delete of the trip row
            ' simply affects nothing.
            dbTransaction.Commit()
            transactionSuccess = True
        Catch ex As SQLite.SQLiteException
            If Not dbTransaction Is Nothing Then
                dbTransaction.Rollback()
            End If

            LogManager.LogException(ex.Message)
        Finally
            connection.Close()
        End Try

        Return transactionSuccess
    End Function

    ''' <summary>
    ''' Deletes only the halibut_trip_info row, on the caller's command. DeleteRecord must have
    ''' removed the dependent rows before this call.
    ''' </summary>
    Private Sub DeleteHalibutTripInfo(ByVal TripID As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)
        With ActionCommand
            .CommandText = "DELETE FROM halibut_trip_info WHERE trip_id = @TripID"
            .Parameters.Clear()
            .Parameters.AddWithValue("TripID", TripID)
            .ExecuteNonQuery()
        End With
    End Sub

End Class
