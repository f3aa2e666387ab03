Imports ThinkGeo.MapSuite.Core

''' <summary>
''' The map jobs: Maps, Zoom In/Out, Save Zoom Extents and the map filter, run from the
''' main window (the program's default HomePageForm, which MapManager drives) on trips whose fish
''' and mammals were inserted through TripBroker, FishBroker and MammalBroker.
''' </summary>
Public Class MapJobsTests
    ''' <summary>
    ''' Expected tooltip of the first trip's two fish, which share one position: one line per catch,
    ''' a blank line, then 49.5 as 49° 30' 0" N and -124.5 as 124° 30' 0" W; this whole text is the
    ''' feature's Id.
    ''' </summary>
    Const Chinook As String = "Chinook Kept (12 lbs)" & vbCrLf & "Coho Kept (4 lbs)" & vbCrLf & vbCrLf & "49° 30' 0"" N" & vbCrLf & "124° 30' 0"" W" & vbCrLf

    <Fact>
    Public Sub MapsShowsOneFeaturePerPositionAndReopensWithoutError()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            Dim layer As InMemoryFeatureLayer = form.WinformsMap1.FindFeatureLayer("PointLayer")
            ' The three positions of OpenMap's data: 48.75 gives 48° 45', 49.5 gives 49° 30' and
            ' the mammal's 50.25 gives 50° 15'; the two fish at 49.5 share one feature, so four
            ' sightings make three features.
            Const All As String = "48° 45' 0"" N;49° 30' 0"" N;50° 15' 0"" N"
            Assert.Equal(All, Latitudes(form))
            Assert.Contains(Chinook, layer.InternalFeatures.Select(Function(f) f.Id))
            ' Compared exactly in Extent's order, upper-left X and Y then lower-right X and Y, so
            ' any change in how the map's bounds are derived from the features shows here.
            Assert.Equal({-128.592317516315, 51.0423680938527, -122.425531498461, 48.2239541716306}, Extent(form))
            ' Clicking Maps again on an open map must rebuild the same three features rather than
            ' add to them.
            Click(form.MapsToolStripButton)
            Assert.Equal(All, Latitudes(form))
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub MapTooltipCarriesSecondsThatRoundToSixtyIntoTheMinuteAndDegree()
        Using folder As New ProgramFolder
            ' 48.99999 leaves 0.99999 degree, which is 59.9994 minutes; its 0.9994 minute is
            ' 59.964 seconds. Rounded to 60 seconds, that must carry into 60 minutes and then into
            ' 49 degrees, so the tooltip ends 49° 0' 0" N, and -123.99999 likewise ends 124° 0' 0"
            ' W.
            AddTrip("2024-05-03 08:00:00", {"fish_id=1&latitude=48.99999&longitude=-123.99999&species_name=Coho&weight=3&time=2024-05-03 09:00:00"}, Nothing)
            ' False adds no other trips, so Single finds the one feature of the fish above.
            Dim form As HomePageForm = OpenMap(False)
            Dim layer As InMemoryFeatureLayer = form.WinformsMap1.FindFeatureLayer("PointLayer")
            Assert.EndsWith(vbCrLf & "49° 0' 0"" N" & vbCrLf & "124° 0' 0"" W" & vbCrLf, layer.InternalFeatures.Single().Id)
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Theory>
    <InlineData(True, 0.8)>
    <InlineData(False, 1.2)>
    Public Sub ZoomScalesTheExtentAroundItsCentre(zoomIn As Boolean, factor As Double)
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            Dim before As Double() = Extent(form)
            Click(If(zoomIn, form.ZoomInToolStripButton, form.ZoomOutToolStripButton))
            Dim after As Double() = Extent(form)
            form.Close()
            For i As Integer = 0 To 3
                ' i Mod 2 picks the X values for even i and the Y values for odd i, so centre is
                ' the middle of that axis; for X, (-128.5923 + -122.4255) / 2 = -125.5089.
                Dim centre As Double = (before(i Mod 2) + before(i Mod 2 + 2)) / 2
                ' Each edge moves toward the centre (zoom in, 0.8) or away from it (zoom out,
                ' 1.2); the left edge becomes -125.5089 + (-3.0834 × 0.8) = -127.9756. Nine
                ' decimals allow for floating-point error.
                Assert.Equal(centre + (before(i) - centre) * factor, after(i), 9)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SavedZoomExtentsAreKeptInOneRecordAndRestoredAtTheNextOpening()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            ' Two saves with a zoom between them must leave one record, holding the second extent.
            Click(form.ZoomInToolStripButton)
            Click(form.ZoomExtentsToolStripButton)
            Click(form.ZoomInToolStripButton)
            Click(form.ZoomExtentsToolStripButton)
            Dim record As Map = New MapBroker().GetRecord
            Dim saved As Double() = {CDbl(record.MinX), CDbl(record.MaxY), CDbl(record.MaxX), CDbl(record.MinY)}
            Assert.Equal(1, New MapBroker().GetRecordCount)
            ' The record keeps its coordinates as text, so the current extent is compared through
            ' CStr.
            Assert.Equal(Extent(form).Select(Function(v) CStr(v)), {record.MinX, record.MaxY, record.MaxX, record.MinY})
            Assert.Equal("The zoom extents were saved successfully", form.MapSuccessLabel.Text)
            ' After zooming out, clicking Maps must bring back the saved extent instead of the
            ' default one.
            Click(form.ZoomOutToolStripButton)
            Click(form.MapsToolStripButton)
            Assert.Equal(saved, Extent(form))
            form.Close()
            ' A new main window opened without adding trips must start at the saved extent too.
            Assert.Equal(saved, Extent(OpenMap(False)))
            ' OpenMap leaves the default instance open; it is closed here so that no window
            ' carries over.
            Global.ZallaTra.My.MyProject.Forms.HomePageForm.Close()
        End Using
    End Sub

    <Theory>
    <InlineData("Weight", ">", "10", "49° 30' 0"" N;50° 15' 0"" N")>
    <InlineData("Date", "=", "2024-05-02", "48° 45' 0"" N;50° 15' 0"" N")>
    <InlineData("Hide Fish", Nothing, Nothing, "50° 15' 0"" N")>
    Public Sub MapFilterLeavesTheMatchingFeatures(field As String, op As String, value As String, expected As String)
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            InFilterDialog(form, Sub(f)
                                     AddRow(f, field, op, value)
                                     f.RefreshAllToolStripButton.PerformClick()
                                 End Sub)
            ' Weight > 10 keeps only the 12 lb Chinook at 49.5, and the mammal at 50.25 stays.
            ' Date keeps the second trip's Coho at 48.75 and the mammal. Hide Fish keeps only the
            ' mammal.
            Assert.Equal(expected, Latitudes(form))
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub MapFilterIsKeptWhenReopenedAndAppliedFromTheMapToolbar()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            InFilterDialog(form, Sub(f) AddRow(f, "Weight", ">", "10"))
            ' The row was added, but the dialog's Refresh All was not pressed, so the map still
            ' shows all three features.
            Assert.Equal(3, Latitudes(form).Split(";"c).Length)
            InFilterDialog(form, Sub(f) AddRow(f, "Hide Mammal", Nothing, Nothing))
            ' The toolbar's refresh applies both kept rows: Weight > 10 drops the Coho at 48.75
            ' and Hide Mammal drops 50.25, which leaves 49.5.
            Click(form.RefreshAllMapToolStripButton)
            Assert.Equal("49° 30' 0"" N", Latitudes(form))
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    <Fact>
    Public Sub MapFilterTakesAHideRowWithoutAConditionAndADateAfterAHideEntry()
        Using folder As New ProgramFolder
            Dim form As HomePageForm = OpenMap()
            InFilterDialog(form, Sub(f) AddRow(f, "Weight", ">", "10"))
            Dim dateUsable As Boolean = False
            ' Reopened with that row: a date field picked after a Hide entry, then Hide Mammal added with no condition chosen.
            InFilterDialog(form, Sub(f)
                                     Pick(f, "Hide Fish")
                                     Pick(f, "Date")
                                     ' Read while the dialog is still open, because the picker can
                                     ' no longer be checked once the dialog has closed.
                                     dateUsable = f.ValueDateTimePicker.Visible AndAlso f.ValueDateTimePicker.Enabled
                                     ' A Nothing condition leaves ConditionComboBox untouched,
                                     ' even when it is enabled.
                                     AddRow(f, "Hide Mammal", Nothing, Nothing, Nothing)
                                     f.RefreshAllToolStripButton.PerformClick()
                                 End Sub)
            Assert.True(dateUsable)
            ' Pick only selects a field without adding a row, so just Weight > 10 and Hide Mammal
            ' apply.
            Assert.Equal("49° 30' 0"" N", Latitudes(form))
            form.Close()
            Assert.Equal("", folder.LoggedErrors())
        End Using
    End Sub

    ''' <summary>
    ''' Two trips: one with two fish at one position and a mammal at another, one with a fish at a
    ''' third position. Then the main window is started and, when asked, Maps is clicked.
    ''' </summary>
    Private Function OpenMap(Optional addTrips As Boolean = True) As HomePageForm
        If addTrips Then
            AddTrip("2024-05-01 08:00:00", {"fish_id=1&latitude=49.5&longitude=-124.5&species_name=Chinook&weight=12&time=2024-05-01 09:00:00", "fish_id=2&latitude=49.5&longitude=-124.5&species_name=Coho&weight=4&time=2024-05-01 09:30:00"}, "latitude=50.25&longitude=-125.2&species_name=Orca Whale&num_seen=3&time=2024-05-01 10:00:00&alive=True")
            AddTrip("2024-05-02 08:00:00", {"fish_id=1&latitude=48.75&longitude=-123.4&species_name=Coho&weight=3&time=2024-05-02 09:00:00"}, Nothing)
        End If
        ' MapFilterBy is shared; clearing it keeps an earlier test's filter off this map.
        MapFilterBy = Nothing
        ' Closing a shown form disposes it, so the My.Forms default instance read below is a new
        ' form. ToList copies OpenForms, which shrinks as the forms close.
        For Each open As Form In Application.OpenForms.OfType(Of HomePageForm).ToList()
            open.Close()
        Next
        ' Dialogs gathers dialog texts across a test; it is cleared so that only this test's
        ' dialogs count.
        Dialogs.Clear()
        Dim form As HomePageForm = Global.ZallaTra.My.MyProject.Forms.HomePageForm
        Assert.True(ShowAndStart(form))
        Click(form.MapsToolStripButton)
        Assert.True(form.MapPanel.Visible)
        Return form
    End Function

    Private Sub AddTrip(start As String, fish As String(), mammal As String)
        ' The lodge, device and start time are repeated on every row, and they link the fish and
        ' mammal rows to their trip.
        Dim key As String = "&lodge_name=Lodge&device=Tablet&trip_start_time=" & start
        Dim broker As New RelationalBroker
        ' Splitting at "&" turns each "name=value" pair into one element, so no value may itself
        ' contain "&".
        broker.ExecuteStatement(New TripBroker().GetInsertCommand(("TYPE=TRIP" & key & "&guide_name=Guide").Split("&"c)))
        For Each f In fish
            broker.ExecuteStatement(New FishBroker().GetInsertCommand(("TYPE=FISH" & key & "&released=False&fish_type=SALMON&" & f).Split("&"c), MapManager.OpenNewCreelLayer))
        Next
        If mammal IsNot Nothing Then broker.ExecuteStatement(New MammalBroker().GetInsertCommand(("TYPE=MAMMAL" & key & "&" & mammal).Split("&"c)))
    End Sub

    Private Sub Click(button As ToolStripButton)
        ' PerformClick does not return while a modal dialog it opened is up, so the click runs
        ' inside RunUntil, which must give True.
        Assert.True(RunUntil(Function()
                                 button.PerformClick()
                                 Return True
                             End Function))
    End Sub

    ''' <summary>Clicks Manage Map Filter and fills the dialog it opens; a dialog left open is then closed.</summary>
    Private Sub InFilterDialog(form As HomePageForm, fill As Action(Of RecFilterForm))
        ' A Windows Forms timer ticks on the UI thread, and the modal filter dialog's message loop
        ' keeps it ticking while Click waits.
        Dim driver As New Timer With {.Interval = 20}
        AddHandler driver.Tick, Sub()
                                    Dim f As RecFilterForm = Application.OpenForms.OfType(Of RecFilterForm).FirstOrDefault()
                                    ' Ticks before the dialog is shown do nothing, and polling
                                    ' goes on every 20 ms.
                                    If f Is Nothing OrElse Not f.Visible Then Return
                                    ' The timer is stopped before fill, so fill runs only once,
                                    ' even when it takes longer than one interval.
                                    driver.Stop()
                                    fill(f)
                                End Sub
        driver.Start()
        Click(form.MapFilterToolStripButton)
        ' Disposed after the click returns, so a timer that never found a dialog cannot fire
        ' during a later test.
        driver.Dispose()
    End Sub

    Private Sub AddRow(f As RecFilterForm, field As String, op As String, value As String, Optional condition As String = "AND")
        Pick(f, field)
        If f.ConditionComboBox.Enabled AndAlso condition IsNot Nothing Then f.ConditionComboBox.SelectedItem = condition
        If op IsNot Nothing Then f.OperatorComboBox.SelectedItem = op
        ' In this single-line If, Else If sets the text box only for a field other than Date that
        ' has a value; a date goes through the picker.
        If field = "Date" Then f.ValueDateTimePicker.Value = CDate(value) Else If value IsNot Nothing Then f.ValueTextBox.Text = value
        f.AddToolStripButton.PerformClick()
    End Sub

    Private Sub Pick(f As RecFilterForm, field As String)
        ' The items are VariableStructure objects, so the matching item itself is selected, found
        ' by its GetText; First throws when no field has that text.
        f.FilterComboBox.SelectedItem = f.FilterComboBox.Items.Cast(Of VariableStructure).First(Function(v) v.GetText = field)
    End Sub

    Private Function Extent(form As HomePageForm) As Double()
        Dim e As RectangleShape = form.WinformsMap1.CurrentExtent
        ' The order is minimum X, maximum Y, maximum X, minimum Y.
        Return {e.UpperLeftPoint.X, e.UpperLeftPoint.Y, e.LowerRightPoint.X, e.LowerRightPoint.Y}
    End Function

    ''' <summary>The latitude line of each feature's tooltip, sorted.</summary>
    Private Function Latitudes(form As HomePageForm) As String
        Dim layer As InMemoryFeatureLayer = form.WinformsMap1.FindFeatureLayer("PointLayer")
        ' The latitude is the first tooltip line ending in " N"; sorting makes the result
        ' independent of feature order, for example "48° 45' 0" N;49° 30' 0" N;50° 15' 0" N".
        Return String.Join(";", layer.InternalFeatures.Select(Function(f) f.Id.Split({vbCrLf}, StringSplitOptions.None).First(Function(l) l.EndsWith(" N"))).OrderBy(Function(l) l))
    End Function
End Class
