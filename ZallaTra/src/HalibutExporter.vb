' Turns halibut trips stored in SQLite into XML and also builds the queries for a second export
' path. GetHalibutXML reads the chosen trips once and then runs three child queries for each trip:
' halibut catch, salmon catch and bio data. The child queries are keyed by the trip's real id, and
' their rows are nested inside one header_info element per trip under a single RED2 root before
' the text is written to a file. The three Shared methods only fill in a caller's SQLiteCommand.
' The trip command puts an id list into its text, while the catch and bio-data commands clear old
' parameters and bind one trip id, so one command object can be reused trip after trip.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text

Public Class HalibutExporter

    ''' <summary>
    ''' Returns True only after the whole document is built and written. Any exception, from a query
    ''' or from the file, is logged by its message and returned as False. TripIDs goes straight
    ''' inside an IN (...) list, so it must already be comma-separated ids such as "3,8,12".
    ''' </summary>
    Public Function GetHalibutXML(ByVal TripIDs As String, Filename As String) As Boolean
        Try
            'Get XML of halibut data
            Dim XML As New StringBuilder("")

            'Get trip info
            Dim SelectCommand As New SQLiteCommand()
            ' The exported trip_id falls back from page_number (a blank counts as missing) to
            ' export_id and then to trip_id: page_number '' with export_id NULL and trip_id 17
            ' gives 17. trip_id_actual keeps the real key for the child queries. Each REPLACE pair
            ' turns 1 into 'Y' and 0 into 'N'. JOIN lodge has no ON clause, so each trip is paired
            ' with every lodge row.
            SelectCommand.CommandText = "SELECT COALESCE(NULLIF(hti.page_number, ''), hti.export_id, hti.trip_id) AS trip_id, hti.trip_id AS trip_id_actual, " & _
                  "COALESCE(hti.vessel_lodge_marina, vi.name) AS 'lodge_name', COALESCE(NULLIF(hti.book_number,''), lodge.unique_key) AS 'guid', STRFTIME('%d/%m/%Y %H:%M', stamp.date_time_stamp) AS 'when_inserted_timestamp', hti.operators_name, " & _
                  "vi.licence_category AS 'halibut_quota_license_category', vi.licence_number As 'halibut_quota_license_number', vi.licence_year AS 'halibut_quota_license_year', STRFTIME('%d/%m/%Y', hti.date_fished) AS 'trip_date', " & _
                  "REPLACE(REPLACE(hti.interviewed, 1, 'Y'), 0, 'N') AS interviewed_at_dock, STRFTIME('%d/%m/%Y %H:%M', hti.gear_start) AS trip_start_time, STRFTIME('%d/%m/%Y %H:%M', gear_pulled) AS trip_end_time, " & _
                  "number_of_anglers AS 'total_anglers', REPLACE(REPLACE(hti.guided, 1, 'Y'), 0, 'N') AS guided, hti.sub_area, hti.fishing_location, 'L' AS record_type, target_species, " & _
                  "REPLACE(REPLACE(hti.shellfish_only, 1, 'Y'), 0, 'N') AS shellfish_only, hti.comments, hti.mammal_encounters, environmental_conditions, ecological_conditions " & _
                  "FROM halibut_trip_info hti LEFT JOIN vessel_info vi ON hti.vessel_id = vi.vessel_id LEFT JOIN halibut_trip_info_time_stamp stamp ON hti.trip_id = stamp.trip_id AND stamp.stamp_type = 'Insert' JOIN lodge WHERE hti.trip_id IN (" & TripIDs & ")"

            'Get catch data for halibut
            Dim HalibutCatchCommand As New SQLiteCommand()
            ' Halibut rows have no adipose split, so their counts go in the adipose-present
            ' columns and the other columns are NULL. This gives the same column names as the
            ' salmon query, so both produce catch_info elements of one shape.
            HalibutCatchCommand.CommandText = "SELECT hc.species_name, hc.kept as kept_adipose_present, NULL AS kept_adipose_absent, hc.released AS released_adipose_present, NULL AS released_adipose_absent, NULL AS released_adipose_unknown " & _
                "FROM halibut_catch hc WHERE trip_id = @TripID"

            'Get catch data for salmon
            Dim SalmonCatchCommand As New SQLiteCommand()
            SalmonCatchCommand.CommandText = "SELECT hsc.species_name species_name, hsc.present_kept AS 'kept_adipose_present', hsc.absent_kept AS 'kept_adipose_absent', hsc.present_released AS 'released_adipose_present', hsc.absent_released AS 'released_adipose_absent', hsc.unknown_released AS 'released_adipose_unknown' " & _
                "FROM halibut_salmon_catch hsc WHERE trip_id = @TripID"


            'Get bio data
            Dim BioDataCommand As New SQLiteCommand()
            ' 'OT-' || NULLIF(otolith, '') gives NULL for a blank otolith and 'OT-5' for otolith
            ' '5'. flesh_color is a LEFT JOIN, so a fish whose colour id has no match is still
            ' exported, with an empty flesh_colour.
            BioDataCommand.CommandText = "SELECT bd.species_name, ConvertLength(bd.fork_length, bd.fork_length_unit, 'cm', 2) AS fork_length, ConvertWeight(bd.weight, bd.weight_unit, 'Kgs', 2) AS weight, bd.sex, NULLIF(bd.head_tag_number, '" & NullInt & "') AS head_tag_number, " & _
                                         "bd.adipose_fin, Replace(Replace(bd.quota_catch, 1, 'Y'), 0, 'N') AS halibut_quota_catch, bd.dna_number AS DNA, bd.sample_book_number AS scale_book, bd.scale_number AS scale_number, 'OT-' || NULLIF(bd.otolith, '') AS fish_tag, flesh_color.value AS flesh_colour " & _
                                         "FROM halibut_bio_data bd LEFT JOIN flesh_color ON bd.flesh_color = flesh_color.flesh_color_id WHERE trip_id = @TripID"
            Dim ChildReader As SQLiteDataReader = Nothing

            Dim ReportBroker As New ReportBroker
            Dim Reader As SQLiteDataReader = Nothing
            Dim XMLManager As New XMLManager
            ' The trip reader stays open while the child queries run for each row, and the Finally
            ' closes it even if building the XML throws.
            Reader = ReportBroker.GetReport(SelectCommand)
            Try
            XML.AppendLine("<RED2>")
            While Reader.Read()


                XML.AppendLine("<header_info>")
                XML.AppendLine(XMLManager.GetTableRow(Reader))

                'Get associated catch
                HalibutCatchCommand.Parameters.Clear()
                ' Each command is reused for every trip, so its parameters are cleared just before
                ' this add; without that, another TripID parameter would be added on each pass.
                HalibutCatchCommand.Parameters.AddWithValue("TripID", CInt(Reader("trip_id_actual")))
                ChildReader = ReportBroker.GetReport(HalibutCatchCommand)
                XML.AppendLine(XMLManager.GetAllRows(ChildReader, "catch_info"))
                ' Each child reader is closed before the variable takes the next query's reader,
                ' so no child reader outlives its step.
                ChildReader.Close()

                'Get associated salmon catch
                SalmonCatchCommand.Parameters.Clear()
                SalmonCatchCommand.Parameters.AddWithValue("TripID", CInt(Reader("trip_id_actual")))
                ChildReader = ReportBroker.GetReport(SalmonCatchCommand)
                ' Salmon rows also go under catch_info, so halibut and salmon catch for a trip
                ' appear as sibling elements in one list.
                XML.AppendLine(XMLManager.GetAllRows(ChildReader, "catch_info"))
                ChildReader.Close()

                'Get associated bio data
                BioDataCommand.Parameters.Clear()
                BioDataCommand.Parameters.AddWithValue("TripID", CInt(Reader("trip_id_actual")))
                ChildReader = ReportBroker.GetReport(BioDataCommand)
                XML.AppendLine(XMLManager.GetAllRows(ChildReader, "bio_data"))
                ChildReader.Close()

                XML.AppendLine("</header_info>")
            End While
            XML.AppendLine("</RED2>")
            Finally
                Reader.Close()
            End Try

            'Save file
            Dim Writer As New StreamWriter(Filename, False)
            ' The writer was opened with append set to False, which empties any existing file at
            ' Filename, and it is only reached after every query has succeeded.
            Writer.Write(XML.ToString())
            Writer.Flush()
            Writer.Close()
            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only sets the command's text and adds no parameters, because the trips are chosen by Where
    ''' being placed inside IN (...). The caller's command object is changed in place.
    ''' </summary>
    Public Shared Sub GetCRESTTripSelectCommand(ByRef SelectCommand As SQLiteCommand, Where As String)
        'Get trip info
        Dim SelectEnteredOn = "SELECT trip_id, MIN(date_time_stamp) AS entered_on FROM halibut_trip_info_time_stamp GROUP BY trip_id"
        ' SurveyDate comes from the 'Insert' stamp, while EnteredOn is the earliest stamp of any
        ' type for the trip. StandardArea uses sub_area unless it is 'All', in which case
        ' stat_area is used. HoursFished takes the stored hours_fished and otherwise falls back to
        ' HourDiff over the gear times, with NULLs turned into ''. A NULL target species is looked
        ' up as 'Halibut'. If any licence part is NULL, the whole licence string is NULL.
        SelectCommand.CommandText = "SELECT hti.trip_id AS TripID, lodge.party_code AS Lodge, stamp.date_time_stamp AS SurveyDate, number_of_anglers AS HarvestersCount, " & _
              "hti.guided AS Guided, COALESCE(NULLIF(hti.sub_area, 'All'), hti.stat_area) AS StandardArea, NULL AS Operator, (vi.licence_category || ' ' || vi.licence_number || ' ' || vi.licence_year) AS HalibutLicenseNumber, " & _
              "hti.gear_start AS StartDateTime, gear_pulled AS EndDateTime, COALESCE(hours_fished, HourDiff(2,COALESCE(hti.gear_start,''), COALESCE(hti.gear_pulled,''))) AS HoursFished, " & _
              "hti.interviewed AS InterviewedAtDock, species.species_code AS TargetSpecies, hti.shellfish_only AS ShellfishOnly, eo.entered_on AS EnteredOn FROM halibut_trip_info hti LEFT JOIN vessel_info vi ON hti.vessel_id = vi.vessel_id " & _
              "LEFT JOIN halibut_trip_info_time_stamp stamp ON hti.trip_id = stamp.trip_id AND stamp.stamp_type = 'Insert' " & _
              "LEFT JOIN species ON species.species_name = COALESCE(hti.target_species, 'Halibut') " & _
              "LEFT JOIN (" & SelectEnteredOn & ") eo ON hti.trip_id = eo.trip_id " & _
              "JOIN lodge WHERE hti.trip_id IN (" & Where & ")"


    End Sub

    Public Shared Sub GetCRESTCatchSelectCommand(ByRef SelectCommand As SQLiteCommand, TripID As Integer)

        ' Both catch tables are combined with UNION ALL, and every count defaults to 0. Marked
        ' means adipose absent and Unmarked means adipose present. For example, a halibut row with
        ' kept 2 and released 1 gives UnmarkedKept 2, UnmarkedReleased 1 and zeros elsewhere. A
        ' species name with no match in species gives a NULL Species.
        SelectCommand.CommandText = "SELECT species_code AS Species, COALESCE(kept_adipose_absent, 0) AS MarkedKept, COALESCE(kept_adipose_present, 0) AS UnmarkedKept, " & _
              "COALESCE(released_adipose_absent, 0) AS MarkedReleased, COALESCE(released_adipose_present, 0) AS UnmarkedReleased, COALESCE(released_adipose_unknown, 0) AS UnknownReleased " & _
              "FROM (SELECT species.species_code as species_code, hc.kept as kept_adipose_present, NULL AS kept_adipose_absent, hc.released AS released_adipose_present, NULL AS released_adipose_absent, NULL AS released_adipose_unknown " & _
              "FROM halibut_catch hc LEFT JOIN species ON species.species_name = hc.species_name WHERE trip_id = @TripID " & _
              "UNION ALL SELECT species.species_code as species_code, hsc.present_kept AS 'kept_adipose_present', hsc.absent_kept AS 'kept_adipose_absent', hsc.present_released AS 'released_adipose_present', hsc.absent_released AS 'released_adipose_absent', hsc.unknown_released AS 'released_adipose_unknown' " & _
              "FROM halibut_salmon_catch hsc LEFT JOIN species ON species.species_name = hsc.species_name WHERE trip_id = @TripID)"
        ' The @TripID placeholder appears twice in the union, but the single parameter bound here
        ' fills both. Clearing first lets the same command be reused for the next trip.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

    End Sub

    Public Shared Sub GetCRESTBioDataSelectCommand(ByRef SelectCommand As SQLiteCommand, TripID As Integer)


        ' A blank or NULL sex is exported as 'U'. Length and weight are converted to 'cm' and
        ' 'Kgs' by ConvertLength and ConvertWeight, so mixed units in the table come out in one
        ' unit.
        SelectCommand.CommandText = "SELECT species.species_code AS Species, ConvertLength(bd.fork_length, bd.fork_length_unit, 'cm', 2) AS Length, ConvertWeight(bd.weight, bd.weight_unit, 'Kgs', 2) AS Weight, COALESCE(NULLIF(bd.sex, ''), 'U') AS Sex, GetAdiposeClipped(bd.adipose_fin) AS AdiposeClipped, " & _
                                     " bd.head_tag_number AS HeadTagNumber, bd.quota_catch AS HalibutQuotaCatch, dna_number AS DNAVialNumber, scale_number AS ScaleNumber, sample_book_number AS ScaleBook FROM halibut_bio_data bd LEFT JOIN species ON species.species_name = bd.species_name WHERE trip_id = @TripID"
        ' Parameters are cleared before binding, as in the catch command, so reusing the command
        ' for another trip leaves exactly one TripID.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("TripID", TripID)

    End Sub

End Class
