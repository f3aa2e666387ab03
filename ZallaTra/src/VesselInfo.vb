''' <summary>
''' Represents a vessel whose identity is its VesselID. ToString returns the name, so list controls
''' that display items through ToString show vessel names. Equals treats two VesselInfo objects, or
''' a VesselInfo and a boxed Integer, as equal when the ids match. That lets collection searches
''' match either a vessel object or a bare id.
''' </summary>
Public Class VesselInfo
    Private m_vessel_id As Integer
    Private m_name As String
    Private m_licence_category As String
    Private m_licence_number As Integer
    Private m_licence_year As Integer
    Private m_active As Boolean
    ''' <summary>
    ''' ForeignKey is a plain flag. Nothing in this class sets it.
    ''' </summary>
    Private m_foreign_key As Boolean

    Public Property VesselID() As Integer
        Get
            Return Me.m_vessel_id
        End Get
        Set(ByVal Value As Integer)
            Me.m_vessel_id = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me.m_name
        End Get
        Set(ByVal Value As String)
            Me.m_name = Value
        End Set
    End Property

    Public Property LicenceCategory() As String
        Get
            Return Me.m_licence_category
        End Get
        Set(ByVal Value As String)
            Me.m_licence_category = Value
        End Set
    End Property

    Public Property LicenceNumber() As Integer
        Get
            Return Me.m_licence_number
        End Get
        Set(ByVal Value As Integer)
            Me.m_licence_number = Value
        End Set
    End Property

    Public Property LicenceYear() As Integer
        Get
            Return Me.m_licence_year
        End Get
        Set(ByVal Value As Integer)
            Me.m_licence_year = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Return Me.m_active
        End Get
        Set(ByVal Value As Boolean)
            Me.m_active = Value
        End Set
    End Property

    Public Property ForeignKey() As Boolean
        Get
            Return Me.m_foreign_key
        End Get
        Set(ByVal Value As Boolean)
            Me.m_foreign_key = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no name has been set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.m_name
    End Function

    ''' <summary>
    ''' Matching is by id alone. For example, a vessel with VesselID 7 equals any other VesselInfo
    ''' with id 7, whatever its name, and also equals the Integer 7. Nothing returns False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' The comparison uses the exact runtime type, so an instance of a class derived from
        ' VesselInfo is not treated as a VesselInfo here and falls through to MyBase.Equals.
        If obj.GetType() Is GetType(VesselInfo) Then
            Dim vessel_info As VesselInfo = obj
            Return vessel_info.VesselID = Me.m_vessel_id
        ElseIf obj.GetType() Is GetType(Integer) Then
            Return Me.m_vessel_id = CInt(obj)
        Else
            ' MyBase here is Object, so any other argument type is compared by reference, which is
            ' False for a non-VesselInfo argument.
            Return MyBase.Equals(obj)
        End If
    End Function
End Class
