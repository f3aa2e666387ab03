''' <summary>
''' Represents one fish recorded on a trip, with client, species, weight, kept flag, mark, location,
''' guide and room details, plus a set of count fields for a report. The per-fish fields and the
''' report counts are independent: nothing in the class fills the counts from Kept or Marked. Two
''' TabletFish objects are equal when their FishID values match, so list lookups that use Equals
''' find a fish by id.
''' </summary>
Public Class TabletFish
    Private m_date_entered As DateTime
    ''' <summary>
    ''' FishID is the identity used by Equals, so fish left at the default 0 all compare equal to
    ''' each other.
    ''' </summary>
    Private m_fish_id As Integer
    Private m_trip_id As Integer
    Private m_client_id As Integer
    Private m_species_name As String
    Private m_weight As Decimal
    ''' <summary>
    ''' Kept is a Boolean but Marked is text, so Marked can hold any number of states while Kept has
    ''' only two.
    ''' </summary>
    Private m_kept As Boolean
    Private m_marked As String
    Private m_location_name As String
    ''' <summary>
    ''' SideA and SideB are separate integers; the class neither combines nor compares them.
    ''' </summary>
    Private m_side_a As Integer
    Private m_side_b As Integer
    ''' <summary>
    ''' Weight is a Decimal with no unit field in this class; WeighType is the only other
    ''' weight-related value and is free text.
    ''' </summary>
    Private m_weigh_type As String
    Private m_guide_name As String
    Private m_room_number As String
    ''' <summary>
    ''' DockHand is an Integer, unlike GuideName, which is text.
    ''' </summary>
    Private m_dock_hand As Integer
    'Added for an extension to report. Don't need too much detail.
    Private kept_marked As Integer
    Private kept_unmarked As Integer
    Private kept_unknown As Integer
    Private rel_marked As Integer
    Private rel_unmarked As Integer
    Private rel_unknown As Integer
    ''' <summary>
    ''' This is a Decimal rather than an Integer, so unlike the six counters it can hold a
    ''' fractional total.
    ''' </summary>
    Private halibut_kept As Decimal

    Public Property DateEntered() As DateTime
        Get
            Return m_date_entered
        End Get
        Set(ByVal value As DateTime)
            m_date_entered = value
        End Set
    End Property
    Public Property FishID() As Integer
        Get
            Return m_fish_id
        End Get
        Set(ByVal value As Integer)
            m_fish_id = value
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
    Public Property Weight() As Decimal
        Get
            Return m_weight
        End Get
        Set(ByVal value As Decimal)
            m_weight = value
        End Set
    End Property
    Public Property Kept() As Boolean
        Get
            Return m_kept
        End Get
        Set(ByVal value As Boolean)
            m_kept = value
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
    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(ByVal value As String)
            m_location_name = value
        End Set
    End Property
    Public Property SideA() As Integer
        Get
            Return m_side_a
        End Get
        Set(ByVal value As Integer)
            m_side_a = value
        End Set
    End Property
    Public Property SideB() As Integer
        Get
            Return m_side_b
        End Get
        Set(ByVal value As Integer)
            m_side_b = value
        End Set
    End Property
    Public Property WeighType() As String
        Get
            Return m_weigh_type
        End Get
        Set(ByVal value As String)
            m_weigh_type = value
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
    Public Property KeptMarked() As Integer
        Get
            Return Me.kept_marked
        End Get
        Set(ByVal value As Integer)
            Me.kept_marked = value
        End Set
    End Property
    Public Property KeptUnmarked() As Integer
        Get
            Return Me.kept_unmarked
        End Get
        Set(ByVal value As Integer)
            Me.kept_unmarked = value
        End Set
    End Property
    Public Property KeptUnknown() As Integer
        Get
            Return Me.kept_unknown
        End Get
        Set(ByVal value As Integer)
            Me.kept_unknown = value
        End Set
    End Property
    Public Property RelMarked() As Integer
        Get
            Return Me.rel_marked
        End Get
        Set(ByVal value As Integer)
            Me.rel_marked = value
        End Set
    End Property
    Public Property RelUnmarked() As Integer
        Get
            Return Me.rel_unmarked
        End Get
        Set(ByVal value As Integer)
            Me.rel_unmarked = value
        End Set
    End Property
    Public Property RelUnknown() As Integer
        Get
            Return Me.rel_unknown
        End Get
        Set(ByVal value As Integer)
            Me.rel_unknown = value
        End Set
    End Property
    Public Property HalibutKept() As Decimal
        Get
            Return Me.halibut_kept
        End Get
        Set(ByVal value As Decimal)
            Me.halibut_kept = value
        End Set
    End Property

    ''' <summary>
    ''' Only an exact TabletFish runtime type is compared by FishID; a subclass or any other object
    ''' uses reference equality. Nothing goes to the base call, which returns False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj IsNot Nothing AndAlso obj.GetType Is GetType(TabletFish) Then
            Return CType(obj, TabletFish).FishID = m_fish_id
        End If
        Return MyBase.Equals(obj)
    End Function

End Class
