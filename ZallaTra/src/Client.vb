''' <summary>
''' Holds one client's ID, first and last names, tag and license numbers, group and trip names, and
''' a start and end date, with no checks between them. ToString builds a display name. Equals
''' matches a Client against another Client, a numeric string or an Integer by ClientID alone, so
''' every other field is ignored when comparing.
''' </summary>
Public Class Client

#Region " Private Fields "

    ''' <summary>
    ''' Starts as NullInt rather than 0. Because Equals compares only this value, two Clients whose
    ''' IDs were never set are equal to each other.
    ''' </summary>
    Private m_client_id As Integer = NullInt
    Private m_first_name As String = ""
    Private m_last_name As String = ""
    Private m_tag_number As String = ""
    ''' <summary>
    ''' Nothing yields the default DateTime value, DateTime.MinValue, for both dates until they are
    ''' set. Nothing here checks that EndDate falls after StartDate.
    ''' </summary>
    Private m_start_date As DateTime = Nothing
    Private m_end_date As DateTime = Nothing
    Private m_group_name As String = ""
    Private m_license_number As String = ""
    Private m_trip_name As String = ""

#End Region

    Public Property ClientID() As Integer
        Get
            Return m_client_id
        End Get
        Set(value As Integer)
            m_client_id = value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return m_first_name
        End Get
        Set(value As String)
            m_first_name = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return m_last_name
        End Get
        Set(value As String)
            m_last_name = value
        End Set
    End Property

    Public Property TagNumber() As String
        Get
            Return m_tag_number
        End Get
        Set(value As String)
            m_tag_number = value
        End Set
    End Property

    Public Property StartDate() As DateTime
        Get
            Return m_start_date
        End Get
        Set(value As DateTime)
            m_start_date = value
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return m_end_date
        End Get
        Set(value As DateTime)
            m_end_date = value
        End Set
    End Property

    Public Property GroupName() As String
        Get
            Return m_group_name
        End Get
        Set(value As String)
            m_group_name = value
        End Set
    End Property

    Public Property LicenseNumber() As String
        Get
            Return m_license_number
        End Get
        Set(value As String)
            m_license_number = value
        End Set
    End Property

    Public Property TripName() As String
        Get
            Return m_trip_name
        End Get
        Set(value As String)
            m_trip_name = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Joins the names with one space: first name "A" and last name "B" give "A B". With both
        ' left at "", the result is a single space.
        Return m_first_name + " " + m_last_name
    End Function

    ''' <summary>
    ''' The checks compare exact runtime types, so an instance of a class derived from Client skips
    ''' the ID branch and reaches MyBase.Equals.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf obj.GetType Is GetType(Client) Then
            Return CType(obj, Client).ClientID = m_client_id
        ElseIf obj.GetType Is GetType(String) Then
            ' Visual Basic turns the string into a number for this comparison, so "12" and "012"
            ' both match ID 12, and a non-numeric string returns False.
            Return IsNumeric(obj) AndAlso CStr(obj) = m_client_id
        ElseIf obj.GetType Is GetType(Integer) Then
            ' Lets a Client be matched against a bare ID: Equals(12) is True when ClientID is 12.
            Return CInt(obj) = m_client_id
        Else
            ' Any other type, including a Long holding the same ID, reaches Object reference
            ' equality, which is False because obj is not this Client.
            Return MyBase.Equals(obj)
        End If
    End Function

End Class
