''' <summary>
''' One record per imported transaction. Its Guid TransactionID is the value that the
''' TransactionHistoryTrip, TransactionHistoryTabletTrip and TransactionHistoryHalibutTrip link rows
''' carry to tie records back to it.
''' </summary>
Public Class TransactionHistory

#Region "Class Variables"

    ''' <summary>
    ''' Guid and DateTime are value types, so these two fields are never Nothing and hold their
    ''' defaults until assigned, while Status and XMLString stay Nothing until set.
    ''' </summary>
    Private m_transaction_id As Guid
    Private m_transaction_date As DateTime
    Private m_status As String
    Private m_xml_string As String

#End Region

#Region "Properties"

    Public Property TransactionID() As Guid
        Get
            Return m_transaction_id
        End Get
        Set(ByVal value As Guid)
            m_transaction_id = value
        End Set
    End Property

    Public Property TransactionDate() As DateTime
        Get
            Return m_transaction_date
        End Get
        Set(ByVal value As DateTime)
            m_transaction_date = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return m_status
        End Get
        Set(ByVal value As String)
            m_status = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as unparsed text; no property here reads or checks its content.
    ''' </summary>
    Public Property XMLString() As String
        Get
            Return m_xml_string
        End Get
        Set(ByVal value As String)
            m_xml_string = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Links one halibut trip, by its Integer id, to the Guid of the transaction that brought it in.
''' </summary>
Public Class TransactionHistoryHalibutTrip

    ''' <summary>
    ''' The Integer id starts at 0 until HalibutTripID is assigned; nothing here checks that it or
    ''' the Guid refers to an existing record.
    ''' </summary>
    Private m_halibut_trip_id As Integer
    Public Property HalibutTripID() As Integer
        Get
            Return m_halibut_trip_id
        End Get
        Set(ByVal value As Integer)
            m_halibut_trip_id = value
        End Set
    End Property

    Private m_transaction_id As Guid
    Public Property TransactionID() As Guid
        Get
            Return m_transaction_id
        End Get
        Set(ByVal value As Guid)
            m_transaction_id = value
        End Set
    End Property

End Class

''' <summary>
''' Has the same link shape as TransactionHistoryHalibutTrip, pairing a tablet trip's Integer id
''' with the transaction Guid; the two fields are set independently, so a half-filled object is
''' possible.
''' </summary>
Public Class TransactionHistoryTabletTrip

    Private m_tablet_trip_id As Integer
    Private m_transaction_id As Guid
    Public Property TransactionID() As Guid
        Get
            Return m_transaction_id
        End Get
        Set(ByVal value As Guid)
            m_transaction_id = value
        End Set
    End Property

    Public Property TabletTripID() As Integer
        Get
            Return m_tablet_trip_id
        End Get
        Set(ByVal value As Integer)
            m_tablet_trip_id = value
        End Set
    End Property

End Class

''' <summary>
''' Pairs a trip's Integer id with the TransactionID Guid of a TransactionHistory record; like the
''' other link classes it is plain storage with no validation, so callers must set both properties
''' before use.
''' </summary>
Public Class TransactionHistoryTrip
    Private m_trip_id As Integer
    Private m_transaction_id As Guid
    Public Property TransactionID() As Guid
        Get
            Return m_transaction_id
        End Get
        Set(ByVal value As Guid)
            m_transaction_id = value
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

End Class
