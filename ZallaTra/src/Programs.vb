''' <summary>
''' A program is identified by Code and shown by ProgramName in lists.
''' </summary>
Public Class Programs
    ''' <summary>
    ''' No field is given a default, so Code and ProgramName start as Nothing until a caller sets
    ''' them.
    ''' </summary>
    Private m_code As String
    Private m_program_name As String
    Private m_last_updated As DateTime
    Private m_synced_with_CREST As Boolean

    Public Property Code() As String
        Get
            Return m_code
        End Get
        Set(ByVal value As String)
            m_code = value
        End Set
    End Property
    Public Property ProgramName() As String
        Get
            Return m_program_name
        End Get
        Set(ByVal value As String)
            m_program_name = value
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
    Public Property SyncedWithCREST() As Boolean
        Get
            Return m_synced_with_CREST
        End Get
        Set(ByVal value As Boolean)
            m_synced_with_CREST = value
        End Set
    End Property

    ''' <summary>
    ''' ToString returns ProgramName as it stands, so a program whose name was never set returns
    ''' Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_program_name
    End Function

    ''' <summary>
    ''' A string matches on Code, so a list can select an item by its code while showing
    ''' ProgramName. Another Programs instance is not compared by Code: it falls to reference
    ''' equality, so two separate objects with the same Code are unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'This is used by the combo boxes on the UIs.
        If obj IsNot Nothing AndAlso obj.GetType Is GetType(String) Then
            Return m_code = CType(obj, String)
        End If
        Return MyBase.Equals(obj)

    End Function
End Class
