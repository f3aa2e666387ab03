''' <summary>
''' Mobile form for shellfish catches. It returns the page markup, CSS and script as strings through
''' MobileFormInterface.
''' </summary>
Public Class CatchSf
    Implements MobileFormInterface

    ''' <summary>
    ''' Builds a standalone page that links the stylesheet named by GetName.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        ' The markup is built line by line with AppendLine, so each element sits on its own line
        ' in the returned string. The With block sends every call to the same StringBuilder.
        Dim HTML As New System.Text.StringBuilder
        With HTML
            .AppendLine("<HTML>")
            ' This is the only method here that returns a full HTML document with HEAD and BODY.
            ' GetJQueryMobilePage returns just the inner elements.
            .AppendLine("<HEAD><TITLE>Catch Shellfish</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is built from GetName, giving href "CatchSf.css". It is written
            ' inside the content DIV rather than in HEAD, so the styles travel with the form
            ' markup.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            ' GetCSS has a #CatchSfForm rule that centres a 240 by 320 pixel container with this
            ' id.
            .AppendLine("           <div id=""CatchSfForm"">")
            ' Each GetButtonHTML call gets an id, a caption and the raw attribute text that
            ' carries its onClick. The fifth argument is False here, and GetJQueryMobilePage
            ' passes True in the same place.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_ClearAllButton", "Clear All", "onClick=""CSFF_ClearAllButtonClick()""", True, False, False, ""))
            ' The column headings; the two Pieces labels beneath them head the Kept and Released
            ' button columns.
            .AppendLine("               <div id =""KeptLabel"">Kept</div>")
            .AppendLine("               <div id =""ReleasedLabel"">Released</div>")
            .AppendLine("               <div id=""KeptPiecesLabel"">Pieces</div>")
            .AppendLine("               <div id=""ReleasedPiecesLabel"">Pieces</div>")
            .AppendLine("               <div id=""DungenessLabel"">Dungeness</div>")
            ' Every count button starts with the caption 0, and its onClick passes the button's
            ' own id as a string.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DungenessKept", "0", "onClick=""CSFF_ValueButtonClick('DungenessKept')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DungenessRel", "0", "onClick=""CSFF_ValueButtonClick('DungenessRel')""", True, False, False, ""))
            ' The script's load chain starts here. This function only resets the fixed buttons and
            ' asks for the species list, and the rest happens in the callbacks.
            .AppendLine("               <div id=""RockLabel"">Rock</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("RockKept", "0", "onClick=""CSFF_ValueButtonClick('RockKept')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("RockRel", "0", "onClick=""CSFF_ValueButtonClick('RockRel')""", True, False, False, ""))
            .AppendLine("               <div id=""PrawnLabel"">Prawn</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("PrawnKept", "0", "onClick=""CSFF_ValueButtonClick('PrawnKept')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("PrawnRel", "0", "onClick=""CSFF_ValueButtonClick('PrawnRel')""", True, False, False, ""))
            .AppendLine("               <div id=""ShrimpLabel"">Shrimp</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("ShrimpKept", "0", "onClick=""CSFF_ValueButtonClick('ShrimpKept')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("ShrimpRel", "0", "onClick=""CSFF_ValueButtonClick('ShrimpRel')""", True, False, False, ""))
            .AppendLine("               <div id=""NumTrapsLabel"">#Traps</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NumTraps", "0", "onClick=""CSFF_ValueButtonClick('NumTraps')""", True, False, False, ""))
            .AppendLine("               <div id=""SoakHoursLabel"">Soak Hours</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SoakHours", "0", "onClick=""CSFF_ValueButtonClick('SoakHours')""", True, False, False, ""))
            ' The adding panel groups the two amount buttons with the label that shows the current
            ' mode as text.
            .AppendLine("               <div id=""AddingPanel"">")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("PlusMinusOneButton", "+/-1", "onClick=""CSFF_AmountButtonClick('PlusMinusOneButton')""", True, False, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("PlusMinusTenButton", "+/-10", "onClick=""CSFF_AmountButtonClick('PlusMinusTenButton')""", True, False, False, ""))
            .AppendLine("                   <div id=""AddOrSubtractLabel"">Adding 1</div>")
            .AppendLine("               </div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""CSFF_DoneButtonClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' The stylesheet and script address only the CSFF_-prefixed ids produced here.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        ' Returns only the form's inner elements, with no HTML, HEAD or BODY wrapper and no
        ' stylesheet link. Every id carries the CSFF_ prefix, and both GetCSS and the script find
        ' elements by these exact ids.
        Dim HTML As New System.Text.StringBuilder
        With HTML
            ' Clear All calls CSFF_ClearAllButtonClick. GetCSS places it at the top left, 81 by 22
            ' pixels at (3, 3).
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_ClearAllButton", "Clear All", "onClick=""CSFF_ClearAllButtonClick()""", True, True, False, ""))
            ' These two headings sit above the Kept and Released button columns, which GetCSS
            ' places at x 109 and x 180.
            .AppendLine("               <div id =""CSFF_KeptLabel"">Kept</div>")
            .AppendLine("               <div id =""CSFF_ReleasedLabel"">Released</div>")
            .AppendLine("               <div id=""CSFF_KeptPiecesLabel"">Pieces</div>")
            .AppendLine("               <div id=""CSFF_ReleasedPiecesLabel"">Pieces</div>")
            .AppendLine("               <div id=""CSFF_DungenessLabel"">Dungeness</div>")
            ' Each count button starts at 0 and passes its own id to CSFF_ValueButtonClick, which
            ' uses that id to read the current number and write the new one. CatchSF_Load3 writes
            ' loaded counts into these Kept/Rel pairs, and CSFF_SaveForm reads them.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_DungenessKept", "0", "onClick=""CSFF_ValueButtonClick('CSFF_DungenessKept')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_DungenessRel", "0", "onClick=""CSFF_ValueButtonClick('CSFF_DungenessRel')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_RockLabel"">Rock</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_RockKept", "0", "onClick=""CSFF_ValueButtonClick('CSFF_RockKept')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_RockRel", "0", "onClick=""CSFF_ValueButtonClick('CSFF_RockRel')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_PrawnLabel"">Prawn</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_PrawnKept", "0", "onClick=""CSFF_ValueButtonClick('CSFF_PrawnKept')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_PrawnRel", "0", "onClick=""CSFF_ValueButtonClick('CSFF_PrawnRel')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_ShrimpLabel"">Shrimp</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_ShrimpKept", "0", "onClick=""CSFF_ValueButtonClick('CSFF_ShrimpKept')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_ShrimpRel", "0", "onClick=""CSFF_ValueButtonClick('CSFF_ShrimpRel')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_NumTrapsLabel"">#Traps</div>")
            ' Traps and soak hours use the same click handler as the species counts, so they
            ' follow the same add/subtract mode and a subtraction stops them at 0.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_NumTraps", "0", "onClick=""CSFF_ValueButtonClick('CSFF_NumTraps')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_SoakHoursLabel"">Soak Hours</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_SoakHours", "0", "onClick=""CSFF_ValueButtonClick('CSFF_SoakHours')""", True, True, False, ""))
            .AppendLine("               <div id=""CSFF_AddingPanel"">")
            ' CSFF_AmountButtonClick compares the id it receives with 'CSFF_PlusMinusOneButton'.
            ' Any other id, including the +/-10 button's, is handled as the ten-step button.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("CSFF_PlusMinusOneButton", "+/-1", "onClick=""CSFF_AmountButtonClick('CSFF_PlusMinusOneButton')""", True, True, False, ""))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("CSFF_PlusMinusTenButton", "+/-10", "onClick=""CSFF_AmountButtonClick('CSFF_PlusMinusTenButton')""", True, True, False, ""))
            ' The starting text is also the starting mode. CSFF_ValueButtonClick reads the mode
            ' from this text, and CatchSf_CleanUp writes the same 'Adding 1' back.
            .AppendLine("                   <div id=""CSFF_AddOrSubtractLabel"">Adding 1</div>")
            .AppendLine("               </div>")
            ' Back goes one step back in history.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
            ' Done calls CSFF_DoneButtonClick, which saves through CSFF_SaveForm(false).
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSFF_DoneButton", "Done", "onClick=""CSFF_DoneButtonClick()""", True, True, False, ""))
        End With
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Lays out the 240x320 form with absolute pixel positions. The button and label positions here
    ''' are the defaults that the script moves and later restores.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        ' Every rule uses absolute pixel values. The species rows are stacked 36 pixels apart, and
        ' the lower controls follow below them.
        Dim CSS As New System.Text.StringBuilder
        With CSS
            .AppendLine("#CatchSfForm {")
            .AppendLine("   position: absolute;")
            ' Centers the 240px form: left 50% minus half the width (120px).
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            ' Each GetButtonCSS call gets the id, back and fore colours, the top-left point and
            ' the size. Clear All sits at (3, 3) and spans 81 by 22 pixels.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_ClearAllButton", Color.LightBlue, Color.Black, New Point(3, 3), New Size(81, 22), False, 12, True, False))
            ' The Kept heading spans x 113 to 154, over the Kept buttons at 109 to 161. The
            ' Released heading spans 166 to 240, over the Rel buttons at 180 to 232.
            .AppendLine("#CSFF_KeptLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:113px;")
            .AppendLine("top:1px;")
            .AppendLine("width:41px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:center;}")
            .AppendLine("#CSFF_ReleasedLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:166px;")
            .AppendLine("top:1px;")
            .AppendLine("width:74px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:center;}")
            ' The Pieces labels sit 15 pixels below the headings, at top 16, just above the first
            ' button row at 36.
            .AppendLine("#CSFF_KeptPiecesLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:102px;")
            .AppendLine("top:16px;")
            .AppendLine("width:64px;")
            .AppendLine("height:17px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:center;}")
            .AppendLine("#CSFF_ReleasedPiecesLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:172px;")
            .AppendLine("top:16px;")
            .AppendLine("width:65px;")
            .AppendLine("height:17px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:center;}")
            ' Each species label is 105 pixels wide and ends at 107, two pixels short of the Kept
            ' buttons at 109. CatchSf_Load2 gives extra labels the same left, width and height.
            .AppendLine("#CSFF_DungenessLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:38px;")
            .AppendLine("width:105px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            ' Buttons in a row are 52 by 28 and sit two pixels above their label (36 against 38).
            ' Rows are 36 pixels apart, so the Dungeness, Rock, Prawn and Shrimp labels are at 38,
            ' 74, 110 and 146. CatchSf_Load2 continues this pattern for extra species.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_DungenessKept", Color.White, Color.Black, New Point(109, 36), New Size(52, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_DungenessRel", Color.White, Color.Black, New Point(180, 36), New Size(52, 28), False, 16, True, False))
            .AppendLine("#CSFF_RockLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:74px;")
            .AppendLine("width:105px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_RockKept", Color.White, Color.Black, New Point(109, 72), New Size(52, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_RockRel", Color.White, Color.Black, New Point(180, 72), New Size(52, 28), False, 16, True, False))
            .AppendLine("#CSFF_PrawnLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:110px;")
            .AppendLine("width:105px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_PrawnKept", Color.White, Color.Black, New Point(109, 108), New Size(52, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_PrawnRel", Color.White, Color.Black, New Point(180, 108), New Size(52, 28), False, 16, True, False))
            .AppendLine("#CSFF_ShrimpLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:2px;")
            .AppendLine("top:146px;")
            .AppendLine("width:105px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;}")
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_ShrimpKept", Color.White, Color.Black, New Point(109, 144), New Size(52, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_ShrimpRel", Color.White, Color.Black, New Point(180, 144), New Size(52, 28), False, 16, True, False))
            .AppendLine("#CSFF_NumTrapsLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:3px;")
            .AppendLine("top:184px;")
            .AppendLine("width:72px;")
            .AppendLine("height:22px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:center;}")
            ' The traps button spans x 78 to 120, just right of its 72-wide label at x 3. Its top,
            ' 182, is the value CatchSf_Load2 computes as labelY + 36 and CatchSf_CleanUp
            ' restores.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_NumTraps", Color.White, Color.Black, New Point(78, 182), New Size(42, 28), False, 16, True, False))
            .AppendLine("#CSFF_SoakHoursLabel{")
            .AppendLine("position:absolute;")
            ' The Soak Hours label spans x 132 to 191 and starts at 178, four pixels above its
            ' button, with a 42-pixel height. The script moves it to labelY + 32.
            .AppendLine("left:132px;")
            .AppendLine("top:178px;")
            .AppendLine("width:59px;")
            .AppendLine("color:white;")
            .AppendLine("height:42px;}")
            ' The soak button spans x 190 to 232, so its right edge lines up with the Released
            ' column buttons.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_SoakHours", Color.White, Color.Black, New Point(190, 182), New Size(42, 28), False, 16, True, False))
            ' The panel runs from 221 to 284, leaving room above Back and Done at 291.
            .AppendLine("#CSFF_AddingPanel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            ' Top 221 is the Shrimp row at 146 plus 75, the same offset the script uses to move
            ' the panel when extra rows are added.
            .AppendLine("top:221px;")
            .AppendLine("width:240px;")
            .AppendLine("height:63px;")
            .AppendLine("background-color:red;}")
            ' The amount buttons are 92 by 34 at y 5. The left one spans x 12 to 104, and the
            ' right one spans 140 to 232.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_PlusMinusOneButton", Color.White, Color.Black, New Point(12, 5), New Size(92, 34), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_PlusMinusTenButton", Color.White, Color.Black, New Point(140, 5), New Size(92, 34), False, 16, True, False))
            ' The mode label starts at 39, the buttons' top 5 plus their height 34, so it sits
            ' directly under them. It spans x 12 to 234.
            .AppendLine("#CSFF_AddOrSubtractLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:12px;")
            .AppendLine("top:39px;")
            .AppendLine("width:222px;")
            .AppendLine("height:20px;")
            .AppendLine("background-color:black;")
            .AppendLine("color:white;}")
            ' Back at x 1 and Done at x 156 are both 83 wide, so Done ends at 239, inside the
            ' 240-pixel form. Their top, 291, is what CatchSf_CleanUp writes back, and it equals
            ' the Shrimp row 146 plus the script's offset 145.
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 36), False, 11, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CSFF_DoneButton", Color.LightBlue, Color.Black, New Point(156, 291), New Size(83, 36), False, 14, True, False))
        End With
        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Returns the page script. CatchSf_Load starts a chain: it fetches the shellfish species list
    ''' (CatchSf_Load2), which then fetches the saved records (CatchSF_Load3).
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        ' The returned script holds every function the page uses. The functions call each other by
        ' name inside these strings, so renaming one means changing every string that mentions it.
        Dim JS As New System.Text.StringBuilder
        With JS
            .AppendLine("function CatchSf_Load() {")
            ' The attributes are reset before loading, so Clear All falls back to 0 when nothing
            ' saved is found for a species.
            .AppendLine("   document.getElementById('CSFF_DungenessKept').setAttribute('pieces','0');")
            .AppendLine("   document.getElementById('CSFF_DungenessRel').setAttribute('pieces', '0');")
            .AppendLine("   document.getElementById('CSFF_RockKept').setAttribute('pieces', '0');")
            .AppendLine("   document.getElementById('CSFF_RockRel').setAttribute('pieces', '0');")
            .AppendLine("   document.getElementById('CSFF_PrawnKept').setAttribute('pieces', '0');")
            .AppendLine("   document.getElementById('CSFF_PrawnRel').setAttribute('pieces','0');")
            .AppendLine("   document.getElementById('CSFF_ShrimpKept').setAttribute('pieces', '0');")
            .AppendLine("   document.getElementById('CSFF_ShrimpRel').setAttribute('pieces', '0');")
            ' SpeciesOtherBroker fetches the 'Shellfish' species list and passes it to
            ' CatchSf_Load2 as its only argument. Nothing after this call waits for the result.
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("   speciesOtherBroker.GetRecordsBySpeciesType('Shellfish', CatchSf_Load2);")
            .AppendLine("}")
            ' Receives the species list and builds one label and one Kept/Rel button pair per
            ' entry beneath the fixed rows. It then moves the lower controls down, wires the new
            ' buttons and starts the saved-record fetch.
            .AppendLine("function CatchSf_Load2(SpeciesOtherList) {")
            ' Start at the top of the Shrimp row (146 in GetCSS) and move down 36px for each extra
            ' species. With two extra species the rows sit at 182 and 218, and labelY ends at 218.
            .AppendLine("   var labelY = 146;")
            .AppendLine("   var newLabel;")
            .AppendLine("   var newKeptBtn;")
            .AppendLine("   var newRelBtn;")
            ' CatchSF_Load3 reads this count to know how many extra rows to search.
            ' CatchSf_CleanUp removes it.
            .AppendLine("   localStorage.NumOtherSf = SpeciesOtherList.length;")
            ' With an empty list the loop does not run, labelY stays 146, and the repositioning
            ' below writes the GetCSS defaults back.
            .AppendLine("   for(var i = 0; i < SpeciesOtherList.length; i++) {")
            ' labelY is increased before the row is built, so the first extra row lands at 182,
            ' one 36-pixel step below Shrimp. After the loop, labelY is the top of the last row.
            .AppendLine("       labelY = labelY + 36;")
            ' Each extra row gets a label built here and two buttons from GetNewButton. The
            ' label's style is set in pixels to match the fixed species labels in GetCSS.
            .AppendLine("       newLabel = document.createElement('DIV');")
            ' Long species names are clipped to the 105px label column so they do not run under
            ' the Kept button at 109px.
            .AppendLine("       newLabel.style.cssText = 'text-overflow: ellipsis; max-width: 105px;';")
            .AppendLine("       newLabel.innerHTML = SpeciesOtherList[i].SpeciesName;")
            ' Ids use the loop index from 0 upward without gaps. CatchSf_CleanUp removes elements
            ' by matching this pattern, and CSFF_SaveForm and CSFF_ClearAllButtonClick walk the
            ' rows by counting up until an id is missing.
            .AppendLine("       newLabel.id = 'CSFF_OtherSpecies' + i + 'Label';")
            .AppendLine("       newLabel.style.position = 'absolute';")
            .AppendLine("       newLabel.style.left = '2px';")
            .AppendLine("       newLabel.style.top = labelY + 'px';")
            .AppendLine("       newLabel.style.width = '105px';")
            .AppendLine("       newLabel.style.height = '22px';")
            .AppendLine("       newLabel.style.color = 'white';")
            .AppendLine("       newLabel.style.overflow = 'hidden';")
            ' The new elements are appended directly to the element with id 'CatchSf', the same
            ' string GetName returns.
            .AppendLine("       document.getElementById('CatchSf').appendChild(newLabel);")
            ' The 28 and 52 pixel size and the lefts of 109 and 180 match the fixed rows in
            ' GetCSS. Each button sits two pixels above its label, so the first extra row has its
            ' label at 182 and its buttons at 180.
            .AppendLine("       newKeptBtn = GetNewButton('CSFF_OtherSpeciesKept' + i + 'Button', '28px', '52px', '109px', (labelY - 2) + 'px', 16, true, false, 'white', 'black', '0', 'data-mini=""true"" data-theme=""c""');")
            .AppendLine("       newRelBtn = GetNewButton('CSFF_OtherSpeciesRel' + i + 'Button', '28px', '52px', '180px', (labelY - 2) + 'px', 16, true, false, 'white', 'black', '0', 'data-mini=""true"", data-theme=""c""');")
            .AppendLine("       document.getElementById('CatchSf').appendChild(newKeptBtn);")
            .AppendLine("       document.getElementById('CatchSf').appendChild(newRelBtn);")
            ' CSFF_SaveForm reads SpeciesName and SpeciesCode back from these label attributes
            ' when it builds records for extra species.
            .AppendLine("       $('#' + newLabel.id).attr('SpeciesName', SpeciesOtherList[i].SpeciesName);")
            .AppendLine("       $('#' + newLabel.id).attr('SpeciesCode', SpeciesOtherList[i].SpeciesCode);")
            ' The appended element's id contains '_div'. With that part removed, the id addresses
            ' the button that carries 'pieces' and the FishID value.
            .AppendLine("       $('#' + newKeptBtn.id.replace('_div', '')).attr('pieces', '0');")
            ' Both buttons start with 'pieces' set to '0', which is what CSFF_ClearAllButtonClick
            ' restores when CatchSF_Load3 finds no saved record for this species.
            .AppendLine("       $('#' + newRelBtn.id.replace('_div', '')).attr('pieces', '0');")
            .AppendLine("   }")
            ' These offsets reproduce the GetCSS positions when there are no extra species (labelY
            ' 146): the traps label at 184, the traps and soak buttons at 182, the soak label at
            ' 178, the panel at 221 and Back/Done at 291. With labelY 218 they become 256, 254,
            ' 250, 293 and 363. Keep these offsets and the CSS defaults in step.
            .AppendLine("   document.getElementById('CSFF_NumTrapsLabel').style.top = (labelY + 38) + 'px';")
            ' The buttons are moved through their '_div' wrapper, while the labels and the panel
            ' are moved directly by their own ids.
            .AppendLine("   document.getElementById('CSFF_NumTraps_div').style.top = (labelY + 36) + 'px';")
            .AppendLine("   document.getElementById('CSFF_SoakHoursLabel').style.top = (labelY + 32) + 'px';")
            .AppendLine("   document.getElementById('CSFF_SoakHours_div').style.top = (labelY + 36) + 'px';")
            .AppendLine("   document.getElementById('CSFF_AddingPanel').style.top = (labelY + 75) + 'px';")
            .AppendLine("   document.getElementById('CSFF_BackButton_div').style.top = (labelY + 145) + 'px';")
            .AppendLine("   document.getElementById('CSFF_DoneButton_div').style.top = (labelY + 145) + 'px';")
            ' Asks jQuery Mobile to enhance the newly appended buttons inside the page.
            .AppendLine("   $('#CatchSf').trigger('create');")
            ' This second walk runs after trigger('create'), so the click handlers are bound to
            ' the buttons as they exist once the page has been enhanced.
            .AppendLine("   var index = 0;")
            ' The loop stops at the first missing index, so extra-species ids must run
            ' contiguously from 0.
            .AppendLine("   while(document.getElementById('CSFF_OtherSpeciesKept' + index + 'Button') != null) {")
            ' The handler reads this.id rather than index. By the time any click happens, index
            ' has moved past the last button.
            .AppendLine("       $('#CSFF_OtherSpeciesKept' + index + 'Button').click(function() {CSFF_ValueButtonClick(this.id);});")
            .AppendLine("       $('#CSFF_OtherSpeciesRel' + index + 'Button').click(function() {CSFF_ValueButtonClick(this.id);});")
            .AppendLine("       index++;")
            .AppendLine("   }")
            ' The saved records are fetched only after the extra-species rows exist, because
            ' CatchSF_Load3 fills those rows.
            .AppendLine("   var fishBroker = new FishBroker();")
            ' A localStorage key that was never set reads back as undefined, so this branch is
            ' taken only when SfFishID has been stored. Otherwise the records are looked up by the
            ' stored catch time.
            .AppendLine("   if(localStorage.SfFishID != null) {")
            .AppendLine("       fishBroker.GetRecordsByShellFishID(localStorage.SfFishID, CatchSF_Load3);")
            .AppendLine("   }")
            .AppendLine("   else {")
            ' TimeCaught is kept as a string, so it is turned into a Date before the time lookup.
            ' Both branches hand their result to CatchSF_Load3.
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), CatchSF_Load3);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Resets the page state: clears stored keys and counts, returns to 'Adding 1', removes
            ' the extra-species rows and moves the controls back.
            .AppendLine("function CatchSf_CleanUp() {")
            ' These three keys are cleared so the next load starts without them. CatchSf_Load2
            ' writes NumOtherSf again on each load.
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   localStorage.removeItem('NumOtherSf');")
            ' The counts go back to 0, but their 'pieces' attributes are left as they are;
            ' CatchSf_Load sets those to '0' on the next load.
            .AppendLine("   SetButtonText(document.getElementById('CSFF_DungenessKept'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_DungenessRel'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_RockKept'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_RockRel'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_PrawnKept'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_PrawnRel'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_ShrimpKept'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_ShrimpRel'), '0');")
            ' Emptying each value drops the FishID kept from the last load, so the next save of
            ' these buttons passes an empty FishID to CSFF_GetFish.
            .AppendLine("   ['CSFF_DungenessKept','CSFF_DungenessRel','CSFF_RockKept','CSFF_RockRel','CSFF_PrawnKept','CSFF_PrawnRel','CSFF_ShrimpKept','CSFF_ShrimpRel'].forEach(function(id) { document.getElementById(id).value = ''; });")

            ' Traps and soak hours have no 'pieces' attribute or stored FishID, so only their
            ' captions are reset.
            .AppendLine("   SetButtonText(document.getElementById('CSFF_NumTraps'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_SoakHours'), '0');")
            .AppendLine("   document.getElementById('CSFF_AddOrSubtractLabel').innerHTML = 'Adding 1';")
            .AppendLine("   document.getElementById('CSFF_AddOrSubtractLabel').style.textAlign = 'left';")
            ' The extra-species rows were appended straight to 'CatchSf', so only its direct
            ' children need to be searched.
            .AppendLine("   var p = document.getElementById('CatchSf');")
            .AppendLine("   for(var i = 0; i < p.childNodes.length; i ++){")
            ' Text nodes and other children without an id are skipped before the pattern test.
            .AppendLine("       if(p.childNodes[i].id != undefined){")
            ' childNodes is a live list, so removing a node shifts the next one into index i.
            ' Stepping i back by one rechecks that slot; without it, a Kept button that directly
            ' follows its removed label would be skipped. search() returning 0 means the id starts
            ' with the pattern.
            .AppendLine("           if(document.getElementById('CatchSf').childNodes[i].id.search(/CSFF_OtherSpecies\d+Label/) == 0 || document.getElementById('CatchSf').childNodes[i].id.search(/CSFF_OtherSpeciesKept\d+Button/) == 0 || document.getElementById('CatchSf').childNodes[i].id.search(/CSFF_OtherSpeciesRel\d+Button/) == 0) {")
            .AppendLine("               p.removeChild(p.childNodes[i]);")
            .AppendLine("               i = i -1;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' These restore the GetCSS positions so the next load again starts from the
            ' no-extra-species layout.
            .AppendLine("   document.getElementById('CSFF_NumTrapsLabel').style.top = 184 + 'px';")
            .AppendLine("   document.getElementById('CSFF_NumTraps_div').style.top = 182 + 'px';")
            .AppendLine("   document.getElementById('CSFF_SoakHoursLabel').style.top =  178 + 'px';")
            .AppendLine("   document.getElementById('CSFF_SoakHours_div').style.top = 182 + 'px';")
            .AppendLine("   document.getElementById('CSFF_AddingPanel').style.top = 221 + 'px';")
            ' VB joins the number 291 into the text, so the script line reads 291 + 'px', the same
            ' as the literal values above it.
            .AppendLine("   document.getElementById('CSFF_BackButton_div').style.top = " & 291 & " + 'px';")
            .AppendLine("   document.getElementById('CSFF_DoneButton_div').style.top = " & 291 & " + 'px';")
            .AppendLine("}")
            ' Fills the form from the saved records of one catch. When the list is empty nothing
            ' changes, and the counts and 'pieces' stay at the zeros set earlier.
            .AppendLine("function CatchSF_Load3(FishList){")
            .AppendLine("   if(FishList.length > 0) {")
            ' Time, traps and soak are taken from the first record only. CSFF_SaveForm writes the
            ' same time, traps and soak into every record of the group.
            .AppendLine("       localStorage.TimeCaught = FishList[0].Time;")
            ' Traps and soak hours are written only as captions; Clear All later sets them to 0
            ' rather than back to these loaded values.
            .AppendLine("       SetButtonText(document.getElementById('CSFF_NumTraps'), FishList[0].Traps);")
            .AppendLine("       SetButtonText(document.getElementById('CSFF_SoakHours'), FishList[0].Soak);")
            ' Records are applied in list order, so if two records map to the same button, the
            ' later one sets its caption, 'pieces' and FishID.
            .AppendLine("       for(var i = 0; i < FishList.length; i++) {")
            ' Fixed species are matched by exact name. Within each, a record whose Released
            ' compares equal to true goes to the Rel button, and any other value goes to Kept.
            .AppendLine("           if(FishList[i].SpeciesName == 'Dungeness') {")
            .AppendLine("               if (FishList[i].Released == true) {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_DungenessRel'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_DungenessRel').setAttribute('pieces',FishList[i].Pieces);")
            ' The button value keeps the stored FishID. CSFF_SaveForm passes it to the upsert, so
            ' editing updates the loaded record rather than adding another.
            .AppendLine("                   document.getElementById('CSFF_DungenessRel').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_DungenessKept'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_DungenessKept').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_DungenessKept').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("           }")
            ' This name must match the 'Rock crab' that CSFF_SaveForm writes, or saved rock crab
            ' counts will not load back into their buttons.
            .AppendLine("           else if (FishList[i].SpeciesName == 'Rock crab') {")
            .AppendLine("               if(FishList[i].Released == true){")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_RockRel'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_RockRel').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_RockRel').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_RockKept'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_RockKept').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_RockKept').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else if(FishList[i].SpeciesName == 'Prawn') {")
            .AppendLine("               if(FishList[i].Released == true){")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_PrawnRel'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_PrawnRel').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_PrawnRel').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_PrawnKept'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_PrawnKept').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_PrawnKept').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else if(FishList[i].SpeciesName == 'Shrimp') {")
            .AppendLine("               if(FishList[i].Released == true) {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_ShrimpRel'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_ShrimpRel').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_ShrimpRel').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   SetButtonText(document.getElementById('CSFF_ShrimpKept'), FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_ShrimpKept').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                   document.getElementById('CSFF_ShrimpKept').value = FishList[i].FishID;")
            .AppendLine("               }")
            .AppendLine("           }")
            ' Any other species is matched to an extra row by its label text. This only works
            ' after CatchSf_Load2 has built those rows and set NumOtherSf.
            .AppendLine("           else {")
            ' parseInt turns the stored count string back into a number. Every extra row is
            ' compared, so a name that matches several labels updates each of them.
            .AppendLine("               for (var j = 0;j < parseInt(localStorage.NumOtherSf); j++) {")
            ' innerHTML was set from SpeciesName, so the comparison assumes the name reads back
            ' unchanged.
            .AppendLine("                   if (document.getElementById('CSFF_OtherSpecies' + j + 'Label').innerHTML == FishList[i].SpeciesName){")
            .AppendLine("                       if(FishList[i].Released == true){")
            .AppendLine("                           SetButtonText(document.getElementById('CSFF_OtherSpeciesRel' + j + 'Button'), FishList[i].Pieces);")
            .AppendLine("                           document.getElementById('CSFF_OtherSpeciesRel' + j + 'Button').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                           document.getElementById('CSFF_OtherSpeciesRel' + j + 'Button').value = FishList[i].FishID;")
            .AppendLine("                       } else {")
            .AppendLine("                           SetButtonText(document.getElementById('CSFF_OtherSpeciesKept' + j + 'Button'), FishList[i].Pieces);")
            .AppendLine("                           document.getElementById('CSFF_OtherSpeciesKept' + j + 'Button').setAttribute('pieces', FishList[i].Pieces);")
            .AppendLine("                           document.getElementById('CSFF_OtherSpeciesKept' + j + 'Button').value = FishList[i].FishID;")
            .AppendLine("                       }")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            ' Applies the current mode to one button. For example, with 'Adding 10' a button
            ' showing 5 becomes 15, and with 'Subtracting 10' a button showing 25 becomes 15.
            .AppendLine("function CSFF_ValueButtonClick(BtnName) {")
            ' The caption is the only place the running count is kept, so it is parsed back to a
            ' number on every click.
            .AppendLine("   var val = parseInt(GetButtonText(document.getElementById(BtnName)));")
            ' The mode is read fresh from the label on every click, so CSFF_AmountButtonClick and
            ' CatchSf_CleanUp affect this function only through that text.
            .AppendLine("   var AddSub = document.getElementById('CSFF_AddOrSubtractLabel').innerHTML;")
            .AppendLine("   if(AddSub == 'Adding 1') {")
            .AppendLine("       SetButtonText(document.getElementById(BtnName), val + 1);")
            .AppendLine("   }else if(AddSub == 'Adding 10') {")
            .AppendLine("       SetButtonText(document.getElementById(BtnName), val + 10);")
            ' A subtraction that would reach zero or below falls through to the last branch and
            ' sets '0'. For example, 7 with 'Subtracting 10' becomes 0, and 1 with 'Subtracting 1'
            ' also becomes 0.
            .AppendLine("   } else if (AddSub == 'Subtracting 1' && val - 1 > 0) {")
            .AppendLine("       SetButtonText(document.getElementById(BtnName), val - 1);")
            .AppendLine("   } else if (AddSub == 'Subtracting 10' && val - 10 > 0) {")
            .AppendLine("       SetButtonText(document.getElementById(BtnName), val - 10);")
            ' This branch also catches label text other than the four expected modes, which resets
            ' the button to 0.
            .AppendLine("   } else {")
            .AppendLine("       SetButtonText(document.getElementById(BtnName), '0');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Changes the mode shown in CSFF_AddOrSubtractLabel. The mode exists only as that
            ' label's text, in the form direction, space, amount.
            .AppendLine("function CSFF_AmountButtonClick(BtnName) {")
            ' The direction is the text before the first space. For 'Subtracting 10', indexOf(' ')
            ' is 11, so CurAddSub is 'Subtracting'.
            .AppendLine("   var CurAddSub = document.getElementById('CSFF_AddOrSubtractLabel').innerHTML.substr(0, document.getElementById('CSFF_AddOrSubtractLabel').innerHTML.indexOf(' '));")
            ' Removing the direction and its trailing space leaves the amount, so 'Subtracting 10'
            ' gives CurVal '10'.
            .AppendLine("   var CurVal = document.getElementById('CSFF_AddOrSubtractLabel').innerHTML.replace(CurAddSub + ' ', '');")
            ' The label text holds the mode as "<Adding|Subtracting> <1|10>". Pressing the button
            ' for the amount already shown flips the direction. Pressing the other button switches
            ' the amount and keeps the direction. For example, 'Adding 1' then +/-10 gives 'Adding
            ' 10', pressing +/-10 again gives 'Subtracting 10', and then +/-1 gives 'Subtracting
            ' 1'.
            .AppendLine("   if(BtnName == 'CSFF_PlusMinusOneButton' && CurVal == '1' && CurAddSub == 'Adding'){")
            .AppendLine("       CurAddSub = 'Subtracting';")
            ' Here the amount is already 1 but the direction is not 'Adding', so 'Subtracting 1'
            ' becomes 'Adding 1'.
            .AppendLine("   } else if (BtnName == 'CSFF_PlusMinusOneButton' && CurVal == '1'){")
            .AppendLine("       CurAddSub = 'Adding';")
            ' The amount was 10, so pressing +/-1 changes only the amount and keeps the direction:
            ' 'Subtracting 10' becomes 'Subtracting 1'.
            .AppendLine("   } else if (BtnName == 'CSFF_PlusMinusOneButton') {")
            .AppendLine("       CurVal = '1';")
            ' From this branch on, the pressed button is treated as +/-10, whatever its id.
            .AppendLine("   } else if(CurVal == '10' && CurAddSub == 'Adding'){")
            .AppendLine("       CurAddSub = 'Subtracting';")
            .AppendLine("   } else if(CurVal == '10') {")
            .AppendLine("       CurAddSub = 'Adding';")
            ' The amount was 1, so +/-10 switches it to 10 and keeps the direction: 'Adding 1'
            ' becomes 'Adding 10'.
            .AppendLine("   } else {")
            .AppendLine("       CurVal = '10';")
            .AppendLine("   }")
            ' CSFF_ValueButtonClick compares this exact text, so any change to the wording must be
            ' made in both functions.
            .AppendLine("   document.getElementById('CSFF_AddOrSubtractLabel').innerHTML = CurAddSub + ' ' + CurVal;")
            ' Amount 1 is aligned left and amount 10 right, so the side the text sits on also
            ' shows which step is active.
            .AppendLine("   if(CurVal == '1') {")
            .AppendLine("       document.getElementById('CSFF_AddOrSubtractLabel').style.textAlign = 'left';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('CSFF_AddOrSubtractLabel').style.textAlign = 'right';")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CSFF_ClearAllButtonClick() {")
            ' Counts return to the 'pieces' attribute, which holds the value loaded from saved
            ' records (or '0'), not to zero. Traps and soak hours always go to 0.
            .AppendLine("   SetButtonText(document.getElementById('CSFF_DungenessKept'), document.getElementById('CSFF_DungenessKept').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_DungenessRel'), document.getElementById('CSFF_DungenessRel').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_RockKept'), document.getElementById('CSFF_RockKept').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_RockRel'), document.getElementById('CSFF_RockRel').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_PrawnKept'), document.getElementById('CSFF_PrawnKept').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_PrawnRel'), document.getElementById('CSFF_PrawnRel').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_ShrimpKept'), document.getElementById('CSFF_ShrimpKept').getAttribute('pieces'));")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_ShrimpRel'), document.getElementById('CSFF_ShrimpRel').getAttribute('pieces'));")

            ' Traps and soak hours have no 'pieces' attribute, so they go straight to 0.
            .AppendLine("   SetButtonText(document.getElementById('CSFF_NumTraps'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSFF_SoakHours'), '0');")
            .AppendLine("   var i = 0;")
            ' Extra rows are visited from 0 until the first missing Kept button, the same walk
            ' CatchSf_Load2 uses to wire them.
            .AppendLine("   while(document.getElementById('CSFF_OtherSpeciesKept' + i + 'Button') != null) {")
            .AppendLine("       SetButtonText(document.getElementById('CSFF_OtherSpeciesKept' + i + 'Button'), document.getElementById('CSFF_OtherSpeciesKept' + i + 'Button').getAttribute('pieces'));")
            .AppendLine("       SetButtonText(document.getElementById('CSFF_OtherSpeciesRel' + i + 'Button'), document.getElementById('CSFF_OtherSpeciesRel' + i + 'Button').getAttribute('pieces'));")
            .AppendLine("       i++;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Done always passes false, which takes the branch that builds and upserts the
            ' records.
            .AppendLine("function CSFF_DoneButtonClick() {")
            .AppendLine("   CSFF_SaveForm(false);")
            .AppendLine("}")
            .AppendLine("function CSFF_SaveForm(edit) {")
            .AppendLine("   if (edit) {")
            .AppendLine("   } else {")
            ' index counts only the records kept, so FishList stays packed from 0 even when
            ' CSFF_GetFish returns null for some buttons.
            .AppendLine("       var FishList = new Array();")
            .AppendLine("       var Fish = null;")
            .AppendLine("       var index = 0;")
            ' Soak hours and traps are parsed once and copied into every record built below.
            .AppendLine("       var soak = parseInt(GetButtonText(document.getElementById('CSFF_SoakHours')));")
            .AppendLine("       var traps = parseInt(GetButtonText(document.getElementById('CSFF_NumTraps')));")

            ' All four fixed species send the code 'XKG'. Extra species send the SpeciesCode
            ' stored on their label.
            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_DungenessKept').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Dungeness', parseInt(GetButtonText(document.getElementById('CSFF_DungenessKept'))), false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            ' CSFF_GetFish returns null for a zero count, and that button then adds no record.
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            ' The Kept and Released counts of one species are sent as separate records that differ
            ' only in FishID, Pieces and the Released flag.
            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_DungenessRel').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Dungeness', parseInt(GetButtonText(document.getElementById('CSFF_DungenessRel'))), true, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            ' 'Rock crab' is the name CatchSF_Load3 matches when it loads these records back into
            ' the Rock buttons.
            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_RockKept').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Rock crab', parseInt(GetButtonText(document.getElementById('CSFF_RockKept'))), false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_RockRel').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Rock crab', parseInt(GetButtonText(document.getElementById('CSFF_RockRel'))), true, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_PrawnKept').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Prawn', parseInt(GetButtonText(document.getElementById('CSFF_PrawnKept'))), false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_PrawnRel').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Prawn', parseInt(GetButtonText(document.getElementById('CSFF_PrawnRel'))), true, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_ShrimpKept').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Shrimp', parseInt(GetButtonText(document.getElementById('CSFF_ShrimpKept'))), false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       Fish = CSFF_GetFish(document.getElementById('CSFF_ShrimpRel').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, 'XKG', 'Shrimp', parseInt(GetButtonText(document.getElementById('CSFF_ShrimpRel'))), true, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("       if(Fish != null) {")
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")

            .AppendLine("       var i = 0;")
            ' The loop is keyed on the label id, so extra rows must be numbered without gaps from
            ' 0.
            .AppendLine("       while(document.getElementById('CSFF_OtherSpecies' + i + 'Label') != null) {")
            ' Extra species take their code and name from the label attributes set in
            ' CatchSf_Load2, and their FishID from the button value set in CatchSF_Load3.
            .AppendLine("           Fish = CSFF_GetFish(document.getElementById('CSFF_OtherSpeciesKept' + i + 'Button').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, $('#CSFF_OtherSpecies' + i + 'Label').attr('SpeciesCode'), $('#CSFF_OtherSpecies' + i + 'Label').attr('SpeciesName'), parseInt(GetButtonText(document.getElementById('CSFF_OtherSpeciesKept' + i + 'Button'))), false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("           if(Fish != null) {")
            .AppendLine("               FishList[index] = Fish;")
            .AppendLine("               index++;")
            .AppendLine("           }")
            .AppendLine("           Fish = CSFF_GetFish(document.getElementById('CSFF_OtherSpeciesRel' + i + 'Button').value, localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, $('#CSFF_OtherSpecies' + i + 'Label').attr('SpeciesCode'), $('#CSFF_OtherSpecies' + i + 'Label').attr('SpeciesName'), parseInt(GetButtonText(document.getElementById('CSFF_OtherSpeciesRel' + i + 'Button'))), true, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            .AppendLine("           if(Fish != null) {")
            .AppendLine("               FishList[index] = Fish;")
            .AppendLine("               index++;")
            .AppendLine("           }")
            .AppendLine("           i++;")
            .AppendLine("       }")
            ' When every count is zero but traps or soak hours were entered, one record with an
            ' empty code and name and a null Pieces is saved, so that effort is still stored.
            .AppendLine("       if (FishList.length == 0 && (soak > 0 || traps > 0) ) {")
            .AppendLine("           Fish = CSFF_GetFish(null,localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '', '', null, false, soak, traps, localStorage.TimeCaught, localStorage.LocationName);")
            ' Because Pieces is null, CSFF_GetFish returns a record here, and index is 0 because
            ' the list was empty.
            .AppendLine("           FishList[index] = Fish;")
            .AppendLine("           index++;")
            .AppendLine("       }")
            ' The list is sent even when it is empty, which happens when nothing was counted and
            ' traps and soak hours are both 0. The upsert reports back through CSFF_GoodSave or
            ' CSFF_BadSave.
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       fishBroker.UpsertSFRecords(FishList, CSFF_GoodSave, CSFF_BadSave);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Builds one record object in the shape passed to UpsertSFRecords, or returns null for
            ' a zero count. Every caller skips a null result.
            .AppendLine("function CSFF_GetFish(FishID, TripID, Latitude, Longitude, HartCode, SpeciesName, Pieces, Released, SoakHours, Traps, Time, LocationName) {")
            ' Only a count of 0 or '0' is dropped. A null Pieces, as sent for the traps-only
            ' record, passes this check and still builds a record.
            .AppendLine("   if(Pieces != '0' && Pieces != 0) {")
            .AppendLine("   var Fish = new Object();")
            ' FishID is the value the button holds. CatchSF_Load3 sets it for loaded records, and
            ' for the traps-only record it is null.
            .AppendLine("   Fish.FishID = FishID;")
            .AppendLine("   Fish.TripID = TripID;")
            .AppendLine("   Fish.Latitude = Latitude;")
            .AppendLine("   Fish.Longitude = Longitude;")
            ' TimeCaught is stored as a string, so it is turned back into a Date for the record.
            .AppendLine("   Fish.Time = new Date(Time);")
            ' The code passed in is 'XKG' for the fixed species, the stored SpeciesCode for extra
            ' ones and an empty string for the traps-only record.
            .AppendLine("   Fish.HartCode = HartCode;")
            .AppendLine("   Fish.SpeciesName = SpeciesName;")
            .AppendLine("   Fish.Released = Released;")
            .AppendLine("   Fish.Marked = null;")
            .AppendLine("   Fish.Weight = null;")
            .AppendLine("   Fish.Length = null;")
            .AppendLine("   Fish.Girth = null;")
            .AppendLine("   Fish.Preditor = null;")
            .AppendLine("   Fish.Pieces = Pieces;")
            .AppendLine("   Fish.Pounds = null;")
            .AppendLine("   Fish.DNASample = null;")
            .AppendLine("   Fish.ConditionOfFish = null;")
            .AppendLine("   Fish.Traps = Traps;")
            ' Fields that do not apply to a shellfish count are sent as null, and every record is
            ' tagged 'SHELLFISH'.
            .AppendLine("   Fish.FishType = 'SHELLFISH';")
            .AppendLine("   Fish.Soak = SoakHours;")
            .AppendLine("   Fish.LocationName = LocationName;")
            .AppendLine("   return Fish;")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       return null;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Runs after a successful upsert and uses the EditMode flag to decide where to go
            ' next.
            .AppendLine("function CSFF_GoodSave() {")
            ' localStorage holds strings, so the flag is compared with 'true'. It is removed
            ' before going back so that the next save does not inherit it.
            .AppendLine("   if (localStorage.EditMode == 'true') {")
            .AppendLine("       localStorage.removeItem('EditMode');")
            .AppendLine("       HistBack();")
            .AppendLine("   }")
            .AppendLine("   else {")
            ' Outside edit mode the app moves on to the FishNow page.
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Shows the error's message text when the upsert fails.
            .AppendLine("function CSFF_BadSave(transaction, error) {")
            ' Only error.message is shown; the transaction argument is not read.
            .AppendLine("   alert('Error saving fish: ' + error.message);")
            .AppendLine("}")
        End With
        Return JS.ToString
    End Function

    ''' <summary>
    ''' Used in the stylesheet link. The script also looks up the container 'CatchSf' by this same
    ''' string, so both must change together.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "CatchSf"
    End Function

    ''' <summary>
    ''' This form has no mammal section, so all three mammal parts are empty.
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
