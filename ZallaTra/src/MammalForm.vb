' Generates, as strings, the stylesheet, markup and browser script of a mobile screen that counts
' seven listed species at one catch time, and exposes them through MobileFormInterface. GetCSS
' positions elements by id. GetHTML and GetJQueryMobilePage emit the same controls with those ids
' and their onClick handlers, and GetJS defines those handlers, so an id or handler name changed
' in one method must be changed in the others. In the browser, Mammal_Load reads the existing
' records for localStorage.TripID and TimeCaught through MammalBroker, fills the count buttons and
' keeps each record's ID in localStorage. The user then edits the counts with a step and a
' direction, and Mammal_Save inserts, updates or deletes a record per gathered species before
' loading the next page.
Imports System.Text

''' <summary>
''' The class has no fields, so each method builds and returns a new string, and the methods may be
''' called in any order and any number of times.
''' </summary>
Public Class MammalForm
    Implements MobileFormInterface


    ''' <summary>
    ''' Builds one stylesheet. The rules for the form, the labels and the adding panel are written
    ''' inline. Each button's rule comes from GetButtonCSS, which receives the button's id, two
    ''' colours, a Point, a Size, a Boolean and a number. Every selector is an id that must match an
    ''' id emitted by GetHTML and GetJQueryMobilePage, or that element is left unstyled.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New StringBuilder

        With CSS
            ' The form box is 240 by 320 pixels. left: 50% together with margin-left: -120px,
            ' which is half of 240, centres it horizontally on the page.
            .AppendLine("#MammalForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' Clear All sits at Point(3, 3), above the first species row, and shares the top strip
            ' with the Number Seen header.
            .AppendLine(GetButtonCSS("Mammal_ClearAllButton", Color.LightBlue, Color.Black, New Point(3, 3), New Size(81, 22), False, 12))
            ' The Number Seen header sits at top 6 and is right-aligned, so it lines up over the
            ' count buttons in the right-hand column.
            .AppendLine("#Mammal_NumberSeenLabel {")
            .AppendLine("top:6px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:right;}")

            ' Each species row pairs a label and a count button with the same top value. Rows step
            ' by 27 pixels from 36, giving 36, 63, 90, 117, 144, 171 and 198, which is a 22-pixel
            ' height plus a 5-pixel gap. An eighth row would fall at 225, where the Other Species
            ' button now sits.
            .AppendLine("#Mammal_Species1Label {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:36px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            ' The count button's Point x of 188 plus its Size width of 52 gives 240, the form
            ' width, so the buttons fill the right-hand column. The 150-wide label starts at 2 in
            ' the left-hand column.
            .AppendLine(GetButtonCSS("Mammal_Species1Button", Color.White, Color.Black, New Point(188, 36), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species2Label {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:63px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species2Button", Color.White, Color.Black, New Point(188, 63), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species3Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:90px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species3Button", Color.White, Color.Black, New Point(188, 90), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species4Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:117px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species4Button", Color.White, Color.Black, New Point(188, 117), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species5Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:144px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species5Button", Color.White, Color.Black, New Point(188, 144), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species6Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:171px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species6Button", Color.White, Color.Black, New Point(188, 171), New Size(52, 22), False, 12))

            .AppendLine("#Mammal_Species7Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:198px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GetButtonCSS("Mammal_Species7Button", Color.White, Color.Black, New Point(188, 198), New Size(52, 22), False, 12))

            ' Other Species takes the slot below row 7 (198 + 27 = 225). An x of 63 plus half its
            ' width of 114 gives 120, which is half the form width.
            .AppendLine(GetButtonCSS("Mammal_OtherSpeciesButton", Color.LightBlue, Color.Black, New Point(63, 225), New Size(114, 22), False, 12))

            ' The panel starts at 260 and is 60 high, so it ends at 320, the form's bottom edge.
            ' The step and direction controls at tops 265 and 292 are placed over it.
            .AppendLine("#Mammal_AddingPanel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:260px;")
            .AppendLine("width:240px;")
            .AppendLine("height:60px;")
            .AppendLine("background-color:red;}")

            ' The two option buttons share top 265 and are each 92 wide, so they span x 12 to 104
            ' and x 140 to 232 inside the 240-wide panel.
            .AppendLine(GetButtonCSS("Mammal_PlusMinusButton", Color.White, Color.Black, New Point(12, 265), New Size(92, 22), False, 12))
            .AppendLine(GetButtonCSS("Mammal_NumberOptionButton", Color.White, Color.Black, New Point(140, 265), New Size(92, 22), False, 12))

            ' The direction label sits under the plus/minus button at top 292. The scale label
            ' starts at 70, beside it, and its rule gives no width.
            .AppendLine("#Mammal_AddOrSubtractLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:12px;")
            .AppendLine("top:292px;")
            .AppendLine("width:60px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine("#Mammal_AddingScaleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left: 70px;")
            .AppendLine("top: 292px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            ' Back and Done start at top 325, below the 320-pixel form box. Back spans x 2 to 71
            ' and Done starts at 93.
            .AppendLine(GetButtonCSS("Mammal_BackButton", Color.LightBlue, Color.Black, New Point(2, 325), New Size(69, 36), False, 14))
            .AppendLine(GetButtonCSS("Mammal_DoneButton", Color.LightBlue, Color.Black, New Point(93, 325), New Size(69, 36), False, 14))
        End With


        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Wraps the controls in a complete HTML document. The stylesheet link is built from GetName,
    ''' giving the href Mammal.css, so the CSS from GetCSS must be served under that name for the
    ''' layout to apply. The control lines between the MammalForm div tags repeat
    ''' GetJQueryMobilePage line for line, so an edit to one list needs copying to the other.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New StringBuilder

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Mammal</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""MammalForm"">")
            ' Each button's markup comes from GetButtonHTML, which receives an id, a caption and a
            ' whole onClick attribute string. Every function named in these strings is defined in
            ' the script that GetJS returns.
            .AppendLine("               " & GetButtonHTML("Mammal_ClearAllButton", "Clear All", "onClick=""Mammal_ClearButtonClick()"""))
            .AppendLine("               <div id=""Mammal_NumberSeenLabel"">Number Seen</div>")
            ' The label text is the exact value that Mammal_Load2 compares with a record's
            ' SpeciesName and that Mammal_Save stores as SpeciesName. Renaming a label here
            ' therefore stops records saved under the old name from filling that button.
            .AppendLine("               <div id=""Mammal_Species1Label"">Gray Whale</div>")
            ' Count buttons start with an empty caption, which means no count for that species.
            ' Each one passes its own 'speciesN' key to the shared click handler.
            .AppendLine("               " & GetButtonHTML("Mammal_Species1Button", "", "onClick=""Mammal_SpeciesButtonClick('species1')"""))
            .AppendLine("               <div id=""Mammal_Species2Label"">Fin Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species2Button", "", "onClick=""Mammal_SpeciesButtonClick('species2')"""))
            .AppendLine("               <div id=""Mammal_Species3Label"">Blue Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species3Button", "", "onClick=""Mammal_SpeciesButtonClick('species3')"""))
            .AppendLine("               <div id=""Mammal_Species4Label"">Sperm Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species4Button", "", "onClick=""Mammal_SpeciesButtonClick('species4')"""))
            .AppendLine("               <div id=""Mammal_Species5Label"">Leather Back Turtle</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species5Button", "", "onClick=""Mammal_SpeciesButtonClick('species5')"""))
            .AppendLine("               <div id=""Mammal_Species6Label"">Basking Shark</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species6Button", "", "onClick=""Mammal_SpeciesButtonClick('species6')"""))
            .AppendLine("               <div id=""Mammal_Species7Label"">White Sided Dolphin</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species7Button", "", "onClick=""Mammal_SpeciesButtonClick('species7')"""))
            .AppendLine("               <div id=""Mammal_AddingPanel""></div>")
            ' The starting captions "+ / -" and "1" and the labels "Add" and " 1 " match the state
            ' Mammal_Load sets (MammalAdd 'True') and the first value of the step cycle.
            .AppendLine("               " & GetButtonHTML("Mammal_PlusMinusButton", "+ / -", "onClick=""Mammal_PlusMinusButtonClick()"""))
            .AppendLine("               " & GetButtonHTML("Mammal_NumberOptionButton", "1", "onClick=""Mammal_NumberOptionButtonClick()"""))
            .AppendLine("               <div id=""Mammal_AddOrSubtractLabel"">Add</div>")
            .AppendLine("               <div id=""Mammal_AddingScaleLabel""> 1 </div>")
            .AppendLine("               " & GetButtonHTML("Mammal_OtherSpeciesButton", "Other Species", "onClick=""Mammal_OtherSpeciesButtonClick()"""))
            ' Back calls HistBack(1) instead of Mammal_Save, so counts edited on this screen are
            ' not written when leaving that way.
            .AppendLine("               " & GetButtonHTML("Mammal_BackButton", "Back", "onClick=""HistBack(1)"""))
            .AppendLine("               " & GetButtonHTML("Mammal_DoneButton", "Done", "onClick=""Mammal_DoneButtonClick()"""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns only the control markup, with no html, head or body tags, no stylesheet link and no
    ''' MammalForm wrapper div. GetMammalHTML hands out this markup. The lines mirror the inner part
    ''' of GetHTML one for one.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New StringBuilder
        With HTML
            .AppendLine("               " & GetButtonHTML("Mammal_ClearAllButton", "Clear All", "onClick=""Mammal_ClearButtonClick()"""))
            .AppendLine("               <div id=""Mammal_NumberSeenLabel"">Number Seen</div>")
            .AppendLine("               <div id=""Mammal_Species1Label"">Gray Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species1Button", "", "onClick=""Mammal_SpeciesButtonClick('species1')"""))
            .AppendLine("               <div id=""Mammal_Species2Label"">Fin Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species2Button", "", "onClick=""Mammal_SpeciesButtonClick('species2')"""))
            .AppendLine("               <div id=""Mammal_Species3Label"">Blue Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species3Button", "", "onClick=""Mammal_SpeciesButtonClick('species3')"""))
            .AppendLine("               <div id=""Mammal_Species4Label"">Sperm Whale</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species4Button", "", "onClick=""Mammal_SpeciesButtonClick('species4')"""))
            .AppendLine("               <div id=""Mammal_Species5Label"">Leather Back Turtle</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species5Button", "", "onClick=""Mammal_SpeciesButtonClick('species5')"""))
            .AppendLine("               <div id=""Mammal_Species6Label"">Basking Shark</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species6Button", "", "onClick=""Mammal_SpeciesButtonClick('species6')"""))
            .AppendLine("               <div id=""Mammal_Species7Label"">White Sided Dolphin</div>")
            .AppendLine("               " & GetButtonHTML("Mammal_Species7Button", "", "onClick=""Mammal_SpeciesButtonClick('species7')"""))
            .AppendLine("               <div id=""Mammal_AddingPanel""></div>")
            .AppendLine("               " & GetButtonHTML("Mammal_PlusMinusButton", "+ / -", "onClick=""Mammal_PlusMinusButtonClick()"""))
            .AppendLine("               " & GetButtonHTML("Mammal_NumberOptionButton", "1", "onClick=""Mammal_NumberOptionButtonClick()"""))
            .AppendLine("               <div id=""Mammal_AddOrSubtractLabel"">Add</div>")
            .AppendLine("               <div id=""Mammal_AddingScaleLabel""> 1 </div>")
            .AppendLine("               " & GetButtonHTML("Mammal_OtherSpeciesButton", "Other Species", "onClick=""Mammal_OtherSpeciesButtonClick()"""))
            .AppendLine("               " & GetButtonHTML("Mammal_BackButton", "Back", "onClick=""HistBack(1)"""))
            .AppendLine("               " & GetButtonHTML("Mammal_DoneButton", "Done", "onClick=""Mammal_DoneButtonClick()"""))
        End With
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Builds the browser script as one string of global functions. Handlers share state only
    ''' through the button captions on the page and through localStorage. MammalAdd holds the string
    ''' 'True' or 'False' for the direction, and Species1MID to Species7MID hold the IDs of records
    ''' loaded for the current trip and time.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New StringBuilder

        With JS
            ' Resets the direction to adding, to match the Add label the markup starts with,
            ' before any click reads MammalAdd.
            .AppendLine("function Mammal_Load() {")
            .AppendLine("   localStorage.MammalAdd = 'True';")
            ' The IDs of an earlier screen's records are dropped, so that only records of this
            ' time are updated or deleted on save.
            .AppendLine("   Mammal_CleanUp();")
            .AppendLine("   var mammalBroker = new MammalBroker();")
            ' Queries by the same TripID and TimeCaught that Mammal_Save writes into each record,
            ' so reopening the screen for the same catch time shows the saved counts. Mammal_Load2
            ' receives the resulting list.
            .AppendLine("   mammalBroker.GetRecordsByTime(localStorage.TripID,new Date(localStorage.TimeCaught),Mammal_Load2);")
            .AppendLine("}")

            ' For each record, finds the row whose label text equals SpeciesName exactly, shows
            ' NumSeen on that row's button and keeps MammalID under the row's SpeciesNMID key. A
            ' record that matches no label changes nothing. If two records share a species, the
            ' later one in the list sets both the caption and the ID. An empty list leaves every
            ' button blank.
            .AppendLine("function Mammal_Load2(MammalList) {")
            .AppendLine("   if (MammalList.length > 0){")
            .AppendLine("       for (var i = 0; i < MammalList.length; i++) {")
            .AppendLine("           if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species1Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species1Button'), MammalList[i].NumSeen);")
            ' Mammal_Save reads this key to choose an update or a delete instead of an insert.
            ' localStorage keeps the ID as a string.
            .AppendLine("               localStorage.Species1MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species2Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species2Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species2MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species3Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species3Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species3MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species4Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species4Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species4MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species5Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species5Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species5MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species6Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species6Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species6MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('Mammal_Species7Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species7Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.Species7MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Flips the label text and MammalAdd together. Any label text other than 'Subtract'
            ' switches to Subtract, so the label and the flag agree as long as only this handler
            ' and Mammal_Load change them.
            .AppendLine("function Mammal_PlusMinusButtonClick(){")
            .AppendLine("   if (document.getElementById('Mammal_AddOrSubtractLabel').innerHTML == 'Subtract') {")
            .AppendLine("       document.getElementById('Mammal_AddOrSubtractLabel').innerHTML = 'Add';")
            .AppendLine("       localStorage.MammalAdd = 'True';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('Mammal_AddOrSubtractLabel').innerHTML = 'Subtract';")
            .AppendLine("       localStorage.MammalAdd = 'False';")
            .AppendLine("   }")
            .AppendLine("}")

            ' Moves the step through the cycle 1, 10, 15, 100 and back to 1, and copies the new
            ' value to the scale label for display. Mammal_SpeciesButtonClick reads the step from
            ' this button's caption, not from the label. A caption outside these four values
            ' matches no branch and is left as it is.
            .AppendLine("function Mammal_NumberOptionButtonClick(){")
            .AppendLine("   if(GetButtonText(document.getElementById('Mammal_NumberOptionButton')) == '10') {")
            .AppendLine("       SetButtonText(document.getElementById('Mammal_NumberOptionButton'), '15');")
            .AppendLine("       document.getElementById('Mammal_AddingScaleLabel').innerHTML = '15';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('Mammal_NumberOptionButton')) == '1') {")
            .AppendLine("       SetButtonText(document.getElementById('Mammal_NumberOptionButton'), '10');")
            .AppendLine("       document.getElementById('Mammal_AddingScaleLabel').innerHTML = '10';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('Mammal_NumberOptionButton')) == '15') {")
            .AppendLine("       SetButtonText(document.getElementById('Mammal_NumberOptionButton'), '100');")
            .AppendLine("       document.getElementById('Mammal_AddingScaleLabel').innerHTML = '100';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('Mammal_NumberOptionButton')) == '100') {")
            .AppendLine("       SetButtonText(document.getElementById('Mammal_NumberOptionButton'), '1');")
            .AppendLine("       document.getElementById('Mammal_AddingScaleLabel').innerHTML = '1';")
            .AppendLine("   }")
            .AppendLine("}")

            ' Applies the current step to one species' count, choosing the button by the
            ' 'species1' to 'species7' key given in the markup. The seven branches differ only in
            ' the button id. A key outside that set does nothing.
            .AppendLine("function Mammal_SpeciesButtonClick(Species){")
            .AppendLine("   if (Species == 'species1') {")
            ' A blank button takes the step as its first count when adding: blank with a step of
            ' 10 becomes 10. When subtracting, a blank button stays blank.
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species1Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species1Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            ' Adding parses both captions as integers and sums them: a count of 12 with a step of
            ' 15 becomes 27.
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species1Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species1Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            ' Subtracting more than the count blanks the button, which Mammal_Save treats as no
            ' count: 5 minus a step of 10 leaves ''. Otherwise the else branch subtracts: 22 minus
            ' 10 gives 12, and 10 minus 10 gives 0, which stays on the button as a count of 0.
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species1Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species1Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species1Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species1Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' The branches for species2 to species7 repeat the species1 logic with their own
            ' button ids, so a change to the counting rules has to be made in all seven.
            .AppendLine("   else if (Species == 'species2') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species2Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species2Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species2Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species2Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species2Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species2Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species2Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species2Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if (Species == 'species3') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species3Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species3Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species3Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species3Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species3Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species3Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species3Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species3Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if (Species == 'species4') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species4Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species4Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species4Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species4Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species4Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species4Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species4Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species4Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if (Species == 'species5') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species5Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species5Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species5Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species5Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species5Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species5Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species5Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species5Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if (Species == 'species6') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species6Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species6Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species6Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species6Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species6Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species6Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species6Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species6Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else if (Species == 'species7') {")
            .AppendLine("       if (GetButtonText(document.getElementById('Mammal_Species7Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species7Button'), GetButtonText(document.getElementById('Mammal_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species7Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species7Button'))) + parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('Mammal_Species7Button'))) < parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species7Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('Mammal_Species7Button'), parseInt(GetButtonText(document.getElementById('Mammal_Species7Button'))) - parseInt(GetButtonText(document.getElementById('Mammal_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Only the displayed counts are cleared. The SpeciesNMID keys stay in localStorage, so
            ' a later save deletes the existing record of a species left blank.
            .AppendLine("function Mammal_ClearButtonClick(){")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species1Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species2Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species3Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species4Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species5Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species6Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('Mammal_Species7Button'), '');")
            .AppendLine("}")

            ' Gathers a record object for each species row that needs a write, sends each one to
            ' MammalBroker and then loads the next page. Other chooses the page: 'True' goes to
            ' MammalOther.html and any other value goes to FishNow.html. Every record takes
            ' TripID, LatitudeCaught and LongitudeCaught from localStorage.
            .AppendLine("function Mammal_Save(Other){")
            .AppendLine("   var MammalList = new Array();")
            .AppendLine("   var Mammal = null;")
            .AppendLine("   var Index = 0 ;")
            .AppendLine("   var SpeciesName = '';")
            ' A single Date built from TimeCaught is shared by every record. It is the same value
            ' Mammal_Load queried by, so all counts from this screen stay tied to that catch time.
            .AppendLine("   var Time = new Date(localStorage.TimeCaught);")
            ' Species whose button shows a count are gathered, and so is a blank one whose record
            ' Load2 found, so that the record is deleted below.
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species1Button')) != '' || localStorage.Species1MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species1Label').innerHTML;")
            ' The name comes from the row's label, and the count is parseInt of the button's
            ' caption, so the label text and the count on screen are what get stored.
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species1MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species1Button'))));")
            ' Index grows only when a row is added, so MammalList has no gaps and its length
            ' equals the number of rows gathered.
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            ' Rows 2 to 7 repeat the row 1 test and fields with their own label, button and
            ' SpeciesNMID key. The list follows row order.
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species2Button')) != '' || localStorage.Species2MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species2Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species2MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species2Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species3Button')) != '' || localStorage.Species3MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species3Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species3MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species3Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("    }")
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species4Button')) != '' || localStorage.Species4MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species4Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species4MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species4Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species5Button')) != '' || localStorage.Species5MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species5Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species5MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species5Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species6Button')) != '' || localStorage.Species6MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species6Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species6MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species6Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            .AppendLine("   if (GetButtonText(document.getElementById('Mammal_Species7Button')) != '' || localStorage.Species7MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('Mammal_Species7Label').innerHTML;")
            .AppendLine("       Mammal = Mammal_GetMammal(localStorage.Species7MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('Mammal_Species7Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")
            ' The list is empty only when no button shows a count and no record was loaded. In
            ' that case nothing is sent to the broker and only the page changes.
            .AppendLine("   if (MammalList.length > 0) {")
            .AppendLine("       var mammalBroker = new MammalBroker();")
            .AppendLine("       for( var i = 0; i <MammalList.length; i++){")
            ' A species' MammalID comes from localStorage.SpeciesNMID. When Load2 found no record
            ' for it, that key is undefined, and undefined != null is false, so the record is
            ' inserted. A stored ID makes it an update, or a delete when the button is blank (its
            ' NumSeen is NaN).
            .AppendLine("           if (MammalList[i].MammalID != null && isNaN(MammalList[i].NumSeen)){")
            ' DeleteRecord receives null and errorHandler after the ID, while UpdateRecord and
            ' InsertRecord receive only the record.
            .AppendLine("               mammalBroker.DeleteRecord(MammalList[i].MammalID, null, errorHandler);")
            .AppendLine("           }")
            .AppendLine("           else if (MammalList[i].MammalID != null){")
            .AppendLine("               mammalBroker.UpdateRecord(MammalList[i]);")
            .AppendLine("           }")
            .AppendLine("           else{")
            .AppendLine("               mammalBroker.InsertRecord(MammalList[i]);")
            .AppendLine("           }")
            .AppendLine("       }")
            ' loadPage is called straight after the loop. Neither InsertRecord nor UpdateRecord is
            ' passed a callback.
            .AppendLine("       if (Other == 'True') {")
            .AppendLine("           loadPage('MammalOther.html');")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("   }")
            ' This branch makes the same page choice as above, reached when there was nothing to
            ' send.
            .AppendLine("   else {")
            .AppendLine("       if (Other == 'True') {")
            .AppendLine("           loadPage('MammalOther.html');")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Saves with Other set to 'False', so after the writes the screen moves on to
            ' FishNow.html.
            .AppendLine("function Mammal_DoneButtonClick(){")
            .AppendLine("   Mammal_Save('False');")
            .AppendLine("}")

            ' Routes by the same rule as the end of Mammal_Save, comparing MammalMore with the
            ' string 'True'.
            .AppendLine("function Mammal_GoodSave(MammalMore) {")
            .AppendLine("   if (MammalMore == 'True'){")
            .AppendLine("       loadPage('MammalOther.html');")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Removes all seven per-row ID keys. Calling removeItem on an absent key does nothing,
            ' so this is harmless on a first visit when no IDs were stored.
            .AppendLine("function Mammal_CleanUp(){")
            .AppendLine("   localStorage.removeItem('Species1MID');")
            .AppendLine("   localStorage.removeItem('Species2MID');")
            .AppendLine("   localStorage.removeItem('Species3MID');")
            .AppendLine("   localStorage.removeItem('Species4MID');")
            .AppendLine("   localStorage.removeItem('Species5MID');")
            .AppendLine("   localStorage.removeItem('Species6MID');")
            .AppendLine("   localStorage.removeItem('Species7MID');")
            .AppendLine("}")

            ' Takes a transaction and an error, in that order, and shows the error's message in an
            ' alert.
            .AppendLine("function Mammal_BadSave(transaction, error){")
            .AppendLine("   alert('Error saving mammal: ' + error.message);")
            .AppendLine("}")

            ' Saves with Other set to 'True', so the counts are written before MammalOther.html
            ' loads.
            .AppendLine("function Mammal_OtherSpeciesButtonClick(){")
            .AppendLine("   Mammal_Save('True');")
            .AppendLine("}")

            ' Packs the fields into a plain object. Mammal_Load2 reads SpeciesName, NumSeen and
            ' MammalID from records, and Mammal_Save tests MammalID and NumSeen, so renaming a
            ' property must be matched in both places.
            .AppendLine("function Mammal_GetMammal(MammalID,TripID, Latitude, Longitude, Time, SpeciesName, NumSeen) {")
            .AppendLine("   var Mammal = new Object();")
            .AppendLine("   Mammal.MammalID = MammalID;")
            .AppendLine("   Mammal.TripID = TripID;")
            .AppendLine("   Mammal.Latitude = Latitude;")
            .AppendLine("   Mammal.Longitude = Longitude;")
            .AppendLine("   Mammal.Time = Time;")
            .AppendLine("   Mammal.SpeciesName = SpeciesName;")
            .AppendLine("   Mammal.NumSeen = NumSeen;")
            .AppendLine("   return Mammal;")
            .AppendLine("}")
        End With
        Return JS.ToString
    End Function

    ''' <summary>
    ''' GetHTML builds its stylesheet href from this value, making it Mammal.css.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Mammal"
    End Function

    ''' <summary>
    ''' Delegates to GetCSS, so both interface members return identical text.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return GetCSS()
    End Function

    ''' <summary>
    ''' Returns the bare control markup from GetJQueryMobilePage, not the full document that GetHTML
    ''' builds.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return GetJQueryMobilePage()
    End Function

    ''' <summary>
    ''' Delegates to GetJS, so both interface members return the same script.
    ''' </summary>
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function


End Class
