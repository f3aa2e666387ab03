''' <summary>
''' Builds the CSS, jQuery Mobile markup and JavaScript for a page where the user ticks which
''' locations to keep for one numbered range of stat areas. The constructor's range number picks a
''' "start-end" entry from the stat-area list. It is also appended to every element id and script
''' function name, so pages for different ranges can sit in one document without clashing.
''' GetJQueryMobilePage reads locations on the server side and writes one checkbox per location in
''' range, grouped into collapsible sections by stat area. The generated script ticks stored
''' locations on load. On Save it sends checked and unchecked lists to the client-side
''' LocationBroker, then goes back one history step.
''' </summary>
Public Class LocationSelect
    Implements MobileFormInterface

#Region "Variables"

    ''' <summary>
    ''' Serves both as the index into m_StatAreas and as the suffix on every generated id and
    ''' function name; for range 2 the form selector is #LocationSelectForm2.
    ''' </summary>
    Dim m_RangeNumber As Integer
    ''' <summary>
    ''' Each entry must read "start-end" with integer bounds, because GetJQueryMobilePage splits it
    ''' on the hyphen and converts both parts; the list must hold an entry at index m_RangeNumber.
    ''' </summary>
    Dim m_StatAreas As List(Of String)

#End Region

#Region "Constructors"

    Public Sub New(RangeNumber As Integer, StatAreas As List(Of String))
        m_RangeNumber = RangeNumber
        m_StatAreas = StatAreas
    End Sub

#End Region

