' Sets up the per-trip detail tables for a halibut catch review report and then hands the work to
' the base report writer. It builds three child queries, each filtered by @trip_id: salmon catch
' with the adipose split, halibut catch with its weigh type, and bio data. It attaches them to
' ReportSettings.SubSelectCommands in that order before calling WriteCatchReviewReport. The
' HalibutTrip flag only decides which bio-data columns are shown.
Imports System.Data.SQLite
Imports System.Collections.Generic

Public Class HalibutReportManager
    Inherits ModuleReportManager

    ''' <summary>
    ''' Defaults to True, so the shorter bio-data query without DNA and sample-book columns is used
    ''' unless a caller sets it to False first.
    ''' </summary>
    Private m_HalibutTrip As Boolean = True

    Public Property HalibutTrip() As Boolean
        Get
            Return m_HalibutTrip
        End Get
        Set(ByVal value As Boolean)
            m_HalibutTrip = value
        End Set
    End Property

    ''' <summary>
    ''' OrderBy, Filter and MainForm go unchanged to the base writer, TotalColumns is not used, and
    ''' the result is returned as a string.
    ''' </summary>
    Public Overrides Function GenerateReport(ByVal ReportSettings As ReportSettings, ByVal OrderBy As String, ByVal Filter As String, ByVal TotalColumns As String, ByVal MainForm As HomePageForm) As String
        Dim SelectCommand As SQLiteCommand
        Dim SelectCommandList As New List(Of SQLiteCommand)

        'Add kept adipose
        SelectCommand = New SQLiteCommand("SELECT hsc.species_name, present_kept AS 'Kept (P)', absent_kept AS 'Kept (A)', present_released AS 'Rel (P)', absent_released As 'Rel (A)', unknown_released As 'Rel (U)' FROM halibut_salmon_catch hsc WHERE trip_id = @trip_id ORDER BY 1")
        SelectCommand.Parameters.Clear()
        ' Adds @trip_id with an empty value so the command carries the parameter; this method
        ' never sets a trip id itself.
        SelectCommand.Parameters.AddWithValue("trip_id", "")
        SelectCommandList.Add(SelectCommand)

        'Add released
        SelectCommand = New SQLiteCommand("SELECT species_name, kept || ' ' || weigh_type AS 'Kept', released || ' ' || weigh_type AS 'Rel' FROM halibut_catch WHERE trip_id = @trip_id ORDER BY 1")
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("trip_id", "")
        SelectCommandList.Add(SelectCommand)

        'Add bio data
        If m_HalibutTrip Then
            ' fishing_location_index picks the trip's first or second location, and any other
            ' value shows as blank. Sex and adipose codes are spelled out, and the order of the
            ' REPLACE calls is safe because no replacement word contains a later code.
            SelectCommand = New SQLiteCommand("SELECT species_name, CASE WHEN fishing_location_index = 1 THEN halibut_trip_info.fishing_location WHEN fishing_location_index = 2 THEN halibut_trip_info.fishing_location_2 ELSE '' END AS fishing_location, fork_length || ' ' || fork_length_unit AS 'Fork Length', weight || ' ' || weight_unit AS 'Round Weight', Replace(Replace(sex, 'M', 'Male'), 'F', 'Female') AS sex, head_tag_number AS 'Head Tag #', Replace(Replace(Replace(adipose_fin, 'U', 'Unknown'), 'P', 'Present'), 'A', 'Absent') AS adipose_fin, flesh_color.display_text AS flesh_color, otolith FROM halibut_bio_data LEFT JOIN halibut_trip_info ON halibut_trip_info.trip_id = halibut_bio_data.trip_id LEFT JOIN flesh_color ON flesh_color.flesh_color_id = halibut_bio_data.flesh_color WHERE halibut_bio_data.trip_id = @trip_id ORDER BY 1")

        Else
            ' The same query with two more columns, 'DNA #' and 'Sample Book #'.
            SelectCommand = New SQLiteCommand("SELECT species_name, CASE WHEN fishing_location_index = 1 THEN halibut_trip_info.fishing_location WHEN fishing_location_index = 2 THEN halibut_trip_info.fishing_location_2 ELSE '' END AS fishing_location, fork_length || ' ' || fork_length_unit AS 'Fork Length', weight || ' ' || weight_unit AS 'Round Weight', Replace(Replace(sex, 'M', 'Male'), 'F', 'Female') AS sex, head_tag_number AS 'Head Tag #', Replace(Replace(Replace(adipose_fin, 'U', 'Unknown'), 'P', 'Present'), 'A', 'Absent') AS adipose_fin, dna_number AS 'DNA #', sample_book_number AS 'Sample Book #', flesh_color.display_text AS flesh_color, otolith FROM halibut_bio_data LEFT JOIN halibut_trip_info ON halibut_trip_info.trip_id = halibut_bio_data.trip_id LEFT JOIN flesh_color ON flesh_color.flesh_color_id = halibut_bio_data.flesh_color WHERE halibut_bio_data.trip_id = @trip_id ORDER BY 1")

        End If
        ' Whichever branch ran, its command gets its parameter here, after the If.
        SelectCommand.Parameters.Clear()
        SelectCommand.Parameters.AddWithValue("trip_id", "")
        SelectCommandList.Add(SelectCommand)

        'Assign sub command to settings
        ReportSettings.SubSelectCommands = SelectCommandList

        'Call base method
        Return CStr(MyBase.WriteCatchReviewReport(ReportSettings, OrderBy, Filter, MainForm, ""))

    End Function

End Class
