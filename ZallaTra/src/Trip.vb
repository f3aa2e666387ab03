' Carries one trip record as plain properties and supplies a shared method that returns JavaScript
' text, written against the Web SQL transaction/executeSql API, which rebuilds the trip table on
' the mobile side. Uploaded holds a Boolean as text, and NotUploaded reads and writes that same
' field inverted, so the two properties are one piece of state seen two ways. The generated script
' drops any existing trip table before creating it, so running it discards stored trip rows.
' ExportID, Comments and the encounter and condition properties have no column in that script.
Imports System.Text
Public Class Trip

#Region "Class Variables"

    ''' <summary>
    ''' Corresponds to trip_id, which the mobile table fills with AUTOINCREMENT.
    ''' </summary>
    Private m_trip_id As Integer
    Private m_lodge_name As String
    Private m_device As String
    Private m_trip_start_time As DateTime
    Private m_guide_name As String
    Private m_total_anglers As Integer
    ''' <summary>
    ''' Must hold text that Boolean.Parse accepts, such as "True" or "False" in any case, or be
    ''' empty; otherwise reading NotUploaded throws FormatException.
    ''' </summary>
    Private m_uploaded As String
    Private m_trip_end_time As DateTime
    Private m_name As String
    Private m_location_name As String
    Private m_export_id As Integer

    Private m_comments As String
    Private m_mammal_encounters As String
    Private m_environmental_conditions As String
    Private m_ecological_conditions As String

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

    Public Property TripStartTime() As DateTime
        Get
            Return m_trip_start_time
        End Get
        Set(ByVal value As DateTime)
            m_trip_start_time = value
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

    Public Property TotalAnglers() As Integer
        Get
            Return m_total_anglers
        End Get
        Set(ByVal value As Integer)
            m_total_anglers = value
        End Set
    End Property

    ' This is because uploaded is a string not a int
    Public Property Uploaded() As String
        Get
            Return m_uploaded
        End Get
        Set(ByVal value As String)
            m_uploaded = value
        End Set
    End Property

    ' This is a hacked together function because 
    ' the way the warning is designed we will always
    ' just be cheking if self.uploaded = false
    Public Property NotUploaded() As Boolean
        Get
            ' VB's string = treats Nothing and an empty string alike, so an unset or empty
            ' Uploaded reports False here instead of reaching Boolean.Parse.
            If (Uploaded = Nothing) Then
                Return False
            Else
                ' For example, Uploaded "False" parses to False and returns True, meaning not
                ' uploaded, while "True" returns False.
                Return Not Boolean.Parse(m_uploaded)
            End If
        End Get
        Set(ByVal value As Boolean)
            ' CStr of a Boolean gives "True" or "False", so assigning True stores "False", which
            ' the getter parses back to True; after this setter runs, Uploaded is never empty.
            m_uploaded = CStr(Not value)
        End Set
    End Property

    Public Property TripEndTime() As DateTime
        Get
            Return m_trip_end_time
        End Get
        Set(ByVal value As DateTime)
            m_trip_end_time = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    ''' <summary>
    ''' Its mobile column is named location, not location_name.
    ''' </summary>
    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(ByVal value As String)
            m_location_name = value
        End Set
    End Property

    Public Property ExportID() As Integer
        Get
            Return m_export_id
        End Get
        Set(ByVal value As Integer)
            m_export_id = value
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

    Public Property MammalEncounters() As String
        Get
            Return m_mammal_encounters
        End Get
        Set(ByVal value As String)
            m_mammal_encounters = value
        End Set
    End Property

    Public Property EnvironmentalConditions() As String
        Get
            Return m_environmental_conditions
        End Get
        Set(ByVal value As String)
            m_environmental_conditions = value
        End Set
    End Property

    Public Property EcologicalConditions() As String
        Get
            Return m_ecological_conditions
        End Get
        Set(ByVal value As String)
            m_ecological_conditions = value
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Only builds text and runs nothing; the caller must execute it where a db object exposing
    ''' transaction exists. All statements run in one transaction callback in order: drop, create,
    ''' then two ALTERs.
    ''' </summary>
    Public Shared Function GetMobileTable() As String

        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'DROP TABLE IF EXISTS trip;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'CREATE TABLE trip(' +")
            .AppendLine("               ' trip_id INTEGER NOT NULL PRIMARY KEY AUTOINCREMENT, ' + ")
            .AppendLine("               ' lodge_name VARCHAR(128) NOT NULL, ' + ")
            .AppendLine("               ' device VARCHAR(64) NOT NULL, ' + ")
            .AppendLine("               ' trip_start_time DATE NOT NULL, ' + ")
            .AppendLine("               ' guide_name VARCHAR(64) NULL, ' + ")
            .AppendLine("               ' total_anglers INTEGER NOT NULL, ' + ")
            ' uploaded is an INTEGER defaulting to 0 on the mobile side, while the Uploaded
            ' property here holds text.
            .AppendLine("               ' uploaded INTEGER NOT NULL DEFAULT 0, ' + ")
            .AppendLine("               ' trip_end_time DATE NULL ' + ")
            .AppendLine("               ');' ")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            ' The freshly created table has no name or location column, so these ALTERs always
            ' find the columns absent; columns added this way follow trip_end_time in column
            ' order.
            .AppendLine("               'ALTER TABLE trip ADD COLUMN name VARCHAR(64) NULL;'")
            .AppendLine("           );")
            .AppendLine("           transaction.executeSql(")
            .AppendLine("               'ALTER TABLE trip ADD COLUMN location VARCHAR(64) NULL;'")
            .AppendLine("           );")

            .AppendLine("       }")
            .AppendLine("   );")

        End With

        Return sb.ToString

    End Function

#End Region

End Class
