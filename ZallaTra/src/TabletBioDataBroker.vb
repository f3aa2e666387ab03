' Moves biological sample rows of the tablet_bio_data SQLite table to and from TabletBioData
' objects. The read methods each open a connection from GetConnection, run one SELECT, turn every
' row into an object through GetTabletBioData, and close the connection in Finally, logging and
' rethrowing any error. UpdateRecord and DeleteRecord hand a command with no connection to
' ExecuteStatement and report failure as False. InsertTabletBioData and the delete-by-trip methods
' run on a command the caller supplies, so they act inside whatever transaction that command
' carries. Numeric columns that may be NULL are held in memory as the NullInt and NullDec values
' and written back as DBNull.
Option Strict Off

Imports System.Data.SQLite

Public Class TabletBioDataBroker
    Inherits RelationalBroker


    ''' <summary>
    ''' Maps the current row of an open reader to a new TabletBioData without advancing the reader.
    ''' Nullable numeric columns become NullInt or NullDec, which InsertTabletBioData and
    ''' UpdateRecord turn back into NULL, so those NULLs survive a load and save.
    ''' </summary>
    Private Function GetTabletBioData(ByVal reader As SQLiteDataReader) As TabletBioData
        Dim tabletBioData As New TabletBioData
        With tabletBioData
            .BioDataID = CInt(reader.Item("bio_data_id"))
            .TripID = CInt(reader.Item("trip_id"))
            .SpeciesName = CStr(reader.Item("species_name"))
            If reader.Item("fork_length") IsNot DBNull.Value Then
                .ForkLength = CDec(reader.Item("fork_length"))
            Else
                .ForkLength = NullDec
            End If
            ' DBNull.ToString returns an empty string, so a NULL text column loads as "" and is
            ' later written back as "" rather than NULL.
            .ForkLengthUnit = (reader.Item("fork_length_unit")).ToString()
            If reader.Item("weight") IsNot DBNull.Value Then
                .Weight = CDec(reader.Item("weight"))
            Else
                .Weight = NullDec
            End If
            .WeightUnit = (reader.Item("weight_unit")).ToString()
            .Sex = (reader.Item("sex")).ToString()
            If reader.Item("head_tag_number") IsNot DBNull.Value Then
                .HeadTagNumber = CInt(reader.Item("head_tag_number"))
            Else
                .HeadTagNumber = NullInt
            End If
            ' A NULL quota_catch loads as False and can't be told apart from a stored false;
            ' saving the object writes false.
            If reader.Item("quota_catch") IsNot DBNull.Value Then
                .QuotaCatch = CBool(reader.Item("quota_catch"))
            Else
                .QuotaCatch = False
            End If
            .AdiposeFin = (reader.Item("adipose_fin")).ToString()
            If reader.Item("dna_number") IsNot DBNull.Value Then
                .DNANumber = CInt(reader.Item("dna_number"))
            Else
                .DNANumber = NullInt
            End If
            If reader.Item("scale_book_number") IsNot DBNull.Value Then
                .ScaleBookNumber = CInt(reader.Item("scale_book_number"))
            Else
                .ScaleBookNumber = NullInt
            End If
            If reader.Item("scale_number") Is DBNull.Value Then
                .ScaleNumber = NullInt
            Else
                .ScaleNumber = CInt(reader.Item("scale_number"))
            End If
            .FleshColor = (reader.Item("flesh_color")).ToString()
            .Otolith = (reader.Item("otolith")).ToString()
            'These are the converted fields, see GetHalibutRecords method
            'The reader check is required because this method in also used for other species
            If reader.GetOrdinal("weight_in_pound") <> -1 AndAlso reader.Item("weight_in_pound") IsNot DBNull.Value Then
                .WeightInPound = CDec(reader.Item("weight_in_pound"))
            Else
                .WeightInPound = NullDec
            End If
            'This field only exists for halibut, so when loading other species, this field will throw an exception
            If reader.GetOrdinal("length_in_inch") <> -1 AndAlso reader.Item("length_in_inch") IsNot DBNull.Value Then
                .LengthInInch = CDec(reader.Item("length_in_inch"))
            Else
                .LengthInInch = NullDec
            End If
            'This field only exists for halibut, so when loading other species, this field will throw an exception
            If reader.GetOrdinal("length_in_centimeter") <> -1 AndAlso reader.Item("length_in_centimeter") IsNot DBNull.Value Then
                .LengthInCentimeter = CDec(reader.Item("length_in_centimeter"))
            Else
                .LengthInCentimeter = NullDec
            End If

        End With
        Return tabletBioData
    End Function

    ''' <summary>
    ''' Returns every row of the table with no ORDER BY, so the list is in whatever order SQLite
    ''' yields; an empty table gives an empty list.
    ''' </summary>
    Public Function GetRecords() As List(Of TabletBioData)
        Dim tabletBioDataList As New List(Of TabletBioData)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = cn
        cm.CommandText = "SELECT * FROM tablet_bio_data"

        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cm.ExecuteReader
            Dim tabletBioData As TabletBioData
            While reader.Read
                tabletBioData = GetTabletBioData(reader)
                tabletBioDataList.Add(tabletBioData)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            ' Rethrown after logging so callers see the failure; the Finally block still closes
            ' the connection.
            Throw ex
        Finally
            cn.Close()
        End Try
        Return tabletBioDataList

    End Function

    ''' <summary>
    ''' TripID is bound as a parameter, not pasted into the SQL; a trip with no rows gives an empty
    ''' list.
    ''' </summary>
    Public Function GetRecords(ByVal TripID As Integer) As List(Of TabletBioData)
        Dim tabletBioDataList As New List(Of TabletBioData)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = cn
        cm.CommandText = "SELECT * FROM tablet_bio_data WHERE trip_id = @TripID"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("TripID", TripID)
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cm.ExecuteReader
            Dim tabletBioData As TabletBioData
            While reader.Read
                tabletBioData = GetTabletBioData(reader)
                tabletBioDataList.Add(tabletBioData)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return tabletBioDataList

    End Function

    ''' <summary>
    ''' Same as the trip query but sorted by species_name; rows of one species come in no fixed
    ''' order among themselves.
    ''' </summary>
    Public Function GetRecordsOrderBySpecies(ByVal TripID As Integer) As List(Of TabletBioData)
        Dim tabletBioDataList As New List(Of TabletBioData)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = cn
        cm.CommandText = "SELECT * FROM tablet_bio_data WHERE trip_id = @TripID " & _
        "ORDER BY species_name"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("TripID", TripID)
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cm.ExecuteReader
            Dim tabletBioData As TabletBioData = Nothing
            While reader.Read
                tabletBioData = GetTabletBioData(reader)
                tabletBioDataList.Add(tabletBioData)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return tabletBioDataList

    End Function

    ''' <summary>
    ''' Returns only the trip's rows whose species_name equals 'Halibut' exactly, each with its
    ''' weight and fork length converted, so these are the only objects whose WeightInPound,
    ''' LengthInInch and LengthInCentimeter are filled.
    ''' </summary>
    Public Function GetHalibutRecords(ByVal TripID As Integer) As List(Of TabletBioData)
        Dim tabletBioDataList As New List(Of TabletBioData)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = cn
        'Make sure you pick up the appropriate fields from the function tabletbiodatabroker function get tabletbiodata
        cm.CommandText = "SELECT tablet_bio_data.*, ConvertWeight(weight, weight_unit, 'lbs', 2) AS weight_in_pound, ConvertLength(fork_length, fork_length_unit, 'in', 2) AS length_in_inch, " & _
                         "ConvertLength(fork_length, fork_length_unit, 'cm', 2) AS length_in_centimeter FROM tablet_bio_data WHERE species_name = 'Halibut' AND trip_id = @TripID"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("TripID", TripID)
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cm.ExecuteReader
            Dim tabletBioData As TabletBioData
            While reader.Read
                tabletBioData = GetTabletBioData(reader)
                tabletBioDataList.Add(tabletBioData)
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return tabletBioDataList
    End Function

    ''' <summary>
    ''' Returns one name per row, not per distinct species: a trip with three Halibut rows yields
    ''' "Halibut" three times, in no set order.
    ''' </summary>
    Public Function GetSpecies(ByVal TripID As Integer) As List(Of String)
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        Dim speciesList As New List(Of String)
        cm.Connection = cn
        cm.CommandText = "SELECT species_name FROM tablet_bio_data WHERE trip_id = @TripID "
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("TripID", TripID)
        Try
            cn.Open()
            Dim reader As SQLiteDataReader = cm.ExecuteReader
            While reader.Read
                ' Rows with a NULL species_name are skipped, so the list can be shorter than the
                ' row count.
                If reader.Item("species_name") IsNot DBNull.Value Then
                    speciesList.Add(CStr(reader.Item("species_name")))
                End If
            End While
            reader.Close()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            cn.Close()
        End Try
        Return speciesList

    End Function

    ''' <summary>
    ''' Replaces the stored bio data of trip TripID with the given list in one transaction and
    ''' returns True only if the commit succeeds. Errors are logged and reported as False rather
    ''' than thrown.
    ''' </summary>
    Public Function InsertRecords(ByVal TabletBioDataList As List(Of TabletBioData), ByVal TripID As Integer) As Boolean
        Dim cn As SQLiteConnection = GetConnection()
        Dim cm As SQLiteCommand = Nothing
        Dim tx As SQLiteTransaction = Nothing
        Dim success As Boolean = False
        Try
            ' push biodata tabletBioData to backend db
            StartTransaction(cn, cm, tx)

            ' Every row of the trip is deleted before inserting, so the list must be the trip's
            ' complete set; an empty list deletes all rows, commits, and returns True.
            DeleteBioData(TripID, cm)
            For Each tabletBioData As TabletBioData In TabletBioDataList
                With tabletBioData
                    ' Each row is inserted under the item's own TripID while the delete used the
                    ' TripID argument, so the two must match for the trip to be replaced.
                    ' bio_data_id is not in the insert, so new rows do not keep the items'
                    ' BioDataID values.
                    InsertTabletBioData(.TripID, .SpeciesName, .ForkLength, _
                                   .ForkLengthUnit, .Weight, .WeightUnit, .Sex, .HeadTagNumber, .QuotaCatch, _
                                   .AdiposeFin, .DNANumber, .ScaleBookNumber, .ScaleNumber, .FleshColor, .Otolith, cm)
                End With
            Next

            ' Commit comes only after the delete and all inserts, so a failure part way leaves the
            ' trip's old rows in place after rollback.
            tx.Commit()
            success = True

        Catch ex As Exception
            ' tx is still Nothing if StartTransaction failed before creating it, so rollback is
            ' attempted only when a transaction exists.
            If tx IsNot Nothing Then
                tx.Rollback()
            End If
            LogManager.LogException(ex.Message)
        Finally
            cn.Close()
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Inserts one row using the caller's command, so it joins that command's connection and
    ''' transaction; it neither opens, commits nor catches, and a failure propagates to the caller.
    ''' </summary>
    Public Sub InsertTabletBioData(ByVal TripID As Integer, _
                                   ByVal SpeciesName As String, _
                                   ByVal ForkLength As Decimal, _
                                   ByVal ForkLengthUnit As String, _
                                   ByVal Weight As Decimal, _
                                   ByVal WeightUnit As String, _
                                   ByVal Sex As String, _
                                   ByVal HeadTagNumber As Integer, _
                                   ByVal QuotaCatch As Boolean, _
                                   ByVal AdiposeFin As String, _
                                   ByVal DNANumber As Integer, _
                                   ByVal ScaleBookNumber As Integer, _
                                   ByVal ScaleNumber As Integer, _
                                   ByVal FleshColor As String, _
                                   ByVal Otolith As String, _
                                   ByVal ActionCommand As SQLiteCommand)
        ActionCommand.CommandText = _
        "INSERT INTO tablet_bio_data (trip_id, species_name, fork_length, " & _
            "fork_length_unit, weight, weight_unit, sex, head_tag_number, quota_catch," & _
            " adipose_fin, dna_number, scale_book_number, scale_number, flesh_color, otolith)" & _
        " VALUES(@TripID, @SpeciesName, @ForkLength, @ForkLengthUnit, @Weight, " & _
        "@WeightUnit, @Sex, @HeadTagNumber, @QuotaCatch, " & _
        "@AdiposeFin, @DNANumber, @ScaleBookNumber, @ScaleNumber, @FleshColor, @Otolith)"
        ' The same command is reused for every row and for the delete before it, so the previous
        ' statement's parameters must be cleared first.
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ' NullDec means no value: a ForkLength equal to NullDec is stored as NULL, any other value
        ' is stored as given.
        If ForkLength <> NullDec Then
            ActionCommand.Parameters.AddWithValue("ForkLength", ForkLength)
        Else
            ActionCommand.Parameters.AddWithValue("ForkLength", DBNull.Value)
        End If
        ActionCommand.Parameters.AddWithValue("ForkLengthUnit", ForkLengthUnit)
        If Weight <> NullDec Then
            ActionCommand.Parameters.AddWithValue("Weight", Weight)
        Else
            ActionCommand.Parameters.AddWithValue("Weight", DBNull.Value)
        End If
        ActionCommand.Parameters.AddWithValue("WeightUnit", WeightUnit)
        ActionCommand.Parameters.AddWithValue("Sex", Sex)
        If HeadTagNumber <> NullInt Then
            ActionCommand.Parameters.AddWithValue("HeadTagNumber", HeadTagNumber)
        Else
            ActionCommand.Parameters.AddWithValue("HeadTagNumber", DBNull.Value)
        End If
        ' QuotaCatch has no null value, so it is always written as true or false.
        ActionCommand.Parameters.AddWithValue("QuotaCatch", QuotaCatch)
        ActionCommand.Parameters.AddWithValue("AdiposeFin", AdiposeFin)
        If DNANumber <> NullInt Then
            ActionCommand.Parameters.AddWithValue("DNANumber", DNANumber)
        Else
            ActionCommand.Parameters.AddWithValue("DNANumber", DBNull.Value)
        End If
        If ScaleBookNumber <> NullInt Then
            ActionCommand.Parameters.AddWithValue("ScaleBookNumber", ScaleBookNumber)
        Else
            ActionCommand.Parameters.AddWithValue("ScaleBookNumber", DBNull.Value)
        End If
        If ScaleNumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("ScaleNumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ScaleNumber", ScaleNumber)
        End If

        ActionCommand.Parameters.AddWithValue("FleshColor", FleshColor)
        ActionCommand.Parameters.AddWithValue("Otolith", Otolith)

        ActionCommand.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Overwrites every column of the row whose bio_data_id is BioDataIDOld, trip_id included, so a
    ''' row can be moved to another trip. Returns False when a SQLite error occurs.
    ''' </summary>
    Public Function UpdateRecord(ByVal TripID As Integer, _
                                 ByVal SpeciesName As String, _
                                 ByVal ForkLength As Decimal, _
                                 ByVal ForkLengthUnit As String, _
                                 ByVal Weight As Decimal, _
                                 ByVal WeightUnit As String, _
                                 ByVal Sex As String, _
                                 ByVal HeadTagNumber As Integer, _
                                 ByVal QuotaCatch As Boolean, _
                                 ByVal AdiposeFIN As String, _
                                 ByVal DNANumber As Integer, _
                                 ByVal ScaleBookNumber As Integer, _
                                 ByVal ScaleNumber As Integer, _
                                 ByVal FleshColor As String, _
                                 ByVal Otolith As String, _
                                 ByVal BioDataIDOld As Integer) As Boolean
        ' No connection is set here; ExecuteStatement receives the finished command and runs it.
        Dim cmd As New SQLiteCommand
        cmd.CommandText = _
        "UPDATE tablet_bio_data SET" & _
        " trip_id = @TripID," & _
        " species_name = @SpeciesName," & _
        " fork_length = @ForkLength," & _
        " fork_length_unit = @ForkLengthUnit," & _
        " weight = @Weight," & _
        " weight_unit = @WeightUnit," & _
        " sex = @Sex," & _
        " head_tag_number = @HeadTagNumber," & _
        " quota_catch = @QuotaCatch," & _
        " adipose_fin = @AdiposeFIN," & _
        " dna_number = @DNANumber," & _
        " scale_book_number = @ScaleBookNumber," & _
        " scale_number = @ScaleNumber," & _
        " flesh_color = @FleshColor," & _
        " otolith = @Otolith" & _
        " WHERE bio_data_id = @BioDataIDOld"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("TripID", TripID)
        cmd.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ' Same mapping as the insert: NullDec and NullInt values become NULL in the updated row.
        If ForkLength = NullDec Then
            cmd.Parameters.AddWithValue("ForkLength", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("ForkLength", ForkLength)
        End If

        cmd.Parameters.AddWithValue("ForkLengthUnit", ForkLengthUnit)

        If Weight = NullDec Then
            cmd.Parameters.AddWithValue("Weight", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("Weight", Weight)
        End If
        cmd.Parameters.AddWithValue("WeightUnit", WeightUnit)

        cmd.Parameters.AddWithValue("Sex", Sex)
        If HeadTagNumber = NullInt Then
            cmd.Parameters.AddWithValue("HeadTagNumber", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("HeadTagNumber", HeadTagNumber)
        End If

        cmd.Parameters.AddWithValue("QuotaCatch", QuotaCatch)

        cmd.Parameters.AddWithValue("AdiposeFIN", AdiposeFIN)

        If DNANumber = NullInt Then
            cmd.Parameters.AddWithValue("DNANumber", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("DNANumber", DNANumber)
        End If
        If ScaleBookNumber = NullInt Then
            cmd.Parameters.AddWithValue("ScaleBookNumber", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("ScaleBookNumber", ScaleBookNumber)
        End If
        If ScaleNumber = NullInt Then
            cmd.Parameters.AddWithValue("ScaleNumber", DBNull.Value)
        Else
            cmd.Parameters.AddWithValue("ScaleNumber", ScaleNumber)
        End If
        cmd.Parameters.AddWithValue("FleshColor", FleshColor)
        cmd.Parameters.AddWithValue("Otolith", Otolith)
        ' BioDataIDOld appears only in the WHERE clause, so bio_data_id itself is never changed.
        cmd.Parameters.AddWithValue("BioDataIDOld", BioDataIDOld)
        Dim success As Boolean = False

        Try
            success = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Removes the single row with this bio_data_id through ExecuteStatement; a SQLite error is
    ''' logged and returns False.
    ''' </summary>
    Public Function DeleteRecord(ByVal BioDataID As Integer) As Boolean
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "DELETE FROM tablet_bio_data WHERE bio_data_id = @BioDataID"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("BioDataID", BioDataID)
        Dim success As Boolean = False

        Try
            success = ExecuteStatement(cmd)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Deletes every row of the trip on the caller's command; InsertRecords runs it inside its
    ''' transaction before re-inserting the trip's rows.
    ''' </summary>
    Public Sub DeleteBioData(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)

        ActionCommand.CommandText = "DELETE FROM tablet_bio_data WHERE trip_id = @TripID"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Like the trip delete but limited to rows whose species_name is exactly 'Halibut', so other
    ''' species of the trip stay.
    ''' </summary>
    Public Sub DeleteHalibutBioData(ByVal TripID As Integer, ByVal ActionCommand As SQLiteCommand)

        ActionCommand.CommandText = "DELETE FROM tablet_bio_data WHERE trip_id = @TripID and species_name = 'Halibut'"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Deletes the trip's rows of one species with a given adipose fin value, on the caller's
    ''' command.
    ''' </summary>
    Public Sub DeleteBioData(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal AdiposeFin As String, ByVal ActionCommand As SQLiteCommand)

        ' COALESCE makes a NULL adipose_fin and an empty string equal: a row with adipose_fin
        ' NULL, which GetTabletBioData loads as "", is matched when "" is passed back.
        ActionCommand.CommandText = "DELETE FROM tablet_bio_data WHERE trip_id = @TripID" & _
                                    " AND species_name = @SpeciesName" & _
                                    " AND COALESCE(adipose_fin, '') = COALESCE(@AdiposeFin, '')"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)
        ActionCommand.Parameters.AddWithValue("AdiposeFin", AdiposeFin)
        ActionCommand.ExecuteNonQuery()

    End Sub

End Class
