''' <summary>
''' Builds the fish-sampling screen, where the DNA sample number and condition score of each caught
''' fish are entered, as HTML, CSS and JavaScript strings for a browser page. Sampling_Load picks
''' the fish to show from localStorage and asks a FishBroker for it. Samp_LoadFish fills the species
''' bar and the entry boxes and stores the fish's id in localStorage.Samp_FishID. The keypad
''' handlers edit the two boxes, and Done sends both values through FishBroker.UpdateSample. On
''' success, Samp_GoodUpdate moves on to the next id in the comma-separated Samp_FishIDs queue, goes
''' back in history in edit mode, or loads FishNow.html, so element ids and localStorage keys must
''' stay the same across all three strings.
''' </summary>
Public Class Sampling
   Implements MobileFormInterface
   
   ''' <summary>
   ''' Returns a whole standalone HTML document, not a fragment. Its ids have no Samp_ prefix, while
   ''' its keypad buttons call the same Samp_ JavaScript handlers that GetJS defines.
   ''' </summary>
   Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
      Dim sb As New System.Text.StringBuilder
      With sb
         .AppendLine("<HTML>")
         .AppendLine("<HEAD><TITLE>Sampling</TITLE></HEAD>")
         .AppendLine("   <BODY>")
         ' The stylesheet link is built from GetName, so this page loads "Sampling.css"; renaming
         ' the form changes which file is requested.
         .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
         .AppendLine("           <div id=""SamplingForm"">")
         .AppendLine("               <div id=""SpeciesName"">&nbsp;</div>")
         .AppendLine("               <div id=""DNAPanel"">")
         .AppendLine("                   <div id=""DNA"">DNA:</div>")
         .AppendLine("                   <div id=""LengthWeight"">&nbsp;</div>")
         .AppendLine("                   <div id=""DNATextbox"">&nbsp;</div>")
         ' The ten digit buttons are all wired to Samp_DNAButtonClick with their own digit, and
         ' Backspace and Clr each have a handler of their own.
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button1", "1", "onClick=""Samp_DNAButtonClick(1)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button2", "2", "onClick=""Samp_DNAButtonClick(2)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button3", "3", "onClick=""Samp_DNAButtonClick(3)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button4", "4", "onClick=""Samp_DNAButtonClick(4)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button5", "5", "onClick=""Samp_DNAButtonClick(5)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button6", "6", "onClick=""Samp_DNAButtonClick(6)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button7", "7", "onClick=""Samp_DNAButtonClick(7)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button8", "8", "onClick=""Samp_DNAButtonClick(8)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button9", "9", "onClick=""Samp_DNAButtonClick(9)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Button0", "0", "onClick=""Samp_DNAButtonClick(0)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ButtonBackSpace", "<", "onClick=""Samp_BackspaceButtonClick()""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ButtonClr", "Clr", "onClick=""Samp_ClearButtonClick()""", True, False, False, ""))
         .AppendLine("               </div>")
         .AppendLine("               <div id =""ConditionSection"">")
         .AppendLine("                   <div id =""Condition"">Condition:</div>")
         .AppendLine("                   <div id=""ConditionTextbox"">&nbsp;</div>")
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ConditionButton0", "0", "onClick=""Samp_CondButtonClick(0)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ConditionButton1", "1", "onClick=""Samp_CondButtonClick(1)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ConditionButton2", "2", "onClick=""Samp_CondButtonClick(2)""", True, False, False, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("ConditionButton3", "3", "onClick=""Samp_CondButtonClick(3)""", True, False, False, ""))
         .AppendLine("               </div>")
         ' Unlike the mobile page's Back button, this one is given no onClick attribute.
         .AppendLine("               " & GUIBuilder.GetButtonHTML("Samp_BackButton", "Back", "", True, False, False, ""))
         .AppendLine("               " & GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""Samp_DoneButtonClick()""", True, False, False, ""))
         .AppendLine("           </div>")
         .AppendLine("       </DIV>")
         .AppendLine("   </BODY>")
         .AppendLine("</HTML>")
      End With
      Return sb.ToString()
   End Function
   
   ''' <summary>
   ''' Returns only a body fragment with no HTML, HEAD or BODY wrapper, for the caller to place in a
   ''' page. Every id has the Samp_ prefix, which the selectors in GetCSS and the getElementById
   ''' calls in GetJS both depend on.
   ''' </summary>
   Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
      Dim sb As New System.Text.StringBuilder
      With sb
         .AppendLine("               <div id=""Samp_SpeciesName"">&nbsp;</div>")
         .AppendLine("               <div id=""Samp_DNAPanel"">")
         .AppendLine("                   <div id=""Samp_DNA"">DNA:</div>")
         .AppendLine("                   <div id=""Samp_LengthWeight"">&nbsp;</div>")
         .AppendLine("                   <div id=""Samp_DNATextbox"">&nbsp;</div>")
         ' The keypad and condition buttons pass True as the sixth argument here, where GetHTML
         ' passes False, while Back and Done below swap the fifth and sixth flags.
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button1", "1", "onClick=""Samp_DNAButtonClick(1)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button2", "2", "onClick=""Samp_DNAButtonClick(2)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button3", "3", "onClick=""Samp_DNAButtonClick(3)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button4", "4", "onClick=""Samp_DNAButtonClick(4)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button5", "5", "onClick=""Samp_DNAButtonClick(5)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button6", "6", "onClick=""Samp_DNAButtonClick(6)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button7", "7", "onClick=""Samp_DNAButtonClick(7)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button8", "8", "onClick=""Samp_DNAButtonClick(8)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button9", "9", "onClick=""Samp_DNAButtonClick(9)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_Button0", "0", "onClick=""Samp_DNAButtonClick(0)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ButtonBackSpace", "&lt;", "onClick=""Samp_BackspaceButtonClick()""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ButtonClr", "Clr", "onClick=""Samp_ClearButtonClick()""", True, False, True, ""))
         .AppendLine("               </div>")
         .AppendLine("               <div id =""Samp_ConditionSection"">")
         .AppendLine("                   <div id =""Samp_Condition"">Condition:</div>")
         .AppendLine("                   <div id=""Samp_ConditionTextbox"">&nbsp;</div>")
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ConditionButton0", "0", "onClick=""Samp_CondButtonClick(0)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ConditionButton1", "1", "onClick=""Samp_CondButtonClick(1)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ConditionButton2", "2", "onClick=""Samp_CondButtonClick(2)""", True, False, True, ""))
         .AppendLine("                   " & GUIBuilder.GetButtonHTML("Samp_ConditionButton3", "3", "onClick=""Samp_CondButtonClick(3)""", True, False, True, ""))
         .AppendLine("               </div>")
         ' Back steps one page back through HistBack(1). Sampling_Load shows this button only when
         ' it has to look the fish up by catch time, and hides it otherwise.
         .AppendLine("               " & GUIBuilder.GetButtonHTML("Samp_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
         .AppendLine("               " & GUIBuilder.GetButtonHTML("Samp_DoneButton", "Done", "onClick=""Samp_DoneButtonClick()""", True, True, False, ""))
      End With
      Return sb.ToString
   End Function
   
   ''' <summary>
   ''' Lays out a 240-pixel-wide screen with absolute positions: a 22px species bar, then the DNA
   ''' panel from 22px to 239px, then the condition section from 240px. Both panels start hidden and
   ''' are only shown by Sampling_ShowHidePanels.
   ''' </summary>
   Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
      Dim sb As New System.Text.StringBuilder
      With sb
         ' left 50% together with margin-left -120px (half of the 240px width) centres the form
         ' horizontally.
         .AppendLine("#SamplingForm {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 50%;")
         .AppendLine("   margin-left: -120px;")
         .AppendLine("   top: 0px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 320px;")
         .AppendLine("}")
         ' visibility hidden keeps this panel out of view until the handheld settings turn DNA
         ' tracking on, and it still takes up its space while hidden.
         .AppendLine("#Samp_DNAPanel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   top: 22px;")
         .AppendLine("   left: 0px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 217px;")
         .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.DimGray) & ";")
         .AppendLine("   visibility: hidden;")
         .AppendLine("}")
         .AppendLine("#Samp_SpeciesName {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 0px;")
         .AppendLine("   top: 0px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 22px;")
         .AppendLine("   margin: auto;")
         .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Yellow) & ";")
         .AppendLine("   " & GUIBuilder.GetCSSFont(13, True, False))
         .AppendLine("   text-align:center;")
         .AppendLine("}")
         .AppendLine("#Samp_DNA {")
         .AppendLine("   position:absolute;")
         .AppendLine("   left: 13px;")
         .AppendLine("   top: 5px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
         .AppendLine("   color: white;")
         .AppendLine("   width: 57px;")
         .AppendLine("   height: 24px;")
         .AppendLine("}")
         .AppendLine("#Samp_DNATextbox {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 73px;")
         .AppendLine("   top: 3px;")
         .AppendLine("   height: 29px;")
         .AppendLine("   width: 83px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
         .AppendLine("   border: 1px solid black;")
         .AppendLine("   color: white;")
         .AppendLine("   padding-left: 3px;")
         .AppendLine("}")
         .AppendLine("#Samp_LengthWeight {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 168px;")
         .AppendLine("   top: 0px;")
         .AppendLine("   width: 72px;")
         .AppendLine("   height: 33px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
         .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Yellow) & ";")
         .AppendLine("   visibility: hidden;")
         .AppendLine("}")
         ' IIf with a literal False always returns its second value, so this button sits at
         ' (12,36) with size 35×35. Buttons 1 to 3 are 35px square, and every later keypad button
         ' is 39px square.
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button1", Color.LightBlue, Color.Black, IIf(False, New Point(11, 36), New Point(12, 36)), IIf(False, New Size(39, 39), New Size(35, 35)), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button2", Color.LightBlue, Color.Black, IIf(False, New Point(71, 36), New Point(90, 36)), IIf(False, New Size(39, 39), New Size(35, 35)), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button3", Color.LightBlue, Color.Black, IIf(False, New Point(131, 36), New Point(170, 36)), IIf(False, New Size(39, 39), New Size(35, 35)), False))
         ' The keypad is a three-column grid with columns at x 12, 90 and 170, and rows at y 36,
         ' 81, 126 and 171, each row 45px below the last. For example, 4 is at (12,81), 0 at
         ' (12,171) and Clr at (170,171).
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button4", Color.LightBlue, Color.Black, IIf(False, New Point(192, 36), New Point(12, 81)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button5", Color.LightBlue, Color.Black, IIf(False, New Point(11, 81), New Point(90, 81)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button6", Color.LightBlue, Color.Black, IIf(False, New Point(71, 81), New Point(170, 81)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button7", Color.LightBlue, Color.Black, IIf(False, New Point(131, 81), New Point(12, 126)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button8", Color.LightBlue, Color.Black, IIf(False, New Point(192, 81), New Point(90, 126)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button9", Color.LightBlue, Color.Black, IIf(False, New Point(11, 126), New Point(170, 126)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_Button0", Color.LightBlue, Color.Black, IIf(False, New Point(71, 126), New Point(12, 171)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ButtonBackSpace", Color.LightBlue, Color.Black, IIf(False, New Point(131, 126), New Point(90, 171)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ButtonClr", Color.LightBlue, Color.Black, IIf(False, New Point(192, 126), New Point(170, 171)), New Size(39, 39), False))
         ' Sits directly below the DNA panel (22 + 217 = 239) and is hidden by default.
         ' Sampling_ShowHidePanels moves it to top 23px when only condition is tracked.
         .AppendLine("#Samp_ConditionSection {")
         .AppendLine("   position:absolute;")
         .AppendLine("   left: 0px;")
         .AppendLine("   top: 240px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 86px;")
         .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Maroon) & ";")
         .AppendLine("   visibility: hidden;")
         .AppendLine("}")
         .AppendLine("#Samp_Condition {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 13px;")
         .AppendLine("   top: 5px;")
         .AppendLine("   height: 24px;")
         .AppendLine("   width: 117px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
         .AppendLine("   color: white;")
         .AppendLine("}")
         ' The second IIf value is used, so the four condition buttons sit at x −3, 55, 117 and
         ' 178 on one row at y 37. The first one sticks 3px out past the section's left edge.
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ConditionButton0", Color.LightBlue, Color.Black, IIf(False, New Point(13, 37), New Point(-3, 37)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ConditionButton1", Color.LightBlue, Color.Black, IIf(False, New Point(71, 37), New Point(55, 37)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ConditionButton2", Color.LightBlue, Color.Black, IIf(False, New Point(133, 37), New Point(117, 37)), New Size(39, 39), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_ConditionButton3", Color.LightBlue, Color.Black, IIf(False, New Point(194, 37), New Point(178, 37)), New Size(39, 39), False))
         .AppendLine("#Samp_ConditionTextbox {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 126px;")
         .AppendLine("   top: 3px;")
         .AppendLine("   width: 37px;")
         .AppendLine("   height: 29px;")
         .AppendLine("   border: 1px solid black;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
         .AppendLine("   color: white;")
         .AppendLine("   text-align: center;")
         .AppendLine("}")
         ' Back and Done sit at y 330, which is below the form's 320px height, so they show
         ' outside the form box.
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_BackButton", Color.LightBlue, Color.Black, New Point(2, 330), New Size(83, 34), False))
         .AppendLine(GUIBuilder.GetButtonCSS("Samp_DoneButton", Color.LightBlue, Color.Black, New Point(91, 330), New Size(83, 34), False))
      End With
      Return sb.ToString()
   End Function
   
   ''' <summary>
   ''' Returns the page script. Its functions run as browser callbacks and share state only through
   ''' localStorage strings and the element contents, so values read back, such as FishID, are
   ''' strings until parseInt turns them into numbers.
   ''' </summary>
   Public Function GetJS() As String Implements MobileFormInterface.GetJS
      Dim sb As New System.Text.StringBuilder
      With sb
         ' Clears the length/weight box first, because Samp_LoadFish appends the length to
         ' whatever that box already holds.
         .AppendLine("function Sampling_Load() {")
         .AppendLine("   document.getElementById('Samp_LengthWeight').innerHTML = '';")
         ' The broker calls are asynchronous, and the chosen fish is handed to Samp_LoadFish or
         ' Sampling_Load2 as a callback.
         .AppendLine("   var fishBroker = new FishBroker();")
         ' localStorage keeps only strings, so edit mode is tested against the text 'true'. In
         ' edit mode the queue is reset to that one fish, so after Done it is treated as the last
         ' fish.
         .AppendLine("   if(localStorage.EditMode == 'true') {")
         .AppendLine("       localStorage.Samp_FishIDs = localStorage.FishID;")
         .AppendLine("       fishBroker.GetRecord(parseInt(localStorage.FishID), Samp_LoadFish);")
         ' With no queue yet, every fish caught at localStorage.TimeCaught is fetched so that
         ' Sampling_Load2 can build the queue. This is also the only case in which Back is shown.
         .AppendLine("   } else if(!localStorage.Samp_FishIDs) {")
         .AppendLine("       ShowButton(document.getElementById('Samp_BackButton'));")
         .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), Sampling_Load2);")
         ' A queue with no comma holds exactly one id, which parseInt reads as a whole.
         .AppendLine("   } else if (localStorage.Samp_FishIDs.indexOf(',') == -1) {")
         .AppendLine("       HideButton(document.getElementById('Samp_BackButton'));")
         .AppendLine("       fishBroker.GetRecord(parseInt(localStorage.Samp_FishIDs), Samp_LoadFish);")
         .AppendLine("   } else {")
         .AppendLine("       HideButton(document.getElementById('Samp_BackButton'));")
         ' Several ids remain, so the record for the text before the first comma is fetched. For
         ' example, "12, 15, 20" loads fish 12.
         .AppendLine("       fishBroker.GetRecord(parseInt(localStorage.Samp_FishIDs.substr(0, localStorage.Samp_FishIDs.indexOf(','))), Samp_LoadFish);")
         .AppendLine("   }")
         ' The settings lookup runs alongside the fish lookup, and neither callback depends on the
         ' other finishing first.
         .AppendLine("   var handheldSettingsBroker = new HandheldSettingsBroker();")
         .AppendLine("   handheldSettingsBroker.GetRecord(Sampling_ShowHidePanels);")
         .AppendLine("}")
         ' Shows or hides each panel from the handheld settings flags, overriding the hidden
         ' visibility set in the CSS.
         .AppendLine("function Sampling_ShowHidePanels(HandheldSettings) {")
         ' With no settings record both panels keep their CSS default, so neither DNA nor
         ' condition can be entered.
         .AppendLine("   if(HandheldSettings == null) {")
         .AppendLine("       return;")
         .AppendLine("   }")
         .AppendLine("   if(HandheldSettings.TrackDNA) {")
         .AppendLine("       document.getElementById('Samp_DNAPanel').style.visibility = 'visible';")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('Samp_DNAPanel').style.visibility = 'hidden';")
         .AppendLine("   }")
         .AppendLine("   if(HandheldSettings.TrackCondition) {")
         .AppendLine("       document.getElementById('Samp_ConditionSection').style.visibility = 'visible';")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('Samp_ConditionSection').style.visibility = 'hidden';")
         .AppendLine("   }")
         ' When only condition is tracked, the section moves up to top 23px, just under the 22px
         ' species bar, to take the place of the hidden DNA panel.
         .AppendLine("   if(HandheldSettings.TrackCondition && !HandheldSettings.TrackDNA) {")
         .AppendLine("       document.getElementById('Samp_ConditionSection').style.left = '2px';")
         .AppendLine("       document.getElementById('Samp_ConditionSection').style.top = '23px';")
         .AppendLine("   }")
         .AppendLine("}")
         ' Removes both queue keys, so the next Sampling_Load starts again from the catch-time
         ' lookup or from edit mode, and blanks the species bar.
         .AppendLine("function Sampling_CleanUp() {")
         .AppendLine("   localStorage.removeItem('Samp_FishIDs');")
         .AppendLine("   localStorage.removeItem('Samp_FishID');")
         .AppendLine("   document.getElementById('Samp_SpeciesName').innerHTML = '&nbsp;';")
         .AppendLine("}")
         ' Joins the returned FishIDs into the queue as "a, b, c", with a comma and a space
         ' between ids. Samp_GoodUpdate depends on that separator when it cuts off the finished
         ' id.
         .AppendLine("function Sampling_Load2(FishList) {")
         .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
         .AppendLine("       if(localStorage.Samp_FishIDs) {")
         .AppendLine("           localStorage.Samp_FishIDs += ', ' + FishList[i].FishID;")
         .AppendLine("       } else {")
         .AppendLine("           localStorage.Samp_FishIDs = FishList[i].FishID;")
         .AppendLine("       }")
         .AppendLine("   }")
         ' Passing 0 as num makes Samp_LoadFish label the fish with its FishID. With an empty
         ' list, FishList[0] is undefined: the boxes are reset, the species bar and Samp_FishID
         ' are left as they were, and the queue stays unset.
         .AppendLine("   Samp_LoadFish(FishList[0], 0);")
         .AppendLine("}")
         ' Fills the entry boxes, the species bar and the length/weight box from one fish record,
         ' and records which fish Done will update.
         .AppendLine("function Samp_LoadFish(Fish, num) {")
         ' Zero and null both count as not recorded. When both fields are unrecorded both boxes
         ' are reset to the blank placeholder; otherwise only a null field shows it, and a 0 is
         ' shown as the value it is.
         .AppendLine("   if(Fish == undefined || (Fish.ConditionOfFish == 0 || Fish.ConditionOfFish == null) && (Fish.DNASample == 0 || Fish.DNASample == null)) {")
         .AppendLine("       document.getElementById('Samp_ConditionTextbox').innerHTML = '&nbsp;';")
         .AppendLine("       document.getElementById('Samp_DNATextbox').innerHTML = '&nbsp;';")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('Samp_ConditionTextbox').innerHTML = Fish.ConditionOfFish == null ? '&nbsp;' : Fish.ConditionOfFish;")
         .AppendLine("       document.getElementById('Samp_DNATextbox').innerHTML = Fish.DNASample == null ? '&nbsp;' : Fish.DNASample;")
         .AppendLine("   }")
         ' The label says Kept unless the record's Released flag is truthy.
         .AppendLine("   var KeptRel = 'Kept';")
         .AppendLine("   if(Fish != undefined && Fish.Released) {")
         .AppendLine("       KeptRel = 'Released';")
         .AppendLine("   }")
         ' Both branches end with num set to Fish.FishID, so the label number shown is the fish's
         ' id. For example, fish 15, released, gives "15. Released " followed by the species name.
         .AppendLine("   if(num == undefined && document.getElementById('Samp_SpeciesName').innerHTML.indexOf('.') != -1 && Fish != undefined) {")
         .AppendLine("       var spl = document.getElementById('Samp_SpeciesName').innerHTML.split('.');")
         .AppendLine("       num = Fish.FishID;")
         .AppendLine("   } else if(num == undefined || num == 0 && Fish != undefined) {")
         .AppendLine("       num = Fish.FishID;")
         .AppendLine("   }")
         ' The length/weight box starts hidden and becomes visible only if the record has a weight
         ' or a length.
         .AppendLine("   document.getElementById('Samp_LengthWeight').style.visibility = 'hidden';")
         .AppendLine("   if (Fish != undefined){")
         .AppendLine("       document.getElementById('Samp_SpeciesName').innerHTML = '' + (num) + '. ' + KeptRel + ' ' + Fish.SpeciesName;")
         ' Weight is written first and replaces the box contents. For example, weight 4.2 and
         ' length 22 give "&nbsp;4.2 lbs.&nbsp;22 in.".
         .AppendLine("   if(Fish.Weight != null && Fish.Weight != '') {")
         .AppendLine("       document.getElementById('Samp_LengthWeight').innerHTML = '&nbsp;' + Fish.Weight + ' lbs.';")
         .AppendLine("       document.getElementById('Samp_LengthWeight').style.visibility = 'visible';")
         .AppendLine("   }")
         ' Length is appended with +=, so when there is no weight it is added to the empty text
         ' that Sampling_Load left in the box.
         .AppendLine("   if(Fish.Length != null && Fish.Length != '') {")
         .AppendLine("       document.getElementById('Samp_LengthWeight').innerHTML += '&nbsp;' + Fish.Length + ' in.';")
         .AppendLine("       document.getElementById('Samp_LengthWeight').style.visibility = 'visible';")
         .AppendLine("   }")
         ' Only when both fields are null is the box emptied and hidden again. Empty strings were
         ' already skipped by the two checks above.
         .AppendLine("   if(Fish.Length == null && Fish.Weight == null) {")
         .AppendLine("       document.getElementById('Samp_LengthWeight').innerHTML = '';")
         .AppendLine("       document.getElementById('Samp_LengthWeight').style.visibility = 'hidden';")
         .AppendLine("   }")
         ' Samp_DoneButtonClick reads this id to know which record to update, and Samp_GoodUpdate
         ' uses it to cut this fish from the front of the queue.
         .AppendLine("   localStorage.Samp_FishID = Fish.FishID;")
         .AppendLine("   }")
         .AppendLine("}")
         ' Clears only the DNA box. The condition box has no clear button, but a condition can be
         ' replaced by pressing another condition button.
         .AppendLine("function Samp_ClearButtonClick() {")
         .AppendLine("   document.getElementById('Samp_DNATextbox').innerHTML = '';")
         .AppendLine("}")
         ' Removes the last character of the DNA box's contents. An empty box is left as it is.
         .AppendLine("function Samp_BackspaceButtonClick() {")
         .AppendLine("   var DNA = document.getElementById('Samp_DNATextbox');")
         .AppendLine("   if(DNA.innerHTML.length > 0) {")
         .AppendLine("       DNA.innerHTML = DNA.innerHTML.substr(0, DNA.innerHTML.length - 1);")
         .AppendLine("   }")
         .AppendLine("}")
         .AppendLine("function Samp_DNAButtonClick(num) {")
         ' The placeholder '&nbsp;' means nothing has been entered, so the first digit replaces it
         ' rather than being appended. After Clr the box is '', and digits are appended directly.
         ' Input stops at 5 characters, so the largest value is 99999.
         .AppendLine("   if(document.getElementById('Samp_DNATextbox').innerHTML == '&nbsp;') {")
         .AppendLine("       document.getElementById('Samp_DNATextbox').innerHTML = num;")
         .AppendLine("   } else if(document.getElementById('Samp_DNATextbox').innerHTML.length < 5) {")
         .AppendLine("       document.getElementById('Samp_DNATextbox').innerHTML += '' + num;")
         .AppendLine("   }")
         .AppendLine("}")
         ' Condition holds a single value from 0 to 3, so each press replaces the box's contents
         ' instead of appending.
         .AppendLine("function Samp_CondButtonClick(num) {")
         .AppendLine("   document.getElementById('Samp_ConditionTextbox').innerHTML = num;")
         .AppendLine("}")
         ' Reads both boxes and writes them to the fish record stored in localStorage.Samp_FishID.
         .AppendLine("function Samp_DoneButtonClick() {")
         .AppendLine("   var DNA = null;")
         ' An empty box and the placeholder both give null, so clearing a box and pressing Done
         ' sends null for that field to UpdateSample.
         .AppendLine("   if(document.getElementById('Samp_DNATextbox').innerHTML != '' && document.getElementById('Samp_DNATextbox').innerHTML != '&nbsp;') {")
         .AppendLine("       DNA = parseInt(document.getElementById('Samp_DNATextbox').innerHTML);")
         .AppendLine("   }")
         .AppendLine("   var Cond = null;")
         .AppendLine("   if(document.getElementById('Samp_ConditionTextbox').innerHTML != '' && document.getElementById('Samp_ConditionTextbox').innerHTML != '&nbsp;') {")
         .AppendLine("       Cond = parseInt(document.getElementById('Samp_ConditionTextbox').innerHTML);")
         .AppendLine("   }")
         .AppendLine("   var fishBroker = new FishBroker();")
         ' UpdateSample is given Samp_GoodUpdate and Samp_BadUpdate as its success and failure
         ' callbacks, and navigation happens only from those callbacks.
         .AppendLine("   fishBroker.UpdateSample(parseInt(localStorage.Samp_FishID), DNA, Cond, Samp_GoodUpdate, Samp_BadUpdate);")
         .AppendLine("}")
         ' Decides where to go after a successful save: the next queued fish, back through history
         ' in edit mode, or FishNow.html.
         .AppendLine("function Samp_GoodUpdate() {")
         .AppendLine("   if(localStorage.Samp_FishIDs != undefined && localStorage.Samp_FishIDs.indexOf(',') != -1){")
         ' Cuts off the saved id together with its ", " separator. For example, with queue "12,
         ' 15, 20" and Samp_FishID "12", the cut length is 4 and the queue becomes "15, 20".
         ' Sampling_Load then loads the new first id.
         .AppendLine("       localStorage.Samp_FishIDs = localStorage.Samp_FishIDs.substr((localStorage.Samp_FishID + ', ').length);")
         .AppendLine("       Sampling_Load();")
         ' This branch is reached once the queue holds one id or none, which includes every save
         ' made in edit mode.
         .AppendLine("   } else if(localStorage.EditMode == 'true') {")
         .AppendLine("           var numBack = 2;")
         ' Chinook and Coho go back three history steps instead of two. The SpeciesName and
         ' EditMode keys are removed before navigating, so the next load does not start in edit
         ' mode.
         .AppendLine("           if(localStorage.SpeciesName == 'Chinook' || localStorage.SpeciesName == 'Coho')")
         .AppendLine("               numBack++;")
         .AppendLine("           localStorage.removeItem('SpeciesName');")
         .AppendLine("           localStorage.removeItem('EditMode');")
         .AppendLine("           HistBack(numBack);")
         .AppendLine("   } else {")
         .AppendLine("       loadPage('FishNow.html');")
         .AppendLine("   }")
         .AppendLine("}")
         ' On failure no navigation happens and the queue is left as it is, so the same fish stays
         ' on screen for another try after the alert.
         .AppendLine("function Samp_BadUpdate(transaction, error) {")
         .AppendLine("   alert('Error updating the fish table: ' + error.message);")
         .AppendLine("}")
      End With
      Return sb.ToString()
   End Function
   
   ''' <summary>
   ''' This name is also used in GetHTML to build the stylesheet file name.
   ''' </summary>
   Public Function GetName() As String Implements MobileFormInterface.GetName
      Return "Sampling"
   End Function
   
   ''' <summary>
   ''' The sampling form has no mammal variant, so all three mammal members return empty strings.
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
