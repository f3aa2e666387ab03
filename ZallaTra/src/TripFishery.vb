' Models one fishery segment within a trip: its time span, start and end positions, GPS read times
' and accuracies, statistical and sub area codes, and target species. The shared GetMobileTable
' returns JavaScript text, in the Web SQL transaction/executeSql style, that drops and recreates a
' trip_fishery table keyed by trip, fishery and start time and tied by foreign key to
' trip(trip_id) from Trip.GetMobileTable. Only the trip, fishery, time, position and target
' species properties have columns in that script; the GPS read times, accuracies and areas do not.
Imports System.Text
Public Class TripFishery

#Region "Class Variables"

    ''' <summary>
    ''' Together with Fishery and StartTime this forms the mobile primary key, so one trip can hold
    ''' several segments of the same fishery only when their start times differ.
    ''' </summary>
    Private m_trip_id As Integer
    Private m_fishery As String
    Private m_start_time As DateTime
    Private m_end_time As DateTime
    ''' <summary>
    ''' Positions are kept as strings here but as DECIMAL on the mobile side; DECIMAL(10, 8) leaves
    ''' two digits before the point, enough for latitudes up to 90, and DECIMAL(11, 8) leaves three,
    ''' enough for longitudes up to 180.
    ''' </summary>
    Private m_start_latitude As String
    Private m_start_longitude As String
    Private m_end_latitude As String
    Private m_end_longitude As String
    Private m_target_species As String
    ''' <summary>
    ''' The GPS read time and accuracy values for each end are held only in this object; the
    ''' generated table has no columns for them.
    ''' </summary>
    Private m_start_gps_read_time As DateTime
    Private m_start_horizontal_accuracy As Integer
    Private m_start_vertical_accuracy As Integer

    Private m_end_gps_read_time As DateTime
    Private m_end_horizontal_accuracy As Integer
    Private m_end_vertical_accuracy As Integer

    ''' <summary>
    ''' Stat areas are Integers that default to 0 when unset, while sub areas are strings that
    ''' default to Nothing.
    ''' </summary>
    Private m_start_stat_area As Integer
    Private m_start_sub_area As String
    Private m_end_stat_area As Integer
    Private m_end_sub_area As String

#End Region

#Region "Properties"

    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(ByVal value As Integer)
            m_trip_id = value
        End Set
    End Property

    Public Property Fishery() As String
        Get
            Return m_fishery
        End Get
        Set(ByVal value As String)
            m_fishery = value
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

    Public Property EndTime() As DateTime
        Get
            Return m_end_time
        End Get
        Set(ByVal value As DateTime)
            m_end_time = value
        End Set
    End Property

    Public Property StartLatitude() As String
        Get
            Return m_start_latitude
        End Get
        Set(ByVal value As String)
            m_start_latitude = value
        End Set
    End Property

    Public Property StartLongitude() As String
        Get
            Return m_start_longitude
        End Get
        Set(ByVal value As String)
            m_start_longitude = value
        End Set
    End Property

    Public Property EndLatitude() As String
        Get
            Return m_end_latitude
        End Get
        Set(ByVal value As String)
            m_end_latitude = value
        End Set
    End Property

    Public Property EndLongitude() As String
        Get
            Return m_end_longitude
        End Get
        Set(ByVal value As String)
            m_end_longitude = value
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

    Public Property StartGPSReadTime() As DateTime
        Get
            Return m_start_gps_read_time
        End Get
        Set(ByVal value As DateTime)
            m_start_gps_read_time = value
        End Set
    End Property

    Public Property StartHorizontalAccuracy() As Integer
        Get
            Return m_start_horizontal_accuracy
        End Get
        Set(ByVal value As Integer)
            m_start_horizontal_accuracy = value
        End Set
    End Property

    Public Property StartVerticalAccuracy() As Integer
        Get
            Return m_start_vertical_accuracy
        End Get
        Set(ByVal value As Integer)
            m_start_vertical_accuracy = value
        End Set
    End Property

    Public Property EndGPSReadTime() As DateTime
        Get
            Return m_end_gps_read_time
        End Get
        Set(ByVal value As DateTime)
            m_end_gps_read_time = value
        End Set
    End Property

    Public Property EndHorizontalAccuracy() As Integer
        Get
            Return m_end_horizontal_accuracy
        End Get
        Set(ByVal value As Integer)
            m_end_horizontal_accuracy = value
        End Set
    End Property

    Public Property EndVerticalAccuracy() As Integer
        Get
            Return m_end_vertical_accuracy
        End Get
        Set(ByVal value As Integer)
            m_end_vertical_accuracy = value
        End Set
    End Property

    Public Property StartStatArea() As Integer
        Get
            Return m_start_stat_area
        End Get
        Set(ByVal value As Integer)
            m_start_stat_area = value
        End Set
    End Property

    Public Property StartSubArea() As String
        Get
            Return m_start_sub_area
        End Get
        Set(ByVal value As String)
            m_start_sub_area = value
        End Set
    End Property

    Public Property EndStatArea() As Integer
        Get
            Return m_end_stat_area
        End Get
        Set(ByVal value As Integer)
            m_end_stat_area = value
        End Set
    End Property

    Public Property EndSubArea() As String
        Get
            Return m_end_sub_area
        End Get
        Set(ByVal value As String)
            m_end_sub_area = value
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Produces text only; executing it discards any stored trip_fishery rows, because the DROP
    ''' runs before the CREATE in the same transaction callback.
    ''' </summary>
    Public Shared Function GetMobileTable() As String

        Dim sb As New StringBuilder("")
        With sb
            .AppendLine(" db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS trip_fishery;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE trip_fishery(' + ")
            .AppendLine("               'trip_id INTEGER NOT NULL, ' + ")
            .AppendLine("               'fishery VARCHAR(32) NOT NULL, ' + ")
            .AppendLine("               'start_time DATETIME NOT NULL, ' + ")
            .AppendLine("               'end_time DATETIME NULL, ' + ")
            ' start_latitude has neither NULL nor NOT NULL, which leaves it nullable like the
            ' other position columns.
            .AppendLine("               'start_latitude DECIMAL(10, 8), ' + ")
            .AppendLine("               'start_longitude DECIMAL(11, 8) NULL, ' + ")
            .AppendLine("               'end_latitude DECIMAL(10, 8) NULL, ' + ")
            .AppendLine("               'end_longitude DECIMAL(11, 8) NULL, ' + ")
            ' For example, trip 5 may have Salmon segments starting at 08:00 and 13:00, but a
            ' second row for trip 5, Salmon, 08:00 would break this key.
            .AppendLine("               'CONSTRAINT pk_trip_fishery PRIMARY KEY(trip_id, fishery, start_time), ' + ")
            ' ON UPDATE CASCADE carries a changed trip.trip_id into these rows; no ON DELETE
            ' action is declared.
            .AppendLine("               'CONSTRAINT fk_trip_fishery FOREIGN KEY(trip_id) REFERENCES trip(trip_id) ON UPDATE CASCADE ' + ")
            .AppendLine("               ');'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' target_species is added after the CREATE, so in this script it always lands as the
            ' last column and is nullable.
            .AppendLine("               'ALTER TABLE trip_fishery ADD COLUMN target_species VARCHAR(64) NULL;'")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")

        End With

        Return sb.ToString

    End Function

#End Region

End Class
