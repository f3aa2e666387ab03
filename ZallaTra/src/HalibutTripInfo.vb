''' <summary>
''' Carries every field of one trip record as a plain property bag, with no derived values and no
''' cross-field rules. Callers set and read each property independently, so related values can
''' disagree unless the caller keeps them in step. For example, HoursFished is never computed from
''' GearStart and GearPulled. Fields left unset keep their language defaults: 0 for numbers, False
''' for flags, Nothing for strings and 1/1/0001 00:00 for Date values. The second StatArea2,
''' SubArea2 and FishingLocation2 set is fully separate from the first, so filling one location set
''' never copies into or clears the other.
''' </summary>
Public Class HalibutTripInfo
    Private m_trip_id As Integer
    Private m_vessel_id As Integer
    Private m_operators_name As String
    ''' <summary>
    ''' DateFished, GearStart and GearPulled are separate Date values. A trip read back without them
    ''' set shows 1/1/0001 rather than Nothing, because Date is a value type.
    ''' </summary>
    Private m_date_fished As Date
    Private m_interviewed As Boolean
    Private m_gear_start As Date
    Private m_gear_pulled As Date
    ''' <summary>
    ''' Decimal keeps fractional hours exactly, so 2.5 stays 2.5. It is not recalculated when the
    ''' gear times change.
    ''' </summary>
    Private m_hours_fished As Decimal
    Private m_number_of_anglers As Integer
    Private m_guided As Boolean
    ''' <summary>
    ''' StatArea is numeric, but SubArea and FishingLocation are free strings. A sub-area such as
    ''' "12A" therefore fits SubArea but could not be stored in StatArea.
    ''' </summary>
    Private m_stat_area As Integer
    Private m_sub_area As String
    Private m_fishing_location As String
    ''' <summary>
    ''' Uploaded and ExportID are independent. Setting one leaves the other unchanged, so any
    ''' pairing between them has to be kept by the caller.
    ''' </summary>
    Private m_uploaded As Boolean
    Private m_export_id As Integer
    ''' <summary>
    ''' Book and page numbers are strings, so leading zeros such as "007" are kept exactly as
    ''' entered.
    ''' </summary>
    Private m_book_number As String
    Private m_page_number As String
    Private m_shellfish_only As Boolean
    Private m_target_species As String
    Private m_comments As String
    Private m_vessel_lodge_marina As String
    ''' <summary>
    ''' IsHalibutTrip and ShellfishOnly are separate flags. Nothing here stops both from being True
    ''' at the same time.
    ''' </summary>
    Private m_is_halibut_trip As Boolean
    Private m_mammal_encounters As String
    Private m_environmental_conditions As String
    Private m_ecological_conditions As String
    ''' <summary>
    ''' Starts at 0 like StatArea, so an unused second location reads as area 0 unless the caller
    ''' sets something else.
    ''' </summary>
    Private m_stat_area_2 As Integer
    Private m_sub_area_2 As String
    Private m_fishing_location_2 As String

    Public Property TripID() As Integer
        Get
            Return Me.m_trip_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_trip_id = Value
        End Set
    End Property

    Public Property VesselID() As Integer
        Get
            Return Me.m_vessel_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_vessel_id = Value
        End Set
    End Property

    Public Property OperatorsName() As String
        Get
            Return Me.m_operators_name
        End Get
        Set(ByVal Value As String)
            Me.m_operators_name = Value
        End Set
    End Property

    Public Property DateFished() As Date
        Get
            Return Me.m_date_fished
        End Get
        Set(ByVal Value As Date)
            Me.m_date_fished = Value
        End Set
    End Property

    Public Property Interviewed() As Boolean
        Get
            Return Me.m_interviewed
        End Get
        Set(ByVal Value As Boolean)
            Me.m_interviewed = Value
        End Set
    End Property

    Public Property GearStart() As Date
        Get
            Return Me.m_gear_start
        End Get
        Set(ByVal Value As Date)
            Me.m_gear_start = Value
        End Set
    End Property

    Public Property GearPulled() As Date
        Get
            Return Me.m_gear_pulled
        End Get
        Set(ByVal Value As Date)
            Me.m_gear_pulled = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored Decimal unchanged. The value is whatever the caller last set, with no
    ''' link to the start and pulled times.
    ''' </summary>
    Public Property HoursFished() As Decimal
        Get
            Return Me.m_hours_fished
        End Get
        Set(ByVal Value As Decimal)
            Me.m_hours_fished = Value
        End Set
    End Property

    Public Property NumberOfAnglers() As Integer
        Get
            Return Me.m_number_of_anglers
        End Get
        Set(ByVal Value As Integer)
            Me.m_number_of_anglers = Value
        End Set
    End Property

    Public Property Guided() As Boolean
        Get
            Return Me.m_guided
        End Get
        Set(ByVal Value As Boolean)
            Me.m_guided = Value
        End Set
    End Property

    Public Property StatArea() As Integer
        Get
            Return Me.m_stat_area
        End Get
        Set(ByVal Value As Integer)
            Me.m_stat_area = Value
        End Set
    End Property

    Public Property SubArea() As String
        Get
            Return Me.m_sub_area
        End Get
        Set(ByVal Value As String)
            Me.m_sub_area = Value
        End Set
    End Property

    Public Property FishingLocation() As String
        Get
            Return Me.m_fishing_location
        End Get
        Set(ByVal Value As String)
            Me.m_fishing_location = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag. Reading it gives only what was last assigned, with no check against ExportID.
    ''' </summary>
    Public Property Uploaded() As Boolean
        Get
            Return Me.m_uploaded
        End Get
        Set(ByVal Value As Boolean)
            Me.m_uploaded = Value
        End Set
    End Property

    Public Property ExportID() As Integer
        Get
            Return Me.m_export_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_export_id = Value
        End Set
    End Property

    Public Property BookNumber() As String
        Get
            Return Me.m_book_number
        End Get
        Set(ByVal Value As String)
            Me.m_book_number = Value
        End Set
    End Property

    Public Property PageNumber() As String
        Get
            Return Me.m_page_number
        End Get
        Set(ByVal Value As String)
            Me.m_page_number = Value
        End Set
    End Property

    Public Property ShellfishOnly() As Boolean
        Get
            Return Me.m_shellfish_only
        End Get
        Set(ByVal Value As Boolean)
            Me.m_shellfish_only = Value
        End Set
    End Property

    Public Property TargetSpecies() As String
        Get
            Return Me.m_target_species
        End Get
        Set(ByVal Value As String)
            Me.m_target_species = Value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return Me.m_comments
        End Get
        Set(ByVal Value As String)
            Me.m_comments = Value
        End Set
    End Property

    Public Property VesselLodgeMarina() As String
        Get
            Return Me.m_vessel_lodge_marina
        End Get
        Set(ByVal Value As String)
            Me.m_vessel_lodge_marina = Value
        End Set
    End Property

    Public Property IsHalibutTrip() As Boolean
        Get
            Return Me.m_is_halibut_trip
        End Get
        Set(ByVal Value As Boolean)
            Me.m_is_halibut_trip = Value
        End Set
    End Property

    Public Property MammalEncounters() As String
        Get
            Return Me.m_mammal_encounters
        End Get
        Set(ByVal Value As String)
            Me.m_mammal_encounters = Value
        End Set
    End Property

    Public Property EnvironmentalConditions() As String
        Get
            Return Me.m_environmental_conditions
        End Get
        Set(ByVal Value As String)
            Me.m_environmental_conditions = Value
        End Set
    End Property

    Public Property EcologicalConditions() As String
        Get
            Return Me.m_ecological_conditions
        End Get
        Set(ByVal Value As String)
            Me.m_ecological_conditions = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from StatArea; changing either one never affects the other.
    ''' </summary>
    Public Property StatArea2() As Integer
        Get
            Return Me.m_stat_area_2
        End Get
        Set(ByVal Value As Integer)
            Me.m_stat_area_2 = Value
        End Set
    End Property

    Public Property SubArea2() As String
        Get
            Return Me.m_sub_area_2
        End Get
        Set(ByVal Value As String)
            Me.m_sub_area_2 = Value
        End Set
    End Property

    Public Property FishingLocation2() As String
        Get
            Return Me.m_fishing_location_2
        End Get
        Set(ByVal Value As String)
            Me.m_fishing_location_2 = Value
        End Set
    End Property
End Class
