''' <summary>
''' The setup and management jobs of the main window, each run from its menu on a fresh
''' program folder, checked in the database and on screen after the window is started again.
''' </summary>
Public Class SetupJobsTests

#Region "Helpers"
    ''' <summary>Opens the main window and waits until its start-up sequence has run.</summary>
    Private Shared Function Start() As HomePageForm
        ' A new process starts with these globals empty.
        Globals.SelectedDevice = "" : Globals.CatchBy = "" : Globals.Program = ""
        ' ShowAndStart must report success, so a window whose start-up sequence fails stops the
        ' test here, before any menu is touched.
        Dim form As New HomePageForm
        Assert.True(ShowAndStart(form))
        Return form
    End Function

    ''' <summary>
    ''' The old window is closed and disposed before a new one is built, and Start clears the
    ''' globals. The new window therefore has only what was written to the program folder, as a real
    ''' next start would.
    ''' </summary>
    Private Shared Function Restart(ByVal form As HomePageForm) As HomePageForm
        form.Close()
        form.Dispose()
        Return Start()
    End Function

    ''' <summary>
    ''' Runs open, which shows a modal T; once T is up, fill acts on it as the user would, then T is
    ''' closed if fill left it open. Any other modal window (a message) is closed and its text kept
    ''' in Dialogs.
    ''' </summary>
    Private Shared Sub InDialog(Of T As Form)(ByVal open As Action, ByVal fill As Action(Of T))
        ' The timer handler and this method share these two flags. The failure is rethrown only
        ' after open returns, wrapped under the dialog type's name, so a failing assertion inside
        ' fill is reported by the test and not lost in the dialog's message loop.
        Dim done As Boolean = False, failure As Exception = Nothing
        ' Two timers: Mono does not fire a timer again while its tick runs, so the messages that
        ' fill's clicks open are closed by the second one.
        Using filler As New Timer With {.Interval = 100}, closer As New Timer With {.Interval = 100}
            ' The handler works on the first modal T that is open. Until one is up, each tick
            ' returns at once. The done flag makes fill run only on the first tick that finds the
            ' dialog; later ticks only close it.
            AddHandler filler.Tick, Sub()
                                        Dim dialog As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Modal)
                                        If dialog Is Nothing Then Return
                                        If Not done Then
                                            done = True
                                            Try
                                                fill(dialog)
                                            Catch ex As Exception
                                                failure = ex
                                            End Try
                                        End If
                                        ' Setting DialogResult on a modal form ends its
                                        ' ShowDialog. If fill's own clicks did not close the
                                        ' dialog, it is cancelled on the next tick instead of
                                        ' hanging the test.
                                        If dialog.DialogResult = DialogResult.None Then dialog.DialogResult = DialogResult.Cancel
                                    End Sub
            ' Every modal window other than T is closed with Cancel. Message boxes are recorded by
            ' their message text and any other window by its title, so a test can assert which
            ' messages appeared and in what order.
            AddHandler closer.Tick, Sub()
                                        ' ToList takes a snapshot of the matching forms before any
                                        ' of them is given a DialogResult.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not TypeOf x Is T).ToList()
                                            Dialogs.Add(If(TypeOf f Is MessageForm, DirectCast(f, MessageForm).Message, f.Text))
                                            f.DialogResult = DialogResult.Cancel
                                        Next
                                    End Sub
            ' Both timers are started before open, because open blocks in ShowDialog until the
            ' dialog closes. The ticks run only inside the modal message loop that open starts.
            filler.Start()
            closer.Start()
            open()
        End Using
        ' This rethrow comes before the done check, so an assertion failure inside fill wins over
        ' the less useful "was not shown" message.
        If failure IsNot Nothing Then Throw New Exception(GetType(T).Name, failure)
        ' If open returned and no modal T was ever found, fill never ran. That happens when the
        ' item showed nothing or only showed a message.
        Assert.True(done, GetType(T).Name & " was not shown")
    End Sub

    ''' <summary>
    ''' This overload lets a menu item or tool button stand in for open: the dialog is opened by
    ''' clicking it through Click.
    ''' </summary>
    Private Shared Sub InDialog(Of T As Form)(ByVal item As ToolStripItem, ByVal fill As Action(Of T))
        InDialog(Of T)(Sub() Click(item), fill)
    End Sub

    ''' <summary>
    ''' An item that is hidden because of the current device or catch-by choice fails here with its
    ''' text, instead of being clicked although a user could not reach it.
    ''' </summary>
    Private Shared Sub Click(ByVal item As ToolStripItem)
        Assert.True(item.Available, item.Text & " is not offered")
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' The raw SQL runs against the fresh folder's database through the broker's ExecuteStatement,
    ''' and a False result fails the test. Tests seed before Start so the window reads the rows at
    ''' start-up.
    ''' </summary>
    Private Shared Sub Seed(ByVal sql As String)
        Assert.True(New AreaBroker().ExecuteStatement(New System.Data.SQLite.SQLiteCommand(sql)))
    End Sub

    ''' <summary>
    ''' The first row whose text in any column matches exactly is selected. First throws when
    ''' nothing matches, and rows that are already selected stay selected.
    ''' </summary>
    Private Shared Sub Choose(ByVal list As ListView, ByVal text As String)
        Dim item As ListViewItem = list.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(s) s.Text = text))
        item.Selected = True
    End Sub
#End Region