#Region "Members"

    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            ' These selectors carry the same range suffix as the ids written by
            ' GetJQueryMobilePage; left 50% with margin-left -120px centres the 240px-wide form.
            .AppendLine("#LocationSelectForm" & m_RangeNumber & " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#LocSel_SelectLabel" & m_RangeNumber & " {")
            .AppendLine("   width: 240px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")

            .AppendLine("#LocSel_SpeciesGrid" & m_RangeNumber & " {")
            .AppendLine("   height: 200px;")
            .AppendLine("   width: 240px;")
            ' A fixed 200px height with vertical scrolling keeps a long location list inside the
            ' 320px form.
            .AppendLine("   overflow-y: scroll;")
            .AppendLine("   overflow-x: hidden;")
            .AppendLine("}")

            .AppendLine("#LocSel_SpeciesGroup" & m_RangeNumber & "{")
            .AppendLine("   width: 240px;")
            .AppendLine("}")

            .AppendLine("#LocSel_LocationsLV" & m_RangeNumber & "{")
            .AppendLine("   top: 50px;")
            .AppendLine("}")

            ' Both buttons span the full 240px width, are 38px high and are given a zero point.
            .AppendLine(GUIBuilder.GetButtonCSS("LocSel_SaveButton" & m_RangeNumber, Color.Green, Color.White, New Point, New Size(240, 38)))
            .AppendLine(GUIBuilder.GetButtonCSS("LocSel_CancelButton" & m_RangeNumber, Color.White, Color.Black, New Point, New Size(240, 38)))
        End With

        Return sb.ToString
    End Function

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML

    End Function

    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("<div id=""LocSel_SelectLabel" & m_RangeNumber & """>Select Locations</div>")
            .AppendLine("<div style=""height: 20px;"">&nbsp;</div>")

            Dim locs As New LocationBroker
            Dim locationList As List(Of Location) = locs.GetRecords

            .AppendLine("   <div id=""LocSel_SpeciesGroup" & m_RangeNumber & """ data-role=""collapsible-set"">")
            Dim CurrentStatArea As String = ""
            ' For an entry "10 - 20" the split gives "10 " and " 20", which trim to 10 and 20, so
            ' locations with StatArea 10 through 20 inclusive are listed; an entry without a
            ' hyphen or with a non-numeric part throws here.
            Dim startStatArea As Integer = CInt(m_StatAreas(m_RangeNumber).Split("-"c)(0).Trim)
            Dim endStatArea As Integer = CInt(m_StatAreas(m_RangeNumber).Split("-"c)(1).Trim)

            ' -1 means no location has matched yet. After the first match this counts matches from
            ' 0, so checkbox ids run without gaps. For range 2 they are LocSel_Location2_0,
            ' LocSel_Location2_1 and so on, which the script's id walk depends on.
            Dim index As Integer = -1
            For i = 0 To locationList.Count - 1
                If locationList(i).StatArea >= startStatArea AndAlso locationList(i).StatArea <= endStatArea Then
                    If index = -1 Then index = 0
                    ' A new collapsible section opens whenever the stat area differs from that of
                    ' the previous matched location, so only consecutive locations share a section
                    ' and the order returned by GetRecords decides the grouping; the previous
                    ' section is closed first unless this is the first one.
                    If CurrentStatArea <> locationList(i).StatArea.ToString Then

                        If CurrentStatArea <> "" Then
                            .AppendLine("   </div>")
                        End If
                        .AppendLine("<div data-role=""collapsible"" data-collapsed=""true""><h3>" & locationList(i).StatArea & "</h3>")
                    End If
                    ' The LocationName, StatArea and SubArea attributes carry the record into the
                    ' page; the script's GetLocations reads all three back, and PopulateLocations
                    ' matches on LocationName.
                    .AppendLine("<input type=""checkbox"" name=""LocSel_Location" & m_RangeNumber & "_" & index & """ id=""LocSel_Location" & m_RangeNumber & "_" & index & """ class=""custom"" data-mini=""true"" LocationName=""" & locationList(i).LocationName & """ StatArea=""" & locationList(i).StatArea & """ SubArea=""" & locationList(i).SubArea & """ /><label for=""LocSel_Location" & m_RangeNumber & "_" & index & """>" & locationList(i).LocationName & "</label>")


                    CurrentStatArea = locationList(i).StatArea
                    index += 1
                End If

            Next

            ' Closes the last stat-area section; when no location was in range no section was
            ' opened, so no extra close is written.
            If index <> -1 Then
                .AppendLine("</div>") 'close off outer
            End If

            .AppendLine("</div>") 'close data-role=collapsible-set

            .AppendLine(GUIBuilder.GetButtonHTML("LocSel_SaveButton" & m_RangeNumber, "Save", "onClick=""LocSel" & m_RangeNumber & "_SaveButtonClick()""", True, True))
            .AppendLine(GUIBuilder.GetButtonHTML("LocSel_CancelButton" & m_RangeNumber, "Cancel", "onClick=""LocSel" & m_RangeNumber & "_CancelButtonClick()""", True, True))
        End With

        GetJQueryMobilePage = sb.ToString
        Return sb.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            ' Load fetches stored locations asynchronously through the client-side LocationBroker,
            ' and Load2 is the callback that hands the returned list to PopulateLocations.
            .AppendLine("function LocationSelect" & m_RangeNumber & "_Load() {")
            .AppendLine("   var locationBroker = new LocationBroker();")
            .AppendLine("   locationBroker.GetRecords(LocationSelect" & m_RangeNumber & "_Load2);")
            .AppendLine("}")

            .AppendLine("function LocationSelect" & m_RangeNumber & "_Load2(LocationList) {")
            .AppendLine("   LocSel" & m_RangeNumber & "_PopulateLocations(LocationList);")
            .AppendLine("}")

            .AppendLine("function LocationSelect" & m_RangeNumber & "_CleanUp() {")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_PopulateLocations(LocationList) {")
            .AppendLine("   for(var i = 0; i < LocationList.length; i++) {")
            ' Ticks every element in the document whose LocationName attribute equals a stored
            ' location's name; the refresh afterwards re-renders all checkboxes so jQuery Mobile's
            ' styled controls show the new state.
            .AppendLine("       $(""[LocationName]"").filter(function() { return $(this).attr(""LocationName"") == LocationList[i].LocationName; }).attr(""checked"", true);")
            .AppendLine("   }")
            .AppendLine("   $('input:checkbox').checkboxradio('refresh');")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_SaveButtonClick() {")
            .AppendLine("   var locationBroker = new LocationBroker();")
            .AppendLine("   var LocationLists = LocSel" & m_RangeNumber & "_GetLocations();")
            .AppendLine("   var LocationList = LocationLists[0];")
            .AppendLine("   var DeleteList = LocationLists[1];")
            ' Checked locations are sent as the records to keep and unchecked names as the delete
            ' list; GoodSave or BadSave runs when the broker finishes.
            .AppendLine("   locationBroker.UpdateRecords(LocationList, DeleteList, LocSel" & m_RangeNumber & "_GoodSave, LocSel" & m_RangeNumber & "_BadSave);")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_GetLocations() {")
            .AppendLine("   var LocationList = new Array();")
            .AppendLine("   var UncheckedList = new Array();")
            .AppendLine("   var i = 0;")
            .AppendLine("   var j = 0;")
            .AppendLine("   var k = 0;")
            .AppendLine("   var loc;")
            ' Walks ids upward from 0 and stops at the first missing one, which is why the server
            ' side numbers checkboxes without gaps. Checked boxes yield name, stat area and sub
            ' area, unchecked ones yield only the name, and the result is the pair [checked,
            ' unchecked].
            .AppendLine("   while(document.getElementById('LocSel_Location" & m_RangeNumber & "_' + i) != null) {")
            .AppendLine("       if ($('#LocSel_Location" & m_RangeNumber & "_' + i).is(':checked')) {")
            .AppendLine("           loc = new Object();")
            .AppendLine("           loc.LocationName = $('#LocSel_Location" & m_RangeNumber & "_' + i).attr('LocationName');")
            .AppendLine("           loc.StatArea = $('#LocSel_Location" & m_RangeNumber & "_' + i).attr('StatArea');")
            .AppendLine("           loc.SubArea = $('#LocSel_Location" & m_RangeNumber & "_' + i).attr('SubArea');")
            .AppendLine("           LocationList[j] = loc;")
            .AppendLine("           j++;")
            .AppendLine("       } else {")
            .AppendLine("           loc = new Object();")
            .AppendLine("           loc.LocationName = $('#LocSel_Location" & m_RangeNumber & "_' + i).attr('LocationName');")
            .AppendLine("           UncheckedList[k] = loc;")
            .AppendLine("           k++;")
            .AppendLine("       }")
            .AppendLine("       i++;")
            .AppendLine("   }")
            .AppendLine("   return new Array(LocationList, UncheckedList);")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_GoodSave() {")
            ' A successful save and Cancel both leave the page by going back one history step.
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_CancelButtonClick() {")
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

            .AppendLine("function LocSel" & m_RangeNumber & "_BadSave(transaction, error) {")
            .AppendLine("   alert('Error save location: ' + error.message);")
            .AppendLine("}")


        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' This form supplies nothing to the mammal bundle.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return ""
    End Function

    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return ""
    End Function

    ''' <summary>
    ''' Matches the prefix of the generated LocationSelectN_Load and LocationSelectN_CleanUp script
    ''' functions.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "LocationSelect" & m_RangeNumber
    End Function

#End Region

End Class
