''' <summary>
''' Records released fish for a trip, counted by Quantity rather than as one record per fish.
''' </summary>
Public Class TabletRelease
    ''' <summary>
    ''' Fields get no defaults: strings start as Nothing, integers as 0 and DateEntered as
    ''' DateTime.MinValue until a caller sets them.
    ''' </summary>
    Private m_date_entered As DateTime
    Private m_release_id As Integer
    ''' <summary>
    ''' TripID and ClientID are plain integers, and nothing here checks that they name an existing
    ''' trip or client.
    ''' </summary>
    Private m_trip_id As Integer
    Private m_client_id As Integer
    Private m_species_name As String
    ''' <summary>
    ''' Quantity is not checked here, so zero or negative counts are accepted.
    ''' </summary>
    Private m_quantity As Integer
    Private m_location_name As String
    Private m_guide_name As String
    Private m_room_number As String
    Private m_dock_hand As Integer
    ''' <summary>
    ''' Marked is a string, not a Boolean, so nothing here limits it to marked or unmarked values.
    ''' </summary>
    Private m_marked As String

    Public Property DateEntered() As DateTime
        Get
            Return m_date_entered
        End Get
        Set(ByVal value As DateTime)
            m_date_entered = value
        End Set
    End Property
    Public Property ReleaseID() As Integer
        Get
            Return m_release_id
        End Get
        Set(ByVal value As Integer)
            m_release_id = value
        End Set
    End Property
    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(ByVal value As Integer)
            m_trip_id = value
        End Set
    End Property
    Public Property ClientID() As Integer
        Get
            Return m_client_id
        End Get
        Set(ByVal value As Integer)
            m_client_id = value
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
    ''' <summary>
    ''' One record stands for Quantity fish, so a total of released fish must add Quantity rather
    ''' than count records.
    ''' </summary>
    Public Property Quantity() As Integer
        Get
            Return m_quantity
        End Get
        Set(ByVal value As Integer)
            m_quantity = value
        End Set
    End Property
    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(ByVal value As String)
            m_location_name = value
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
    Public Property RoomNumber() As String
        Get
            Return m_room_number
        End Get
        Set(ByVal value As String)
            m_room_number = value
        End Set
    End Property
    Public Property DockHand() As Integer
        Get
            Return m_dock_hand
        End Get
        Set(ByVal value As Integer)
            m_dock_hand = value
        End Set
    End Property
    Public Property Marked() As String
        Get
            Return m_marked
        End Get
        Set(ByVal value As String)
            m_marked = value
        End Set
    End Property

    ''' <summary>
    ''' Only ReleaseID decides equality: releases for different trips, species or quantities still
    ''' compare equal when their IDs match.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' A Nothing argument returns False before GetType is called on it.
        If obj Is Nothing Then
            Return False
        End If
        ' The type test is exact, so an instance of a class derived from TabletRelease is not
        ' compared by ReleaseID and falls to reference equality.
        If obj.GetType Is GetType(TabletRelease) Then
            ' Equality is by ReleaseID alone, so two releases that both still hold ID 0 compare
            ' equal.
            Return CType(obj, TabletRelease).ReleaseID = m_release_id
        End If
        ' Any other type, strings included, goes to Object.Equals, which compares references and
        ' so returns False for them.
        Return MyBase.Equals(obj)
    End Function
End Class
