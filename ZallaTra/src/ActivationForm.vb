Imports System.Net
Imports System.IO
Imports System.Text

Public Class ActivationForm

#Region "Class Variable Declaration"

    ''' <summary>
    ''' Endpoint that receives the POSTed email and activation code; the DoWork handler sends its
    ''' form data here.
    ''' </summary>
    Private Const ACTIVATION_WEB_SCRIPT As String = "http://www.activation-server.example/zallatra_activation/activation.php"

#End Region '"Class Variable Declaration"

#Region "Form Initialization/Disposition"

    ''' <summary>
    ''' Load does no setup of the form; it only writes a line to the console.
    ''' </summary>
    Private Sub ActivationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Console.WriteLine("Stop")
    End Sub

    ''' <summary>
    ''' Returns True as soon as a read stream to the activation host opens, and any exception, such
    ''' as a name or connection failure, yields False. The Using blocks dispose the stream and
    ''' client even on the early return.
    ''' </summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Try
            Using client = New WebClient()
                Using stream = client.OpenRead("http://www.activation-server.example")
                    Return True
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region '"Form Initialization/Disposition"

#Region "Event Handlers - Public"

    ''' <summary>
    ''' If validation fails nothing is sent, and the pink fields show what to correct. On success
    ''' the controls are locked before the worker starts, so the inputs can't change and the button
    ''' can't start a second run while the worker is busy.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        If IsValid() Then

            ToggleProgressBar(True)

            ' DoWork reads index 0 as the email and index 1 as the code, so this order must match
            ' there.
            Dim argument(1) As String

            argument(0) = EmailAddressTextBox.Text.Trim()
            argument(1) = ActivationCodeTextBox.Text.Trim()

            ActivationBackgroundWorker.RunWorkerAsync(argument)

        End If

    End Sub


#End Region '"Event Handlers - Public"

#Region "Class Methods"

