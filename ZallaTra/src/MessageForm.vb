''' <summary>
''' A modal message dialog that shows a message, optionally swaps it for a details text, and offers
''' either OK (with Send Error when the icon is the system error icon) or Yes/No/Cancel, returning
''' the pressed button as its DialogResult. Callers set Message, Details, YesNo, Icon and
''' UseBiggerOK, or call SetupException, before ShowDialog, because ShowDialog sizes the OK controls
''' and Load reads the rest. Load sets the font and calls ManageMessageBox, which sizes the window
''' to the text and places the button panels; the Details button calls it again to toggle the text.
''' </summary>
Public Class MessageForm
    Private m_Message As String = ""
    ''' <summary>
    ''' Only the exact value "YesNo" selects the Yes/No/Cancel layout; any other value, including
    ''' empty, gives the OK layout.
    ''' </summary>
    Private m_YesNo As String = ""
    Private m_Details As String = ""
    Private m_UseBiggerOK As Boolean

    Public Sub New()
        Me.New("", "")
    End Sub

    Public Sub New(ByVal Message As String, ByVal Details As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Message = Message
        m_Details = Details
    End Sub

    ''' <summary>
    ''' YesNo is only read and copied, so the caller's variable is left unchanged although it is
    ''' passed ByRef.
    ''' </summary>
    Public Sub New(ByVal Message As String, ByRef YesNo As String, ByVal Details As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Message = Message
        m_YesNo = YesNo
        m_Details = Details
    End Sub

    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property

    Public Property YesNo() As String
        Get
            Return m_YesNo
        End Get
        Set(ByVal value As String)
            m_YesNo = value
        End Set
    End Property

    Public Property Details() As String
        Get
            Return m_Details
        End Get
        Set(ByVal value As String)
            m_Details = value
        End Set
    End Property

    ''' <summary>
    ''' The 12 pt font is set before ManageMessageBox runs, so the text box's PreferredSize is
    ''' measured with the font that will be displayed.
    ''' </summary>
    Protected Overridable Sub MessageForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True

        Dim f As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
        MessageText_RichTextBox.Font = f
        Me.ManageMessageBox(False)


        ' Details made only of whitespace count as none, so no Details button appears.
        If m_Details.Trim <> "" Then
            Me.Details_btn.Text = "View Details"
            Me.Details_pnl.Visible = True
        Else
            Me.Details_pnl.Visible = False
        End If


        If m_YesNo = "YesNo" Then
            Me.OK_pnl.Visible = False
            Me.Yes_pnl.Visible = True
            Me.Yes_btn.Font = f
            Me.No_pnl.Visible = True
            Me.No_btn.Font = f
            Me.Cancel_pnl.Visible = True
            Me.Cancel_btn.Font = f


        Else
            Me.Yes_pnl.Visible = False
            Me.No_pnl.Visible = False
            Me.Cancel_pnl.Visible = False
            Me.OK_pnl.Visible = True
            Me.OK_btn.Font = f

            ' This is a reference comparison. It matches only when Icon holds the object returned
            ' by SystemIcons.Error, which is what SetupException assigns.
            If Me.Icon Is SystemIcons.Error Then
                Me.SendError_pnl.Visible = True
            Else
                Me.SendError_pnl.Visible = False
            End If

        End If


        ' When OK stands alone, this runs after ManageMessageBox and overrides its OK layout. It
        ' centres OK by its actual width, so it also covers the 156 px panel used by UseBiggerOK,
        ' then trims the height to 45 px below the panel.
        If m_YesNo <> "YesNo" AndAlso Me.Icon IsNot SystemIcons.Error AndAlso m_Details.Trim = "" Then
            ' For example, with a form width of 300 and the standard 82 px panel, OK is placed at
            ' x = 150 - 41 = 109.
            Me.OK_pnl.Location = New Point(CInt((Me.Width / 2) - (OK_pnl.Width / 2)), Me.OK_pnl.Location.Y)
            Me.MaximumSize = New Size(Me.MaximumSize.Width, (Me.OK_pnl.Location.Y + Me.OK_pnl.Height + 45))
            Me.Size = Me.MaximumSize
        End If

        Me.Activate()

    End Sub

    Private Sub OK_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_btn.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Yes_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_btn.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
    Private Sub No_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_btn.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub

    Private Sub Cancel_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_btn.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Protected Overridable Sub Details_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Details_btn.Click
        ManageMessageBox(True)
    End Sub

    ''' <summary>
    ''' The method fills the text box and sizes it to its PreferredSize. It then makes the window 14
    ''' px wider and 82 px taller than the text. Each layout has a minimum text width so that its
    ''' row of button panels fits, and the row sits 8 px below the text with x offsets measured from
    ''' half the form width.
    ''' </summary>
    Private Sub ManageMessageBox(ByVal DetailsButtonClicked As Boolean)

        If DetailsButtonClicked = True Then
            ' The button caption doubles as the toggle state, so changing these caption strings
            ' would break the switch between details and summary.
            If Details_btn.Text = "View Details" Then
                MessageText_RichTextBox.Text = m_Details & vbCrLf
                Details_btn.Text = "View Summary"
            Else
                MessageText_RichTextBox.Text = m_Message & vbCrLf
                Details_btn.Text = "View Details"
            End If
        Else
            MessageText_RichTextBox.Text = m_Message & vbCrLf
        End If

        ' This local shadows the Size type. Widening it below changes only the window width, so
        ' the text box keeps its measured width.
        Dim Size As Size = MessageText_RichTextBox.PreferredSize
        MessageText_RichTextBox.Width = Size.Width
        MessageText_RichTextBox.Height = Size.Height

        If YesNo = "YesNo" Then
            If m_Details.Trim <> "" Then
                If Size.Width < 429 Then Size.Width = 429
                ' MaximumSize is raised before Height and Width are set; otherwise an earlier,
                ' smaller maximum would clip the new size.
                Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                Me.Height = Size.Height + 82
                Me.Width = Size.Width + 14
                Me.Refresh()
                Me.Details_pnl.Location = New Point(CInt(Me.Width / 2 - 203), Size.Height + 8)
                Me.Yes_pnl.Location = New Point(CInt(Me.Width / 2 - 61), Size.Height + 8)
                Me.No_pnl.Location = New Point(CInt(Me.Width / 2 + 21), Size.Height + 8)
                Me.Cancel_pnl.Location = New Point(CInt(Me.Width / 2 + 103), Size.Height + 8)


            Else
                If Size.Width < 287 Then Size.Width = 287
                Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                Me.Height = Size.Height + 82
                Me.Width = Size.Width + 14
                Me.Refresh()
                ' For example, a text width of 300 gives a form width of 314, so the centre is 157
                ' and Yes, No and Cancel land at x = 28, 110 and 192. Consecutive panels are 82 px
                ' apart, the width of one standard panel.
                Me.Yes_pnl.Location = New Point(CInt(Me.Width / 2 - 129), Size.Height + 8)
                Me.No_pnl.Location = New Point(CInt(Me.Width / 2 - 47), Size.Height + 8)
                Me.Cancel_pnl.Location = New Point(CInt(Me.Width / 2 + 35), Size.Height + 8)

            End If

        Else

            If m_Details.Trim <> "" Then

                If Me.Icon Is SystemIcons.Error Then
                    ' This is the widest OK-based row: Details, Send Error and OK, which needs at
                    ' least 379 px of text width.
                    If Size.Width < 379 Then Size.Width = 379
                    Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                    Me.Height = Size.Height + 82
                    Me.Width = Size.Width + 14
                    Me.Refresh()
                    Me.Details_pnl.Location = New Point(CInt(Me.Width / 2 - 175), Size.Height + 8)
                    Me.SendError_pnl.Location = New Point(CInt(Me.Width / 2 - 33), Size.Height + 8)
                    Me.OK_pnl.Location = New Point(CInt(Me.Width / 2 + 81), Size.Height + 8)

                Else

                    If Size.Width < 265 Then Size.Width = 265
                    Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                    Me.Height = Size.Height + 82
                    Me.Width = Size.Width + 14
                    Me.Refresh()
                    Me.Details_pnl.Location = New Point(CInt(Me.Width / 2 - 115), Size.Height + 8)
                    Me.OK_pnl.Location = New Point(CInt(Me.Width / 2 + 27), Size.Height + 8)

                End If
            Else
                If Me.Icon Is SystemIcons.Error Then

                    If Size.Width < 237 Then Size.Width = 237
                    Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                    Me.Height = Size.Height + 82
                    Me.Width = Size.Width + 14
                    Me.Refresh()
                    Me.SendError_pnl.Location = New Point(CInt(Me.Width / 2 - 101), Size.Height + 8)
                    Me.OK_pnl.Location = New Point(CInt(Me.Width / 2 + 13), Size.Height + 8)
                Else

                    ' With OK alone, the minimum text width is 123. Load then re-centres OK by its
                    ' actual width, which also covers the larger panel.
                    If Size.Width < 123 Then Size.Width = 123
                    Me.MaximumSize = New Size(Size.Width + 14, Size.Height + 82)
                    Me.Height = Size.Height + 82
                    Me.Width = Size.Width + 14
                    Me.Refresh()
                    Me.OK_pnl.Location = New Point(CInt(Me.Width / 2 - 41), Size.Height + 8)

                End If
            End If
        End If

        ' The window is centred only after its final size is known, so the centring uses the
        ' resized dimensions.
        Me.CenterToParent()
        Me.Activate()

    End Sub


    ''' <summary>
    ''' The report text holds the message and, when present, the details. It is handed to HelpForm,
    ''' shown modally with this dialog as owner, and disposed when that dialog closes.
    ''' </summary>
    Private Sub SendError_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendError_btn.Click

        Dim Message As String = ""
        If m_Details.Trim <> "" Then
            Message = "Error Message: " & vbNewLine & m_Message & vbNewLine & vbNewLine & "Error Details: " & vbNewLine & _
                m_Details & vbNewLine
        Else
            Message = "Error Message: " & vbNewLine & m_Message & vbNewLine
        End If

        Using form As New HelpForm(Message)

            form.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The OK sizes are applied here, before the base ShowDialog raises Load, so the centring in
    ''' Load sees the chosen panel width. When this form is already visible, a new MessageForm with
    ''' the same message, details, icon and YesNo value is shown instead. UseBiggerOK is not copied,
    ''' so that copy uses the standard OK size.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        If Me.Visible = False Then
            If m_UseBiggerOK Then
                Me.OK_btn.Size = New Size(150, 54)
                Me.OK_pnl.Size = New Size(156, 60)
            Else
                Me.OK_btn.Size = New Size(75, 27)
                Me.OK_pnl.Size = New Size(82, 34)
            End If

            Return MyBase.ShowDialog(owner)
        Else
            Using newform As New MessageForm(Me.Message, Details)
                newform.Icon = Me.Icon
                newform.YesNo = Me.YesNo
                Return newform.ShowDialog(owner)
            End Using
        End If
    End Function

    Public Overloads Function ShowDialog() As DialogResult
        If Me.Visible = False Then
            ' Routing through the owner overload means the OK sizing above also applies when no
            ' owner is given.
            Return Me.ShowDialog(CType(Nothing, IWin32Window))
        Else
            Using newform As New MessageForm(Me.Message, Details)
                newform.Icon = Me.Icon
                newform.YesNo = Me.YesNo
                Return newform.ShowDialog()
            End Using
        End If
    End Function

    Public Property UseBiggerOK() As Boolean
        Get
            Return m_UseBiggerOK
        End Get
        Set(ByVal Value As Boolean)
            m_UseBiggerOK = Value
        End Set
    End Property

    ''' <summary>
    ''' Message takes the exception's message and Details takes its full ToString text. Setting the
    ''' error icon switches on the Send Error panel and the error layouts, so this must be called
    ''' before ShowDialog. The exception message is also passed to LogManager.LogException.
    ''' </summary>
    Public Sub SetupException(ByVal ex As Exception)
        Me.Message = ex.Message
        Me.Details = ex.ToString
        Me.Icon = SystemIcons.Error

        LogManager.LogException(ex.Message)
    End Sub

End Class