#Region "Manage"
    ''' <summary>
    ''' The new client and staff records are saved, then opened and changed after a restart, to show
    ''' that updates change the same row instead of adding one.
    ''' </summary>
    <Fact>
    Public Sub ClientsAndStaffAreSavedOpenedAndUpdated()
        ' Each test gets its own program folder, which is disposed at the end. No database rows or
        ' config carry over between tests.
        Using folder As New ProgramFolder
            ' Dialogs is shared between tests and filled by the InDialog helper, so it is emptied
            ' before anything can add to it.
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            ' Clients are offered when catch is tracked by client or by room.
            Click(form.ByClientToolStripMenuItem)
            ' The Clients item is only available after By Client is chosen. Click would fail on it
            ' while catch is still tracked by guide.
            Click(form.ClientsToolStripMenuItem)
            With form.ClientControl
                ' A tag alone leaves the first name empty. The first save must fail, show the
                ' required-fields text and turn the first-name box pink.
                .TagNumberTextBox.Text = "17"
                .SaveToolStripButton.PerformClick()
                Assert.Equal("There was an error with some of the required fields", .FailureLabel.Text)
                Assert.Equal(Drawing.Color.Pink, .FirstNameTextBox.BackColor)
                .FirstNameTextBox.Text = "Ann"
                .LastNameTextBox.Text = "Lee"
                .GroupTextBox.Text = "North"
                .SaveToolStripButton.PerformClick()
                ' The failure text is passed as the assertion message, so a rejected save shows
                ' its reason.
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Click(form.StaffToolStripMenuItem)
            With form.StaffControl
                ' The staff control fills in the group itself, so only a first name is typed
                ' before saving.
                Assert.Equal("STAFF", .GroupTextBox.Text)
                .FirstNameTextBox.Text = "Bob"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Dim broker As New ClientBroker
            ' Single proves exactly one client row exists, and that the staff member is kept out
            ' of the client records and read through GetStaffRecords instead.
            Assert.Equal("Ann Lee 17 North", broker.GetRecords().Select(Function(c) String.Join(" ", c.FirstName, c.LastName, c.TagNumber, c.GroupName)).Single())
            Assert.Equal("Bob", broker.GetStaffRecords().Single().FirstName)

            ' After the restart, the checked By Client item shows that the catch-by choice saved
            ' in the first session was read back at start-up.
            form = Restart(form)
            Assert.True(form.ByClientToolStripMenuItem.Checked)
            Click(form.ClientsToolStripMenuItem)
            ' The Open button shows a modal ClientOpenForm; the helper picks the saved client
            ' there and opens it into the control.
            InDialog(Of ClientOpenForm)(form.ClientControl.OpenToolStripButton,
                                        Sub(d)
                                            Choose(d.ClientListView, "Ann")
                                            d.OpenButton.PerformClick()
                                        End Sub)
            With form.ClientControl
                Assert.Equal("Lee 17", .LastNameTextBox.Text & " " & .TagNumberTextBox.Text)
                ' Changing the tag and saving again must update the opened record. The Single at
                ' the next check would throw if a second client were inserted.
                .TagNumberTextBox.Text = "18"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Assert.Equal("18", broker.GetRecords().Single().TagNumber)
            Click(form.StaffToolStripMenuItem)
            InDialog(Of ClientOpenForm)(form.StaffControl.OpenToolStripButton,
                                        Sub(d)
                                            ' The staff open dialog lists one row, the staff
                                            ' member, so clients are not offered there.
                                            Assert.Equal(1, d.ClientListView.Items.Count)
                                            Choose(d.ClientListView, "Bob")
                                            d.OpenButton.PerformClick()
                                        End Sub)
            Assert.Equal("Bob", form.StaffControl.FirstNameTextBox.Text)
            ' Any message that popped up during the test would have been recorded and fail the
            ' Empty check. The folder's error log must also stay empty.
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' A guide is saved after a failed phone check, then reopened after a restart and renamed in
    ''' place.
    ''' </summary>
    <Fact>
    Public Sub GuideIsSavedOpenedAndRenamed()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            Click(form.GuidesToolStripMenuItem)
            With form.GuideControl
                .GuideNameTextBox.Text = "Carl"
                .PhoneTextBox.Text = "250"
                ' A three-digit phone is rejected and its box turns pink; the ten-digit number
                ' typed next is accepted.
                .SaveToolStripButton.PerformClick()
                Assert.Equal(Drawing.Color.Pink, .PhoneTextBox.BackColor)
                .PhoneTextBox.Text = "2505551234"
                .CommentsTextBox.Text = "boat 3"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            ' The phone is stored formatted, with the area code in parentheses and a hyphen before
            ' the last four digits, not as the bare digits typed.
            Assert.Equal("(250) 555-1234", New GuideBroker().GetRecord("Carl").Phone)

            ' The restart makes the opened guide come from the database, not from what is still in
            ' the control.
            form = Restart(form)
            Click(form.GuidesToolStripMenuItem)
            InDialog(Of GuideOpenForm)(form.GuideControl.OpenToolStripButton,
                                       Sub(d)
                                           Choose(d.ListView, "Carl")
                                           d.OpenButton.PerformClick()
                                       End Sub)
            With form.GuideControl
                Assert.Equal("(250) 555-1234 boat 3", .PhoneTextBox.Text & " " & .CommentsTextBox.Text)
                ' Renaming and saving updates the existing row: Single below finds one guide, with
                ' the new name and the old comments.
                .GuideNameTextBox.Text = "Carla"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Assert.Equal("Carla boat 3", New GuideBroker().GetRecords().Select(Function(g) g.GuideName & " " & g.Comments).Single())
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' A guide named Unknown, inserted through the broker with an empty phone and comments before
    ''' start, can have its phone and comments filled in without losing its stored name.
    ''' </summary>
    <Fact>
    Public Sub UnknownGuideKeepsItsNameAndStoresItsPhoneAndComments()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            ' The row is inserted before Start so the open dialog lists it on the first visit.
            Assert.True(New GuideBroker().InsertRecord("Unknown", "", ""))
            Dim form As HomePageForm = Start()
            Click(form.GuidesToolStripMenuItem)
            InDialog(Of GuideOpenForm)(form.GuideControl.OpenToolStripButton,
                                       Sub(d)
                                           Choose(d.ListView, "Unknown")
                                           d.OpenButton.PerformClick()
                                       End Sub)
            With form.GuideControl
                ' The name is typed in lower case. The record stored afterwards still has the
                ' capitalised name, so the save keeps the existing name for this guide.
                .GuideNameTextBox.Text = "unknown"
                .PhoneTextBox.Text = "2505550000"
                .CommentsTextBox.Text = "spare boat"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            ' Single shows the save updated the seeded row, with the phone formatted the same way
            ' as for any other guide.
            Assert.Equal("Unknown (250) 555-0000 spare boat", New GuideBroker().GetRecords().Select(Function(g) g.GuideName & " " & g.Phone & " " & g.Comments).Single())
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' A lodge is saved against the seeded party, shown again after a restart and updated with a
    ''' new contact.
    ''' </summary>
    <Fact>
    Public Sub LodgeIsSavedShownAndUpdated()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            ' Parties come from CREST.
            Seed("INSERT INTO party (code, name) VALUES ('P7', 'Eagle Lodge')")
            ' The party row is written before Start so the party list is filled when the lodge
            ' control loads.
            Dim form As HomePageForm = Start()
            Click(form.LodgeToolStripMenuItem)
            With form.LodgeControl
                .ContactNameTextBox.Text = "Dee"
                ' A contact name alone is not enough. The save fails until a party is chosen and a
                ' phone is given.
                .SaveToolStripButton.PerformClick()
                Assert.Equal("There was an error with some of the required fields", .FailureLabel.Text)
                ' Index 0 must be the seeded party, since the saved lodge is checked for that
                ' party's name and code.
                .PartyComboBox.SelectedIndex = 0
                .PhoneTextBox.Text = "6045550000"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            ' The lodge takes the shipped program, which the species and area lists are read for.
            Assert.Equal("Eagle Lodge P7 Dee RECELOG", New LodgeBroker().GetRecords().Select(Function(l) String.Join(" ", l.LodgeName, l.PartyCode, l.ContactName, l.ProgramCode)).Single())

            ' After the restart, the lodge control must reselect the saved party in its list and
            ' show the phone formatted.
            form = Restart(form)
            Click(form.LodgeToolStripMenuItem)
            With form.LodgeControl
                ' SelectedItem is a Party object, so its Code is compared rather than the combo's
                ' display text.
                Assert.Equal("P7 (604) 555-0000", DirectCast(.PartyComboBox.SelectedItem, Party).Code & " " & .PhoneTextBox.Text)
                .ContactNameTextBox.Text = "Eve"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            ' Saving with a changed contact leaves one lodge row, with the same party and name.
            Assert.Equal("Eagle Lodge P7 Eve", New LodgeBroker().GetRecords().Select(Function(l) String.Join(" ", l.LodgeName, l.PartyCode, l.ContactName)).Single())
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' A location is saved with a stat area and a sub-area, assigned to the tablet, reopened after
    ''' a restart and renamed.
    ''' </summary>
    <Fact>
    Public Sub LocationIsSavedAssignedOpenedAndRenamed()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            ' The areas are the shipped ones.
            Dim form As HomePageForm = Start()
            Click(form.LocationsToolStripMenuItem)
            With form.LocationControl
                ' A stat area with a name but no sub-area fails, and the sub-area combo turns
                ' pink.
                .StatComboBox.SelectedItem = "12"
                .LocationTextBox.Text = "Bay"
                .SaveToolStripButton.PerformClick()
                Assert.Equal(Drawing.Color.Pink, .SubComboBox.BackColor)
                ' The sub-area chosen is one of those under stat area 12; the second save succeeds
                ' with it.
                .SubComboBox.SelectedItem = "12-3"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
                ' The manage dialog moves the new location from the unassigned list to the
                ' assigned one, and the assignment is stored without any further save click.
                InDialog(Of ManageLocationsForm)(.ManageToolStripButton,
                                                 Sub(d)
                                                     Choose(d.UnassignedListView, "Bay")
                                                     d.AssignButton.PerformClick()
                                                 End Sub)
            End With
            ' The assigned records are asked for under the Tablet device, the one a fresh folder
            ' starts with.
            Assert.Equal("Bay", New LocationBroker().GetAssignedRecords("Tablet").Single().LocationName)

            form = Restart(form)
            Click(form.LocationsToolStripMenuItem)
            ' The assigned list shows the location name in its second column, not its first.
            InDialog(Of ManageLocationsForm)(form.LocationControl.ManageToolStripButton,
                                             Sub(d) Assert.Equal("Bay", d.AssignedListView.Items.Cast(Of ListViewItem).Single().SubItems(1).Text))
            ' Opening the location fills both combos again: the sub-area must still match the stat
            ' area read back.
            InDialog(Of LocationOpenForm)(form.LocationControl.OpenToolStripButton,
                                          Sub(d)
                                              Choose(d.ListView, "Bay")
                                              d.OpenButton.PerformClick()
                                          End Sub)
            With form.LocationControl
                Assert.Equal("12 12-3 Bay", String.Join(" ", .StatComboBox.Text, .SubComboBox.Text, .LocationTextBox.Text))
                .LocationTextBox.Text = "Cove"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            ' The renamed location is found under its new name, with the same stat area, so the
            ' save updated the row rather than adding a second one.
            Assert.Equal(12, New LocationBroker().GetRecord("Cove").StatArea)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' A vessel licence is saved after a bad year, then shown after a restart and set inactive.
    ''' </summary>
    <Fact>
    Public Sub LicenceIsSavedShownAndUpdated()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            ' Choosing the recreational halibut item first brings up the Licences item used next.
            Click(form.RecHalibutToolStripMenuItem)
            Click(form.LicencesToolStripMenuItem)
            With form.LicenceControl
                .VesselLodgeMarina0Textbox.Text = "Sea Star"
                .LicenceNumber0Textbox.Text = "123"
                ' A two-digit year fails with the control's own message wording, which differs
                ' from the other controls'. A four-digit year then saves.
                .LicenceYear0Textbox.Text = "99"
                .SaveToolStripButton.PerformClick()
                Assert.Equal("There is an error with the required fields.", .FailureLabel.Text)
                .LicenceYear0Textbox.Text = "2024"
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Dim saved As VesselInfo = New VesselInfoBroker().GetRecords().Single()
            ' The category was never typed: the control fills it in, and it is stored beside the
            ' typed number and year.
            Assert.Equal("Sea Star XRQ 123 2024", String.Join(" ", saved.Name, saved.LicenceCategory, saved.LicenceNumber, saved.LicenceYear))

            form = Restart(form)
            ' The restart shows that the halibut choice is kept, like the device and catch-by
            ' choices.
            Assert.True(form.RecHalibutToolStripMenuItem.Checked)
            Click(form.LicencesToolStripMenuItem)
            With form.LicenceControl
                Assert.Equal("Sea Star 123 2024", String.Join(" ", .VesselLodgeMarina0Textbox.Text, .LicenceNumber0Textbox.Text, .LicenceYear0Textbox.Text))
                ' Unchecking Active and saving turns the same row inactive; Single below proves no
                ' second row was added.
                .Active0Checkbox.Checked = False
                .SaveToolStripButton.PerformClick()
                Assert.True(.SuccessLabel.Visible, .FailureLabel.Text)
            End With
            Assert.False(New VesselInfoBroker().GetRecords().Single().Active)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub
#End Region

#Region "Settings"
    ''' <summary>
    ''' Each handheld settings dialog is filled and saved, then checked again after a restart, both
    ''' in the database and in the reopened dialogs.
    ''' </summary>
    <Fact>
    Public Sub HandheldSettingsAreSavedAndShownAgain()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            ' One species beside the shipped ones, whose names the setup leaves out.
            Seed("INSERT INTO species (species_name, species_code, species_type, synced_with_CREST, programs) VALUES ('Cabezon', 'CAB', 'Groundfish', 1, 'ALL')")
            Dim form As HomePageForm = Start()
            ' The handheld device is chosen first; the General and species setup items used below
            ' belong to that device.
            Click(form.HandheldToolStripMenuItem2)
            InDialog(Of HandheldSettingsForm)(form.GeneralToolStripMenuItem,
                                              Sub(d)
                                                  d.DNA_CheckBox.Checked = True
                                                  d.SaveToolStripButton.PerformClick()
                                              End Sub)
            InDialog(Of SpeciesSetupForm)(form.SpeciesOtherSetupToolStripMenuItem,
                                          Sub(d)
                                              ' Only the seeded species is offered as an other
                                              ' species, so the shipped species are not in this
                                              ' list.
                                              Assert.Equal("Cabezon", d.OtherSpeciesCheckedList1.Items.Cast(Of Species).Single().SpeciesName)
                                              d.OtherSpeciesCheckedList1.SetItemChecked(0, True)
                                              d.SaveToolStripButton.PerformClick()
                                          End Sub)
            InDialog(Of SpeciesWeighSetupForm)(form.SpeciesToWeighSetupToolStripMenuItem,
                                               Sub(d)
                                                   d.Chinook_CheckBox.Checked = True
                                                   d.Yelloweye_CheckBox.Checked = True
                                                   d.SaveToolStripButton.PerformClick()
                                               End Sub)
            InDialog(Of MobileConfigForm)(form.MobileConfigToolStripMenuItem,
                                          Sub(d)
                                              ' Saving with an empty address opens a message box
                                              ' inside PerformClick. The closer timer ticks in
                                              ' that nested modal loop and records the message
                                              ' before PerformClick returns, so it can be checked
                                              ' here.
                                              d.IpAddressTextBox.Text = ""
                                              d.SaveToolStripButton.PerformClick()
                                              Assert.Equal({"There was an error with some of the required fields"}, Dialogs)
                                              ' The message is cleared so the Empty check at the
                                              ' end only sees unexpected messages.
                                              Dialogs.Clear()
                                              d.IpAddressTextBox.Text = "127.0.0.1"
                                              d.PortTextBox.Text = "2222"
                                              d.SaveToolStripButton.PerformClick()
                                          End Sub)
            ' Only the DNA box was checked, so condition tracking stays False in the stored
            ' settings.
            Assert.Equal("True False", String.Join(" ", New HandheldSettingsBroker().GetRecords().Select(Function(h) h.TrackDNA & " " & h.TrackCondition)))
            Assert.Equal("Cabezon CAB", String.Join(" ", New SpeciesOtherBroker().GetRecords().Select(Function(o) o.SpeciesName & " " & o.SpeciesCode)))
            ' The Yelloweye box is stored under the two-word name, and the species come back in
            ' this order.
            Assert.Equal({"Chinook", "Yellow Eye"}, New SetupWeighBroker().GetRecords().Select(Function(w) w.SpeciesName))
            Assert.Equal("2222", New MobileConfigBroker().GetRecord().Port)

            form = Restart(form)
            ' The restart confirms that the handheld device choice survives as well.
            Assert.True(form.HandheldToolStripMenuItem2.Checked)
            InDialog(Of HandheldSettingsForm)(form.GeneralToolStripMenuItem,
                                              Sub(d) Assert.Equal({True, False}, {d.DNA_CheckBox.Checked, d.Condition_CheckBox.Checked}))
            InDialog(Of SpeciesSetupForm)(form.SpeciesOtherSetupToolStripMenuItem,
                                          Sub(d) Assert.Equal(1, d.OtherSpeciesCheckedList1.CheckedItems.Count))
            InDialog(Of SpeciesWeighSetupForm)(form.SpeciesToWeighSetupToolStripMenuItem,
                                               Sub(d) Assert.Equal({True, True, False}, {d.Chinook_CheckBox.Checked, d.Yelloweye_CheckBox.Checked, d.Coho_CheckBox.Checked}))
            InDialog(Of MobileConfigForm)(form.MobileConfigToolStripMenuItem,
                                          Sub(d) Assert.Equal("127.0.0.1:2222", d.IpAddressTextBox.Text & ":" & d.PortTextBox.Text))
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' The mobile config is saved, reset to defaults and saved again without closing the dialog, so
    ''' the dialog must stay usable after a reset.
    ''' </summary>
    <Fact>
    Public Sub MobileConfigIsRestoredAndSavedAgainInOneVisit()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            Click(form.HandheldToolStripMenuItem2)
            InDialog(Of MobileConfigForm)(form.MobileConfigToolStripMenuItem,
                                          Sub(d)
                                              ' The address carries a trailing space. The first
                                              ' save must still store a record, which the defaults
                                              ' button then removes.
                                              d.IpAddressTextBox.Text = "127.0.0.1 "
                                              d.PortTextBox.Text = "2222"
                                              d.SaveToolStripButton.PerformClick()
                                              d.DefaultsToolStripButton.PerformClick()
                                              ' Defaults deletes the stored row: GetRecord returns
                                              ' Nothing until something is saved again.
                                              Assert.Null(New MobileConfigBroker().GetRecord())
                                              d.IpAddressTextBox.Text = "127.0.0.1"
                                              d.PortTextBox.Text = "3333"
                                              ' The Save button must still be enabled after the
                                              ' reset, or the second save would do nothing.
                                              Assert.True(d.SaveToolStripButton.Enabled)
                                              d.SaveToolStripButton.PerformClick()
                                          End Sub)
            Assert.Equal("3333", New MobileConfigBroker().GetRecord().Port)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' Mail, update, support and upload settings are each rejected once, then saved, and shown
    ''' again after a restart.
    ''' </summary>
    <Fact>
    Public Sub MailUpdateSupportAndUploadSettingsAreSavedAndShownAgain()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            InDialog(Of EMailSetupForm)(form.EmailSettingsToolStripMenuItem,
                                        Sub(d)
                                            ' A port with a letter is rejected and a message
                                            ' recorded. The dialog stays open for the corrected
                                            ' values.
                                            d.OutboundPortTextBox.Text = "25x"
                                            d.SaveToolStripButton.PerformClick()
                                            d.SMTPTextBox.Text = "127.0.0.1"
                                            d.OutboundPortTextBox.Text = "2525"
                                            d.HeadOfficeEmailTextBox.Text = "office@example.org"
                                            d.SaveToolStripButton.PerformClick()
                                        End Sub)
            InDialog(Of UpdateSettingsForm)(form.SoftwareUpdateSettingsToolStripMenuItem,
                                            Sub(d)
                                                ' The box is typed into and emptied, so the empty
                                                ' value also goes through the text-change path
                                                ' before the save is rejected.
                                                d.UpdateURLTextBox.Text = "h"
                                                d.UpdateURLTextBox.Text = ""
                                                d.SaveToolStripButton.PerformClick()
                                                d.UpdateURLTextBox.Text = "http://127.0.0.1/update"
                                                d.SaveToolStripButton.PerformClick()
                                                ' A single space is rejected too, after a valid
                                                ' save, and the stored address from the save before
                                                ' stays unchanged.
                                                d.UpdateURLTextBox.Text = " "
                                                d.SaveToolStripButton.PerformClick()
                                            End Sub)
            InDialog(Of SupportAddressForm)(form.SupportSettingsToolStripMenuItem,
                                            Sub(d)
                                                ' An address without a dot after the domain is
                                                ' rejected, while one with a long top-level domain
                                                ' is accepted and stored at once.
                                                d.EmailAddressTextBox.Text = "help@example"
                                                d.SaveToolStripButton.PerformClick()
                                                d.EmailAddressTextBox.Text = "help@example.travel"
                                                d.SaveToolStripButton.PerformClick()
                                                Assert.Equal("help@example.travel", New SupportAddressBroker().GetRecord().EmailAddress)
                                                d.EmailAddressTextBox.Text = "help@example.org"
                                                ' The two phone lines are stored as one value joined
                                                ' by a semicolon, and come back as two lines in the
                                                ' box after the restart.
                                                d.PhoneNumberRichTextBox.Text = "250-555-0101" & vbLf & "250-555-0102"
                                                d.SaveToolStripButton.PerformClick()
                                            End Sub)
            InDialog(Of UpdateURLForm)(form.ManageUploadsLocationToolStripMenuItem,
                                       Sub(d)
                                           ' A blank upload address fails before the full address,
                                           ' user name and password are saved together.
                                           d.UploadURLTextBox.Text = " "
                                           d.SaveToolStripButton.PerformClick()
                                           d.UploadURLTextBox.Text = "ftp://127.0.0.1/up"
                                           d.UsernameTextBox.Text = "loader"
                                           d.PasswordTextBox.Text = "secret"
                                           d.SaveToolStripButton.PerformClick()
                                       End Sub)
            ' There is one message for each rejected save, in the order the dialogs were visited.
            ' Only the support dialog uses the "some of the" wording.
            Assert.Equal({"There was an error with the required fields", "There was an error with the required fields", "There was an error with the required fields", "There was an error with some of the required fields", "There was an error with the required fields"}, Dialogs)
            Dim config As Config = New ConfigBroker().GetRecord()
            ' Mail and upload settings share the config row, and saving them keeps the device
            ' choice already stored there.
            Assert.Equal("127.0.0.1 2525 office@example.org ftp://127.0.0.1/up loader secret Tablet", String.Join(" ", config.SMTP, config.OutboundPort, config.HeadOfficeEmail, config.UploadURL, config.UploadUsername, config.UploadPassword, config.SelectedDevice))
            Assert.Equal("http://127.0.0.1/update", New SoftwareUpdateBroker().GetRecord().UpdateURL)
            Assert.Equal("help@example.org 250-555-0101;250-555-0102", New SupportAddressBroker().GetRecord().EmailAddress & " " & New SupportAddressBroker().GetRecord().PhoneNumber)

            ' The expected messages are cleared before the restart, so the final Empty check
            ' covers only the second session.
            Dialogs.Clear()
            form = Restart(form)
            InDialog(Of EMailSetupForm)(form.EmailSettingsToolStripMenuItem,
                                        Sub(d) Assert.Equal("127.0.0.1:2525", d.SMTPTextBox.Text & ":" & d.OutboundPortTextBox.Text))
            InDialog(Of UpdateSettingsForm)(form.SoftwareUpdateSettingsToolStripMenuItem,
                                            Sub(d) Assert.Equal("http://127.0.0.1/update", d.UpdateURLTextBox.Text))
            InDialog(Of SupportAddressForm)(form.SupportSettingsToolStripMenuItem,
                                            Sub(d) Assert.Equal({"250-555-0101", "250-555-0102"}, d.PhoneNumberRichTextBox.Lines))
            InDialog(Of UpdateURLForm)(form.ManageUploadsLocationToolStripMenuItem,
                                       Sub(d) Assert.Equal("ftp://127.0.0.1/up loader secret", String.Join(" ", d.UploadURLTextBox.Text, d.UsernameTextBox.Text, d.PasswordTextBox.Text)))
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' Species are moved onto the tablet in the weight setup dialog and given a measuring unit, and
    ''' both choices survive a restart.
    ''' </summary>
    <Fact>
    Public Sub SpeciesWeightSetupAssignsSpeciesAndUnits()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            ' Two of the shipped species are taken off the tablet first.
            Seed("UPDATE tablet_setup_species_weight SET used = 0 WHERE species_name IN ('Halibut', 'Lingcod')")
            Dim form As HomePageForm = Start()
            InDialog(Of ManageSpeciesForm)(form.SpeciesWeightPieceSetupToolStripMenuItem,
                                           Sub(d)
                                               Choose(d.UnassignedListView, "Halibut")
                                               d.AssignButton.PerformClick()
                                               Dim grid As DataGridView = d.AssignedDataGridView
                                               ' The assigned species is appended as the last grid
                                               ' row. Column 1 holds its unit, which is edited
                                               ' through the combo the grid shows while editing.
                                               grid.CurrentCell = grid.Rows(grid.RowCount - 1).Cells(1)
                                               grid.BeginEdit(False)
                                               ' No save is clicked here: the unit picked in the
                                               ' editing combo is stored by the dialog itself, and
                                               ' the helper then cancels the dialog.
                                               DirectCast(grid.EditingControl, ComboBox).SelectedItem = "Inches"
                                           End Sub)
            ' GetDisplayRecords must return the unit chosen in the grid for the newly assigned
            ' species.
            Dim saved As SetupTabletWeigh = New SetupTabletWeighBroker().GetDisplayRecords().Single(Function(w) w.SpeciesName = "Halibut")
            Assert.Equal("Halibut Inches", saved.SpeciesName & " " & saved.WeighType)

            form = Restart(form)
            InDialog(Of ManageSpeciesForm)(form.SpeciesWeightPieceSetupToolStripMenuItem,
                                           Sub(d)
                                               ' Only the species left out stays unassigned after
                                               ' the restart, and the assigned one keeps its unit
                                               ' in the grid.
                                               Assert.Equal("Lingcod", d.UnassignedListView.Items.Cast(Of ListViewItem).Single().Text)
                                               Assert.Equal("Inches", d.AssignedDataGridView.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "Halibut").Cells(1).Value)
                                           End Sub)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' Unassigning a grid row with both of its cells selected moves that species to the unassigned
    ''' list once, not once per selected cell.
    ''' </summary>
    <Fact>
    Public Sub SpeciesWeightSetupUnassignsARowWhoseCellsAreBothSelected()
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            InDialog(Of ManageSpeciesForm)(form.SpeciesWeightPieceSetupToolStripMenuItem,
                                           Sub(d)
                                               ' On a fresh folder every shipped weight species is
                                               ' assigned, so the row is found by its name in
                                               ' column 0.
                                               Dim row As DataGridViewRow = d.AssignedDataGridView.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "Coho")
                                               d.AssignedDataGridView.ClearSelection()
                                               row.Cells(0).Selected = True
                                               row.Cells(1).Selected = True
                                               d.UnassignButton.PerformClick()
                                               ' Single shows exactly one unassigned species, so
                                               ' the two selected cells did not unassign it twice.
                                               Assert.Equal("Coho", d.UnassignedListView.Items.Cast(Of ListViewItem).Single().Text)
                                           End Sub)
            ' The database agrees with the dialog: one unassigned species, the one whose row was
            ' selected.
            Assert.Equal("Coho", New SetupTabletWeighBroker().GetUnassignedRecords().Single().SpeciesName)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>The device and catch-by choices are written to the config row and read at the next start.</summary>
    <Theory>
    <InlineData("Handheld")>
    <InlineData("Quota Halibut")>
    <InlineData("Paper Logbook")>
    <InlineData("Mammal")>
    <InlineData("By Client")>
    <InlineData("By Lodge")>
    <InlineData("By Room")>
    Public Sub DeviceAndCatchByChoiceIsKeptForTheNextStart(ByVal choice As String)
        ' The same start, click, restart and check steps are run for each device and catch-by
        ' choice in the inline data.
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim form As HomePageForm = Start()
            ' The item is looked up by its text across both the device and catch-by drop-downs. It
            ' is a function so the same lookup can be run again on the window built by Restart.
            Dim item As Func(Of HomePageForm, ToolStripMenuItem) = Function(f) f.DeviceTypeToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Concat(f.TrackCatchToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)).OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = choice)
            ' A fresh folder starts on the tablet device, tracking catch by guide, so every choice
            ' in the data changes something.
            Assert.True(form.TabletToolStripMenuItem2.Checked AndAlso form.ByGuideToolStripMenuItem.Checked)
            Click(item(form))
            Dim config As Config = New ConfigBroker().GetRecord()
            ' For a catch-by choice the one True flag is mapped back to its label. For example, By
            ' Lodge stores the flags False, True, False; index 1 picks By Lodge. Any other choice
            ' must equal the stored device name.
            Assert.Equal(choice, If(choice.StartsWith("By "), {"By Client", "By Lodge", "By Room"}(Array.IndexOf({config.TrackByClient, config.TrackByLodge, config.TrackByRoom}, True)), config.SelectedDevice))

            form = Restart(form)
            Assert.True(item(form).Checked)
            ' Exactly one device stays checked after the restart; the cast assumes that drop-down
            ' holds only menu items.
            Assert.Equal(1, form.DeviceTypeToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Count(Function(i) i.Checked))
            ' The Clients item is offered only when catch is tracked by client or by room, and
            ' never for the other choices.
            Assert.Equal(choice = "By Client" OrElse choice = "By Room", form.ClientsToolStripMenuItem.Available)
            form.Close()
            Assert.Empty(Dialogs)
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' Import Clients: the dates come from ClientImportForm opened by the menu item; the file
    ''' dialog that follows cannot be clicked, so the ExcelManager method the handler calls for that
    ''' item is called with the sheet's path.
    ''' </summary>
    <Theory>
    <InlineData("Standard Client List", "Clients\nFirst\tLast\tRoom\tLicence\tTrip\tGroup\nAnn\tLee\t7\tL1\tSpring\tNorth")>
    <InlineData("Pelnelio Fishing Lodge", "LICENCES\n\n\t\tSpring\n\n\n\n7\tLee, Ann\t\tNorth\t\t\t\t\tL1")>
    <InlineData("SelvoNor ", "Address Book\nGroup\tTag\n\nSpring\t7\tAnn\tLee\t\tNorth\t\t\tL1")>
    Public Sub ClientListIsImported(ByVal menu As String, ByVal sheet As String)
        ' Each listed import format is fed a tab-separated sheet written into the folder. The
        ' sheet must produce the same single client with the dates chosen in the import dialog.
        Using folder As New ProgramFolder
            Dialogs.Clear()
            Dim path As String = IO.Path.Combine(folder.Path, "clients.xls")
            ' The inline data holds backslash-n and backslash-t as plain text, since Visual Basic
            ' strings have no escapes. They are turned into real line feeds and tabs here, and the
            ' content gets a leading form-feed character.
            File.WriteAllText(path, ControlChars.FormFeed & sheet.Replace("\n", vbLf).Replace("\t", vbTab))
            Dim form As HomePageForm = Start()
            Click(form.ByClientToolStripMenuItem)
            ' The menu text must match exactly, trailing space included, or Single throws.
            Dim item As ToolStripMenuItem = form.ImportClientsToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = menu)
            InDialog(Of ClientImportForm)(item,
                                          Sub(d)
                                              ' An end date before the start date is refused with
                                              ' a message. The later end date is then accepted and
                                              ' the dialog closes itself.
                                              d.StartDateTimePicker.Value = #6/2/2024#
                                              d.EndDateTimePicker.Value = #6/1/2024#
                                              d.OKButton.PerformClick()
                                              Assert.Equal({"The end date cannot be before the start date."}, Dialogs)
                                              d.EndDateTimePicker.Value = #6/5/2024#
                                              d.OKButton.PerformClick()
                                          End Sub)
            Dim manager As New ExcelManager
            ' The importer matching the menu text is called directly with the sheet's path and
            ' must return the text True.
            Assert.Equal("True", If(menu = "Standard Client List", manager.ImportClients(path, False), If(menu = "SelvoNor ", manager.ImportWestCoastClients(path), manager.ImportPelnelioClients(path))))
            Dim client As Client = New ClientBroker().GetRecords().Single()
            ' The start and end chosen in the dialog end up on the imported client, although the
            ' import is called after the dialog has closed.
            Assert.Equal("Ann Lee 7 L1 2024-06-02 2024-06-05", String.Join(" ", client.FirstName, client.LastName, client.TagNumber, client.LicenseNumber, client.StartDate.ToString("yyyy-MM-dd"), client.EndDate.ToString("yyyy-MM-dd")))

            form = Restart(form)
            Click(form.ClientsToolStripMenuItem)
            InDialog(Of ClientOpenForm)(form.ClientControl.OpenToolStripButton,
                                        Sub(d)
                                            Choose(d.ClientListView, "Ann")
                                            d.OpenButton.PerformClick()
                                        End Sub)
            Assert.Equal("L1", form.ClientControl.LicenseTextBox.Text)
            form.Close()
            ' Dialogs was not cleared after the date message. It also holds one other modal
            ' window, reading Open, that the helper closed, so both are expected instead of an
            ' empty list.
            Assert.Equal({"The end date cannot be before the start date.", "Open"}, Dialogs)
        End Using
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' The client control is checked on its own through IsValid: clients need a first name and a
    ''' tag, staff need no tag, and tags longer than eight characters are refused.
    ''' </summary>
    <Theory>
    <InlineData("Client", "Ann", "", False)>
    <InlineData("Client", " ", "7", False)>
    <InlineData("Client", "Ann", "12345678", True)>
    <InlineData("Staff", "Bob", "", True)>
    <InlineData("Staff", "Bob", "123456789", False)>
    Public Sub ClientNeedsAFirstNameAndATagOfAtMostEightCharacters(ByVal formType As String, ByVal firstName As String, ByVal tag As String, ByVal valid As Boolean)
        ' The control is built directly for the given form type, with no main window, so only its
        ' validation is exercised.
        Using control As New ClientControl(formType)
            control.FirstNameTextBox.Text = firstName
            control.TagNumberTextBox.Text = tag
            Assert.Equal(valid, control.IsValid())
        End Using
    End Sub

    ''' <summary>The default prefix alone counts as no licence; a licence needs a number, a category of at most 8 and a four-digit year or none.</summary>
    <Theory>
    <InlineData("Sea Star", "XRQ", "", "", True)>
    <InlineData("Sea Star", "XRQ", "12", "", True)>
    <InlineData("Sea Star", "XRQ", "", "2024", False)>
    <InlineData("Sea Star", "XRQ", "12", "10000", False)>
    <InlineData("Sea Star", "XRQXRQXRQ", "12", "", False)>
    <InlineData("", "XRQ", "12", "", False)>
    Public Sub LicenceRowRules(ByVal holder As String, ByVal category As String, ByVal number As String, ByVal year As String, ByVal saved As Boolean)
        ' The licence control is placed on a plain host form that is shown before it is filled. A
        ' save either stores one vessel row or none, as the count check below shows.
        Using folder As New ProgramFolder, host As New Form, control As New LicenceControl
            host.Controls.Add(control)
            host.Show()
            control.VesselLodgeMarina0Textbox.Text = holder
            control.LicenceCategory0Textbox.Text = category
            control.LicenceNumber0Textbox.Text = number
            control.LicenceYear0Textbox.Text = year
            control.SaveToolStripButton.PerformClick()
            Assert.Equal(saved, control.SuccessLabel.Visible)
            ' The row count matches the success label, so a rejected save writes nothing to the
            ' database.
            Assert.Equal(If(saved, 1, 0), New VesselInfoBroker().GetRecordCount())
        End Using
    End Sub

    ''' <summary>The SMTP server is needed unless mail goes through Outlook or Thunderbird; the port is digits or empty.</summary>
    <Theory>
    <InlineData("", False, "", False)>
    <InlineData("", True, "", True)>
    <InlineData("127.0.0.1", False, "-1", False)>
    Public Sub EmailSettingsRules(ByVal smtp As String, ByVal useOutlook As Boolean, ByVal port As String, ByVal saved As Boolean)
        ' The settings form is built directly and opened modally through the open action, with no
        ' main window involved.
        Using folder As New ProgramFolder, form As New EMailSetupForm("Email Settings")
            Dialogs.Clear()
            InDialog(Of EMailSetupForm)(Sub() form.ShowDialog(),
                                        Sub(d)
                                            d.SMTPTextBox.Text = smtp
                                            d.UseOutlookCheckBox.Checked = useOutlook
                                            d.OutboundPortTextBox.Text = port
                                            d.SaveToolStripButton.PerformClick()
                                        End Sub)
            ' A save counts as accepted only when no message was recorded, and exactly one config
            ' row must exist only then.
            Assert.Equal(saved, Dialogs.Count = 0)
            Assert.Equal(If(saved, 1, 0), New ConfigBroker().GetRecordCount())
        End Using
    End Sub
#End Region

End Class