#Region "Class Methods - Private"

    ''' <summary>
    ''' Both fields are checked even when the first fails, so every invalid field is highlighted at
    ''' once.
    ''' </summary>
    Private Function IsValid() As Boolean

        '**************************************************************************************************************
        'This method validates the information entered on the form.
        '**************************************************************************************************************
        'Local Variable Declaration
        '**************************************************************************************************************
        Dim isValidbln As Boolean = True
        Dim emailValidator As New System.Text.RegularExpressions.Regex("^([a-zA-Z0-9_\-\.]+)" & "@" & "((\[[0-9]{1,3}" & "\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\" & ".)+))" & "([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
        ' Never assigned, so it holds Color's default value; assigning that to BackColor returns
        ' the box to its normal color and clears the pink.
        Dim defaultBackColor As Color

        '**************************************************************************************************************
        'Email Address
        '**************************************************************************************************************
        If EmailAddressTextBox.Text.Trim = "" OrElse Not (emailValidator.IsMatch(EmailAddressTextBox.Text.Trim)) Then
            EmailAddressTextBox.BackColor = Color.Pink
            isValidbln = False
        Else
            EmailAddressTextBox.BackColor = defaultBackColor
        End If
        '**************************************************************************************************************
        'Activation Code
        '**************************************************************************************************************
        If ActivationCodeTextBox.Text.Trim = "" Then
            ActivationCodeTextBox.BackColor = Color.Pink
            isValidbln = False
        Else
            ActivationCodeTextBox.BackColor = defaultBackColor
        End If

        Return isValidbln

    End Function


    ''' <summary>
    ''' True shows the bar and disables the inputs, and False reverses both. It is called with True
    ''' before the worker starts and with False when it completes.
    ''' </summary>
    Private Sub ToggleProgressBar(ByVal ProgressBarOn As Boolean)

        '**************************************************************************************************************
        'This method controls appearance/disappearance of the progress bar when an activation is in progress.
        '**************************************************************************************************************

        ActivationProgressBar.Visible = ProgressBarOn
        'Disable all controls within the form.
        SaveToolStripButton.Enabled = Not ProgressBarOn
        NoteLabel.Enabled = Not ProgressBarOn
        EmailAddressLabel.Enabled = Not ProgressBarOn
        EmailAddressTextBox.Enabled = Not ProgressBarOn
        ActivationCodeLabel.Enabled = Not ProgressBarOn
        ActivationCodeTextBox.Enabled = Not ProgressBarOn

    End Sub

#End Region '#Region "Class Methods - Private"

#Region "Class Methods - Public"

#End Region '#Region "Class Methods - Public"

#End Region 'Class Methods

#Region "Background Worker"

    ''' <summary>
    ''' Runs off the UI thread, so it touches no controls and reports only through e.Result. That
    ''' result is either the server's response body or "FALSE:" plus the exception message.
    ''' </summary>
    Private Sub ActivationBackgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles ActivationBackgroundWorker.DoWork

        Try


            Dim email As String = CType(e.Argument, String())(0)
            Dim activationcode As String = CType(e.Argument, String())(1)
            'Local Variable Declaration 
            Dim writeStream As Stream
            Dim readStream As StreamReader
            Dim formString As String

            'Connect to activation web script.
            Dim activationWebRequest As HttpWebRequest = WebRequest.Create(ACTIVATION_WEB_SCRIPT)

            'Post the email and activation code variables to the script.
            activationWebRequest.Method = "POST"
            formString = "email=" + email + "&ActivationCode=" + activationcode
            Dim byte1 As Byte() = Encoding.UTF8.GetBytes(formString)
            activationWebRequest.ContentType = "application/x-www-form-urlencoded"
            ' The length is the byte count of the UTF-8 encoding, not the character count, and it
            ' is set before the request stream is opened.
            activationWebRequest.ContentLength = byte1.Length
            writeStream = activationWebRequest.GetRequestStream()
            writeStream.Write(byte1, 0, byte1.Length)
            writeStream.Close()

            'Get response of web script.
            Dim response As WebResponse = activationWebRequest.GetResponse
            Console.WriteLine(CType(response, HttpWebResponse).StatusDescription)

            'Get response from activation request.
            writeStream = response.GetResponseStream
            readStream = New StreamReader(writeStream)
            ' The whole body becomes the result, and the completion handler compares it to "TRUE".
            Dim responseString As String = readStream.ReadToEnd()

            e.Result = responseString

            'Close websteam communication.
            readStream.Close()
            writeStream.Close()
            response.Close()

        Catch ex As Exception
            Call LogManager.LogException(ex.Message)
            ' The prefix lets the completion handler recognise a failure and strip the prefix to
            ' show the reason.
            e.Result = "FALSE:" & ex.Message
        End Try


    End Sub

    Private Sub ActivationBackgroundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles ActivationBackgroundWorker.RunWorkerCompleted

        ' The comparison ignores case but not surrounding whitespace, so only a body of exactly
        ' "true" in some casing counts as success.
        If e.Result.ToString.ToUpper = "TRUE" Then
            'Broker to update version information to identify version as activated.
            Dim versionBrokerObj As New VersionBroker
            If versionBrokerObj.UpdateActivated(True) Then                'Upon successful activation...
                'Close the activation form.
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
                ' Returning here skips re-enabling the controls, because the form is closing.
                Return
            Else
                MessageForm.Message = "There was an error saving the information."
                MessageForm.Details = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        Else
            ' A body that is neither TRUE nor FALSE-prefixed shows no message; the controls are
            ' still re-enabled below, so the user can try again.
            If e.Result.ToString.ToUpper.StartsWith("FALSE:") Then
                ' For example, "FALSE:Invalid code" puts "Invalid code" in the details.
                Dim reason As String = e.Result.ToString().Substring("FALSE:".Length)
                'Activation failed, display failure to end user.
                MessageForm.Message = "Unable to activate the BRAVETRA Rec ELog 1.0.  View Details for further information."
                MessageForm.Details = reason
                MessageForm.Text = ""
                MessageForm.Icon = SystemIcons.Error
                MessageForm.ShowDialog(Me)
            End If
        End If

        ' Reached on every path except a saved activation, which returns early, so the inputs
        ' become usable again.
        ToggleProgressBar(False)

    End Sub

#End Region

End Class
