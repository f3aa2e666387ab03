''' <summary>
''' Generates, as strings, a mobile page for counting live marine mammals seen: a stylesheet, a
''' standalone HTML page, a jQuery Mobile fragment and the client script that drives it. Layout is
''' in fixed pixels, with species rows 35px apart, and the script reads and rewrites those positions
''' as rows are added, so the CSS and the script must change together. In the browser,
''' MammalAlive_Load fills rows 1–4 and the drop-downs. The species buttons then add or subtract the
''' chosen step from each row's count. Picks from the other-species list fill rows 5–7 and then
''' create new rows. Done validates the rows, builds one record per counted row and hands the list
''' to MammalBroker.InsertRecords. State is shared through the MAF_ element ids and the localStorage
''' keys MammalAdd and CurrentRow; MammalAlive_CleanUp removes those keys and resets the form.
''' </summary>
Public Class MammalAliveForm
    Implements MobileFormInterface
    ''' <summary>
    ''' Returns one stylesheet keyed by the MAF_ ids used in the jQuery Mobile fragment; positions
    ''' are absolute pixels inside a 240 by 320 form, and several tops set here are read back at
    ''' runtime by MAF_OtherChange and restored by MAF_ClearButtonClick, so changing one moves where
    ''' runtime rows land.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New Text.StringBuilder

        With CSS
            .AppendLine("#MammalAliveForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_ClearAllButton", Color.LightBlue, Color.Black, New Point(2, 3), New Size(81, 22), False, 12))
            ' The count header spans the full 240px width and is right-aligned, so its text ends
            ' above the column of count buttons at left 188.
            .AppendLine("#MAF_NumberSeenLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 8px;")
            .AppendLine("   left: 3px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: right;")
            .AppendLine("}")
            ' Each species row is a 175px label at left 2 plus a 52px count button at left 188,
            ' with tops stepping by 35 (36, 71, 106, 141, 176, 211, 246); rows created at runtime
            ' continue this by adding the previous label's top and height.
            .AppendLine("#MAF_Species1Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: 36px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            ' IIf with a constant False condition yields its third argument, so every row takes
            ' the second point or number; both arguments are still evaluated, and the Object it
            ' returns concatenates into the CSS text as a number.
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species1Button", Color.White, Color.Black, IIf(False, New Point(188, 36), New Point(188, 36)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species2Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 63, 71) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species2Button", Color.White, Color.Black, IIf(False, New Point(188, 63), New Point(188, 71)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species3Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 90, 106) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species3Button", Color.White, Color.Black, IIf(False, New Point(188, 90), New Point(188, 106)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species4Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 117, 141) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            ' Row 4 holds the fourth popular species, killer whale, at top 141; its kind drop-down
            ' further down is keyed to this row number.
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species4Button", Color.White, Color.Black, IIf(False, New Point(188, 117), New Point(188, 141)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species5Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 144, 176) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species5Button", Color.White, Color.Black, IIf(False, New Point(188, 144), New Point(188, 176)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species6Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 171, 211) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species6Button", Color.White, Color.Black, IIf(False, New Point(188, 171), New Point(188, 211)), New Size(52, 22), False, 12))
            .AppendLine("#MAF_Species7Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 2px;")
            .AppendLine("   top: " & IIf(False, 198, 246) & "px;")
            .AppendLine("   width: 175px;")
            .AppendLine("   height: 35px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_Species7Button", Color.White, Color.Black, IIf(False, New Point(188, 198), New Point(188, 246)), New Size(52, 22), False, 12))
            ' The other-species drop-down starts at top 176, the row-5 slot, so the first species
            ' picked takes the place where the list sits and the script then moves the list down
            ' one row.
            .AppendLine(GUIBuilder.GetComboboxCSS("MAF_OtherSpeciesCombobox", New Point(2, IIf(False, 144, 176)), New Size(175, 22), 12))
            ' Replace inserts "visibility: hidden;" before each closing brace of the rule text
            ' returned by GetComboboxCSS, so the row-4 kind drop-down stays hidden until a killer
            ' whale count above zero shows it; its top 134 is row 4's 141 minus 7, the same offset
            ' the script applies when repositioning it.
            .AppendLine(GUIBuilder.GetComboboxCSS("MAF_KillerWhaleKinds4Combobox", IIf(False, New Point(77, 144), New Point(77, 134)), New Size(100, 22), 12, , , 22).Replace("}", "visibility: hidden;}"))
            ' The adding panel sits at 260 with height 60, and Back and Done at 325, which is 260
            ' + 60 + 5; MAF_ClearButtonClick restores exactly these three tops, and
            ' MAF_OtherChange recomputes them with the same 5px gap once rows grow past row 6.
            .AppendLine("#MAF_AddingPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 260px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 60px;")
            .AppendLine("   background-color:red;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_PlusMinusButton", Color.White, Color.Black, New Point(12, 5), New Size(92, 22), False, 12))
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_NumberOptionButton", Color.White, Color.Black, New Point(140, 5), New Size(92, 22), False, 12))
            ' This label shows 'Add' or 'Subtract' and is the visible side of the MammalAdd flag;
            ' the scale label beside it echoes the step shown on the number button.
            .AppendLine("#MAF_AddOrSubtractLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 12px;")
            .AppendLine("   top: 32px;")
            .AppendLine("   width: 60px;")
            .AppendLine("   height: 22px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine("#MAF_AddingScaleLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 70px;")
            .AppendLine("   top: 32px;")
            .AppendLine("   height: 22px;")
            .AppendLine("   color: white;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_BackButton", Color.LightBlue, Color.Black, New Point(2, 325), New Size(83, 36), False, 14))
            .AppendLine(GUIBuilder.GetButtonCSS("MAF_DoneButton", Color.LightBlue, Color.Black, New Point(155, 325), New Size(83, 36), False, 14))
        End With

        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Builds a full standalone page whose stylesheet link is named from GetName, so the browser
    ''' requests MammalAlive.css.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New Text.StringBuilder

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Mammal Alive Catch Form</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""MammalAliveForm"">")
            .AppendLine("               <div id=""NumberSeenLabel""># Seen&nbsp;&nbsp;&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_ClearAllButton", "Clear All", "onClick=""MAF_ClearButtonClick()"""))
            .AppendLine("               <div id=""Species1Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species1Button", "", "onClick=""MAF_SpeciesButtonClick(this)"""))
            .AppendLine("               <div id=""Species2Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species2Button", "", "onClick=""MAF_SpeciesButtonClick(this)"""))
            .AppendLine("               <div id=""Species3Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species3Button", "", "onClick=""MAF_SpeciesButtonClick(this)"""))
            .AppendLine("               <div id=""Species4Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species4Button", "", "onClick=""MAF_SpeciesButtonClick(this)"""))
            .AppendLine("               <div id=""Species5Label""></div>")
            ' The fourth GetButtonHTML argument is False only for rows 5–7, the rows that the
            ' script hides on clear and reveals with ShowButton when an other species fills them.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species5Button", "", "onClick=""MAF_SpeciesButtonClick(this)""", False))
            .AppendLine("               <div id=""Species6Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species6Button", "", "onClick=""MAF_SpeciesButtonClick(this)""", False))
            .AppendLine("               <div id=""Species7Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Species7Button", "", "onClick=""MAF_SpeciesButtonClick(this)""", False))
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("OtherSpeciesCombobox", "onChange=""MAF_OtherChange(this.value)""", False))
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("KillerWhaleKinds4Combobox", , False))
            .AppendLine("               <div id=""AddingPanel"">")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("PlusMinusButton", "+ / -", "onClick=""MAF_PlusMinusButtonClick()"""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("NumberOptionButton", "1", "onClick=""MAF_NumberOptionButtonClick()"""))
            .AppendLine("                   <div id=""AddOrSubtractLabel"">Add</div>")
            .AppendLine("                   <div id=""AddingScaleLabel""> 1 </div>")
            .AppendLine("               </div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_BackButton", "Back"))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""MAF_DoneButtonClick()"""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns only the form's markup, without the html and body wrapper; GetMammalHTML serves this
    ''' fragment. Every id carries the MAF_ prefix that the CSS rules and the script look up. Each
    ''' species button starts as &amp;nbsp;, a single non-breaking space (character 160), which the
    ''' script treats as "no count yet".
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New Text.StringBuilder

        With HTML
            .AppendLine("           <div id=""MammalAliveForm"">")
            .AppendLine("               <div id=""MAF_NumberSeenLabel""># Seen&nbsp;&nbsp;&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_ClearAllButton", "Clear All", "onClick=""MAF_ClearButtonClick()""", , True))
            .AppendLine("               <div id=""MAF_Species1Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species1Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", , True))
            .AppendLine("               <div id=""MAF_Species2Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species2Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", , True))
            .AppendLine("               <div id=""MAF_Species3Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species3Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", , True))
            .AppendLine("               <div id=""MAF_Species4Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species4Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", , True))
            .AppendLine("               <div id=""MAF_Species5Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species5Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", False, True))
            .AppendLine("               <div id=""MAF_Species6Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species6Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", False, True))
            .AppendLine("               <div id=""MAF_Species7Label""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_Species7Button", "&nbsp;", "onClick=""MAF_SpeciesButtonClick(this)""", False, True))
            ' On each change the select passes its chosen value to MAF_OtherChange; its options
            ' are filled by MAF_PopulateSpecies, not here.
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("MAF_OtherSpeciesCombobox", "onChange=""MAF_OtherChange(this.value)""", False))
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("MAF_KillerWhaleKinds4Combobox", , True))
            .AppendLine("               <div id=""MAF_AddingPanel"">")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MAF_PlusMinusButton", "+ / -", "onClick=""MAF_PlusMinusButtonClick()""", , True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("MAF_NumberOptionButton", "1", "onClick=""MAF_NumberOptionButtonClick()""", , True))
            .AppendLine("                   <div id=""MAF_AddOrSubtractLabel"">Add</div>")
            .AppendLine("                   <div id=""MAF_AddingScaleLabel""> 1 </div>")
            .AppendLine("               </div>")
            ' Back calls HistBack(1) and saves nothing, while Done runs validation and the save.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_BackButton", "Back", "onClick=""HistBack(1)""", , True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("MAF_DoneButton", "Done", "onClick=""MAF_DoneButtonClick()""", , True))
            .AppendLine("       </div>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns the client script. Its functions share state through localStorage: MammalAdd holds
    ''' 'True' or 'False' for add or subtract mode, and CurrentRow holds the number of the last
    ''' species row in use. The save also reads TripID, TimeCaught, LatitudeCaught and
    ''' LongitudeCaught, which must already be in localStorage when Done is pressed.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New Text.StringBuilder("")

        With JS
            ' Must run before any click: it sets add mode and CurrentRow to 4 because rows 1–4 are
            ' filled from the four popular species.
            .AppendLine("function MammalAlive_Load() {")
            .AppendLine("   localStorage.MammalAdd = 'True';")
            ' VB concatenation writes the literal 4 into the script; MAF_OtherChange adds one to
            ' this to find the first free row, 5.
            .AppendLine("   localStorage.CurrentRow = " & 4 & ";")
            .AppendLine("   MAF_PopulateSpecies();")
            .AppendLine("}")
            ' Removes both keys, clears every row, then resets mode, step and the row-4 kind to
            ' defaults; selectmenu('refresh') redraws the jQuery Mobile widget so its shown text
            ' matches selectedIndex 0.
            .AppendLine("function MammalAlive_CleanUp() {")
            .AppendLine("   localStorage.removeItem('CurrentRow');")
            .AppendLine("   localStorage.removeItem('MammalAdd');")
            .AppendLine("   MAF_ClearButtonClick();")
            .AppendLine("   document.getElementById('MAF_AddOrSubtractLabel').innerHTML = 'Add';")
            .AppendLine("   document.getElementById('MAF_AddingScaleLabel').innerHTML = '1';")
            .AppendLine("   SetButtonText(document.getElementById('MAF_NumberOptionButton'), '1');")
            .AppendLine("   document.getElementById('MAF_KillerWhaleKinds4Combobox').selectedIndex = 0;")
            .AppendLine("   $('#MAF_KillerWhaleKinds4Combobox').selectmenu('refresh');")
            .AppendLine("}")
            .AppendLine("function MAF_PopulateSpecies() {")
            ' A species' index in PopularSpecies fixes its row, so killer whale at index 3 lands
            ' in row 4, matching the prebuilt MAF_KillerWhaleKinds4Combobox; killer whale also
            ' appears in OtherSpecies, so it can be added as a further row.
            .AppendLine("   var PopularSpecies = [""Harbour porpoise"", ""Dall's porpoise"", ""Pacific white-sided dolphin"", ""Killer whale""];")
            .AppendLine("   var OtherSpecies = [""Minke whale"", ""Grey whale"", ""Humpback whale"", ""Fin whale"", ""Leatherback sea turtle"", ""Killer whale"", ""Other""];")
            .AppendLine("   for(var i = 0; i < PopularSpecies.length; i++) {")
            .AppendLine("       document.getElementById('MAF_Species' + (i + 1) + 'Label').innerHTML = PopularSpecies[i];")
            ' The label's value property is set as well as its text, because the click handler and
            ' the save compare and store the value, not the visible text.
            .AppendLine("       document.getElementById('MAF_Species' + (i + 1) + 'Label').value = PopularSpecies[i];")
            .AppendLine("       if (PopularSpecies[i].toLowerCase() == 'killer whale') {")
            ' Aligns the row-4 kind drop-down with the top of the killer whale label.
            .AppendLine("           document.getElementById('MAF_KillerWhaleKinds4Combobox').style.top = document.getElementById('MAF_Species' + (i + 1) + 'Label').style.top;")
            ' The kind drop-down is wrapped in an element whose id ends in _DIV; the element two
            ' levels inside that wrapper is capped at 27px high, and the same cap is applied to
            ' kind drop-downs created at runtime.
            .AppendLine("           document.getElementById('MAF_KillerWhaleKinds4Combobox_DIV').childNodes[0].childNodes[0].style.maxHeight = '27px';")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Option 0 is blank, so the list rests on a blank entry after each pick and the next
            ' choice is a real change that fires onChange; species options start at index 1.
            .AppendLine("   document.getElementById('MAF_OtherSpeciesCombobox').options[0] = new Option('', '');")
            .AppendLine("   for(var i = 0; i < OtherSpecies.length; i++) {")
            .AppendLine("       document.getElementById('MAF_OtherSpeciesCombobox').options[i + 1] = new Option(OtherSpecies[i], OtherSpecies[i]);")
            .AppendLine("   }")
            .AppendLine("   MAF_PopulateKillerWhaleKinds(document.getElementById('MAF_KillerWhaleKinds4Combobox'));")
            .AppendLine("}")
            ' Fills any kind select passed in, used for row 4 and for runtime killer whale rows;
            ' the blank option 0 lets MAF_IsValid detect that no kind was chosen.
            .AppendLine("function MAF_PopulateKillerWhaleKinds(cb) {")
            .AppendLine("   var KillerWhaleKinds = [""Southern Resident"", ""Northern Resident"", ""Transient"", ""Offshore"", ""Unknown Type""];")
            .AppendLine("   cb.options[0] = new Option('', '');")
            .AppendLine("   for(var i = 0; i < KillerWhaleKinds.length; i++) {")
            .AppendLine("       cb.options[i + 1] = new Option(KillerWhaleKinds[i], KillerWhaleKinds[i]);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Any label text other than 'Subtract' switches to subtract mode, so the flag and
            ' label always end up in step.
            .AppendLine("function MAF_PlusMinusButtonClick(){")
            .AppendLine("   if (document.getElementById('MAF_AddOrSubtractLabel').innerHTML == 'Subtract') {")
            .AppendLine("       document.getElementById('MAF_AddOrSubtractLabel').innerHTML = 'Add';")
            .AppendLine("       localStorage.MammalAdd = 'True';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('MAF_AddOrSubtractLabel').innerHTML = 'Subtract';")
            .AppendLine("       localStorage.MammalAdd = 'False';")
            .AppendLine("   }")
            .AppendLine("}")
            ' Cycles the step 1 → 10 → 15 → 100 → 1, updating the button and the scale label
            ' together; text is compared as a string, so a button showing anything else is left
            ' unchanged.
            .AppendLine("function MAF_NumberOptionButtonClick(){")
            .AppendLine("   if(GetButtonText(document.getElementById('MAF_NumberOptionButton')) == '10') {")
            .AppendLine("       SetButtonText(document.getElementById('MAF_NumberOptionButton'), '15');")
            .AppendLine("       document.getElementById('MAF_AddingScaleLabel').innerHTML = '15';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MAF_NumberOptionButton')) == '1') {")
            .AppendLine("       SetButtonText(document.getElementById('MAF_NumberOptionButton'), '10');")
            .AppendLine("       document.getElementById('MAF_AddingScaleLabel').innerHTML = '10';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MAF_NumberOptionButton')) == '15') {")
            .AppendLine("       SetButtonText(document.getElementById('MAF_NumberOptionButton'), '100');")
            .AppendLine("       document.getElementById('MAF_AddingScaleLabel').innerHTML = '100';")
            .AppendLine("   }")
            .AppendLine("   else if(GetButtonText(document.getElementById('MAF_NumberOptionButton')) == '100') {")
            .AppendLine("       SetButtonText(document.getElementById('MAF_NumberOptionButton'), '1');")
            .AppendLine("       document.getElementById('MAF_AddingScaleLabel').innerHTML = '1';")
            .AppendLine("   }")
            .AppendLine("}")
            ' The row's count lives only in the button text; a lone non-breaking space means no
            ' count, and every other branch treats the text as a number.
            .AppendLine("function MAF_SpeciesButtonClick(SpeciesButton) {")
            .AppendLine("   if (GetButtonText(SpeciesButton).length < 2 && GetButtonText(SpeciesButton).charCodeAt(0) == 160) {")
            ' In subtract mode a click on an empty row does nothing; in add mode the row starts at
            ' the current step.
            .AppendLine("       if (localStorage.MammalAdd == 'True') {")
            .AppendLine("            SetButtonText(SpeciesButton, GetButtonText(document.getElementById('MAF_NumberOptionButton')));")
            .AppendLine("       }")
            .AppendLine("   } else {")
            .AppendLine("       if (localStorage.MammalAdd == 'True') {")
            ' Both texts go through parseInt, e.g. count 12 with step 10 in add mode becomes 22.
            .AppendLine("           SetButtonText(SpeciesButton, parseInt(GetButtonText(SpeciesButton)) + parseInt(GetButtonText(document.getElementById('MAF_NumberOptionButton'))));")
            ' In subtract mode a count not above the step clears the row instead of going to zero
            ' or below: count 12 with step 15 clears, count 10 with step 10 clears, and count 25
            ' with step 10 becomes 15.
            .AppendLine("       } else if(parseInt(GetButtonText(SpeciesButton)) <= parseInt(GetButtonText(document.getElementById('MAF_NumberOptionButton')))) {")
            .AppendLine("           SetButtonText(SpeciesButton, String.fromCharCode(160));")
            .AppendLine("       } else {")
            .AppendLine("           SetButtonText(SpeciesButton, parseInt(GetButtonText(SpeciesButton)) - parseInt(GetButtonText(document.getElementById('MAF_NumberOptionButton'))));")
            .AppendLine("       }")
            .AppendLine("   }")
            ' The row's label id comes from swapping Button for Label, e.g. MAF_Species6Button
            ' gives MAF_Species6Label.
            .AppendLine("   var SpeciesLabel = document.getElementById(SpeciesButton.id.replace('Button', 'Label'));")
            ' A killer whale row without its own kind drop-down gets one on its first click: row
            ' 4's already exists, but killer whale picked into row 6 creates
            ' MAF_KillerWhaleKinds6Combobox, copying height, width and left from row 4's drop-down
            ' and taking this label's top.
            .AppendLine("   if(SpeciesLabel.value.toLowerCase() == 'killer whale' && document.getElementById(SpeciesButton.id.replace('MAF_Species', 'MAF_KillerWhaleKinds').replace('Button', 'Combobox')) == null) {")
            .AppendLine("       var RowNum = SpeciesButton.id.replace('MAF_Species', '').replace('Button', '');")
            .AppendLine("       var NewCB = GetNewCombobox('MAF_KillerWhaleKinds' + RowNum + 'Combobox', GetStyle(document.getElementById('MAF_KillerWhaleKinds4Combobox'), 'height'), GetStyle(document.getElementById('MAF_KillerWhaleKinds4Combobox'), 'width'), GetStyle(document.getElementById('MAF_KillerWhaleKinds4Combobox_DIV'), 'left'), GetStyle(SpeciesLabel, 'top'), 12, 'data-mini=""true""');")
            .AppendLine("       MAF_PopulateKillerWhaleKinds(NewCB.childNodes[0]);")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(NewCB);")
            ' jQuery Mobile styling is applied only after the select is in the form, and the 27px
            ' cap is then set inside the _DIV wrapper, matching row 4's drop-down.
            .AppendLine("       $('#' + NewCB.childNodes[0].id).selectmenu();")
            .AppendLine("       document.getElementById('MAF_KillerWhaleKinds' + RowNum + 'Combobox_DIV').childNodes[0].childNodes[0].style.maxHeight = '27px';")
            .AppendLine("   }")
            ' With a count above zero the kind drop-down is shown 7px above the label's top, e.g.
            ' a label at 211px puts it at 204px.
            .AppendLine("   if(SpeciesLabel.value.toLowerCase() == 'killer whale' && GetButtonText(SpeciesButton).charCodeAt(0) != 160 && parseInt(GetButtonText(SpeciesButton)) > 0) {")
            .AppendLine("       document.getElementById(SpeciesButton.id.replace('MAF_Species', 'MAF_KillerWhaleKinds').replace('Button', 'Combobox') + '_DIV').style.visibility = 'visible';")
            .AppendLine("       SetCBPosition(document.getElementById(SpeciesButton.id.replace('MAF_Species', 'MAF_KillerWhaleKinds').replace('Button', 'Combobox')), parseInt(GetStyle(SpeciesLabel, 'top').replace('px', '')) - 7 + 'px');")
            ' Clearing the count hides the drop-down again, but its chosen kind is kept.
            .AppendLine("   } else if(SpeciesLabel.value.toLowerCase() == 'killer whale' && GetButtonText(SpeciesButton).charCodeAt(0) == 160) {")
            .AppendLine("       document.getElementById(SpeciesButton.id.replace('MAF_Species', 'MAF_KillerWhaleKinds').replace('Button', 'Combobox') + '_DIV').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("}")
            ' Fills the next free row, CurrentRow + 1, from the other-species pick. The branch
            ' depends on whether Species is 'Other' and on whether that row's label already
            ' exists, which is true for rows 5–7 built into the page.
            .AppendLine("function MAF_OtherChange(Species) {")
            .AppendLine("   var row = parseInt(localStorage.CurrentRow);")
            .AppendLine("   row++;")
            ' A named species going into a prebuilt row (5–7) rewrites the label's text and value,
            ' then shows the row's hidden button.
            .AppendLine("   if (Species != 'Other' && Species != '' && document.getElementById('MAF_Species' + row + 'Label') != null) {")
            .AppendLine("       document.getElementById('MAF_Species' + row + 'Label').innerHTML = Species;")
            .AppendLine("       document.getElementById('MAF_Species' + row + 'Label').value = Species;")
            .AppendLine("       var OtherCB = document.getElementById('MAF_OtherSpeciesCombobox');")
            ' Picked options other than killer whale are removed, so each such species can be
            ' added only once, while killer whale stays in the list for repeated rows; the blank
            ' option is selected before removal, and the loop stops after the first selected
            ' option.
            .AppendLine("       if(OtherCB.value.toLowerCase() != 'killer whale') {")
            .AppendLine("           for(var i = OtherCB.length - 1; i >= 0; i--) {")
            .AppendLine("               if (OtherCB.options[i].selected) {")
            .AppendLine("                   OtherCB.options[0].selected = true;")
            .AppendLine("                   OtherCB.remove(i);")
            .AppendLine("                   break;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       } else {")
            .AppendLine("           OtherCB.options[0].selected = true;")
            .AppendLine("       }")
            .AppendLine("       ShowButton(document.getElementById('MAF_Species' + row + 'Button'));")
            ' Reached when Species is not 'Other' and the first test failed; for a named species
            ' this means the row has no prebuilt label (row 8 onwards). The new label goes
            ' directly under the previous one, e.g. row 8 at 246 + 35 = 281.
            .AppendLine("   } else if(Species != 'Other') {")
            'If it's a brand new species, create a new label for it (and possibly a new button)
            .AppendLine("       var NewLabel = document.createElement('Div');")
            .AppendLine("       NewLabel.style.position = 'absolute';")
            .AppendLine("       NewLabel.style.left = '2px';")
            .AppendLine("       NewLabel.style.width = '175px';")
            .AppendLine("       NewLabel.style.height = '35px';")
            .AppendLine("       NewLabel.style.color = 'white';")
            .AppendLine("       NewLabel.id = 'MAF_Species' + row + 'Label';")
            .AppendLine("       NewLabel.innerHTML = Species;")
            .AppendLine("       NewLabel.value = Species;")
            .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
            .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
            .AppendLine("       NewLabel.style.top = (top + height) + 'px';")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(NewLabel);")
            ' The new count button takes the prebuilt buttons' 52 by 22 size and left 188, the new
            ' label's top, and a non-breaking space as its empty text.
            .AppendLine("       var NewTB = GetNewButton('MAF_Species' + row + 'Button', 22 + 'px', 52 + 'px', 188 + 'px', (top + height) + 'px', 12, true, false, 'white', 'black', String.fromCharCode(160), 'data-mini=""true"" data-theme=""c""');")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(NewTB);")
            ' Runtime buttons have no onClick in the page markup, so the click is bound here; the
            ' event data carries the button so the handler receives the same argument as the
            ' prebuilt buttons, and .button() applies jQuery Mobile styling.
            .AppendLine("       $('#MAF_Species' + row + 'Button').bind('click', {Btn : document.getElementById('MAF_Species' + row + 'Button')}, function(event) {MAF_SpeciesButtonClick(event.data.Btn)});")
            .AppendLine("       $('#MAF_Species' + row + 'Button').button();")
            .AppendLine("       var OtherCB = document.getElementById('MAF_OtherSpeciesCombobox');")
            .AppendLine("       if(OtherCB.value.toLowerCase() != 'killer whale') {")
            .AppendLine("           for(var i = OtherCB.length - 1; i >= 0; i--) {")
            .AppendLine("               if (OtherCB.options[i].selected) {")
            .AppendLine("                   OtherCB.options[0].selected = true;")
            .AppendLine("                   OtherCB.remove(i);")
            .AppendLine("                   break;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       } else {")
            .AppendLine("           OtherCB.options[0].selected = true;")
            .AppendLine("       }")
            ' 'Other' on a prebuilt row lays a text box over the label, 10px higher and the same
            ' size, with id MAF_OtherTextbox plus the row number, which MAF_SaveForm prefers when
            ' it holds text. The label value becomes 'Other' plus the row, e.g. 'Other5', which is
            ' what gets saved if the box is left empty. The 'Other' option is not removed, so it
            ' can be picked again.
            .AppendLine("   } else if(Species != '' && document.getElementById('MAF_Species' + row + 'Label') != null) {")
            .AppendLine("       var NewTB = document.createElement('input');")
            .AppendLine("       NewTB.type = 'text';")
            .AppendLine("       NewTB.style.position = ""absolute"";")
            .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MAF_Species' + row + 'Label'), 'top').replace('px', ''));")
            .AppendLine("       top = top - 10;")
            .AppendLine("       NewTB.style.top = top + 'px';")
            .AppendLine("       NewTB.style.left = GetStyle(document.getElementById('MAF_Species' + row + 'Label'), 'left');")
            .AppendLine("       NewTB.style.width = GetStyle(document.getElementById('MAF_Species' + row + 'Label'), 'width');")
            .AppendLine("       NewTB.style.height = GetStyle(document.getElementById('MAF_Species' + row + 'Label'), 'height');")
            .AppendLine("       NewTB.style.backgroundColor = ""white"";")
            .AppendLine("       NewTB.id = 'MAF_OtherTextbox' + row;")
            .AppendLine("       NewTB.style.color = 'black';")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(NewTB);")
            .AppendLine("       $('#' + NewTB.id).textinput();")
            .AppendLine("       document.getElementById('MAF_Species' + row + 'Label').value = 'Other' + row;")
            .AppendLine("       document.getElementById('MAF_OtherSpeciesCombobox').options[0].selected = true;")
            .AppendLine("       ShowButton(document.getElementById('MAF_Species' + row + 'Button'));")
            ' 'Other' past row 7 creates a text box that itself carries the row's Label id, so
            ' MAF_SaveForm reads the typed text as the label value; it is sized from row 1's
            ' label, placed under the previous row, and gets a count button as in the new-species
            ' branch.
            .AppendLine("   } else if(Species != '') {")
            .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
            .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
            .AppendLine("       var NewTB = document.createElement('input');")
            .AppendLine("       NewTB.style.position = 'absolute';")
            .AppendLine("       NewTB.style.top = (top + height) + 'px';")
            .AppendLine("       NewTB.style.left = GetStyle(document.getElementById('MAF_Species1Label'), 'left');")
            .AppendLine("       NewTB.style.width = GetStyle(document.getElementById('MAF_Species1Label'), 'width');")
            .AppendLine("       NewTB.style.height = GetStyle(document.getElementById('MAF_Species1Label'), 'height');")
            .AppendLine("       NewTB.style.backgroundColor = 'white';")
            .AppendLine("       NewTB.id = 'MAF_Species' + row + 'Label';")
            .AppendLine("       NewTB.style.color = 'black';")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(NewTB);")
            .AppendLine("       $('#' + NewTB.id).textinput();")
            .AppendLine("       document.getElementById('MAF_OtherSpeciesCombobox').options[0].selected = true;")
            .AppendLine("       var Btn = GetNewButton('MAF_Species' + row + 'Button', 22 + 'px', 52 + 'px', 188 + 'px', (top + height) + 'px', 12, true, false, 'white', 'black', String.fromCharCode(160), 'data-mini=""true"" data-theme=""c""');")
            .AppendLine("       document.getElementById('MammalAliveForm').appendChild(Btn);")
            .AppendLine("       $('#MAF_Species' + row + 'Button').bind('click', {Btn : document.getElementById('MAF_Species' + row + 'Button')}, function(event) {MAF_SpeciesButtonClick(event.data.Btn)});")
            .AppendLine("       $('#MAF_Species' + row + 'Button').button();")
            .AppendLine("   }")
            ' The filled row becomes CurrentRow, and row now names the next row to fill.
            .AppendLine("   localStorage.CurrentRow = row;")
            .AppendLine("   row++;")
            ' Once the filled row is 6 or later, the list goes 5px under the last row, the adding
            ' panel 30px under the list, and Back and Done 5px under the panel; e.g. after row 6
            ' (211 + 35) the list top becomes 251.
            .AppendLine("   if(row > 6) {")
            .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
            .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MAF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
            .AppendLine("       SetCBPosition(document.getElementById('MAF_OtherSpeciesCombobox'), (top + height + 5) + 'px');")
            ' The list's new top is read back from its _DIV wrapper's inline style, and its height
            ' from the wrapper's computed style, to place the panel below it.
            .AppendLine("       top = parseInt(document.getElementById('MAF_OtherSpeciesCombobox_DIV').style.top.replace('px', ''));")
            .AppendLine("       height = parseInt(GetStyle(document.getElementById('MAF_OtherSpeciesCombobox_DIV'), 'height').replace('px', ''));")
            .AppendLine("       if(row > 6) {")
            .AppendLine("           document.getElementById('MAF_AddingPanel').style.top = (top + height + 30) + 'px';")
            .AppendLine("           top = (top + height + 30);")
            .AppendLine("           height = parseInt(GetStyle(document.getElementById('MAF_AddingPanel'), 'height').replace('px', ''));")
            .AppendLine("           document.getElementById('MAF_BackButton_div').style.top = (top + height + 5) + 'px';")
            .AppendLine("           document.getElementById('MAF_DoneButton_div').style.top = (top + height + 5) + 'px';")
            .AppendLine("       }")
            ' Before that point the list simply moves onto the next row's slot, e.g. after filling
            ' row 5 it goes to row 6's top of 211.
            .AppendLine("   } else {")
            .AppendLine("       SetCBPosition(document.getElementById('MAF_OtherSpeciesCombobox'), GetStyle(document.getElementById('MAF_Species' + row + 'Label'), 'top'));")
            .AppendLine("   }")
            .AppendLine("}")
            ' Returns the form to its loaded layout: every count becomes a non-breaking space,
            ' rows 5–7 are hidden and emptied, the other-species list and its options are
            ' restored, CurrentRow is reset, runtime elements are removed, and the fixed tops are
            ' put back.
            .AppendLine("function MAF_ClearButtonClick(){")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species1Button'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species2Button'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species3Button'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species4Button'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species5Button'), String.fromCharCode(160));")
            .AppendLine("   HideButton(document.getElementById('MAF_Species5Button'));")
            .AppendLine("   document.getElementById('MAF_Species5Label').innerHTML = '';")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species6Button'), String.fromCharCode(160));")
            .AppendLine("   HideButton(document.getElementById('MAF_Species6Button'));")
            .AppendLine("   document.getElementById('MAF_Species6Label').innerHTML = '';")
            .AppendLine("   SetButtonText(document.getElementById('MAF_Species7Button'), String.fromCharCode(160));")
            .AppendLine("   HideButton(document.getElementById('MAF_Species7Button'));")
            .AppendLine("   document.getElementById('MAF_Species7Label').innerHTML = '';")
            ' The row-4 kind drop-down is hidden and set back to its blank option, the state
            ' MAF_IsValid tests.
            .AppendLine("   document.getElementById('MAF_KillerWhaleKinds4Combobox_DIV').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('MAF_KillerWhaleKinds4Combobox').options[0].selected = true;")
            .AppendLine("   SetCBPosition(document.getElementById('MAF_OtherSpeciesCombobox'), GetStyle(document.getElementById('MAF_Species5Label'), 'top'));")
            .AppendLine("   var OtherSpecies = [""Minke whale"", ""Grey whale"", ""Humpback whale"", ""Fin whale"", ""Leatherback sea turtle"", ""Killer whale"", ""Other""];")
            .AppendLine("   for(var i = 0; i < OtherSpecies.length; i++) {")
            ' Assigning by index overwrites options 1–7, which restores any species removed by
            ' earlier picks; option 0 stays blank.
            .AppendLine("       document.getElementById('MAF_OtherSpeciesCombobox').options[i + 1] = new Option(OtherSpecies[i], OtherSpecies[i]);")
            .AppendLine("   }")
            .AppendLine("   localStorage.CurrentRow = " & 4 & ";")
            ' The loop runs backwards because removeChild shifts the indices of later nodes. It
            ' removes every other-species text box, every label and button numbered above 7, and
            ' every kind drop-down wrapper numbered above 4. Text nodes have an undefined id,
            ' which compares equal to null here, so they are skipped.
            .AppendLine("   for(var i = document.getElementById('MammalAliveForm').childNodes.length - 1; i >= 0; i--) {")
            .AppendLine("       if(document.getElementById('MammalAliveForm').childNodes[i].id != null && document.getElementById('MammalAliveForm').childNodes[i].id.search(/MAF_OtherTextbox/i) == 0) {")
            .AppendLine("           document.getElementById('MammalAliveForm').removeChild(document.getElementById('MammalAliveForm').childNodes[i]);")
            ' The row number is read with parseInt from the id's leading digits after the prefix
            ' is stripped, e.g. MAF_Species9Label gives 9.
            .AppendLine("       } else if(document.getElementById('MammalAliveForm').childNodes[i].id != null && document.getElementById('MammalAliveForm').childNodes[i].id.search(/MAF_Species\d+Label/) == 0 && parseInt(document.getElementById('MammalAliveForm').childNodes[i].id.replace('MAF_Species', '').replace('Label', '')) > 7) {")
            .AppendLine("           document.getElementById('MammalAliveForm').removeChild(document.getElementById('MammalAliveForm').childNodes[i]);")
            .AppendLine("       } else if(document.getElementById('MammalAliveForm').childNodes[i].id != null && document.getElementById('MammalAliveForm').childNodes[i].id.search(/MAF_Species\d+Button/) == 0 && parseInt(document.getElementById('MammalAliveForm').childNodes[i].id.replace('MAF_Species', '').replace('Label', '')) > 7) {")
            .AppendLine("           document.getElementById('MammalAliveForm').removeChild(document.getElementById('MammalAliveForm').childNodes[i]);")
            .AppendLine("       } else if(document.getElementById('MammalAliveForm').childNodes[i].id != null && document.getElementById('MammalAliveForm').childNodes[i].id.search(/MAF_KillerWhaleKinds\d+Combobox_DIV/) == 0 && parseInt(document.getElementById('MammalAliveForm').childNodes[i].id.replace('MAF_KillerWhaleKinds', '').replace('Combobox_DIV', '')) > 4){")
            .AppendLine("           document.getElementById('MammalAliveForm').removeChild(document.getElementById('MammalAliveForm').childNodes[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Restores the fixed tops from GetCSS, undoing any shift made by MAF_OtherChange.
            .AppendLine("   document.getElementById('MAF_AddingPanel').style.top = '260px';")
            .AppendLine("   document.getElementById('MAF_BackButton_div').style.top = '325px';")
            .AppendLine("   document.getElementById('MAF_DoneButton_div').style.top = '325px';")
            .AppendLine("}")
            ' Saves nothing and alerts if MAF_IsValid fails; otherwise builds one record for each
            ' row from 1 to CurrentRow whose button holds a count.
            .AppendLine("function MAF_SaveForm(){")
            .AppendLine("   if(MAF_IsValid()) {")
            .AppendLine("       var MammalList = new Array();")
            .AppendLine("       var Mammal = null;")
            .AppendLine("       var Index = 0 ;")
            .AppendLine("       var SpeciesName = '';")
            ' Time and position are read once and shared by every record in this save.
            .AppendLine("       var Time = new Date(localStorage.TimeCaught);")
            .AppendLine("       var Latitude = localStorage.LatitudeCaught;")
            .AppendLine("       var Longitude = localStorage.LongitudeCaught;")
            .AppendLine("       var Rows = parseInt(localStorage.CurrentRow);")
            .AppendLine("       var SubType = '';")
            ' The bound is CurrentRow, so rows 1–4 are always examined plus any added rows; e.g.
            ' CurrentRow 6 checks rows 1 to 6.
            .AppendLine("       for(var i = 0; i < Rows; i++) {")
            .AppendLine("           if (GetButtonText(document.getElementById('MAF_Species' + (i + 1) + 'Button')).charCodeAt(0) != 160) {")
            ' A row's text box, when present and filled, gives the species name in place of the
            ' label's value.
            .AppendLine("               if(document.getElementById('MAF_OtherTextbox' + (i + 1)) != null && document.getElementById('MAF_OtherTextbox' + (i + 1)).value != '') {")
            .AppendLine("                   SpeciesName = document.getElementById('MAF_OtherTextbox' + (i + 1)).value;")
            .AppendLine("               } else {")
            .AppendLine("                   SpeciesName = document.getElementById('MAF_Species' + (i + 1) + 'Label').value;")
            .AppendLine("               }")
            ' A killer whale row takes its kind from its own drop-down, which exists for row 4 and
            ' for any killer whale row whose button has been clicked.
            .AppendLine("               if(SpeciesName.toLowerCase() == 'killer whale') {")
            .AppendLine("                   SubType = document.getElementById('MAF_KillerWhaleKinds' + (i + 1) + 'Combobox').value;")
            .AppendLine("               } else {")
            .AppendLine("                   SubType = '';")
            .AppendLine("               }")
            ' The count saved is the parseInt of the button text, which is never blank here
            ' because empty rows were skipped.
            .AppendLine("               Mammal = MAF_GetMammal(localStorage.TripID, Latitude, Longitude, Time, SpeciesName, SubType, parseInt(GetButtonText(document.getElementById('MAF_Species' + (i + 1) + 'Button'))));")
            .AppendLine("               MammalList[Index] = Mammal;")
            .AppendLine("               Index++;")
            .AppendLine("           }")
            .AppendLine("       }")
            ' With no counted rows the page moves straight to FishNow.html without an insert;
            ' otherwise navigation happens only in MAF_GoodSave, after the insert succeeds.
            .AppendLine("       if (MammalList.length > 0) {")
            .AppendLine("           var mammalBroker = new MammalBroker();")
            .AppendLine("           mammalBroker.InsertRecords(MammalList, MAF_GoodSave, MAF_BadSave);")
            .AppendLine("       } else {")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("   } else {")
            .AppendLine("       alert('There is an error with the required fields.');")
            .AppendLine("       return;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Checks only row 4: a count with a blank killer whale kind turns both the drop-down
            ' and the label pink and fails; any other state clears those colours, so a corrected
            ' form loses its highlight on the next save.
            .AppendLine("function MAF_IsValid() {")
            .AppendLine("   var Valid = true;")
            .AppendLine("   if(GetButtonText(document.getElementById('MAF_Species4Button')).charCodeAt(0) != 160 && (document.getElementById('MAF_KillerWhaleKinds4Combobox').value == null || document.getElementById('MAF_KillerWhaleKinds4Combobox').value == '')) {")
            .AppendLine("       Valid = false;")
            .AppendLine("       document.getElementById('MAF_KillerWhaleKinds4Combobox').style.backgroundColor = 'Pink';")
            .AppendLine("       document.getElementById('MAF_Species4Label').style.color = 'Pink';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('MAF_KillerWhaleKinds4Combobox').style.backgroundColor = null;")
            .AppendLine("       document.getElementById('MAF_Species4Label').style.color = 'white';")
            .AppendLine("   }")
            .AppendLine("   return Valid;")
            .AppendLine("}")
            ' Builds a plain record object; TripID arrives as a localStorage string and is
            ' converted with parseInt, and Alive is true for every record built by this form.
            .AppendLine("function MAF_GetMammal(TripID, Latitude, Longitude, Time, SpeciesName, SubType, NumSeen) {")
            .AppendLine("   var Mammal = new Object();")
            .AppendLine("   Mammal.TripID = parseInt(TripID);")
            .AppendLine("   Mammal.Latitude = Latitude;")
            .AppendLine("   Mammal.Longitude = Longitude;")
            .AppendLine("   Mammal.Time = Time;")
            .AppendLine("   Mammal.SpeciesName = SpeciesName;")
            .AppendLine("   Mammal.SubType = SubType;")
            .AppendLine("   Mammal.Alive = true;")
            .AppendLine("   Mammal.NumSeen = NumSeen;")
            .AppendLine("   return Mammal;")
            .AppendLine("}")
            ' Done only delegates to MAF_SaveForm, which handles both validation and navigation.
            .AppendLine("function MAF_DoneButtonClick(){")
            .AppendLine("   MAF_SaveForm();")
            .AppendLine("}")
            .AppendLine("function MAF_GoodSave() {")
            .AppendLine("   loadPage('FishNow.html');")
            .AppendLine("}")
            ' Failure callback from InsertRecords; it shows the error's message and stays on the
            ' form, so the counts remain for another attempt.
            .AppendLine("function MAF_BadSave(transaction, error) {")
            .AppendLine("   alert('Error inserting: ' + error.message);")
            .AppendLine("}")
        End With

        Return JS.ToString
    End Function

    ''' <summary>
    ''' The GetMammal methods delegate to the plain versions; GetMammalHTML returns the jQuery
    ''' Mobile fragment, not the standalone page from GetHTML.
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
    ''' This name forms the stylesheet file name in GetHTML and matches the prefix of
    ''' MammalAlive_Load and MammalAlive_CleanUp in the script.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "MammalAlive"
    End Function
End Class
