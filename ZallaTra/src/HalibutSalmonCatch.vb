''' <summary>
''' Holds one row of per-species catch counts for a trip as plain values. Each count is an
''' independent Integer with its own field and property, and nothing here adds them up or checks
''' them against each other. TripID is stored as given, and no code in the class ties it to any trip
''' object. New instances start with zero counts and a SpeciesName of Nothing. Callers fill every
''' property themselves, so an unset count reads back as zero rather than as missing.
''' </summary>
Public Class HalibutSalmonCatch
    ''' <summary>
    ''' Identifier of this catch row. It is stored as given; nothing here assigns or checks it.
    ''' </summary>
    Private m_salmon_catch_id As Integer
    Private m_trip_id As Integer
    Private m_species_name As String
    ''' <summary>
    ''' The four kept and released counts and the unknown count all accept any Integer, negative
    ''' values included, with no range check.
    ''' </summary>
    Private m_present_kept As Integer
    Private m_absent_kept As Integer
    Private m_present_released As Integer
    Private m_absent_released As Integer
    Private m_unknown_released As Integer

    Public Property SalmonCatchID() As Integer
        Get
            Return Me.m_salmon_catch_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_salmon_catch_id = Value
        End Set
    End Property

    Public Property TripID() As Integer
        Get
            Return Me.m_trip_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_trip_id = Value
        End Set
    End Property

    Public Property SpeciesName() As String
        Get
            Return Me.m_species_name
        End Get
        Set(ByVal Value As String)
            Me.m_species_name = Value
        End Set
    End Property

    Public Property PresentKept() As Integer
        Get
            Return Me.m_present_kept
        End Get
        Set(ByVal Value As Integer)
            Me.m_present_kept = Value
        End Set
    End Property

    Public Property AbsentKept() As Integer
        Get
            Return Me.m_absent_kept
        End Get
        Set(ByVal Value As Integer)
            Me.m_absent_kept = Value
        End Set
    End Property

    Public Property PresentReleased() As Integer
        Get
            Return Me.m_present_released
        End Get
        Set(ByVal Value As Integer)
            Me.m_present_released = Value
        End Set
    End Property

    Public Property AbsentReleased() As Integer
        Get
            Return Me.m_absent_released
        End Get
        Set(ByVal Value As Integer)
            Me.m_absent_released = Value
        End Set
    End Property

    Public Property UnknownReleased() As Integer
        Get
            Return Me.m_unknown_released
        End Get
        Set(ByVal Value As Integer)
            Me.m_unknown_released = Value
        End Set
    End Property
End Class
