''' <summary>
''' Builds the Lengths data-entry screen as strings: markup in two forms (a full HTML document or a
''' page fragment), a fixed-pixel stylesheet, and the client script that drives it. The script steps
''' through one or more caught fish whose IDs it keeps in localStorage. For each fish it fills the
''' Length, Girth and Weight fields, lets the user type digits into whichever field is active, and
''' derives a weight for Chinook or Halibut. It then saves through FishBroker and moves to the next
''' fish or to a follow-up page. The markup ids, the CSS selectors and the script's getElementById
''' calls must stay in step.
''' </summary>
Public Class LengthsForm
Implements MobileFormInterface
    ''' <summary>
    ''' Returns a complete HTML document for the form. Each interactive element comes from
    ''' GUIBuilder.GetButtonHTML, and the handler strings passed in call functions defined in GetJS,
    ''' so renaming an id or handler here means changing GetJS and GetCSS too.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New System.Text.StringBuilder

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Lengths</TITLE><HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet href is built from GetName(), so it resolves to "Lengths.css";
            ' changing GetName changes which stylesheet file this page asks for.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""LengthsForm"">")
            .AppendLine("               <div id=""Len_SpeciesName"">&nbsp;</div>")
            .AppendLine("               <div id=""Len_LengthPanel"">")
            .AppendLine("                   <div id=""Len_LengthArrowLabel"">--></div>")
            ' Each measurement panel has a value button (here Len_Length, with an empty caption),
            ' a label button that selects the same field, and a Clear button. Clicking either the
            ' value or the label makes that field the target for the number pad.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Length", "", "onClick=""Len_ChangeUnit('Length')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_LengthButton", "Length:", "onClick=""Len_ChangeUnit('Length')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_LengthClearButton", "Clear", "onClick=""Len_ClearBtnClick('Length')""", True))
            .AppendLine("                   <div id=""Len_InchesLabel"">in inches</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_GirthPanel"">")
            .AppendLine("                   <div id=""Len_GirthArrowLabel"">--></div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Girth", "", "onClick=""Len_ChangeUnit('Girth')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_GirthButton", "Girth:", "onClick=""Len_ChangeUnit('Girth')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_GirthClearButton", "Clear", "onClick=""Len_ClearBtnClick('Girth')""", True))
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_OrLabel"">or</div>")
            .AppendLine("               <div id=""Len_WeightPanel"">")
            .AppendLine("                   <div id=""Len_WeightArrowLabel"">--></div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Weight", "", "onClick=""Len_ChangeUnit('Weight')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_WeightButton", "Weight:", "onClick=""Len_ChangeUnit('Weight')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_WeightClearButton", "Clear", "onClick=""Len_ClearBtnClick('Weight')""", True))
            .AppendLine("                   <div id=""Len_InPoundLabel"">in pounds</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_NumberPanel"">")
            ' The ten digit buttons all call Len_NumberClick with their digit as a one-character
            ' string, and the script appends it to whichever field is active.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button1", "1", "onClick=""Len_NumberClick('1')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button2", "2", "onClick=""Len_NumberClick('2')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button3", "3", "onClick=""Len_NumberClick('3')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button4", "4", "onClick=""Len_NumberClick('4')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button5", "5", "onClick=""Len_NumberClick('5')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button6", "6", "onClick=""Len_NumberClick('6')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button7", "7", "onClick=""Len_NumberClick('7')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button8", "8", "onClick=""Len_NumberClick('8')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button9", "9", "onClick=""Len_NumberClick('9')""", True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button0", "0", "onClick=""Len_NumberClick('0')""", True))
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_StatusLabel"">&nbsp;</div>")
            ' In this full-document version the Back button gets an empty handler string, unlike
            ' the jQuery Mobile page, where it calls HistBack(1).
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_BackButton", "Back", "", True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_DoneButton", "Done", "onClick=""Len_DoneClick()""", True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_DecimalButton", ".", "onClick=""Len_NumberClick('.')""", True))
            .AppendLine("           </div>")
            .AppendLine("       <DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With

        ' Returns the whole built document, with one line per AppendLine call.
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner form content, with no html, head or body wrapper, for use as a jQuery
    ''' Mobile page. The element ids and handlers match GetHTML. The GetButtonHTML calls pass extra
    ''' boolean flags, and the value buttons get "&amp;nbsp;" captions instead of empty ones.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim page As New System.Text.StringBuilder

        With page
            .AppendLine("               <div id=""Len_SpeciesName"">&nbsp;</div>")
            .AppendLine("               <div id=""Len_LengthPanel"">")
            .AppendLine("                   <div id=""Len_LengthArrowLabel"">--></div>")
            ' The value buttons start with a non-breaking space caption. The script treats
            ' character code 160 in the first position as "no value entered" throughout.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Length", "&nbsp;", "onClick=""Len_ChangeUnit('Length')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_LengthButton", "Length:", "onClick=""Len_ChangeUnit('Length')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_LengthClearButton", "Clear", "onClick=""Len_ClearBtnClick('Length')""", True, True))
            .AppendLine("                   <div id=""Len_InchesLabel"">in inches</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_GirthPanel"">")
            .AppendLine("                   <div id=""Len_GirthArrowLabel"">--></div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Girth", "&nbsp;", "onClick=""Len_ChangeUnit('Girth')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_GirthButton", "Girth:", "onClick=""Len_ChangeUnit('Girth')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_GirthClearButton", "Clear", "onClick=""Len_ClearBtnClick('Girth')""", True, True))
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_OrLabel"">or</div>")
            .AppendLine("               <div id=""Len_WeightPanel"">")
            .AppendLine("                   <div id=""Len_WeightArrowLabel"">--></div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Weight", "&nbsp;", "onClick=""Len_ChangeUnit('Weight')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_WeightButton", "Weight:", "onClick=""Len_ChangeUnit('Weight')""", True, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_WeightClearButton", "Clear", "onClick=""Len_ClearBtnClick('Weight')""", True, True))
            .AppendLine("                   <div id=""Len_InPoundLabel"">in pounds</div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_NumberPanel"">")
            ' The digit buttons pass a different trailing flag combination (True, False, True)
            ' from the other buttons on this page.
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button1", "1", "onClick=""Len_NumberClick('1')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button2", "2", "onClick=""Len_NumberClick('2')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button3", "3", "onClick=""Len_NumberClick('3')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button4", "4", "onClick=""Len_NumberClick('4')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button5", "5", "onClick=""Len_NumberClick('5')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button6", "6", "onClick=""Len_NumberClick('6')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button7", "7", "onClick=""Len_NumberClick('7')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button8", "8", "onClick=""Len_NumberClick('8')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button9", "9", "onClick=""Len_NumberClick('9')""", True, False, True))
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("Len_Button0", "0", "onClick=""Len_NumberClick('0')""", True, False, True))
            .AppendLine("               </div>")
            .AppendLine("               <div id=""Len_StatusLabel"">&nbsp;</div>")
            ' Back here calls HistBack(1); Lengths_Load decides at run time whether this button is
            ' shown.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_BackButton", "Back", "onClick=""HistBack(1)""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_DoneButton", "Done", "onClick=""Len_DoneClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Len_DecimalButton", ".", "onClick=""Len_NumberClick('.')""", True, True))
        End With

        Return page.ToString
    End Function

    ''' <summary>
    ''' Produces the stylesheet that positions every element absolutely inside a 240-pixel-wide
    ''' column. Panel tops are chained by hand, so changing one height means shifting every top
    ''' below it.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim css As New System.Text.StringBuilder

        With css
            ' The form is centred by putting its left edge at 50% and pulling it back by half its
            ' 240px width (margin-left -120px).
            .AppendLine("#LengthsForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' The species header runs from top 0 to 23px. The Length panel starts at top 23px,
            ' exactly below it.
            .AppendLine("#Len_SpeciesName {")
            .AppendLine("   background-color: yellow;")
            .AppendLine("   color: black;")
            .AppendLine("   width:240px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(13, True))
            .AppendLine("   height: 23px;")
            .AppendLine("}")

            ' Length panel spans 23px to 70px (height 47), and the Girth panel begins at 70px. The
            ' extra height leaves room for the "in inches" label at top 26px inside it.
            .AppendLine("#Len_LengthPanel {")
            .AppendLine("   background-color:" & GUIBuilder.ColorToHexStr(Color.Firebrick) & ";")
            .AppendLine("   width:240px;")
            .AppendLine("   height:47px;")
            .AppendLine("   position:absolute;")
            .AppendLine("   left:0px;")
            .AppendLine("   top:23px;")
            .AppendLine("}")

            .AppendLine("#Len_LengthArrowLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 1px;")
            .AppendLine("   color:white;")
            .AppendLine("   height: 20px;")
            .AppendLine("   width: 43px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")

            ' The label button, value button and Clear button sit side by side at x = 38, 120 and
            ' 185 on the same row. The value button (Len_Length) starts gray, and Len_ChangeUnit
            ' later recolours it white when it becomes active.
            .AppendLine(GUIBuilder.GetButtonCSS("Len_LengthButton", Color.FromArgb(201, 220, 233), Color.Black, New Point(38, 1), New Size(82, 29), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Length", Color.Gray, Color.Black, New Point(120, 1), New Size(64, 29), False, 14, True))
            ' IIf(False, 52, 60) always takes its second value, so the Clear button is 60px wide.
            ' The same pattern recurs throughout this method.
            .AppendLine(GUIBuilder.GetButtonCSS("Len_LengthClearButton", Color.FromArgb(201, 220, 233), Color.Black, New Point(185, 1), New Size(CInt(IIf(False, 52, 60)), 25), False, 12, True))

            .AppendLine("#Len_InchesLabel {")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: white;")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 26px;")
            .AppendLine("   width:240px;")
            .AppendLine("   left: 4px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("   font-size: 18px;")
            .AppendLine("}")

            ' Girth panel occupies 70px to 100px. For groundfish the script hides it, and the
            ' layout below does not move because every element is absolutely positioned.
            .AppendLine("#Len_GirthPanel {")
            .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.Firebrick) & ";")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 30px;")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top:70px;")
            .AppendLine("}")

            .AppendLine("#Len_GirthArrowLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   color: white;")
            .AppendLine("   width: 43px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   font-size: 18px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("}")

            .AppendLine(GUIBuilder.GetButtonCSS("Len_GirthButton", Color.LightBlue, Color.Black, New Point(38, 1), New Size(82, 29), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Girth", Color.Gray, Color.Black, New Point(120, 1), New Size(64, 29), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_GirthClearButton", Color.FromArgb(201, 220, 233), Color.Black, New Point(185, 1), New Size(CInt(IIf(False, 52, 60)), 25), False, 12, True))

            ' The "or" label at 99px separates the length/girth pair from the weight row, which
            ' starts at 118px.
            .AppendLine("#Len_OrLabel {")
            .AppendLine("text-align:center;")
            .AppendLine("color:white;")
            .AppendLine("position:absolute;")
            .AppendLine("top:99px;")
            .AppendLine("width:240px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("margin:auto;}")

            ' Weight panel spans 118px to 169px (height 51). The "in pounds" label sits at top
            ' 28px within it.
            .AppendLine("#Len_WeightPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 118px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 51px;")
            .AppendLine("   background-color: " & GUIBuilder.ColorToHexStr(Color.DarkGreen) & " ;")
            .AppendLine("}")

            .AppendLine("#Len_WeightArrowLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 3px;")
            .AppendLine("   color:white;")
            .AppendLine("   height: 20px;")
            .AppendLine("   width: 43px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   font-size: 18px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("}")

            .AppendLine(GUIBuilder.GetButtonCSS("Len_WeightButton", Color.FromArgb(201, 220, 233), Color.Black, New Point(38, 1), New Size(82, 29), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Weight", Color.Gray, Color.Black, New Point(120, 1), New Size(64, 29), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_WeightClearButton", Color.FromArgb(201, 220, 233), Color.Black, New Point(185, 1), New Size(CInt(IIf(False, 52, 60)), 25), False, 12, True))

            .AppendLine("#Len_InPoundLabel {")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: white;")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 28px;")
            .AppendLine("   width:153px;")
            .AppendLine("   left: 46px;")
            .AppendLine("   height: 22px;")
            .AppendLine("   font-size: 18px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("}")

            ' The number pad panel starts at 175px and is 160px tall, ending at 335px, which is
            ' where the status label is placed.
            .AppendLine("#Len_NumberPanel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:1px;")
            .AppendLine("top:175px;")
            .AppendLine("width:240px;")
            .AppendLine("height:160px;")
            .AppendLine("background-color:grey;}")

            'Buttons
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button1", Color.White, Color.Black, New Point(0, 6), New Size(CInt(IIf(False, 40, 60)), 35), False, 16, True))
            ' Row one of the pad sits at y=6 with x = 0, 60, 120, 180 and width 60 (each IIf takes
            ' its second value). Rows two and three follow at y=59 and y=112.
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button2", Color.White, Color.Black, New Point(CInt(IIf(False, 49, 60)), 6), New Size(CInt(IIf(False, 40, 60)), 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button3", Color.White, Color.Black, New Point(CInt(IIf(False, 97, 120)), 6), New Size(CInt(IIf(False, 40, 60)), 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button4", Color.White, Color.Black, New Point(CInt(IIf(False, 145, 180)), 6), New Size(CInt(IIf(False, 40, 60)), 35), False, 16, True))
            ' Here IIf picks between two Point values. With a False condition the second is used,
            ' so button 5 opens row two at (0, 59) with a 40x35 size.
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button5", Color.White, Color.Black, IIf(False, New Point(196, 6), New Point(0, 59)), New Size(40, 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button6", Color.White, Color.Black, IIf(False, New Point(0, 59), New Point(60, 59)), New Size(40, 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button7", Color.White, Color.Black, IIf(False, New Point(49, 59), New Point(120, 59)), New Size(40, 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button8", Color.White, Color.Black, IIf(False, New Point(97, 59), New Point(180, 59)), New Size(40, 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button9", Color.White, Color.Black, IIf(False, New Point(145, 59), New Point(0, 112)), New Size(40, 35), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_Button0", Color.White, Color.Black, IIf(False, New Point(196, 59), New Point(60, 112)), New Size(40, 35), False, 16, True))

            .AppendLine("#Len_StatusLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("width:240px;")
            ' IIf(False, 274, 335) yields 335, placing the status text directly under the number
            ' pad (175 + 160).
            .AppendLine("top: " & IIf(False, 274, 335) & "px;")
            .AppendLine("text-align:center;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True))
            .AppendLine("margin:auto;}")

            'Bottom Buttons
            .AppendLine(GUIBuilder.GetButtonCSS("Len_BackButton", Color.LightBlue, Color.Black, New Point(0, IIf(False, 288, 356)), New Size(80, 32), False, 11, True))
            ' Back, Done and the decimal-point button share the bottom row at y=356 (IIf yields
            ' 356), at x = 0, 100 and 191.
            .AppendLine(GUIBuilder.GetButtonCSS("Len_DoneButton", Color.LightBlue, Color.Black, New Point(100, IIf(False, 288, 356)), New Size(80, 32), False, 14, True))
            .AppendLine(GUIBuilder.GetButtonCSS("Len_DecimalButton", Color.LightBlue, Color.Black, New Point(191, IIf(False, 288, 356)), New Size(50, 32), False, 16, True))
        End With

        Return css.ToString
    End Function

    ''' <summary>
    ''' Emits the client script. Lengths_Load picks which fish to show, and Len_LoadFish fills the
    ''' fields. Len_NumberClick, Len_ChangeUnit and Len_ClearBtnClick edit them. Len_DoneClick,
    ''' Len_SaveForm and Len_GoodSave save and advance. State between calls and pages lives in
    ''' localStorage keys prefixed Len_ plus LFWeight.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim js As New System.Text.StringBuilder

        With js
            ' Resets the arrows, Clear buttons, status text and the three value captions to the
            ' non-breaking-space placeholder, then chooses a data source.
            .AppendLine("function Lengths_Load(){")
            .AppendLine("   document.getElementById('Len_LengthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("   HideButton(document.getElementById('Len_LengthClearButton'));")
            .AppendLine("   document.getElementById('Len_GirthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("   HideButton(document.getElementById('Len_GirthClearButton'));")
            .AppendLine("   document.getElementById('Len_StatusLabel').innerHTML = '';")
            .AppendLine("   HideButton(document.getElementById('Len_LengthClearButton'));")
            .AppendLine("   HideButton(document.getElementById('Len_GirthClearButton'));")
            .AppendLine("   SetButtonText(document.getElementById('Len_Length'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('Len_Girth'), String.fromCharCode(160));")
            .AppendLine("   SetButtonText(document.getElementById('Len_Weight'), String.fromCharCode(160));")
            ' Branch order matters. Edit mode always wins. With no pending ID list, the list is
            ' built from all fish at TimeCaught, or only required ones when RequirementCheck is
            ' 'true'. Otherwise the first pending ID is loaded.
            .AppendLine("   var fishBroker = new FishBroker();")
            ' localStorage holds strings, so flags are compared against the text 'true', not a
            ' boolean.
            .AppendLine("   if(localStorage.EditMode == 'true') {")
            .AppendLine("       fishBroker.GetRecord(localStorage.FishID, Len_LoadFish);")
            ' The Back button is shown only when a new ID list is about to be built. It is hidden
            ' while later fish from an existing list are being loaded.
            .AppendLine("   } else if(!localStorage.Len_FishIDs && localStorage.RequirementCheck != 'true') {")
            .AppendLine("       ShowButton(document.getElementById('Len_BackButton'));")
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), Lengths_Load2);")
            .AppendLine("   } else if(!localStorage.Len_FishIDs) {")
            .AppendLine("       ShowButton(document.getElementById('Len_BackButton'));")
            .AppendLine("       fishBroker.GetRecordsByTimeRequired(new Date(localStorage.TimeCaught), Lengths_Load2);")
            ' A list with no comma holds a single ID, which is passed as it stands.
            .AppendLine("   } else if(localStorage.Len_FishIDs.indexOf(',') == -1) {")
            .AppendLine("       HideButton(document.getElementById('Len_BackButton'));")
            .AppendLine("       fishBroker.GetRecord(localStorage.Len_FishIDs, Len_LoadFish);")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('Len_BackButton'));")
            ' Takes the text before the first comma. For "12, 15, 18" it loads 12; Len_GoodSave
            ' removes each saved ID so the next call sees "15, 18".
            .AppendLine("       fishBroker.GetRecord(localStorage.Len_FishIDs.substr(0, localStorage.Len_FishIDs.indexOf(',')), Len_LoadFish);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Removes the per-session keys, including the pending IDs, the Chinook/Coho flags and
            ' any held weight, so the next visit rebuilds its list.
            .AppendLine("function Lengths_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Len_FoundChinook');")
            .AppendLine("   localStorage.removeItem('Len_FoundCoho');")
            .AppendLine("   localStorage.removeItem('LFWeight');")
            .AppendLine("}")

            ' Receives the fish list from the time-based query. It builds Len_FishIDs as a ",
            ' "-separated string and records whether any Chinook or Coho was caught, which
            ' Len_GoodSave uses to pick the next page.
            .AppendLine("function Lengths_Load2(FishList) {")
            ' Stored as the strings 'false' and later 'true'; readers compare with 'true'.
            .AppendLine("   localStorage.Len_FoundChinook = false;")
            .AppendLine("   localStorage.Len_FoundCoho = false;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            ' The first ID is stored on its own and later ones are appended with ", ", giving for
            ' example "4, 5, 6" for three fish.
            .AppendLine("       if(localStorage.Len_FishIDs){")
            .AppendLine("           localStorage.Len_FishIDs = localStorage.Len_FishIDs + ', ' + FishList[i].FishID;")
            .AppendLine("       } else {")
            .AppendLine("           localStorage.Len_FishIDs = FishList[i].FishID;")
            .AppendLine("       }")
            .AppendLine("       if(FishList[i].SpeciesName == 'Chinook') {")
            .AppendLine("           localStorage.Len_FoundChinook = true;")
            .AppendLine("       } else if(FishList[i].SpeciesName == 'Coho') {")
            .AppendLine("           localStorage.Len_FoundCoho = true;")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Shows the first fish with index 0, so its header reads "1.". FishList[0] is read
            ' without a length check.
            .AppendLine("   Len_LoadFish(FishList[0], 0);")
            .AppendLine("}")

            ' Fills the form for one fish and records its ID, type and species in localStorage for
            ' the save and weight functions. The num argument is the zero-based position shown in
            ' the header.
            .AppendLine("function Len_LoadFish(Fish, num){")
            ' When no position is given outside edit mode, it is read back from the current
            ' header. After "1.Kept Chinook", parseInt gives 1 and the new header shows "2.", so
            ' each reload advances the count by one.
            .AppendLine("   if((num == null || num == undefined) && localStorage.EditMode != 'true'){")
            .AppendLine("       num = parseInt(document.getElementById('Len_SpeciesName').innerHTML);")
            .AppendLine("   } else if(localStorage.EditMode == 'true') {")
            ' In edit mode the header number equals the FishID itself, since one is added back
            ' below.
            .AppendLine("       num = (Fish.FishID - 1);")
            .AppendLine("   }")
            .AppendLine("   var KeptRelStr = 'Kept';")
            .AppendLine("   if(Fish.Released == true){")
            .AppendLine("       KeptRelStr = 'Released';")
            .AppendLine("   }")
            .AppendLine("   localStorage.Len_FishID = Fish.FishID;")
            .AppendLine("   localStorage.Len_FishType = Fish.FishType;")
            .AppendLine("   localStorage.Len_SpeciesName = Fish.SpeciesName;")
            ' Header format is position, a dot, Kept or Released, a space, then the species, for
            ' example "2.Released Coho".
            .AppendLine("   document.getElementById('Len_SpeciesName').innerHTML = '' + (num + 1) + '.' + KeptRelStr + ' ' + Fish.SpeciesName;")
            ' Only non-null stored values replace the placeholders set in Lengths_Load, so a
            ' missing measurement stays shown as empty.
            .AppendLine("   if(Fish.Length != null) {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Length'), Fish.Length);")
            .AppendLine("   }")
            .AppendLine("   if(Fish.Girth != null) {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Girth'), Fish.Girth);")
            .AppendLine("   }")
            ' A stored weight that differs from the one the formula would give is treated as
            ' manually entered and kept in LFWeight, which stops later recalculation from
            ' overwriting it.
            .AppendLine("   if(Fish.Weight != null) {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Weight'), Fish.Weight);")
            .AppendLine("       if(Fish.Length != null && Fish.Girth != null && Fish.SpeciesName =='Chinook' ){")
            ' Chinook weight is round(girth² × length × 1.53 / 1000). For girth 20 and length 30
            ' that is 400 × 30 × 1.53 / 1000 = 18.36, which rounds to 18.
            .AppendLine("           CalculatedWeight = Math.round(Math.pow(parseFloat(Fish.Girth), 2) * parseFloat(Fish.Length) * 1.53 / 1000);")
            .AppendLine("           if(CalculatedWeight != Fish.Weight){")
            .AppendLine("               localStorage.LFWeight = Fish.Weight;")
            .AppendLine("           }")
            .AppendLine("       } else if(Fish.Length != null && Fish.SpeciesName == 'Halibut') {")
            ' Halibut weight converts inches to centimetres (×2.54) and applies (9.166/10000) ×
            ' cm^3.24 / 100, rounded. For length 40 that is 101.6cm, giving about 29.
            .AppendLine("           var CalculatedWeight = Math.round((9.166 / 10000) * Math.pow(parseFloat(Fish.Length) * 2.54, 3.24) / 100);")
            .AppendLine("           if(CalculatedWeight != Fish.Weight){")
            .AppendLine("               localStorage.LFWeight = Fish.Weight;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Fish types are compared upper-cased. Groundfish have no girth, so that panel is
            ' hidden, and validation and weight logic treat a hidden girth panel as satisfied.
            .AppendLine("   if(Fish.FishType.toUpperCase() == 'GROUNDFISH') {")
            .AppendLine("       document.getElementById('Len_GirthPanel').style.visibility = 'hidden';")
            .AppendLine("   } else{")
            .AppendLine("       document.getElementById('Len_GirthPanel').style.visibility = 'visible';")
            .AppendLine("   }")
            ' Chooses the starting field: Length for Chinook, Halibut, or a fish with a length but
            ' no weight; Girth when only girth exists; Weight otherwise.
            .AppendLine("   if(Fish.SpeciesName == 'Chinook' || Fish.SpeciesName == 'Halibut' || (Fish.Length != null && Fish.Weight == null)) {")
            .AppendLine("       Len_ChangeUnit('Length');")
            .AppendLine("   } else if(Fish.Girth != null && Fish.Weight == null) {")
            .AppendLine("       Len_ChangeUnit('Girth');")
            .AppendLine("   } else {")
            .AppendLine("       Len_ChangeUnit('Weight');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Appends one pad key to the active field. The active field is the one whose arrow
            ' label is visible, and Weight is the fallback when neither Length's nor Girth's is.
            .AppendLine("function Len_NumberClick(num) {")
            .AppendLine("   var SelText;")
            ' This compares the inline style value, so it depends on Len_ChangeUnit having set
            ' visibility explicitly. Len_LoadFish always calls it.
            .AppendLine("   if(document.getElementById('Len_LengthArrowLabel').style.visibility == 'visible'){")
            .AppendLine("       SelText = document.getElementById('Len_Length');")
            .AppendLine("   } else if(document.getElementById('Len_GirthArrowLabel').style.visibility == 'visible'){")
            .AppendLine("       SelText = document.getElementById('Len_Girth');")
            .AppendLine("   } else {")
            .AppendLine("       SelText = document.getElementById('Len_Weight');")
            .AppendLine("   }")
            ' A second decimal point is ignored. "12." plus "." stays "12.", while "12" plus "."
            ' becomes "12.".
            .AppendLine("   if(num == '.' && GetButtonText(SelText).indexOf('.') != -1){")
            .AppendLine("       return;")
            .AppendLine("   } else {")
            ' The placeholder is stripped before appending, so the first key on an empty field
            ' gives just that digit rather than a leading space.
            .AppendLine("       SetButtonText(SelText, GetButtonText(SelText).replace(String.fromCharCode(160), '') + num);")
            .AppendLine("   }")
            ' Typing into Weight stores the text in LFWeight, marking the weight as manual so it
            ' is not recalculated over.
            .AppendLine("   if(SelText.id == 'Len_Weight') {")
            .AppendLine("       localStorage.LFWeight = GetButtonText(SelText);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Moves the arrow, white highlight and visible Clear button to the chosen field and
            ' greys the other two. Any value other than 'Length' or 'Girth' selects Weight.
            .AppendLine("function Len_ChangeUnit(unit) {")
            .AppendLine("   if(unit == 'Length'){")
            .AppendLine("       document.getElementById('Len_LengthArrowLabel').style.visibility = 'visible';")
            .AppendLine("       document.getElementById('Len_GirthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('Len_WeightArrowLabel').style.visibility = 'hidden';")
            ' Colours are converted to hex strings on the server and baked into the script as
            ' literals.
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Length'), '" & GUIBuilder.ColorToHexStr(Color.White) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Girth'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Weight'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       ShowButton(document.getElementById('Len_LengthClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_GirthClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_WeightClearButton'));")
            .AppendLine("   }else if(unit == 'Girth') {")
            .AppendLine("       document.getElementById('Len_GirthArrowLabel').style.visibility = 'visible';")
            .AppendLine("       document.getElementById('Len_LengthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('Len_WeightArrowLabel').style.visibility = 'hidden';")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Girth'), '" & GUIBuilder.ColorToHexStr(Color.White) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Length'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Weight'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       ShowButton(document.getElementById('Len_GirthClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_LengthClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_WeightClearButton'));")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('Len_WeightArrowLabel').style.visibility = 'visible';")
            .AppendLine("       document.getElementById('Len_LengthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("       document.getElementById('Len_GirthArrowLabel').style.visibility = 'hidden';")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Weight'), '" & GUIBuilder.ColorToHexStr(Color.White) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Length'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       SetButtonBackColor(document.getElementById('Len_Girth'), '" & GUIBuilder.ColorToHexStr(Color.Gray) & "');")
            .AppendLine("       ShowButton(document.getElementById('Len_WeightClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_GirthClearButton'));")
            .AppendLine("       HideButton(document.getElementById('Len_LengthClearButton'));")
            .AppendLine("   }")
            ' After switching fields, it recalculates the weight when length text is present,
            ' girth is present or its panel hidden, and LFWeight is unset or empty.
            .AppendLine("   if(GetButtonText(document.getElementById('Len_Length')) != '' && (document.getElementById('Len_GirthPanel').style.visibility == 'hidden' || GetButtonText(document.getElementById('Len_Girth')) != '') && (localStorage.LFWeight == undefined || localStorage.LFWeight == '')) {")
            .AppendLine("       Len_CalculateWeight(localStorage.Len_FishType, localStorage.Len_SpeciesName);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Resets one field to the placeholder. Clearing Weight also empties LFWeight, which
            ' lets the calculated weight be filled in again.
            .AppendLine("function Len_ClearBtnClick(unit) {")
            .AppendLine("   if(unit == 'Length') {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Length'), String.fromCharCode(160));")
            .AppendLine("   } else if(unit == 'Girth') {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Girth'), String.fromCharCode(160));")
            .AppendLine("   } else if(unit == 'Weight') {")
            .AppendLine("       SetButtonText(document.getElementById('Len_Weight'), String.fromCharCode(160));")
            .AppendLine("       localStorage.LFWeight = '';")
            .AppendLine("   }")
            .AppendLine("}")

            ' Done fills in a computed weight when length (and girth unless hidden) are present
            ' and the weight is empty or not held as manual, then saves.
            .AppendLine("function Len_DoneClick() {")
            .AppendLine("   if(GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) != 160 && (document.getElementById('Len_GirthPanel').style.visibility == 'hidden' || GetButtonText(document.getElementById('Len_Girth')).charCodeAt(0) != 160) && (GetButtonText(document.getElementById('Len_Weight')).charCodeAt(0) == 160 || localStorage.LFWeight == '' || localStorage.LFWeight == undefined)) {")
            .AppendLine("       Len_CalculateWeight(localStorage.Len_FishType, localStorage.Len_SpeciesName);")
            .AppendLine("   }")
            ' Saving passes Len_GoodSave and Len_BadSave as the success and failure callbacks.
            .AppendLine("   Len_SaveForm(Len_GoodSave, Len_BadSave);")
            .AppendLine("}")

            ' Checks only salmon. A girth without length and weight reports "Missing Length", and
            ' a length without girth and weight reports "Missing Girth". Any other combination,
            ' and any non-salmon fish, is valid.
            .AppendLine("function Len_IsValid() {")
            .AppendLine("   var valid = true;")
            .AppendLine("   if(localStorage.Len_FishType.toUpperCase() == 'SALMON') {")
            ' All three checks test for the placeholder character 160, so a field counts as filled
            ' as soon as it holds any typed character.
            .AppendLine("       if(GetButtonText(document.getElementById('Len_Girth')).charCodeAt(0) != 160 && GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) == 160 && GetButtonText(document.getElementById('Len_Weight')).charCodeAt(0) == 160) {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Missing Length';")
            .AppendLine("           valid = false;")
            .AppendLine("       } else if(GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) != 160 && GetButtonText(document.getElementById('Len_Girth')).charCodeAt(0) == 160 && GetButtonText(document.getElementById('Len_Weight')).charCodeAt(0) == 160) {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Missing Girth';")
            .AppendLine("           valid = false;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   return valid;")
            .AppendLine("}")

            ' When valid, it shows "Updating..." and reads each field as a float, or null when it
            ' still holds the placeholder. It then updates the current fish by the numeric
            ' Len_FishID.
            .AppendLine("function Len_SaveForm(GoodSave, BadSave) {")
            .AppendLine("   if(Len_IsValid() == true) {")
            .AppendLine("       document.getElementById('Len_StatusLabel').innerHTML = 'Updating...';")
            .AppendLine("       var fishBroker = new FishBroker();")
            ' Null rather than 0 is sent for untouched fields, so an empty measurement is saved as
            ' absent.
            .AppendLine("       var length = null;")
            .AppendLine("       if(GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) != 160) {")
            .AppendLine("           length = parseFloat(GetButtonText(document.getElementById('Len_Length')));")
            .AppendLine("       }")
            .AppendLine("       var girth = null;")
            .AppendLine("       if(GetButtonText(document.getElementById('Len_Girth')).charCodeAt(0) != 160) {")
            .AppendLine("           girth = parseFloat(GetButtonText(document.getElementById('Len_Girth')));")
            .AppendLine("       }")
            .AppendLine("       var weight = null;")
            .AppendLine("       if(GetButtonText(document.getElementById('Len_Weight')).charCodeAt(0) != 160) {")
            .AppendLine("           weight = parseFloat(GetButtonText(document.getElementById('Len_Weight')));")
            .AppendLine("       }")
            ' Len_FishID comes from Len_LoadFish; Len_SaveForm reads it with parseInt because
            ' localStorage returns a string.
            .AppendLine("       fishBroker.UpdateWeight(parseInt(localStorage.Len_FishID), length, girth, weight, null, null, 0, GoodSave, BadSave);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Writes a computed weight into the Weight field and status label. Halibut is computed
            ' from length alone; Chinook needs both girth and length. Other species of those types
            ' only get a status message, and other fish types are left untouched.
            .AppendLine("function Len_CalculateWeight(FishType, SpeciesName) {")
            .AppendLine("   var CalculatedWeight;")
            ' Groundfish need only a length. When length is empty, neither branch runs and the
            ' status label is unchanged.
            .AppendLine("   if (FishType.toUpperCase() == 'GROUNDFISH' && GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) != 160) {")
            .AppendLine("       if(SpeciesName == 'Halibut') {")
            .AppendLine("           CalculatedWeight = Math.round((9.166 / 10000) * Math.pow(parseFloat(GetButtonText(document.getElementById('Len_Length'))) * 2.54, 3.24) / 100);")
            ' If the held manual weight equals the computed one (loose == between string and
            ' number, so "29" matches 29), it is cleared because it is no longer a real override.
            .AppendLine("           if (localStorage.LFWeight != null && localStorage.LFWeight == CalculatedWeight){")
            .AppendLine("               localStorage.LFWeight = '';")
            .AppendLine("           }")
            .AppendLine("           SetButtonText(document.getElementById('Len_Weight'), CalculatedWeight);")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight: ' + CalculatedWeight;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight only computed for Halibut.';")
            .AppendLine("       }")
            ' Salmon require both girth and length, or nothing happens.
            .AppendLine("   } else if (FishType.toUpperCase() == 'SALMON' && GetButtonText(document.getElementById('Len_Girth')).charCodeAt(0) != 160 && GetButtonText(document.getElementById('Len_Length')).charCodeAt(0) != 160) {")
            .AppendLine("       if(SpeciesName == 'Chinook') {")
            .AppendLine("           CalculatedWeight = Math.round(Math.pow(parseFloat(GetButtonText(document.getElementById('Len_Girth'))), 2) * parseFloat(GetButtonText(document.getElementById('Len_Length'))) * 1.53 / 1000);")
            ' Same rule as the Halibut branch: a matching held weight is cleared so the field is
            ' treated as calculated from now on.
            .AppendLine("           if (localStorage.LFWeight != null && localStorage.LFWeight == CalculatedWeight){")
            .AppendLine("               localStorage.LFWeight = '';")
            .AppendLine("           }")
            .AppendLine("           SetButtonText(document.getElementById('Len_Weight'), CalculatedWeight);")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight: ' + CalculatedWeight;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight only computed for Chinook.';")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Computes and shows a weight with the same Halibut and Chinook formulas. It tests
            ' fields against '' and leaves LFWeight untouched.
            .AppendLine("function WeightManuallyEntered(FishType, SpeciesName) {")
            .AppendLine("   var CalculatedWeight;")
            .AppendLine("   if (FishType.toUpperCase() == 'GROUNDFISH' && GetButtonText(document.getElementById('Len_Length')) != '') {")
            .AppendLine("       if(SpeciesName == 'Halibut') {")
            .AppendLine("           CalculatedWeight = Math.round((9.166 / 10000) * Math.pow(parseFloat(GetButtonText(document.getElementById('Len_Length'))) * 2.54, 3.24) / 100);")
            .AppendLine("           SetButtonText(document.getElementById('Len_Weight'), CalculatedWeight);")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight: ' + CalculatedWeight;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight only computed for Halibut.';")
            .AppendLine("       }")
            .AppendLine("   } else if (FishType.toUpperCase() == 'SALMON' && GetButtonText(document.getElementById('Len_Girth')) != '' && GetButtonText(document.getElementById('Len_Length')) != '') {")
            .AppendLine("       if(SpeciesName == 'Chinook') {")
            .AppendLine("           CalculatedWeight = Math.round(Math.pow(parseFloat(GetButtonText(document.getElementById('Len_Girth'))), 2) * parseFloat(GetButtonText(document.getElementById('Len_Length'))) * 1.53 / 1000);")
            .AppendLine("           SetButtonText(document.getElementById('Len_Weight'), CalculatedWeight);")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight: ' + CalculatedWeight;")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Weight only computed for Chinook.';")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Runs after a successful update. Outside edit mode it drops the saved ID from the
            ' pending list and loads the next fish while any remain. When the list is empty it
            ' routes to a marked-fish page or to the requirements check.
            .AppendLine("function Len_GoodSave() {")
            .AppendLine("   if(localStorage.EditMode != 'true') {")
            ' The ID just saved is removed from the comma list; Lengths_Load then picks the new
            ' first entry.
            .AppendLine("       localStorage.Len_FishIDs = RemoveFromCommaList(localStorage.Len_FishIDs, localStorage.Len_FishID);")
            ' An empty remaining list means every fish has been measured.
            .AppendLine("       if(localStorage.Len_FishIDs.length > 0){")
            .AppendLine("           document.getElementById('Len_StatusLabel').innerHTML = 'Next Fish...';")
            .AppendLine("           Lengths_Load();")
            .AppendLine("       } else {")
            ' In requirement-check mode the Chinook/Coho flags are rebuilt from all fish caught at
            ' TimeCaught by Len_MarkCheck, not from the required-only list.
            .AppendLine("           if(localStorage.RequirementCheck == 'true') {")
            .AppendLine("               var fishBroker = new FishBroker();")
            .AppendLine("               fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), Len_MarkCheck);")
            ' Chinook takes precedence over Coho when both were caught.
            .AppendLine("           } else if(localStorage.Len_FoundChinook == 'true') {")
            .AppendLine("               loadPage('MarkedChinook.html');")
            .AppendLine("           } else if(localStorage.Len_FoundCoho == 'true') {")
            .AppendLine("               loadPage('MarkedCoho.html');")
            .AppendLine("           } else {")
            .AppendLine("               var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("               handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("           }")
            .AppendLine("       }")
            ' In edit mode the next page is chosen from the SpeciesName key directly, with no
            ' pending list to update.
            .AppendLine("   } else {")
            .AppendLine("       if(localStorage.SpeciesName == 'Chinook') {")
            .AppendLine("           loadPage('MarkedChinook.html');")
            .AppendLine("       } else if(localStorage.SpeciesName == 'Coho') {")
            .AppendLine("           loadPage('MarkedCoho.html');")
            .AppendLine("       } else {")
            .AppendLine("           var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("           handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Failure callback: shows the error's message in an alert and leaves the form as it
            ' was.
            .AppendLine("function Len_BadSave(transaction, error) {")
            .AppendLine("   alert('Bad Save: ' + error.message);")
            .AppendLine("}")

            ' Sets the Chinook and Coho flags as the strings 'true' for any matching fish in the
            ' list. It then loads the Chinook page, the Coho page, or the settings-based
            ' requirements check, in that order of preference.
            .AppendLine("function Len_MarkCheck(FishList) {")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       if(FishList[i].SpeciesName == 'Coho') {")
            .AppendLine("           localStorage.Len_FoundCoho = 'true';")
            .AppendLine("       } else if(FishList[i].SpeciesName == 'Chinook') {")
            .AppendLine("           localStorage.Len_FoundChinook = 'true';")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Flags are only ever set here, never reset, so a 'true' left from Lengths_Load2 in
            ' the same session still counts.
            .AppendLine("   if(localStorage.Len_FoundChinook == 'true') {")
            .AppendLine("       loadPage('MarkedChinook.html');")
            .AppendLine("   } else if(localStorage.Len_FoundCoho == 'true') {")
            .AppendLine("       loadPage('MarkedCoho.html');")
            .AppendLine("   } else {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return js.ToString
    End Function

    ''' <summary>
    ''' The name "Lengths" also forms the stylesheet file name in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Lengths"
    End Function

    ''' <summary>
    ''' This form has no mammal variant, so the three mammal members return empty strings.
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
