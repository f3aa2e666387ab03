' Generates the stylesheet, markup and browser script for a mobile page where a trip's marine
' mammal sightings are reviewed one at a time. Each sighting gets a count, a certainty, a
' behaviour or incident type, and comments. GetCSS places every element absolutely inside a 240 by
' 320 pixel form, and GetHTML and GetJQueryMobilePage emit the element ids that the CSS and script
' address, so ids must match across all three. The script fetches records through MammalBroker,
' keeps the record ids and the pending direction in localStorage, and treats the white page circle
' as the current record. Every move or Done saves the shown record first, and the save callback
' then loads the next record or checks for missing data before leaving.
Imports System.Text

Public Class MammalComments
   Implements MobileFormInterface

   ''' <summary>
   ''' The same option lists are also written inline in the JavaScript that GetJS emits, so any
   ''' change to these values must be repeated there to reach the page.
   ''' </summary>
   Private Const BehaviourTypes As String = "var BehaviourTypes = [""Feeding"", ""Travelling"", ""Surface Active"", ""Resting"", ""Bow-riding"", ""Interaction with other species"", ""Interaction with fishing"", ""Other""];"
   Private Const TypesOfIncident As String = "var TypesOfIncident = [""Alive, being harassed"", ""Alive, entangled or trapped"", ""Alive, injured or sick"", ""Dead, entangled"", ""Dead, fresh"", ""Dead, possibly shot"", ""Dead, rotting & smelly"", ""Dead, unknown condition"", ""Vessel Strike"", ""Other or do not know""];"
   Private Const Certainty As String = "var CertaintyTypes = [""Certain"", ""Probable"", ""Possible"", ""Uncertain""];"
   Private Const Comments As String = "var Comments = [""Other""];"

   ''' <summary>
   ''' Shared left offset for the Certainty, Behaviour and Comments labels, their comboboxes and the
   ''' comments text area, so the whole column moves together.
   ''' </summary>
   Private Const CBXPos As Integer = 17
   ''' <summary>
   ''' Default left positions of the Done and Delete buttons. The script in GetJS also uses them to
   ''' move the buttons at load, so the CSS and the script agree.
   ''' </summary>
   Private Const DoneButtonX As Integer = 156
   Private Const DeleteButtonX As Integer = 88

   ''' <summary>
   ''' Builds the page stylesheet. The form is centred by setting left to 50% and margin-left to
   ''' minus half its 240 pixel width. Each label sits 27 pixels above its combobox, and the rows
   ''' are 51 pixels apart.
   ''' </summary>
   Public Function GetCSS() As String Implements MobileFormInterface.GetCSS

      Dim result As New StringBuilder("")
      With result
         .AppendLine("#MammalCommentsForm {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 50%;")
         .AppendLine("   margin-left: -120px;")
         .AppendLine("   top: 0px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 320px;")
         .AppendLine("}")

         ' The font declarations come from GUIBuilder.GetCSSFont, so font family and style are set
         ' in one place for all forms.
         .AppendLine("#MCom_TitleLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 0px;")
         .AppendLine("   top: 8px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 24px;")
         .AppendLine("   color: white;")
         .AppendLine("   margin: auto;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(14, False, False))
         .AppendLine("   text-align: center;")
         .AppendLine("}")

         .AppendLine("#MCom_SightingTimeLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: 30px;")
         .AppendLine("   width: 236px;")
         .AppendLine("   height: 17px;")
         .AppendLine("   color: white;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
         .AppendLine("}")

         ' The three field labels are styled by class rather than by id, and the markup gives each
         ' label the matching CLASS attribute.
         .AppendLine("div.CertaintyLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: " & CBXPos & "px;")
         .AppendLine("   top:87px;")
         .AppendLine("   width: 204px;")
         .AppendLine("   height: 14px;")
         .AppendLine("   color: white;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
         .AppendLine("}")

         .AppendLine("div.BehaviourLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: " & CBXPos & "px;")
         .AppendLine("   top:138px;")
         .AppendLine("   width: 204px;")
         .AppendLine("   height: 14px;")
         .AppendLine("   color: white;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
         .AppendLine("}")

         .AppendLine("div.CommentsLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: " & CBXPos & "px;")
         .AppendLine("   top:189px;")
         .AppendLine("   width: 204px;")
         .AppendLine("   height: 14px;")
         .AppendLine("   color: white;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
         .AppendLine("}")

         ' The species label holds the count and the species name. The script later parses the
         ' count back out of this text, so it must stay the first word.
         .AppendLine("#MCom_SpeciesLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 29px;")
         .AppendLine("   top: 48px;")
         .AppendLine("   width: 182px;")
         .AppendLine("   color: white;")
         .AppendLine("   text-align: center;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
         .AppendLine("}")

         ' The minus and plus buttons sit either side of the species label, at 2 and 213 pixels,
         ' on the label's 48 pixel row.
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_DecrButton", Color.LightBlue, Color.White, New Point(2, 48), New Size(25, 22), False, 12, True, False))
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_IncrButton", Color.LightBlue, Color.White, New Point(213, 48), New Size(25, 22), False, 12, True, False))

         .AppendLine(GUIBuilder.GetComboboxCSS("MCom_CertaintyCombobox1", New Point(CBXPos, 114), New Size(206, 22), 10))
         .AppendLine(GUIBuilder.GetComboboxCSS("MCom_BehaviourIncidentTypeCombobox1", New Point(CBXPos, 165), New Size(206, 22), 10))
         ' The comments combobox at top 216 and the text area at top 196 cover the same area. The
         ' script shows only one of them at a time, depending on whether comment text exists.
         .AppendLine(GUIBuilder.GetComboboxCSS("MCom_CommentsCombobox", New Point(CBXPos, 216), New Size(206, 22), 10))
         .AppendLine(GUIBuilder.GetTextAreaCSS("MCom_CommentsTextbox", New Point(CBXPos, 196), New Size(206, 55), 10, False, False, 55))

         ' Holds one small circle per loaded record. Nowrap and overflow hidden keep many circles
         ' on one 14 pixel line instead of wrapping over the buttons below.
         .AppendLine("#MCom_PageNumContainer {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 52px;")
         .AppendLine("   top: 260px;")
         .AppendLine("   width: 134px;")
         .AppendLine("   height: 14px;")
         .AppendLine("   text-align: center;")
         .AppendLine("   white-space: nowrap;")
         .AppendLine("   line-height: 12px;")
         .AppendLine("   overflow: hidden;")
         .AppendLine("}")

         .AppendLine(GUIBuilder.GetButtonCSS("MCom_PageNumNextButton", Color.Transparent, Color.Black, New Point(188, 267)))
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_PageNumBackButton", Color.Transparent, Color.Black, New Point(1, 267)))
         ' Page indicator circles are grey by default. The script marks the current record by
         ' setting its circle's inline background to white.
         .AppendLine(".circle {")
         .AppendLine("   border-radius: 50%;")
         .AppendLine("   width: 10px;")
         .AppendLine("   height: 10px;")
         .AppendLine("   background-color: #909090;")
         .AppendLine("   display: inline-block;")
         .AppendLine("   vertical-align: middle;")
         .AppendLine("}")

         ' Back, Done and Delete share the bottom row at top 305. Done at 156 and Delete at 88 are
         ' only the defaults, because MammalComments_Load may move both.
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_BackButton", Color.LightBlue, Color.Black, New Point(1, CInt(IIf(False, 293, 305))), New Size(83, 32), False, 11, True, False))
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_DoneButton", Color.LightBlue, Color.Black, New Point(DoneButtonX, 305), New Size(83, 32), False, 11, True, False))
         .AppendLine(GUIBuilder.GetButtonCSS("MCom_DeleteButton", Color.Red, Color.Black, New Point(DeleteButtonX, 305), New Size(65, 32), False, 11, True, False))
      End With
      Return result.ToString

   End Function

   ''' <summary>
   ''' Builds a standalone HTML page whose stylesheet link is GetName plus .css, so it resolves to
   ''' MammalComments.css. The ids here must match both GetCSS and the script from GetJS.
   ''' </summary>
   Public Function GetHTML() As String Implements MobileFormInterface.GetHTML

      Dim result As New StringBuilder("")
      With result
         .AppendLine("<HTML>")
         .AppendLine("<HEAD><TITLE>Marine Mammals Comments</TITLE></HEAD>")
         .AppendLine("<BODY>")
         .AppendLine("   <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
         .AppendLine("       <DIV id=""MammalCommentsForm"">")
         .AppendLine("           <DIV ID=""MCom_TitleLabel"">Enter certainty & comments</DIV>")
         .AppendLine("           <DIV ID=""MCom_SightingTimeLabel"">Sighting Time: </DIV>")
         ' Both count buttons call one handler with a flag: false lowers the count and true raises
         ' it.
         .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DecrButton", "-", "onClick=""MCom_IncrDecrButtonClick(false)"""))
         .AppendLine("           <DIV ID=""MCom_SpeciesLabel""></DIV>")
         .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_IncrButton", "+", "onClick=""MCom_IncrDecrButtonClick(true)""", True))
         .AppendLine("           <DIV ID=""MCom_CertaintyLabel"" CLASS=""CertaintyLabel"">Certainty</DIV>")
         .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_CertaintyCombobox1"))
         .AppendLine("           <DIV ID=""MCom_BehaviourIncidentTypeLabel"" CLASS=""BehaviourLabel""></DIV>")
         .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_BehaviourIncidentTypeCombobox1"))
         .AppendLine("           <DIV ID=""MCom_CommentsLabel"" CLASS=""CommentsLabel"">Comments</DIV>")
         .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_CommentsCombobox", "onChange=""MCom_CommentsValueChanged(this)"""))
         .AppendLine("           " & GUIBuilder.GetTextAreaHTML("MCom_CommentsTextbox"))
         .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_BackButton", "Back", "onClick=""HistBack(1)""", True))
         .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DeleteButton", "Delete", "onClick=""MCom_DeleteButtonClick()"""))
         .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DoneButton", "Done", "onClick=MCom_DoneClick(true)", True))
         .AppendLine("           <DIV ID=""MCom_PageNumContainer""></DIV>")
         ' The next-page button sends 'left' and the back button sends 'right', matching swipe
         ' directions: swiping left advances to the next record.
         .AppendLine("           <DIV ID=MCom_PageNumNextButton onClick=MCom_PageNumButtonClick('left')></div>")
         .AppendLine("           <DIV ID=MCom_PageNumBackButton onclick=MCom_PageNumButtonClick('right')></div>")
         .AppendLine("       </DIV>")
         .AppendLine("   </DIV>")
         .AppendLine("</BODY>")
         .AppendLine("</HTML>")

      End With

      Return result.ToString

   End Function

   ''' <summary>
   ''' Builds the same controls as GetHTML as a fragment without HTML or BODY wrappers. The extra
   ''' GUIBuilder arguments and data-icon attributes give jQuery Mobile icon buttons, with icon-only
   ''' plus and minus buttons.
   ''' </summary>
   Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
      Dim result As New StringBuilder
      With result
          .AppendLine("           <DIV ID=""MCom_TitleLabel"">Enter certainty & comments</DIV>")
          .AppendLine("           <DIV ID=""MCom_SightingTimeLabel"">Sighting Time: </DIV>")
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DecrButton", "", "onClick=""MCom_IncrDecrButtonClick(false)""", False, True, False, "data-icon=""minus"" data-iconpos=""notext"""))
          .AppendLine("           <DIV ID=""MCom_SpeciesLabel""></DIV>")
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_IncrButton", "", "onClick=""MCom_IncrDecrButtonClick(true)""", True, True, False, "data-icon=""plus"" data-iconpos=""notext"""))
          .AppendLine("           <DIV ID=""MCom_CertaintyLabel"" CLASS=""CertaintyLabel"">Certainty</DIV>")
          .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_CertaintyCombobox1", "", True))
          .AppendLine("           <DIV ID=""MCom_BehaviourIncidentTypeLabel"" CLASS=""BehaviourLabel""></DIV>")
          .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_BehaviourIncidentTypeCombobox1", "", True))
          .AppendLine("           <DIV ID=""MCom_CommentsLabel"" CLASS=""CommentsLabel"">Comments</DIV>")
          .AppendLine("           " & GUIBuilder.GetComboboxHTML("MCom_CommentsCombobox", "onChange=""MCom_CommentsValueChanged(this)""", True))
          .AppendLine("           " & GUIBuilder.GetTextAreaHTML("MCom_CommentsTextbox"))
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_BackButton", "Back", "onClick=""HistBack(1)""", True, True))
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DeleteButton", "Del", "onClick=""MCom_DeleteButtonClick()""", False, True, False, "data-icon=""delete"""))
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_DoneButton", "Done", "onClick=""MCom_DoneClick(true)""", True, True))
          .AppendLine("           <DIV ID=""MCom_PageNumContainer""></DIV>")
          ' The '&nbsp;' label keeps an icon button that has no visible text from collapsing. As
          ' in GetHTML, next sends 'left' and back sends 'right'.
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_PageNumNextButton", "&nbsp;", "onClick=""MCom_PageNumButtonClick('left')""", True, True, False, "data-icon=""arrow-r"" data-iconpos=""right"""))
          .AppendLine("           " & GUIBuilder.GetButtonHTML("MCom_PageNumBackButton", "&nbsp;", "onClick=""MCom_PageNumButtonClick('right')""", True, True, False, "data-icon=""arrow-l"""))
      End With
      Return result.ToString()
   End Function

   ''' <summary>
   ''' Builds the page script. Load fetches records and draws one circle per record. LoadForm fills
   ''' the controls. Swipe or the page buttons call SaveForm, and GoodSave loads the neighbouring
   ''' record or, after Done, checks for missing information before leaving.
   ''' </summary>
   Public Function GetJS() As String Implements MobileFormInterface.GetJS

      Dim result As New StringBuilder()
      With result
         .AppendLine("function MammalComments_Load() {")
         ' Chooses the load mode from localStorage. With no Times and no species, all of the
         ' trip's records are loaded and Delete is hidden. With no Times but a species, only that
         ' species' records are loaded, and Done moves to 88 and Delete to 88 + 86 = 174. When
         ' Times is set, no records are fetched here.
         .AppendLine("   if(localStorage.Times == null && (localStorage.MCom_SpeciesName == undefined || localStorage.MCom_SpeciesName == null)) {")
         .AppendLine("       document.getElementById('MCom_DoneButton_div').style.left = '" & DoneButtonX & "px';")
         .AppendLine("       document.getElementById('MCom_DeleteButton_div').style.left = '" & DeleteButtonX & "px';")
         .AppendLine("       HideButton(document.getElementById('MCom_DeleteButton'));")
         ' The broker call is asynchronous. The record list arrives later in MammalComments_Load2,
         ' while the comboboxes below are filled straight away.
         .AppendLine("       localStorage.CurrentRow = 1;")
         .AppendLine("       var mammalBroker = new MammalBroker();")
         .AppendLine("       mammalBroker.GetRecords(parseInt(localStorage.TripID), MammalComments_Load2);")
         .AppendLine("   } else if(localStorage.Times == null) {")
         .AppendLine("       ShowButton(document.getElementById('MCom_DeleteButton'));")
         .AppendLine("       ShowButton(document.getElementById('MCom_IncrButton'));")
         .AppendLine("       document.getElementById('MCom_DoneButton_div').style.left = '" & DeleteButtonX & "px';")
         .AppendLine("       document.getElementById('MCom_DeleteButton_div').style.left = '" & DeleteButtonX + 86 & "px';")
         .AppendLine("       var mammalBroker = new MammalBroker();")
         .AppendLine("       mammalBroker.GetRecordsBySpecies(parseInt(localStorage.TripID), localStorage.MCom_SpeciesName, MammalComments_Load2);")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('MCom_DoneButton_div').style.left = '" & DoneButtonX & "px';")
         .AppendLine("       document.getElementById('MCom_DeleteButton_div').style.left = '" & DeleteButtonX & "px';")
         .AppendLine("       HideButton(document.getElementById('MCom_DeleteButton_div'));")
         .AppendLine("   }")
         .AppendLine("   MCom_PopulateCertainty(document.getElementById('MCom_CertaintyCombobox1'));")
         .AppendLine("   MCom_PopulateComments(document.getElementById('MCom_CommentsCombobox'));")
         ' The back arrow starts hidden because the first record is shown first. Load2 decides
         ' whether the next arrow is visible.
         .AppendLine("   HideButton(document.getElementById('MCom_PageNumBackButton'));")
         .AppendLine("}")

         ' Removes the localStorage keys this page uses to carry state between its asynchronous
         ' callbacks.
         .AppendLine("function MammalComments_CleanUp() {")
         .AppendLine("   localStorage.removeItem('MCom_SpeciesName');")
         .AppendLine("   localStorage.removeItem('MCom_SelectedNode');")
         .AppendLine("   localStorage.removeItem('MCom_Dir');")
         .AppendLine("   localStorage.removeItem('MCom_AliveDead');")
         .AppendLine("   localStorage.removeItem('MComMammalIDs');")
         .AppendLine("}")

         ' Receives the fetched records. An empty or null list goes straight to the Done path
         ' without saving. One record hides the next arrow. Otherwise the first record is shown,
         ' circles Page0 to Page(n-1) are appended, and Page0 is marked white as the current
         ' record.
         .AppendLine("function MammalComments_Load2(MammalList) {")
         .AppendLine("   if(MammalList == null || MammalList.length < 1) {")
         .AppendLine("       MCom_DoneClick(false);")
         .AppendLine("       return;")
         .AppendLine("   } else if(MammalList.length == 1) {")
         .AppendLine("       HideButton(document.getElementById('MCom_PageNumNextButton'));")
         .AppendLine("   } else {")
         .AppendLine("       ShowButton(document.getElementById('MCom_PageNumNextButton'));")
         .AppendLine("   }")
         .AppendLine("   MCom_LoadForm(MammalList[0]);")
         .AppendLine("   for(var i = 0; i < MammalList.length; i++) {")
         .AppendLine("       document.getElementById('MCom_PageNumContainer').innerHTML += '<DIV CLASS=\'Circle\' ID=\'Page' + i + '\'></DIV>&nbsp;';")
         .AppendLine("   }")
         .AppendLine("   if(MammalList.length > 0) {")
         .AppendLine("       document.getElementById('Page0').style.backgroundColor = 'white';")
         .AppendLine("   }")
         ' Joins the record ids into a comma list, for example ids 12, 15 and 20 give '12,15,20'
         ' once the regex removes the trailing comma. Circle index i and position i in this list
         ' refer to the same record.
         .AppendLine("   var MammalIDs = '';")
         .AppendLine("   for(var i = 0; i < MammalList.length; i++) {")
         .AppendLine("       MammalIDs += '' + MammalList[i].MammalID + ',';")
         .AppendLine("   }")
         .AppendLine("   localStorage.MComMammalIDs = MammalIDs.replace(/,$/, '');")
         .AppendLine("}")

         ' Fills every control from one record. NumSeen and the species name form the label text,
         ' for example '3 Dolphin' plus 's', and the minus button appears only when the count is
         ' above 1.
         .AppendLine("function MCom_LoadForm(Mammal) {")
         .AppendLine("   document.getElementById('MCom_SpeciesLabel').innerHTML = '' + Mammal.NumSeen + ' ' +  Mammal.SpeciesName;")
         .AppendLine("   if(Mammal.NumSeen > 1) {")
         .AppendLine("       document.getElementById('MCom_SpeciesLabel').innerHTML += 's';")
         .AppendLine("       ShowButton(document.getElementById('MCom_DecrButton'));")
         .AppendLine("   } else {")
         .AppendLine("       HideButton(document.getElementById('MCom_DecrButton'));")
         .AppendLine("   }")
         .AppendLine("   if(Mammal.SpeciesName.toLowerCase() == 'killer whale') {")
         .AppendLine("       document.getElementById('MCom_SpeciesLabel').innerHTML += ' ' + Mammal.SubType;")
         .AppendLine("   }")
         .AppendLine("   document.getElementById('MCom_SightingTimeLabel').innerHTML = 'Sighting Time: ' + Mammal.Time.toLongDateFormat();")
         ' A value stored from an empty option can read back as the string 'null', because an
         ' option created with a null value turns it into that text. Both forms therefore select
         ' the blank first option.
         .AppendLine("   if(Mammal.Certainty == null || Mammal.Certainty == 'null') {")
         .AppendLine("       document.getElementById('MCom_CertaintyCombobox1').value = null;")
         .AppendLine("       document.getElementById('MCom_CertaintyCombobox1').options[0].selected = true;")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('MCom_CertaintyCombobox1').value = Mammal.Certainty;")
         .AppendLine("   }")
         ' The selectmenu refresh calls make jQuery Mobile redraw its styled menus after the
         ' underlying select values change.
         .AppendLine("   $('#MCom_CertaintyCombobox1').selectmenu('refresh');")
         ' Living animals get the behaviour list and dead ones get the incident type list in the
         ' same combobox. The lists are rebuilt on each record so the options match the label.
         .AppendLine("   if(Mammal.Alive) {")
         .AppendLine("       document.getElementById('MCom_BehaviourIncidentTypeLabel').innerHTML = 'Behaviour';")
         .AppendLine("       MCom_PopulateBehaviours(document.getElementById('MCom_BehaviourIncidentTypeCombobox1'));")
         .AppendLine("       document.getElementById('MCom_BehaviourIncidentTypeCombobox1').value = Mammal.Behaviour;")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('MCom_BehaviourIncidentTypeLabel').innerHTML = 'Type of incident';")
         .AppendLine("       MCom_PopulateTypesOfIncidents(document.getElementById('MCom_BehaviourIncidentTypeCombobox1'));")
         .AppendLine("       document.getElementById('MCom_BehaviourIncidentTypeCombobox1').value = Mammal.TypeOfIncident;")
         .AppendLine("   }")
         .AppendLine("   $('#MCom_BehaviourIncidentTypeCombobox1').selectmenu('refresh');")
         ' Existing comment text shows the text area with the combobox set to 'Other'. SaveForm
         ' reads the text area only in that state.
         .AppendLine("   if((Mammal.Comments != null && Mammal.Comments != 'null') && Mammal.Comments != '') {")
         .AppendLine("       HideCombobox(document.getElementById('MCom_CommentsCombobox'));")
         .AppendLine("       ShowTextbox(document.getElementById('MCom_CommentsTextbox'));")
         .AppendLine("       document.getElementById('MCom_CommentsCombobox').value = 'Other';")
         .AppendLine("       document.getElementById('MCom_CommentsTextbox').value = Mammal.Comments;")
         .AppendLine("   } else {")
         .AppendLine("       ShowCombobox(document.getElementById('MCom_CommentsCombobox'));")
         .AppendLine("       HideTextbox(document.getElementById('MCom_CommentsTextbox'));")
         .AppendLine("       document.getElementById('MCom_CommentsTextbox').value = null;")
         .AppendLine("       document.getElementById('MCom_CommentsCombobox').selectedIndex = 0;")
         .AppendLine("   }")
         .AppendLine("   $('#MCom_CommentsCombobox').selectmenu('refresh');")
         ' The alive flag is written to localStorage, where it becomes the string 'true' or
         ' 'false'. SaveForm therefore compares it with 'true'.
         .AppendLine("   localStorage.MCom_AliveDead = Mammal.Alive;")
         ' Swipe is unbound while a move is in progress and bound again here once a record has
         ' loaded. This stops a second swipe from starting a save before the first finishes.
         .AppendLine("   $(function() {")
         .AppendLine("       $('#container').bind(""swipe"",MCom_Swipe);")
         .AppendLine("   });")
         .AppendLine("}")

         ' Each populate function writes a blank first option at index 0 and the list values from
         ' index 1. Writing by index replaces existing options, but options past the new length
         ' are kept.
         .AppendLine("function MCom_PopulateBehaviours(Combobox) {")
         .AppendLine("   var BehaviourTypes = [""Feeding"", ""Travelling"", ""Surface Active"", ""Resting"", ""Bow-riding"", ""Interaction with other species"", ""Interaction with fishing"", ""Other""];")
         .AppendLine("   Combobox.options[0] = new Option('', null);")
         .AppendLine("   for(var i = 0; i < BehaviourTypes.length; i++) {")
         .AppendLine("       Combobox.options[i + 1] = new Option(BehaviourTypes[i], BehaviourTypes[i]);")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_PopulateTypesOfIncidents(Combobox) {")
         .AppendLine("   var TypesOfIncident = [""Alive, being harassed"", ""Alive, entangled or trapped"", ""Alive, injured or sick"", ""Dead, entangled"", ""Dead, fresh"", ""Dead, possibly shot"", ""Dead, rotting & smelly"", ""Dead, unknown condition"", ""Vessel Strike"", ""Other or do not know""];")
         .AppendLine("   Combobox.options[0] = new Option('', null);")
         .AppendLine("   for(var i = 0; i < TypesOfIncident.length; i++) {")
         .AppendLine("       Combobox.options[i + 1] = new Option(TypesOfIncident[i], TypesOfIncident[i]);")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_PopulateCertainty(Combobox) {")
         .AppendLine("   var CertaintyTypes = [""Certain"", ""Probable"", ""Possible"", ""Uncertain""];")
         .AppendLine("   Combobox.options[0] = new Option('', null);")
         .AppendLine("   for(var i = 0; i < CertaintyTypes.length; i++) {")
         .AppendLine("       Combobox.options[i + 1] = new Option(CertaintyTypes[i], CertaintyTypes[i]);")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_PopulateComments(Combobox) {")
         .AppendLine("   var Comments = [""Other""];")
         .AppendLine("   Combobox.options[0] = new Option('', null);")
         .AppendLine("   for(var i = 0; i < Comments.length; i++) {")
         .AppendLine("       Combobox.options[i + 1] = new Option(Comments[i], Comments[i]);")
         .AppendLine("   }")
         .AppendLine("}")

         ' Wraps a button press as a swipe so that both go through the same bounds checks and save
         ' path.
         .AppendLine("function MCom_PageNumButtonClick(dir) {")
         .AppendLine("   var info = new Object();")
         .AppendLine("   info.direction = dir;")
         .AppendLine("   MCom_Swipe(null,info);")
         .AppendLine("}")

         ' Finds the current record by scanning the circles for a white background. The '&nbsp;'
         ' text nodes between circles have no id and are skipped. If no circle is white,
         ' SelectedNode stays undefined, both comparisons fail, and swipe is bound again.
         .AppendLine("function MCom_Swipe(event,info) {")
         .AppendLine("   $(function() {")
         .AppendLine("       $('#container').unbind(""swipe"",MCom_Swipe);")
         .AppendLine("   });")
         .AppendLine("   var numChildNodes = document.getElementById('MCom_PageNumContainer').childNodes.length;")
         .AppendLine("   var SelectedNode;")
         .AppendLine("   for(var i = 0; i < numChildNodes; i++) {")
         .AppendLine("       if(document.getElementById('MCom_PageNumContainer').childNodes[i].id != undefined && document.getElementById('MCom_PageNumContainer').childNodes[i].style.backgroundColor == 'white') {")
         .AppendLine("           SelectedNode = parseInt(document.getElementById('MCom_PageNumContainer').childNodes[i].id.replace('Page', ''));")
         .AppendLine("           break;")
         .AppendLine("       }")
         .AppendLine("   }")

         ' The record count comes from the stored id list, not from the circles, so the two must
         ' be kept in step.
         .AppendLine("   var TotalNodes = localStorage.MComMammalIDs.split(',').length;")

         .AppendLine("   var mammalBroker = new MammalBroker();")
         ' With 3 records and SelectedNode 1, 'left' passes the check 2 < 3. Because 2 equals the
         ' last index, the next arrow is hidden before saving. The highlight itself moves only in
         ' MCom_GoodSave.
         .AppendLine("   if(info.direction === 'left' && SelectedNode + 1 < TotalNodes) {")
         .AppendLine("       ShowButton(document.getElementById('MCom_PageNumBackButton'));")
         .AppendLine("       if(SelectedNode + 1 == TotalNodes - 1) {")
         .AppendLine("           HideButton(document.getElementById('MCom_PageNumNextButton'));")
         .AppendLine("       }")
         .AppendLine("       MCom_SaveForm(info.direction);")
         ' Going back from record 1 reaches record 0, so the back arrow is hidden. Swipe is not
         ' rebound in these branches because LoadForm does it after the next record loads.
         .AppendLine("   }else if(info.direction ==='right' && SelectedNode > 0) {")
         .AppendLine("       ShowButton(document.getElementById('MCom_PageNumNextButton'));")
         .AppendLine("       if(SelectedNode == 1) {")
         .AppendLine("           HideButton(document.getElementById('MCom_PageNumBackButton'));")
         .AppendLine("       }")
         .AppendLine("       MCom_SaveForm(info.direction);")
         .AppendLine("   } else {")
         .AppendLine("       $(function() {")
         .AppendLine("           $('#container').bind(""swipe"",MCom_Swipe);")
         .AppendLine("       });")
         .AppendLine("   }")
         .AppendLine("}")

         ' Saves the shown record, then lets MCom_GoodSave act on the stored direction. The
         ' direction and current index go into localStorage because the broker reports success
         ' through a callback with no arguments.
         .AppendLine("function MCom_SaveForm(dir) {")
         .AppendLine("   localStorage.MCom_Dir = dir;")
         .AppendLine("   var mammalBroker = new MammalBroker();")
         .AppendLine("   if(FCom_IsValid()) {")
         .AppendLine("       var Certainty = document.getElementById('MCom_CertaintyCombobox1').value;")
         .AppendLine("       var Behaviour = null;")
         .AppendLine("       var TypeOfIncident = null;")
         .AppendLine("       if(localStorage.MCom_AliveDead == 'true') {")
         .AppendLine("           Behaviour = document.getElementById('MCom_BehaviourIncidentTypeCombobox1').value;")
         .AppendLine("       } else {")
         .AppendLine("           TypeOfIncident = document.getElementById('MCom_BehaviourIncidentTypeCombobox1').value;")
         .AppendLine("       }")
         .AppendLine("       var Comments = null;")
         ' Text is taken from the text area only when 'Other' is chosen and text was typed.
         ' Otherwise the combobox value itself is stored, which can be 'Other' or the blank
         ' option's value.
         .AppendLine("       if(document.getElementById('MCom_CommentsCombobox').value == 'Other' && document.getElementById('MCom_CommentsTextbox').value != '') {")
         .AppendLine("           Comments = document.getElementById('MCom_CommentsTextbox').value;")
         .AppendLine("       } else {")
         .AppendLine("           Comments = document.getElementById('MCom_CommentsCombobox').value;")
         .AppendLine("       }")
         .AppendLine("       var numChildNodes = document.getElementById('MCom_PageNumContainer').childNodes.length;")
         .AppendLine("       var SelectedNode;")
         .AppendLine("       for(var i = 0; i < numChildNodes; i++) {")
         .AppendLine("           if(document.getElementById('MCom_PageNumContainer').childNodes[i].id != undefined && document.getElementById('MCom_PageNumContainer').childNodes[i].style.backgroundColor == 'white') {")
         .AppendLine("               SelectedNode = parseInt(document.getElementById('MCom_PageNumContainer').childNodes[i].id.replace('Page', ''));")
         .AppendLine("               break;")
         .AppendLine("           }")
         .AppendLine("       }")
         .AppendLine("       localStorage.MCom_SelectedNode = SelectedNode;")
         ' The count is read back from the species label's first word, for example '4 Dolphins'
         ' gives 4. The plus and minus buttons change only that text.
         .AppendLine("       var Seen = parseInt(document.getElementById('MCom_SpeciesLabel').innerHTML.substring(0, document.getElementById('MCom_SpeciesLabel').innerHTML.indexOf(' ')));")
         ' The record id is looked up at the same index as the highlighted circle in the stored
         ' comma list.
         .AppendLine("       mammalBroker.UpdateMammalComments(Seen, Certainty, Behaviour, TypeOfIncident, Comments, localStorage.MComMammalIDs.split(',')[SelectedNode], MCom_GoodSave, MCom_BadSave);")
         .AppendLine("   } else {")
         .AppendLine("       alert('There is an error with the required fields.');")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function FCom_IsValid() {")
         .AppendLine("   return true;")
         .AppendLine("}")

         ' Runs after a successful save. It moves the white highlight one circle in the stored
         ' direction and fetches that record into the form. After Done it asks the broker for
         ' missing-information counts instead.
         .AppendLine("function MCom_GoodSave() {")
         .AppendLine("   var SelectedNode = parseInt(localStorage.MCom_SelectedNode);")
         .AppendLine("   var mammalBroker = new MammalBroker();")
         .AppendLine("   if(localStorage.MCom_Dir === 'left') {")
         .AppendLine("       document.getElementById('Page' + SelectedNode).style.backgroundColor = '#909090';")
         .AppendLine("       document.getElementById('Page' + (SelectedNode + 1)).style.backgroundColor = 'white';")
         .AppendLine("       mammalBroker.GetRecord(localStorage.MComMammalIDs.split(',')[(SelectedNode + 1)], MCom_LoadForm);")
         .AppendLine("   } else if(localStorage.MCom_Dir === 'right' && SelectedNode > 0) {")
         .AppendLine("       document.getElementById('Page' + SelectedNode).style.backgroundColor = '#909090';")
         .AppendLine("       document.getElementById('Page' + (SelectedNode - 1)).style.backgroundColor = 'white';")
         .AppendLine("       mammalBroker.GetRecord(localStorage.MComMammalIDs.split(',')[(SelectedNode - 1)], MCom_LoadForm);")
         .AppendLine("   } else if(localStorage.MCom_Dir === 'Done') {")
         .AppendLine("       mammalBroker.GetMissingInfoCount(parseInt(localStorage.TripID), localStorage.MCom_SpeciesName, MCom_ConfirmExit);")
         .AppendLine("   }")
         .AppendLine("}")

         ' Choosing 'Other' swaps the combobox for the free-text area. Nothing here swaps back;
         ' only LoadForm for a record without comments shows the combobox again.
         .AppendLine("function MCom_CommentsValueChanged(Combobox) {")
         .AppendLine("   if(Combobox.value != null && Combobox.value == 'Other') {")
         .AppendLine("       HideCombobox(document.getElementById('MCom_CommentsCombobox'));")
         .AppendLine("       ShowTextbox(document.getElementById('MCom_CommentsTextbox'));")
         .AppendLine("   }")
         .AppendLine("}")

         ' If any of the four missing-information counts is above zero, the user must confirm, and
         ' cancelling leaves them on the page. When a species is set, the page returns without
         ' updating the trip.
         .AppendLine("function MCom_ConfirmExit(Counts) {")
         .AppendLine("   if(Counts.Certainty + Counts.Behaviour + Counts.Comments + Counts.TypeOfIncident > 0) {")
         .AppendLine("       var Answer = confirm('There are Mammal sighting records missing certanity, behaviour, or comments.\nDo you wish to continue?');")
         .AppendLine("       if (!Answer) {")
         .AppendLine("           return;")
         .AppendLine("       }")
         .AppendLine("   }")
         .AppendLine("   if(localStorage.MCom_SpeciesName != undefined && localStorage.MCom_SpeciesName != null) {")
         .AppendLine("       MCom_GoodEndTrip(null);")
         .AppendLine("       return;")
         .AppendLine("   }")
         ' Unless ForceGPS is 'No', the trip is updated with the current position from ReadGPS. In
         ' both branches the current time is passed as both dates.
         .AppendLine("   if(localStorage.ForceGPS != 'No') {")
         .AppendLine("       ReadGPS(")
         .AppendLine("           function(position) {")
         .AppendLine("               var latitude = position.coords.latitude;")
         .AppendLine("               var longitude = position.coords.longitude;")
         .AppendLine("               var tripbroker = new TripBroker();")
         .AppendLine("               var date = new Date();")
         .AppendLine("               tripbroker.UpdateTripAndFishery(date,date,latitude,longitude, MCom_GoodEndTrip, MCom_BadEndTrip);")
         .AppendLine("           },")
         .AppendLine("           null,null")
         .AppendLine("       );")
         .AppendLine("   } else {")
         .AppendLine("       var tripBroker = new TripBroker();")
         .AppendLine("       var date = new Date();")
         .AppendLine("       tripBroker.UpdateTripAndFishery(date, date, null, null, MCom_GoodEndTrip, MCom_BadEndTrip);")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_BadEndTrip(error) {")
         .AppendLine("   alert('Error reading GPS: ' + error.message);")
         .AppendLine("}")

         ' Leaves the page: to Anglers.html when no species filter was set, otherwise one step
         ' back in history.
         .AppendLine("function MCom_GoodEndTrip(error) {")
         .AppendLine("   if(localStorage.MCom_SpeciesName == undefined || localStorage.MCom_SpeciesName == null) {")
         .AppendLine("       loadPage('Anglers.html');")
         .AppendLine("   } else {")
         .AppendLine("       HistBack(1);")
         .AppendLine("   }")
         .AppendLine("}")

         ' Done with Save true stores the current record first and reaches the missing-info check
         ' through MCom_GoodSave. With Save false, used when no records loaded, it goes straight
         ' to the check.
         .AppendLine("function MCom_DoneClick(Save) {")
         .AppendLine("   if(Save) {")
         .AppendLine("       MCom_SaveForm('Done');")
         .AppendLine("   } else {")
         .AppendLine("       var mammalBroker = new MammalBroker();")
         .AppendLine("       mammalBroker.GetMissingInfoCount(parseInt(localStorage.TripID), localStorage.MCom_SpeciesName, MCom_ConfirmExit);")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_BadSave(transaction, error) {")
         .AppendLine("   alert('Error saving mammal: ' + error.message);")
         .AppendLine("}")

         ' Deletes the record shown after confirmation, using the same white-circle scan as
         ' MCom_Swipe to find its index in the stored id list.
         .AppendLine("function MCom_DeleteButtonClick()")
         .AppendLine("{")
         .AppendLine("   var answer = confirm('Are you sure you want to delete the sighting?');")
         .AppendLine("   if(answer) {")
         .AppendLine("       var numChildNodes = document.getElementById('MCom_PageNumContainer').childNodes.length;")
         .AppendLine("       var SelectedNode;")
         .AppendLine("       for(var i = 0; i < numChildNodes; i++) {")
         .AppendLine("           if(document.getElementById('MCom_PageNumContainer').childNodes[i].id != undefined && document.getElementById('MCom_PageNumContainer').childNodes[i].style.backgroundColor == 'white') {")
         .AppendLine("               SelectedNode = parseInt(document.getElementById('MCom_PageNumContainer').childNodes[i].id.replace('Page', ''));")
         .AppendLine("               break;")
         .AppendLine("           }")
         .AppendLine("       }")
         .AppendLine("       var mammalBroker = new MammalBroker();")
         .AppendLine("       var MammalID = parseInt(localStorage.MComMammalIDs.split(',')[SelectedNode]);")
         .AppendLine("       mammalBroker.DeleteRecord(MammalID, MCom_GoodDelete, MCom_BadDelete);")
         .AppendLine("   }")
         .AppendLine("}")

         ' If the deleted record was the only one, the page ends. Otherwise Times is removed so
         ' that MammalComments_Load takes a fetch branch, the circles are cleared so they are not
         ' doubled, and the list is reloaded from the first record.
         .AppendLine("function MCom_GoodDelete() {")
         .AppendLine("   var TotalNodes = localStorage.MComMammalIDs.split(',').length;")
         .AppendLine("   if(TotalNodes == 1) {")
         .AppendLine("       MCom_GoodEndTrip(null);")
         .AppendLine("   } else {")
         .AppendLine("       localStorage.removeItem('Times');")
         .AppendLine("       document.getElementById('MCom_PageNumContainer').innerHTML = '';")
         .AppendLine("       MammalComments_Load();")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MCom_BadDelete(transaction, error) {")
         .AppendLine("   alert(error.message);")
         .AppendLine("}")

         ' Changes the count in the label by replacing the leading number and its space, for
         ' example '3 Dolphins' becomes '4 Dolphins'. Lowering from 2 to 1 hides the minus button,
         ' so the count never drops below 1 through this control.
         .AppendLine("function MCom_IncrDecrButtonClick(IncrDecr) {")
         .AppendLine("   var Seen = parseInt(document.getElementById('MCom_SpeciesLabel').innerHTML.substring(0, document.getElementById('MCom_SpeciesLabel').innerHTML.indexOf(' ')));")
         .AppendLine("   if(IncrDecr) {")
         .AppendLine("       document.getElementById('MCom_SpeciesLabel').innerHTML = document.getElementById('MCom_SpeciesLabel').innerHTML.replace('' + Seen + ' ', '' + (Seen + 1) + ' ');")
         .AppendLine("       ShowButton(document.getElementById('MCom_DecrButton'));")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('MCom_SpeciesLabel').innerHTML = document.getElementById('MCom_SpeciesLabel').innerHTML.replace('' + Seen + ' ' , '' + (Seen - 1) + ' ');")
         .AppendLine("       if(Seen == 2) {")
         .AppendLine("           HideButton(document.getElementById('MCom_DecrButton'));")
         .AppendLine("       }")
         .AppendLine("   }")
         .AppendLine("}")
      End With
      Return result.ToString
   End Function

   ''' <summary>
   ''' The Mammal variants return the same CSS and script as the plain getters. The HTML variant
   ''' returns the jQuery Mobile fragment, not the standalone page.
   ''' </summary>
   Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
      Return GetCSS()
   End Function

   Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
      Return GetJQueryMobilePage()
   End Function

   Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
      Return GetJS()
   End Function

   ''' <summary>
   ''' The name is also used to build the stylesheet link in GetHTML.
   ''' </summary>
   Public Function GetName() As String Implements MobileFormInterface.GetName
      Return "MammalComments"
   End Function

End Class
