''' <summary>
''' Maps halibut_bio_data rows to and from HalibutBioData objects for one trip. GetRecords opens its
''' own connection and converts each row through GetHalibutBioData, which turns NULL numbers into
''' the NullDec and NullInt markers. InsertBioData and DeleteBioDatas run on a command the caller
''' supplies and turn those markers back into NULL, so the caller owns the connection and any
''' transaction. Except for released, a NULL that is read in is written back as NULL.
''' </summary>
Public Class HalibutBioDataBroker
    Inherits RelationalBroker

    Private Function GetHalibutBioData(ByVal reader As SQLite.SQLiteDataReader) _
            As HalibutBioData
        Dim HalibutBioData As New HalibutBioData
        With HalibutBioData
            ' bio_data_id, trip_id and quota_catch go through CInt or CBool with no DBNull check,
            ' so those columns must hold values; text columns use ToString, which gives an empty
            ' string for NULL.
            .BioDataID = CInt(reader.Item("bio_data_id"))
            .TripID = CInt(reader.Item("trip_id"))
            .SpeciesName = reader.Item("species_name").ToString

            'Check for null fork lengths
            If reader.Item("fork_length") Is DBNull.Value Then
                ' NullDec marks a missing value here; InsertBioData compares with the same marker
                ' to write NULL back.
                .ForkLength = NullDec
            Else
                .ForkLength = CDec(reader.Item("fork_length"))
            End If

            .ForkLengthUnit = reader.Item("fork_length_unit").ToString

            'Check for null weights
            If reader.Item("weight") Is DBNull.Value Then
                .Weight = NullDec
            Else
                .Weight = CDec(reader.Item("weight"))
            End If

            .WeightUnit = reader.Item("weight_unit").ToString
            .Sex = reader.Item("sex").ToString
            .HeadTagNumber = reader.Item("head_tag_number").ToString
            .QuotaCatch = CBool(reader.Item("quota_catch"))
            .AdiposeFIN = reader.Item("adipose_fin").ToString

            'Check for null numbers
            If reader.Item("dna_number") Is DBNull.Value Then
                ' dna_number, sample_book_number, scale_number, flesh_color and
                ' fishing_location_index all map NULL to NullInt, so callers must compare with
                ' NullInt to spot a missing value.
                .DNANumber = NullInt
            Else
                .DNANumber = CInt(reader.Item("dna_number"))
            End If

            'Check for null numbers
            If reader.Item("sample_book_number") Is DBNull.Value Then
                .SampleBookNumber = NullInt
            Else
                .SampleBookNumber = CInt(reader.Item("sample_book_number"))
            End If

            'Check for null numbers
            If reader.Item("scale_number") Is DBNull.Value Then
                .ScaleNumber = NullInt
            Else
                .ScaleNumber = CInt(reader.Item("scale_number"))
            End If

            ' Unlike the other nullable columns, a NULL released is read as False, so it is later
            ' written back as False rather than NULL.
            If reader.Item("released") IsNot DBNull.Value Then
                .Released = CBool(reader.Item("released"))
            Else
                .Released = False
            End If

            'Check for null numbers
            If reader.Item("flesh_color") Is DBNull.Value Then
                .FleshColor = NullInt
            Else
                .FleshColor = CInt(reader.Item("flesh_color"))
            End If

            .Otolith = reader.Item("otolith").ToString


            'Check for null numbers
            If reader.Item("fishing_location_index") Is DBNull.Value Then
                .FishingLocationIndex = NullInt
            Else
                .FishingLocationIndex = CInt(reader.Item("fishing_location_index"))
            End If

        End With

        Return HalibutBioData
    End Function

    Public Function GetRecords(ByVal TripID As Integer) As List(Of HalibutBioData)

        Dim HalibutBioDatas As New List(Of HalibutBioData)

        Dim Connection As SQLite.SQLiteConnection = GetConnection()

        Dim Command As New SQLite.SQLiteCommand
        Command.Connection = Connection
        ' There is no ORDER BY, so rows come back in whatever order SQLite returns them.
        Command.CommandText = "SELECT * from halibut_bio_data WHERE trip_id = @TripID"

        Command.Parameters.Clear()
        Command.Parameters.AddWithValue("TripID", TripID)

        Try
            Connection.Open()
            Dim reader As SQLite.SQLiteDataReader = Command.ExecuteReader
            Dim HalibutBioData As HalibutBioData = Nothing

            While reader.Read
                HalibutBioData = GetHalibutBioData(reader)
                HalibutBioDatas.Add(HalibutBioData)
            End While

            reader.Close()
        Catch ex As SQLite.SQLiteException
            ' Rethrown without logging; the Finally still closes the connection.
            Throw ex
        Finally
            Connection.Close()
        End Try
        Return HalibutBioDatas
    End Function

    ''' <summary>
    ''' Each Integer or Decimal argument equal to NullInt or NullDec is stored as NULL, and every
    ''' other argument is bound as given. ActionCommand must already carry the caller's connection,
    ''' and any transaction, because this method only sets its text and parameters and then runs it.
    ''' </summary>
    Public Sub InsertBioData(ByVal TripID As Integer, ByVal SpeciesName As String, ByVal ForkLength As Decimal, _
                                      ByVal ForkLengthUnit As String, ByVal Weight As Decimal, _
                                      ByVal WeightUnit As String, ByVal Sex As String, _
                                      ByVal HeadTagNumber As String, ByVal QuotaCatch As Boolean, _
                                      ByVal AdiposeFIN As String, ByVal DNANumber As Integer, _
                                      ByVal SampleBookNumber As Integer, ByVal ScaleNumber As Integer, _
                                      ByVal Released As Boolean, ByVal FleshColor As Integer, _
                                      ByVal Otolith As String, ByVal FishingLocationIndex As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)


        ' Resetting the text and clearing the parameters on every call lets the caller reuse one
        ' command for many rows and for the deletes between them.
        ActionCommand.CommandText = "INSERT INTO halibut_bio_data(trip_id, species_name, " + _
                                    "fork_length, fork_length_unit, weight, weight_unit, sex, " + _
                                    "head_tag_number, quota_catch, adipose_fin, dna_number, " + _
                                    "sample_book_number, scale_number, released, " + _
                                    "flesh_color, otolith, " + _
                                    "fishing_location_index) " + _
                                    "VALUES(@TripID, @SpeciesName, @ForkLength, @ForkLengthUnit, " + _
                                    "@Weight, @WeightUnit, @Sex, @HeadTagNumber, @QuotaCatch, " + _
                                    "@AdiposeFIN, @DNANumber, @SampleBookNumber, @ScaleNumber, @Released, @FleshColor, " + _
                                    "@Otolith, @FishingLocationIndex)"
        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)
        ActionCommand.Parameters.AddWithValue("SpeciesName", SpeciesName)

        'Check for null fork lengths
        If ForkLength = NullDec Then
            ActionCommand.Parameters.AddWithValue("ForkLength", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ForkLength", ForkLength)
        End If

        ActionCommand.Parameters.AddWithValue("ForkLengthUnit", ForkLengthUnit)

        'Check for null weights
        If Weight = NullDec Then
            ActionCommand.Parameters.AddWithValue("Weight", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("Weight", Weight)
        End If

        ActionCommand.Parameters.AddWithValue("WeightUnit", WeightUnit)
        ActionCommand.Parameters.AddWithValue("Sex", Sex)
        ActionCommand.Parameters.AddWithValue("HeadTagNumber", HeadTagNumber)
        ' QuotaCatch and Released are always bound as Booleans and have no NULL path.
        ActionCommand.Parameters.AddWithValue("QuotaCatch", QuotaCatch)
        ActionCommand.Parameters.AddWithValue("AdiposeFIN", AdiposeFIN)

        'Check for null numbers
        If DNANumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("DNANumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("DNANumber", DNANumber)
        End If

        'Check for null numbers
        If SampleBookNumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("SampleBookNumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("SampleBookNumber", SampleBookNumber)
        End If

        'Check for null numbers
        If ScaleNumber = NullInt Then
            ActionCommand.Parameters.AddWithValue("ScaleNumber", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("ScaleNumber", ScaleNumber)
        End If

        ActionCommand.Parameters.AddWithValue("Released", Released)

        'Check for null numbers
        If FleshColor = NullInt Then
            ActionCommand.Parameters.AddWithValue("FleshColor", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("FleshColor", FleshColor)
        End If

        ActionCommand.Parameters.AddWithValue("Otolith", Otolith)

        'Check for null numbers
        If FishingLocationIndex = NullInt Then
            ActionCommand.Parameters.AddWithValue("FishingLocationIndex", DBNull.Value)
        Else
            ActionCommand.Parameters.AddWithValue("FishingLocationIndex", FishingLocationIndex)
        End If

        ' The row count is discarded, so failures show up only as exceptions from ExecuteNonQuery.
        ActionCommand.ExecuteNonQuery()
    End Sub


    ''' <summary>
    ''' Removes every bio-data row for the trip on the caller's command, so it can run in the same
    ''' transaction as later InsertBioData calls.
    ''' </summary>
    Public Sub DeleteBioDatas(ByVal TripID As Integer, ByVal ActionCommand As SQLite.SQLiteCommand)
        ActionCommand.CommandText = "DELETE FROM halibut_bio_data WHERE trip_id = @TripID"

        ActionCommand.Parameters.Clear()
        ActionCommand.Parameters.AddWithValue("TripID", TripID)

        ActionCommand.ExecuteNonQuery()
    End Sub


End Class
