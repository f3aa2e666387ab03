''' <summary>
''' Holds one adipose record as plain get/set properties over private fields: a name, a code, a
''' programs string, a last-updated time and an archived flag. No property validates or converts its
''' value, so Nothing, empty text or default values pass through unchanged.
''' </summary>
Public Class Adipose
    Dim m_adipose_name As String
    Dim m_adipose_code As String
    Dim m_programs As String
    ''' <summary>
    ''' Holds DateTime.MinValue until set, because no constructor assigns it.
    ''' </summary>
    Dim m_last_updated As DateTime
    Dim m_archived As Boolean

    Public Property AdiposeName() As String
        Get
            Return m_adipose_name
        End Get
        Set(ByVal value As String)
            m_adipose_name = value
        End Set
    End Property

    Public Property AdiposeCode() As String
        Get
            Return m_adipose_code
        End Get
        Set(ByVal value As String)
            m_adipose_code = value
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


    Public Property LastUpdated() As DateTime
        Get
            Return m_last_updated
        End Get
        Set(ByVal value As DateTime)
            m_last_updated = value
        End Set
    End Property


    Public Property Archived() As Boolean
        Get
            Return m_archived
        End Get
        Set(ByVal value As Boolean)
            m_archived = value
        End Set
    End Property

End Class
