''' <summary>
''' Holds per-species weigh settings. Both strings start as empty rather than Nothing, and every
''' flag starts False.
''' </summary>
Public Class SetupTabletWeigh
    Private m_species_name As String = ""
    Private m_weigh_type As String = ""
    Private m_is_default As Boolean
    Private m_marks As Boolean
    Private m_releases As Boolean
    Private m_used As Boolean

    ''' <summary>
    ''' Equals and ToString both read SpeciesName, so changing it on an item already in a list
    ''' changes what it shows and which entries it matches.
    ''' </summary>
    Public Property SpeciesName() As String
        Get
            Return m_species_name
        End Get
        Set(ByVal value As String)
            m_species_name = value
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
    ''' <summary>
    ''' IsDefault is stored per instance, and nothing in this class keeps it True on only one entry.
    ''' </summary>
    Public Property IsDefault() As Boolean
        Get
            Return m_is_default
        End Get
        Set(ByVal value As Boolean)
            m_is_default = value
        End Set
    End Property
    Public Property Marks() As Boolean
        Get
            Return m_marks
        End Get
        Set(ByVal Value As Boolean)
            m_marks = Value
        End Set
    End Property
    Public Property Releases() As Boolean
        Get
            Return m_releases
        End Get
        Set(ByVal Value As Boolean)
            m_releases = Value
        End Set
    End Property
    Public Property Used() As Boolean
        Get
            Return m_used
        End Get
        Set(ByVal Value As Boolean)
            m_used = Value
        End Set
    End Property

    ''' <summary>
    ''' Lists show the same name that Equals matches on, and an instance whose name was never set
    ''' shows an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_species_name
    End Function

    ''' <summary>
    ''' Equality rests on SpeciesName alone: another SetupTabletWeigh or a string equal to that name
    ''' matches, whatever WeighType or the flags hold. The type test is exact, so an instance of a
    ''' derived class falls to reference equality.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'This is used by the combo boxes on the UIs.
        If obj Is Nothing Then Return False
        If obj.GetType Is GetType(SetupTabletWeigh) Then
            Return CType(obj, SetupTabletWeigh).SpeciesName = m_species_name
        ElseIf obj.GetType() Is GetType(String) Then
            Return CType(obj, String) = m_species_name
        End If
        Return MyBase.Equals(obj)
    End Function
End Class
