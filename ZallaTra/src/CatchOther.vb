''' <summary>
''' Provides one mobile form for tallying kept and released fish of up to five Salmon-type species
''' at the stored catch time. The markup, style sheet and script come back as strings through
''' MobileFormInterface. GetJQueryMobilePage emits the CO_-prefixed elements that GetCSS positions
''' and GetJS drives. In the browser, CatchOther_Load fills the species slots, and CO_LoadForm then
''' replays stored fish into the counters and records those counts as Original* keys in
''' localStorage; taps can only raise the counters. A save inserts one fish record per count above
''' its original, and CO_GoodFishInsert then moves on according to localStorage.ButtonClick.
''' </summary>
Public Class CatchOther
    Implements MobileFormInterface

    ''' <summary>
    ''' Builds a complete standalone HTML document, head and body included, around a CatchOtherForm
    ''' container. It passes False as the fifth GetButtonHTML argument where GetJQueryMobilePage
    ''' passes True.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim StringBuilder As New System.Text.StringBuilder

        With StringBuilder
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Catch Other Groundfish</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' GetName supplies the base of the style sheet link, so the href resolves to
            ' CatchOther.css; renaming the form changes the file this page asks for.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" + GetName() + ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""CatchOtherForm"">")
            .AppendLine("               <div id=""ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""RelLabel"">Released</div>")
            ' The handler string goes in as the third argument, so each button's onClick names the
            ' CO_ function in GetJS that runs on a tap.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("ClearButton", "Clear", "onClick=""CO_ClearBtnClick('CO_ClearButton')""", True, False, False, ""))
            ' Each of the five rows is a Kept counter, a species name label and a Released
            ' counter. The counter text starts at 0 and is the count itself, which the script
            ' reads back with parseInt.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Kept1Button", "0", "onClick=""CO_KeptRelClick('CO_Kept1Button')""", True, False, False, ""))
            .AppendLine("               <div id=""Name1Label"">[Name1]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Rel1Button", "0", "onClick=""CO_KeptRelClick('CO_Rel1Button')""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Kept2Button", "0", "onClick=""CO_KeptRelClick('CO_Kept2Button')""", True, False, False, ""))
            .AppendLine("               <div id=""Name2Label"">[Name2]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Rel2Button", "0", "onClick=""CO_KeptRelClick('CO_Rel2Button')""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Kept3Button", "0", "onClick=""CO_KeptRelClick('CO_Kept3Button')""", True, False, False, ""))
            .AppendLine("               <div id=""Name3Label"">[Name3]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Rel3Button", "0", "onClick=""CO_KeptRelClick('CO_Rel3Button')""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Kept4Button", "0", "onClick=""CO_KeptRelClick('CO_Kept4Button')""", True, False, False, ""))
            .AppendLine("               <div id=""Name4Label"">[Name4]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Rel4Button", "0", "onClick=""CO_KeptRelClick('CO_Rel4Button')""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Kept5Button", "0", "onClick=""CO_KeptRelClick('CO_Kept5Button')""", True, False, False, ""))
            .AppendLine("               <div id=""Name5Label"">[Name5]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("Rel5Button", "0", "onClick=""CO_KeptRelClick('CO_Rel5Button')""", True, False, False, ""))
            ' Add and Delete get an empty handler string, so taps on them call no script.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("AddButton", "Add", "", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("DelButton", "Delete", "", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("GrndfishButton", "Grndfish", "onClick=""CO_GroundFishBtnClick()""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("OtherButton", "Salmon", "onClick=""CO_OtherBtnClick()""", True, False, False, ""))
            .AppendLine("               <div id=""StatusLabel"">&nbsp;</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("MeasureButton", "Measure", "onClick=""CO_MeasureBtnClick()""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("PredatorButton", "Predator", "onClick=""CO_PredatorBtnClick()""", True, False, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""CO_DoneBtnClick()""", True, False, False, ""))
            .AppendLine("               <div id=""LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""MarkedLabel"">&nbsp;</div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return StringBuilder.ToString
    End Function

    ''' <summary>
    ''' Emits only the form's inner elements, without html, head or body, as a fragment. Every id
    ''' carries the CO_ prefix that GetCSS and GetJS address, and this version adds the Rockfish and
    ''' Otherfish buttons.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim StringBuilder As New System.Text.StringBuilder

        With StringBuilder
            ' This label doubles as state. The script writes '*' on any counter tap and compares
            ' its innerHTML to '*' or '' to decide whether a save is needed. CO_ClearAllLabels
            ' sets it to '' on load, before any comparison.
            .AppendLine("               <div id=""CO_ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CO_KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""CO_RelLabel"">Released</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_ClearButton", "Clear", "onClick=""CO_ClearBtnClick('CO_ClearButton')""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Kept1Button", "0", "onClick=""CO_KeptRelClick('CO_Kept1Button')""", True, True, False, ""))
            ' The [Name1] text is a placeholder; CatchOther_Load2 overwrites it and also hangs the
            ' whole species record on the element's value property.
            .AppendLine("               <div id=""CO_Name1Label"">[Name1]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Rel1Button", "0", "onClick=""CO_KeptRelClick('CO_Rel1Button')""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Kept2Button", "0", "onClick=""CO_KeptRelClick('CO_Kept2Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CO_Name2Label"">[Name2]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Rel2Button", "0", "onClick=""CO_KeptRelClick('CO_Rel2Button')""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Kept3Button", "0", "onClick=""CO_KeptRelClick('CO_Kept3Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CO_Name3Label"">[Name3]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Rel3Button", "0", "onClick=""CO_KeptRelClick('CO_Rel3Button')""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Kept4Button", "0", "onClick=""CO_KeptRelClick('CO_Kept4Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CO_Name4Label"">[Name4]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Rel4Button", "0", "onClick=""CO_KeptRelClick('CO_Rel4Button')""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Kept5Button", "0", "onClick=""CO_KeptRelClick('CO_Kept5Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CO_Name5Label"">[Name5]</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_Rel5Button", "0", "onClick=""CO_KeptRelClick('CO_Rel5Button')""", True, True, False, ""))
            ' Neither button gets a handler, and CatchOther_Load hides both.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_AddButton", "Add", "", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_DelButton", "Delete", "", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_GrndfishButton", "Grndfish", "onClick=""CO_GroundFishBtnClick()""", True, True, False, ""))
            ' Labelled Salmon but wired to CO_OtherBtnClick, which sets IntendedFishery to
            ' 'Salmon' and leads to CatchSalmon.html.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_OtherButton", "Salmon", "onClick=""CO_OtherBtnClick()""", True, True, False, ""))
            ' CO_IsRockfishButtonNeeded and CO_IsOtherfishButtonNeeded show or hide these two
            ' buttons, depending on the species counts of those types.
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_RockfishButton", "Rockfish", "onClick=""CO_RockfishBtnClick()""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_OtherfishButton", "Otherfish", "onClick=""CO_OtherfishBtnClick()""", True, True, False, ""))
            ' The status label carries progress messages such as 'Inserting 3 new fish.' written
            ' by the click handlers and the save.
            .AppendLine("               <div id=""CO_StatusLabel"">&nbsp;</div>")
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_MeasureButton", "Measure", "onClick=""CO_MeasureBtnClick()""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_PredatorButton", "Predator", "onClick=""CO_PredatorBtnClick()""", True, True, False, ""))
            .AppendLine("               " + GUIBuilder.GetButtonHTML("CO_DoneButton", "Done", "onClick=""CO_DoneBtnClick()""", True, True, False, ""))
            ' The length/weight and marked labels are only ever emptied by this script, through
            ' CO_ClearAllLabels.
            .AppendLine("               <div id=""CO_LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CO_PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CO_MarkedLabel"">&nbsp;</div>")
        End With

        Return StringBuilder.ToString
    End Function

    ''' <summary>
    ''' Returns the style sheet that places every element absolutely inside a 240 by 320 pixel box.
    ''' Label rules are written inline. Button rules come from GUIBuilder.GetButtonCSS, which gets
    ''' the id, two colours, a top-left Point and a Size among its arguments.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim StringBuilder As New System.Text.StringBuilder
        Dim Spacing As Integer

        With StringBuilder
            ' left 50% with a negative margin of half the 240 px width (120) centres the box
            ' horizontally.
            .AppendLine("#CatchOtherForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            ' The Kept header spans x 6 to 67, above the Kept buttons at 7 to 62; the Released
            ' header spans 166 to 240, above the Released buttons at 178 to 233.
            .AppendLine("#CO_KeptLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:6px;")
            .AppendLine("top:4px;")
            .AppendLine("width:61px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("text-align:center;}")
            .AppendLine("#CO_RelLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:166px;")
            .AppendLine("top:4px;")
            .AppendLine("width:74px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("text-align:center;}")
            ' Clear sits at x 89 to 149 in the header row, between the Kept and Released headers.
            .AppendLine(GUIBuilder.GetButtonCSS("CO_ClearButton", Color.White, Color.Black, New Point(89, 1), New Size(60, 24), False, 14, True, False))
            ' The changed flag's 35 px box ends at x 90 and is right-aligned, so the '*' shows
            ' just left of the Clear button.
            .AppendLine("#CO_ChangedFlagLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:55px;")
            .AppendLine("top:1px;")
            .AppendLine("width:35px;")
            .AppendLine("height:10px;")
            .AppendLine("color:white;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("text-align: right;}")

            Spacing = 0
            ' Spacing is added to every row's top. With 3, rows 1 to 5 start at y 27, 62, 97, 132
            ' and 167. Rows are 35 px apart and each button is 28 px tall, which leaves a 7 px
            ' gap.
            Spacing = 3

            .AppendLine(GUIBuilder.GetButtonCSS("CO_Kept1Button", Color.White, Color.Black, New Point(7, 24 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CO_Name1Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & (26 + Spacing) & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            ' Overflow hidden plus ellipsis cuts long species names inside the fixed 28 px box.
            .AppendLine("   overflow:hidden;")
            .AppendLine("   text-overflow:ellipsis;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(16, True, False))
            ' Slots start hidden, and CatchOther_Load2 sets style.visibility to 'visible' inline
            ' for each filled slot. The script tests that inline value, which reads '' for a slot
            ' hidden only by this rule, so only slots Load2 filled count as in use.
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Rel1Button", Color.White, Color.Black, New Point(178, 24 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Kept2Button", Color.White, Color.Black, New Point(7, 59 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CO_Name2Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & (59 + Spacing) & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   overflow:hidden;")
            .AppendLine("   text-overflow:ellipsis;")
            ' max-width 116 overrides the 120 px width, so every name label ends at x 178, where
            ' the Released button begins.
            .AppendLine("   max-width: 116px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Rel2Button", Color.White, Color.Black, New Point(178, 59 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Kept3Button", Color.White, Color.Black, New Point(7, 94 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CO_Name3Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & (94 + Spacing) & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   overflow:hidden;")
            .AppendLine("   text-overflow:ellipsis;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Rel3Button", Color.White, Color.Black, New Point(178, 94 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Kept4Button", Color.White, Color.Black, New Point(7, 129 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CO_Name4Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & (129 + Spacing) & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   overflow:hidden;")
            .AppendLine("   text-overflow:ellipsis;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Rel4Button", Color.White, Color.Black, New Point(178, 129 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Kept5Button", Color.White, Color.Black, New Point(7, 164 + Spacing), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CO_Name5Label{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & (164 + Spacing) & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   overflow:hidden;")
            .AppendLine("   text-overflow:ellipsis;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CO_Rel5Button", Color.White, Color.Black, New Point(179, 164 + Spacing), New Size(55, 28), False, 16, True, False))
            ' Add and Delete lie under the fishery buttons: Grndfish at 24,205 covers Add at
            ' 17,198, and Salmon at 142,205 covers Delete at 149,198. CatchOther_Load hides Add
            ' and Delete, so the fishery buttons are what shows.
            .AppendLine(GUIBuilder.GetButtonCSS("CO_AddButton", Color.White, Color.Black, New Point(17, 198), New Size(77, 34), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_DelButton", Color.White, Color.Black, New Point(149, 198), New Size(77, 34), False, 14, True, False))
            ' The four fishery buttons are colour-coded and form a 2 by 2 grid, with rows at y 205
            ' and 242.
            .AppendLine(GUIBuilder.GetButtonCSS("CO_GrndfishButton", Color.Wheat, Color.Black, New Point(24, 205), New Size(77, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_OtherButton", Color.Salmon, Color.Black, New Point(142, 205), New Size(77, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_RockfishButton", Color.BlueViolet, Color.Black, New Point(24, 242), New Size(77, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_OtherfishButton", Color.Aquamarine, Color.Black, New Point(142, 242), New Size(77, 34), False, 12, True, False))
            ' Bottom row: Measure at x 0 to 79, Done at 90 to 152 and Predator at 160 to 239, all
            ' from y 291.
            .AppendLine(GUIBuilder.GetButtonCSS("CO_MeasureButton", Color.White, Color.Black, New Point(0, 291), New Size(79, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_PredatorButton", Color.White, Color.Black, New Point(160, 291), New Size(79, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CO_DoneButton", Color.White, Color.Black, New Point(90, 291), New Size(62, 58), False, 15, True, False))
            ' The status line spans the full 240 px width at y 273, just above the bottom buttons.
            .AppendLine("#CO_StatusLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:273px;")
            .AppendLine("width:240px;")
            .AppendLine("height:17px;")
            .AppendLine("margin:auto;")
            .AppendLine("color:white;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:center;}")
            .AppendLine("#CO_LengthWeightLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:294px;")
            .AppendLine("width:89px;")
            .AppendLine("height:26px;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:white;}")
            ' The predator label sits at x 165, above the Predator button at x 160.
            .AppendLine("#CO_PredatorLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 275px;")
            .AppendLine("   left: 165px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   width: 85px;")
            .AppendLine("   font-size: 11px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            .AppendLine("#CO_MarkedLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:150px;")
            .AppendLine("top:307px;")
            .AppendLine("width:90px;")
            .AppendLine("height:13px;")
            .AppendLine("color:white;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(8, True, False))
            .AppendLine("text-align:right;}")
        End With

        Return StringBuilder.ToString
    End Function

    ''' <summary>
    ''' Returns the page's script as one string. Every function is global and its name starts with
    ''' CO_ or CatchOther_. State shared between calls lives in the counter texts, the slot labels'
    ''' visibility and value property, the changed flag and localStorage keys.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim StringBuilder As New System.Text.StringBuilder

        With StringBuilder
            ' Entry point. It resets the labels and hides all ten counters and the Measure,
            ' Predator, Delete and Add buttons, then starts asynchronous broker queries whose
            ' callbacks reveal what applies. The stored-fish query is chained through
            ' CatchOther_Load2 rather than issued here, because the replay needs the slots filled
            ' first.
            .AppendLine("function CatchOther_Load() {")
            .AppendLine("   CO_ClearAllLabels();")
            ' Counters stay hidden until CatchOther_Load2 reveals those of filled slots; Measure
            ' and Predator wait for a stored fish or a tap.
            .AppendLine("   HideButton(document.getElementById('CO_Kept1Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Rel1Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Kept2Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Rel2Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Kept3Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Rel3Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Kept4Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Rel4Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Kept5Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_Rel5Button'));")
            .AppendLine("   HideButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   HideButton(document.getElementById('CO_PredatorButton'));")
            .AppendLine("   HideButton(document.getElementById('CO_DelButton'));")
            .AppendLine("   HideButton(document.getElementById('CO_AddButton'));")
            ' These two count queries decide only whether the Rockfish and Otherfish buttons
            ' appear; they do not touch the counters.
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Rockfish', CO_IsRockfishButtonNeeded);")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Other', CO_IsOtherfishButtonNeeded);")
            ' Salmon species fill the five slots. Their callback then asks for the stored fish,
            ' since CO_LoadForm matches fish against slot labels.
            .AppendLine("   speciesOtherBroker.GetRecordsBySpeciesType('Salmon', CatchOther_Load2);")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' TimeCaught is stored as a string and parsed back to a Date for each query. Both this
            ' count callback and CO_LoadForm set Measure visibility, and nothing here orders them,
            ' so whichever finishes last decides it.
            .AppendLine("   fishBroker.GetRecordCountByTime(new Date(localStorage.TimeCaught), CO_SetupLenPredBtns);")
            .AppendLine("}")

            ' Resets the page for its next use. It drops the Len_FishIDs and Mark_FishIDs keys,
            ' puts all ten counters back to '0' and blanks the status and predator labels.
            ' CO_LoadForm adds to whatever the counters show, so they must read 0 before
            ' CatchOther_Load runs again. The Original* keys and slot labels are left as they are.
            .AppendLine("function CatchOther_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept1Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel1Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept2Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel2Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept3Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel3Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept4Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel4Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept5Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel5Button'), '0');")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CO_PredatorLabel').innerHTML = '';")
            .AppendLine("}")

            ' Receives the Salmon species list. The loop walks the whole list, but only the first
            ' five entries get a slot, so a sixth species has no counter and its fish are never
            ' shown or saved here.
            .AppendLine("function CatchOther_Load2(SpeciesOtherList) {")
            .AppendLine("   for(var i = 0; i < SpeciesOtherList.length; i++) {")
            .AppendLine("       if(i < 5) {")
            .AppendLine("           ShowButton(document.getElementById('CO_Kept' + (i + 1) + 'Button'));")
            .AppendLine("           document.getElementById('CO_Name' + (i + 1) + 'Label').style.visibility = 'visible';")
            ' String replace with a string pattern swaps only the first space, so a name 'A B C'
            ' shows as 'A&nbsp;B C'. CO_LoadForm undoes exactly that one replacement when it
            ' compares names.
            .AppendLine("           document.getElementById('CO_Name' + (i + 1) + 'Label').innerHTML = SpeciesOtherList[i].SpeciesName.replace(' ','&nbsp;');")
            .AppendLine("           ShowButton(document.getElementById('CO_Rel' + (i + 1) + 'Button'));")
            ' The species record itself is kept on the div's value property; CO_SaveForm2 reads
            ' SpeciesCode, SpeciesName and SpeciesType from it when building new fish.
            .AppendLine("           document.getElementById('CO_Name' + (i + 1) + 'Label').value = SpeciesOtherList[i];")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' Only fish of type Salmon at the stored catch time are fetched, matching the species
            ' that fill the slots.
            .AppendLine("   fishBroker.GetRecordsByTimeType(new Date(localStorage.TimeCaught), 'Salmon', CO_LoadForm);")
            .AppendLine("}")

            ' Replays stored fish into the counters. Each fish becomes one simulated tap on its
            ' slot's Kept or Released button and is also counted into OriginalKeptN or
            ' OriginalRelN. Example: slot 2 has two kept fish and one released; Kept2 shows 2,
            ' Rel2 shows 1, OriginalKept2 is 2 and OriginalRel2 is 1. A save then creates nothing
            ' until the user taps more.
            .AppendLine("function CO_LoadForm(FishList) {")
            ' Originals are zeroed first because the loop below only increments them. A slot with
            ' no stored fish keeps 0, which CO_SaveForm2 and CO_ClearBtnClick rely on.
            .AppendLine("   localStorage.OriginalKept1 = 0;")
            .AppendLine("   localStorage.OriginalRel1 = 0;")
            .AppendLine("   localStorage.OriginalKept2 = 0;")
            .AppendLine("   localStorage.OriginalRel2 = 0;")
            .AppendLine("   localStorage.OriginalKept3 = 0;")
            .AppendLine("   localStorage.OriginalRel3 = 0;")
            .AppendLine("   localStorage.OriginalKept4 = 0;")
            .AppendLine("   localStorage.OriginalRel4 = 0;")
            .AppendLine("   localStorage.OriginalKept5 = 0;")
            .AppendLine("   localStorage.OriginalRel5 = 0;")
            .AppendLine("   var fish;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            ' j runs 1 to 5, one pass per slot. If two visible slots showed the same name, a fish
            ' would be counted into both.
            .AppendLine("       for(var j = 1; j < 6; j++) {")
            ' This maps a stored fish back to its slot by turning the first '&nbsp;' back into
            ' a space. Load2 swapped only the first space in the same way, so the label text
            ' compares equal to SpeciesName. Only visible slots match, so fish of a species
            ' outside the first five are never counted into the originals.
            .AppendLine("           if(document.getElementById('CO_Name' + j + 'Label').innerHTML.replace('&nbsp;',' ') == fish.SpeciesName && document.getElementById('CO_Name' + j + 'Label').style.visibility == 'visible') {")
            ' Released false goes to the Kept counter and any truthy value to Released, so a
            ' missing Released value counts as kept.
            .AppendLine("               if(!fish.Released) {")
            .AppendLine("                   CO_KeptRelClick('CO_Kept' + j + 'Button');")
            ' localStorage holds strings, so the original is parsed before adding 1; without
            ' parseInt, '0' + 1 would store '01'.
            .AppendLine("                   localStorage.setItem('OriginalKept' + j, parseInt(localStorage.getItem('OriginalKept' + j)) + 1);")
            .AppendLine("               } else {")
            .AppendLine("                   CO_KeptRelClick('CO_Rel' + j + 'Button');")
            .AppendLine("                   localStorage.setItem('OriginalRel' + j, parseInt(localStorage.getItem('OriginalRel' + j)) + 1);")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' A predator held in localStorage.SavedPredator is shown again, and the Predator
            ' button is made visible.
            .AppendLine("   if (localStorage.SavedPredator != undefined) {")
            .AppendLine("       document.getElementById('CO_PredatorLabel').innerHTML = localStorage.SavedPredator;")
            .AppendLine("       ShowButton(document.getElementById('CO_PredatorButton'));")
            .AppendLine("   }")
            ' Measure is shown when any stored fish came back, matched to a slot or not, and
            ' hidden when the list is empty.
            .AppendLine("   if (FishList.length > 0){")
            .AppendLine("       ShowButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       HideButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   }")
            ' The replay went through CO_KeptRelClick, which sets the flag to '*'. Clearing it
            ' here keeps loaded data from counting as an unsaved change.
            .AppendLine("   document.getElementById('CO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")

            ' Handler for every counter. It adds 1 to the tapped button's count ('3' becomes 4),
            ' reveals Measure and Predator, and marks the form changed. Counts only go up; the way
            ' back is CO_ClearBtnClick.
            .AppendLine("function CO_KeptRelClick(sender) {")
            .AppendLine("   var button = document.getElementById(sender);")
            .AppendLine("   var count = GetButtonText(button);")
            .AppendLine("   SetButtonText(button, 1 + parseInt(count));")
            .AppendLine("   ShowButton(document.getElementById('CO_PredatorButton'));")
            .AppendLine("   ShowButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   document.getElementById('CO_ChangedFlagLabel').innerHTML = '*';")
            .AppendLine("}")

            ' Empties four message labels; the predator label is left alone here.
            .AppendLine("function CO_ClearAllLabels() {")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CO_MarkedLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CO_LengthWeightLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")

            ' Shows Measure and Predator when the count of fish at the catch time is above zero,
            ' and hides both otherwise; the query passes only the time, no type.
            .AppendLine("function CO_SetupLenPredBtns(RecordCount) {")
            .AppendLine("   if(RecordCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CO_PredatorButton'));")
            .AppendLine("       ShowButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CO_PredatorButton'));")
            .AppendLine("       HideButton(document.getElementById('CO_MeasureButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            ' Zero or a missing count hides the Rockfish button.
            .AppendLine("function CO_IsRockfishButtonNeeded(RockfishCount){")
            .AppendLine("   if (RockfishCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CO_RockfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CO_RockfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            ' Same rule for the Other type and the Otherfish button.
            .AppendLine("function CO_IsOtherfishButtonNeeded(OtherfishCount){")
            .AppendLine("   if (OtherfishCount > 0){")
            .AppendLine("       ShowButton(document.getElementById('CO_OtherfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CO_OtherfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            ' Undoes unsaved taps by putting each counter back to its original from CO_LoadForm;
            ' Kept1 tapped from 2 to 5 returns to 2. Storage is not changed, and clearing the flag
            ' makes a following fishery button skip the save.
            .AppendLine("function CO_ClearBtnClick() {")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept1Button'), localStorage.OriginalKept1);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel1Button'), localStorage.OriginalRel1);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept2Button'), localStorage.OriginalKept2);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel2Button'), localStorage.OriginalRel2);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept3Button'), localStorage.OriginalKept3);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel3Button'), localStorage.OriginalRel3);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept4Button'), localStorage.OriginalKept4);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel4Button'), localStorage.OriginalRel4);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Kept5Button'), localStorage.OriginalKept5);")
            .AppendLine("   SetButtonText(document.getElementById('CO_Rel5Button'), localStorage.OriginalRel5);")
            .AppendLine("   document.getElementById('CO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' Measure and Predator visibility is recomputed from storage because taps revealed
            ' them even when nothing is stored.
            .AppendLine("   fishBroker.GetRecordCountByTime(new Date(localStorage.TimeCaught), CO_SetupLenPredBtns);")
            .AppendLine("}")

            ' Every save starts by fetching the current trip, and the rest happens in CO_SaveForm2
            ' once it arrives. Callers set localStorage.ButtonClick first, since it decides where
            ' CO_GoodFishInsert goes afterward.
            .AppendLine("function CO_SaveForm() {")
            .AppendLine("   var tripBroker  = new TripBroker();")
            .AppendLine("   tripBroker.GetCurrentTrip(CO_SaveForm2);")
            .AppendLine("}")

            ' Turns counter increases into new fish records. The trip id is written to
            ' localStorage first because the record builder call reads it from there. Only the
            ' difference between each counter and its original becomes new records; existing
            ' records are neither changed nor removed.
            .AppendLine("function CO_SaveForm2(Trip) {")
            .AppendLine("   localStorage.TripID = Trip.TripID;")
            .AppendLine("   var Kept = new Array();")
            .AppendLine("   var Rel = new Array();")
            ' Hidden slots still read '0' from the markup or CatchOther_CleanUp, so they add
            ' nothing to the total below.
            .AppendLine("   Kept[0] = parseInt(GetButtonText(document.getElementById('CO_Kept1Button')));")
            .AppendLine("   Rel[0] = parseInt(GetButtonText(document.getElementById('CO_Rel1Button')));")
            .AppendLine("   Kept[1] = parseInt(GetButtonText(document.getElementById('CO_Kept2Button')));")
            .AppendLine("   Rel[1] = parseInt(GetButtonText(document.getElementById('CO_Rel2Button')));")
            .AppendLine("   Kept[2] = parseInt(GetButtonText(document.getElementById('CO_Kept3Button')));")
            .AppendLine("   Rel[2] = parseInt(GetButtonText(document.getElementById('CO_Rel3Button')));")
            .AppendLine("   Kept[3] = parseInt(GetButtonText(document.getElementById('CO_Kept4Button')));")
            .AppendLine("   Rel[3] = parseInt(GetButtonText(document.getElementById('CO_Rel4Button')));")
            .AppendLine("   Kept[4] = parseInt(GetButtonText(document.getElementById('CO_Kept5Button')));")
            .AppendLine("   Rel[4] = parseInt(GetButtonText(document.getElementById('CO_Rel5Button')));")
            .AppendLine("   var Predator = document.getElementById('CO_PredatorLabel').innerHTML;")
            ' An empty or &nbsp; predator label means no predator, stored as null on every new
            ' fish.
            .AppendLine("   if(Predator == '' || Predator == '&nbsp;') {")
            .AppendLine("       Predator = null;")
            .AppendLine("   }")
            .AppendLine("   var FishList = new Array();")
            .AppendLine("   var TotalFish = 0;")
            .AppendLine("   var fish;")
            .AppendLine("   var Time = new Date(localStorage.TimeCaught);")
            ' Only visible slots carry a species record on their value property, so hidden slots
            ' are skipped.
            .AppendLine("   for(var j = 1; j < 6; j++) {")
            .AppendLine("       if(document.getElementById('CO_Name' + j + 'Label').style.visibility == 'visible') {")
            ' Counting from the original up to the current count creates exactly the new fish.
            ' OriginalKept2 of 1 and Kept2 showing 4 gives i = 1, 2, 3, which is three kept fish;
            ' equal values run no loop.
            .AppendLine("           for(var i = parseInt(localStorage.getItem('OriginalKept' + j)); i < Kept[j - 1]; i++){")
            .AppendLine("               FishList[TotalFish] = CO_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, document.getElementById('CO_Name' + j + 'Label').value.SpeciesCode, document.getElementById('CO_Name' + j + 'Label').value.SpeciesName, false, document.getElementById('CO_Name' + j + 'Label').value.SpeciesType, Time, Predator, localStorage.LocationName);")
            .AppendLine("               TotalFish++;")
            .AppendLine("           }")
            ' Same for released fish, with Released set to true.
            .AppendLine("           for(var i = parseInt(localStorage.getItem('OriginalRel' + j)); i < Rel[j - 1]; i++){")
            .AppendLine("               FishList[TotalFish] = CO_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, document.getElementById('CO_Name' + j + 'Label').value.SpeciesCode, document.getElementById('CO_Name' + j + 'Label').value.SpeciesName, true, document.getElementById('CO_Name' + j + 'Label').value.SpeciesType, Time, Predator, localStorage.LocationName);")
            .AppendLine("               TotalFish++;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Checked in this order. If all ten counters are zero, the code shows 'Fish Now...'
            ' and moves on without inserting. An unchanged form also moves on without inserting.
            ' Otherwise the new fish are inserted, and the move happens in the success callback.
            .AppendLine("   if(Kept[0] + Rel[0] + Kept[1] + Rel[1] + Kept[2] + Rel[2] + Kept[3] + Rel[3] + Kept[4] + Rel[4] == 0) {")
            .AppendLine("       document.getElementById('CO_StatusLabel').innerHTML = 'Fish Now...';")
            .AppendLine("       CO_GoodFishInsert();")
            .AppendLine("   } else if(document.getElementById('CO_ChangedFlagLabel').innerHTML == '') {")
            .AppendLine("       CO_GoodFishInsert();")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('CO_StatusLabel').innerHTML = 'Inserting ' + TotalFish + ' new fish.';")
            .AppendLine("       var fishBroker = new FishBroker();")
            ' Writing the Date back stores its string form, which later new
            ' Date(localStorage.TimeCaught) calls parse again.
            .AppendLine("       localStorage.TimeCaught = Time;")
            .AppendLine("       fishBroker.InsertRecords(FishList, CO_GoodFishInsert, CO_BadFishInsert);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Builds one fish record. Position, time, species, released state, fish type, predator
            ' and location come from the caller, and every measurement and marking field starts
            ' null.
            .AppendLine("function CO_GetFish(TripID, Latitude, Longitude, HartCode, SpeciesName, Released, FishType, Time, Predator, LocationName){")
            .AppendLine("   var fish = new Object();")
            .AppendLine("   fish.TripID = TripID;")
            .AppendLine("   fish.Latitude = Latitude;")
            .AppendLine("   fish.Longitude = Longitude;")
            .AppendLine("   fish.Time = Time;")
            .AppendLine("   fish.HartCode = HartCode;")
            .AppendLine("   fish.SpeciesName = SpeciesName;")
            .AppendLine("   fish.Released = Released;")
            .AppendLine("   fish.Marked = null;")
            .AppendLine("   fish.Weight = null;")
            .AppendLine("   fish.Length = null;")
            .AppendLine("   fish.Girth = null;")
            ' The predator is stored under the key Preditor, not Predator.
            .AppendLine("   fish.Preditor = Predator;")
            .AppendLine("   fish.Pieces = null;")
            .AppendLine("   fish.Pounds = null;")
            .AppendLine("   fish.DNASample = null;")
            .AppendLine("   fish.ConditionOfFish = null;")
            .AppendLine("   fish.Traps = null;")
            .AppendLine("   fish.FishType = FishType;")
            .AppendLine("   fish.Soak = null;")
            .AppendLine("   fish.LocationName = LocationName;")
            .AppendLine("   return fish;")
            .AppendLine("}")

            ' Continues after a save, inserted or not, by the action in localStorage.ButtonClick.
            ' Done first checks requirements, and the other values load the measuring, predator or
            ' chosen fishery page. An unknown or missing value does nothing.
            .AppendLine("function CO_GoodFishInsert(){")
            .AppendLine("   if(localStorage.ButtonClick == 'DoneBtn') {")
            .AppendLine("       document.getElementById('CO_StatusLabel').innerHTML = 'Checking requirements...';")
            .AppendLine("       var setupWeighBroker = new SetupWeighBroker();")
            ' The required count for the catch time goes to CSF_CheckRequirements, a global the
            ' page must provide alongside this script.
            .AppendLine("       setupWeighBroker.GetRequiredCount(new Date(localStorage.TimeCaught), CSF_CheckRequirements);")
            .AppendLine("   } else if(localStorage.ButtonClick == 'MeasureBtn') {")
            .AppendLine("       loadPage('Lengths.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'PredatorBtn') {")
            .AppendLine("       loadPage('Predator.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'OtherBtn') {")
            .AppendLine("       loadPage('CatchSalmon.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'GroundFishBtn') {")
            .AppendLine("       loadPage('CatchGf.html');")
            ' Rockfish and Otherfish both open CatchGfOther.html; the two differ only in
            ' localStorage.IntendedFishery, set by their click handlers.
            .AppendLine("   } else if(localStorage.ButtonClick == 'RockfishBtn') {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'OtherfishBtn') {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Reports the error message and goes no further, so the counters and flag keep their
            ' values and the user can retry.
            .AppendLine("function CO_BadFishInsert(transaction, error){")
            .AppendLine("   alert('Error inserting: ' + error.message);")
            .AppendLine("}")

            ' Predator, Done and Measure always go through CO_SaveForm; CO_SaveForm2 itself skips
            ' the insert when nothing changed.
            .AppendLine("function CO_PredatorBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'PredatorBtn';")
            .AppendLine("   CO_SaveForm();")
            .AppendLine("}")

            .AppendLine("function CO_DoneBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'DoneBtn';")
            .AppendLine("   CO_SaveForm();")
            .AppendLine("}")

            .AppendLine("function CO_MeasureBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'MeasureBtn';")
            .AppendLine("   CO_SaveForm();")
            .AppendLine("}")

            ' Each fishery button records IntendedFishery and a status message. It saves only when
            ' the changed flag reads '*'; otherwise it loads its page at once, without
            ' CO_GoodFishInsert.
            .AppendLine("function CO_OtherBtnClick() {")
            .AppendLine("   localStorage.IntendedFishery = 'Salmon';")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = 'Loading Salmon...';")
            .AppendLine("   if(document.getElementById('CO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'OtherBtn';")
            .AppendLine("       CO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchSalmon.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Same pattern with IntendedFishery 'Groundfish', leading to CatchGf.html.
            .AppendLine("function CO_GroundFishBtnClick() {")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = 'Loading Groundfish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Groundfish';")
            .AppendLine("   if(document.getElementById('CO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'GroundFishBtn';")
            .AppendLine("       CO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGf.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Same pattern with IntendedFishery 'Rockfish', leading to CatchGfOther.html.
            .AppendLine("function CO_RockfishBtnClick() {")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = 'Loading Rockfish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Rockfish';")
            .AppendLine("   if(document.getElementById('CO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'RockfishBtn';")
            .AppendLine("       CO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Same pattern with IntendedFishery 'Other', also leading to CatchGfOther.html.
            .AppendLine("function CO_OtherfishBtnClick() {")
            .AppendLine("   document.getElementById('CO_StatusLabel').innerHTML = 'Loading Other fish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Other';")
            .AppendLine("   if(document.getElementById('CO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'OtherfishBtn';")
            .AppendLine("       CO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return StringBuilder.ToString
    End Function

    ''' <summary>
    ''' The name also forms the style sheet file name in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "CatchOther"
    End Function

    ''' <summary>
    ''' This form has no mammal section, so all three mammal members return empty strings.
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
