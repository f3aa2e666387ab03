''' <summary>
''' Carries the application settings as flat read/write values: mail addresses, a mail server host
''' with port, SSL flag and credentials, an upload address with its own credentials, export
''' addresses, the selected device, mail-client choices, tracking options, the Crest user name,
''' password, path and program, and the last sync date. No property validates, converts or links to
''' another, so any rule between them is left to the code that fills and reads this object. Fields
''' have no initializers: strings start as Nothing, numbers as 0 and flags as False.
''' </summary>
Public Class Config

#Region " Private Fields "

    ''' <summary>
    ''' Dim at class level makes each of these fields Private, the same as the explicit Private
    ''' fields in the other classes.
    ''' </summary>
    Dim m_config_id As Integer
    Dim m_bravetra_email As String
    Dim m_head_office_email As String
    Dim m_smtp As String
    Dim m_export_from As String
    Dim m_export_email As String
    Dim m_upload_url As String
    Dim m_upload_username As String
    Dim m_upload_password As String
    ''' <summary>
    ''' Held as a String rather than a Boolean, so this class puts no limit on what it contains.
    ''' </summary>
    Dim m_exports_to_head_office As String
    Dim m_selected_device As String
    ''' <summary>
    ''' Like every Boolean field here, it defaults to False, so a new Config has SSL off, no mail
    ''' client chosen, no tracking and mammal recording off.
    ''' </summary>
    Dim m_outbound_ssl As Boolean
    Dim m_username As String
    Dim m_password As String
    ''' <summary>
    ''' Stays 0 until set. Neither the field nor OutboundPort checks the 1 to 65535 port range, so
    ''' any integer passes through unchanged.
    ''' </summary>
    Dim m_outbound_port As Integer
    Dim m_fishery_manager_email As String
    ''' <summary>
    ''' The two mail-client flags are independent: nothing here stops both from being True, or both
    ''' False.
    ''' </summary>
    Dim m_use_outlook As Boolean
    Dim m_use_thunderbird As Boolean
    ''' <summary>
    ''' The four tracking flags are independent, and any combination can be stored, including all of
    ''' them off.
    ''' </summary>
    Dim m_track_by_guide As Boolean
    Dim m_track_by_client As Boolean
    Dim m_track_by_lodge As Boolean
    Dim m_track_by_room As Boolean
    Dim m_record_mammals As Boolean
    Dim m_crest_user_name As String
    Dim m_crest_password As String
    Dim m_crest_path As String
    ''' <summary>
    ''' With no initializer, this holds the default Date value, DateTime.MinValue, which is earlier
    ''' than any time a caller could record and so can be told apart from a set value.
    ''' </summary>
    Dim m_last_sync_date As Date
    Dim m_crest_program As String
#End Region
#Region " Public Properties "

    Public Property ConfigID() As Integer
        Get
            Return m_config_id
        End Get
        Set(value As Integer)
            m_config_id = value
        End Set
    End Property

    Public Property BRAVETRAEmail() As String
        Get
            Return m_bravetra_email
        End Get
        Set(value As String)
            m_bravetra_email = value
        End Set
    End Property

    Public Property HeadOfficeEmail() As String
        Get
            Return m_head_office_email
        End Get
        Set(value As String)
            m_head_office_email = value
        End Set
    End Property

    Public Property SMTP() As String
        Get
            Return m_smtp
        End Get
        Set(value As String)
            m_smtp = value
        End Set
    End Property

    Public Property ExportFrom() As String
        Get
            Return m_export_from
        End Get
        Set(value As String)
            m_export_from = value
        End Set
    End Property

    Public Property ExportEmail() As String
        Get
            Return m_export_email
        End Get
        Set(value As String)
            m_export_email = value
        End Set
    End Property

    Public Property UploadURL() As String
        Get
            Return m_upload_url
        End Get
        Set(value As String)
            m_upload_url = value
        End Set
    End Property

    Public Property UploadUsername() As String
        Get
            Return m_upload_username
        End Get
        Set(value As String)
            m_upload_username = value
        End Set
    End Property

    Public Property UploadPassword() As String
        Get
            Return m_upload_password
        End Get
        Set(value As String)
            m_upload_password = value
        End Set
    End Property

    Public Property ExportsToHeadOffice() As String
        Get
            Return m_exports_to_head_office
        End Get
        Set(value As String)
            m_exports_to_head_office = value
        End Set
    End Property

    Public Property SelectedDevice() As String
        Get
            Return m_selected_device
        End Get
        Set(value As String)
            m_selected_device = value
        End Set
    End Property

    Public Property OutboundSSL() As Boolean
        Get
            Return m_outbound_ssl
        End Get
        Set(value As Boolean)
            m_outbound_ssl = value
        End Set
    End Property

    ''' <summary>
    ''' Username and Password form one of three separate credential pairs, alongside
    ''' UploadUsername/UploadPassword and CrestUserName/CrestPassWord. None of them is derived from
    ''' another.
    ''' </summary>
    Public Property Username() As String
        Get
            Return m_username
        End Get
        Set(value As String)
            m_username = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return m_password
        End Get
        Set(value As String)
            m_password = value
        End Set
    End Property

    Public Property OutboundPort() As Integer
        Get
            Return m_outbound_port
        End Get
        Set(value As Integer)
            m_outbound_port = value
        End Set
    End Property

    Public Property FisheryManagerEmail() As String
        Get
            Return m_fishery_manager_email
        End Get
        Set(value As String)
            m_fishery_manager_email = value
        End Set
    End Property

    Public Property UseOutlook() As Boolean
        Get
            Return m_use_outlook
        End Get
        Set(value As Boolean)
            m_use_outlook = value
        End Set
    End Property

    Public Property UseThunderbird() As Boolean
        Get
            Return m_use_thunderbird
        End Get
        Set(value As Boolean)
            m_use_thunderbird = value
        End Set
    End Property

    Public Property TrackByGuide() As Boolean
        Get
            Return m_track_by_guide
        End Get
        Set(value As Boolean)
            m_track_by_guide = value
        End Set
    End Property

    Public Property TrackByLodge() As Boolean
        Get
            Return m_track_by_lodge
        End Get
        Set(value As Boolean)
            m_track_by_lodge = value
        End Set
    End Property

    Public Property TrackByRoom() As Boolean
        Get
            Return m_track_by_room
        End Get
        Set(value As Boolean)
            m_track_by_room = value
        End Set
    End Property

    Public Property TrackByClient() As Boolean
        Get
            Return m_track_by_client
        End Get
        Set(value As Boolean)
            m_track_by_client = value
        End Set
    End Property

    Public Property RecordMammals() As Boolean
        Get
            Return m_record_mammals
        End Get
        Set(value As Boolean)
            m_record_mammals = value
        End Set
    End Property

    Public Property CrestUserName() As String
        Get
            Return m_crest_user_name
        End Get
        Set(value As String)
            m_crest_user_name = value
        End Set
    End Property

    Public Property CrestPassWord() As String
        Get
            Return m_crest_password
        End Get
        Set(value As String)
            m_crest_password = value
        End Set
    End Property

    Public Property CrestPath() As String
        Get
            Return m_crest_path
        End Get
        Set(value As String)
            m_crest_path = value
        End Set
    End Property

    ''' <summary>
    ''' Date and DateTime are the same type in Visual Basic, so this value compares directly with
    ''' any DateTime.
    ''' </summary>
    Public Property LastSyncDate() As Date
        Get
            Return m_last_sync_date
        End Get
        Set(value As Date)
            m_last_sync_date = value
        End Set
    End Property

    Public Property CRESTProgram() As String
        Get
            Return m_crest_program
        End Get
        Set(value As String)
            m_crest_program = value
        End Set
    End Property
#End Region

End Class
