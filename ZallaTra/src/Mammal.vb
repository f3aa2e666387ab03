' Holds one mammal sighting tied to a trip: position, time, species, how many were seen, and
' descriptive details. It also supplies JavaScript text that rebuilds the mammal table in a Web
' SQL database. GetMobileTable creates the table with its first seven columns, adds sub_type and
' alive, then inlines GetVersion1000044's text to add certainty, behaviour, type_of_incident and
' comments. The finished table therefore has a column for each of the class's thirteen fields.
Imports System.Text

''' <summary>
''' Like Fish, this class overrides neither Equals nor ToString, so two Mammal objects compare by
''' reference.
''' </summary>
Public Class Mammal

#Region " Private Fields "

    ''' <summary>
    ''' Starts at 0 here. In the table, mammal_id is an AUTOINCREMENT key, so the database assigns
    ''' new IDs when an insert omits it.
    ''' </summary>
    Dim m_mammal_id As Integer
    Dim m_trip_id As Integer
    Dim m_latitude As String
    Dim m_longitude As String
    Dim m_time As DateTime
    Dim m_species_name As String
    Dim m_num_seen As Integer
    Dim m_certainty As String
    Dim m_behaviour As String
    Dim m_type_of_incident As String
    ''' <summary>
    ''' A Boolean cannot hold the NULL the alive column allows, so a new Mammal reads False.
    ''' </summary>
    Dim m_alive As Boolean
    Dim m_sub_type As String
    Dim m_comments As String

#End Region

#Region " Public Properties "

    Public Property MammalID() As Integer
        Get
            Return m_mammal_id
        End Get
        Set(value As Integer)
            m_mammal_id = value
        End Set
    End Property

    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(value As Integer)
            m_trip_id = value
        End Set
    End Property

    Public Property Latitude() As String
        Get
            Return m_latitude
        End Get
        Set(value As String)
            m_latitude = value
        End Set
    End Property

    Public Property Longitude() As String
        Get
            Return m_longitude
        End Get
        Set(value As String)
            m_longitude = value
        End Set
    End Property

    Public Property Time() As DateTime
        Get
            Return m_time
        End Get
        Set(value As DateTime)
            m_time = value
        End Set
    End Property

    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(value As String)
            m_species_name = value
        End Set
    End Property

    Public Property NumSeen() As Integer
        Get
            Return m_num_seen
        End Get
        Set(value As Integer)
            m_num_seen = value
        End Set
    End Property

    Public Property Certainty() As String
        Get
            Return m_certainty
        End Get
        Set(value As String)
            m_certainty = value
        End Set
    End Property

    Public Property Behaviour() As String
        Get
            Return m_behaviour
        End Get
        Set(value As String)
            m_behaviour = value
        End Set
    End Property

    Public Property TypeOfIncident() As String
        Get
            Return m_type_of_incident
        End Get
        Set(value As String)
            m_type_of_incident = value
        End Set
    End Property

    Public Property Alive() As Boolean
        Get
            Return m_alive
        End Get
        Set(value As Boolean)
            m_alive = value
        End Set
    End Property

    Public Property SubType() As String
        Get
            Return m_sub_type
        End Get
        Set(value As String)
            m_sub_type = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return m_comments
        End Get
        Set(value As String)
            m_comments = value
        End Set
    End Property

#End Region

#Region " Mobile Methods "

    Public Shared Function GetMobileTable() As String
        Dim Builder As New StringBuilder("")
        With Builder
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            ' The drop runs first, so the plain CREATE TABLE below, which has no IF NOT EXISTS,
            ' never meets an existing table. Existing mammal rows are discarded.
            .AppendLine("               'DROP TABLE IF EXISTS mammal;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE mammal (' + ")
            .AppendLine("                   'mammal_id INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT, ' + ")
            .AppendLine("                   'trip_id INTEGER NOT NULL, ' + ")
            ' Latitude and longitude are strings in the class but DECIMAL here. DECIMAL(10, 8)
            ' leaves 2 digits before the point and DECIMAL(11, 8) leaves 3, e.g. 45.12345678 and
            ' -120.12345678.
            .AppendLine("                   'latitude DECIMAL(10, 8) NULL, ' + ")
            .AppendLine("                   'longitude DECIMAL(11, 8) NULL, ' + ")
            .AppendLine("                   'time DATETIME NOT NULL, ' + ")
            .AppendLine("                   'species_name VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("                   'num_seen INTEGER NULL, ' + ")
            ' Declares that a change to trip.trip_id carries through to mammal.trip_id, which
            ' requires a trip table with a trip_id column in the same database.
            .AppendLine("                   'CONSTRAINT fk_mammal_trip FOREIGN KEY(trip_id) REFERENCES trip(trip_id) ON UPDATE CASCADE);'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE mammal ADD COLUMN sub_type VARCHAR(64) NULL;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE mammal ADD COLUMN alive BOOLEAN NULL;'")
            .AppendLine("           );")
            ' The inlined text already ends with a newline, and only its first line gets this
            ' indent. Its statements run inside the same transaction function as the ones above.
            .AppendLine("           " + GetVersion1000044)
            .AppendLine("       }")
            .AppendLine("   );")
        End With
        Return Builder.ToString
    End Function

#End Region

#Region " GetVersionCode "

    ''' <summary>
    ''' Returns four executeSql calls, one ALTER per column. Each passes an empty argument array, no
    ''' success callback and errorHandler as the error callback, so a function by that name must be
    ''' in scope where the text runs.
    ''' </summary>
    Public Shared Function GetVersion1000044() As String
        Dim Builder As New StringBuilder("")
        With Builder
            .AppendLine("transaction.executeSql('ALTER TABLE mammal ADD COLUMN certainty VARCHAR(256) NULL;', [], null, errorHandler);")
            .AppendLine("transaction.executeSql('ALTER TABLE mammal ADD COLUMN behaviour VARCHAR(256) NULL;', [], null, errorHandler);")
            .AppendLine("transaction.executeSql('ALTER TABLE mammal ADD COLUMN type_of_incident VARCHAR(256) NULL;', [], null, errorHandler);")
            .AppendLine("transaction.executeSql('ALTER TABLE mammal ADD COLUMN comments TEXT NULL;', [], null, errorHandler);")
        End With
        Return Builder.ToString
    End Function

#End Region

End Class
