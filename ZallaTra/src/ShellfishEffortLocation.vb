' Records one position fix during a shellfish effort, with a species name, a kind and latitude and
' longitude text, and builds the script for the matching mobile table. Its first three fields are
' the same columns that key the shellfish effort table, and Time tells rows within one effort
' apart. Like the effort script, the returned JavaScript drops and recreates
' shellfish_effort_location inside a single db.transaction, so existing rows on the device are
' lost whenever it runs.
Imports System.Text

Public Class ShellfishEffortLocation
    Private m_lodge_name As String
    Private m_device As String
    ''' <summary>
    ''' This matches ShellfishEffort.StartTime in the shared key columns; Time is the separate
    ''' per-row value.
    ''' </summary>
    Private m_start_time As DateTime
    Private m_time As DateTime
    Private m_species_name As String
    Private m_kind As String
    ''' <summary>
    ''' Coordinates are strings here and VARCHAR(16) on the device, so this class checks no numeric
    ''' range or format.
    ''' </summary>
    Private m_latitude As String
    Private m_longitude As String

    Public Property LodgeName() As String
        Get
            Return m_lodge_name
        End Get
        Set(ByVal value As String)
            m_lodge_name = value
        End Set
    End Property
    Public Property Device() As String
        Get
            Return m_device
        End Get
        Set(ByVal value As String)
            m_device = value
        End Set
    End Property
    Public Property StartTime() As DateTime
        Get
            Return m_start_time
        End Get
        Set(ByVal Value As DateTime)
            m_start_time = Value
        End Set
    End Property
    Public Property Time() As DateTime
        Get
            Return m_time
        End Get
        Set(ByVal Value As DateTime)
            m_time = Value
        End Set
    End Property
    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property
    Public Property Kind() As String
        Get
            Return m_kind
        End Get
        Set(ByVal value As String)
            m_kind = value
        End Set
    End Property
    Public Property Latitude() As String
        Get
            Return m_latitude
        End Get
        Set(ByVal value As String)
            m_latitude = value
        End Set
    End Property
    Public Property Longitude() As String
        Get
            Return m_longitude
        End Get
        Set(ByVal value As String)
            m_longitude = value
        End Set
    End Property

    'Mobile
    Public Shared Function GetMobileShellfishEffortLocationTable() As String
        ' Neither executeSql call in this script passes an error callback, so the snippet itself
        ' reports no failed drop or create.
        Dim result As New StringBuilder("")
        With result
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS shellfish_effort_location;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE shellfish_effort_location(' +")
            .AppendLine("               ' lodge_name VARCHAR(128) NOT NULL, ' + ")
            .AppendLine("               ' device VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("               ' start_time DATETIME NOT NULL, ' + ")
            .AppendLine("               ' time DATETIME NOT NULL, ' + ")
            .AppendLine("               ' species_name VARCHAR(32) NOT NULL, ' + ")
            .AppendLine("               ' kind VARCHAR(16) NOT NULL, ' + ")
            .AppendLine("               ' latitude VARCHAR(16) NOT NULL, ' + ")
            .AppendLine("               ' longitude VARCHAR(16) NOT NULL, ' + ")
            ' The key extends the effort key with time, so two rows for the same effort must
            ' differ in time; a second row at the same instant fails the insert.
            .AppendLine("               ' CONSTRAINT pk_shellfish_effort_location PRIMARY KEY(lodge_name, device, start_time, time) ' + ")
            .AppendLine("               ');' ")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return result.ToString
    End Function
End Class
