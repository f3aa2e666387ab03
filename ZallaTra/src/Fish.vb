''' <summary>
''' Holds one catch record tied to a trip by TripID. It records where and when the fish was taken,
''' the GPS read time and accuracy, area and location names, size measures, counts, and sampling
''' details such as DNA, scale and head tag numbers. It is a passive data holder with no validation,
''' conversion or comparison logic. Equals and ToString are not overridden, so two Fish objects with
''' the same FishID are still unequal, and ToString gives the type name.
''' </summary>
Public Class Fish

#Region " Private Fields "

    ''' <summary>
    ''' Starts at 0, and nothing here checks that it refers to an existing trip.
    ''' </summary>
    Dim m_trip_id As Integer
    Dim m_fish_id As Integer
    ''' <summary>
    ''' Latitude and longitude are kept as strings, as in Mammal, so no numeric parsing or range
    ''' check happens in this class.
    ''' </summary>
    Dim m_latitude As String
    Dim m_longitude As String
    ''' <summary>
    ''' Time and GPSReadTime are two independent DateTime values. Both start at DateTime.MinValue,
    ''' and nothing keeps them in step.
    ''' </summary>
    Dim m_time As DateTime
    Dim m_hart_code As String
    ''' <summary>
    ''' Released and Marked are free strings rather than Booleans, so this class does not limit them
    ''' to two values.
    ''' </summary>
    Dim m_released As String
    Dim m_marked As String
    ''' <summary>
    ''' Weight, Length, Girth and Pounds use Decimal, which keeps a value like 12.35 exact instead
    ''' of rounding it to the nearest binary fraction as Double would. All four start at 0.
    ''' </summary>
    Dim m_weight As Decimal
    Dim m_length As Decimal
    Dim m_girth As Decimal
    Dim m_preditor As String
    ''' <summary>
    ''' Pieces, Traps and Soak are plain integers starting at 0, so a real 0 cannot be told apart
    ''' from a value that was never set.
    ''' </summary>
    Dim m_pieces As Integer
    Dim m_pounds As Decimal
    Dim m_species_name As String
    ''' <summary>
    ''' DNASample and DNANumber are separate Integers, and nothing ties one to the other.
    ''' </summary>
    Dim m_dna_sample As Integer
    ''' <summary>
    ''' Stored as an Integer, and this class attaches no meaning or range to the number.
    ''' </summary>
    Dim m_condition_of_fish As Integer
    Dim m_traps As Integer
    Dim m_fish_type As String
    Dim m_soak As Integer
    ''' <summary>
    ''' LocationName, StatArea and SubArea have the same names and types as in Location, but they
    ''' are copies held on each Fish. Renaming a Location object later does not change a Fish that
    ''' was already filled in.
    ''' </summary>
    Dim m_location_name As String
    Dim m_gps_read_time As Date
    ''' <summary>
    ''' Both accuracy values are whole numbers starting at 0, with no range enforced.
    ''' </summary>
    Dim m_horizontal_accuracy As Integer
    Dim m_vertical_accuracy As Integer
    Dim m_stat_area As Integer
    Dim m_sub_area As String
    Dim m_sex As String
    ''' <summary>
    ''' HeadTagNumber is a String, while DNANumber, ScaleBookNumber and ScaleNumber are Integers. A
    ''' head tag "007" keeps its leading zeros, but a scale number of 007 is simply 7.
    ''' </summary>
    Dim m_head_tag_number As String
    Dim m_dna_number As Integer
    Dim m_scale_book_number As Integer
    Dim m_scale_number As Integer
    ''' <summary>
    ''' Held as a plain String, not a FleshColor object, so the ID-or-DisplayText matching in
    ''' FleshColor.Equals does not apply to it.
    ''' </summary>
    Dim m_flesh_color As String
    Dim m_otolith As String

#End Region

