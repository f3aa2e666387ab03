' Builds the markup, style rules and browser script for the screen from which a catch or sighting
' is recorded during a trip. The HTML, CSS and script strings share element ids prefixed "FNF_",
' so an id changed in one string must also change in the other two. On load, the script fills the
' page from the last trip record through broker objects. It then runs a one-second timer that
' blinks an indicator, refreshes the clock and polls GPS, colouring the main button by the result.
' Clicking that button stores position and time in localStorage and opens a capture page chosen by
' localStorage.IntendedFishery. Globals mammal settings are read while the script text is built,
' so the emitted script depends on the device setting.
Imports System.Text

''' <summary>
''' Keeps no fields. Each interface method rebuilds its string from scratch on every call, so the
''' output changes only through Globals.
''' </summary>
Public Class FishNowForm
    Implements ZallaTra.MobileFormInterface

    ''' <summary>
    ''' Returns a complete standalone document. It links a stylesheet named after GetName(), giving
    ''' "FishNow.css", and wraps the controls in a div. It has no mammal-sighting or manage-species
    ''' button, so the script's null check on the mammal button matters when this layout is used.
    ''' </summary>
    Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim o As New StringBuilder
        With o
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Fish Now!</TITLE></HEAD>")
            .AppendLine("<BODY>")

            ' The stylesheet link sits inside the content div rather than in HEAD. The file name
            ' must follow GetName(), because GetCSS selects "#FishNowForm" from the same name.
            .AppendLine("<DIV id=""content""><link rel=""stylesheet"" href=""" + GetName() + ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("   <div id=""" + "FNF" + "_" + "FishNowForm" + """>")

            ' Each button's onClick names a function defined in GetJS, so renaming either side
            ' breaks the click.
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_FishForButton", "Fishing For...", "onClick=""FNF_FishForButtonClick()""", True, False, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "GroundFishing" + """>&nbsp;</div>")
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_FishButton", "Fish !!", "onClick=""FNF_FishButtonClick()""", True, False, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "TicToc" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "GPS" + """>GPS Time:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Time" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Open" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Latitude" + """>Latitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LatitudeValue" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Longitude" + """>Longitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LongitudeValue" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LocationNameValue" + """>&nbsp;</div>")
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_CatchSummaryButton", "Catch Summary", "onClick=""FNF_CatchSummaryButtonClick()""", True, False, False, ""))
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_DoneFishingButton", "Done Fishing", "onClick=""FNF_DoneFishingClick()""", True, False, False, ""))

            .AppendLine("       <div id=""" + "FNF" + "_" + "Status1" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Status2" + """>&nbsp;</div>")

            .AppendLine("   </div>")
            .AppendLine("</DIV>")

            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With

        Return o.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner controls, with no HTML, HEAD or BODY wrapper, for insertion into a
    ''' page built elsewhere. It adds the fish-button control group, a mammal-sighting button and a
    ''' manage-species button.
    ''' </summary>
    Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim o As New StringBuilder
        With o
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_FishForButton", "Fishing For...", "onClick=""FNF_FishForButtonClick()""", True, True, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "GroundFishing" + """>&nbsp;</div>")
            ' data-role="controlgroup" is the jQuery Mobile attribute that groups the three
            ' buttons. The two blank "&nbsp;" buttons around FNF_FishButton call the same click
            ' handler, so the whole group acts as one large target. Only FNF_FishButton's text and
            ' colour are changed by the script.
            .AppendLine("       <div ID=""" + "FNF" + "_FishButtonGroup" + """ data-role=""controlgroup"">")
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton0", "&nbsp;", "onClick=""FNF_FishButtonClick()""", True, True, False, ""))
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton", "Fish !!", "onClick=""FNF_FishButtonClick()""", True, False, False, ""))
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton1", "&nbsp;", "onClick=""FNF_FishButtonClick()""", True, True, False, ""))
            .AppendLine("       </div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "TicToc" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "GPS" + """>GPS Time:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Time" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Open" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Latitude" + """>Latitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LatitudeValue" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Longitude" + """>Longitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LongitudeValue" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LocationNameValue" + """>&nbsp;</div>")
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_CatchSummaryButton", "Catch Summary", "onClick=""FNF_CatchSummaryButtonClick()""", True, True, False, ""))
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_DoneFishingButton", "Done Fishing", "onClick=""FNF_DoneFishingClick()""", True, True, False, ""))
            ' The script hides this button on load and shows it only when the mammal-inclusion
            ' flags allow it. It also pushes FNF_Status1 down so the two do not overlap.
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_SightingMammalButton", "Mammal Sighting", "onClick=""FNF_SightingMammalButtonClick()""", True, True, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "Status1" + """>&nbsp;</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Status2" + """>&nbsp;</div>")

            ' The CSS places this button at top 338, below the 320px form height, so it sits under
            ' the main block.
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_ManageSpeciesButton", "Manage Species", "onClick=""FNF_ManageSpeciesButtonClick()""", True, True, False, ""))
        End With
        Return o.ToString
    End Function

    ''' <summary>
    ''' Produces the rules for the page that GetJQueryMobilePage and GetHTML build. Positions are
    ''' absolute pixels inside a 240 by 320 box, and many controls are centred by giving them a left
    ''' offset of (240 - width) / 2.
    ''' </summary>
    Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim o As New StringBuilder
        With o

            ' The box is centred horizontally by anchoring its left edge at 50% and pulling it
            ' back by half its width: 240 / 2 = 120, hence margin-left -120px.
            .AppendLine("#" + GetName() + "Form {")
            .AppendLine("   position:absolute; ")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width:  240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' Centred: 37 + 166 + 37 = 240. The same 37px offset and 166px width are reused for
            ' the fish-button group, the mammal button and the manage-species button.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishForButton", Color.Green, Color.White, New Point(37, 1), New Size(166, 38), False, 12, True, False))

            .AppendLine("#" + "FNF" + "_" + "GroundFishing" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:42px;")
            .AppendLine("left:0px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine(" width:240px;")
            .AppendLine("text-align:center;}")

            ' The group box is 110px tall starting at 64. This leaves the status row at 181 clear
            ' below it, since 64 + 110 = 174.
            .AppendLine("#" + "FNF" + "_FishButtonGroup" + " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 64px;")
            .AppendLine("   left: 37px;")
            .AppendLine("   height: 110px;")
            .AppendLine("   width: 166px;")
            .AppendLine("}")

            ' Nothing is passed for position and size, so the three grouped buttons take their
            ' placement from the control group rather than from their own absolute coordinates.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton0", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton1", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))

            ' TicToc, GPS label and Time share the row at top 181 and are separated only by their
            ' left offsets of 7, 59 and 122.
            .AppendLine("#" + "FNF" + "_" + "TicToc" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:181px;")
            .AppendLine("left:7px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "GPS" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:181px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            ' Time is clipped to one line with an ellipsis, so a long timestamp cannot wrap into
            ' the latitude row below.
            .AppendLine("#" + "FNF" + "_" + "Time" + " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 181px;")
            .AppendLine("   left: 122px;")
            .AppendLine("   color: white;")
            .AppendLine("   white-space: nowrap;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("}")

            ' FNF_Open sits at top 197, between the latitude row at 193 and the longitude row at
            ' 205. The script never writes to it.
            .AppendLine("#" + "FNF" + "_" + "Open" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:197px;")
            .AppendLine("left:7px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "Latitude" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:193px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "LatitudeValue" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:193px;")
            .AppendLine("left:147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "Longitude" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:205px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "LongitudeValue" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:205px;")
            .AppendLine("left:147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            ' Shares LatitudeValue's exact position (193, 147) but starts hidden. When
            ' localStorage.ForceGPS is 'No', the script relabels the latitude caption "Location
            ' Name:" and makes this visible, so the name takes the latitude's place.
            .AppendLine("#" + "FNF" + "_" + "LocationNameValue" + " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 193px;")
            .AppendLine("   left: 147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("   color: white;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")

            ' The two bottom buttons span 0–115 and 123–238, leaving an 8px gap between them and
            ' 2px spare at the right edge of the 240px box.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_CatchSummaryButton", Color.Green, Color.White, New Point(0, 222), New Size(115, 52), False, 11, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS("FNF_DoneFishingButton", Color.Green, Color.White, New Point(123, 222), New Size(115, 52), False, 11, True, False))

            ' This button spans 272–307, which covers Status1 at 282. The script moves Status1 to
            ' 320px whenever it shows the button.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_SightingMammalButton", Color.Green, Color.White, New Point(37, 272), New Size(166, 35), False, 11, True, False))

            ' A 240px-wide block with text-align centre centres the status text within the box.
            ' Status1 carries GPS errors and Status2 carries trip start or kept/released counts.
            .AppendLine("#" + "FNF" + "_" + "Status1" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:282px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto; ")
            .AppendLine("width:240px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("text-align:center;}")

            .AppendLine("#" + "FNF" + "_" + "Status2" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:303px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto;")
            .AppendLine("width:240px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:center;}")

            ' Top 338 is below the 320px form height, so this button is laid out past the form
            ' box's bottom edge.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_ManageSpeciesButton", Color.Green, Color.White, New Point(37, 338), New Size(166, 38), False, 12, True, False))

            ' Targets the jQuery Mobile inner and text spans under the element with id
            ' FNF_DoneFishingButton_div. The text is absolutely placed 33% down a 32px inner area,
            ' about 10.6px, to centre it vertically.
            .AppendLine("#FNF_DoneFishingButton_div .ui-btn-inner {")
            .AppendLine("position:relative;")
            .AppendLine("height:32px;")
            .AppendLine("}")
            .AppendLine("#FNF_DoneFishingButton_div .ui-btn-text {")
            .AppendLine("position:absolute;")
            .AppendLine("top:33%;")
            .AppendLine("left:0px;")
            .AppendLine("}")

        End With
        Return o.ToString
    End Function

    ''' <summary>
    ''' Emits one script holding every handler the markup calls. The VB If blocks run during
    ''' generation, so the mammal-only handler exists in the output only when Globals.IsMammalMode()
    ''' is true or Globals.SelectedDevice is "Mammal".
    ''' </summary>
    Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim o As New StringBuilder
        With o
            ' Holds the pending setTimeout id. FishNow_CleanUp passes it to clearTimeout to stop
            ' the chain of doTimer calls.
            .AppendLine("var FishNowTimer;")
            ' Page-level counter for the timer cycle. It is set to 1 only here and in doTimer's
            ' refresh branch, so reloading the page keeps whatever value the last cycle left.
            .AppendLine("var Ticks = 1;")

            ' Entry point for the page. It clears stored per-fish selections, sets button
            ' visibility and background from localStorage flags, and then either calls
            ' FishNow_Load2 directly or hands it to the trip broker as a callback.
            .AppendLine("function FishNow_Load() {")
            ' Removes fish ids left by an earlier capture, so pages opened from here start with no
            ' preselected fish.
            .AppendLine("   localStorage.removeItem('SfFishID');")
            .AppendLine("   localStorage.removeItem('Samp_FishID');")
            .AppendLine("   localStorage.removeItem('Samp_FishIDs');")
            ' The null check lets the same script run on the GetHTML layout, which has no
            ' mammal-sighting button.
            .AppendLine("   if(document.getElementById('FNF_SightingMammalButton') != null)")
            .AppendLine("       HideButton(document.getElementById('FNF_SightingMammalButton'));")
            ' localStorage holds strings, so assigning undefined to UseMammal stores the text
            ' 'undefined'. That string, a missing key and 'true' all count as enabled. The button
            ' is never shown when the intended fishery is already Mammal.
            .AppendLine("   if (localStorage.MammalIncluded == 'true' && (localStorage.getItem('UseMammal') == null || localStorage.UseMammal == 'undefined' || localStorage.UseMammal == 'true') && localStorage.IntendedFishery != 'Mammal') {")
            .AppendLine("       ShowButton(document.getElementById('FNF_SightingMammalButton'));")
            .AppendLine("       document.getElementById('FNF_Status1').style.top = '320px';")
            .AppendLine("   }")
            ' A red page background marks training mode. Any TrainingMode value other than missing
            ' or 'false' counts as training.
            .AppendLine("   if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("       document.body.style.background = '#000000';")
            .AppendLine("   } else {")
            .AppendLine("       document.body.style.background = '" + GUIBuilder.ColorToHexStr(Color.Red) + "';")
            .AppendLine("   }")

            ' With GPS not forced, the coordinate area is reused for a location name: the latitude
            ' caption is renamed, the longitude caption hidden, and the GPS caption changed to
            ' plain "Time: ".
            .AppendLine("   if(localStorage.ForceGPS == 'No') {")
            .AppendLine("       document.getElementById('FNF_Latitude').innerHTML = 'Location Name: ';")
            .AppendLine("       document.getElementById('FNF_LocationNameValue').style.visibility = 'visible';")
            .AppendLine("       if (localStorage.LocationName != undefined && localStorage.LocationName != 'null'){")
            .AppendLine("           document.getElementById('FNF_LocationNameValue').innerHTML = localStorage.LocationName;")
            .AppendLine("       }")
            .AppendLine("       document.getElementById('FNF_Longitude').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('FNF_GPS').innerHTML = 'Time: ';")
            .AppendLine("   }")

            ' Shellfish Survey does not look up a trip. Summary, done and fishing-for buttons are
            ' hidden, and FishNow_Load2 receives null, which its first branch expects.
            .AppendLine("   if (localStorage.IntendedFishery == 'Shellfish Survey') {")
            .AppendLine("       HideButton(document.getElementById('FNF_CatchSummaryButton'));")
            .AppendLine("       HideButton(document.getElementById('FNF_DoneFishingButton'));")
            .AppendLine("       HideButton(document.getElementById('FNF_FishForButton'));")
            .AppendLine("       FishNow_Load2(null);")
            ' Mammal mode renames the main and summary buttons and hides the fishery caption. It
            ' then loads the last trip the same way as the default branch.
            .AppendLine("   } else if(localStorage.IntendedFishery == 'Mammal') {")
            .AppendLine("       SetButtonText(document.getElementById('FNF_FishButton'), 'Mammal !!');")
            .AppendLine("       document.getElementById('FNF_CatchSummaryButton').style.whiteSpace = 'normal';")
            .AppendLine("       SetButtonText(document.getElementById('FNF_CatchSummaryButton'), 'Sighting Summary');")
            .AppendLine("       var tripFisheryBroker = new TripFisheryBroker();")
            .AppendLine("       document.getElementById('FNF_GroundFishing').style.visibility = 'hidden';")
            ' Evaluated in VB while the script text is built, not in the browser. `Or` evaluates
            ' both operands, so Globals.IsMammalMode() is always called here.
            If Globals.IsMammalMode() Or Globals.SelectedDevice = "Mammal" Then
                .AppendLine("       HideButton(document.getElementById('FNF_FishForButton'));")
                .AppendLine("       HideButton(document.getElementById('FNF_ManageSpeciesButton'));")
            End If
            ' FishNow_Load2 runs later, when the broker delivers the record, so nothing after this
            ' call can rely on the trip values being set yet.
            .AppendLine("       tripFisheryBroker.GetLastTripFisheryAndTrip(FishNow_Load2);")
            .AppendLine("   } else {")
            .AppendLine("       SetButtonText(document.getElementById('FNF_FishButton'), 'Fish !!');")
            .AppendLine("       SetButtonText(document.getElementById('FNF_CatchSummaryButton'), 'Catch Summary');")
            .AppendLine("       var tripFisheryBroker = new TripFisheryBroker();")
            .AppendLine("       tripFisheryBroker.GetLastTripFisheryAndTrip(FishNow_Load2);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Stops the timer and clears both status lines. Without clearTimeout, doTimer would
            ' keep rescheduling while an element with id FishNowForm is present.
            .AppendLine("function FishNow_CleanUp() {")
            .AppendLine("   clearTimeout(FishNowTimer);")
            .AppendLine("   localStorage.removeItem('SavedPredator');")
            .AppendLine("   document.getElementById('" + "FNF" + "_" + "Status1" + "').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('" + "FNF" + "_" + "Status2" + "').innerHTML = '&nbsp;';")
            .AppendLine("}")

            ' Fills the page from a trip record, or from the clock alone for a shellfish survey,
            ' and then starts the one-second timer. Every path ends by starting the timer.
            .AppendLine("function FishNow_Load2(TripFisheryTrip) {")
            ' Both conditions are needed. For any other fishery the else branch reads fields of
            ' TripFisheryTrip, so callers outside the survey case must pass a record.
            .AppendLine("   if(TripFisheryTrip == null && localStorage.IntendedFishery == 'Shellfish Survey') {")
            .AppendLine("       document.getElementById('FNF_GroundFishing').innerHTML = 'Shellfish Survey';")
            .AppendLine("       document.getElementById('FNF_Status2').innerHTML = '';")
            .AppendLine("       var d = new Date();")
            ' PadLeft pads each part to two digits. getMonth() is zero-based, so January becomes 0
            ' + 1 = 1 and pads to "01", and 9 minutes becomes "09".
            .AppendLine("       document.getElementById('FNF_Time').innerHTML = d.getFullYear() + '-' + PadLeft((d.getMonth() + 1), 2, '0') + '-' + PadLeft(d.getDate(), 2, '0') + ' ' + PadLeft(d.getHours(), 2, '0') + ':' + PadLeft(d.getMinutes(), 2, '0') + ':' + PadLeft(d.getSeconds(), 2, '0');")
            .AppendLine("       if(localStorage.ForceGPS != 'No') {")
            .AppendLine("           var gpsBroker = new GPSBroker();")
            .AppendLine("           gpsBroker.ReadGPS(FishNow_GoodGPSRead, null, null);")
            .AppendLine("       }")
            ' Copies the trip id, fishery and start time into localStorage for later pages.
            ' StartTime and TripStartTime are read as Date objects here, because getFullYear() and
            ' the other getters are called on them.
            .AppendLine("   } else {")
            .AppendLine("       if (localStorage.IntendedFishery == 'Shellfish') {")
            .AppendLine("           SetButtonText(document.getElementById('FNF_FishButton'), 'Enter Shellfish');")
            .AppendLine("       }")
            .AppendLine("       localStorage.TripID = TripFisheryTrip.TripID;")
            .AppendLine("       localStorage.Fishery = TripFisheryTrip.Fishery;")
            .AppendLine("       localStorage.StartTime = TripFisheryTrip.StartTime;")
            .AppendLine("       document.getElementById('FNF_GroundFishing').innerHTML = TripFisheryTrip.Fishery + ' fishing ' + TripFisheryTrip.TotalAnglers + ' anglers';")
            ' Status2 first shows the trip start. FNF_LoadKeptRelCount overwrites it once counts
            ' arrive, but only if at least one count is above zero.
            .AppendLine("       document.getElementById('FNF_Status2').innerHTML = 'Trip Started: ' + TripFisheryTrip.TripStartTime.getFullYear() + '-' + PadLeft((TripFisheryTrip.TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripFisheryTrip.TripStartTime.getDate(), 2, '0')  + ' ' + PadLeft(TripFisheryTrip.TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripFisheryTrip.TripStartTime.getMinutes(), 2, '0') + ':' + PadLeft(TripFisheryTrip.TripStartTime.getSeconds(), 2, '0');")
            .AppendLine("       document.getElementById('FNF_Time').innerHTML = TripFisheryTrip.StartTime.getFullYear() + '-' + PadLeft((TripFisheryTrip.StartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripFisheryTrip.StartTime.getDate(), 2, '0')  + ' ' + PadLeft(TripFisheryTrip.StartTime.getHours(), 2, '0') + ':' + PadLeft(TripFisheryTrip.StartTime.getMinutes(), 2, '0') + ':' + PadLeft(TripFisheryTrip.StartTime.getSeconds(), 2, '0')")
            .AppendLine("       var gpsBroker = new GPSBroker();")
            ' Stored start coordinates are shown only when GPS is forced. Otherwise the value
            ' cells are blanked, leaving the location name as the only position shown.
            .AppendLine("       if(TripFisheryTrip.StartLatitude != null && localStorage.ForceGPS != 'No') {")
            .AppendLine("           document.getElementById('FNF_LatitudeValue').innerHTML = gpsBroker.GetLatDegMinSec(TripFisheryTrip.StartLatitude);")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('FNF_LatitudeValue').innerHTML = '';")
            .AppendLine("       }")
            .AppendLine("       if(TripFisheryTrip.StartLongitude != null && localStorage.ForceGPS !='No') {")
            .AppendLine("           document.getElementById('FNF_LongitudeValue').innerHTML = gpsBroker.GetLongDegMinSec(TripFisheryTrip.StartLongitude);")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('FNF_LongitudeValue').innerHTML = '';")
            .AppendLine("       }")
            ' Shellfish uses the "SF" count query. Every other fishery uses the general one, and
            ' both report back to the same callback.
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       if (localStorage.IntendedFishery == 'Shellfish') { ")
            .AppendLine("           fishBroker.GetRecordKeptRelCountSF(TripFisheryTrip.TripID, FNF_LoadKeptRelCount);")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           fishBroker.GetRecordKeptRelCount(TripFisheryTrip.TripID, FNF_LoadKeptRelCount);")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Sets the indicator's starting state and clears any old GPS error. The first doTimer
            ' call follows one second later.
            .AppendLine("   document.getElementById('FNF_TicToc').innerHTML = '-';")
            .AppendLine("   document.getElementById('FNF_Status1').innerHTML = '';")
            .AppendLine("   FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("}")

            ' Counts[0] is shown as kept and Counts[1] as released, each only if above zero. For
            ' example [3, 2] gives " Kept 3 Released 2", [0, 2] gives " Released 2", and [0, 0]
            ' leaves Status2 unchanged.
            .AppendLine("function FNF_LoadKeptRelCount(Counts) {")
            .AppendLine("   var newStatus = '';")
            .AppendLine("   if(Counts[0] > 0) {")
            .AppendLine("       newStatus = ' Kept ' + Counts[0];")
            .AppendLine("   }")
            .AppendLine("   if(Counts[1] > 0) {")
            .AppendLine("       newStatus = newStatus + ' Released ' + Counts[1];")
            .AppendLine("   }")
            .AppendLine("   if (newStatus != '') {")
            .AppendLine("       document.getElementById('FNF_Status2').innerHTML = newStatus;")
            .AppendLine("   }")
            .AppendLine("}")

            ' One-time GPS callback used by the shellfish-survey load. It shows the position in
            ' degrees, minutes and seconds and stores the raw decimals for the capture pages.
            .AppendLine("function FishNow_GoodGPSRead(position) {")
            .AppendLine("   var gpsBroker = new GPSBroker();")
            .AppendLine("   document.getElementById('FNF_LatitudeValue').innerHTML = gpsBroker.GetLatDegMinSec(position.coords.latitude);")
            .AppendLine("   document.getElementById('FNF_LongitudeValue').innerHTML = gpsBroker.GetLongDegMinSec(position.coords.longitude);")
            .AppendLine("   localStorage.LatitudeCaught = position.coords.latitude;")
            .AppendLine("   localStorage.LongitudeCaught = position.coords.longitude;")
            .AppendLine("}")

            ' Timer step, run once a second. Ticks goes 2 '|', 3 '-', 4 '|', then at 5 it resets
            ' to 1 and refreshes the clock and GPS. So the refresh happens every fourth step and
            ' the indicator alternates in between.
            .AppendLine("function doTimer(){")
            ' The chain stops on its own once no element with id FishNowForm exists, because this
            ' branch is the only place the next timeout is scheduled.
            .AppendLine("   if(document.getElementById('FishNowForm') != null) {")
            .AppendLine("       Ticks++;")
            .AppendLine("       if(Ticks % 5 == 0){")
            .AppendLine("           Ticks = 1;")
            .AppendLine("           var d = new Date();")
            .AppendLine("           document.getElementById('FNF_Time').innerHTML = d.getFullYear() + '-' + PadLeft((d.getMonth() + 1), 2, '0') + '-' + PadLeft(d.getDate(), 2, '0') + ' ' + PadLeft(d.getHours(), 2, '0') + ':' + PadLeft(d.getMinutes(), 2, '0') + ':' + PadLeft(d.getSeconds(), 2, '0');")
            ' With GPS forced, the next step is scheduled only inside the success and error
            ' callbacks. The timer therefore pauses for as long as each read takes.
            .AppendLine("           if(localStorage.ForceGPS != 'No') {")
            .AppendLine("               var gpsBroker = new GPSBroker();")
            .AppendLine("               gpsBroker.ReadGPS(")
            .AppendLine("                   function(position){")
            .AppendLine("                       if (localStorage.IntendedFishery == 'Mammal') {")
            .AppendLine("                           SetButtonText(document.getElementById('FNF_FishButton'), 'Mammal !!');")
            .AppendLine("                       }")
            .AppendLine("                       else if (localStorage.IntendedFishery != 'Shellfish') {")
            .AppendLine("                           SetButtonText(document.getElementById('FNF_FishButton'), 'Fish !!');")
            .AppendLine("                       }")
            .AppendLine("                       else {")
            .AppendLine("                           SetButtonText(document.getElementById('FNF_FishButton'), 'Enter Shellfish');")
            .AppendLine("                       }")
            .AppendLine("                       document.getElementById('FNF_Status1').innerHTML = '';")
            ' A good read restores the fishery-specific button label, turns the button forest
            ' green and clears any GPS error.
            .AppendLine("                       SetButtonBackColor(document.getElementById('FNF_FishButton'), '" + GUIBuilder.ColorToHexStr(Color.ForestGreen) + "');")
            .AppendLine("                       var gpsBroker = new GPSBroker();")
            .AppendLine("                       document.getElementById('FNF_LatitudeValue').innerHTML = gpsBroker.GetLatDegMinSec(position.coords.latitude);")
            .AppendLine("                       document.getElementById('FNF_LongitudeValue').innerHTML = gpsBroker.GetLongDegMinSec(position.coords.longitude);")
            .AppendLine("                       FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("                   }, ")
            ' A failed read sets the button label to 'GPS Waiting...' and turns it red.
            ' FNF_FishButtonClick ignores clicks while that exact label is present, so fishing is
            ' blocked until a later read succeeds.
            .AppendLine("                   function(error){")
            .AppendLine("                       SetButtonText(document.getElementById('FNF_FishButton'), 'GPS Waiting...');")
            .AppendLine("                       document.getElementById('FNF_Status1').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("                       SetButtonBackColor(document.getElementById('FNF_FishButton'), '" + GUIBuilder.ColorToHexStr(Color.Red) + "');")
            .AppendLine("                       document.getElementById('FNF_LatitudeValue').innerHTML = '';")
            .AppendLine("                       document.getElementById('FNF_LongitudeValue').innerHTML = '';")
            .AppendLine("                       FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("                   }, null")
            .AppendLine("               );")
            ' Without forced GPS, only the clock is refreshed and the next step is scheduled
            ' straight away.
            .AppendLine("           } else {")
            .AppendLine("               FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("           }")
            .AppendLine("       } else if(Ticks % 2 == 0){")
            .AppendLine("           document.getElementById('" + "FNF" + "_" + "TicToc" + "').innerHTML = '|';")
            .AppendLine("           FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('" + "FNF" + "_" + "TicToc" + "').innerHTML = '-';")
            .AppendLine("           FishNowTimer = setTimeout(doTimer, 1000);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Opens the page for choosing the intended fishery.
            .AppendLine("function FNF_FishForButtonClick(){")
            .AppendLine("   loadPage('FishFor.html');")
            .AppendLine("}")

            ' With GPS forced, it takes a fresh reading behind a progress display. Without GPS it
            ' goes straight to FNF_GoodRead(null).
            .AppendLine("function FNF_FishButtonClick(){")
            .AppendLine("   if(GetButtonText(document.getElementById('FNF_FishButton')) != 'GPS Waiting...' && localStorage.ForceGPS != 'No') {")
            .AppendLine("       DisplayProgress('Reading GPS');")
            .AppendLine("       var gpsBroker = new GPSBroker();")
            .AppendLine("       gpsBroker.ReadGPS(FNF_GoodRead, FNF_BadRead, null);")
            ' This check also applies when GPS is not forced, but only doTimer's error callback
            ' sets 'GPS Waiting...', and that callback runs only when GPS is forced.
            .AppendLine("   } else if (GetButtonText(document.getElementById('FNF_FishButton')) != 'GPS Waiting...') {")
            .AppendLine("       FNF_GoodRead(null);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Records where and when a catch is made and opens the capture page for the intended
            ' fishery. It is reached from a successful GPS read or directly with null when GPS is
            ' not forced.
            .AppendLine("function FNF_GoodRead(position) {")
            .AppendLine("   HideProgress();")
            ' localStorage converts values to strings, so null is stored as the text 'null' and
            ' coordinates as decimal strings.
            .AppendLine("   if(position != null) {")
            .AppendLine("       localStorage.LatitudeCaught = position.coords.latitude;")
            .AppendLine("       localStorage.LongitudeCaught = position.coords.longitude;")
            .AppendLine("   } else {")
            .AppendLine("       localStorage.LatitudeCaught = null;")
            .AppendLine("       localStorage.LongitudeCaught = null;")
            .AppendLine("   }")
            ' Stored as the Date's string form, not as a Date object.
            .AppendLine("   localStorage.TimeCaught = new Date();")
            ' Routes by exact fishery name: Salmon, Shellfish, Groundfish, Shellfish Survey or
            ' Mammal. Any other value, including a missing one, opens CatchGfOther.html.
            .AppendLine("   if(localStorage.IntendedFishery == 'Salmon') {")
            .AppendLine("       loadPage('CatchSalmon.html');")
            .AppendLine("   }else if(localStorage.IntendedFishery == 'Shellfish') {")
            .AppendLine("       loadPage('CatchSf.html');")
            .AppendLine("   } else if(localStorage.IntendedFishery == 'Groundfish') {")
            .AppendLine("       loadPage('CatchGf.html');")
            .AppendLine("   } else if(localStorage.IntendedFishery == 'Shellfish Survey') {")
            .AppendLine("       localStorage.SurveyStartTime = new Date();")
            .AppendLine("       loadPage('SfSurvey.html');")
            .AppendLine("   } else if(localStorage.IntendedFishery == 'Mammal') {")
            .AppendLine("       loadPage('AliveDead.html');")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' A failed click-time read stays on this page and only shows the error in Status1.
            .AppendLine("function FNF_BadRead(error) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   document.getElementById('" + "FNF" + "_" + "Status1" + "').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("}")

            ' Opens the same page as the Mammal fishery branch of FNF_GoodRead, without taking a
            ' GPS reading first.
            .AppendLine("function FNF_SightingMammalButtonClick(){")
            .AppendLine("   loadPage('AliveDead.html');")
            .AppendLine("}")

            ' The function body is chosen while the script is generated. In mammal mode it counts
            ' the trip's mammal records first; otherwise it opens DoneFishing.html directly.
            .AppendLine("function FNF_DoneFishingClick(){")
            ' `OrElse` skips the SelectedDevice check when Globals.IsMammalMode() is true. The
            ' result matches the `Or` test above.
            If Globals.IsMammalMode() OrElse Globals.SelectedDevice = "Mammal" Then
                .AppendLine("   var mammalBroker = new MammalBroker();")
                ' TripID comes back from localStorage as a string, so parseInt turns it into a
                ' number before it goes to the broker.
                .AppendLine("   mammalBroker.GetRecordCount(parseInt(localStorage.TripID), FNF_DoneMammal);")
            Else
                .AppendLine("   loadPage('DoneFishing.html');")
            End If
            .AppendLine("}")

            ' Uses the same condition as FNF_DoneFishingClick, so the callback it names is always
            ' defined in the same emitted script.
            If Globals.IsMammalMode() OrElse Globals.SelectedDevice = "Mammal" Then
                .AppendLine("function FNF_DoneMammal(Count) {")
                .AppendLine("   if (Count > 0)")
                .AppendLine("       loadPage('MammalComments.html');")
                .AppendLine("   else")
                ' With no mammal records for the trip, MammalComments.html is skipped and
                ' MCom_DoneClick is called with false.
                .AppendLine("       MCom_DoneClick(false);")
                .AppendLine("}")
            End If

            ' Fetches the current trip and passes it to Summary_Load. Which summary page opens
            ' depends on what has been recorded.
            .AppendLine("function FNF_CatchSummaryButtonClick(){")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   tripBroker.GetCurrentTrip(Summary_Load);")
            .AppendLine("}")

            .AppendLine("function Summary_Load(CurrentTrip){")
            ' With no current trip, nothing happens and the click has no visible effect.
            .AppendLine("   if (CurrentTrip != null){")
            .AppendLine("       if (localStorage.IntendedFishery != 'Mammal') {")
            .AppendLine("           var fishBroker = new FishBroker();")
            .AppendLine("           fishBroker.GetRecordCounts(CurrentTrip.TripID, Summary_Load2);")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           var mammalBroker = new MammalBroker();")
            .AppendLine("           mammalBroker.GetRecordCount(CurrentTrip.TripID, MammalSummary_Load2);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Counts must have six entries. A summary page for a single category opens only when
            ' exactly one of indexes 0–4 is above zero and all others are zero. Anything else
            ' opens the menu.
            .AppendLine("function Summary_Load2(Counts){")
            ' All six zero opens the menu, as does any mix of categories. For example [0, 4, 0, 2,
            ' 0, 0] has two non-zero entries and falls through to the final else.
            .AppendLine("   if(Counts[0] + Counts[1] + Counts[2] + Counts[3] + Counts[4] + Counts[5] == 0){")
            .AppendLine("       loadPage('CatchSummaryMenu.html');")
            ' Index 1, 3 and 4 alone all open GfSummary.html, with SummarySpeciesType set to
            ' 'Groundfish', 'Rockfish' or 'Other' respectively. Index 0 alone opens the salmon
            ' summary and index 2 alone the shellfish summary.
            .AppendLine("   }else if(Counts[0] > 0 && Counts[1] == 0 && Counts[2] == 0 && Counts[3] == 0 && Counts[4] == 0 && Counts[5] == 0) {")
            .AppendLine("       loadPage('SalmonSummary.html');")
            .AppendLine("   } else if(Counts[1] > 0 && Counts[0] == 0 && Counts[2] == 0 && Counts[3] == 0 && Counts[4] == 0 && Counts[5] == 0) {")
            .AppendLine("       localStorage.SummarySpeciesType = 'Groundfish';")
            .AppendLine("       loadPage('GfSummary.html');")
            .AppendLine("   } else if(Counts[3] > 0 && Counts[0] == 0 && Counts[1] == 0 && Counts[2] == 0 && Counts[4] == 0 && Counts[5] == 0) {")
            .AppendLine("       localStorage.SummarySpeciesType = 'Rockfish';")
            .AppendLine("       loadPage('GfSummary.html');")
            .AppendLine("   } else if(Counts[4] > 0 && Counts[0] == 0 && Counts[1] == 0 && Counts[2] == 0            && Counts[3] == 0 && Counts[5] == 0) {")
            .AppendLine("       localStorage.SummarySpeciesType = 'Other';")
            .AppendLine("       loadPage('GfSummary.html');")
            .AppendLine("   } else if(Counts[2] > 0 && Counts[0] == 0 && Counts[1] == 0 && Counts[3] == 0 && Counts[4] == 0 && Counts[5] == 0) {")
            .AppendLine("       loadPage('SfSummary.html');")
            ' Also catches index 5 alone, since no branch tests it by itself. For example [0, 0,
            ' 0, 0, 0, 3] opens the menu.
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchSummaryMenu.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' The record count is received but not checked, so the mammal summary opens whatever
            ' it is.
            .AppendLine("function MammalSummary_Load2(Count){")
            .AppendLine("   loadPage('MammalSummary.html');")
            .AppendLine("}")

            ' Opens the species selection page.
            .AppendLine("function FNF_ManageSpeciesButtonClick() {")
            .AppendLine("   loadPage('SelectSpecies.html');")
            .AppendLine("}")
        End With
        Return o.ToString
    End Function

    ''' <summary>
    ''' Used as the stylesheet file name in GetHTML and, with "Form" appended, as the CSS selector
    ''' for the outer box.
    ''' </summary>
    Function GetName() As String Implements MobileFormInterface.GetName
        Return "FishNow"
    End Function

    ''' <summary>
    ''' Inner controls for mammal mode. The main button reads "Mammal !!", the summary label breaks
    ''' onto two lines, and there is no mammal-sighting button. Value divs start empty instead of
    ''' holding &amp;nbsp;.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Dim o As New StringBuilder
        With o
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_FishForButton", "Fishing For...", "onClick=""FNF_FishForButtonClick()""", True, False, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "GroundFishing" + """></div>")
            .AppendLine("       <div ID=""" + "FNF" + "_FishButtonGroup" + """ data-role=""controlgroup"">")
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton0", "&nbsp;", "onClick=""FNF_FishButtonClick()""", True, True, False, ""))
            ' The script's load and timer code rewrite this label to match the intended fishery,
            ' so this text holds only until FishNow_Load runs.
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton", "Mammal !!", "onClick=""FNF_FishButtonClick()""", True, False, False, ""))
            .AppendLine("           " + GUIBuilder.GetButtonHTML("FNF_FishButton1", "&nbsp;", "onClick=""FNF_FishButtonClick()""", True, True, False, ""))
            .AppendLine("       </div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "TicToc" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "GPS" + """>GPS Time:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Time" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Open" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Latitude" + """>Latitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LatitudeValue" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Longitude" + """>Longitude:</div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LongitudeValue" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "LocationNameValue" + """></div>")
            ' The <BR /> splits the label over two lines to fit the 110px-wide button that
            ' GetMammalCSS gives it.
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_CatchSummaryButton", "Sightings<BR />Summary", "onClick=""FNF_CatchSummaryButtonClick()""", True, True, False, ""))
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_DoneFishingButton", "Done", "onClick=""FNF_DoneFishingClick()""", True, True, False, ""))
            .AppendLine("       <div id=""" + "FNF" + "_" + "Status1" + """></div>")
            .AppendLine("       <div id=""" + "FNF" + "_" + "Status2" + """></div>")
            .AppendLine("       " + GUIBuilder.GetButtonHTML("FNF_ManageSpeciesButton", "Manage Species", "onClick=""FNF_ManageSpeciesButtonClick()""", True, True, False, ""))
        End With
        Return o.ToString
    End Function

    ''' <summary>
    ''' Mammal mode uses the same script. Its mammal-specific parts come from the Globals checks
    ''' inside GetJS and from localStorage.IntendedFishery at run time.
    ''' </summary>
    Function GetMammalJS() As String Implements ZallaTra.MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function

    ''' <summary>
    ''' Same layout scheme as GetCSS but more compact. The control group starts 10px higher and the
    ''' rows below it 15px higher. There are no rules for the fishing-for, mammal-sighting or
    ''' manage-species buttons.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Dim o As New StringBuilder
        With o

            .AppendLine("#" + GetName() + "Form {")
            .AppendLine("   position:absolute; ")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width:  240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#" + "FNF" + "_" + "GroundFishing" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:42px;")
            .AppendLine("left:0px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine(" width:100%;")
            .AppendLine("text-align:center;")
            .AppendLine("}")

            .AppendLine("#" + "FNF" + "_FishButtonGroup" + " {")
            .AppendLine("   position: absolute;")
            ' 54 + 110 = 164, so the group ends just above the status row at 166.
            .AppendLine("   top: 54px;")
            .AppendLine("   left: 37px;")
            .AppendLine("   height: 110px;")
            .AppendLine("   width: 166px;")
            .AppendLine("}")

            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton0", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_FishButton1", Color.Green, Color.White, Nothing, Nothing, False, 16, True, False))

            .AppendLine("#" + "FNF" + "_" + "TicToc" + " {")
            .AppendLine("position:absolute;")
            ' Each row sits 15px higher than in GetCSS: 181 becomes 166, 193 becomes 178 and 205
            ' becomes 190.
            .AppendLine("top:166px;")
            .AppendLine("left:7px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "GPS" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:166px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "Time" + " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 166px;")
            .AppendLine("   left: 122px;")
            .AppendLine("   color: white;")
            .AppendLine("   white-space: nowrap;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("}")

            .AppendLine("#" + "FNF" + "_" + "Open" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:182px;")
            .AppendLine("left:7px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "Latitude" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:178px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "LatitudeValue" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:178px;")
            .AppendLine("left:147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "Longitude" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:190px;")
            .AppendLine("left:59px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "LongitudeValue" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:190px;")
            .AppendLine("left:147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine("#" + "FNF" + "_" + "LocationNameValue" + " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 178px;")
            .AppendLine("   left: 147px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("   color: white;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")

            ' The two bottom buttons span 0–110 and 130–240, so they are flush with both edges and
            ' 20px apart.
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_CatchSummaryButton", Color.Green, Color.White, New Point(0, 207), New Size(110, 52), False, 11, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("FNF_DoneFishingButton", Color.Green, Color.White, New Point(130, 207), New Size(110, 52), False, 11, True, False))

            ' Status1 uses the bold size-9 font here, while GetCSS uses a regular size-8 font. It
            ' sits just below the bottom buttons, which end at 207 + 52 = 259.
            .AppendLine("#" + "FNF" + "_" + "Status1" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:257px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto; ")
            .AppendLine("width:240px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:center;}")

            .AppendLine("#" + "FNF" + "_" + "Status2" + " {")
            .AppendLine("position:absolute;")
            .AppendLine("top:272px;")
            .AppendLine("color:white;")
            .AppendLine("margin-left:auto;")
            .AppendLine("margin-right:auto;")
            .AppendLine("width: 240px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:center;}")

            ' Same vertical centring of the done button's text as in GetCSS: 33% of the 32px inner
            ' height, about 10.6px down.
            .AppendLine("#FNF_DoneFishingButton_div .ui-btn-inner {")
            .AppendLine("position:relative;")
            .AppendLine("height:32px;")
            .AppendLine("}")
            .AppendLine("#FNF_DoneFishingButton_div .ui-btn-text {")
            .AppendLine("position:absolute;")
            .AppendLine("top:33%;")
            .AppendLine("left:0px;")
            .AppendLine("}")

        End With
        Return o.ToString
    End Function

End Class
