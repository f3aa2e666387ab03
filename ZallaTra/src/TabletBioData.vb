''' <summary>
''' Holds one biological sample from a fish on a trip: species, length and weight with their units,
''' sex, tag and sample numbers, and fin, flesh and otolith notes. Measurements appear twice, once
''' as a value plus unit text and again as fixed-unit pounds, inches and centimetres. The class
''' never converts one form into the other, so callers must keep them consistent. Integer and
''' decimal fields read 0, and strings read Nothing, until set.
''' </summary>
Public Class TabletBioData
    Private m_bio_data_id As Integer
    ''' <summary>
    ''' Ties the sample to a trip by id only; no trip object is held.
    ''' </summary>
    Private m_trip_id As Integer
    Private m_species_name As String
    ''' <summary>
    ''' The number is meaningful only together with ForkLengthUnit, and the class does not check
    ''' that a unit was set.
    ''' </summary>
    Private m_fork_length As Decimal
    Private m_fork_length_unit As String
    Private m_weight As Decimal
    Private m_weight_unit As String
    ''' <summary>
    ''' Sex is held as free text, not as a Sex object, so any string is accepted.
    ''' </summary>
    Private m_sex As String
    ''' <summary>
    ''' The head tag, DNA, scale book and scale numbers are Integers, so an unset value is 0 and
    ''' cannot be told apart from a real 0. Codes with letters or leading zeros cannot be stored.
    ''' </summary>
    Private m_head_tag_number As Integer
    Private m_quota_catch As Boolean
    ''' <summary>
    ''' Adipose fin, flesh colour and otolith are free text; no list of allowed values is enforced
    ''' here.
    ''' </summary>
    Private m_adipose_fin As String
    Private m_dna_number As Integer
    Private m_scale_book_number As Integer
    Private m_scale_number As Integer
    Private m_flesh_color As String
    Private m_otolith As String
    ''' <summary>
    ''' These are fixed-unit copies of the measurements in separate fields, so setting Weight or
    ''' ForkLength leaves them unchanged.
    ''' </summary>
    Private m_weight_in_pound As Decimal
    Private m_length_in_inch As Decimal
    Private m_length_in_centimeter As Decimal

    Public Property BioDataID() As Integer
        Get
            Return m_bio_data_id
        End Get
        Set(ByVal value As Integer)
            m_bio_data_id = value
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
    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
        End Set
    End Property
    Public Property ForkLength() As Decimal
        Get
            Return m_fork_length
        End Get
        Set(ByVal value As Decimal)
            m_fork_length = value
        End Set
    End Property
    Public Property ForkLengthUnit() As String
        Get
            Return m_fork_length_unit
        End Get
        Set(ByVal value As String)
            m_fork_length_unit = value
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
    Public Property WeightUnit() As String
        Get
            Return m_weight_unit
        End Get
        Set(ByVal value As String)
            m_weight_unit = value
        End Set
    End Property
    Public Property Sex() As String
        Get
            Return m_sex
        End Get
        Set(ByVal value As String)
            m_sex = value
        End Set
    End Property
    Public Property HeadTagNumber() As Integer
        Get
            Return m_head_tag_number
        End Get
        Set(ByVal value As Integer)
            m_head_tag_number = value
        End Set
    End Property
    Public Property QuotaCatch() As Boolean
        Get
            Return m_quota_catch
        End Get
        Set(ByVal value As Boolean)
            m_quota_catch = value
        End Set
    End Property
    Public Property AdiposeFin() As String
        Get
            Return m_adipose_fin
        End Get
        Set(ByVal value As String)
            m_adipose_fin = value
        End Set
    End Property
    Public Property DNANumber() As Integer
        Get
            Return m_dna_number
        End Get
        Set(ByVal value As Integer)
            m_dna_number = value
        End Set
    End Property
    Public Property ScaleBookNumber() As Integer
        Get
            Return m_scale_book_number
        End Get
        Set(ByVal value As Integer)
            m_scale_book_number = value
        End Set
    End Property
    Public Property ScaleNumber() As Integer
        Get
            Return m_scale_number
        End Get
        Set(ByVal value As Integer)
            m_scale_number = value
        End Set
    End Property
    Public Property FleshColor() As String
        Get
            Return m_flesh_color
        End Get
        Set(ByVal value As String)
            m_flesh_color = value
        End Set
    End Property
    Public Property Otolith() As String
        Get
            Return m_otolith
        End Get
        Set(ByVal value As String)
            m_otolith = value
        End Set
    End Property
    Public Property WeightInPound() As Decimal
        Get
            Return m_weight_in_pound
        End Get
        Set(ByVal value As Decimal)
            m_weight_in_pound = value
        End Set
    End Property
    Public Property LengthInInch() As Decimal
        Get
            Return m_length_in_inch
        End Get
        Set(ByVal value As Decimal)
            m_length_in_inch = value
        End Set
    End Property
    Public Property LengthInCentimeter() As Decimal
        Get
            Return m_length_in_centimeter
        End Get
        Set(ByVal value As Decimal)
            m_length_in_centimeter = value
        End Set
    End Property


End Class
