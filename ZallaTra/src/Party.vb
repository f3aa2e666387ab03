''' <summary>
''' Stores a party's code, name and last-update time, and shows the name when the party is listed.
''' Two parties count as equal when their codes match, so a combo box can select an item by a code
''' string or by another Party.
''' </summary>
Public Class Party
    Private m_code As String
    Private m_name As String
    Private m_last_update As DateTime

    Public Property Code() As String
        Get
            Return m_code
        End Get
        Set(ByVal value As String)
            m_code = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property
    Public Property LastUpdate() As DateTime
        Get
            Return m_last_update
        End Get
        Set(ByVal value As DateTime)
            m_last_update = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when Name was never set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_name
    End Function

    ''' <summary>
    ''' Only an object whose runtime type is exactly Party or String is compared by code. Any other
    ''' type, including a subclass of Party, falls back to reference equality.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        'This is used by the combo boxes on the UIs.
        If obj Is Nothing Then Return False
        If obj.GetType Is GetType(Party) Then
            Return CType(obj, Party).Code = m_code
        End If
        If obj.GetType Is GetType(String) Then
            Return CType(obj, String) = m_code
        End If
        Return MyBase.Equals(obj)
    End Function
End Class
