''' <summary>
''' Builds, as strings, the markup, stylesheet and browser script of a form for recording whether a
''' kept Coho and a released Coho were marked, plus a Legal/SubLegal label for the released one.
''' GetHTML emits a standalone page with unprefixed ids. GetJQueryMobilePage emits the page body
''' with MarkedCoho_-prefixed ids, and those prefixed ids are the ones every script lookup and most
''' CSS rules use. At run time MarkedCoho_Load picks which fish records to fetch from localStorage
''' flags, and MarkedCoho_Load2 fills the two panels. The tap handlers keep each choice only as a
''' button background color or button text, and MarkCoho_DoneBtnClick reads those back and saves
''' them through FishBroker. localStorage.Mark_FishIDs holds the comma-separated ids still waiting
''' for marks between loads.
''' </summary>
Public Class MarkedCoho
    Implements MobileFormInterface

    ''' <summary>
    ''' Returns a whole HTML document in which the form is wrapped in a content DIV. The stylesheet
    ''' it links to is named after GetName.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder

        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Marked Coho</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The href evaluates to "MarkedCoho.css", so the text from GetCSS has to be served
            ' under that name; changing GetName's return value changes which file this page asks
            ' for.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & Me.GetName & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id =""MarkedCohoForm"">")
            .AppendLine("               <div id=""MarkedOrUnMarked"">Select Marked or Unmarked</div>")
            .AppendLine("               <div id=""KeptCohoPanel"">")
            .AppendLine("                   <div id=""KeptCohoLabel""> &nbsp;&nbsp;&nbsp;Kept&nbsp;&nbsp;&nbsp; Coho</div>")
            .AppendLine("                   <div id=""KeptCoholbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""KeptCohoLength"">&nbsp;</div>")
            ' Each choice button passes its own id to the shared click handler, which works out
            ' the panel and the chosen option from that id alone.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("KeptCohoTapMarkedButton", "Marked", "onClick=""MarkCoho_MarkedBtnClick('KeptCohoTapMarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("KeptCohoTapUnmarkedButton", "Unmarked", "onClick=""MarkCoho_MarkedBtnClick('KeptCohoTapUnmarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("KeptCohoTapUnknownButton", "Unknown", "onClick=""MarkCoho_MarkedBtnClick('KeptCohoTapUnknownButton')""", True, False, False, ""))
            .AppendLine("                   <div id=""KeptCohoFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""ReleasedCohoPanel"">")
            .AppendLine("                   <div id=""ReleasedCohoLabel"">Released Coho</div>")
            .AppendLine("                   <div id=""ReleasedCoholbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""ReleasedCohoLength"">&nbsp;</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("ReleasedCohoTapMarkedButton", "Marked", "onClick=""MarkCoho_MarkedBtnClick('ReleasedCohoTapMarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("ReleasedCohoTapUnmarkedButton", "Unmarked", "onClick=""MarkCoho_MarkedBtnClick('ReleasedCohoTapUnmarkedButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("ReleasedCohoTapUnknownButton", "Unknown", "onClick=""MarkCoho_MarkedBtnClick('ReleasedCohoTapUnknownButton')""", True, False, False, ""))
            ' Unlike the three mark buttons, this button goes to MarkCoho_LegalBtnClick, which
            ' cycles the button's text rather than picking one option of a group.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("ReleasedCohoLegalTapButton", "Tap Here!", "onClick=""MarkCoho_LegalBtnClick('ReleasedCohoLegalTapButton')""", True, False, False, ""))
            .AppendLine("                   <div id=""ReleasedCohoFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Status"">&nbsp;</div>")
            ' The Back button gets no onClick here, whereas the prefixed page wires it to
            ' HistBack(1).
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkCoho_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""MarkCoho_DoneBtnClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       <DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner content of the page, with no HTML or BODY wrapper. Every id starts
    ''' with MarkedCoho_, which is the form the CSS selectors and the script's getElementById calls
    ''' use. Apart from the id prefix, the only GetButtonHTML argument that differs from GetHTML is
    ''' the fifth, which is True here.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder

        With sb
            ' The heading stays visible at all times, while both panels below start hidden and are
            ' shown by MarkedCoho_Load2 only when a matching Coho is found.
            .AppendLine("               <div id=""MarkedCoho_MarkedOrUnMarked"">Select Marked or Unmarked</div>")
            .AppendLine("               <div id=""MarkedCoho_KeptCohoPanel"">")
            .AppendLine("                   <div id=""MarkedCoho_KeptCohoLabel""> &nbsp;&nbsp;&nbsp;Kept&nbsp;&nbsp;&nbsp; Coho</div>")
            .AppendLine("                   <div id=""MarkedCoho_KeptCoholbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedCoho_KeptCohoLength"">&nbsp;</div>")
            ' The three kept-fish buttons form one group. MarkCoho_MarkedBtnClick turns the tapped
            ' one LawnGreen and the other two yellow, and that color is the only record of the
            ' choice.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_KeptCohoTapMarkedButton", "Marked", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_KeptCohoTapMarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_KeptCohoTapUnmarkedButton", "Unmarked", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_KeptCohoTapUnmarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_KeptCohoTapUnknownButton", "Unknown", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_KeptCohoTapUnknownButton')""", True, True, False, ""))
            ' MarkedCoho_Load2 writes the loaded fish's FishID into this div, and
            ' MarkCoho_DoneBtnClick reads it back with parseInt. The div's text is therefore the
            ' only place the page keeps which record this panel refers to.
            .AppendLine("                   <div id=""MarkedCoho_KeptCohoFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""MarkedCoho_ReleasedCohoPanel"">")
            .AppendLine("                   <div id=""MarkedCoho_ReleasedCohoLabel"">Released Coho</div>")
            .AppendLine("                   <div id=""MarkedCoho_ReleasedCoholbs"">&nbsp;</div>")
            .AppendLine("                   <div id=""MarkedCoho_ReleasedCohoLength"">&nbsp;</div>")
            ' These ids begin with 'MarkedCoho_Released', the exact prefix MarkCoho_MarkedBtnClick
            ' tests with indexOf(...) == 0 to tell this panel from the kept one. Renaming them
            ' would make taps here recolor the kept panel's buttons instead.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_ReleasedCohoTapMarkedButton", "Marked", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_ReleasedCohoTapMarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_ReleasedCohoTapUnmarkedButton", "Unmarked", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_ReleasedCohoTapUnmarkedButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_ReleasedCohoTapUnknownButton", "Unknown", "onClick=""MarkCoho_MarkedBtnClick('MarkedCoho_ReleasedCohoTapUnknownButton')""", True, True, False, ""))
            ' This button's text, not its color, is what Done saves: it is appended after the mark
            ' word, as in 'Marked Legal'. Done refuses to save while the text is still 'Tap
            ' Here!'.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MarkedCoho_ReleasedCohoLegalTapButton", "Tap Here!", "onClick=""MarkCoho_LegalBtnClick('MarkedCoho_ReleasedCohoLegalTapButton')""", True, True, False, ""))
            .AppendLine("                   <div id=""MarkedCoho_ReleasedCohoFishID"">&nbsp;</div>")
            .AppendLine("               </div>")
            ' The status line shows 'Loading marked Coho...', the 'Updating ...' progress text, or
            ' the validation messages from MarkCoho_DoneBtnClick.
            .AppendLine("               <div id=""MarkedCoho_Status"">&nbsp;</div>")
            ' MarkedCoho_Load shows or hides this Back button depending on how the form was
            ' reached.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedCoho_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MarkedCoho_DoneButton", "Done", "onClick=""MarkCoho_DoneBtnClick()""", True, True, False, ""))
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Positions every element absolutely inside a 240 by 320 pixel box. The box is centered by
    ''' left 50% together with margin-left -120px, which pulls it back by half its 240px width.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' A black body is why the heading and status rules use white text, while the two
            ' panels have white backgrounds with black text.
            .AppendLine("BODY {background-color:black;}")
            .AppendLine("#MarkedCohoForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#MarkedCoho_MarkedOrUnMarked {")
            .AppendLine("position:absolute;")
            .AppendLine("top:0px;")
            .AppendLine("left:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:23px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("text-align:center;}")
            ' Both panels start hidden. Load2 makes a panel visible only for a Coho of that kind,
            ' and Done and GoodUpdate treat 'visible' as the sign that the panel holds a fish to
            ' save.
            .AppendLine("#MarkedCoho_KeptCohoPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 30px;")
            .AppendLine("   left: 3px;")
            .AppendLine("   width: 101px;")
            .AppendLine("   height: 240px;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("   background-color: white;")
            .AppendLine("}")
            .AppendLine("#MarkedCoho_KeptCohoLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 1px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            ' If GetCSSFont emits a font-size, this literal 18px comes later in the same rule and
            ' so takes precedence under normal CSS ordering.
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")
            .AppendLine("#MarkedCoho_KeptCoholbs {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 42px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 17px;")
            .AppendLine("   color: black;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            .AppendLine("#MarkedCoho_KeptCohoLength {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 59px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 50px;")
            .AppendLine("   text-align:center;")
            .AppendLine("   color:black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            ' The kept buttons are 90 by 35 pixels at y 92, 133 and 174, one every 41 pixels (35
            ' high plus a 6 pixel gap). The last one ends at 209, above the FishID line at 220 in
            ' the 240 pixel tall panel.
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_KeptCohoTapMarkedButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 92), New System.Drawing.Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_KeptCohoTapUnmarkedButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 133), New System.Drawing.Size(90, 35), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_KeptCohoTapUnknownButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 174), New System.Drawing.Size(90, 35), False, 10, True, False))
            ' The FishID line sits at the foot of the panel, from 220 to 237 inside its 240 pixel
            ' height.
            .AppendLine("#MarkedCoho_KeptCohoFishID {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 8px;")
            .AppendLine("   top: 220px;")
            .AppendLine("   width: 73px;")
            .AppendLine("   height: 17px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color:black;")
            .AppendLine("   font-size: 16px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, False, False))
            .AppendLine("}")
            ' At left 133 with width 101, this panel spans 133 to 234 of the 240 pixel form, while
            ' the kept panel spans 3 to 104.
            .AppendLine("#MarkedCoho_ReleasedCohoPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 133px;")
            .AppendLine("   top: 30px;")
            .AppendLine("   width: 101px;")
            .AppendLine("   height: 240px;")
            .AppendLine("   background-color: white;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine("#MarkedCoho_ReleasedCohoLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 1px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color:black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")
            .AppendLine("#MarkedCoho_ReleasedCoholbs {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 42px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 17px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            .AppendLine("#MarkedCoho_ReleasedCohoLength {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 59px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            ' The released panel has four buttons, so each is 27 pixels tall on 33 pixel steps
            ' (92, 125, 158, 191); the last ends at 218, just above the FishID at 220. On screen
            ' the order comes from these y values, which put Unmarked above Marked.
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_ReleasedCohoTapUnmarkedButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 92), New System.Drawing.Size(90, 27), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_ReleasedCohoTapMarkedButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 125), New System.Drawing.Size(90, 27), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_ReleasedCohoTapUnknownButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 158), New System.Drawing.Size(90, 27), False, 10, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_ReleasedCohoLegalTapButton", System.Drawing.Color.Yellow, System.Drawing.Color.Black, New System.Drawing.Point(5, 191), New System.Drawing.Size(90, 27), False, 10, True, False))
            .AppendLine("#MarkedCoho_ReleasedCohoFishID {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 10px;")
            .AppendLine("   top: 220px;")
            .AppendLine("   width: 70px;")
            .AppendLine("   height: 17px;")
            .AppendLine("   color: black;")
            .AppendLine("   text-align: center;")
            .AppendLine("   font-size: 16px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, False, False))
            .AppendLine("}")
            ' The status line starts at 273, just under both panels, which run from 30 to 270.
            .AppendLine("#MarkedCoho_Status {")
            .AppendLine("position:absolute;")
            .AppendLine("left:4px;")
            .AppendLine("top:273px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:white;}")
            ' Back sits at x 1 and Done at x 96, each 83 pixels wide, on a shared row at y 291.
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_BackButton", System.Drawing.Color.LightBlue, System.Drawing.Color.Black, New System.Drawing.Point(1, 291), New System.Drawing.Size(83, 32), False, 11, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("MarkedCoho_DoneButton", System.Drawing.Color.LightBlue, System.Drawing.Color.Black, New System.Drawing.Point(96, 291), New System.Drawing.Size(83, 32), False, 14, True, False))
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns the browser script for the form. Loading runs through MarkedCoho_Load and then
    ''' MarkedCoho_Load2, taps go to the two click handlers, and saving runs through
    ''' MarkCoho_DoneBtnClick and then MarkCoho_GoodUpdate or MarkCoho_BadUpdate. Every color
    ''' comparison relies on rgbToHex giving the same text as GUIBuilder.ColorToHexStr gives for the
    ''' same color.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' Chooses where the records come from. Outside edit mode with no pending ids, it
            ' fetches all records caught at localStorage.TimeCaught. Outside edit mode with
            ' pending ids, it fetches exactly those ids. In edit mode it fetches only
            ' localStorage.FishID. localStorage holds strings, hence the comparison with the text
            ' 'true'.
            .AppendLine("function MarkedCoho_Load() {")
            .AppendLine("   document.getElementById('MarkedCoho_Status').innerHTML = '';")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' !localStorage.Mark_FishIDs is true both for a missing key and for an empty string,
            ' so either one sends the first visit down the time-based branch.
            .AppendLine("   if(localStorage.EditMode != 'true' && !localStorage.Mark_FishIDs) {")
            ' Back is offered only when the previous form was neither Lengths.html nor
            ' MarkedChinook.html. In the id-based and edit-mode branches it is always hidden.
            .AppendLine("       if(GetLastForm() != 'Lengths.html' && GetLastForm() != 'MarkedChinook.html') {")
            .AppendLine("           ShowButton(document.getElementById('MarkedCoho_BackButton'));")
            .AppendLine("       } else {")
            .AppendLine("           HideButton(document.getElementById('MarkedCoho_BackButton'));")
            .AppendLine("       }")
            ' The stored TimeCaught string is parsed into a Date. The fetch finishes
            ' asynchronously, so all panel filling happens in MarkedCoho_Load2.
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), MarkedCoho_Load2);")
            .AppendLine("   } else if(localStorage.EditMode != 'true') {")
            .AppendLine("       HideButton(document.getElementById('MarkedCoho_BackButton'));")
            .AppendLine("       fishBroker.GetRecordsByFishIDs(localStorage.Mark_FishIDs, MarkedCoho_Load2);")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('MarkedCoho_BackButton'));")
            .AppendLine("       fishBroker.GetRecordsByFishIDs(localStorage.FishID, MarkedCoho_Load2);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Puts the form back in its starting state: pending ids removed, all seven tap buttons
            ' yellow, both panels hidden and the legal button reading 'Tap Here!'. With
            ' Mark_FishIDs removed, the next non-edit load uses the time-based query again.
            .AppendLine("function MarkedCoho_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   document.getElementById('MarkedCoho_KeptCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_KeptCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_KeptCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_ReleasedCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_ReleasedCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_ReleasedCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   document.getElementById('MarkedCoho_KeptCohoPanel').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('MarkedCoho_ReleasedCohoPanel').style.visibility = 'hidden';")
            .AppendLine("   SetButtonText(document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton'), 'Tap Here!');")
            .AppendLine("}")
            ' Works in two passes over the fetched list. The first pass rebuilds Mark_FishIDs from
            ' every Coho, kept or released. For example, fish 12 (Coho), 13 (Chinook) and 14
            ' (Coho) give '12, 14'. If no Coho is found, it goes to FishNow.html and stops there.
            .AppendLine("function MarkedCoho_Load2(FishList) {")
            .AppendLine("   var fish;")
            ' Resetting to '' first means ids from an earlier load never carry over into the new
            ' list.
            .AppendLine("   localStorage.Mark_FishIDs = '';")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            .AppendLine("       if((fish.SpeciesName == 'Coho' && !fish.Released) || (fish.SpeciesName == 'Coho' && fish.Released)) {")
            ' The first id starts the list, and each later one is joined with ', '. localStorage
            ' turns the stored number into a string, so the later + builds text rather than adding
            ' numbers.
            .AppendLine("           if(!localStorage.Mark_FishIDs || localStorage.Mark_FishIDs.length == 0) {")
            .AppendLine("               localStorage.Mark_FishIDs = fish.FishID;")
            .AppendLine("           } else {")
            .AppendLine("               localStorage.Mark_FishIDs = localStorage.Mark_FishIDs + ', ' + fish.FishID;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   if(localStorage.Mark_FishIDs && localStorage.Mark_FishIDs.length > 0) {")
            .AppendLine("       document.getElementById('MarkedCoho_Status').innerHTML = 'Loading marked Coho...';")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("       return;")
            .AppendLine("   }")
            ' The second pass fills the panels. Only the first kept Coho and the first released
            ' Coho in list order are shown. Any further Coho stay in Mark_FishIDs and come up on
            ' the reload that follows a successful save.
            .AppendLine("   var lbs = 'not<BR />measured';")
            .AppendLine("   var cm = '';")
            .AppendLine("   var inch = '';")
            .AppendLine("   var CohoAlreadyKept = false;")
            .AppendLine("   var CohoAlreadyRel = false;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            ' The measurement text is reset for each fish. lbs keeps 'not measured' only when
            ' length, girth and weight are all null. A length or girth blanks it, and a weight
            ' replaces it, as in '8.5 lbs'.
            .AppendLine("       lbs = 'not<BR />measured';")
            .AppendLine("       cm = '';")
            .AppendLine("       inch = '';")
            .AppendLine("       if(fish.Length != null) {")
            ' A loose != null also excludes undefined. For example, Length 24.6 and Girth 13.2
            ' give inch 'Length: 25in Girth: 13in', and cm gets ' Girth: 34cm' from 13.2 * 2.54 =
            ' 33.528 rounded.
            .AppendLine("           inch = 'Length: ' + Math.round(fish.Length) + 'in';")
            .AppendLine("           lbs = '';")
            .AppendLine("       }")
            .AppendLine("       if(fish.Girth != null) {")
            .AppendLine("           cm = cm + ' Girth: ' + Math.round(fish.Girth * 2.54) + 'cm';")
            .AppendLine("           inch = inch + ' Girth: ' + Math.round(fish.Girth) + 'in';")
            .AppendLine("           lbs = '';")
            .AppendLine("       }")
            .AppendLine("       if(fish.Weight != null) {")
            .AppendLine("           lbs = fish.Weight + ' lbs';")
            .AppendLine("       }")
            .AppendLine("       if(fish.SpeciesName == 'Coho' && !fish.Released) {")
            .AppendLine("           if(!CohoAlreadyKept) {")
            ' Kept fish are matched on the exact words 'Marked' and 'Unmarked'. Any other
            ' non-empty value lights Unknown. A null or empty value lights nothing, so Done will
            ' keep asking for a choice.
            .AppendLine("               if(fish.Marked != null && fish.Marked == 'Marked') {")
            .AppendLine("                   document.getElementById('MarkedCoho_KeptCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked == 'Unmarked') {")
            .AppendLine("                   document.getElementById('MarkedCoho_KeptCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked != '') {")
            .AppendLine("                   document.getElementById('MarkedCoho_KeptCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               }")
            .AppendLine("               document.getElementById('MarkedCoho_KeptCohoPanel').style.visibility = 'visible';")
            .AppendLine("               document.getElementById('MarkedCoho_KeptCohoFishID').innerHTML = fish.FishID;")
            .AppendLine("               document.getElementById('MarkedCoho_KeptCoholbs').innerHTML = lbs;")
            .AppendLine("               document.getElementById('MarkedCoho_KeptCohoLength').innerHTML = inch;")
            .AppendLine("               CohoAlreadyKept = true;")
            .AppendLine("           }")
            .AppendLine("       } else if(fish.SpeciesName == 'Coho' && fish.Released) {")
            .AppendLine("           if(!CohoAlreadyRel) {")
            ' Released values are stored as '<mark> <legal>', so a leading-prefix test is used
            ' instead of equality. 'Unmarked Legal' gives indexOf('Marked') = 2, not 0, so it
            ' falls through to the Unmarked branch.
            .AppendLine("               if(fish.Marked != null && fish.Marked.indexOf('Marked') == 0) {")
            .AppendLine("                   document.getElementById('MarkedCoho_ReleasedCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked.indexOf('Unmarked') == 0) {")
            .AppendLine("                   document.getElementById('MarkedCoho_ReleasedCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               } else if(fish.Marked != null && fish.Marked != '') {")
            .AppendLine("                   document.getElementById('MarkedCoho_ReleasedCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("               }")
            ' The second space-separated word restores the legal button's text: 'Marked SubLegal'
            ' sets it to 'SubLegal'. A value with no space leaves the text as it was.
            .AppendLine("               if(fish.Marked != null && fish.Marked != '' && fish.Marked.split(' ').length > 1) {")
            .AppendLine("                   SetButtonText(document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton'), fish.Marked.split(' ')[1]);")
            .AppendLine("               }")
            .AppendLine("               document.getElementById('MarkedCoho_ReleasedCohoPanel').style.visibility = 'visible';")
            .AppendLine("               document.getElementById('MarkedCoho_ReleasedCohoFishID').innerHTML = fish.FishID;")
            .AppendLine("               document.getElementById('MarkedCoho_ReleasedCoholbs').innerHTML = lbs;")
            .AppendLine("               document.getElementById('MarkedCoho_ReleasedCohoLength').innerHTML = inch;")
            .AppendLine("               CohoAlreadyRel = true;")
            .AppendLine("           }")
            .AppendLine("       } else {")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Clears the 'Loading marked Coho...' message once both panels are filled.
            .AppendLine("   document.getElementById('MarkedCoho_Status').innerHTML = '';")
            .AppendLine("}")
            ' Makes the tapped button the only LawnGreen one in its panel. The panel is taken from
            ' the sender's id: for example, 'MarkedCoho_ReleasedCohoTapMarkedButton' gives the
            ' prefix 'MarkedCoho_Released', the Unmarked and Unknown buttons go yellow, and the
            ' Marked button turns green.
            .AppendLine("function MarkCoho_MarkedBtnClick(sender) {")
            .AppendLine("   var Prefix = 'MarkedCoho_Kept';")
            .AppendLine("   if(sender.indexOf('MarkedCoho_Released') == 0) {")
            .AppendLine("       Prefix = 'MarkedCoho_Released';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'CohoTapMarkedButton') {")
            .AppendLine("       document.getElementById(Prefix + 'CohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'CohoTapUnmarkedButton') {")
            .AppendLine("       document.getElementById(Prefix + 'CohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("   if(sender != Prefix + 'ChinookTapUnknownButton') {")
            .AppendLine("       document.getElementById(Prefix + 'CohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   }")
            ' The sender is colored last, so it ends up green whatever the reset steps above did.
            .AppendLine("   document.getElementById(sender).style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("}")
            ' Cycles the legal button's text: 'Tap Here!' becomes 'Unknown', then 'Legal', then
            ' 'SubLegal', then back to 'Unknown'. Tapping never returns the text to 'Tap Here!';
            ' only MarkedCoho_CleanUp and MarkCoho_GoodUpdate restore it. Any other text raises an
            ' alert and is left unchanged.
            .AppendLine("function MarkCoho_LegalBtnClick(sender) {")
            .AppendLine("   if(GetButtonText(document.getElementById(sender)) == 'Tap Here!') {")
            .AppendLine("       SetButtonText(document.getElementById(sender), 'Unknown');")
            .AppendLine("   } else if(GetButtonText(document.getElementById(sender)) == 'Unknown') {")
            .AppendLine("       SetButtonText(document.getElementById(sender), 'Legal');")
            .AppendLine("   } else if(GetButtonText(document.getElementById(sender)) == 'Legal') {")
            .AppendLine("       SetButtonText(document.getElementById(sender), 'SubLegal');")
            .AppendLine("   } else if(GetButtonText(document.getElementById(sender)) == 'SubLegal') {")
            .AppendLine("       SetButtonText(document.getElementById(sender), 'Unknown');")
            .AppendLine("   } else {")
            .AppendLine("       alert('Has to be blank, Legal, SubLegal, Unknown');")
            .AppendLine("   }")
            ' After any tap the text is no longer 'Tap Here!', so the button turns LawnGreen. The
            ' yellow branch applies only while the text still reads 'Tap Here!'.
            .AppendLine("   if(GetButtonText(document.getElementById(sender)) != 'Tap Here!') {")
            .AppendLine("       document.getElementById(sender).style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById(sender).style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("   }")
            .AppendLine("}")
            ' Builds a list of at most two {FishID, Marked} objects, one for each visible panel.
            ' If the visible kept panel has no choice, or the visible released panel lacks a mark
            ' choice or a legal label, it writes a status message and returns before calling
            ' UpdateMarks. As a result, neither fish is saved while either panel is incomplete.
            .AppendLine("function MarkCoho_DoneBtnClick() {")
            .AppendLine("   var FishList = new Array();")
            .AppendLine("   var fish;")
            .AppendLine("   if(document.getElementById('MarkedCoho_KeptCohoPanel').style.visibility == 'visible') {")
            .AppendLine("       if(!MarkCoho_MarkButtonPressed('MarkedCoho_Kept')) {")
            .AppendLine("           document.getElementById('MarkedCoho_Status').innerHTML = 'Select Kept Coho';")
            .AppendLine("           return;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('MarkedCoho_Status').innerHTML = 'Updating Kept Coho';")
            .AppendLine("           fish = new Object();")
            ' parseInt reads back the FishID text that MarkedCoho_Load2 wrote into this div.
            .AppendLine("           fish.FishID = parseInt(document.getElementById('MarkedCoho_KeptCohoFishID').innerHTML);")
            .AppendLine("           if(rgbToHex(document.getElementById('MarkedCoho_KeptCohoTapMarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Marked';")
            .AppendLine("           } else if(rgbToHex(document.getElementById('MarkedCoho_KeptCohoTapUnmarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Unmarked';")
            ' MarkCoho_MarkButtonPressed has already found a non-yellow button, so if neither
            ' Marked nor Unmarked is LawnGreen, the selection is recorded as 'Unknown'.
            .AppendLine("           } else {")
            .AppendLine("               fish.Marked = 'Unknown';")
            .AppendLine("           }")
            .AppendLine("           FishList[0] = fish;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedCoho_ReleasedCohoPanel').style.visibility == 'visible') {")
            .AppendLine("       if(!MarkCoho_MarkButtonPressed('MarkedCoho_Released') || GetButtonText(document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton')) == 'Tap Here!') {")
            .AppendLine("           document.getElementById('MarkedCoho_Status').innerHTML = 'Select Released Coho';")
            .AppendLine("           return;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('MarkedCoho_Status').innerHTML = 'Updating Released Coho';")
            .AppendLine("           fish = new Object();")
            .AppendLine("           fish.FishID = parseInt(document.getElementById('MarkedCoho_ReleasedCohoFishID').innerHTML);")
            .AppendLine("           if(rgbToHex(document.getElementById('MarkedCoho_ReleasedCohoTapMarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Marked';")
            .AppendLine("           } else if(rgbToHex(document.getElementById('MarkedCoho_ReleasedCohoTapUnmarkedButton').style.backgroundColor) == '" & GUIBuilder.ColorToHexStr(Drawing.Color.LawnGreen) & "') {")
            .AppendLine("               fish.Marked = 'Unmarked';")
            .AppendLine("           } else {")
            .AppendLine("               fish.Marked = 'Unknown';")
            .AppendLine("           }")
            ' Appending the legal text gives values such as 'Unmarked SubLegal', the same two-word
            ' form that MarkedCoho_Load2 reads with its prefix test and split(' ').
            .AppendLine("           fish.Marked += ' ' + GetButtonText(document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton'));")
            ' Writing at FishList.length appends: the released fish lands at index 0 when the kept
            ' panel is hidden and at index 1 otherwise.
            .AppendLine("           FishList[FishList.length] = fish;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' When both panels are hidden, an empty list is passed. The result goes to
            ' MarkCoho_GoodUpdate on success or to MarkCoho_BadUpdate on failure.
            .AppendLine("   fishBroker.UpdateMarks(FishList, MarkCoho_GoodUpdate, MarkCoho_BadUpdate);")
            .AppendLine("}")
            ' Returns true if any of the panel's three buttons has an inline background that is
            ' set and is not yellow. A button never colored inline reports '', which is checked
            ' first so that it counts as unpressed.
            .AppendLine("   function MarkCoho_MarkButtonPressed(Prefix) {")
            .AppendLine("       if(document.getElementById(Prefix + 'CohoTapMarkedButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'CohoTapMarkedButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       if(document.getElementById(Prefix + 'CohoTapUnmarkedButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'CohoTapUnmarkedButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       if(document.getElementById(Prefix + 'CohoTapUnknownButton').style.backgroundColor != '' && rgbToHex(document.getElementById(Prefix + 'CohoTapUnknownButton').style.backgroundColor) != '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "') {")
            .AppendLine("               return true;")
            .AppendLine("       }")
            .AppendLine("       return false;")
            .AppendLine("   }")
            ' In edit mode, a successful save goes straight to HandheldSettingsBroker.GetRecord
            ' with CSF_CheckRequirements3. Otherwise, the ids of the visible panels are removed
            ' from Mark_FishIDs through RemoveFromCommaList. If any ids remain, the form resets
            ' and reloads so the next kept and released Coho appear; if none remain, it moves on
            ' like edit mode.
            .AppendLine("function MarkCoho_GoodUpdate() {")
            .AppendLine("   if(localStorage.EditMode == 'true') {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("       return;")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedCoho_KeptCohoPanel').style.visibility == 'visible') {")
            .AppendLine("       localStorage.Mark_FishIDs = RemoveFromCommaList(localStorage.Mark_FishIDs, document.getElementById('MarkedCoho_KeptCohoFishID').innerHTML);")
            .AppendLine("   }")
            .AppendLine("   if(document.getElementById('MarkedCoho_ReleasedCohoPanel').style.visibility == 'visible') {")
            .AppendLine("       localStorage.Mark_FishIDs = RemoveFromCommaList(localStorage.Mark_FishIDs, document.getElementById('MarkedCoho_ReleasedCohoFishID').innerHTML);")
            .AppendLine("   }")
            ' Whatever RemoveFromCommaList leaves decides the path. For example, with '12, 14, 15'
            ' pending and panels showing 12 and 14, any remaining id makes the length nonzero and
            ' triggers a reload.
            .AppendLine("   if(localStorage.Mark_FishIDs.length > 0){")
            .AppendLine("       document.getElementById('MarkedCoho_KeptCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedCoho_KeptCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedCoho_KeptCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedCoho_ReleasedCohoTapMarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedCoho_ReleasedCohoTapUnmarkedButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       document.getElementById('MarkedCoho_ReleasedCohoTapUnknownButton').style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Yellow) & "';")
            .AppendLine("       SetButtonText(document.getElementById('MarkedCoho_ReleasedCohoLegalTapButton'), 'Tap Here!');")
            .AppendLine("       document.getElementById('MarkedCoho_KeptCohoPanel').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('MarkedCoho_ReleasedCohoPanel').style.visibility = 'hidden';")
            ' Mark_FishIDs is still non-empty here, so MarkedCoho_Load takes the
            ' GetRecordsByFishIDs branch for the remaining ids and hides Back.
            .AppendLine("       MarkedCoho_Load();")
            .AppendLine("   } else {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Reports only error.message and leaves the panels, button colors and Mark_FishIDs
            ' untouched, so Done can be tapped again with the same choices.
            .AppendLine("function MarkCoho_BadUpdate(transaction, error) {")
            .AppendLine("   alert('Error updating marks: ' + error.message);")
            .AppendLine("}")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' GetHTML uses this name to build the stylesheet link 'MarkedCoho.css'.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "MarkedCoho"
    End Function

    ''' <summary>
    ''' This and the other two Mammal members each return an empty string, so the form adds no
    ''' mammal markup, script or styles.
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
