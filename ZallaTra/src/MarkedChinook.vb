''' <summary>
''' Builds, as strings, the markup, style rules and browser script for a mobile page where the user
''' records whether caught Chinook are marked, unmarked or unknown. GetHTML or GetJQueryMobilePage
''' supplies two side-by-side panels, one for a kept fish and one for a released fish. GetCSS places
''' those panels and GetJS fills and saves them. The element IDs prefixed MarkedChi_ tie all three
''' strings together, so renaming one means changing it everywhere. At run time the script works
''' through a queue of Chinook IDs held in localStorage.Mark_FishIDs: it shows at most one kept and
''' one released fish per pass, saves their marks and reloads until the queue is empty, then moves
''' to the Coho page or the next step.
''' </summary>
Public Class MarkedChinook
    Implements MobileFormInterface

    ''' <summary>
    ''' Returns a complete standalone HTML document. The stylesheet link takes its file name from
    ''' GetName, so the page looks for a file named MarkedChinook.css relative to itself.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder
        With sb

            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Marked Chinook</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The link element sits inside the content div rather than in HEAD. Its href is built
            ' as GetName() & ".css", which gives MarkedChinook.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id =""MarkedChinookForm"">")
            ' Heading text only; the script never changes it.
            .AppendLine("               <div id=""MarkedChi_MarkedOrUnMarked"">Select Marked or Unmarked</div>")
            ' Kept panel: label, weight text, length text, three choice buttons and the fish ID.
            ' MarkedChinook_Load2 fills the empty divs. The Done handler later reads the FishID
            ' div's text back as the record key, so that div must hold only the number.
            .AppendLine("               <div id=""MarkedChi_KeptChinookPanel"">")
            .AppendLine("                   <div id=""MarkedChi_KeptChinookLabel""> &nbsp;Kept&nbsp; Chinook</div>")
            .AppendLine("                   <div id=""MarkedChi_KeptChinooklbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedChi_KeptChinookLength"">&nbsp;</div>")
            ' Each choice button passes its own ID to MarkedChi_MarkBtnClick. That function relies
            ' on the ID starting with MarkedChi_Kept or MarkedChi_Released to know which panel the
            ' button belongs to.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapMarkedButton", "Marked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapMarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapUnmarkedButton", "Unmarked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapUnmarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapUnknownButton", "Unknown", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapUnknownButton')""", True, False, False, ""))
            .AppendLine("                   <div id=""MarkedChi_KeptChinookFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            ' The released panel mirrors the kept one, with Released in every ID. The script
            ' builds these IDs by joining a prefix to a fixed suffix, so both sets must keep the
            ' same suffixes.
            .AppendLine("               <div id=""MarkedChi_ReleasedChinookPanel"">")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLabel"">Released Chinook</div>")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLength"">&nbsp;</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapMarkedButton", "Marked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapMarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapUnmarkedButton", "Unmarked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapUnmarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapUnknownButton", "Unknown", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapUnknownButton')""", True, False, False, ""))
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            ' Status line the script uses for progress and validation messages.
            .AppendLine("               <div id=""MarkedChi_Status"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedChi_BackButton", "Back", "", True, False, False, ""))
            ' Done validates the selections and saves them through MarkedChi_DoneBtnClick.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedChi_DoneButton", "Done", "onClick=""MarkedChi_DoneBtnClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")

        End With
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns the same form content as GetHTML but without the document wrapper or the
    ''' MarkedChinookForm div, so it can be inserted into a larger page. Every GetButtonHTML call
    ''' here passes True as the fifth argument, where GetHTML passes False. The IDs and click
    ''' handlers are otherwise identical.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("               <div id=""MarkedChi_MarkedOrUnMarked"">Select Marked or Unmarked</div>")
            .AppendLine("               <div id=""MarkedChi_KeptChinookPanel"">")
            .AppendLine("                   <div id=""MarkedChi_KeptChinookLabel""> &nbsp;Kept&nbsp; Chinook</div>")
            .AppendLine("                   <div id=""MarkedChi_KeptChinooklbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedChi_KeptChinookLength"">&nbsp;</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapMarkedButton", "Marked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapMarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapUnmarkedButton", "Unmarked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapUnmarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_KeptChinookTapUnknownButton", "Unknown", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_KeptChinookTapUnknownButton')""", True, True, False, ""))
            .AppendLine("                   <div id=""MarkedChi_KeptChinookFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""MarkedChi_ReleasedChinookPanel"">")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLabel"">Released Chinook</div>")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookLength"">&nbsp;</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapMarkedButton", "Marked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapMarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapUnmarkedButton", "Unmarked", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapUnmarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedChi_ReleasedChinookTapUnknownButton", "Unknown", "onClick=""MarkedChi_MarkBtnClick('MarkedChi_ReleasedChinookTapUnknownButton')""", True, True, False, ""))
            .AppendLine("                   <div id=""MarkedChi_ReleasedChinookFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""MarkedChi_Status"">&nbsp;</div>")
            ' Here Back calls HistBack(1). MarkedChinook_Load shows or hides this button depending
            ' on how the page was reached.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedChi_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedChi_DoneButton", "Done", "onClick=""MarkedChi_DoneBtnClick()""", True, True, False, ""))

        End With
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns absolutely positioned style rules keyed by the same IDs as the markup. All
    ''' coordinates are pixels relative to the enclosing element.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder
        With sb
            ' A left of 50% with a negative margin of half the 240px width centres the form,
            ' because its left edge lands 120px left of the midline.
            .AppendLine("#MarkedChinookForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#MarkedChi_MarkedOrUnMarked {")
            .AppendLine("position:absolute;")
            .AppendLine("top:0px;")
            .AppendLine("left:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:23px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("text-align:center;}")
            ' Both panels start hidden. A panel only counts as shown once the script sets its
            ' inline visibility to visible. The Done and update handlers test that inline value to
            ' decide which fish to save.
            .AppendLine("#MarkedChi_KeptChinookPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 40px;")
            .AppendLine("   left: 3px;")
            ' The kept panel spans 3px to 104px and the released panel, at left 133px, spans 133px
            ' to 234px. That leaves a 29px gap inside the 240px form.
            .AppendLine("   width: 101px;")
            .AppendLine("   height: 230px;")
            .AppendLine("   background-color: white;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine("#MarkedChi_KeptChinookLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 4px;")
            .AppendLine("   top: 1px;")
            .AppendLine("   width: 86px;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Gainsboro) & ";")
            .AppendLine("   color: black;")
            ' The font-size declaration that follows comes later in the same rule. Under CSS
            ' cascade order it therefore overrides any size the GetCSSFont output sets.
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")
            .AppendLine("#MarkedChi_KeptChinooklbs {")
            .AppendLine("position:absolute;")
            .AppendLine("left:5px;")
            .AppendLine("top:42px;")
            .AppendLine("width:85px;")
            .AppendLine("height:17px;")
            .AppendLine("color:black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:center;}")
            .AppendLine("#MarkedChi_KeptChinookLength {")
            .AppendLine("position:absolute;")
            .AppendLine("left:1px;")
            .AppendLine("top:59px;")
            .AppendLine("width:90px;")
            .AppendLine("height:50px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:black;}")
            ' The three choice buttons are stacked at top 92, 133 and 174. A 41px step with a 35px
            ' height leaves a 6px gap, and the last button ends at 209, just above the FishID line
            ' at 211. Color.Yellow here matches the colour the script writes back and tests as the
            ' unselected state.
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_KeptChinookTapMarkedButton", Color.Yellow, Color.Black, New Point(5, 92), New Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_KeptChinookTapUnmarkedButton", Color.Yellow, Color.Black, New Point(5, 133), New Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_KeptChinookTapUnknownButton", Color.Yellow, Color.Black, New Point(5, 174), New Size(90, 35), False, 10, True, False))
            .AppendLine("#MarkedChi_KeptChinookFishID {")
            .AppendLine("position:absolute;")
            .AppendLine("left:8px;")
            .AppendLine("top: 211px;")
            .AppendLine("width:73px;")
            .AppendLine("height:17px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, False, False))
            .AppendLine("color:black;}")
            ' Same layout as the kept panel, shifted to left 133px. The inner offsets are
            ' identical, so the contents of both panels line up.
            .AppendLine("#MarkedChi_ReleasedChinookPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 133px;")
            .AppendLine("   top: 40px;")
            .AppendLine("   width: 101px;")
            .AppendLine("   height: 230px;")
            .AppendLine("   background-color: white;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine("#MarkedChi_ReleasedChinookLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 4px;")
            .AppendLine("   top: 1px;")
            .AppendLine("   width: 86px;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Gainsboro) & ";")
            .AppendLine("   color: black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")
            .AppendLine("#MarkedChi_ReleasedChinookLbs {")
            .AppendLine("position:absolute;")
            .AppendLine("left:5px;")
            .AppendLine("top:42px;")
            .AppendLine("width:85px;")
            .AppendLine("height:17px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:black;}")
            .AppendLine("#MarkedChi_ReleasedChinookLength {")
            .AppendLine("position:absolute;")
            .AppendLine("left:1px;")
            .AppendLine("top:59px;")
            .AppendLine("width:90px;")
            .AppendLine("height:50px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:black;}")
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_ReleasedChinookTapMarkedButton", Color.Yellow, Color.Black, New Point(5, 92), New Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_ReleasedChinookTapUnmarkedButton", Color.Yellow, Color.Black, New Point(5, 133), New Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_ReleasedChinookTapUnknownButton", Color.Yellow, Color.Black, New Point(5, 174), New Size(90, 35), False, 10, True, False))
            .AppendLine("#MarkedChi_ReleasedChinookFishID {")
            .AppendLine("position:absolute;")
            .AppendLine("left:8px;")
            .AppendLine("top:211px;")
            .AppendLine("width:73px;")
            .AppendLine("height:17px;")
            .AppendLine("color:black;")
            .AppendLine("    " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("text-align:center;}")
            ' The status line sits at top 273, just below the panels, which end at 40 + 230 =
            ' 270px.
            .AppendLine("#MarkedChi_Status {")
            .AppendLine("   position:absolute;")
            .AppendLine("   left:4px;")
            .AppendLine("   top:273px;")
            .AppendLine("   width: 231px;")
            .AppendLine("   height: 16px;")
            .AppendLine("   color:white;")
            .AppendLine("    " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            ' Back and Done share the row at top 291. Done starts at 96px, 12px past Back's right
            ' edge at 1 + 83 = 84px.
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedChi_DoneButton", Color.LightBlue, Color.Black, New Point(96, 291), New Size(83, 32), False, 14, True, False))
        End With
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns the page script. Hex colours are spliced in from ColorToHexStr, so the colour the
    ''' script writes and the colour it compares against come from one source. On the read side,
    ''' comparisons go through rgbToHex, so they only match when that helper yields the same text
    ''' form as ColorToHexStr.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder
        With sb
            ' Entry point for the page. It picks which records to load from three localStorage
            ' keys and always hands the result to MarkedChinook_Load2. With no edit mode and no
            ' pending queue it fetches every fish for TimeCaught. With a pending queue it fetches
            ' only those IDs, and in edit mode it fetches the single FishID. An empty-string queue
            ' counts as no queue, because !'' is true.
            .AppendLine("function MarkedChinook_Load() {")
            .AppendLine("   document.getElementById('MarkedChi_Status').innerHTML = '';")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   if(localStorage.EditMode != 'true' && !localStorage.Mark_FishIDs) {")
            ' Back is offered only on a fresh entry that did not come from Lengths.html or
            ' MarkedCoho.html. Every queued or edit-mode pass hides it.
            .AppendLine("       if(GetLastForm() != 'Lengths.html' && GetLastForm() != 'MarkedCoho.html') {")
            .AppendLine("           ShowButton(document.getElementById('MarkedChi_BackButton'));")
            .AppendLine("       } else {")
            .AppendLine("           HideButton(document.getElementById('MarkedChi_BackButton'));")
            .AppendLine("       }")
            ' TimeCaught is parsed with new Date, so the stored value must be a string the Date
            ' constructor accepts.
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), MarkedChinook_Load2);")
            .AppendLine("   } else if(localStorage.EditMode != 'true') {")
            .AppendLine("       HideButton(document.getElementById('MarkedChi_BackButton'));")
            ' Resuming a queue: Load2 rebuilds the queue from whichever of these IDs come back.
            .AppendLine("       fishBroker.GetRecordsByFishIDs(localStorage.Mark_FishIDs, MarkedChinook_Load2);")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('MarkedChi_BackButton'));")
            .AppendLine("       fishBroker.GetRecordsByFishIDs(localStorage.FishID, MarkedChinook_Load2);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Resets the page for another visit. It drops the queue key, repaints all six choice
            ' buttons yellow and hides both panels. Nothing within this script calls it.
            .AppendLine("function MarkedChinook_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   document.getElementById('MarkedChi_KeptChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_KeptChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_KeptChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_ReleasedChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_ReleasedChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_ReleasedChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedChi_ReleasedChinookPanel').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('MarkedChi_KeptChinookPanel').style.visibility = 'hidden';")
            .AppendLine("}")
            ' Receives the fetched fish records. The first loop rebuilds localStorage.Mark_FishIDs
            ' as a list of every Chinook ID in the records, separated by a comma and a space; for
            ' IDs 5, 8 and 12 it becomes '5, 8, 12'. The second loop then fills the panels from
            ' the same list.
            .AppendLine("function MarkedChinook_Load2(FishList) {")
            .AppendLine("   var fish;")
            ' Clearing the queue first means it reflects only the records just fetched.
            .AppendLine("   localStorage.Mark_FishIDs = '';")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            ' Picks every Chinook whether or not it was released. Other species are left out of
            ' the queue.
            .AppendLine("       if((fish.SpeciesName == 'Chinook' && !fish.Released) || (fish.SpeciesName == 'Chinook' && fish.Released)) {")
            ' The first ID is stored bare and each later one gets the ', ' separator, so the list
            ' never starts with a comma. RemoveFromCommaList is later given this same format.
            .AppendLine("           if(!localStorage.Mark_FishIDs || localStorage.Mark_FishIDs.length == 0) {")
            .AppendLine("               localStorage.Mark_FishIDs = fish.FishID;")
            .AppendLine("           } else {")
            .AppendLine("               localStorage.Mark_FishIDs = localStorage.Mark_FishIDs + ', ' + fish.FishID;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' If the fetched records contain no Chinook, the page is skipped. It goes to
            ' MarkedCoho.html if any Coho is present, otherwise to FishNow.html.
            .AppendLine("   if(localStorage.Mark_FishIDs && localStorage.Mark_FishIDs.length > 0) {")
            .AppendLine("       document.getElementById('MarkedChi_Status').innerHTML = 'Loading marked Chinook...';")
            .AppendLine("   } else {")
            .AppendLine("       if(MarkedChi_CohoCaught(FishList)) {")
            .AppendLine("           loadPage('MarkedCoho.html');")
            .AppendLine("           return;")
            .AppendLine("       } else {")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("           return;")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Display text defaults. lbs and inch are reset at the top of each loop turn, so one
            ' fish's measurements never carry over to the next.
            .AppendLine("   var lbs = 'not<BR />measured';")
            .AppendLine("   var cm = '';")
            .AppendLine("   var inch = '';")
            .AppendLine("   var ChinookKeptAlready = false;")
            .AppendLine("   var ChinookRelAlready = false;")
            .AppendLine("    for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            .AppendLine("       lbs = 'not<BR />measured';")
            .AppendLine("       inch = '';")
            ' Worked example: Length 30.4 and Girth 18.6 with no Weight give inch 'Length: 30in
            ' Girth: 19in' and lbs ''. A Weight of 12.5 then sets lbs to '12.5 lbs'. With none of
            ' the three set, lbs stays 'not measured' split over two lines and inch stays empty.
            ' The loose != null test treats undefined the same as null.
            .AppendLine("       if(fish.Length != null) {")
            .AppendLine("           inch = 'Length: ' + Math.round(fish.Length) + 'in';")
            .AppendLine("           lbs = '';")
            .AppendLine("       }")
            .AppendLine("       if(fish.Girth != null) {")
            .AppendLine("           inch = inch + ' Girth: ' + Math.round(fish.Girth) + 'in';")
            .AppendLine("           lbs = '';")
            .AppendLine("       }")
            .AppendLine("       if(fish.Weight != null) {")
            .AppendLine("           lbs = fish.Weight + ' lbs';")
            .AppendLine("       }")
            ' Only the first kept Chinook and the first released Chinook in list order are shown;
            ' other species fall through to the empty else. Later Chinook stay in the queue and
            ' appear on a later pass, after this pair is saved.
            .AppendLine("       if(fish.SpeciesName == 'Chinook' && !fish.Released) {")
            .AppendLine("           if(!ChinookKeptAlready) {")
            ' A stored mark preselects its button in green. 'Marked' and 'Unmarked' pick their own
            ' buttons, and any other non-empty value picks Unknown. A null or empty mark leaves
            ' all three buttons unselected, so Done will demand a choice.
            .AppendLine("               if(fish.Marked != null && fish.Marked != '' && fish.Marked == 'Marked') {")
            .AppendLine("                   document.getElementById('MarkedChi_KeptChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked != '' & fish.Marked == 'Unmarked') {")
            .AppendLine("                   document.getElementById('MarkedChi_KeptChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked != '') {")
            .AppendLine("                   document.getElementById('MarkedChi_KeptChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               }")
            .AppendLine("               document.getElementById('MarkedChi_KeptChinookPanel').style.visibility = 'visible';")
            ' The fish ID written here is the key that MarkedChi_DoneBtnClick parses back with
            ' parseInt and that MarkedChi_GoodUpdate removes from the queue.
            .AppendLine("               document.getElementById('MarkedChi_KeptChinookFishID').innerHTML = fish.FishID;")
            .AppendLine("               document.getElementById('MarkedChi_KeptChinooklbs').innerHTML = lbs;")
            .AppendLine("               document.getElementById('MarkedChi_KeptChinookLength').innerHTML = inch;")
            .AppendLine("               ChinookKeptAlready = true;")
            .AppendLine("           }")
            .AppendLine("       } else if(fish.SpeciesName == 'Chinook' && fish.Released) {")
            .AppendLine("           if(!ChinookRelAlready) {")
            ' The released panel follows the same preselection rules as the kept panel.
            .AppendLine("               if(fish.Marked != null && fish.Marked == 'Marked') {")
            .AppendLine("                   document.getElementById('MarkedChi_ReleasedChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked == 'Unmarked') {")
            .AppendLine("                   document.getElementById('MarkedChi_ReleasedChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked != '') {")
            .AppendLine("                   document.getElementById('MarkedChi_ReleasedChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("               }")
            .AppendLine("               document.getElementById('MarkedChi_ReleasedChinookPanel').style.visibility = 'visible';")
            .AppendLine("               document.getElementById('MarkedChi_ReleasedChinookFishID').innerHTML = fish.FishID;")
            .AppendLine("               document.getElementById('MarkedChi_ReleasedChinookLbs').innerHTML = lbs;")
            .AppendLine("               document.getElementById('MarkedChi_ReleasedChinookLength').innerHTML = inch;")
            .AppendLine("               ChinookRelAlready = true;")
            .AppendLine("           }")
            .AppendLine("       } else {")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Clears the 'Loading' message set above once the panels are filled.
            .AppendLine("   document.getElementById('MarkedChi_Status').innerHTML = '';")
            .AppendLine("}")
            ' Returns true as soon as any record's SpeciesName is exactly 'Coho'; an empty list
            ' gives false.
            .AppendLine("function MarkedChi_CohoCaught(FishList) {")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       if(FishList[i].SpeciesName == 'Coho') {")
            .AppendLine("           return true;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   return false;")
            .AppendLine("}")
            ' Makes the three buttons of one panel behave like a radio group. The panel is
            ' inferred from the sender ID: anything starting with MarkedChi_Released belongs to
            ' the released panel, everything else to the kept panel. The two siblings are
            ' repainted yellow and the sender green, and the other panel is untouched. Selection
            ' state lives only in these background colours, which the Done handler reads back.
            .AppendLine("function MarkedChi_MarkBtnClick(sender) {")
            .AppendLine("   var Prefix = 'MarkedChi_Kept';")
            .AppendLine("   if(sender.indexOf('MarkedChi_Released') == 0) {")
            .AppendLine("       Prefix = 'MarkedChi_Released';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'ChinookTapMarkedButton') {")
            .AppendLine("       document.getElementById(Prefix + 'ChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'ChinookTapUnmarkedButton') {")
            .AppendLine("       document.getElementById(Prefix + 'ChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'ChinookTapUnknownButton') {")
            .AppendLine("       document.getElementById(Prefix + 'ChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("   document.getElementById(sender).style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "';")
            .AppendLine("}")
            ' Validates and saves the visible panels. Each visible panel needs a selected button;
            ' otherwise a status message names the panel and nothing is saved, even if the kept
            ' panel already passed. Each valid panel adds an object holding FishID and Marked,
            ' kept fish first. A panel never shown adds nothing, so if neither is visible an empty
            ' list goes to UpdateMarks.
            .AppendLine("function MarkedChi_DoneBtnClick() {")
            .AppendLine("   var FishList = new Array();")
            .AppendLine("   var fish;")
            .AppendLine("   if(document.getElementById('MarkedChi_KeptChinookPanel').style.visibility == 'visible') {")
            .AppendLine("       if(!MarkedChi_MarkButtonPressed('MarkedChi_Kept')) {")
            .AppendLine("           document.getElementById('MarkedChi_Status').innerHTML = 'Select Kept Chinook';")
            .AppendLine("           return;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('MarkedChi_Status').innerHTML = 'Updating Kept Chinook';")
            .AppendLine("           fish = new Object();")
            .AppendLine("           fish.FishID = parseInt(document.getElementById('MarkedChi_KeptChinookFishID').innerHTML);")
            ' The mark is read back from button colour. A green Marked button wins, then a green
            ' Unmarked button. Anything else becomes Unknown, which also covers the case where
            ' Unknown is the green one.
            .AppendLine("           if(rgbToHex(document.getElementById('MarkedChi_KeptChinookTapMarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Marked';")
            .AppendLine("           } else if(rgbToHex(document.getElementById('MarkedChi_KeptChinookTapUnmarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Unmarked';")
            .AppendLine("           } else {")
            .AppendLine("               fish.Marked = 'Unknown';")
            .AppendLine("           }")
            .AppendLine("           FishList[0] = fish;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedChi_ReleasedChinookPanel').style.visibility == 'visible') {")
            .AppendLine("       if(!MarkedChi_MarkButtonPressed('MarkedChi_Released')) {")
            .AppendLine("           document.getElementById('MarkedChi_Status').innerHTML = 'Select Released Chinook';")
            .AppendLine("           return;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('MarkedChi_Status').innerHTML = 'Updating Released Chinook';")
            .AppendLine("           fish = new Object();")
            .AppendLine("           fish.FishID = parseInt(document.getElementById('MarkedChi_ReleasedChinookFishID').innerHTML);")
            .AppendLine("           if(rgbToHex(document.getElementById('MarkedChi_ReleasedChinookTapMarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Marked';")
            .AppendLine("           } else if(rgbToHex(document.getElementById('MarkedChi_ReleasedChinookTapUnmarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Unmarked';")
            .AppendLine("           } else {")
            .AppendLine("               fish.Marked = 'Unknown';")
            .AppendLine("           }")
            ' Appending at FishList.length puts the released fish at index 0 when the kept panel
            ' was hidden, or at index 1 otherwise.
            .AppendLine("           FishList[FishList.length] = fish;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   fishBroker.UpdateMarks(FishList, MarkedChi_GoodUpdate, MarkedChi_BadUpdate);")
            .AppendLine("}")
            ' A panel counts as chosen when any of its buttons has an inline background colour
            ' that is set and is not yellow. An empty inline colour, which style.backgroundColor
            ' reports before script has set one, counts as not chosen, so colours set only by CSS
            ' never pass.
            .AppendLine("   function MarkedChi_MarkButtonPressed(Prefix) {")
            .AppendLine("       if(document.getElementById(Prefix + 'ChinookTapMarkedButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'ChinookTapMarkedButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       if(document.getElementById(Prefix + 'ChinookTapUnmarkedButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'ChinookTapUnmarkedButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       if(document.getElementById(Prefix + 'ChinookTapUnknownButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'ChinookTapUnknownButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       return false;")
            .AppendLine("   }")
            ' Success callback of UpdateMarks. In edit mode it leaves the queue alone and goes
            ' straight to the settings lookup that calls CSF_CheckRequirements3. Otherwise it
            ' removes the saved IDs, read from the visible panels, from the queue. If IDs remain,
            ' it resets the page and calls MarkedChinook_Load again, which now takes the queued
            ' branch. If the queue is empty, it refetches all fish for TimeCaught to choose the
            ' next page.
            .AppendLine("function MarkedChi_GoodUpdate() {")
            .AppendLine("   if(localStorage.EditMode == 'true') {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("       return;")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedChi_KeptChinookPanel').style.visibility == 'visible') {")
            ' The ID comes from the panel text, so it matches the entry Load2 wrote into the queue
            ' for that fish.
            .AppendLine("       localStorage.Mark_FishIDs = RemoveFromCommaList(localStorage.Mark_FishIDs, document.getElementById('MarkedChi_KeptChinookFishID').innerHTML);")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedChi_ReleasedChinookPanel').style.visibility == 'visible') {")
            .AppendLine("       localStorage.Mark_FishIDs = RemoveFromCommaList(localStorage.Mark_FishIDs, document.getElementById('MarkedChi_ReleasedChinookFishID').innerHTML);")
            .AppendLine("   }")
            ' MarkedChinook_Load2 wrote this key before anything could be saved, so it is present
            ' here. An empty string means every queued Chinook has been handled.
            .AppendLine("   if(localStorage.Mark_FishIDs.length > 0){")
            ' Resetting before reloading matters because MarkedChinook_Load2 only ever makes
            ' panels visible. Without this reset, a panel with no remaining fish would stay
            ' visible with the previous fish's ID and be saved again.
            .AppendLine("       document.getElementById('MarkedChi_KeptChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_KeptChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_KeptChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_ReleasedChinookTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_ReleasedChinookTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_ReleasedChinookTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedChi_KeptChinookPanel').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('MarkedChi_ReleasedChinookPanel').style.visibility = 'hidden';")
            .AppendLine("       MarkedChinook_Load();")
            .AppendLine("   } else {")
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), MarkedChi_NextForm);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Callback for the refetch after the queue empties. Any Coho sends the user to
            ' MarkedCoho.html; otherwise the handheld settings lookup continues to
            ' CSF_CheckRequirements3.
            .AppendLine("function MarkedChi_NextForm(FishList) {")
            .AppendLine("   if (MarkedChi_CohoCaught(FishList)) {")
            .AppendLine("       loadPage('MarkedCoho.html');")
            .AppendLine("   } else {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Failure callback of UpdateMarks. It only shows the error message, leaving the
            ' panels, selections and queue as they were, so Done can be pressed again.
            .AppendLine("function MarkedChi_BadUpdate(transaction, error) {")
            .AppendLine("   alert('Error updating marks: ' + error.message);")
            .AppendLine("}")
        End With
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Names the form. GetHTML also uses this name to build the stylesheet file name.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "MarkedChinook"
    End Function
    ''' <summary>
    ''' Returns an empty string, as do the other two Mammal members; this form adds nothing to those
    ''' parts of the interface.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return ""
    End Function

    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return ""
    End Function
End Class
