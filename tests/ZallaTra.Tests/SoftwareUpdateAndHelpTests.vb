Imports System.Net

''' <summary>
''' Check For Software Update against an update source on 127.0.0.1, Help, About, Exit,
''' the splash title, the log, and the installer action.
''' </summary>
Public Class SoftwareUpdateAndHelpTests

    Private Shared Function StartMainWindow() As HomePageForm
        Dim form As New HomePageForm
        Assert.True(ShowAndStart(form))
        Return form
    End Function

    ''' <summary>
    ''' Clicks item of form as a user would. Each modal dialog the click opens is handed to the next
    ''' of fills; once they are used up, what stays open is closed and its message kept in Dialogs.
    ''' </summary>
    Private Shared Sub Click(form As Form, item As ToolStripItem, ParamArray fills As Action(Of Form)())
        ' Fills are used in order, one per distinct modal dialog; the filled set stops a dialog
        ' that already received a fill from getting another while it is still open.
        Dim pending As New Queue(Of Action(Of Form))(fills)
        Dim filled As New HashSet(Of Form)
        Dim done As Boolean = False
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' LastOrDefault takes the most recently opened modal form.
                                        ' While fills remain, dialogs already filled are skipped,
                                        ' so a dialog opened by a fill gets the next fill. Once
                                        ' the queue is empty, any open modal is chosen for
                                        ' closing, including one filled earlier.
                                        Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso (pending.Count = 0 OrElse Not filled.Contains(f)))
                                        If dialog Is Nothing Then Return
                                        If pending.Count > 0 Then
                                            filled.Add(dialog)
                                            ' BeginInvoke runs the fill through the dialog's own
                                            ' modal message loop after the tick returns, not
                                            ' inside the timer handler.
                                            dialog.BeginInvoke(pending.Dequeue(), dialog)
                                        Else
                                            ' The text of a MessageForm is recorded, and otherwise
                                            ' the caption. Tests clear the shared Dialogs list
                                            ' before clicking, so it holds only what this click
                                            ' left open.
                                            Dialogs.Add(If(TypeOf dialog Is MessageForm, DirectCast(dialog, MessageForm).Message, dialog.Text))
                                            ' Setting DialogResult ends that dialog's ShowDialog,
                                            ' which returns Cancel to the code that opened it.
                                            dialog.DialogResult = DialogResult.Cancel
                                        End If
                                    End Sub
            closer.Start()
            ' The click is posted rather than called, so the modal loops it opens run while the
            ' loop below pumps messages. Done is set only after PerformClick returns, that is,
            ' after every dialog it opened has closed.
            form.BeginInvoke(Sub()
                                 item.PerformClick()
                                 done = True
                             End Sub)
            ' If the click has not finished within 60 seconds, done stays False and the assertion
            ' after the loop fails.
            Dim until As Date = Now.AddSeconds(60)
            Do Until done OrElse Now > until
                ' DoEvents lets the timer ticks and the posted click run on this thread while it
                ' waits.
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Using
        Assert.True(done)
    End Sub

    ''' <summary>Serves files(name) at http://127.0.0.1:port/name until disposed; other names get 404.</summary>
    Private Shared Function Serve(files As Dictionary(Of String, String), ByRef url As String) As HttpListener
        ' Binding to port 0 makes the system choose a free port. The probe is stopped at once so
        ' the HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        url = "http://127.0.0.1:" & DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add(url & "/")
        listener.Start()
        Dim answer As AsyncCallback = Nothing
        ' The callback is declared first as Nothing so the lambda can refer to itself when it
        ' re-arms the listener.
        answer = Sub(result)
                     Try
                         Dim context As HttpListenerContext = listener.EndGetContext(result)
                         ' The listener is re-armed before the response is written, so a second
                         ' request can be accepted while this one is served.
                         listener.BeginGetContext(answer, Nothing)
                         ' The leading slash is dropped and escapes are undone, so a request for
                         ' "BRAVETRA%20Rec..." matches the key with spaces.
                         Dim name As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath.TrimStart("/"c))
                         Dim body As Byte() = If(files.ContainsKey(name), Text.Encoding.UTF8.GetBytes(files(name)), {})
                         ' A name missing from files gets 404 with an empty body. That is how the
                         ' failure case of the update check is produced.
                         context.Response.StatusCode = If(files.ContainsKey(name), 200, 404)
                         context.Response.OutputStream.Write(body, 0, body.Length)
                         ' Once the listener is disposed, the pending EndGetContext throws one of
                         ' these two exceptions. They are swallowed so the callback ends quietly.
                         context.Response.Close()
                     Catch ex As ObjectDisposedException
                     Catch ex As HttpListenerException
                     End Try
                 End Sub
        listener.BeginGetContext(answer, Nothing)
        Return listener
    End Function

    ''' <summary>Software Update Settings: the update source is the listener on 127.0.0.1.</summary>
    Private Shared Sub SetUpdateSource(url As String)
        ' The form is shown, edited and saved like a user would do it. Each test calls this before
        ' StartMainWindow.
        Dim settings As New UpdateSettingsForm("Update Settings")
        settings.Show()
        settings.UpdateURLTextBox.Text = url
        settings.SaveToolStripButton.PerformClick()
        settings.Close()
    End Sub

    <Fact>
    Public Sub CheckForSoftwareUpdateDownloadsTheNewerVersionOfTheLocalSource()
        Using folder As New ProgramFolder
            Dim url As String = Nothing
            ' The served version and a zip named after it are the files the update is expected to
            ' fetch.
            Using listener As HttpListener = Serve(New Dictionary(Of String, String) From {{"latest_version.txt", "1.00.0059"}, {"BRAVETRA Rec ELog 1.00.0059.zip", "zip of 1.00.0059"}}, url)
                SetUpdateSource(url)
                Dim form As HomePageForm = StartMainWindow()
                ' The folder dialog opens at the desktop, which Mono takes from XDG_DESKTOP_DIR.
                Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", folder.Path.TrimEnd("/"c))
                Dialogs.Clear()
                ' The first fill presses Update in the UpdateForm. The folder dialog that this
                ' opens gets the second fill, which presses OK on the desktop folder, that is, the
                ' program folder.
                Click(form, form.CheckForSoftwareUpdateToolStripMenuItem,
                      Sub(update) DirectCast(update, UpdateForm).UpdateToolStripButton.PerformClick(),
                      Sub(browse) browse.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
                ' The variable is reset so later tests do not inherit the desktop folder.
                Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Nothing)
                form.Close()
                ' An empty list means no error or message dialog was still open after both fills
                ' ran.
                Assert.Empty(Dialogs)
                ' folder.Path is concatenated directly, so it ends with a separator, which is also
                ' why it is trimmed for XDG_DESKTOP_DIR.
                Assert.Equal("zip of 1.00.0059", File.ReadAllText(folder.Path & "BRAVETRA Rec ELog 1.00.0059.zip"))
                Assert.Equal("", folder.LoggedErrors())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' No newer version is reported; a failed check (nothing served) leaves its line in
    ''' Logs\error_log.txt of the program folder.
    ''' </summary>
    <Theory>
    <InlineData("1.00.0058", "BRAVETRA Rec ELog is up to date.", "")>
    <InlineData(Nothing, "", "(404) Not Found")>
    Public Sub CheckForSoftwareUpdateReportsNoneAndLogsAFailure(latest As String, shown As String, logged As String)
        Using folder As New ProgramFolder
            Dim url As String = Nothing
            Dim files As New Dictionary(Of String, String)
            ' With latest Nothing no version file is served, the check gets a 404, no dialog is
            ' expected, and the log must contain "(404) Not Found".
            If latest IsNot Nothing Then files.Add("latest_version.txt", latest)
            Using listener As HttpListener = Serve(files, url)
                SetUpdateSource(url)
                Dim form As HomePageForm = StartMainWindow()
                Dialogs.Clear()
                Click(form, form.CheckForSoftwareUpdateToolStripMenuItem)
                form.Close()
                ' Joining with "|" compares all recorded messages at once. No dialogs gives "",
                ' matching the failure case.
                Assert.Equal(shown, String.Join("|", Dialogs))
                If logged = "" Then Assert.Equal("", folder.LoggedErrors()) Else Assert.Contains(logged, folder.LoggedErrors())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Help sends the support request through Outlook (the stand-in writes it to Outbox); a bad
    ''' email or a part phone number is refused.
    ''' </summary>
    <Theory>
    <InlineData("2505550100", "ann@example.org", "Contact number: (250) 555-0100")>
    <InlineData("", "ann@example.org", "")>
    <InlineData("", "ann@example.travel", "")>
    <InlineData("", "ann@example", Nothing)>
    <InlineData("250555", "ann@example.org", Nothing)>
    Public Sub HelpSendsTheSupportRequest(phone As String, email As String, contact As String)
        Using folder As New ProgramFolder
            ' The email settings select the Outlook path and a sender name, saved before the main
            ' window starts.
            Dim mailSettings As New EMailSetupForm("Email Settings")
            mailSettings.Show()
            mailSettings.UseOutlookCheckBox.Checked = True
            mailSettings.ExportFromTextBox.Text = "Ann Angler"
            mailSettings.SaveToolStripButton.PerformClick()
            mailSettings.Close()
            Call New SupportAddressBroker().UpdateRecord("support@example.org", "250-555-0199", "")
            Dim form As HomePageForm = StartMainWindow()
            Dialogs.Clear()
            Click(form, form.HelpToolStripButton, Sub(dialog)
                                                      Dim help As HelpForm = DirectCast(dialog, HelpForm)
                                                      help.EmailTextBox.Text = email
                                                      help.PhoneTextBox.Text = phone
                                                      help.CommentsTextBox.Text = "The trip export stops"
                                                      help.SendRequestToolStripButton.PerformClick()
                                                  End Sub)
            form.Close()
            Dim outbox As String = IO.Path.Combine(folder.Path, "Outbox")
            ' Nothing marks refused input: the six-digit phone number and the address without a
            ' domain suffix. For these no Outbox is created and the field error is recorded
            ' instead. A ten-digit number is formatted as "(250) 555-0100".
            If contact Is Nothing Then
                Assert.False(Directory.Exists(outbox))
                Assert.Contains("There was an error with some of the required fields", Dialogs)
            Else
                Dim mail As String = File.ReadAllText(Directory.GetFiles(outbox).Single())
                Assert.Contains("To: support@example.org", mail)
                Assert.Contains("The trip export stops", mail)
                Assert.Contains(contact, mail)
                ' An empty phone is accepted but must produce no "Contact number" line.
                Assert.Equal(contact <> "", mail.Contains("Contact number"))
            End If
        End Using
    End Sub

    <Fact>
    Public Sub MainWindowShowsItsTitleTheAboutBoxAndExits()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = StartMainWindow()
            Assert.Equal("BRAVETRA Rec ELog 1.0", form.SplashTitleLabel.Text)
            Assert.True(form.PreferencesToolStripMenuItem.Visible)
            Dialogs.Clear()
            ' About opens one dialog, which Click closes and records by its caption.
            Click(form, form.AboutObdeToToolStripMenuItem1)
            Click(form, form.ExitToolStripMenuItem1)
            ' Only the About caption is present, so Exit opened no dialog before disposing the
            ' form.
            Assert.Equal({"About ZallaTra"}, Dialogs)
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    ''' <summary>
    ''' The installer's part (Mono's installutil passes its action no parameters): Install, then
    ''' Commit with Mode and assemblypath, rewrites the Mode entry; no Mode leaves it as it was.
    ''' </summary>
    <Theory>
    <InlineData("Mammals", "Mammals")>
    <InlineData("", "")>
    Public Sub InstallerActionWritesTheMode(mode As String, written As String)
        ' A Guid in "N" format gives each run its own temporary folder.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "zallatra-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim exe As String = IO.Path.Combine(folder, "ZallaTra.exe")
        ' The test's own config is placed beside the exe path, and that copy is the file checked
        ' afterwards.
        File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZallaTra.exe.config"), exe & ".config")
        Dim action As New CustomAction With {.Context = New System.Configuration.Install.InstallContext()}
        action.Context.Parameters("Mode") = mode
        action.Context.Parameters("assemblypath") = exe
        ' The same state table goes to Install and then Commit, the order in which an installer
        ' calls them.
        Dim state As New Hashtable
        ' The action shows its failures in a message box; RunUntil closes it.
        Assert.True(RunUntil(Function()
                                 action.Install(state)
                                 action.Commit(state)
                                 Return True
                             End Function))
        Dim config As New Xml.XmlDocument
        config.Load(exe & ".config")
        ' The XPath reads the value attribute of the appSettings add element keyed Mode. With an
        ' empty Mode it must still read "".
        Assert.Equal(written, config.SelectSingleNode("//appSettings/add[@key='Mode']/@value").Value)
    End Sub

End Class
