' Hosts one full-size child view at a time and switches between a halibut logbook, a general
' logbook, an export screen and a SQLite-backed summary report. Every loader builds the new child
' and docks it to fill. It then disposes and clears the current children and adds the new one, so
' only one view is ever present. The constructor picks the first logbook from its flag. The report
' view gets a back action that calls the matching logbook loader. m_Mainform is captured once in
' the constructor and handed to each child except the export view.
Imports System.Windows.Forms
Imports System.Data.SQLite

Public Class HalibutModuleControl
    ''' <summary>
    ''' Stays Nothing until the constructor sets it, so any loader run before that would pass
    ''' Nothing to its child.
    ''' </summary>
    Dim m_Mainform As HomePageForm = Nothing
    Public Sub New(ByVal Mainform As HomePageForm, ByVal HalibutPanel As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Mainform = Mainform

        ' Runs after m_Mainform is assigned because both loaders pass it to the child they create.
        If HalibutPanel Then
            LoadHalibutLogBook()
        Else
            LoadLogbook()
        End If

    End Sub

    Public Sub LoadExportData(ByVal ShowBack As Boolean, ByVal HalibutTrip As Boolean)
        Dim NewControls As Control

        ' Uses ParentForm rather than m_Mainform, so the result depends on this control already
        ' sitting on a form when called.
        NewControls = New HalibutExportDataControl(CType(Me.ParentForm, HomePageForm), Me, ShowBack, HalibutTrip)

        NewControls.Dock = DockStyle.Fill
        ' Disposing a child also removes it from Controls, so counting down from the last index
        ' keeps the remaining indexes valid while the collection shrinks.
        For i = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next

        ' Empties anything still in the collection before the single new view is added.
        Me.Controls.Clear()
        Me.Controls.Add(NewControls)
    End Sub

    Public Sub LoadHalibutLogBook()
        Dim NewControls As Control

        NewControls = New HalibutLogbookControl(m_Mainform, Me)

        NewControls.Dock = DockStyle.Fill
        For i = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next

        Me.Controls.Clear()
        Me.Controls.Add(NewControls)
    End Sub

    Public Sub LoadLogbook()
        Dim NewControls As Control

        NewControls = New LogbookControl(m_Mainform, Me)

        NewControls.Dock = DockStyle.Fill
        For i = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next

        Me.Controls.Clear()
        Me.Controls.Add(NewControls)
    End Sub

    Public Sub LoadHalibutReport(ByVal ShowBack As Boolean, ByVal HalibutTrip As Boolean)
        Dim mySqlCmd As New SQLiteCommand
        Dim MyReportSetting As ReportSettings
        Dim MyReportManager As HalibutReportManager
        Dim MyReportControl As ReportControl

        ' Both queries pull the newest-inserted trips first, using only the 'Insert' time stamp
        ' row. Halibut trips show licence holder and quota licence. Other trips show
        ' vessel/lodge/marina, book number and comments. In the licence column, an empty category
        ' and number with year 2019 build "--2019", which equals the NULLIF second argument, so
        ' the column comes back NULL instead.
        If HalibutTrip Then
            mySqlCmd.CommandText = "SELECT halibut_trip_info.trip_id, vessel_info.name AS 'Licence Holder', halibut_trip_info.operators_name, " _
                                 & "NULLIF(vessel_info.licence_category || '-' || vessel_info.licence_number || '-' || vessel_info.licence_year, '--' || vessel_info.licence_year) AS 'Halibut Quota Licence', " _
                                 & "STRFTIME('%Y-%m-%d', date_fished) AS 'Date Fished', STRFTIME('%H:%M', gear_start) AS 'Gear Deployed', STRFTIME('%H:%M', gear_pulled) AS 'Gear Pulled', hours_fished As 'Hrs Fished', " _
                                 & "number_of_anglers AS '# of anglers', guided AS 'Guided Trip', " _
                                 & "sub_area AS 'Creel Sub Area', fishing_location, sub_area_2 AS 'Creel Sub Area 2', fishing_location_2, mammal_encounters, environmental_conditions, ecological_conditions, uploaded AS 'Exported' " _
                                 & "FROM halibut_trip_info " _
                                 & "LEFT JOIN vessel_info ON halibut_trip_info.vessel_id = vessel_info.vessel_id " _
                                 & "LEFT JOIN halibut_trip_info_time_stamp ON halibut_trip_info.trip_id = halibut_trip_info_time_stamp.trip_id AND halibut_trip_info_time_stamp.stamp_type = 'Insert' " _
                                 & "WHERE is_halibut_trip = @True " _
                                 & "ORDER BY halibut_trip_info_time_stamp.date_time_stamp DESC"
        Else
            mySqlCmd.CommandText = "SELECT halibut_trip_info.trip_id, halibut_trip_info.vessel_lodge_marina AS 'Vessel/Lodge/Marina Name', halibut_trip_info.book_number AS 'Book #', halibut_trip_info.operators_name, " _
                                 & "STRFTIME('%Y-%m-%d', date_fished) AS 'Date Fished', STRFTIME('%H:%M', gear_start) AS 'Gear Deployed', STRFTIME('%H:%M', gear_pulled) AS 'Gear Pulled', hours_fished As 'Hrs Fished', " _
                                 & "number_of_anglers AS '# of anglers', guided AS 'Guided Trip', " _
                                 & "sub_area AS 'Creel Sub Area', fishing_location, sub_area_2 AS 'Creel Sub Area 2', fishing_location_2, comments, mammal_encounters, environmental_conditions, ecological_conditions, uploaded AS 'Exported' " _
                                 & "FROM halibut_trip_info " _
                                 & "LEFT JOIN vessel_info ON halibut_trip_info.vessel_id = vessel_info.vessel_id " _
                                 & "LEFT JOIN halibut_trip_info_time_stamp ON halibut_trip_info.trip_id = halibut_trip_info_time_stamp.trip_id AND halibut_trip_info_time_stamp.stamp_type = 'Insert' " _
                                 & "WHERE is_halibut_trip = @False " _
                                 & "ORDER BY halibut_trip_info_time_stamp.date_time_stamp DESC"
        End If
        ' Both flags are bound whatever the branch, and each query reads only the one its WHERE
        ' clause names.
        mySqlCmd.Parameters.Clear()
        mySqlCmd.Parameters.AddWithValue("True", True)
        mySqlCmd.Parameters.AddWithValue("False", False)
        MyReportSetting = New ReportSettings(mySqlCmd, Nothing, Nothing, "Logbook Summary Info")
        MyReportControl = New ReportControl(m_Mainform, MyReportSetting)
        MyReportManager = New HalibutReportManager
        ' Tells the report manager which of the two row shapes it is handling.
        MyReportManager.HalibutTrip = HalibutTrip
        MyReportControl.ReportManager = MyReportManager
        MyReportControl.ConvertExcelToolStripButton.Visible = False
        MyReportControl.BackToolStripButton.Visible = True
        ' The back action returns to the logbook that matches the trip type the report shows.
        If HalibutTrip Then
            MyReportControl.SetLoadForm(AddressOf LoadHalibutLogBook)
        Else
            MyReportControl.SetLoadForm(AddressOf LoadLogbook)
        End If
        ' This later assignment decides the final visibility of the back button, overriding the
        ' True set above.
        MyReportControl.BackToolStripButton.Visible = ShowBack
        MyReportControl.Dock = DockStyle.Fill
        For i = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next

        Me.Controls.Clear()
        Me.Controls.Add(MyReportControl)
        ' The report is loaded only after the control has been added, once it is already docked in
        ' this host.
        MyReportControl.LoadReport()
    End Sub

End Class
