''' <summary>
''' Holds one area record, keyed by a statistical area number and a sub-area string, with a code, a
''' sync flag for CREST, a last-updated date and a programs string. Equality looks only at the key
''' pair, so two records that differ in any other field count as equal.
''' </summary>
Public Class Area
    Private m_stat_area As Integer
    Private m_sub_area As String
    Private m_crest_code As String
    Private m_synced_with_CREST As Boolean
    Private m_last_updated As Date
    Private m_programs As String
#Region " Constructors "
    Public Sub New()

    End Sub
#End Region
#Region " Properties "
    Public Property StatArea() As Integer
        Get
            Return m_stat_area
        End Get
        Set(ByVal value As Integer)
            m_stat_area = value
        End Set
    End Property
    Public Property SubArea() As String
        Get
            Return m_sub_area
        End Get
        Set(ByVal value As String)
            m_sub_area = value
        End Set
    End Property
    Public Property SyncedWithCREST() As Boolean
        Get
            Return m_synced_with_CREST
        End Get
        Set(ByVal value As Boolean)
            m_synced_with_CREST = value
        End Set
    End Property
    Public Property LastUpdated() As Date
        Get
            Return m_last_updated
        End Get
        Set(ByVal value As Date)
            m_last_updated = value
        End Set
    End Property
    Public Property Programs() As String
        Get
            Return m_programs
        End Get
        Set(ByVal value As String)
            m_programs = value
        End Set
    End Property
    Public Property CrestCode() As String
        Get
            Return m_crest_code
        End Get
        Set(ByVal value As String)
            m_crest_code = value
        End Set
    End Property
#End Region
#Region " Methods "
    ''' <summary>
    ''' Only an object whose runtime type is exactly Area is compared by key. A subclass instance or
    ''' any other type falls back to reference equality. Example: areas (12, "A") and (12, "A") with
    ''' different codes and dates are equal, while (12, "A") and (13, "A") are not.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj IsNot Nothing AndAlso obj.GetType Is GetType(Area) Then
            Return CType(obj, Area).StatArea = m_stat_area And CType(obj, Area).SubArea = m_sub_area
        Else
            Return MyBase.Equals(obj)
        End If
    End Function
#End Region
End Class
