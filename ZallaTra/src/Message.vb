''' <summary>
''' Holds one message: subject and body, sent time, sender and recipient names with their e-mail
''' addresses, a message number, a reference number, and a list of attachment strings. Only
''' Attachments has an initializer. ToString joins the sender and subject for display.
''' </summary>
Public Class Message

#Region " Private Fields "

    Private m_Subject As String
    Private m_Message As String
    Private m_Sent As DateTime
    Private m_MessageFrom As String
    Private m_MessageFromEMailAddress As String
    Private m_MessageTo As String
    Private m_MessageToEMailAddress As String
    Private m_MessageNumber As Integer
    Private m_ReferenceNumber As String
    ''' <summary>
    ''' Created empty with each Message, so Attachments is never Nothing unless a caller sets it to
    ''' Nothing.
    ''' </summary>
    Private m_Attachments As New List(Of String)

#End Region

#Region " Public Properties "

    Public Property Subject() As String
        Get
            Return m_Subject
        End Get
        Set(value As String)
            m_Subject = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(value As String)
            m_Message = value
        End Set
    End Property

    Public Property Sent() As DateTime
        Get
            Return m_Sent
        End Get
        Set(value As DateTime)
            m_Sent = value
        End Set
    End Property

    Public Property MessageFrom() As String
        Get
            Return m_MessageFrom
        End Get
        Set(value As String)
            m_MessageFrom = value
        End Set
    End Property

    Public Property MessageFromEMailAddress() As String
        Get
            Return m_MessageFromEMailAddress
        End Get
        Set(value As String)
            m_MessageFromEMailAddress = value
        End Set
    End Property

    Public Property MessageTo() As String
        Get
            Return m_MessageTo
        End Get
        Set(value As String)
            m_MessageTo = value
        End Set
    End Property

    Public Property MessageToEMailAddress() As String
        Get
            Return m_MessageToEMailAddress
        End Get
        Set(value As String)
            m_MessageToEMailAddress = value
        End Set
    End Property

    Public Property MessageNumber() As Integer
        Get
            Return m_MessageNumber
        End Get
        Set(value As Integer)
            m_MessageNumber = value
        End Set
    End Property

    Public Property ReferenceNumber() As String
        Get
            Return m_ReferenceNumber
        End Get
        Set(value As String)
            m_ReferenceNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the live list, so adding to Attachments changes this Message. The
    ''' setter stores the list passed in rather than copying its items, so later changes to that
    ''' list also show here.
    ''' </summary>
    Public Property Attachments() As List(Of String)
        Get
            Return m_Attachments
        End Get
        Set(value As List(Of String))
            m_Attachments = value
        End Set
    End Property

#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String
        ' Separates sender and subject with two spaces: "Office" and "Report" give "Office
        ' Report". An unset part is Nothing, which concatenates as empty text.
        Return m_MessageFrom + "  " + m_Subject
    End Function

#End Region

End Class
