''' <summary>
''' Builds, as strings, the stylesheet, markup and script of a mobile page for entering how many of
''' seven marine mammal species were seen at one trip and time. GetCSS, GetHTML or
''' GetJQueryMobilePage, and GetJS must agree on every element id and handler name, because they are
''' joined only on the client. In the browser, MammalOther_Load fetches existing records through
''' MammalBroker and MammalOther_Load2 puts their counts into the species buttons. Clicks then
''' change those counts, and MammalOther_Save inserts, updates or deletes records before opening the
''' next page. State is shared through localStorage: TripID, TimeCaught, LatitudeCaught,
''' LongitudeCaught, the MammalAdd mode and the OtherSpecies1MID to OtherSpecies7MID record IDs.
''' </summary>
Public Class MammalOtherForm
	Implements MobileFormInterface

	''' <summary>
	''' Returns one stylesheet for every control of the form. GetHTML links it as MammalOther.css,
	''' so each selector here must match an element id written by GetHTML and GetJQueryMobilePage.
	''' Plain rules are written inline, while each button gets its rule from GUIBuilder.GetButtonCSS
	''' with a pixel position and size.
	''' </summary>
	Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
		Dim str As New System.Text.StringBuilder


        ' Each selector is an id, so the order of the rules only follows the page layout from top
        ' to bottom and has no effect on which rule applies.
        With str
            ' The container is 240px wide and centred. left 50% puts its left edge at the middle
            ' of the page, and margin-left -120px, half the width, pulls it back. On a 400px-wide
            ' page it therefore runs from 80px to 320px.
            .AppendLine("#MammalOtherForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")


            ' Clear All sits at the top left, at 3,3, with a size of 81 by 22 pixels. It is light
            ' blue like the other action buttons, Main Species and Done, while the count buttons
            ' are white.
            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_ClearAllButton", Color.LightBlue, Color.Black, New Point(3, 3), New Size(81, 22), False, 12, True, False))

            ' Heading text, aligned right toward the column of count buttons on the right edge.
            .AppendLine("#MammalOther_NumberSeenLabel {")
            .AppendLine("top:6px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:right;}")

            ' Species rows are laid out 27px apart, with tops at 36, 63, 90, 117, 144, 171 and 198
            ' pixels. Each row is 22px high, which leaves a 5px gap. A new row must give its label
            ' and its button the same top, and must shift everything below it.
            .AppendLine("#MammalOther_Species1Label {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:36px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            ' Count buttons start at left 188 and are 52 wide, so their right edge is at 240,
            ' flush with the right side of the container.
            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species1Button", Color.White, Color.Black, New Point(188, 36), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species2Label {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:63px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species2Button", Color.White, Color.Black, New Point(188, 63), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species3Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:90px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species3Button", Color.White, Color.Black, New Point(188, 90), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species4Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:117px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species4Button", Color.White, Color.Black, New Point(188, 117), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species5Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:144px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species5Button", Color.White, Color.Black, New Point(188, 144), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species6Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:171px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species6Button", Color.White, Color.Black, New Point(188, 171), New Size(52, 22), False, 12, True, False))

            .AppendLine("#MammalOther_Species7Label{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:198px;")
            .AppendLine("width:150px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_Species7Button", Color.White, Color.Black, New Point(188, 198), New Size(52, 22), False, 12, True, False))

            ' Main Species follows the last row at 198 + 27 = 225 and is centred: (240 - 114) / 2
            ' = 63.
            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_MainSpeciesButton", Color.LightBlue, Color.Black, New Point(63, 225), New Size(114, 22), False, 12, True, False))

            ' A red band from 260 to 320 pixels sits behind the step controls. GetHTML writes this
            ' panel before those buttons and labels, so they are drawn over it.
            .AppendLine("#MammalOther_AddingPanel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:260px;")
            .AppendLine("width:240px;")
            .AppendLine("height:60px;")
            .AppendLine("background-color:red;}")

            ' The step controls sit 5px inside the band, at top 265. The +/- button is at left 12
            ' and the step button at left 140; each is 92 wide, so the second ends at 232.
            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_PlusMinusButton", Color.White, Color.Black, New Point(12, 265), New Size(92, 22), False, 12, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_NumberOptionButton", Color.White, Color.Black, New Point(140, 265), New Size(92, 22), False, 12, True, False))

            ' The mode label and the step-size label share the second line of the band, at top
            ' 292. Their text is rewritten by the JS click handlers, not set here.
            .AppendLine("#MammalOther_AddOrSubtractLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:12px;")
            .AppendLine("top:292px;")
            .AppendLine("width:60px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            ' No width is set, so this absolutely placed label is only as wide as its text,
            ' starting at left 70.
            .AppendLine("#MammalOther_AddingScaleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left: 70px;")
            .AppendLine("top: 292px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")

            ' Done sits below the band at top 325 and is taller than the other buttons, at 69 by
            ' 36 pixels.
            .AppendLine(GUIBuilder.GetButtonCSS("MammalOther_DoneButton", Color.LightBlue, Color.Black, New Point(93, 325), New Size(69, 36), False, 14, True, False))

        End With

        Return str.ToString
    End Function

    ''' <summary>
    ''' Returns a complete HTML document for the form, with the controls inside a content DIV that
    ''' links the stylesheet by GetName. Each onClick names a function defined in GetJS, and each id
    ''' matches a selector in GetCSS. Renaming any of them means changing GetCSS, GetJS, this method
    ''' and GetJQueryMobilePage together.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New System.Text.StringBuilder

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Mammal</TITLE></HEAD>")


            .AppendLine("   <BODY>")
            ' The href resolves to 'MammalOther.css', so the output of GetCSS has to be served
            ' under that name for the layout to apply.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & Me.GetName & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""MammalOtherForm"">")
            ' Clear All calls MammalOther_ClearButtonClick, whose name differs from the button id.
            ' Search by both names when renaming either one.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_ClearAllButton", "Clear All", "onClick=""MammalOther_ClearButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_NumberSeenLabel"">Number Seen</div>")
            ' Each label's text is the species name itself. MammalOther_Load2 compares stored
            ' SpeciesName values with this innerHTML, and MammalOther_Save stores it as
            ' SpeciesName, so editing the text stops earlier records from matching. A name
            ' containing &, < or > would come back from innerHTML escaped and also fail to match.
            .AppendLine("               <div id=""MammalOther_Species1Label"">Orca Whale</div>")
            ' Count buttons start blank, which means no count. The argument, 'species1' to
            ' 'species7', selects the matching branch in MammalOther_SpeciesButtonClick.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species1Button", "", "onClick=""MammalOther_SpeciesButtonClick('species1')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species2Label"">Minke Whale</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species2Button", "", "onClick=""MammalOther_SpeciesButtonClick('species2')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species3Label"">Humpback Whale</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species3Button", "", "onClick=""MammalOther_SpeciesButtonClick('species3')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species4Label"">Harbour Porpoise</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species4Button", "", "onClick=""MammalOther_SpeciesButtonClick('species4')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species5Label"">Dall's Porpoise</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species5Button", "", "onClick=""MammalOther_SpeciesButtonClick('species5')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species6Label"">California Sea Lion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species6Button", "", "onClick=""MammalOther_SpeciesButtonClick('species6')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species7Label"">Steller Sea Lion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species7Button", "", "onClick=""MammalOther_SpeciesButtonClick('species7')""", True, False, False, ""))
            ' This empty panel only supplies the coloured band behind the step controls.
            .AppendLine("               <div id=""MammalOther_AddingPanel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_PlusMinusButton", "+ / -", "onClick=""MammalOther_PlusMinusButtonClick()""", True, False, False, ""))
            ' The text of the step button, '1' at the start, is the step itself.
            ' MammalOther_SpeciesButtonClick reads it with GetButtonText and parses it.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_NumberOptionButton", "1", "onClick=""MammalOther_NumberOptionButtonClick()""", True, False, False, ""))
            ' 'Add' here must agree with localStorage.MammalAdd = 'True', which MammalOther_Load
            ' sets. The +/- handler switches on this label text, not on the stored flag.
            .AppendLine("               <div id=""MammalOther_AddOrSubtractLabel"">Add</div>")
            ' The spaces around 1 only affect display, because no script reads this label.
            .AppendLine("               <div id=""MammalOther_AddingScaleLabel""> 1 </div>")
            ' Main Species and Done both save. They differ only in the page opened afterwards.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_MainSpeciesButton", "Main Species", "onClick=""MammalOther_MainSpeciesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_DoneButton", "Done", "onClick=""MammalOther_DoneButtonClick()""", True, False, False, ""))


            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")

        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns the same controls as GetHTML, in the same order and with the same ids and handlers,
    ''' but as a fragment with no HTML, HEAD, BODY or stylesheet link. It is meant for embedding in
    ''' a page that supplies those. GetMammalHTML returns this output, so a control added to GetHTML
    ''' also needs adding here.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New System.Text.StringBuilder

        With HTML

            ' The handler name must stay the same as the function defined in GetJS.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_ClearAllButton", "Clear All", "onClick=""MammalOther_ClearButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_NumberSeenLabel"">Number Seen</div>")
            .AppendLine("               <div id=""MammalOther_Species1Label"">Orca Whale</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species1Button", "", "onClick=""MammalOther_SpeciesButtonClick('species1')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species2Label"">Minke Whale</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species2Button", "", "onClick=""MammalOther_SpeciesButtonClick('species2')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species3Label"">Humpback Whale</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species3Button", "", "onClick=""MammalOther_SpeciesButtonClick('species3')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species4Label"">Harbour Porpoise</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species4Button", "", "onClick=""MammalOther_SpeciesButtonClick('species4')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species5Label"">Dall's Porpoise</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species5Button", "", "onClick=""MammalOther_SpeciesButtonClick('species5')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species6Label"">California Sea Lion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species6Button", "", "onClick=""MammalOther_SpeciesButtonClick('species6')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_Species7Label"">Steller Sea Lion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_Species7Button", "", "onClick=""MammalOther_SpeciesButtonClick('species7')""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_AddingPanel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_PlusMinusButton", "+ / -", "onClick=""MammalOther_PlusMinusButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_NumberOptionButton", "1", "onClick=""MammalOther_NumberOptionButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""MammalOther_AddOrSubtractLabel"">Add</div>")
            .AppendLine("               <div id=""MammalOther_AddingScaleLabel""> 1 </div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_MainSpeciesButton", "Main Species", "onClick=""MammalOther_MainSpeciesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MammalOther_DoneButton", "Done", "onClick=""MammalOther_DoneButtonClick()""", True, False, False, ""))


        End With

        Return HTML.ToString
    End Function

	''' <summary>
	''' Returns all the script for the form as one string. MammalOther_Load must run first: it
	''' resets the mode, clears old record IDs and fetches the records for the current trip and
	''' time, which MammalOther_Load2 then shows. The click handlers edit counts held only in the
	''' button texts. MammalOther_Save turns those texts back into records.
	''' </summary>
	Public Function GetJS() As String Implements MobileFormInterface.GetJS
		Dim js As New System.Text.StringBuilder

		With js
            ' This is the entry point of the page. It relies on localStorage.TripID and
            ' localStorage.TimeCaught having been set earlier, because it passes them straight to
            ' the broker.
            .AppendLine("function MammalOther_Load() {")
            ' Resets the mode to add, matching the 'Add' text that GetHTML writes, so a Subtract
            ' left from an earlier visit does not carry over.
            .AppendLine("   localStorage.MammalAdd = 'True';")
            ' The IDs of an earlier screen's records are dropped, so that only records of this
            ' time are updated or deleted on save.
            .AppendLine("   MammalOther_CleanUp();")
            ' Results come back through the MammalOther_Load2 callback, not as a return value.
            ' Nothing after this call may rely on the counts already being shown.
            .AppendLine("   var mammalOtherBroker = new MammalBroker();")
            ' TimeCaught is parsed to a Date here and again in MammalOther_Save, so records are
            ' read and written under the same time value.
            .AppendLine("   mammalOtherBroker.GetRecordsByTime(localStorage.TripID,new Date(localStorage.TimeCaught),MammalOther_Load2);")
            .AppendLine("}")

            ' Fills the count buttons from the fetched records by comparing each record's
            ' SpeciesName with the seven label texts. The first label that matches wins, and a
            ' name that matches no label is skipped. When two records share a name, the later one
            ' overwrites both the button text and the stored ID.
            .AppendLine("function MammalOther_Load2(MammalList) {")
            ' An empty list leaves every button blank and every ID key unset, so every row counted
            ' afterwards is inserted as new on save.
            .AppendLine("   if (MammalList.length > 0){")
            .AppendLine("       for (var i = 0; i < MammalList.length; i++) {")
            ' Rows with no matching record keep no OtherSpeciesNMID value, as Load removed them.
            .AppendLine("           if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species1Label').innerHTML) {")
            ' NumSeen goes straight into the button text, and later clicks parse it back with
            ' parseInt.
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species1Button'), MammalList[i].NumSeen);")
            ' The record ID stored here tells MammalOther_Save to update or delete this row
            ' instead of inserting it.
            .AppendLine("               localStorage.OtherSpecies1MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species2Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species2Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies2MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species3Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species3Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies3MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species4Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species4Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies4MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species5Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species5Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies5MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species6Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species6Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies6MID = MammalList[i].MammalID;")
            .AppendLine("           }")

            .AppendLine("           else if(MammalList[i].SpeciesName == document.getElementById('MammalOther_Species7Label').innerHTML) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species7Button'), MammalList[i].NumSeen);")
            .AppendLine("               localStorage.OtherSpecies7MID = MammalList[i].MammalID;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")


            ' Toggles between Add and Subtract by reading the label: 'Subtract' switches to Add,
            ' and any other text switches to Subtract. MammalAdd is kept as the strings 'True' and
            ' 'False' because localStorage stores strings, and the species handler compares
            ' against 'True'.
            .AppendLine("function MammalOther_PlusMinusButtonClick(){")
            .AppendLine("   if (document.getElementById('MammalOther_AddOrSubtractLabel').innerHTML == 'Subtract') {")
            .AppendLine("       document.getElementById('MammalOther_AddOrSubtractLabel').innerHTML = 'Add';")
            .AppendLine("       localStorage.MammalAdd = 'True';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('MammalOther_AddOrSubtractLabel').innerHTML = 'Subtract';")
            .AppendLine("       localStorage.MammalAdd = 'False';")
            .AppendLine("   }")
            .AppendLine("}")

            ' Moves the step through the cycle 1, 10, 15, 100 and back to 1, writing the new value
            ' to both the button and the scale label. The else-if chain allows only one step per
            ' click: once 1 becomes 10, the later branches are not tested. Text outside these four
            ' values is left unchanged.
            .AppendLine("function MammalOther_NumberOptionButtonClick(){")
            .AppendLine("   if(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')) == '10') {")
            .AppendLine("       SetButtonText(document.getElementById('MammalOther_NumberOptionButton'), '15');")
            .AppendLine("       document.getElementById('MammalOther_AddingScaleLabel').innerHTML = '15';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')) == '1') {")
            .AppendLine("       SetButtonText(document.getElementById('MammalOther_NumberOptionButton'), '10');")
            .AppendLine("       document.getElementById('MammalOther_AddingScaleLabel').innerHTML = '10';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')) == '15') {")
            .AppendLine("       SetButtonText(document.getElementById('MammalOther_NumberOptionButton'), '100');")
            .AppendLine("       document.getElementById('MammalOther_AddingScaleLabel').innerHTML = '100';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')) == '100') {")
            .AppendLine("       SetButtonText(document.getElementById('MammalOther_NumberOptionButton'), '1');")
            .AppendLine("       document.getElementById('MammalOther_AddingScaleLabel').innerHTML = '1';")
            .AppendLine("   }")
            .AppendLine("}")

            ' Applies the current step to one species count. On a blank button, Add sets the count
            ' to the step and Subtract does nothing. On a count, Add adds the step, and Subtract
            ' blanks the button when the count is below the step and subtracts otherwise. With
            ' step 10, 12 becomes 22 or 2, and 7 becomes 17 or blank. 10 minus 10 gives 0, which
            ' stays as a shown count of 0. An unknown Species value matches no branch.
            .AppendLine("function MammalOther_SpeciesButtonClick(Species){")
            .AppendLine("   if (Species == 'species1') {")
            ' An empty text means no count. It has to be tested before any parseInt, which would
            ' give NaN for it.
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species1Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species1Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            ' Both texts are parsed so that + adds numbers. Without parseInt the strings would be
            ' joined, turning 5 and 10 into '510'.
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species1Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species1Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            ' Blanking instead of going below zero keeps a count from ever turning negative. A
            ' blanked row that had a stored record is deleted on save.
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species1Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species1Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species1Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species1Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")

            ' The species2 to species7 branches repeat the species1 logic with their own button
            ' id, so a change to one branch must be copied to all seven.
            .AppendLine("   else if (Species == 'species2') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species2Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species2Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species2Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species2Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species2Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species2Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species2Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species2Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")

            .AppendLine("   else if (Species == 'species3') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species3Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species3Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species3Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species3Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species3Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species3Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species3Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species3Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")

            .AppendLine("   else if (Species == 'species4') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species4Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species4Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species4Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species4Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species4Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species4Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species4Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species4Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")


            .AppendLine("   else if (Species == 'species5') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species5Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species5Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species5Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species5Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species5Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species5Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species5Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species5Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")


            .AppendLine("   else if (Species == 'species6') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species6Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species6Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species6Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species6Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species6Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species6Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species6Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species6Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")


            .AppendLine("   else if (Species == 'species7') {")
            .AppendLine("       if (GetButtonText(document.getElementById('MammalOther_Species7Button')) == ''){")
            .AppendLine("           if (localStorage.MammalAdd == 'True') {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species7Button'), GetButtonText(document.getElementById('MammalOther_NumberOptionButton')));")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(localStorage.MammalAdd == 'True'){")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species7Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species7Button'))) + parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("           else if(parseInt(GetButtonText(document.getElementById('MammalOther_Species7Button'))) < parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species7Button'), '');")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               SetButtonText(document.getElementById('MammalOther_Species7Button'), parseInt(GetButtonText(document.getElementById('MammalOther_Species7Button'))) - parseInt(GetButtonText(document.getElementById('MammalOther_NumberOptionButton')))) ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")

            .AppendLine("}")

            ' Only the button texts are blanked. The OtherSpeciesNMID keys stay, so Save deletes
            ' the stored records of the cleared species.
            .AppendLine("function MammalOther_ClearButtonClick(){")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species1Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species2Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species3Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species4Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species5Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species6Button'), '');")
            .AppendLine("   SetButtonText(document.getElementById('MammalOther_Species7Button'), '');")
            .AppendLine("}")

            ' Saves and then opens Mammal.html. The flag is passed as the string 'True' because
            ' MammalOther_Save compares against that string.
            .AppendLine("function MammalOther_MainSpeciesButtonClick(){")
            .AppendLine("   MammalOther_Save('True');")
            .AppendLine("}")

            ' Saves and then opens FishNow.html, since any flag other than 'True' picks that page.
            .AppendLine("function MammalOther_DoneButtonClick(){")
            .AppendLine("   MammalOther_Save('False');")
            .AppendLine("}")

            ' Builds one record for each non-blank row, and for each blank row whose record Load2
            ' found, which is deleted. Every record gets the same Time, latitude and longitude
            ' from localStorage.
            .AppendLine("function MammalOther_Save(MainSpecies){")

            ' MammalList is filled in row order with no gaps, because Index only advances when a
            ' row is added.
            .AppendLine("   var MammalList = new Array();")
            .AppendLine("   var Mammal = null;")
            .AppendLine("   var Index = 0 ;")

            .AppendLine("   var SpeciesName = '';")
            ' One Date is built once and shared by every record of this save.
            .AppendLine("   var Time = new Date(localStorage.TimeCaught);")

            ' A row is included when its button shows a count or it has a stored ID. A row with a
            ' blank button and no ID has nothing to save and is skipped. A row with a blank button
            ' and an ID is still added, so that its stored record can be deleted.
            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species1Button')) != '' || localStorage.OtherSpecies1MID != null) {")
            ' The label's innerHTML becomes SpeciesName. This is the same text Load2 matched
            ' against, which keeps saved and loaded names in step.
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species1Label').innerHTML;")
            ' parseInt of a blank button gives NaN, which the loop below reads as a request to
            ' delete. The stored ID is passed as it is, and is undefined when absent.
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies1MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species1Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")

            ' Rows 2 to 7 repeat the row 1 test with their own button, label and OtherSpeciesNMID
            ' key.
            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species2Button')) != '' || localStorage.OtherSpecies2MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species2Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies2MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species2Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")

            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species3Button')) != '' || localStorage.OtherSpecies3MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species3Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies3MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species3Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("    }")

            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species4Button')) != '' || localStorage.OtherSpecies4MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species4Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies4MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species4Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")

            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species5Button')) != '' || localStorage.OtherSpecies5MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species5Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies5MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species5Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")

            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species6Button')) != '' || localStorage.OtherSpecies6MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species6Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies6MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species6Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")

            .AppendLine("   if (GetButtonText(document.getElementById('MammalOther_Species7Button')) != '' || localStorage.OtherSpecies7MID != null) {")
            .AppendLine("       SpeciesName = document.getElementById('MammalOther_Species7Label').innerHTML;")
            .AppendLine("       Mammal = MammalOther_GetMammal(localStorage.OtherSpecies7MID,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, Time, SpeciesName,parseInt(GetButtonText(document.getElementById('MammalOther_Species7Button'))));")
            .AppendLine("       MammalList[Index] = Mammal;")
            .AppendLine("       Index++;")
            .AppendLine("   }")


            ' With no rows there is nothing to send to the broker, but both branches open the same
            ' next page.
            .AppendLine("   if (MammalList.length > 0) {")
            .AppendLine("       var mammalBroker = new MammalBroker();")
            ' Each record's action depends only on its own fields, so the order of the rows does
            ' not matter.
            .AppendLine("       for( var i = 0; i <MammalList.length; i++){")

            ' Loose != treats both null and undefined as absent. A row whose OtherSpeciesNMID key
            ' was never set reads as undefined, so it is inserted. A row whose key holds an ID
            ' from Load2 is updated, or deleted when its button is blank (its NumSeen is NaN).
            .AppendLine("           if (MammalList[i].MammalID != null && isNaN(MammalList[i].NumSeen)){")
            ' Only the ID is needed to delete, so the record's other fields are not sent.
            .AppendLine("               mammalBroker.DeleteRecord(MammalList[i].MammalID, null, errorHandler);")
            .AppendLine("           }")
            .AppendLine("           else if (MammalList[i].MammalID != null){")
            ' UpdateRecord and InsertRecord receive the whole record object and no callback here.
            .AppendLine("               mammalBroker.UpdateRecord(MammalList[i]);")
            .AppendLine("           }")
            .AppendLine("           else{")
            .AppendLine("               mammalBroker.InsertRecord(MammalList[i]);")
            .AppendLine("           }")


            .AppendLine("       }")

            ' Navigation follows straight after the broker calls are issued, without waiting for
            ' any callback from them.
            .AppendLine("       if (MainSpecies == 'True') {")
            .AppendLine("           loadPage('Mammal.html');")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       if (MainSpecies == 'True') {")
            .AppendLine("           loadPage('Mammal.html');")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Opens the next page from the MainSpecies flag exactly as MammalOther_Save does:
            ' 'True' goes to Mammal.html and anything else to FishNow.html.
            .AppendLine("function MammalOther_GoodSave(MainSpecies) {")
            .AppendLine("   if (MainSpecies == 'True'){")
            .AppendLine("       loadPage('Mammal.html');")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Removes all seven record-ID keys. removeItem does nothing for a key that is absent,
            ' so this may be called at any time. Afterwards every row reads as having no stored
            ' record until MammalOther_Load2 sets one.
            .AppendLine("function MammalOther_CleanUp(){")
            .AppendLine("   localStorage.removeItem('OtherSpecies1MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies2MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies3MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies4MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies5MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies6MID');")
            .AppendLine("   localStorage.removeItem('OtherSpecies7MID');")
            .AppendLine("}")

            ' Takes the (transaction, error) pair and shows error.message in an alert. It neither
            ' retries nor changes any state.
            .AppendLine("function MammalOther_BadSave(transaction, error){")
            .AppendLine("   alert('Error saving mammal: ' + error.message);")
            .AppendLine("}")

            ' Packs one row into a plain object whose MammalID, SpeciesName and NumSeen fields use
            ' the same names Load2 reads from the broker's records. No field is checked, so
            ' MammalID may be undefined and NumSeen may be NaN, and the save loop relies on both.
            .AppendLine("function MammalOther_GetMammal(MammalID,TripID, Latitude, Longitude, Time, SpeciesName, NumSeen) {")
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

		Return js.ToString
	End Function


	''' <summary>
	''' The returned name forms the stylesheet file name in GetHTML, 'MammalOther.css'.
	''' </summary>
	Public Function GetName() As String Implements MobileFormInterface.GetName
		Return "MammalOther"
	End Function

	''' <summary>
	''' The Mammal-prefixed members return the same output as GetJQueryMobilePage, GetJS and GetCSS,
	''' so both sets of members stay in step with no extra code.
	''' </summary>
	Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
		Return GetJQueryMobilePage()
	End Function

	Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
		Return GetJS()
	End Function

	Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
		Return GetCSS()
	End Function
End Class
