''' <summary>
''' Holds one trip recorded on a tablet: lodge, guide, date, areas, head counts, timing, target
''' species, period, and upload and export state. The shared helpers turn any trip date into fixed
''' time windows on that calendar day (AM, PM, all day and midday), dropping the date's own time of
''' day. Uploaded and NotUploaded read and write the same field with opposite sense, so setting
''' either one changes both.
''' </summary>
Public Class TabletTrip
    Private m_trip_id As Integer
    Private m_date_entered As DateTime
    Private m_guide_name As String
    Private m_uploaded As Boolean
    Private m_trip_date As DateTime
    ''' <summary>
    ''' Tracks who recorded the trip; see RecordBy below, which is a separate field.
    ''' </summary>
    Private m_recorded_by As String
    Private m_comments As String
    Private m_area1 As String
    Private m_area2 As String
    Private m_area3 As String
    Private m_lodge_name As String
    ''' <summary>
    ''' RecordedBy and RecordBy are backed by two separate fields; setting one does not change the
    ''' other.
    ''' </summary>
    Private m_record_by As String
    ''' <summary>
    ''' The four totals are independent integers; nothing here checks them against each other or
    ''' against fish records.
    ''' </summary>
    Private m_total_fishers As Integer
    Private m_total_guides As Integer
    Private m_total_boats As Integer
    ''' <summary>
    ''' NoCatch is stored on its own and is not derived from any count.
    ''' </summary>
    Private m_no_catch As Boolean
    Private m_total_clients As Integer
    Private m_export_id As Integer
    ''' <summary>
    ''' StartTime and StopTime are free values: they are not set from the window helpers, and the
    ''' class does not check that stop comes after start.
    ''' </summary>
    Private m_start_time As DateTime
    Private m_stop_time As DateTime
    Private m_target_species As String
    ''' <summary>
    ''' Period is free text; no code here maps it to one of the window helpers.
    ''' </summary>
    Private m_period As String

    'Mobile
    Public Shared Function GetAMStartTime(ByVal TripDate As DateTime) As DateTime
        ' Builds a new value from year, month and day only, so a TripDate at 14:30 gives midnight
        ' of that day. The result's Kind is Unspecified whatever the input's Kind was.
        Return New DateTime(TripDate.Year, TripDate.Month, TripDate.Day, 0, 0, 0)
    End Function
    Public Shared Function GetAMEndTime(ByVal TripDate As DateTime) As DateTime
        ' The AM window ends at 12:00:00, the same instant GetPMStartTime returns, so a time of
        ' exactly noon lies on both windows' boundary.
        Return New DateTime(TripDate.Year, TripDate.Month, TripDate.Day, 12, 0, 0)
    End Function
    Public Shared Function GetPMStartTime(ByVal TripDate As DateTime) As DateTime
        Return GetAMEndTime(TripDate)
    End Function
    Public Shared Function GetPMEndTime(ByVal TripDate As DateTime) As DateTime
        ' The PM and all-day windows end at 23:59:59, so for a TripDate at 14:30 the PM window
        ' runs from 12:00:00 to 23:59:59 of that day. Times within the day's last second, after
        ' 23:59:59, fall outside it.
        Return New DateTime(TripDate.Year, TripDate.Month, TripDate.Day, 23, 59, 59)
    End Function
    ''' <summary>
    ''' All day reuses the AM start and the PM end, giving 00:00:00 to 23:59:59.
    ''' </summary>
    Public Shared Function GetAllDayStartTime(ByVal TripDate As DateTime) As DateTime
        Return GetAMStartTime(TripDate)
    End Function
    Public Shared Function GetAllDayEndTime(ByVal TripDate As DateTime) As DateTime
        Return GetPMEndTime(TripDate)
    End Function
    Public Shared Function GetMidDayStartTime(ByVal TripDate As DateTime) As DateTime
        ' Midday runs from 10:00:00 to 15:00:00, overlapping the last two hours of AM and the
        ' first three hours of PM.
        Return New DateTime(TripDate.Year, TripDate.Month, TripDate.Day, 10, 0, 0)
    End Function
    Public Shared Function GetMidDayEndTime(ByVal TripDate As DateTime) As DateTime
        Return New DateTime(TripDate.Year, TripDate.Month, TripDate.Day, 15, 0, 0)
    End Function

    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(ByVal value As Integer)
            m_trip_id = value
        End Set
    End Property
    Public Property LodgeName() As String
        Get
            Return m_lodge_name
        End Get
        Set(ByVal value As String)
            m_lodge_name = value
        End Set
    End Property
    Public Property GuideName() As String
        Get
            Return m_guide_name
        End Get
        Set(ByVal value As String)
            m_guide_name = value
        End Set
    End Property
    Public Property Uploaded() As Boolean
        Get
            Return m_uploaded
        End Get
        Set(ByVal value As Boolean)
            m_uploaded = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the negation of m_uploaded and the setter stores the negation of its
    ''' value, so setting NotUploaded to True makes Uploaded False.
    ''' </summary>
    Public Property NotUploaded() As Boolean
        Get
            Return Not m_uploaded
        End Get
        Set(ByVal value As Boolean)
            m_uploaded = Not value
        End Set
    End Property
    Public Property TripDate() As DateTime
        Get
            Return m_trip_date
        End Get
        Set(ByVal value As DateTime)
            m_trip_date = value
        End Set
    End Property
    Public Property DateEntered() As DateTime
        Get
            Return m_date_entered
        End Get
        Set(ByVal value As DateTime)
            m_date_entered = value
        End Set
    End Property
    Public Property RecordedBy() As String
        Get
            Return m_recorded_by
        End Get
        Set(ByVal value As String)
            m_recorded_by = value
        End Set
    End Property
    Public Property Comments() As String
        Get
            Return m_comments
        End Get
        Set(ByVal value As String)
            m_comments = value
        End Set
    End Property
    Public Property Area1() As String
        Get
            Return m_area1
        End Get
        Set(ByVal value As String)
            m_area1 = value
        End Set
    End Property
    Public Property Area2() As String
        Get
            Return m_area2
        End Get
        Set(ByVal value As String)
            m_area2 = value
        End Set
    End Property
    Public Property Area3() As String
        Get
            Return m_area3
        End Get
        Set(ByVal value As String)
            m_area3 = value
        End Set
    End Property
    Public Property RecordBy() As String
        Get
            Return m_record_by
        End Get
        Set(ByVal value As String)
            m_record_by = value
        End Set
    End Property
    Public Property TotalFishers() As Integer
        Get
            Return m_total_fishers
        End Get
        Set(ByVal value As Integer)
            m_total_fishers = value
        End Set
    End Property
    Public Property TotalGuides() As Integer
        Get
            Return m_total_guides
        End Get
        Set(ByVal value As Integer)
            m_total_guides = value
        End Set
    End Property
    Public Property TotalClients() As Integer
        Get
            Return m_total_clients
        End Get
        Set(ByVal value As Integer)
            m_total_clients = value
        End Set
    End Property
    Public Property TotalBoats() As Integer
        Get
            Return m_total_boats
        End Get
        Set(ByVal value As Integer)
            m_total_boats = value
        End Set
    End Property
    Public Property NoCatch() As Boolean
        Get
            Return m_no_catch
        End Get
        Set(ByVal value As Boolean)
            m_no_catch = value
        End Set
    End Property
    Public Property StartTime() As DateTime
        Get
            Return m_start_time
        End Get
        Set(ByVal value As DateTime)
            m_start_time = value
        End Set
    End Property
    Public Property StopTime() As DateTime
        Get
            Return m_stop_time
        End Get
        Set(ByVal value As DateTime)
            m_stop_time = value
        End Set
    End Property
    Public Property TargetSpecies() As String
        Get
            Return m_target_species
        End Get
        Set(ByVal value As String)
            m_target_species = value
        End Set
    End Property
    Public Property ExportID() As Integer
        Get
            Return m_export_id
        End Get
        Set(ByVal Value As Integer)
            m_export_id = Value
        End Set
    End Property
    Public Property Period() As String
        Get
            Return m_period
        End Get
        Set(ByVal Value As String)
            m_period = Value
        End Set
    End Property


End Class