#Region " Public Properties "

    Public Property TripID() As Integer
        Get
            Return m_trip_id
        End Get
        Set(value As Integer)
            m_trip_id = value
        End Set
    End Property

    Public Property FishID() As Integer
        Get
            Return m_fish_id
        End Get
        Set(value As Integer)
            m_fish_id = value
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

    Public Property HartCode() As String
        Get
            Return m_hart_code
        End Get
        Set(value As String)
            m_hart_code = value
        End Set
    End Property

    Public Property Released() As String
        Get
            Return m_released
        End Get
        Set(value As String)
            m_released = value
        End Set
    End Property

    Public Property Marked() As String
        Get
            Return m_marked
        End Get
        Set(value As String)
            m_marked = value
        End Set
    End Property

    Public Property Weight() As Decimal
        Get
            Return m_weight
        End Get
        Set(value As Decimal)
            m_weight = value
        End Set
    End Property

    Public Property Length() As Decimal
        Get
            Return m_length
        End Get
        Set(value As Decimal)
            m_length = value
        End Set
    End Property

    Public Property Girth() As Decimal
        Get
            Return m_girth
        End Get
        Set(value As Decimal)
            m_girth = value
        End Set
    End Property

    Public Property Preditor() As String
        Get
            Return m_preditor
        End Get
        Set(value As String)
            m_preditor = value
        End Set
    End Property

    Public Property Pieces() As Integer
        Get
            Return m_pieces
        End Get
        Set(value As Integer)
            m_pieces = value
        End Set
    End Property

    Public Property Pounds() As Decimal
        Get
            Return m_pounds
        End Get
        Set(value As Decimal)
            m_pounds = value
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

    Public Property DNASample() As Integer
        Get
            Return m_dna_sample
        End Get
        Set(value As Integer)
            m_dna_sample = value
        End Set
    End Property

    Public Property ConditionOfFish() As Integer
        Get
            Return m_condition_of_fish
        End Get
        Set(value As Integer)
            m_condition_of_fish = value
        End Set
    End Property

    Public Property Traps() As Integer
        Get
            Return m_traps
        End Get
        Set(value As Integer)
            m_traps = value
        End Set
    End Property

    Public Property Soak() As Integer
        Get
            Return m_soak
        End Get
        Set(value As Integer)
            m_soak = value
        End Set
    End Property

    Public Property FishType() As String
        Get
            Return m_fish_type
        End Get
        Set(value As String)
            m_fish_type = value
        End Set
    End Property

    Public Property LocationName() As String
        Get
            Return m_location_name
        End Get
        Set(value As String)
            m_location_name = value
        End Set
    End Property

    Public Property GPSReadTime() As Date
        Get
            Return m_gps_read_time
        End Get
        Set(value As Date)
            m_gps_read_time = value
        End Set
    End Property

    Public Property HorizontalAccuracy() As Integer
        Get
            Return m_horizontal_accuracy
        End Get
        Set(value As Integer)
            m_horizontal_accuracy = value
        End Set
    End Property

    Public Property VerticalAccuracy() As Integer
        Get
            Return m_vertical_accuracy
        End Get
        Set(value As Integer)
            m_vertical_accuracy = value
        End Set
    End Property

    Public Property StatArea() As Integer
        Get
            Return m_stat_area
        End Get
        Set(value As Integer)
            m_stat_area = value
        End Set
    End Property

    Public Property SubArea() As String
        Get
            Return m_sub_area
        End Get
        Set(value As String)
            m_sub_area = value
        End Set
    End Property

    Public Property Sex() As String
        Get
            Return m_sex
        End Get
        Set(value As String)
            m_sex = value
        End Set
    End Property

    Public Property HeadTagNumber() As String
        Get
            Return m_head_tag_number
        End Get
        Set(value As String)
            m_head_tag_number = value
        End Set
    End Property

    Public Property DNANumber() As Integer
        Get
            Return m_dna_number
        End Get
        Set(value As Integer)
            m_dna_number = value
        End Set
    End Property

    Public Property ScaleBookNumber() As Integer
        Get
            Return m_scale_book_number
        End Get
        Set(value As Integer)
            m_scale_book_number = value
        End Set
    End Property

    Public Property ScaleNumber() As Integer
        Get
            Return m_scale_number
        End Get
        Set(value As Integer)
            m_scale_number = value
        End Set
    End Property

    Public Property FleshColor() As String
        Get
            Return m_flesh_color
        End Get
        Set(value As String)
            m_flesh_color = value
        End Set
    End Property

    Public Property Otolith() As String
        Get
            Return m_otolith
        End Get
        Set(value As String)
            m_otolith = value
        End Set
    End Property

#End Region

End Class
