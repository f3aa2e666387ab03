Imports System.Data.SQLite
Imports System.Data.SqlServerCe
Imports ThinkGeo.MapSuite.Core

''' <summary>
''' Reads and writes rows of the SQLite fish table, where each row belongs to a trip through
''' trip_id. It also builds unexecuted commands and SQL strings for export, catch totals and
''' biological data. Row reads go through GetFish, which turns database nulls into the NullDbl,
''' NullInt and Date.MinValue markers. UpdateRecord turns those markers back into nulls, so values
''' survive a read-edit-write round trip. Every method here that opens a connection from
''' RelationalBroker.GetConnection closes it in its Finally block.
''' </summary>
Public Class FishBroker
    Inherits RelationalBroker

#Region "Instance Methods"

    ''' <summary>
    ''' Maps the current row of an open reader to a Fish. The reader must come from a query that
    ''' returns every column read here, such as SELECT * FROM fish, because the reader's indexer
    ''' throws for an unknown column name. Text columns use ToString, so a database null becomes an
    ''' empty string. Nullable numbers get NullDbl or NullInt, which UpdateRecord converts back to
    ''' null.
    ''' </summary>
    Private Function GetFish(ByVal reader As SQLiteDataReader) As Fish
        ' *** Adds each field from the row to the object ***
        Dim fish As New Fish
        With fish
            ' trip_id and fish_id are assigned with no DBNull check, unlike the nullable columns
            ' below.
            .TripID = reader("trip_id")
            .FishID = reader("fish_id")
            .Latitude = reader("latitude").ToString
            .Longitude = reader("longitude").ToString
            ' CDate throws on a DBNull or unparseable value, so every row read here needs a time.
            .Time = CDate(reader("time"))
            .HartCode = reader("hart_code").ToString
            .Released = reader("released").ToString
            .Marked = reader("marked").ToString
            .FishType = reader("fish_type").ToString
            ' Each nullable numeric column follows the same pattern: DBNull becomes the shared
            ' marker, and any other value is converted with CDec or CInt. pieces and gps_read_time
            ' are assigned without an explicit conversion.
            If reader("weight") Is DBNull.Value Then
                .Weight = NullDbl
            Else
                .Weight = CDec(reader("weight"))
            End If
            If reader("length") Is DBNull.Value Then
                .Length = NullDbl
            Else
                .Length = CDec(reader("length"))
            End If
            If reader("girth") Is DBNull.Value Then
                .Girth = NullDbl
            Else
                .Girth = CDec(reader("girth"))
            End If
            If reader("pieces") Is DBNull.Value Then
                .Pieces = NullInt
            Else
                .Pieces = reader("pieces")
            End If
            If reader("pounds") Is DBNull.Value Then
                .Pounds = NullDbl
            Else
                .Pounds = CDec(reader("pounds"))
            End If
            .Preditor = reader("preditor").ToString
            .SpeciesName = (reader("species_name").ToString)
            If reader("dna_sample") Is DBNull.Value Then
                .DNASample = NullInt
            Else
                .DNASample = CInt(reader("dna_sample"))
            End If
            If reader("condition_of_fish") Is DBNull.Value Then
                .ConditionOfFish = NullInt
            Else
                .ConditionOfFish = CInt(reader("condition_of_fish"))
            End If
            If reader("traps") Is DBNull.Value Then
                .Traps = NullInt
            Else
                .Traps = CInt(reader("traps"))
            End If
            If reader("soak") Is DBNull.Value Then
                .Soak = NullInt
            Else
                .Soak = CInt(reader("soak"))
            End If
            .LocationName = reader("location_name").ToString
            ' A missing GPS read time is stored as Date.MinValue, and UpdateRecord checks for
            ' exactly that value to write null back.
            If reader("gps_read_time") Is DBNull.Value Then
                .GPSReadTime = Date.MinValue
            Else
                .GPSReadTime = reader("gps_read_time")
            End If
            If reader("horizontal_accuracy") Is DBNull.Value Then
                .HorizontalAccuracy = NullInt
            Else
                .HorizontalAccuracy = CInt(reader("horizontal_accuracy"))
            End If
            If reader("vertical_accuracy") Is DBNull.Value Then
                .VerticalAccuracy = NullInt
            Else
                .VerticalAccuracy = CInt(reader("vertical_accuracy"))
            End If
            If reader("stat_area") Is DBNull.Value Then
                .StatArea = NullInt
            Else
                .StatArea = CInt(reader("stat_area"))
            End If
            .SubArea = reader("sub_area").ToString
            .Sex = reader("sex").ToString
            .HeadTagNumber = reader("head_tag_number").ToString
            If reader("dna_number") Is DBNull.Value Then
                .DNANumber = NullInt
            Else
                .DNANumber = CInt(reader("dna_number"))
            End If
            If reader("scale_book_number") Is DBNull.Value Then
                .ScaleBookNumber = NullInt
            Else
                .ScaleBookNumber = CInt(reader("scale_book_number"))
            End If
            If reader("scale_number") Is DBNull.Value Then
                .ScaleNumber = NullInt
            Else
                .ScaleNumber = CInt(reader("scale_number"))
            End If
            .FleshColor = reader("flesh_color").ToString
            .Otolith = reader("otolith").ToString
        End With
        GetFish = fish
    End Function

    ''' <summary>
    ''' Builds an INSERT for one fish from "name=value" strings. Element 0 of Content is skipped.
    ''' Every later element must contain '=', otherwise IndexOf returns -1 and String.Remove throws.
    ''' lodge_name, device and trip_start_time are bound as parameters but left out of the column
    ''' list, because the final statement uses them to look up trip_id. The command has no
    ''' connection; the caller attaches one. CreelLayer is used only when a sub-area has to be
    ''' derived.
    ''' </summary>
    Public Function GetInsertCommand(Content As String(), CreelLayer As ShapeFileFeatureLayer) As SQLiteCommand
        ' *** Returns a command object for INSERTING a single row of information ***
        Dim command As New SQLiteCommand
        Dim field As String = ""
        Dim fieldValues As String = ""
        Dim fieldName As String = ""
        Dim value As String = ""
        ' Set once hart_code arrives with a real value. It changes how a later species_name is
        ' inserted, so the order of entries in Content matters.
        Dim containsSpeciesName = False
        Dim latitude As String = ""
        Dim longitude As String = ""
        Dim subarea As String = ""

        For Index = 1 To Content.Length - 1
            ' The name is everything before the first '=' and the value is everything after it, so
            ' a value may itself contain '='. Example: "weight=12.5" gives name "weight" and value
            ' "12.5".
            fieldName = Content(Index).Remove(Content(Index).IndexOf("="))
            ' Names are concatenated into the SQL text, so each one is checked first. One bad name
            ' aborts the whole command with a SQLiteException.
            If Not IsColumnName(fieldName) Then
                Throw New SQLiteException("Invalid fish field name: " & fieldName)
            End If
            ' This path is taken only when hart_code came earlier with a value. The inserted value
            ' is then the species table's own spelling of @species_name, with 'amp;' replaced by
            ' '&'. If no name matches, it is the species whose species_code equals @hart_code, and
            ' if neither matches, COALESCE yields null. A species_name without a prior usable
            ' hart_code is bound directly in the else branch.
            If fieldName = "species_name" AndAlso containsSpeciesName Then
                field &= IIf(field = "", "", ", ") & fieldName
                ' field already holds species_name at this point, so the separator here is always
                ' ", ". Because hart_code had to come earlier, the value list is never empty at
                ' this step.
                fieldValues &= IIf(field = "", "", ", ") & "COALESCE(" & "(SELECT species_name FROM species WHERE species_name = Replace(@species_name, 'amp;', '&'))" & "," & "(SELECT species_name FROM species WHERE species_code = @hart_code)" & ")"
            Else
                ' These three identify the trip and are matched in the trip_id subquery rather
                ' than inserted as fish columns.
                If fieldName <> "trip_start_time" And fieldName <> "device" And fieldName <> "lodge_name" Then
                    If field = "" Then
                        field = fieldName
                        fieldValues = "@" & fieldName
                    Else
                        field += ", " & fieldName
                        fieldValues += ", @" & fieldName
                    End If
                End If
            End If
            ' The value text is trimmed and passed through FormatForInsertion before any of the
            ' comparisons below.
            value = FormatForInsertion(Content(Index).Remove(0, Content(Index).IndexOf("=") + 1).Trim)
            ' A real hart_code only sets the flag here; its value is still bound below as
            ' @hart_code, which the species lookup subquery uses.
            If fieldName = "hart_code" AndAlso value <> "null" AndAlso value <> "undefined" AndAlso value <> "" Then
                containsSpeciesName = True
            Else
                ' For these numeric columns an empty value is turned into "null", so it binds
                ' DBNull rather than an empty string.
                If fieldName = "pieces" OrElse fieldName = "weight" OrElse fieldName = "length" OrElse fieldName = "girth" OrElse fieldName = "pounds" OrElse fieldName = "dna_sample" OrElse fieldName = "condition_of_fish" OrElse fieldName = "traps" OrElse fieldName = "soak" OrElse fieldName = "dna_number" OrElse fieldName = "scale_book_number" OrElse fieldName = "scale_number" Then
                    If value = "" Then
                        value = "null"
                    End If
                End If
            End If
            ' "null" or "undefined" bind DBNull, "true" or "false" in any case bind a Boolean, and
            ' everything else binds as the formatted string. The three trip-identifying entries
            ' are bound here as well.
            If value = "null" Or value = "undefined" Then
                command.Parameters.AddWithValue(fieldName, DBNull.Value)
            ElseIf value.ToUpper = "TRUE" Then
                command.Parameters.AddWithValue(fieldName, True)
            ElseIf value.ToUpper = "FALSE" Then
                command.Parameters.AddWithValue(fieldName, False)
            Else
                command.Parameters.AddWithValue(fieldName, value)
            End If
            ' Latitude, longitude and sub_area are kept aside, with "null" or "undefined" turned
            ' into empty strings. After the loop they decide whether a sub-area must be derived.
            If fieldName.ToLower() = "latitude" Then
                latitude = IIf(value <> "null" AndAlso value <> "undefined", value, "")
            End If
            If fieldName.ToLower() = "longitude" Then
                longitude = IIf(value <> "null" AndAlso value <> "undefined", value, "")
            End If
            If fieldName.ToLower() = "sub_area" Then
                subarea = IIf(value <> "null" AndAlso value <> "undefined", value, "")
            End If
        Next

        ' A sub-area is derived only when both coordinates are present and none was supplied.
        ' Example: latitude "49.2", longitude "-123.1" and no sub_area entry lead to a lookup
        ' against CreelLayer.
        If latitude <> "" AndAlso longitude <> "" AndAlso subarea = "" Then
            subarea = MapManager.GetSubArea(latitude, longitude, CreelLayer)
            ' VB compares a String with Nothing as an empty string, so this test passes only for a
            ' non-empty result.
            If subarea <> Nothing Then
                ' With no sub_area entry in Content, the column and parameter are added here. If
                ' an empty or null entry was present, its existing parameter is overwritten
                ' instead, so the column is not listed twice.
                If Not field.Contains("sub_area") Then
                    field += ", sub_area"
                    fieldValues += ", @sub_area"
                    command.Parameters.AddWithValue("sub_area", subarea)
                ElseIf subarea <> "" Then
                    command.Parameters("sub_area").Value = subarea
                End If
            End If
        End If

        ' trip_id is listed first and filled by a subquery on lodge_name, device and
        ' trip_start_time. When no trip matches, the subquery yields null for trip_id.
        command.CommandText = "INSERT INTO fish(trip_id, " & field & ") VALUES((SELECT trip_id FROM trip WHERE lodge_name = @lodge_name AND device = @device AND trip_start_time = @trip_start_time), " + fieldValues + ")"
        Return command
    End Function

    ''' <summary>
    ''' Accepts a letter or underscore followed by letters, digits or underscores. "fish_id" passes,
    ''' while "fish id" and "1st" fail. \z anchors at the very end, so a trailing newline is
    ''' rejected, which $ would allow.
    ''' </summary>
    Private Shared Function IsColumnName(Name As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(Name, "^[A-Za-z_][A-Za-z0-9_]*\z")
    End Function

    ''' <summary>
    ''' Returns the fish with this trip and fish id. When no row matches, the result is a new empty
    ''' Fish; if several rows matched, the last one read would win.
    ''' </summary>
    Public Function GetRecord(TripID As Integer, FishID As Integer) As Fish
        ' *** Selects a single document by ID ***
        Dim result As New Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        command.CommandText = "SELECT * FROM fish WHERE trip_id = @TripID AND fish_id = @FishID"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)
        command.Parameters.AddWithValue("FishID", FishID)
        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                result = GetFish(reader)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetRecord = result
    End Function

    ''' <summary>
    ''' Returns every fish, ordered by lodge, device, trip start time and fish id, so the rows of
    ''' one trip stay together.
    ''' </summary>
    Public Function GetRecords() As List(Of Fish)

        ' *** Select all documents ***
        Dim result As New List(Of Fish)
        Dim doc As Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        command.CommandText = "SELECT * FROM fish ORDER BY lodge_name, device, trip_start_time, fish_id"

        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                doc = GetFish(reader)
                result.Add(doc)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetRecords = result
    End Function

    ''' <summary>
    ''' Returns one Fish per distinct coordinate pair, with only Latitude and Longitude filled.
    ''' Filter is appended verbatim after "FROM fish", so it must be a complete clause such as a
    ''' WHERE condition, or an empty string to get all locations.
    ''' </summary>
    Public Function GetDistinctMapLocations(Filter As String) As List(Of Fish)

        Dim result As New List(Of Fish)
        Dim fish As Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        command.CommandText = "SELECT DISTINCT latitude, longitude FROM fish " + Filter

        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                fish = New Fish
                fish.Latitude = reader("latitude").ToString
                fish.Longitude = reader("longitude").ToString
                result.Add(fish)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetDistinctMapLocations = result

    End Function

    ''' <summary>
    ''' Returns all fish recorded at this latitude and longitude, ordered by species. Matching is by
    ''' equality on both columns, so nearby points are not included.
    ''' </summary>
    Public Function GetMapRecordsByLocation(Latitude As String, Longitude As String) As List(Of Fish)

        Dim result As New List(Of Fish)
        Dim fish As Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        ' The placeholder is spelled @Longtitude, and the parameter added below uses the same
        ' spelling, which is all that named binding needs.
        command.CommandText = "SELECT * FROM fish WHERE latitude = @Latitude AND longitude = @Longtitude ORDER BY species_name"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("Latitude", Latitude)
        command.Parameters.AddWithValue("Longtitude", Longitude)

        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                fish = GetFish(reader)
                result.Add(fish)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetMapRecordsByLocation = result
    End Function

    ''' <summary>
    ''' Returns a trip's fish in fish_id order; an unknown TripID gives an empty list.
    ''' </summary>
    Public Function GetRecords(TripID As Integer) As List(Of Fish)

        Dim result As New List(Of Fish)
        Dim fish As Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        command.CommandText = "SELECT * FROM fish WHERE trip_id = @TripID ORDER BY trip_id, fish_id"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)

        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                fish = GetFish(reader)
                result.Add(fish)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetRecords = result
    End Function

    ''' <summary>
    ''' Sorts by species first and by time only within each species. Example: a Coho caught at 10:00
    ''' and a Chinook caught at 11:00 come back Chinook first.
    ''' </summary>
    Public Function GetRecordsOrderByTime(TripID As Integer) As List(Of Fish)

        Dim result As New List(Of Fish)
        Dim fish As Fish
        Dim conn As SQLiteConnection = RelationalBroker.GetConnection
        Dim command As New SQLiteCommand
        Dim reader As SQLiteDataReader

        command.Connection = conn
        command.CommandText = "SELECT * FROM fish WHERE trip_id = @TripID ORDER BY trip_id, species_name, time"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)

        Try
            conn.Open()
            reader = command.ExecuteReader
            While reader.Read
                fish = GetFish(reader)
                result.Add(fish)
            End While
            reader.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            conn.Close()
        End Try

        GetRecordsOrderByTime = result
    End Function

    ''' <summary>
    ''' Builds an export query for fish whose trip has uploaded = false. The join matches fish to
    ''' trip on lodge_name, trip_start_time and device rather than trip_id. Filter sits between the
    ''' uploaded test and ORDER BY, so it must start with a connective such as "AND ..." or be
    ''' empty. The command has no connection.
    ''' </summary>
    Public Function GetExportRecordsForXML(Filter As String) As SQLiteCommand
        ' *** Returns a command object for SELECTING all exportable fish where the trip's upload status is set to false. ***
        Dim command As New SQLiteCommand

        command.CommandText = "SELECT fish.lodge_name, fish.trip_start_time, fish.device, fish.fish_id, fish.latitude, fish.longitude, fish.time, fish.species_name, fish.hart_code, fish.released, fish.marked, fish.weight, fish.length, fish.girth, fish.preditor, fish.pieces, fish.pounds, fish.dna_sample, fish.condition_of_fish, fish.traps, fish.fish_type, fish.soak FROM fish fish INNER JOIN trip trip ON fish.lodge_name = trip.lodge_name AND fish.trip_start_time = trip.trip_start_time AND fish.device = trip.device WHERE trip.uploaded = @False " + Filter + " ORDER BY trip.lodge_name, trip.device, trip.trip_start_time, fish_id"
        command.Parameters.AddWithValue("False", False)

        Return command

    End Function

    ''' <summary>
    ''' Builds a per-species catch summary for one trip. Each of the seven subqueries returns the
    ''' same seven columns, with at most one counted column non-zero, so UNION ALL stacks them and
    ''' the outer SUM per species adds them. Rows with a non-zero pounds value are left out of all
    ''' seven. NULLIF turns zero totals into NULL.
    ''' </summary>
    Public Function GetCatchInfoXML(TripID As Integer) As SQLiteCommand
        Dim command As New SQLiteCommand
        Dim unmarkedKeptQuery, markedKeptQuery As String
        Dim unmarkedReleasedQuery, markedReleasedQuery, unknownReleasedQuery, keptPiecesQuery, releasedPiecesQuery As String

        ' Kept single fish (released false, no pieces) are split by marked. Null, blank,
        ' 'Unmarked', 'Unknown' and 'Undetermined' count as adipose present; only 'Marked' counts
        ' as adipose absent.
        unmarkedKeptQuery = "SELECT fish.trip_id, fish.species_name, COUNT(fish.fish_id) AS kept_adipose_present, 0 AS kept_adipose_absent, 0 AS released_adipose_present, 0 AS released_adipose_absent, 0 AS released_adipose_unknown FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = @False AND (marked IS NULL OR marked = '' OR marked = 'Unmarked' OR marked = 'Unknown' OR marked = 'Undetermined') GROUP BY fish.trip_id, fish.species_name"
        markedKeptQuery = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, COUNT(fish.fish_id) AS kept_adipose_absent, 0 AS released_adipose_present, 0 AS released_adipose_absent, 0 AS released_adipose_unknown FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = @False AND (marked = 'Marked') GROUP BY fish.trip_id, fish.species_name"
        ' For released single fish, 'Unmarked' counts as adipose present and 'Marked' as absent.
        ' The next query sends null, blank, 'Unknown' and 'Undetermined' to the unknown column.
        unmarkedReleasedQuery = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, 0 AS kept_adipose_absent, COUNT(fish.fish_id) As released_adipose_present, 0 AS released_adipose_absent, 0 AS released_adipose_unknown FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = @True AND (marked = 'Unmarked') GROUP BY fish.trip_id, fish.species_name"
        markedReleasedQuery = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, 0 AS kept_adipose_absent, 0 AS released_adipose_present, COUNT(fish.fish_id) AS released_adipose_absent, 0 AS released_adipose_unknown FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = @True AND (marked = 'Marked') GROUP BY fish.trip_id, fish.species_name"
        unknownReleasedQuery = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, 0 AS kept_adipose_absent, 0 AS released_adipose_present, 0 As released_adipose_absent, COUNT(fish.fish_id) AS released_adipose_unknown FROM fish WHERE (pieces = 0 OR pieces IS NULL) AND (pounds = 0 OR pounds IS NULL) AND released = @True AND (marked IS NULL OR marked = '' OR marked = 'Unknown' OR marked = 'Undetermined') GROUP BY fish.trip_id, fish.species_name"
        ' Rows with a non-zero pieces value add their pieces rather than counting one per row.
        ' Kept pieces go to kept_adipose_present and released pieces to released_adipose_unknown.
        ' Example: one kept unmarked fish plus a kept row with pieces 5 gives kept_adipose_present
        ' 1 + 5 = 6.
        keptPiecesQuery = "SELECT fish.trip_id, fish.species_name, SUM(pieces) AS kept_adipose_present, 0 AS kept_adipose_absent, 0 AS released_adipose_present, 0 AS released_adipose_absent, 0 AS released_adipose_unknown FROM fish WHERE pieces <> 0 AND (pounds = 0 OR pounds IS NULL) AND released = @False GROUP BY fish.trip_id, fish.species_name"
        releasedPiecesQuery = "SELECT fish.trip_id, fish.species_name, 0 AS kept_adipose_present, 0 AS kept_adipose_absent, 0 AS released_adipose_present, 0 AS released_adipose_absent, SUM(pieces) AS released_adipose_unknown FROM fish WHERE pieces <> 0 AND (pounds = 0 OR pounds IS NULL) AND released = @True GROUP BY fish.trip_id, fish.species_name"

        ' The subqueries group over all trips, and the outer WHERE keeps only @TripID. The LEFT
        ' JOIN to trip adds no selected columns. The command has no connection.
        command.CommandText = "SELECT species_name, NULLIF(SUM(kept_adipose_present), 0) AS kept_adipose_present, NULLIF(SUM(kept_adipose_absent), 0) AS kept_adipose_absent, NULLIF(SUM(released_adipose_present), 0) AS released_adipose_present, NULLIF(SUM(released_adipose_absent), 0) AS released_adipose_absent, NULLIF(SUM(released_adipose_unknown), 0) AS released_adipose_unknown FROM (" + markedKeptQuery + " UNION ALL " + unmarkedKeptQuery + " UNION ALL " + markedReleasedQuery + " UNION ALL " + unmarkedReleasedQuery + " UNION ALL " + unknownReleasedQuery + " UNION ALL " + keptPiecesQuery + " UNION ALL " + releasedPiecesQuery + ") tmp LEFT JOIN trip ON tmp.trip_id = trip.trip_id WHERE tmp.trip_id = @TripID GROUP BY tmp.trip_id, species_name"

        command.Parameters.AddWithValue("True", True)
        command.Parameters.AddWithValue("False", False)
        command.Parameters.AddWithValue("TripID", TripID)

        Return command
    End Function

    ''' <summary>
    ''' Fills SelectCommand with the CREST form of the catch summary. It differs from
    ''' GetCatchInfoXML in several ways: marked is compared in lower case, and blank released fish
    ''' count as unmarked released. Released pieces go to UnmarkedReleased, zero totals are not
    ''' turned into NULL, and species names become species codes. GetCrestCatchMobileQuery rewrites
    ''' this exact text, so edits must keep the substrings it searches for.
    ''' </summary>
    Shared Sub GetCRESTCatchSelectCommand(ByRef SelectCommand As SQLiteCommand, TripID As Integer)
        Dim unmarkedKeptQuery, markedKeptQuery As String
        Dim unmarkedReleasedQuery, markedReleasedQuery, unknownReleasedQuery, keptPiecesQuery, releasedPiecesQuery As String

        ' NULLIF(marked, '') IS NULL matches both null and empty strings, so blank kept fish count
        ' as unmarked kept.
        unmarkedKeptQuery = "SELECT " &
                            "fish.trip_id, " &
                            "fish.species_name, " &
                            "COUNT(fish.fish_id) AS kept_adipose_present, " &
                            "0 AS kept_adipose_absent, " &
                            "0 AS released_adipose_present, " &
                            "0 AS released_adipose_absent, " &
                            "0 AS released_adipose_unknown " &
                            "FROM fish " &
                            "WHERE (pieces = 0 OR pieces IS NULL) " &
                            "AND (pounds = 0 OR pounds IS NULL) " &
                            "AND released = @False " &
                            "AND (lower(marked) = 'unmarked' OR NULLIF(marked, '') IS NULL OR  lower(marked) = 'unknown' OR lower(marked) = 'undetermined') " &
                            "GROUP BY fish.trip_id, " &
                            "fish.species_name"
        markedKeptQuery = "SELECT " &
                          "fish.trip_id, " &
                          "fish.species_name, " &
                          "0 AS kept_adipose_present, " &
                          "COUNT(fish.fish_id) AS kept_adipose_absent, " &
                          "0 AS released_adipose_present, " &
                          "0 AS released_adipose_absent, " &
                          "0 AS released_adipose_unknown " &
                          "FROM fish " &
                          "WHERE (pieces = 0 OR pieces IS NULL) AND " &
                          "(pounds = 0 OR pounds IS NULL) AND " &
                          "released = @False AND " &
                          "(lower(marked) = 'marked') " &
                          "GROUP BY fish.trip_id, fish.species_name"
        unmarkedReleasedQuery = "SELECT " &
                                "fish.trip_id, " &
                                "fish.species_name, " &
                                "0 AS kept_adipose_present, " &
                                "0 AS kept_adipose_absent, " &
                                "COUNT(fish.fish_id) As released_adipose_present, " &
                                "0 AS released_adipose_absent, " &
                                "0 AS released_adipose_unknown " &
                                "FROM fish " &
                                "WHERE (pieces = 0 OR pieces IS NULL) AND " &
                                "(pounds = 0 OR pounds IS NULL) AND " &
                                "released = @True AND " &
                                "(lower(marked) = 'unmarked' OR NULLIF(marked, '') IS NULL) " &
                                "GROUP BY fish.trip_id, fish.species_name"
        markedReleasedQuery = "SELECT " &
                              "fish.trip_id, " &
                              "fish.species_name, " &
                              "0 AS kept_adipose_present, " &
                              "0 AS kept_adipose_absent, " &
                              "0 AS released_adipose_present, " &
                              "COUNT(fish.fish_id) AS released_adipose_absent, " &
                              "0 AS released_adipose_unknown " &
                              "FROM fish " &
                              "WHERE (pieces = 0 OR pieces IS NULL) AND " &
                              "(pounds = 0 OR pounds IS NULL) AND " &
                              "released = @True AND " &
                              "(lower(marked) = 'marked') " &
                              "GROUP BY fish.trip_id, fish.species_name"
        ' Here only 'unknown' and 'undetermined' count as unknown, because blank released fish
        ' were already counted as unmarked released above.
        unknownReleasedQuery = "SELECT " &
                               "fish.trip_id, " &
                               "fish.species_name, " &
                               "0 AS kept_adipose_present, " &
                               "0 AS kept_adipose_absent, " &
                               "0 AS released_adipose_present, " &
                               "0 As released_adipose_absent, " &
                               "COUNT(fish.fish_id) AS released_adipose_unknown " &
                               "FROM fish " &
                               "WHERE (pieces = 0 OR pieces IS NULL) AND " &
                               "(pounds = 0 OR pounds IS NULL) AND " &
                               "released = @True AND " &
                               "(lower(marked) = 'unknown' OR lower(marked) = 'undetermined') " &
                               "GROUP BY fish.trip_id, fish.species_name"
        keptPiecesQuery = "SELECT " &
                          "fish.trip_id, " &
                          "fish.species_name, " &
                          "SUM(pieces) AS kept_adipose_present, " &
                          "0 AS kept_adipose_absent, " &
                          "0 AS released_adipose_present, " &
                          "0 AS released_adipose_absent, " &
                          "0 AS released_adipose_unknown " &
                          "FROM fish " &
                          "WHERE pieces <> 0 AND " &
                          "(pounds = 0 OR pounds IS NULL) AND " &
                          "released = @False " &
                          "GROUP BY fish.trip_id, fish.species_name"
        releasedPiecesQuery = "SELECT " &
                              "fish.trip_id, " &
                              "fish.species_name, " &
                              "0 AS kept_adipose_present, " &
                              "0 AS kept_adipose_absent, " &
                              "SUM(pieces) AS released_adipose_present, " &
                              "0 AS released_adipose_absent, " &
                              "0 AS released_adipose_unknown " &
                              "FROM fish " &
                              "WHERE pieces <> 0 AND " &
                              "(pounds = 0 OR pounds IS NULL) AND " &
                              "released = @True " &
                              "GROUP BY fish.trip_id, fish.species_name"

        ' Output columns are renamed to Species, UnmarkedKept, MarkedKept, UnmarkedReleased,
        ' MarkedReleased and UnknownReleased. The LEFT JOIN to species keeps fish whose name has
        ' no species row; their Species is NULL.
        SelectCommand.CommandText = "SELECT " &
                                    "species.species_code AS Species, " &
                                    "SUM(kept_adipose_present) AS UnmarkedKept, " &
                                    "SUM(kept_adipose_absent) AS MarkedKept, " &
                                    "SUM(released_adipose_present) AS UnmarkedReleased, " &
                                    "SUM(released_adipose_absent) AS MarkedReleased, " &
                                    "SUM(released_adipose_unknown) AS UnknownReleased " &
                                    "FROM (" &
                                    markedKeptQuery &
                                    " UNION ALL " &
                                    unmarkedKeptQuery &
                                    " UNION ALL " &
                                    markedReleasedQuery &
                                    " UNION ALL " &
                                    unmarkedReleasedQuery &
                                    " UNION ALL " &
                                    unknownReleasedQuery &
                                    " UNION ALL " &
                                    keptPiecesQuery &
                                    " UNION ALL " &
                                    releasedPiecesQuery &
                                    ") tmp " &
                                    "LEFT JOIN trip ON tmp.trip_id = trip.trip_id " &
                                    "LEFT JOIN species ON tmp.species_name = species.species_name " &
                                    "WHERE tmp.trip_id = @TripID " &
                                    "GROUP BY tmp.trip_id, tmp.species_name"

        ' Existing parameters are cleared first, so a reused command carries only these three.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
        SelectCommand.Parameters.AddWithValue("True", True)
        SelectCommand.Parameters.AddWithValue("False", False)
    End Sub

    ''' <summary>
    ''' Produces the catch summary as a plain SQL string with placeholders instead of parameters. It
    ''' builds the CREST command with a dummy trip id of 0 and then rewrites the text. Each Replace
    ''' needs the exact substring produced by GetCRESTCatchSelectCommand. If a search string stops
    ''' matching, Replace leaves the text unchanged without any error.
    ''' </summary>
    Shared Function GetCrestCatchMobileQuery() As String
        Dim cmd As New SQLiteCommand
        GetCRESTCatchSelectCommand(cmd, 0)

        Dim cmdText As String = cmd.CommandText
        ' The species table is replaced by a derived table from TripBroker.GetTempSpeciesList. The
        ' alias stays species, so species.species_code still resolves.
        cmdText = cmdText.Replace("LEFT JOIN species ON tmp.species_name = species.species_name ", "LEFT JOIN (" & TripBroker.GetTempSpeciesList() & ") species ON tmp.species_name = species.species_name ")
        ' Boolean parameters become the text literals 'true' and 'false', so released must be
        ' stored in that text form wherever this string runs.
        cmdText = cmdText.Replace("@True", "'true'")
        cmdText = cmdText.Replace("@False", "'false'")
        ' The single-trip filter becomes an IN list holding the placeholder [WHERE] for trip ids.
        ' The next line adds tmp.trip_id to the output so rows of different trips can be told
        ' apart.
        cmdText = cmdText.Replace("tmp.trip_id = @TripID", "tmp.trip_id IN ([WHERE]) ")
        cmdText = cmdText.Replace("SELECT species.species_code AS Species,", "SELECT tmp.trip_id, species.species_code AS Species,")
        ' Every single quote is escaped with a backslash, including quotes added by the
        ' replacements above and by the species list, so this step must stay last. Example: 'true'
        ' becomes \'true\'.
        cmdText = cmdText.Replace("'", "\'")
        Return cmdText
    End Function

    Public Function GetBioDataXML(TripID As Integer) As SQLiteCommand
        Dim command As New SQLiteCommand
        Dim releasedQuery, notReleasedQuery As String

        ' Kept fish have a zero length or weight turned into NULL before conversion. The
        ' released-fish branch below converts the raw values, zero included.
        releasedQuery = "SELECT " &
                        "species_name, " &
                        "ConvertLength(NULLIF(length, 0), 'in', 'cm', 2) AS fork_length, " &
                        "ConvertWeight(NULLIF(weight, 0), 'lbs', 'kgs', 2) AS weight, " &
                        "CASE WHEN sex = 'Male' THEN 'M' " &
                        "WHEN sex = 'Female' THEN 'F' " &
                        "WHEN sex = 'Unknown' THEN 'U' " &
                        "ELSE NULL END AS sex, " &
                        "head_tag_number, " &
                        "NULL AS adipose_fin, " &
                        "'N' AS halibut_quota_catch, " &
                        "dna_number AS 'DNA', " &
                        "scale_book_number AS scale_book, " &
                        "scale_number, " &
                        "'OT-' || NULLIF(otolith, '') AS fish_tag " &
                        "FROM fish " &
                        "WHERE NULLIF(pieces, 0) IS NULL AND " &
                        "COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND " &
                        "trip_id = @TripID AND " &
                        "released = @False "
        ' Both branches map sex 'Male', 'Female' and 'Unknown' to M, F and U, and anything else to
        ' NULL. fish_tag is 'OT-' plus otolith. An empty otolith becomes NULL through NULLIF, and
        ' concatenating NULL gives NULL, so such fish get no tag, while otolith 123 gives OT-123.
        notReleasedQuery = "SELECT " &
                           "species_name, " &
                           "ConvertLength(length, 'in', 'cm', 2) AS fork_length, " &
                           "ConvertWeight(weight, 'lbs', 'kgs', 2) AS weight, " &
                           "CASE WHEN sex = 'Male' THEN 'M' " &
                           "WHEN sex = 'Female' THEN 'F' " &
                           "WHEN sex = 'Unknown' THEN 'U' " &
                           "ELSE NULL END AS sex, " &
                           "head_tag_number, " &
                           "NULL AS adipose_fin, " &
                           "'N' AS halibut_quota_catch, " &
                           "dna_number AS 'DNA', " &
                           "scale_book_number AS scale_book, " &
                           "scale_number, " &
                           "'OT-' || NULLIF(otolith, '') AS fish_tag " &
                           "FROM fish " &
                           "WHERE NULLIF(pieces, 0) IS NULL AND " &
                           "COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND " &
                           "trip_id = @TripID AND " &
                           "released = @True"

        ' The two branches are stacked with UNION ALL and sorted by species_name. The command has
        ' no connection.
        command.CommandText = "SELECT * FROM(" & releasedQuery & " UNION ALL " & notReleasedQuery & ") ORDER BY species_name"
        command.Parameters.AddWithValue("True", True)
        command.Parameters.AddWithValue("False", False)
        command.Parameters.AddWithValue("TripID", TripID)

        Return command
    End Function

    ''' <summary>
    ''' Fills SelectCommand with the CREST bio-data query, using the same row selection as
    ''' GetBioDataXML. Sex and HeadTagNumber are always NULL and HalibutQuotaCatch is 0.
    ''' AdiposeClipped comes from the SQL function GetAdiposeClipped applied to marked. The three
    ''' parameters are appended to whatever the command already holds. GetCRESTBioDataMobile
    ''' rewrites this exact text.
    ''' </summary>
    Shared Sub GetCRESTBioDataSelectCommand(SelectCommand As SQLiteCommand, TripID As Integer)
        Dim releasedQuery, notReleasedQuery As String

        releasedQuery = "SELECT " &
                        "species_name AS species_name, " &
                        "ConvertLength(NULLIF(length, 0), 'in', 'cm', 2) AS Length, " &
                        "ConvertWeight(NULLIF(weight, 0), 'lbs', 'kgs', 2) AS Weight, " &
                        "NULL AS Sex, " &
                        "NULL AS HeadTagNumber, " &
                        "GetAdiposeClipped(fish.marked) AS AdiposeClipped, " &
                        "0 AS HalibutQuotaCatch " &
                        "FROM fish " &
                        "WHERE NULLIF(pieces, 0) IS NULL AND " &
                        "COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND " &
                        "trip_id = @TripID AND " &
                        "released = @False "
        notReleasedQuery = "SELECT " &
                           "species_name AS species_name, " &
                           "ConvertLength(length, 'in', 'cm', 2) AS Length, " &
                           "ConvertWeight(weight, 'lbs', 'kgs', 2) AS Weight, " &
                           "NULL AS Sex, " &
                           "NULL AS HeadTagNumber, " &
                           "GetAdiposeClipped(fish.marked) AS AdiposeClipped, " &
                           "0 AS HalibutQuotaCatch " &
                           "FROM fish " &
                           "WHERE NULLIF(pieces, 0) IS NULL AND " &
                           "COALESCE(NULLIF(weight, 0), NULLIF(length, 0)) IS NOT NULL AND " &
                           "trip_id = @TripID AND " &
                           "released = @True"

        ' The outer query puts the species code first, then every column of the union, and sorts
        ' by that code. Fish whose species has no species row get a NULL Species.
        SelectCommand.CommandText = "SELECT species.species_code AS Species, tmp.* FROM(" & releasedQuery & " UNION ALL " & notReleasedQuery & ") tmp LEFT JOIN species ON tmp.species_name = species.species_name ORDER BY Species"
        SelectCommand.Parameters.AddWithValue("True", True)
        SelectCommand.Parameters.AddWithValue("False", False)
        SelectCommand.Parameters.AddWithValue("TripID", TripID)
    End Sub

    ''' <summary>
    ''' Returns the CREST bio-data query as a plain string built with a dummy trip id of 0. The
    ''' conversion and GetAdiposeClipped calls are stripped so raw length, weight and marked values
    ''' pass through. Booleans become 'true' and 'false' literals, and trip_id filters become IN
    ''' lists with the [WHERE] placeholder. A Replace whose search text no longer matches silently
    ''' does nothing.
    ''' </summary>
    Shared Function GetCRESTBioDataMobile() As String
        Dim cmd As New SQLiteCommand
        GetCRESTBioDataSelectCommand(cmd, 0)

        Dim cmdText As String = cmd.CommandText
        cmdText = cmdText.Replace("LEFT JOIN species ON tmp.species_name = species.species_name", "LEFT JOIN (" & TripBroker.GetTempSpeciesList() & ") species ON tmp.species_name = species.species_name")
        ' Calls are removed by exact text, so each pattern must match the expression, alias and
        ' trailing comma as written in GetCRESTBioDataSelectCommand.
        cmdText = cmdText.Replace("ConvertLength(NULLIF(length, 0), 'in', 'cm', 2) AS Length,", "NULLIF(length, 0) AS Length,")
        cmdText = cmdText.Replace("ConvertLength(length, 'in', 'cm', 2) AS Length,", "length AS Length,")
        cmdText = cmdText.Replace("ConvertWeight(NULLIF(weight, 0), 'lbs', 'kgs', 2) AS Weight,", "NULLIF(weight, 0) AS Weight,")
        cmdText = cmdText.Replace("ConvertWeight(weight, 'lbs', 'kgs', 2) AS Weight,", "weight AS Weight,")
        cmdText = cmdText.Replace("GetAdiposeClipped(fish.marked) AS AdiposeClipped,", "fish.marked AS AdiposeClipped,")
        cmdText = cmdText.Replace("@False", "'false'")
        cmdText = cmdText.Replace("@True", "'true'")
        ' String.Replace changes every occurrence, so both union branches get the IN filter. The
        ' next line adds trip_id to both branch select lists, which keeps their column counts
        ' equal for UNION ALL.
        cmdText = cmdText.Replace("trip_id = @TripID", "trip_id IN ([WHERE])")
        cmdText = cmdText.Replace("SELECT species_name AS species_name,", "SELECT trip_id, species_name AS species_name,")
        cmdText = cmdText.Replace("SELECT tmp.species_name AS Species,", "SELECT tmp.trip_id, tmp.species_name AS Species,")
        ' Quote escaping runs last so that quotes added by the earlier replacements are escaped
        ' too.
        cmdText = cmdText.Replace("'", "\'")
        Return cmdText
    End Function

    ''' <summary>
    ''' Returns a command for all fish with the trip's lodge_name, device and trip_start_time added
    ''' in front. Those three columns are what InsertFish uses to look a trip up. The command has no
    ''' connection.
    ''' </summary>
    Public Function GetImportRecordsForXML() As SQLiteCommand
        ' *** Returns a command object for SELECTING all document ***
        Dim command As New SQLiteCommand

        command.CommandText = "SELECT lodge_name, device, trip_start_time, fish.* FROM fish INNER JOIN trip ON trip.trip_id = fish.trip_id ORDER BY fish_id"

        GetImportRecordsForXML = command

    End Function

    ''' <summary>
    ''' Builds an SQL Server Compact command selecting every fish column; it has no connection.
    ''' </summary>
    Public Function GetHandheldXML() As SqlCeCommand
        Dim command As New SqlCeCommand

        command.CommandText = "SELECT * FROM fish"

        Return command

    End Function

    ''' <summary>
    ''' Overwrites the editable fields of the fish identified by TripIDOld and FishIDOld; the key
    ''' columns are not changed. Numbers equal to NullDbl or NullInt, a GPSReadTime of Date.MinValue
    ''' and an empty SubArea are written as nulls, matching the markers GetFish produces. Returns
    ''' what ExecuteStatement reports. SQLite errors are logged and rethrown.
    ''' </summary>
    Public Function UpdateRecord(
                                 SpeciesName As String,
                                 HartCode As String,
                                 Weight As Decimal,
                                 Predator As String,
                                 Released As Boolean,
                                 Marked As String,
                                 Length As Decimal,
                                 Girth As Decimal,
                                 Pieces As Integer,
                                 Soak As Integer,
                                 Traps As Integer,
                                 GPSReadTime As Date,
                                 HorizontalAccuracy As Integer,
                                 VerticalAccuracy As Integer,
                                 StatArea As Integer,
                                 SubArea As String,
                                 Sex As String,
                                 HeadTagNumber As String,
                                 DNANumber As Integer,
                                 ScaleBookNumber As Integer,
                                 ScaleNumber As Integer,
                                 FleshColor As String,
                                 Otolith As String,
                                 TripIDOld As Integer,
                                 FishIDOld As Integer
                                 ) As Boolean
        ' *** Updates a single row of information in the DB ***
        Dim command As New SQLiteCommand
        Dim updateSuccessful As Boolean = False

        command.CommandText = "UPDATE fish SET " +
            "species_name = @SpeciesName, " +
            "weight = @Weight, " +
            "released = @Released, " +
            "marked = @Marked, " +
            "length = @Length, " +
            "girth = @Girth, " +
            "pieces = @Pieces, " +
            "soak = @Soak, " +
            "traps = @Traps, " +
            "hart_code = @HartCode, " +
            "preditor = @Predator, " +
            "gps_read_time = @GPSReadTime, " +
            "horizontal_accuracy = @HorizontalAccuracy, " +
            "vertical_accuracy = @VerticalAccuracy, " +
            "stat_area = @StatArea, " +
            "sub_area = @SubArea, " +
            "sex = @Sex, " +
            "head_tag_number = @HeadTagNumber, " +
            "dna_number = @DNANumber, " +
            "scale_book_number = @ScaleBookNumber, " +
            "scale_number = @ScaleNumber, " +
            "flesh_color = @FleshColor, " +
            "otolith = @Otolith " +
            "WHERE trip_id = @TripIDOld AND fish_id = @FishIDOld"

        ' Parameters are bound by name, so their order here need not follow the SET list above.
        command.Parameters.Clear()
        command.Parameters.AddWithValue("SpeciesName", SpeciesName)
        If Weight = NullDbl Then
            command.Parameters.AddWithValue("Weight", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Weight", Weight)
        End If
        command.Parameters.AddWithValue("Released", Released)
        command.Parameters.AddWithValue("Marked", Marked)
        If Length = NullDbl Then
            command.Parameters.AddWithValue("Length", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Length", Length)
        End If
        If Girth = NullDbl Then
            command.Parameters.AddWithValue("Girth", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Girth", Girth)
        End If
        If Pieces = NullInt Then
            command.Parameters.AddWithValue("Pieces", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Pieces", Pieces)
        End If
        If Soak = NullInt Then
            command.Parameters.AddWithValue("Soak", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Soak", Soak)
        End If
        If Traps = NullInt Then
            command.Parameters.AddWithValue("Traps", DBNull.Value)
        Else
            command.Parameters.AddWithValue("Traps", Traps)
        End If
        command.Parameters.AddWithValue("Predator", Predator)
        command.Parameters.AddWithValue("HartCode", HartCode)
        ' Date.MinValue is the marker GetFish stores for a null gps_read_time, so an unedited null
        ' time is written back as null.
        If GPSReadTime = Date.MinValue Then
            command.Parameters.AddWithValue("GPSReadTime", DBNull.Value)
        Else
            command.Parameters.AddWithValue("GPSReadTime", GPSReadTime)
        End If
        If HorizontalAccuracy = NullInt Then
            command.Parameters.AddWithValue("HorizontalAccuracy", DBNull.Value)
        Else
            command.Parameters.AddWithValue("HorizontalAccuracy", HorizontalAccuracy)
        End If
        If VerticalAccuracy = NullInt Then
            command.Parameters.AddWithValue("VerticalAccuracy", DBNull.Value)
        Else
            command.Parameters.AddWithValue("VerticalAccuracy", VerticalAccuracy)
        End If
        If StatArea = NullInt Then
            command.Parameters.AddWithValue("StatArea", DBNull.Value)
        Else
            command.Parameters.AddWithValue("StatArea", StatArea)
        End If
        ' Unlike the other text fields, an empty SubArea is stored as null.
        If SubArea = "" Then
            command.Parameters.AddWithValue("SubArea", DBNull.Value)
        Else
            command.Parameters.AddWithValue("SubArea", SubArea)
        End If
        command.Parameters.AddWithValue("Sex", Sex)
        command.Parameters.AddWithValue("HeadTagNumber", HeadTagNumber)
        If DNANumber = NullInt Then
            command.Parameters.AddWithValue("DNANumber", DBNull.Value)
        Else
            command.Parameters.AddWithValue("DNANumber", DNANumber)
        End If
        If ScaleBookNumber = NullInt Then
            command.Parameters.AddWithValue("ScaleBookNumber", DBNull.Value)
        Else
            command.Parameters.AddWithValue("ScaleBookNumber", ScaleBookNumber)
        End If
        If ScaleNumber = NullInt Then
            command.Parameters.AddWithValue("ScaleNumber", DBNull.Value)
        Else
            command.Parameters.AddWithValue("ScaleNumber", ScaleNumber)
        End If
        command.Parameters.AddWithValue("FleshColor", FleshColor)
        command.Parameters.AddWithValue("Otolith", Otolith)
        command.Parameters.AddWithValue("TripIDOld", TripIDOld)
        command.Parameters.AddWithValue("FishIDOld", FishIDOld)

        Try
            updateSuccessful = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
        UpdateRecord = updateSuccessful

    End Function

    ''' <summary>
    ''' Inserts every row of the DataSet's "fish" table in one transaction, so all rows commit
    ''' together. On a SQLiteException the transaction is rolled back and the error is logged and
    ''' rethrown. The connection is closed in every case.
    ''' </summary>
    Public Function ImportDataSet(DataSet As DataSet) As Boolean
        ' *** Inserts existing documents into database ***
        Dim importSuccessful As Boolean = False
        Dim command As SQLiteCommand
        Dim connection As SQLiteConnection = RelationalBroker.GetConnection
        Dim transaction As SQLiteTransaction
        command = Nothing
        transaction = Nothing

        Try
            ' StartTransaction receives the connection while command and transaction are still
            ' Nothing. The loop and Commit then use the command and transaction it leaves in these
            ' variables.
            RelationalBroker.StartTransaction(connection, command, transaction)

            ' *** Insert fishes ***
            Dim fish As Fish = Nothing
            ' The same command is reused for every row; InsertFish clears its parameters and
            ' replaces its text each time.
            For FishIndex = 0 To DataSet.Tables("fish").Rows.Count - 1
                InsertFish(DataSet.Tables("fish"), FishIndex, command)
            Next

            ' *** Commit transaction ***
            transaction.Commit()

            importSuccessful = True
        Catch ex As SQLiteException
            ' transaction is still Nothing if StartTransaction failed before creating one, and the
            ' rollback is skipped in that case.
            If transaction IsNot Nothing Then
                transaction.Rollback()
            End If
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return importSuccessful
    End Function

    Private Sub InsertFish(Table As DataTable, Row As Integer, ActionCommand As SQLiteCommand)
        Dim field As String = ""
        Dim fieldValues As String = ""
        Dim trBroker As TripBroker
        Dim tripIn As Trip

        ' Cleared because the caller passes the same command for every row.
        ActionCommand.Parameters.Clear()
        For Column = 0 To Table.Columns.Count - 1
            ' The first non-trip column starts both lists, and later ones are appended after ", ".
            ' Both branches skip the three trip columns.
            If field = "" And Table.Columns(Column).ColumnName <> "lodge_name" And Table.Columns(Column).ColumnName <> "device" And Table.Columns(Column).ColumnName <> "trip_start_time" Then
                field = Table.Columns(Column).ColumnName
                ' time is wrapped in SQLite's datetime() so it is stored in that function's
                ' normalized text form.
                If Table.Columns(Column).ColumnName = "time" Then
                    fieldValues = "datetime(@" & Table.Columns(Column).ColumnName & ")"
                Else
                    fieldValues = "@" & Table.Columns(Column).ColumnName
                End If
            ElseIf Table.Columns(Column).ColumnName <> "lodge_name" And Table.Columns(Column).ColumnName <> "device" And Table.Columns(Column).ColumnName <> "trip_start_time" Then
                field += ", " & Table.Columns(Column).ColumnName
                If Table.Columns(Column).ColumnName = "time" Then
                    fieldValues += ", datetime(@" & Table.Columns(Column).ColumnName & ")"
                Else
                    fieldValues += ", @" & Table.Columns(Column).ColumnName
                End If
            End If
            ' released binds False only when its text is "false" in any case. Anything else,
            ' including an empty or null value, binds True.
            If Table.Columns(Column).ColumnName = "released" Then
                If Table.Rows(Row)(Column).ToString.ToUpper = "FALSE" Then
                    ActionCommand.Parameters.AddWithValue("released", False)
                Else
                    ActionCommand.Parameters.AddWithValue("released", True)
                End If
            ElseIf Table.Columns(Column).ColumnName = "species_name" Then
                ' A few species names are respelled, compared case-insensitively: "Yellow eye" to
                ' "Yelloweye", "Prawn" to "Prawns", "Dungeness" to "Dungeness crab" and "Rock" to
                ' "Rock crab". Other names are bound unchanged.
                If Table.Rows(Row)(Column).ToString.ToUpper = "YELLOW EYE" Then
                    ActionCommand.Parameters.AddWithValue("species_name", "Yelloweye")
                ElseIf Table.Rows(Row)(Column).ToString.ToUpper = "PRAWN" Then
                    ActionCommand.Parameters.AddWithValue("species_name", "Prawns")
                ElseIf Table.Rows(Row)(Column).ToString.ToUpper = "DUNGENESS" Then
                    ActionCommand.Parameters.AddWithValue("species_name", "Dungeness crab")
                ElseIf Table.Rows(Row)(Column).ToString.ToUpper = "ROCK" Then
                    ActionCommand.Parameters.AddWithValue("species_name", "Rock crab")
                Else
                    ActionCommand.Parameters.AddWithValue(Table.Columns(Column).ColumnName, Table.Rows(Row)(Column))
                End If
            Else
                ActionCommand.Parameters.AddWithValue(Table.Columns(Column).ColumnName, Table.Rows(Row)(Column))
            End If
        Next

        trBroker = New TripBroker
        ' The trip is looked up by the row's lodge name, device and start time. The TripID bound
        ' below is whatever TripBroker.GetRecord returns for that combination.
        tripIn = trBroker.GetRecord(Table.Rows(Row)("lodge_name"), Table.Rows(Row)("device"), Table.Rows(Row)("trip_start_time"))

        ' trip_id is listed first, with @TripID added after the loop alongside the per-column
        ' parameters.
        ActionCommand.CommandText = "INSERT INTO fish(trip_id, " & field & ") VALUES (@TripID, " + fieldValues + ")"
        ActionCommand.Parameters.AddWithValue("TripID", tripIn.TripID)
        ActionCommand.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes one fish by trip and fish id. Unlike UpdateRecord, a SQLite error here is only
    ''' logged and not rethrown, so the caller gets False instead of an exception.
    ''' </summary>
    Public Function DeleteRecord(TripID As Integer, FishID As Integer) As Boolean
        ' *** Deletes a row from the database ***
        Dim command As New SQLiteCommand
        Dim deleteSuccessful As Boolean = False

        command.CommandText = "DELETE FROM fish WHERE fish_id = @FishID AND trip_id = @TripID"
        command.Parameters.Clear()
        command.Parameters.AddWithValue("TripID", TripID)
        command.Parameters.AddWithValue("FishID", FishID)

        Try
            deleteSuccessful = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        DeleteRecord = deleteSuccessful

    End Function

#End Region


End Class
