''' <summary>
''' Builds, as strings, the stylesheet, markup and browser script for a page that records counts of
''' dead marine mammals by species. GetCSS lays out seven species rows 35px apart, a species
''' combobox, a step panel and Back/Done buttons, and GetJQueryMobilePage and GetHTML emit elements
''' that those rules and the script find by id. The script GetJS produces keeps its state in
''' localStorage (MammalAdd for add or subtract mode, CurrentRow for the last row holding a species)
''' and in the button captions, where a lone no-break space means no count. MammalDead_Load has to
''' run before the other handlers so that the rows, the combobox options and the mode exist. The
''' Done button gathers every counted row into records and passes them to MammalBroker.
''' </summary>
Public Class MammalDeadForm
   Implements MobileFormInterface

   ''' <summary>
   ''' Each rule pins one element by id with absolute positioning inside the 240 by 320 form.
   ''' GetButtonCSS and GetComboboxCSS emit the rules for buttons and the combobox, with position
   ''' given as a Point and size as a Size. The species rows form a column whose tops step by 35px,
   ''' which equals each label's height, so a label and its count button share a row without running
   ''' into the next one.
   ''' </summary>
   Function GetCSS() As String Implements MobileFormInterface.GetCSS
      Dim CSS As New System.Text.StringBuilder
      With CSS
         .AppendLine("#MammalDeadForm {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 0px;")
         .AppendLine("   top: 0px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 320px;")
         .AppendLine("}")
         ' Clear All sits at the top left, on the same strip as the right-aligned "# Seen"
         ' heading.
         .AppendLine(GetButtonCSS("MDF_ClearAllButton", Color.LightBlue, Color.Black, New Point(2, 3), New Size(81, 22), False, 12, True))
         ' The label spans the full form width and aligns its text to the right, so the heading
         ' ends above the column of count buttons at x 188.
         .AppendLine("#MDF_NumberSeenLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   top: 8px;")
         .AppendLine("   left: 3px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: white;")
         .AppendLine("   text-align: right;")
         .AppendLine("}")
         ' Row 1 starts at 36px. The 175px label width leaves room for the 52px count button
         ' placed at x 188.
         .AppendLine("#MDF_Species1Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: 36px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species1Button", Color.White, Color.Black, New Point(188, 36), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species2Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         ' IIf with a False condition always yields its second argument, so this row sits at 71px,
         ' which is 36 + 35. IIf returns an Object, and the concatenation turns it into the text
         ' 71.
         .AppendLine("   top: " & IIf(False, 63, 71) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         ' The same IIf choice picks Point(188, 71), which keeps the button level with its label.
         .AppendLine(GetButtonCSS("MDF_Species2Button", Color.White, Color.Black, IIf(False, New Point(188, 63), New Point(188, 71)), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species3Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         ' 106 = 71 + 35. Continuing the 35px step gives 141, 176, 211 and 246 for rows 4 to 7.
         .AppendLine("   top: " & IIf(False, 90, 106) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species3Button", Color.White, Color.Black, IIf(False, New Point(188, 90), New Point(188, 106)), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species4Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: " & IIf(False, 117, 141) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species4Button", Color.White, Color.Black, IIf(False, New Point(188, 117), New Point(188, 141)), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species5Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: " & IIf(False, 144, 176) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species5Button", Color.White, Color.Black, IIf(False, New Point(188, 144), New Point(188, 176)), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species6Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: " & IIf(False, 171, 211) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species6Button", Color.White, Color.Black, IIf(False, New Point(188, 171), New Point(188, 211)), New Size(52, 22), False, 12, True))
         .AppendLine("#MDF_Species7Label {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 2px;")
         .AppendLine("   top: " & IIf(False, 198, 246) & "px;")
         .AppendLine("   width: 175px;")
         .AppendLine("   height: 35px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_Species7Button", Color.White, Color.Black, IIf(False, New Point(188, 198), New Point(188, 246)), New Size(52, 22), False, 12, True))
         ' The combobox starts at 176px, the top of row 5. Row 5 is the first row left empty after
         ' the four preset species. MDF_OtherChange moves the combobox down as rows are filled,
         ' and MDF_ClearButtonClick puts it back at 176px.
         .AppendLine(GetComboboxCSS("MDF_OtherSpeciesCombobox", New Point(2, IIf(False, 144, 176)), New Size(175, 22), 12, False, False))
         ' The panel holds the +/- and step buttons and their labels. It is itself absolutely
         ' positioned, so the offsets of its children (5px, 32px) are measured from the panel, not
         ' from the form.
         .AppendLine("#MDF_AddingPanel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 0px;")
         .AppendLine("   top: 260px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 60px;")
         .AppendLine("   background-color:red;")
         .AppendLine("}")
         .AppendLine(GetButtonCSS("MDF_PlusMinusButton", Color.White, Color.Black, New Point(12, 5), New Size(92, 22), False, 12, True))
         .AppendLine(GetButtonCSS("MDF_NumberOptionButton", Color.White, Color.Black, New Point(140, 5), New Size(92, 22), False, 12, True))
         .AppendLine("#MDF_AddOrSubtractLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 12px;")
         .AppendLine("   top: 32px;")
         .AppendLine("   width: 60px;")
         .AppendLine("   height: 22px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         ' No width is set, so the label takes the width of its text, which ranges from 1 to 100.
         .AppendLine("#MDF_AddingScaleLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 70px;")
         .AppendLine("   top: 32px;")
         .AppendLine("   height: 22px;")
         .AppendLine("   color: white;")
         .AppendLine("}")
         ' Back and Done sit at 325px, below the form's 320px height. These tops are the values
         ' MDF_ClearButtonClick restores after added rows have pushed the buttons down.
         .AppendLine(GetButtonCSS("MDF_BackButton", Color.LightBlue, Color.Black, New Point(2, 325), New Size(83, 36), False, 14, True))
         .AppendLine(GetButtonCSS("MDF_DoneButton", Color.LightBlue, Color.Black, New Point(155, 325), New Size(83, 36), False, 14, True))
      End With
      Return CSS.ToString
   End Function

   ''' <summary>
   ''' Builds a complete HTML document around the form. It links its stylesheet as GetName() plus
   ''' ".css", which gives MammalDead.css. Behaviour comes from inline onClick and onChange
   ''' attributes that name the MDF_ script functions, and the Back button calls HistBack(1).
   ''' </summary>
   Function GetHTML() As String Implements MobileFormInterface.GetHTML
      Dim HTML As New System.Text.StringBuilder
      With HTML
         .AppendLine("<HTML>")
         .AppendLine("<HEAD><TITLE>Mammal Dead Catch Form</TITLE></HEAD>")
         .AppendLine("   <BODY>")
         ' The stylesheet link sits inside the content div, not in HEAD, so the link travels with
         ' the form's markup.
         .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
         .AppendLine("           <div id=""MammalDeadForm"">")
         .AppendLine("               <div id=""NumberSeenLabel""># Seen&nbsp;&nbsp;&nbsp;</div>")
         .AppendLine("               " & GetButtonHTML("MDF_ClearAllButton", "Clear All", "onClick=""MDF_ClearButtonClick()"""))
         .AppendLine("               <div id=""Species1Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species1Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species2Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species2Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species3Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species3Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species4Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species4Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species5Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species5Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species6Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species6Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               <div id=""Species7Label""></div>")
         .AppendLine("               " & GetButtonHTML("Species7Button", "", "onClick=""MDF_SpeciesButtonClick(this)"""))
         .AppendLine("               " & GetComboboxHTML("OtherSpeciesCombobox", "onChange=""MDF_OtherChange(this.value)"""))
         .AppendLine("               <div id=""AddingPanel"">")
         .AppendLine("                   " & GetButtonHTML("PlusMinusButton", "+ / -", "onClick=""MDF_PlusMinusButtonClick()"""))
         .AppendLine("                   " & GetButtonHTML("NumberOptionButton", "1", "onClick=""MDF_NumberOptionButtonClick()"""))
         .AppendLine("                   <div id=""AddOrSubtractLabel"">Add</div>")
         .AppendLine("                   <div id=""AddingScaleLabel""> 1 </div>")
         .AppendLine("               </div>")
         .AppendLine("               " & GetButtonHTML("MDF_BackButton", "Back", "onClick=""HistBack(1)"""))
         .AppendLine("               " & GetButtonHTML("DoneButton", "Done", "onClick=""MDF_DoneButtonClick()"""))
         .AppendLine("           </div>")
         .AppendLine("       </DIV>")
         .AppendLine("   </BODY>")
         .AppendLine("</HTML>")
      End With
      Return HTML.ToString()
   End Function

   ''' <summary>
   ''' Emits only the form's div, with no HTML or HEAD wrapper, so it can be placed into a larger
   ''' page. Every id carries the MDF_ prefix that GetCSS and GetJS use. Species buttons start with
   ''' an &amp;nbsp; caption, which the script reads as character code 160, meaning no count yet.
   ''' </summary>
   Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
      Dim HTML As New System.Text.StringBuilder
      With HTML
         .AppendLine("           <div id=""MammalDeadForm"">")
         .AppendLine("               <div id=""MDF_NumberSeenLabel""># Seen&nbsp;&nbsp;&nbsp;</div>")
         .AppendLine("               " & GetButtonHTML("MDF_ClearAllButton", "Clear All", "onClick=""MDF_ClearButtonClick()""", True, True))
         .AppendLine("               <div id=""MDF_Species1Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species1Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", True, True))
         .AppendLine("               <div id=""MDF_Species2Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species2Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", True, True))
         .AppendLine("               <div id=""MDF_Species3Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species3Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", True, True))
         .AppendLine("               <div id=""MDF_Species4Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species4Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", True, True))
         .AppendLine("               <div id=""MDF_Species5Label""></div>")
         ' Rows 5 to 7 pass False as the fourth argument, where every other button passes True.
         ' These are the rows MDF_ClearButtonClick hides and MDF_OtherChange shows when a species
         ' is placed in them.
         .AppendLine("               " & GetButtonHTML("MDF_Species5Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", False, True))
         .AppendLine("               <div id=""MDF_Species6Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species6Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", False, True))
         .AppendLine("               <div id=""MDF_Species7Label""></div>")
         .AppendLine("               " & GetButtonHTML("MDF_Species7Button", "&nbsp;", "onClick=""MDF_SpeciesButtonClick(this)""", False, True))
         ' The combobox is emitted empty. MDF_PopulateSpecies fills it, and its onChange hands the
         ' chosen option's value to MDF_OtherChange.
         .AppendLine("               " & GetComboboxHTML("MDF_OtherSpeciesCombobox", "onChange=""MDF_OtherChange(this.value)"""))
         .AppendLine("               <div id=""MDF_AddingPanel"">")
         .AppendLine("                   " & GetButtonHTML("MDF_PlusMinusButton", "+ / -", "onClick=""MDF_PlusMinusButtonClick()""", True, True))
         .AppendLine("                   " & GetButtonHTML("MDF_NumberOptionButton", "1", "onClick=""MDF_NumberOptionButtonClick()""", True, True))
         .AppendLine("                   <div id=""MDF_AddOrSubtractLabel"">Add</div>")
         ' The starting texts "Add" and "1" match the state MammalDead_Load sets (MammalAdd
         ' 'True') and the step button's starting caption "1".
         .AppendLine("                   <div id=""MDF_AddingScaleLabel""> 1 </div>")
         .AppendLine("               </div>")
         .AppendLine("               " & GetButtonHTML("MDF_BackButton", "Back", "onClick=""HistBack(1)""", True, True))
         .AppendLine("               " & GetButtonHTML("MDF_DoneButton", "Done", "onClick=""MDF_DoneButtonClick()""", True, True))
         .AppendLine("           </div>")
      End With
      Return HTML.ToString
   End Function

   ''' <summary>
   ''' Returns all the page's script as one string. The functions share state through localStorage
   ''' keys and through the captions of the species and step buttons, not through script variables,
   ''' so that state survives between handler calls.
   ''' </summary>
   Function GetJS() As String Implements MobileFormInterface.GetJS
      Dim JS As New System.Text.StringBuilder("")

      With JS
         ' Load turns on add mode and sets CurrentRow to 4, because MDF_PopulateSpecies fills
         ' exactly rows 1 to 4. CurrentRow names the last row holding a species, so the first
         ' species picked from the combobox goes to row 5.
         .AppendLine("function MammalDead_Load() {")
         .AppendLine("   localStorage.MammalAdd = 'True';")
         ' VB concatenates the number into the script text, giving "localStorage.CurrentRow = 4;".
         ' localStorage keeps it as the string "4", which is why every reader passes it through
         ' parseInt.
         .AppendLine("   localStorage.CurrentRow = " & 4 & ";")
         .AppendLine("   MDF_PopulateSpecies();")
         .AppendLine("}")

         ' The Add label, the step label and the step button text are reset here.
         .AppendLine("function MammalDead_CleanUp() {")
         ' The keys are removed first. MDF_ClearButtonClick then empties the counts, removes added
         ' rows and itself stores CurrentRow as 4 again.
         .AppendLine("   localStorage.removeItem('CurrentRow');")
         .AppendLine("   localStorage.removeItem('MammalAdd');")
         .AppendLine("   MDF_ClearButtonClick();")
         .AppendLine("   document.getElementById('MDF_AddOrSubtractLabel').innerHTML = 'Add';")
         .AppendLine("   document.getElementById('MDF_AddingScaleLabel').innerHTML = '1';")
         .AppendLine("   SetButtonText(document.getElementById('MDF_NumberOptionButton'), '1');")
         .AppendLine("}")

         ' Each of the four preset species is written into a label twice. innerHTML is what the
         ' user sees, and the value property, added to the div by script, is what MDF_SaveForm
         ' reads as the species name.
         .AppendLine("function MDF_PopulateSpecies() {")
         .AppendLine("   var PopularSpecies = [""Harbour seal"", ""Steller sea lion"", ""California sea lion"", ""Northern elephant seal""];")
         .AppendLine("   var OtherSpecies = [""Harbour porpoise"", ""Dall's porpoise"", ""Pacific white-sided dolphin"", ""Killer whale"", ""Gray whale"", ""Humpback whale"", ""Minke whale"", ""Fin or Blue whale"", ""Sperm whale"", ""Sea otter"", ""Leatherback turtle"", ""Hard shelled sea turtle"", ""Other""];")
         .AppendLine("   for(var i = 0; i < PopularSpecies.length; i++) {")
         .AppendLine("       document.getElementById('MDF_Species' + (i + 1) + 'Label').innerHTML = PopularSpecies[i];")
         .AppendLine("       document.getElementById('MDF_Species' + (i + 1) + 'Label').value = PopularSpecies[i];")
         .AppendLine("   }")
         ' Option 0 is blank. MDF_OtherChange resets the selection to it after each pick, and
         ' options 1 to 13 hold the remaining species, with Other last.
         .AppendLine("   document.getElementById('MDF_OtherSpeciesCombobox').options[0] = new Option('', '');")
         .AppendLine("   for(var i = 0; i < OtherSpecies.length; i++) {")
         .AppendLine("       document.getElementById('MDF_OtherSpeciesCombobox').options[i + 1] = new Option(OtherSpecies[i], OtherSpecies[i]);")
         .AppendLine("   }")
         .AppendLine("}")

         ' Toggles between Add and Subtract, testing the label's text. MammalAdd is the string
         ' flag the species buttons read. Any label text other than 'Subtract' switches the mode
         ' to Subtract.
         .AppendLine("function MDF_PlusMinusButtonClick(){")
         .AppendLine("   if (document.getElementById('MDF_AddOrSubtractLabel').innerHTML == 'Subtract') {")
         .AppendLine("       document.getElementById('MDF_AddOrSubtractLabel').innerHTML = 'Add';")
         .AppendLine("       localStorage.MammalAdd = 'True';")
         .AppendLine("   }")
         .AppendLine("   else {")
         .AppendLine("       document.getElementById('MDF_AddOrSubtractLabel').innerHTML = 'Subtract';")
         .AppendLine("       localStorage.MammalAdd = 'False';")
         .AppendLine("   }")
         .AppendLine("}")

         ' The step cycles 1 → 10 → 15 → 100 → 1. The button caption and AddingScaleLabel are kept
         ' equal, and the caption is the amount a species button adds or removes. A caption
         ' outside these four values is left unchanged.
         .AppendLine("function MDF_NumberOptionButtonClick(){")
         .AppendLine("   if(GetButtonText(document.getElementById('MDF_NumberOptionButton')) == '10') {")
         .AppendLine("       SetButtonText(document.getElementById('MDF_NumberOptionButton'), '15');")
         .AppendLine("       document.getElementById('MDF_AddingScaleLabel').innerHTML = '15';")
         .AppendLine("   }")
         .AppendLine("   else if(GetButtonText(document.getElementById('MDF_NumberOptionButton')) == '1') {")
         .AppendLine("       SetButtonText(document.getElementById('MDF_NumberOptionButton'), '10');")
         .AppendLine("       document.getElementById('MDF_AddingScaleLabel').innerHTML = '10';")
         .AppendLine("   }")
         .AppendLine("   else if(GetButtonText(document.getElementById('MDF_NumberOptionButton')) == '15') {")
         .AppendLine("       SetButtonText(document.getElementById('MDF_NumberOptionButton'), '100');")
         .AppendLine("       document.getElementById('MDF_AddingScaleLabel').innerHTML = '100';")
         .AppendLine("   }")
         .AppendLine("   else if(GetButtonText(document.getElementById('MDF_NumberOptionButton')) == '100') {")
         .AppendLine("       SetButtonText(document.getElementById('MDF_NumberOptionButton'), '1');")
         .AppendLine("       document.getElementById('MDF_AddingScaleLabel').innerHTML = '1';")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function MDF_SpeciesButtonClick(SpeciesButton) {")
         ' An empty count is a caption of one character with code 160, the no-break space that
         ' &nbsp; produces. In add mode the first tap sets the count to the current step. In
         ' subtract mode an empty row stays empty.
         .AppendLine("   if (GetButtonText(SpeciesButton).length < 2 && GetButtonText(SpeciesButton).charCodeAt(0) == 160) {")
         .AppendLine("       if (localStorage.MammalAdd == 'True') {")
         .AppendLine("            SetButtonText(SpeciesButton, GetButtonText(document.getElementById('MDF_NumberOptionButton')));")
         .AppendLine("       }")
         .AppendLine("   } else {")
         .AppendLine("       if (localStorage.MammalAdd == 'True') {")
         ' Both captions go through parseInt and are added. For example, a count of 12 with step
         ' 10 becomes 22.
         .AppendLine("           SetButtonText(SpeciesButton, parseInt(GetButtonText(SpeciesButton)) + parseInt(GetButtonText(document.getElementById('MDF_NumberOptionButton'))));")
         ' A subtraction that would reach or pass zero empties the row instead of showing 0 or a
         ' negative number. With step 10, both 8 and 10 become blank.
         .AppendLine("       } else if(parseInt(GetButtonText(SpeciesButton)) <= parseInt(GetButtonText(document.getElementById('MDF_NumberOptionButton')))) {")
         .AppendLine("           SetButtonText(SpeciesButton, String.fromCharCode(160));")
         .AppendLine("       } else {")
         ' For example, 25 minus a step of 10 leaves 15.
         .AppendLine("           SetButtonText(SpeciesButton, parseInt(GetButtonText(SpeciesButton)) - parseInt(GetButtonText(document.getElementById('MDF_NumberOptionButton'))));")
         .AppendLine("       }")
         .AppendLine("   }")
         .AppendLine("}")

         ' Places the chosen species in row CurrentRow + 1. One of four branches runs, depending
         ' on whether the choice is Other and whether that row's label already exists (rows 5 to 7
         ' from the markup) or has to be created (row 8 on). Afterwards the function records the
         ' row in CurrentRow and moves the combobox down. Past row 6 it also moves the step panel
         ' and the Back and Done buttons.
         .AppendLine("function MDF_OtherChange(Species) {")
         .AppendLine("   var row = parseInt(localStorage.CurrentRow);")
         .AppendLine("   row++;")
         ' A named species going into an existing row gets the label's text and value set. Its
         ' option is removed so the same species cannot be picked twice.
         .AppendLine("   if (Species != 'Other' && Species != '' && document.getElementById('MDF_Species' + row + 'Label') != null) {")
         .AppendLine("       document.getElementById('MDF_Species' + row + 'Label').innerHTML = Species;")
         .AppendLine("       document.getElementById('MDF_Species' + row + 'Label').value = Species;")
         .AppendLine("       var OtherCB = document.getElementById('MDF_OtherSpeciesCombobox');")
         ' Options are scanned from last to first to find the selected one. The selection is moved
         ' to blank option 0 before removing, so the select is not left pointing at a removed
         ' entry. The break stops after one removal.
         .AppendLine("       for(var i = OtherCB.length - 1; i >= 0; i--) {")
         .AppendLine("           if (OtherCB.options[i].selected) {")
         .AppendLine("               OtherCB.options[0].selected = true;")
         .AppendLine("               OtherCB.remove(i);")
         .AppendLine("               break;")
         .AppendLine("           }")
         .AppendLine("       }")
         .AppendLine("       ShowButton(document.getElementById('MDF_Species' + row + 'Button'));")
         ' A named species for a row with no label yet gets a new label placed under the previous
         ' row, at that row's top plus its height. For row 8 under row 7 this is 246 + 35 = 281px.
         .AppendLine("   } else if(Species != 'Other') {")
         .AppendLine("       var NewLabel = document.createElement('Div');")
         .AppendLine("       NewLabel.style.position = 'absolute';")
         .AppendLine("       NewLabel.style.left = '2px';")
         .AppendLine("       NewLabel.style.width = '175px';")
         .AppendLine("       NewLabel.style.height = '35px';")
         .AppendLine("       NewLabel.style.color = 'white';")
         .AppendLine("       NewLabel.id = 'MDF_Species' + row + 'Label';")
         .AppendLine("       NewLabel.innerHTML = Species;")
         .AppendLine("       NewLabel.value = Species;")
         .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
         .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
         .AppendLine("       NewLabel.style.top = (top + height) + 'px';")
         .AppendLine("       document.getElementById('MammalDeadForm').appendChild(NewLabel);")
         ' The new count button copies the 52 by 22 size and the x of 188 from the GetCSS rows,
         ' and it starts with the no-break-space caption, meaning no count.
         .AppendLine("       var NewTB = GetNewButton('MDF_Species' + row + 'Button', 22 + 'px', 52 + 'px', 188 + 'px', (top + height) + 'px', 12, true, false, 'white', 'black', String.fromCharCode(160), 'data-mini=""true"" data-theme=""c""');")
         .AppendLine("       document.getElementById('MammalDeadForm').appendChild(NewTB);")
         ' A created button has no inline onClick, so jQuery binds the click. The element is
         ' passed as event data so that MDF_SpeciesButtonClick gets the same argument the inline
         ' buttons pass. .button() then applies jQuery Mobile button styling to it.
         .AppendLine("       $('#MDF_Species' + row + 'Button').bind('click', {Btn : document.getElementById('MDF_Species' + row + 'Button')}, function(event) {MDF_SpeciesButtonClick(event.data.Btn)});")
         .AppendLine("       $('#MDF_Species' + row + 'Button').button();")
         .AppendLine("       var OtherCB = document.getElementById('MDF_OtherSpeciesCombobox');")
         .AppendLine("       for(var i = OtherCB.length - 1; i >= 0; i--) {")
         .AppendLine("           if (OtherCB.options[i].selected) {")
         .AppendLine("               OtherCB.options[0].selected = true;")
         .AppendLine("               OtherCB.remove(i);")
         .AppendLine("               break;")
         .AppendLine("           }")
         .AppendLine("       }")
         ' Other in an existing row lays a text input over the label, 10px above the label's top,
         ' with the label's left, width and height. The input's id, MDF_OtherTextbox plus the row
         ' number, is what MDF_SaveForm checks first for a typed name.
         .AppendLine("   } else if(Species != '' && document.getElementById('MDF_Species' + row + 'Label') != null) {")
         .AppendLine("       var NewTB = document.createElement('input');")
         .AppendLine("       NewTB.type = 'text';")
         .AppendLine("       NewTB.style.position = ""absolute"";")
         .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MDF_Species' + row + 'Label'), 'top').replace('px', ''));")
         .AppendLine("       top = top - 10;")
         .AppendLine("       NewTB.style.top = top + 'px';")
         .AppendLine("       NewTB.style.left = GetStyle(document.getElementById('MDF_Species' + row + 'Label'), 'left');")
         .AppendLine("       NewTB.style.width = GetStyle(document.getElementById('MDF_Species' + row + 'Label'), 'width');")
         .AppendLine("       NewTB.style.height = GetStyle(document.getElementById('MDF_Species' + row + 'Label'), 'height');")
         .AppendLine("       NewTB.style.backgroundColor = ""white"";")
         .AppendLine("       NewTB.id = 'MDF_OtherTextbox' + row;")
         .AppendLine("       NewTB.style.color = 'black';")
         .AppendLine("       document.getElementById('MammalDeadForm').appendChild(NewTB);")
         .AppendLine("       $('#' + NewTB.id).textinput();")
         ' The label's value becomes 'Other' followed by the row number, for example Other5.
         ' MDF_SaveForm uses it only when the textbox is empty. The Other option is not removed,
         ' so it can be chosen again for later rows.
         .AppendLine("       document.getElementById('MDF_Species' + row + 'Label').value = 'Other' + row;")
         .AppendLine("       document.getElementById('MDF_OtherSpeciesCombobox').options[0].selected = true;")
         .AppendLine("       ShowButton(document.getElementById('MDF_Species' + row + 'Button'));")
         ' Other beyond the existing rows creates an input that takes the label's own id.
         ' MDF_SaveForm then reads the typed name through the .value of MDF_Species plus row plus
         ' Label. The input is sized from row 1's label and placed 5px below the previous row,
         ' while its button sits at that row's top plus height.
         .AppendLine("   } else if(Species != '') {")
         .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
         .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
         .AppendLine("       var NewTB = document.createElement('input');")
         .AppendLine("       NewTB.style.position = 'absolute';")
         .AppendLine("       NewTB.style.top = (top + height + 5) + 'px';")
         .AppendLine("       NewTB.style.left = GetStyle(document.getElementById('MDF_Species1Label'), 'left');")
         .AppendLine("       NewTB.style.width = GetStyle(document.getElementById('MDF_Species1Label'), 'width');")
         .AppendLine("       NewTB.style.height = GetStyle(document.getElementById('MDF_Species1Label'), 'height');")
         .AppendLine("       NewTB.style.backgroundColor = 'white';")
         .AppendLine("       NewTB.id = 'MDF_Species' + row + 'Label';")
         .AppendLine("       NewTB.style.color = 'black';")
         .AppendLine("       document.getElementById('MammalDeadForm').appendChild(NewTB);")
         .AppendLine("       $('#' + NewTB.id).textinput();")
         .AppendLine("       document.getElementById('MDF_OtherSpeciesCombobox').options[0].selected = true;")
         .AppendLine("       var Btn = GetNewButton('MDF_Species' + row + 'Button', 22 + 'px', 52 + 'px', 188 + 'px', (top + height) + 'px', 12, true, false, 'white', 'black', String.fromCharCode(160), 'data-mini=""true"" data-theme=""c""');")
         .AppendLine("       document.getElementById('MammalDeadForm').appendChild(Btn);")
         .AppendLine("       $('#MDF_Species' + row + 'Button').bind('click', {Btn : document.getElementById('MDF_Species' + row + 'Button')}, function(event) {MDF_SpeciesButtonClick(event.data.Btn)});")
         .AppendLine("       $('#MDF_Species' + row + 'Button').button();")
         .AppendLine("   }")
         ' CurrentRow stores the row just filled, and row then moves on to the row after it.
         .AppendLine("   localStorage.CurrentRow = row;")
         .AppendLine("   row++;")
         ' On the first pick, row 5 is stored and the next row is 6, which is not above 6, so the
         ' combobox moves to the top of row 6 at 211px. On the second pick, row 6 is stored and
         ' the next row is 7, so the combobox goes to 211 + 35 + 5 = 251px. The panel goes 30px
         ' under the combobox, and Back and Done go 5px under the panel.
         .AppendLine("   if(row > 6) {")
         .AppendLine("       var top = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'top').replace('px', ''));")
         .AppendLine("       var height = parseInt(GetStyle(document.getElementById('MDF_Species' + (row - 1) + 'Label'), 'height').replace('px', ''));")
         .AppendLine("       SetCBPosition(document.getElementById('MDF_OtherSpeciesCombobox'), (top + height + 5) + 'px');")
         ' The combobox's top is read from the wrapper's inline style and its height through
         ' GetStyle. The inner check repeats the outer condition, so it holds whenever this point
         ' is reached.
         .AppendLine("       top = parseInt(document.getElementById('MDF_OtherSpeciesCombobox_DIV').style.top.replace('px', ''));")
         .AppendLine("       height = parseInt(GetStyle(document.getElementById('MDF_OtherSpeciesCombobox_DIV'), 'height').replace('px', ''));")
         .AppendLine("       if(row > 6) {")
         .AppendLine("           document.getElementById('MDF_AddingPanel').style.top = (top + height + 30) + 'px';")
         .AppendLine("           top = (top + height + 30);")
         .AppendLine("           height = parseInt(GetStyle(document.getElementById('MDF_AddingPanel'), 'height').replace('px', ''));")
         .AppendLine("           document.getElementById('MDF_BackButton_div').style.top = (top + height + 5) + 'px';")
         .AppendLine("           document.getElementById('MDF_DoneButton_div').style.top = (top + height + 5) + 'px';")
         .AppendLine("       }")
         .AppendLine("   } else {")
         .AppendLine("       SetCBPosition(document.getElementById('MDF_OtherSpeciesCombobox'), GetStyle(document.getElementById('MDF_Species' + row + 'Label'), 'top'));")
         .AppendLine("   }")
         .AppendLine("}")

         ' Returns the form to the state it has after Load. All counts are emptied, rows 5 to 7
         ' are hidden and unlabelled, the combobox options are refilled and CurrentRow goes back
         ' to 4. Elements created by MDF_OtherChange are removed, and the combobox, panel and
         ' Back/Done buttons return to their GetCSS positions. The add/subtract mode and the step
         ' are not touched here.
         .AppendLine("function MDF_ClearButtonClick(){")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species1Button'), String.fromCharCode(160));")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species2Button'), String.fromCharCode(160));")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species3Button'), String.fromCharCode(160));")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species4Button'), String.fromCharCode(160));")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species5Button'), String.fromCharCode(160));")
         .AppendLine("   HideButton(document.getElementById('MDF_Species5Button'));")
         .AppendLine("   document.getElementById('MDF_Species5Label').innerHTML = '';")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species6Button'), String.fromCharCode(160));")
         .AppendLine("   HideButton(document.getElementById('MDF_Species6Button'));")
         .AppendLine("   document.getElementById('MDF_Species6Label').innerHTML = '';")
         .AppendLine("   SetButtonText(document.getElementById('MDF_Species7Button'), String.fromCharCode(160));")
         .AppendLine("   HideButton(document.getElementById('MDF_Species7Button'));")
         .AppendLine("   document.getElementById('MDF_Species7Label').innerHTML = '';")
         ' 176px is the combobox top given in GetCSS.
         .AppendLine("   document.getElementById('MDF_OtherSpeciesCombobox_DIV').style.top = '176px';")
         .AppendLine("   var OtherSpecies = [""Harbour porpoise"", ""Dall's porpoise"", ""Pacific white-sided dolphin"", ""Killer whale"", ""Gray whale"", ""Humpback whale"", ""Minke whale"", ""Fin or Blue whale"", ""Sperm whale"", ""Sea otter"", ""Leatherback turtle"", ""Hard shelled sea turtle"", ""Other""];")
         ' Options 1 to 13 are written by index over whatever remains, so any options
         ' MDF_OtherChange removed come back. Option 0 is kept.
         .AppendLine("   for(var i = 0; i < OtherSpecies.length; i++) {")
         .AppendLine("       document.getElementById('MDF_OtherSpeciesCombobox').options[i + 1] = new Option(OtherSpecies[i], OtherSpecies[i]);")
         .AppendLine("   }")
         .AppendLine("   localStorage.CurrentRow = " & 4 & ";")
         ' childNodes is walked from the end so that removing a node does not shift nodes not yet
         ' visited. Text nodes have no id and fail the != null test.
         .AppendLine("   for(var i = document.getElementById('MammalDeadForm').childNodes.length - 1; i >= 0; i--) {")
         ' Every MDF_OtherTextbox input is removed, whatever its row.
         .AppendLine("       if(document.getElementById('MammalDeadForm').childNodes[i].id != null && document.getElementById('MammalDeadForm').childNodes[i].id.search(/MDF_OtherTextbox/i) == 0) {")
         .AppendLine("           document.getElementById('MammalDeadForm').removeChild(document.getElementById('MammalDeadForm').childNodes[i]);")
         ' Only labels numbered above 7 are removed, since rows 1 to 7 belong to the markup. This
         ' same test also removes the inputs that took a label id in MDF_OtherChange.
         .AppendLine("       } else if(document.getElementById('MammalDeadForm').childNodes[i].id != null && document.getElementById('MammalDeadForm').childNodes[i].id.search(/MDF_Species\d+Label/) == 0 && parseInt(document.getElementById('MammalDeadForm').childNodes[i].id.replace('MDF_Species', '').replace('Label', '')) > 7) {")
         .AppendLine("           document.getElementById('MammalDeadForm').removeChild(document.getElementById('MammalDeadForm').childNodes[i]);")
         ' replace('Label', '') leaves a button id's Button suffix in place, but parseInt stops at
         ' the first non-digit, so '8Button' parses as 8.
         .AppendLine("       } else if(document.getElementById('MammalDeadForm').childNodes[i].id != null && document.getElementById('MammalDeadForm').childNodes[i].id.search(/MDF_Species\d+Button/) == 0 && parseInt(document.getElementById('MammalDeadForm').childNodes[i].id.replace('MDF_Species', '').replace('Label', '')) > 7) {")
         .AppendLine("           document.getElementById('MammalDeadForm').removeChild(document.getElementById('MammalDeadForm').childNodes[i]);")
         .AppendLine("       }")
         .AppendLine("   }")
         ' 260px and 325px are the panel and button tops in GetCSS.
         .AppendLine("   document.getElementById('MDF_AddingPanel').style.top = '260px';")
         .AppendLine("   document.getElementById('MDF_BackButton_div').style.top = '325px';")
         .AppendLine("   document.getElementById('MDF_DoneButton_div').style.top = '325px';")
         .AppendLine("}")

         ' Builds one record for each row from 1 to CurrentRow that has a count. Time, position
         ' and trip come from localStorage keys. If no row has a count, nothing is saved and the
         ' page goes straight to FishNow.html. Otherwise the list goes to InsertRecords with
         ' success and failure callbacks.
         .AppendLine("function MDF_SaveForm(){")
         .AppendLine("   if(MDF_IsValid()) {")
         .AppendLine("       var MammalList = new Array();")
         .AppendLine("       var Mammal = null;")
         .AppendLine("       var Index = 0 ;")
         .AppendLine("       var SpeciesName = '';")
         .AppendLine("       var Time = new Date(localStorage.TimeCaught);")
         .AppendLine("       var Latitude = localStorage.LatitudeCaught;")
         .AppendLine("       var Longitude = localStorage.LongitudeCaught;")
         ' CurrentRow limits the loop. Rows past it may exist in the page but were never given a
         ' species.
         .AppendLine("       var Rows = parseInt(localStorage.CurrentRow);")
         .AppendLine("       var SubType = '';")
         .AppendLine("       for(var i = 0; i < Rows; i++) {")
         ' The test looks at the first character, so any row whose caption starts with the
         ' no-break space is skipped.
         .AppendLine("           if (GetButtonText(document.getElementById('MDF_Species' + (i + 1) + 'Button')).charCodeAt(0) != 160) {")
         ' A typed name wins when its textbox exists and is not empty. Otherwise the label's value
         ' property is used, which holds a preset name, a picked name, OtherN, or typed text when
         ' the label id belongs to an input.
         .AppendLine("               if(document.getElementById('MDF_OtherTextbox' + (i + 1)) != null && document.getElementById('MDF_OtherTextbox' + (i + 1)).value != '') {")
         .AppendLine("                   SpeciesName = document.getElementById('MDF_OtherTextbox' + (i + 1)).value;")
         .AppendLine("               } else {")
         .AppendLine("                   SpeciesName = document.getElementById('MDF_Species' + (i + 1) + 'Label').value;")
         .AppendLine("               }")
         .AppendLine("               SubType = '';")
         ' NumSeen is the caption run through parseInt, so "22" gives 22. SubType is empty on
         ' every record.
         .AppendLine("               Mammal = MDF_GetMammal(localStorage.TripID, Latitude, Longitude, Time, SpeciesName, SubType, parseInt(GetButtonText(document.getElementById('MDF_Species' + (i + 1) + 'Button'))));")
         .AppendLine("               MammalList[Index] = Mammal;")
         .AppendLine("               Index++;")
         .AppendLine("           }")
         .AppendLine("       }")
         ' InsertRecords receives the whole list in one call, with MDF_GoodSave for success and
         ' MDF_BadSave for failure.
         .AppendLine("       if (MammalList.length > 0) {")
         .AppendLine("           var mammalBroker = new MammalBroker();")
         .AppendLine("           mammalBroker.InsertRecords(MammalList, MDF_GoodSave, MDF_BadSave);")
         .AppendLine("       } else {")
         .AppendLine("           loadPage('FishNow.html');")
         .AppendLine("       }")
         .AppendLine("   } else {")
         .AppendLine("       return;")
         .AppendLine("   }")
         .AppendLine("}")

         ' Returns true in every case, so MDF_SaveForm always goes on to build records.
         .AppendLine("function MDF_IsValid() {")
         .AppendLine("   var Valid = true;")
         .AppendLine("   return Valid;")
         .AppendLine("}")

         ' Builds a plain object. TripID is parsed from its stored string, and Alive is false on
         ' every record this form makes.
         .AppendLine("function MDF_GetMammal(TripID, Latitude, Longitude, Time, SpeciesName, SubType, NumSeen) {")
         .AppendLine("   var Mammal = new Object();")
         .AppendLine("   Mammal.TripID = parseInt(TripID);")
         .AppendLine("   Mammal.Latitude = Latitude;")
         .AppendLine("   Mammal.Longitude = Longitude;")
         .AppendLine("   Mammal.Time = Time;")
         .AppendLine("   Mammal.SpeciesName = SpeciesName;")
         .AppendLine("   Mammal.SubType = SubType;")
         .AppendLine("   Mammal.Alive = false;")
         .AppendLine("   Mammal.NumSeen = NumSeen;")
         .AppendLine("   return Mammal;")
         .AppendLine("}")

         ' Done only starts the save. Leaving the page happens in MDF_SaveForm or its success
         ' callback.
         .AppendLine("function MDF_DoneButtonClick(){")
         .AppendLine("   MDF_SaveForm();")
         .AppendLine("}")

         ' The page changes only after the insert succeeds.
         .AppendLine("function MDF_GoodSave() {")
         .AppendLine("   loadPage('FishNow.html');")
         .AppendLine("}")

         ' On failure the user stays on the form, and the alert shows the error's message.
         .AppendLine("function MDF_BadSave(transaction, error) {")
         .AppendLine("   alert('Error inserting: ' + error.message);")
         .AppendLine("}")
      End With

      Return JS.ToString
   End Function

   ''' <summary>
   ''' Gives the same stylesheet as GetCSS.
   ''' </summary>
   Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
      Return GetCSS()
   End Function

   ''' <summary>
   ''' Gives the jQuery Mobile fragment, not the full document from GetHTML.
   ''' </summary>
   Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
      Return GetJQueryMobilePage()
   End Function

   ''' <summary>
   ''' Gives the same script as GetJS.
   ''' </summary>
   Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
      Return GetJS()
   End Function

   ''' <summary>
   ''' GetHTML uses this name to build the stylesheet file name. It also matches the prefix of
   ''' MammalDead_Load and MammalDead_CleanUp in the script.
   ''' </summary>
   Function GetName() As String Implements MobileFormInterface.GetName
      Return "MammalDead"
   End Function
End Class
