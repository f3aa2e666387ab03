' Builds, as strings, the markup, style sheet and script for the "Anglers" mobile page, and a
' second markup, script and style set for a mammal-sighting page. Each method fills a
' StringBuilder and returns its text. The element ids written by the HTML methods are the ones the
' CSS rules select and the script functions look up, so a renamed id must change in every method
' at once. The generated script keeps its state in the browser's localStorage, chiefly the angler
' count, guide, lodge and intended fishery, which later pages read. It moves between pages by
' calling loadPage.
Imports System.Text

Public Class AnglersForm
    Implements MobileFormInterface

    ''' <summary>
    ''' Sets how many angler buttons, click handlers and CSS rules the loops emit. The grid
    ''' placement in GetCSS uses three columns and thresholds from Math.Sqrt(MAX_ANGLERS), so the
    ''' layout only fits a 3 by 3 grid when this is 9.
    ''' </summary>
    Const MAX_ANGLERS As Integer = 9

    ''' <summary>
    ''' Returns a complete standalone HTML document, with its own HEAD, BODY and a stylesheet link,
    ''' wrapped around the same controls that GetJQueryMobilePage emits.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("<TITLE>Anglers Form</TITLE>")
            .AppendLine("</HEAD>")
            .AppendLine("<BODY>")
            .AppendLine("<DIV ID=""content"">")
            .AppendLine("   <DIV ID=""AnglersForm"">")
            ' The stylesheet name comes from GetName, so the link points at "Anglers.css", which
            ' is where the output of GetCSS is expected to be served.
            .AppendLine("       <link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("       <DIV ID=""Ang_LodgeLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""Ang_GuideLabel"">Guide:</DIV>")
            ' The guide list starts empty; PopulateGuides in the generated script fills it once
            ' GuideBroker returns its records.
            .AppendLine("       " & GUIBuilder.GetComboboxHTML("Ang_GuideCombobox", "", False))

            .AppendLine("       <DIV ID=""Ang_AnglersPanel"">")
            .AppendLine("           <DIV ID=""LicencedAnglersLabel"">Licenced Anglers</DIV>")
            ' Writes one numbered button per possible angler count, with ids Ang_Button1 to
            ' Ang_Button9 and the number itself as the caption.
            For i As Integer = 1 To MAX_ANGLERS
                .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                            "Ang_Button" & i, _
                                            i, _
                                            " onclick=""Button" & i & "Click(event);""", True, False, False, ""))
            Next
            .AppendLine("       </DIV>")

            ' The shellfish button is the large button placed over the angler grid area;
            ' Ang_SetupLodge calls ShowButton on it only for survey lodges.
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_ShellfishSurveyButton", _
                            "Shell", _
                            "onClick=""Ang_SFSurveyButtonClick()""", _
                            False, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_TripSummaryButton", _
                            "Trips Summary", _
                            "onClick=""Ang_TripSummaryClick()""", _
                            True, False, False, ""))

            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_Ang_BackButton", _
                            "Back", _
                            "onClick=""Ang_BackBtn()""", _
                            True, False, False, ""))

            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_SyncButton", _
                            "Sync", _
                            "onClick=""Ang_SyncButtonClick()""", _
                            True, False, False, ""))

            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_ExitButton", _
                            "Exit", _
                            "", False, False, False, ""))

            .AppendLine("   </DIV>")
            .AppendLine("</DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns only the inner controls, with no HTML, HEAD or BODY wrapper and no stylesheet link.
    ''' Besides that, it differs from GetHTML in the flags passed to GUIBuilder and in some ids.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("       <DIV ID=""Ang_LodgeLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""Ang_GuideLabel"">Guide:</DIV>")
            ' The last argument is True here and False in GetHTML, so GUIBuilder receives a
            ' different flag for this variant of the page.
            .AppendLine("       " & GUIBuilder.GetComboboxHTML("Ang_GuideCombobox", "", True))

            .AppendLine("       <DIV ID=""Ang_AnglersPanel"">")
            ' This id matches the #Ang_LicencedAnglersLabel rule in GetCSS.
            .AppendLine("           <DIV ID=""Ang_LicencedAnglersLabel"">Licenced Anglers</DIV>")
            ' Each button's onclick calls Ang_Button{i}Click with the DOM event, matching the
            ' handlers GetJS emits. The event is passed so the handler can call preventDefault
            ' before navigating.
            For i As Integer = 1 To MAX_ANGLERS
                .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                            "Ang_Button" & i, _
                                            i, _
                                            " onclick=""Ang_Button" & i & "Click(event);""", True, False, True, ""))
            Next
            .AppendLine("       </DIV>")

            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_ShellfishSurveyButton", _
                            "Shell", _
                            "onClick=""Ang_SFSurveyButtonClick()""", _
                            False, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_TripSummaryButton", _
                            "Trips Summary", _
                            "onClick=""Ang_TripSummaryClick()""", _
                            True, False, False, ""))

            ' Back, Sync and Exit pass True as their fifth argument in this variant, while the
            ' same buttons in GetHTML pass False.
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_BackButton", _
                            "Back", _
                            "onClick=""Ang_BackBtn()""", _
                            True, _
                            True, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                            "Ang_SyncButton", _
                            "Sync", _
                            "onClick=""Ang_SyncButtonClick()""", _
                            True, _
                            True, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML( _
                "Ang_ExitButton", _
                "Exit", _
                "", False, True, False, ""))
        End With

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Lays out every control by absolute position inside a 240 by 320 pixel container. The point
    ''' and size pairs passed to GUIBuilder give left/top and width/height in pixels.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New StringBuilder("")
        Dim top As Integer
        Dim left As Integer

        With sb
            ' With left at 50% and a negative margin of half the 240 pixel width, the container
            ' stays horizontally centred at any screen width.
            .AppendLine("#AnglersForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#Ang_LodgeLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 1px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 24px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("}")

            .AppendLine("#Ang_GuideLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 32px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("}")
            ' The combobox starts at x 58 and is 181 wide, ending at 239, just inside the 240
            ' pixel container and to the right of the "Guide:" label.
            .AppendLine(GUIBuilder.GetComboboxCSS("Ang_GuideCombobox", New Point(58, 36), New Size(181, 27), 18, True, False, NullInt))
            ' The panel runs from y 66 to 235, which is 66 plus 169, and holds the three rows of
            ' angler buttons.
            .AppendLine("#Ang_AnglersPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 66px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 169px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.DimGray) & ";")
            .AppendLine("}")

            .AppendLine("#Ang_LicencedAnglersLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 1px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   height: 24px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("}")

            ' Places each angler button in a 3 by 3 grid. IIf(False, a, b) always yields b, so the
            ' columns are at x 12, 90 and 170 and the rows at y 27, 75 and 122. The column comes
            ' from i Mod 3: remainder 1 is left, 2 is middle, 0 is right.
            top = 0
            left = 0
            For i As Integer = 1 To MAX_ANGLERS
                If i Mod 3 = 1 Then
                    left = IIf(False, 20, 12)
                ElseIf i Mod 3 = 2 Then
                    left = IIf(False, 98, 90)
                Else
                    left = IIf(False, 178, 170)
                End If
                ' Rows are picked by comparing i with Sqrt(9) = 3 and twice that, 6. Button 5
                ' gives 5 Mod 3 = 2, so x is 90; 5 is above 3 but not above 6, so y is 75, the
                ' centre cell. Button 9 gives remainder 0, so x is 170, and 9 is above 6, so y is
                ' 122.
                If i <= Math.Sqrt(MAX_ANGLERS) Then
                    top = IIf(False, 36, 27)
                ElseIf i <= Math.Sqrt(MAX_ANGLERS) * 2 Then
                    top = IIf(False, 86, 75)
                Else
                    top = IIf(False, 135, 122)
                End If

                ' Every angler button is 35 by 35. The lowest row, at 122, ends at 157, which fits
                ' within the panel's 169 pixel height.
                .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_Button" & i, _
                Color.White, _
                Color.Black, _
                New Point(left, top), _
                New Size(35, 35), _
                False, _
                22, True, False))
            Next


            ' This large button covers most of the area the angler panel uses. Ang_SetupLodge
            ' hides the panel whenever it shows this button, so the two are not visible together.
            .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_ShellfishSurveyButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(24, 82), _
                New Size(193, 156), _
                False, 16, True, False))

            ' The trip summary button occupies y 240 to 275, directly below the panel.
            .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_TripSummaryButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(34, 240), _
                New Size(172, 35), _
                False, 12, True, False))

            ' Back, Exit and Sync form the bottom row at y 291. Back spans x 1 to 84, Exit 90 to
            ' 150 and Sync 156 to 239, with gaps of about six pixels between them.
            .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_BackButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(1, IIf(False, 293, 291)), _
                New Size(83, 32), _
                False, 11, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_ExitButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(90, IIf(False, 293, 291)), _
                New Size(60, 22), _
                False, 11, True, False))


            .AppendLine(GUIBuilder.GetButtonCSS( _
                "Ang_SyncButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(156, IIf(False, 293, 291)), _
                New Size(83, 32), _
                False, 12, True, False))
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Emits one click handler per angler button, then the page's load and clean-up functions and
    ''' the callbacks handed to the broker objects.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New StringBuilder("")
        With sb
            For i As Integer = 1 To MAX_ANGLERS
                ' Each handler has its button number written into it when the text is built, so
                ' the nine functions differ only in that number.
                .AppendLine("function Ang_Button" & i & "Click(evt) {")
                ' Every value kept across the reset is read into a local variable first, because
                ' localStorage.clear() a few lines down removes all keys.
                .AppendLine("   var forceGPS = localStorage.ForceGPS;")
                .AppendLine("   var deviceName = localStorage.DeviceName;")
                .AppendLine("   var locationName = localStorage.LocationName;")
                .AppendLine("   var TrainingMode = localStorage.TrainingMode;")
                .AppendLine("   var UseMammal = localStorage.UseMammal;")
                .AppendLine("   var AreaName = localStorage.AreaName;")
                .AppendLine("   var initScale = localStorage.initScale;")
                .AppendLine("   var guidesToSync = localStorage.GuidesToSync;")
                .AppendLine("   var PartyType = localStorage.PartyType;")
                .AppendLine("   var PartyRole = localStorage.PartyRole;")
                .AppendLine("   var ContactInfo = localStorage.ContactInfo;")
                .AppendLine("   var NumberFishers = localStorage.NumberFishers;")
                .AppendLine("   var NumberGuides = localStorage.NumberGuides;")
                .AppendLine("   var NumberBoats = localStorage.NumberBoats;")
                .AppendLine("   var FishingType = localStorage.FishingType;")
                .AppendLine("   var SetupSpeciesOtherArray = new Array();")
                .AppendLine("   var index = 0;")
                .AppendLine("   var LodgeName = localStorage.LodgeName;")
                ' Copies SetupSpeciesOtherToSync0, 1, 2 and so on until the first index with no
                ' key. With keys 0, 1 and 3, only 0 and 1 are collected and restored, and key 3 is
                ' lost at the clear.
                .AppendLine("   while(localStorage.getItem('SetupSpeciesOtherToSync' + index) != null) {")
                .AppendLine("       SetupSpeciesOtherArray[index] = localStorage.getItem('SetupSpeciesOtherToSync' + index);")
                .AppendLine("       index++;")
                .AppendLine("   }")
                .AppendLine("   var TrackDNA = localStorage.TrackDNASampling;")
                .AppendLine("   var TrackCondition = localStorage.TrackFishCondition;")
                ' Removes every key, including any anglers or GuideName left by an earlier trip.
                ' Only the values saved above are written back.
                .AppendLine("   localStorage.clear();")
                .AppendLine("   localStorage.ForceGPS = forceGPS;")
                .AppendLine("   localStorage.DeviceName = deviceName;")
                ' localStorage stores values as strings, so assigning undefined would save the
                ' text "undefined". The guards skip keys that were absent, while ForceGPS,
                ' DeviceName, TrainingMode and initScale are written back unconditionally.
                .AppendLine("   if(locationName != undefined)")
                .AppendLine("       localStorage.LocationName = locationName;")
                ' Records this page as the last one visited, written after the clear so it
                ' survives.
                .AppendLine("   localStorage.lastPage = 'Anglers.html';")
                .AppendLine("   localStorage.TrainingMode = TrainingMode;")
                .AppendLine("   if(UseMammal != undefined)")
                .AppendLine("       localStorage.UseMammal = UseMammal;")
                .AppendLine("   if(AreaName != undefined)")
                .AppendLine("       localStorage.AreaName = AreaName;")
                .AppendLine("   localStorage.initScale = initScale;")
                .AppendLine("   if(guidesToSync != undefined)")
                .AppendLine("       localStorage.GuidesToSync = guidesToSync;")
                .AppendLine("   if(TrackDNA != undefined)")
                .AppendLine("       localStorage.TrackDNASampling  = TrackDNA;")
                .AppendLine("   if (TrackCondition != undefined)")
                .AppendLine("       localStorage.TrackFishCondition = TrackCondition;")
                .AppendLine("   if (PartyType != undefined)")
                .AppendLine("       localStorage.PartyType = PartyType;")
                .AppendLine("   if (PartyRole != undefined)")
                .AppendLine("       localStorage.PartyRole = PartyRole;")
                .AppendLine("   if (ContactInfo != undefined)")
                .AppendLine("       localStorage.ContactInfo = ContactInfo;")
                .AppendLine("   if (NumberBoats != undefined)")
                .AppendLine("       localStorage.NumberBoats = NumberBoats;")
                .AppendLine("   if (NumberGuides != undefined)")
                .AppendLine("       localStorage.NumberGuides = NumberGuides;")
                ' Writes the collected species entries back under the same consecutive indices, so
                ' the next scan finds them in order.
                .AppendLine("   for(var i = 0; i < SetupSpeciesOtherArray.length; i++) {")
                .AppendLine("           localStorage.setItem('SetupSpeciesOtherToSync' + i, SetupSpeciesOtherArray[i]);")
                .AppendLine("   }")
                ' The pressed button turns green at once. Anglers_CleanUp sets all nine back to
                ' white.
                .AppendLine("   var button = document.getElementById('Ang_Button" & i & "');")
                .AppendLine("   button.style.background = '" & GUIBuilder.ColorToHexStr(Color.Green) & "';")
                ' The count is written into the script as a literal number, for example 4, and
                ' localStorage keeps it as the string "4".
                .AppendLine("   localStorage.anglers = " & i & ";")
                .AppendLine("   localStorage.LodgeName = LodgeName;")
                ' The guide saved is whatever the combobox currently shows, read at the moment of
                ' the click.
                .AppendLine("   localStorage.GuideName = document.getElementById('Ang_GuideCombobox').value;")
                ' Stops the browser's default handling of the click before the script changes
                ' page.
                .AppendLine("   evt.preventDefault();")
                ' Only the exact string 'No' routes to SetupLocation.html. Any other value goes to
                ' FishFor.html, including "undefined" written by the restore above.
                .AppendLine("   if (localStorage.ForceGPS == 'No') {")
                .AppendLine("       loadPage('SetupLocation.html');")
                .AppendLine("   } else {")
                .AppendLine("       loadPage('FishFor.html');")
                .AppendLine("   }")
                .AppendLine("}")
            Next

            ' Sets the background from TrainingMode: black when the key is missing or 'false', red
            ' for any other value. It then hides Sync and starts three broker requests whose
            ' callbacks finish filling the page.
            .AppendLine("function Anglers_Load() {")
            .AppendLine("   if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("       document.body.style.background = '#000000';")
            .AppendLine("   } else {")
            .AppendLine("       document.body.style.background = '" & GUIBuilder.ColorToHexStr(Color.Red) & "';")
            .AppendLine("   }")

            ' Sync starts hidden and is shown only later, if Ang_SetupSync receives a positive
            ' count of trips not yet uploaded.
            .AppendLine("   HideButton(document.getElementById('Ang_SyncButton'));")
            ' A missing key reads as undefined, and undefined != null is false, so no button is
            ' highlighted on a fresh start.
            .AppendLine("   if (localStorage.anglers != null){")
            .AppendLine("       var button = document.getElementById('Ang_Button' + localStorage.anglers);")
            .AppendLine("       button.style.background = '" & GUIBuilder.ColorToHexStr(Color.Green) & "';")
            .AppendLine("   }")
            .AppendLine("   var guideBroker = new GuideBroker();")
            .AppendLine("   guideBroker.GetRecords(PopulateGuides);")
            .AppendLine("   var lodgeBroker = new LodgeBroker();")
            .AppendLine("   lodgeBroker.GetRecord(Ang_SetupLodge);")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   tripBroker.GetNotUploadedCount(Ang_SetupSync);")
            ' Clears any fishery chosen on an earlier visit, for example 'Shellfish Survey' set by
            ' Ang_SFSurveyButtonClick.
            .AppendLine("   localStorage.removeItem('IntendedFishery');")
            .AppendLine("}")

            ' Resets every angler button to white so a previous selection's green highlight does
            ' not carry over.
            .AppendLine("function Anglers_CleanUp() {")
            .AppendLine("   var AnglerBtn = null;")
            For i As Integer = 1 To MAX_ANGLERS
                .AppendLine("   AnglerBtn = document.getElementById('Ang_Button" & i & "');")
                .AppendLine("   AnglerBtn.style.background = '" & GUIBuilder.ColorToHexStr(Color.White) & "';")
            Next
            .AppendLine("}")

            ' Empties the options, then adds one per guide, using the guide name as both text and
            ' value. The option equal to the saved GuideName is reselected, and
            ' selectmenu('refresh') makes the jQuery Mobile widget redraw to match.
            .AppendLine("function PopulateGuides(GuideList){")
            .AppendLine("   document.getElementById('Ang_GuideCombobox').options.length = 0;")
            .AppendLine("   for(var i = 0; i < GuideList.length; i++) {")
            .AppendLine("       document.getElementById('Ang_GuideCombobox').options[i] = new Option(GuideList[i].GuideName, GuideList[i].GuideName, false, false);")
            .AppendLine("       if(localStorage.GuideName != null && localStorage.GuideName == GuideList[i].GuideName) {")
            .AppendLine("           document.getElementById('Ang_GuideCombobox').options[i].selected = true;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   $('#Ang_GuideCombobox').selectmenu('refresh');")
            .AppendLine("}")

            ' A null lodge leaves the label as its initial non-breaking space and changes no
            ' state.
            .AppendLine("function Ang_SetupLodge(Lodge) {")
            .AppendLine("   if (Lodge != null){")
            .AppendLine("       document.getElementById('Ang_LodgeLabel').innerHTML = Lodge.LodgeName;")
            .AppendLine("       localStorage.LodgeName = Lodge.LodgeName;")
            ' The test is a case-insensitive substring match. A lodge named "Bay Survey Camp"
            ' shows the shellfish button and hides the angler panel and trip summary. "Lakeside
            ' Lodge" leaves the normal layout.
            .AppendLine("       if(Lodge.LodgeName.toUpperCase().indexOf('SURVEY') != -1) {")
            .AppendLine("           ShowButton(document.getElementById('Ang_ShellfishSurveyButton'));")
            .AppendLine("           document.getElementById('Ang_AnglersPanel').style.visibility = 'hidden';")
            .AppendLine("           document.getElementById('Ang_TripSummaryButton').style.visibility = 'hidden';")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Sync is shown only when there are trips to upload and training mode is off. The
            ' button is passed by its bare id, relying on the browser exposing elements with an id
            ' as global variables.
            .AppendLine("function Ang_SetupSync(Count) {")
            .AppendLine("   if(Count > 0 && (localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false')) {")
            .AppendLine("       ShowButton(Ang_SyncButton);")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(Ang_SyncButton);")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function Ang_SyncButtonClick() {")
            .AppendLine("   loadPage('SyncBack.html');")
            .AppendLine("}")

            .AppendLine("function Ang_TripSummaryClick() {")
            .AppendLine("   loadPage('TripSummaryMenu.html');")
            .AppendLine("}")


            ' Stores the chosen guide and the 'Shellfish Survey' fishery, then inserts a trip with
            ' fixed 'Demo Survey' and 'Mobile Phone' values. The page changes only through the
            ' success callback Ang_GoodInsert.
            .AppendLine("function Ang_SFSurveyButtonClick() {")
            .AppendLine("   localStorage.GuideName = document.getElementById('Ang_GuideCombobox').value;")
            .AppendLine("   localStorage.IntendedFishery = 'Shellfish Survey';")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' The angler count and coordinates come from localStorage. In survey mode no angler
            ' button may have been pressed, so anglers can be absent at this point.
            .AppendLine("   tripBroker.InsertTripAndFishery('Demo Survey','Mobile Phone', new Date(), localStorage.GuideName, localStorage.anglers, false, null,localStorage.IntendedFishery,new Date(), null, localStorage.LatitudeCaught , localStorage.LongitudeCaught, null, null, Ang_GoodInsert);")
            .AppendLine("}")

            .AppendLine("function Ang_GoodInsert(){")
            .AppendLine("   loadPage('FishNow.html');")
            .AppendLine("}")

            .AppendLine("function Ang_BackBtn(){")
            .AppendLine("   loadPage('Splash.html');")
            .AppendLine("}")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The returned name is used for the stylesheet link in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Anglers"
    End Function

    ''' <summary>
    ''' Emits the mammal-sighting variant: a lodge label, a name text box, a status line for GPS
    ''' errors, and Next, Back, Summary, Sync and Exit buttons. There is no angler grid or guide
    ''' list.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("           <DIV ID=""AngMam_LodgeLabel""></DIV>")
            .AppendLine("           <DIV ID=""AngMam_NameLabel""> Please Enter Your Name </DIV>")
            .AppendLine("           <input type=""text"" id=""AngMam_NameTextBox"">")
            .AppendLine("           <DIV ID=""AngMam_StatusLabel""></DIV>")

            .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                    "AngMam_DoneButton", _
                                    "Next", _
                                    "onClick=""AngMam_DoneClick()""", _
                                    True, True, False, ""))

            .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                    "AngMam_BackButton", _
                                    "Back", _
                                    "onClick=""AngMam_BackBtn()""", _
                                    True, True, False, ""))

            .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                    "AngMam_MammalSummaryButton", _
                                    "Sighting Summary", _
                                    "onClick=""MammalSummaryButtonClick()""", _
                                    True, False, False, ""))

            .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                    "AngMam_SyncButton", _
                                    "Sync", _
                                    "onClick=""AngMam_SyncButtonClick()""", _
                                    True, True, False, ""))

            .AppendLine("           " & GUIBuilder.GetButtonHTML( _
                                    "AngMam_ExitButton", _
                                    "Exit", _
                                    "", False, True, False, ""))
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Defines its own Anglers_Load and Anglers_CleanUp with the same names as GetJS. If both
    ''' scripts were loaded into one page, the definitions loaded later would replace the earlier
    ''' ones.
    ''' </summary>
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("function Anglers_Load() {")
            .AppendLine("   if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("       document.body.style.background = '#000000';")
            .AppendLine("   } else {")
            ' Training mode uses OrangeRed here, where the angler page uses Red.
            .AppendLine("       document.body.style.background = '" & GUIBuilder.ColorToHexStr(Color.OrangeRed) & "';")
            .AppendLine("   }")
            ' The lodge, upload-count and last-trip requests all run asynchronously, and each
            ' callback fills its own part of the page.
            .AppendLine("   var lodgeBroker = new LodgeBroker();")
            .AppendLine("   lodgeBroker.GetRecord(AngMam_SetupLodge);")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   tripBroker.GetNotUploadedCount(AngMam_SetupSync);")
            .AppendLine("   tripBroker.GetLastTrip(AngMam_LastTrip);")
            .AppendLine("}")

            ' The label text depends on FishingType: 'Company' shows CompanyName and 'Personal'
            ' shows PersonName. Any other value shows the lodge's name, and only that branch also
            ' stores LodgeName.
            .AppendLine("function AngMam_SetupLodge(Lodge) {")
            .AppendLine("   if (localStorage.FishingType == 'Company') {")
            .AppendLine("       document.getElementById('AngMam_LodgeLabel').innerHTML = localStorage.CompanyName;")
            .AppendLine("   } else if(localStorage.FishingType == 'Personal') {")
            .AppendLine("       document.getElementById('AngMam_LodgeLabel').innerHTML = localStorage.PersonName;")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('AngMam_LodgeLabel').innerHTML = Lodge.LodgeName;")
            .AppendLine("       localStorage.LodgeName = Lodge.LodgeName;")
            .AppendLine("   }")
            .AppendLine("}")

            ' Pre-fills the name box from the most recent trip.
            .AppendLine("function AngMam_LastTrip(LastTrip){")
            .AppendLine("   if (LastTrip != null){")
            .AppendLine("       name = document.getElementById('AngMam_NameTextBox').value = LastTrip.Name;")
            .AppendLine("   }")
            ' When the name resolved from the last trip is empty, the SighterName kept in
            ' localStorage fills the box instead.
            .AppendLine("   if (name == '' && localStorage.SighterName != null){")
            .AppendLine("       document.getElementById('AngMam_NameTextBox').value = localStorage.SighterName;")
            .AppendLine("   }")
            .AppendLine("}")

            ' Clears the status line so an old GPS error does not show on the next visit.
            .AppendLine("function Anglers_CleanUp() {")
            .AppendLine("   document.getElementById('AngMam_StatusLabel').innerHTML = '';")
            .AppendLine("}")

            ' Unlike Ang_SetupSync, this shows Sync whenever trips are waiting, whether or not
            ' training mode is on.
            .AppendLine("function AngMam_SetupSync(Count) {")
            .AppendLine("   if(Count > 0) {")
            .AppendLine("       ShowButton(AngMam_SyncButton);")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(AngMam_SyncButton);")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function AngMam_SyncButtonClick() {")
            .AppendLine("   loadPage('SyncBack.html');")
            .AppendLine("}")

            ' Marks the trip as a mammal sighting before branching. With ForceGPS 'No', it calls
            ' the success path directly with a null position, so the trip is saved without
            ' coordinates. Otherwise a progress display stays up until one of the GPS callbacks
            ' hides it.
            .AppendLine("function AngMam_DoneClick(){")
            .AppendLine("   localStorage.IntendedFishery = 'Mammal';")
            .AppendLine("   if(localStorage.ForceGPS == 'No') {")
            .AppendLine("       AngMam_GoodGPSRead(null);")
            .AppendLine("   } else {")
            .AppendLine("       DisplayProgress('Reading GPS');")
            .AppendLine("       var gpsBroker = new GPSBroker();")
            .AppendLine("       gpsBroker.ReadGPS(AngMam_GoodGPSRead, AngMam_BadGPSRead, null);")
            .AppendLine("   }")
            .AppendLine("}")

            ' A null position, from the no-GPS path, leaves latitude and longitude null. A real
            ' reading supplies position.coords.
            .AppendLine("function AngMam_GoodGPSRead(position){")
            .AppendLine("   HideProgress();")
            .AppendLine("   var latitude = null;")
            .AppendLine("   var longitude = null;")
            .AppendLine("   if(position != null) {")
            .AppendLine("       latitude = position.coords.latitude;")
            .AppendLine("       longitude = position.coords.longitude;")
            .AppendLine("   }")
            .AppendLine("   var name = document.getElementById('AngMam_NameTextBox').value;")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' Saves the trip with the stored lodge and device names, an angler count of 0, fishery
            ' 'Mammal' and the typed name. Success moves to FishNow.html and failure reaches
            ' AngMam_BadInsert.
            .AppendLine("       tripBroker.InsertTripAndFishery(localStorage.LodgeName, localStorage.DeviceName, new Date(), null,0, false, null, 'Mammal', new Date(), null, latitude, longitude, null, null,name,'', AngMam_GoodInsert, AngMam_BadInsert);")
            .AppendLine("}")

            .AppendLine("function MammalSummaryButtonClick(){")
            .AppendLine("   loadPage('TripSummaryMenu.html');")
            .AppendLine("}")

            ' Puts the error's message in the status label and stays on the page, so the user can
            ' press Next again to retry.
            .AppendLine("function AngMam_BadGPSRead(error) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   document.getElementById('AngMam_StatusLabel').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("}")

            .AppendLine("function AngMam_GoodInsert(){")
            .AppendLine("   loadPage('FishNow.html');")
            .AppendLine("}")

            ' Only the second argument's message is shown to the user.
            .AppendLine("function AngMam_BadInsert(transaction, error){")
            .AppendLine("   alert(error.message);")
            .AppendLine("}")

            .AppendLine("function AngMam_BackBtn(){")
            .AppendLine("   loadPage('Splash.html');")
            .AppendLine("}")

        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Uses the same centred 240 by 320 container as GetCSS, with the name label at y 35, the text
    ''' box from 45 to 75, the status line at 90 and the summary button from 105 to 140.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("#AnglersForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#AngMam_LodgeLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 1px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 24px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("}")

            .AppendLine("#AngMam_NameLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top:35px;")
            .AppendLine("   left:0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   text-align:left ;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("   color:white;")
            .AppendLine("}")

            .AppendLine("#AngMam_NameTextBox {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top:45px;")
            .AppendLine("   left:0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 30px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("   border-style:solid;")
            .AppendLine("   border-width:2px;")
            .AppendLine("}")

            .AppendLine("#AngMam_StatusLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 90px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   height: 25px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("}")

            ' Next sits near the bottom, from y 250 to 285, above the Back, Exit and Sync row.
            .AppendLine(GUIBuilder.GetButtonCSS( _
                "AngMam_DoneButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(27, 250), _
                New Size(185, 35), _
                False, 12, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS( _
                "AngMam_BackButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(1, IIf(False, 293, 291)), _
                New Size(83, 36), _
                False, 11, True, False))


            .AppendLine(GUIBuilder.GetButtonCSS( _
                "AngMam_MammalSummaryButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(27, 105), _
                New Size(185, 35), _
                False, 9, True, False))

            ' Exit is placed at y 297, six pixels below Back and Sync at 291, and is 69 wide,
            ' spanning x 90 to 159.
            .AppendLine(GUIBuilder.GetButtonCSS( _
                "AngMam_ExitButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(90, 297), _
                New Size(69, 36), _
                False, 11, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS( _
                "AngMam_SyncButton", _
                Color.LightBlue, _
                Color.Black, _
                New Point(156, IIf(False, 293, 291)), _
                New Size(83, 36), _
                False, 12, True, False))
        End With

        Return sb.ToString
    End Function

End Class
