' Builds, as strings, the markup, style sheet and script for a phone page that counts catches of
' five groundfish species as kept or released and saves one record per fish. GetHTML and
' GetJQueryMobilePage emit the element ids, GetCSS positions those same ids, and GetJS defines the
' handlers that the markup's onClick attributes name, so a renamed id must change in all three
' methods. At run time the button captions hold the live counts, and localStorage holds the catch
' time, trip, position and the counts loaded from the database. The navigation buttons go through
' CGF_SaveForm, which inserts only the difference between captions and loaded counts and then
' calls a success callback that loads the next page; Rockfish and Otherfish do this only when the
' changed flag is set.
Imports System.Text

''' <summary>
''' The class keeps no fields, and every method builds and returns fresh text. Its methods can
''' therefore be called in any order and any number of times with the same result. The HTML page
''' links a style sheet named from GetName.
''' </summary>
Public Class CatchGf
    Implements MobileFormInterface

    ' Getting the HTML, CSS, and JQueryMobilePage of the page
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        ' Using a stringbuilder to append text as needed
        Dim HTML As New StringBuilder

        ' Each species row is a Kept count button, a name label and a Released count button. The
        ' button ids follow the pattern 'CGF_' + species + 'Kept' or 'Rel' + 'Button'.
        ' CGF_LoadMultipleFish and CGF_FontChangeFormManditoryWeigh rebuild that pattern from
        ' SpeciesName, so a new row must use the same form and exact capitalisation.
        With HTML
            ' Putting the necessary HTML tags for this record to display the buttons
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Catch Groundfish</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The href is GetName() followed by '.css', which with the current name gives
            ' 'CatchGf.css'. Changing GetName therefore changes which style sheet this page asks
            ' for.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""CatchGfForm"">")
            ' Besides showing the user that counts changed, this div's text is the page's marker
            ' for unsaved work. CGF_KeptRelButtonClick writes '*' into it, CGF_ClearAllLabels
            ' empties it, and CGF_SaveForm builds records only when it holds exactly '*'.
            .AppendLine("               <div id=""CGF_ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""CGF_RelLabel"">Released</div>")
            ' Its handler restores the loaded counts when the page is editing existing fish.
            ' Otherwise it zeroes every count and hides the follow-up buttons.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_ClearButton", "Clear", "onClick=""CGF_ClearButtonClick()"""))
            ' Each count button starts with the caption '0', and the caption is the count itself.
            ' The click handler and CGF_SaveForm read it back with parseInt, so it must stay a
            ' plain integer. The onClick passes the button's own id as a string, and
            ' CGF_KeptRelButtonClick looks the element up from it.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_HalibutKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_HalibutKeptButton')"""))
            .AppendLine("               <div id=""CGF_HalibutLabel"">Halibut</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_HalibutRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_HalibutRelButton')"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LingcodKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_LingcodKeptButton')"""))
            .AppendLine("               <div id=""CGF_LingcodLabel"">Lingcod</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LingcodRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_LingcodRelButton')"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_YelloweyeKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_YelloweyeKeptButton')"""))
            .AppendLine("               <div id=""CGF_YelloweyeLabel"">Yelloweye</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_YelloweyeRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_YelloweyeRelButton')"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_QuillbackKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_QuillbackKeptButton')"""))
            .AppendLine("               <div id=""CGF_QuillbackLabel"">Quillback</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_QuillbackRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_QuillbackRelButton')"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_BlackKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_BlackKeptButton')"""))
            .AppendLine("               <div id=""CGF_BlackLabel"">Black</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_BlackRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_BlackRelButton')"""))
            ' Add and Delete carry no onClick attribute, unlike the other buttons here.
            ' CatchGf_Load hides them, and only CGF_LoadSingleFish shows them.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_AddButton", "Add"))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_DelButton", "Delete"))
            ' Salmon and Other take the user to another catch page. Their handlers record the
            ' chosen fishery and save before navigating.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_SalmonButton", "Salmon", "onClick=""CGF_SalmonButtonClick()"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_OtherButton", "Other", "onClick=""CGF_OtherBtnClick()"""))
            .AppendLine("               <div id=""CGF_StatusLabel"">&nbsp;</div>")
            ' Measure and Predator are present in the markup, but CatchGf_Load hides both at once.
            ' They reappear after a count tap, when a saved predator is found, or in single-fish
            ' mode.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LengthButton", "Measure", "onClick=""CGF_LengthButtonClick()"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_PredatorButton", "Predator", "onClick=""CGF_PredatorButtonClick()"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_DoneButton", "Done", "onClick=""CGF_DoneButtonClick()"""))
            ' These three labels start as '&nbsp;' so each div keeps its box. CGF_ClearAllLabels
            ' empties LengthWeight and Marked. PredatorLabel is filled from
            ' localStorage.SavedPredator in CGF_LoadMultipleFish and emptied by CatchGf_CleanUp.
            .AppendLine("               <div id=""CGF_LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_MarkedLabel"">&nbsp;</div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        ' Returns a complete document, from the HTML tag to its closing tag, with the form wrapped
        ' in the CatchGfForm div that GetCSS centres.
        Return HTML.ToString
    End Function


    ''' <summary>
    ''' Emits the same controls as GetHTML without the HTML, HEAD and BODY wrapper, the style sheet
    ''' link or the CatchGfForm div. It also adds Rockfish and Otherfish buttons. Every button
    ''' except Add and Delete gets two extra True arguments to GUIBuilder.GetButtonHTML. The ids are
    ''' identical to GetHTML's, so GetCSS and GetJS serve both versions.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        ' Using a stringbuilder to append text as needed
        Dim HTML As New StringBuilder

        With HTML
            .AppendLine("               <div id=""CGF_ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""CGF_RelLabel"">Released</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_ClearButton", "Clear", "onClick=""CGF_ClearButtonClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_HalibutKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_HalibutKeptButton')""", True, True))
            .AppendLine("               <div id=""CGF_HalibutLabel"">Halibut</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_HalibutRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_HalibutRelButton')""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LingcodKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_LingcodKeptButton')""", True, True))
            .AppendLine("               <div id=""CGF_LingcodLabel"">Lingcod</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LingcodRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_LingcodRelButton')""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_YelloweyeKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_YelloweyeKeptButton')""", True, True))
            .AppendLine("               <div id=""CGF_YelloweyeLabel"">Yelloweye</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_YelloweyeRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_YelloweyeRelButton')""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_QuillbackKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_QuillbackKeptButton')""", True, True))
            .AppendLine("               <div id=""CGF_QuillbackLabel"">Quillback</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_QuillbackRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_QuillbackRelButton')""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_BlackKeptButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_BlackKeptButton')""", True, True))
            .AppendLine("               <div id=""CGF_BlackLabel"">Black</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_BlackRelButton", "0", "onClick=""CGF_KeptRelButtonClick('CGF_BlackRelButton')""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_AddButton", "Add"))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_DelButton", "Delete"))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_SalmonButton", "Salmon", "onClick=""CGF_SalmonButtonClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_OtherButton", "Other", "onClick=""CGF_OtherBtnClick()""", True, True))
            ' Only this version contains these two buttons. CatchGf_Load keeps or hides each one
            ' from the record counts of type 'Rockfish' and 'Other', and both lead to
            ' CatchGfOther.html.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_RockfishButton", "Rockfish", "onClick=""CGF_RockFishBtnClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_OtherfishButton", "Otherfish", "onClick=""CGF_OtherFishBtnClick()""", True, True))
            .AppendLine("               <div id=""CGF_StatusLabel"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_LengthButton", "Measure", "onClick=""CGF_LengthButtonClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_PredatorButton", "Predator", "onClick=""CGF_PredatorButtonClick()""", True, True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGF_DoneButton", "Done", "onClick=""CGF_DoneButtonClick()""", True, True))
            .AppendLine("               <div id=""CGF_LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGF_MarkedLabel"">&nbsp;</div>")
        End With

        ' Returns only the fragment. Whatever page hosts it supplies the surrounding document.
        Return HTML.ToString
    End Function


    ' Getting the CSS of the page
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        ' Using a stringbuilder to append to as needed
        Dim CSS As New StringBuilder

        ' #CatchGfForm is 240px wide with left 50% and margin-left -120px, which is minus half its
        ' width, so the form stays horizontally centred at any screen width. In the GetHTML page,
        ' the absolute positions below are measured inside this 240 by 320 box.
        With CSS
            ' Adding the necessary CSS tags to provide a display style for CatchGfForm
            .AppendLine("#CatchGfForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            ' The Kept header (left 6, width 61) sits over the Kept column, whose buttons start at
            ' x 7 and are 55 wide. The Released header (left 166, width 74) covers the Released
            ' column, which starts at x 178.
            .AppendLine("#CGF_KeptLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 6px;")
            .AppendLine("   top: 4px;")
            .AppendLine("   width: 61px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True))
            .AppendLine("   text-align: center;")
            .AppendLine("}")
            .AppendLine("#CGF_RelLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 166px;")
            .AppendLine("   top: 4px;")
            .AppendLine("   width: 74px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True))
            .AppendLine("   text-align: center;")
            .AppendLine("}")
            ' Clear sits at (89, 1), 60 by 24, in the gap between the two column headers at the
            ' top of the form.
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_ClearButton", Color.White, Color.Black, New Point(89, 1), New Size(60, 24), False, 14))
            ' The flag box runs from x 55 to 90 with right-aligned text. This puts the '*' right
            ' next to the Clear button, which starts at x 89.
            .AppendLine("#CGF_ChangedFlagLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:55px;")
            .AppendLine("top:1px;")
            .AppendLine("width:35px;")
            .AppendLine("height:10px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("text-align:right;}")

            ' The offset starts at 0 and becomes 3 on the next line. Every species row adds it, so
            ' all five rows shift together by changing this one value. Add, Delete and the buttons
            ' below use literal positions and do not move with it.
            Dim top As Integer = 0
            top += 3

            ' Row bases are 24, 59, 94, 129 and 164, and each adds the offset of 3. The buttons
            ' therefore sit at y 27, 62, 97, 132 and 167: 35px apart and 28px tall, which leaves a
            ' 7px gap between rows.
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_HalibutKeptButton", Color.White, Color.Black, New Point(7, 24 + top), New Size(55, 28), False, 16))
            ' Each species label spans x 60 to 180 with centred text. That fills the space between
            ' the Kept button, which ends at x 62, and the Released button, which starts at x 178.
            .AppendLine("#CGF_HalibutLabel {")
            .AppendLine("   position:absolute;")
            .AppendLine("   left: 60px;")
            .AppendLine("   top: " & 26 + top & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_HalibutRelButton", Color.White, Color.Black, New Point(178, 24 + top), New Size(55, 28), False, 16))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_LingcodKeptButton", Color.White, Color.Black, New Point(7, 59 + top), New Size(55, 28), False, 16))
            .AppendLine("#CGF_LingcodLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 60px;")
            .AppendLine("   top: " & 59 + top & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_LingcodRelButton", Color.White, Color.Black, New Point(178, 59 + top), New Size(55, 28), False, 16))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_YelloweyeKeptButton", Color.White, Color.Black, New Point(7, 94 + top), New Size(55, 28), False, 16))
            .AppendLine("#CGF_YelloweyeLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 60px;")
            .AppendLine("   top: " & 94 + top & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_YelloweyeRelButton", Color.White, Color.Black, New Point(179, 94 + top), New Size(55, 28), False, 16))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_QuillbackKeptButton", Color.White, Color.Black, New Point(7, 129 + top), New Size(55, 28), False, 16))
            .AppendLine("#CGF_QuillbackLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 60px;")
            .AppendLine("   top: " & 129 + top & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_QuillbackRelButton", Color.White, Color.Black, New Point(178, 129 + top), New Size(55, 28), False, 16))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_BlackKeptButton", Color.White, Color.Black, New Point(7, 164 + top), New Size(55, 28), False, 16))
            .AppendLine("#CGF_BlackLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 60px;")
            .AppendLine("   top: " & 164 + top & "px;")
            .AppendLine("   width: 120px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True))
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_BlackRelButton", Color.White, Color.Black, New Point(178, 164 + top), New Size(55, 28), False, 16))

            ' Add and Delete (y 198) occupy the same area as Salmon and Other (y 205). They never
            ' show together: CGF_LoadSingleFish shows Add and Delete, then calls
            ' CGF_DisplayMoreData, which hides Salmon and Other.
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_AddButton", Color.White, Color.Black, New Point(17, 198), New Size(77, 34), False, 14))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_DelButton", Color.White, Color.Black, New Point(149, 198), New Size(77, 34), False, 14))

            'buttons for salmon, rockfish and other groundfish
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_SalmonButton", Color.Salmon, Color.Black, New Point(24, 205), New Size(77, 34), False, 12))
            ' Salmon and Other share the row at y 205, and Rockfish and Otherfish sit 37px lower
            ' at y 242. All four are 77 by 34. When CGF_IsOtherButtonNeeded gets a count of 0, it
            ' overrides Salmon's element at run time to 120 by 28 at left 60, the same box the
            ' species labels use.
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_OtherButton", Color.Wheat, Color.Black, New Point(142, 205), New Size(77, 34), False, 12))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_RockfishButton", Color.BlueViolet, Color.Black, New Point(24, 242), New Size(77, 34), False, 12))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_OtherfishButton", Color.Aquamarine, Color.Black, New Point(142, 242), New Size(77, 34), False, 12))

            ' The bottom row starts at y 291. Measure spans x 0 to 79, Done spans 90 to 152, and
            ' Predator starts at 160, so the three do not overlap. Done is 58 tall, while the side
            ' buttons are 34.
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_LengthButton", Color.White, Color.Black, New Point(0, 291), New Size(79, 34), False, 12))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_PredatorButton", Color.White, Color.Black, New Point(160, 291), New Size(79, 34), False, 12))
            .AppendLine(GUIBuilder.GetButtonCSS("CGF_DoneButton", Color.White, Color.Black, New Point(90, 291), New Size(62, 58), False, 15))
            ' The status line sits at y 273, just above the bottom row, and spans almost the full
            ' 240px width. The save callbacks and the Clear handler write their messages here.
            .AppendLine("#CGF_StatusLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:273px;")
            .AppendLine("width:237px;")
            .AppendLine("height:17px;")
            .AppendLine("margin:auto;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True))
            .AppendLine("text-align:center;}")
            .AppendLine("#CGF_LengthWeightLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:294px;")
            .AppendLine("width:89px;")
            .AppendLine("height:26px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True))
            .AppendLine("color:white;}")
            ' This label sits above the Predator button at (165, 275). It shows the text of
            ' localStorage.SavedPredator when CGF_LoadMultipleFish finds one.
            .AppendLine("#CGF_PredatorLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 275px;")
            .AppendLine("   left: 165px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   width: 85px;")
            .AppendLine("   font-size: 11px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True))
            .AppendLine("}")
            .AppendLine("#CGF_MarkedLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:150px;")
            .AppendLine("top:307px;")
            .AppendLine("width:90px;")
            .AppendLine("height:13px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False))
            .AppendLine("text-align:right;}")
        End With

        ' Returns the rules as one block. GetHTML's page links them under the name 'CatchGf.css'.
        Return CSS.ToString
    End Function

    ' Getting the JavaScript for the page
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        ' Using a StringBuilder to append text as needed
        Dim JS As New StringBuilder

        ' The returned script defines global functions, each prefixed CGF_ or CatchGf_. It relies
        ' on helpers it calls but does not define, so those must already be on the page:
        ' HideButton, ShowButton, GetButtonText, SetButtonText, WeighSpeciesFont, loadPage and the
        ' broker constructors.
        With JS
            ' Hide the predator and length button
            ' Hide the add and delete button

            ' Check which other species buttons are needed.
            ' If there is already stuff in the database then load it into the buttons as needed.
            .AppendLine("function CatchGf_Load(){")
            ' Add and Delete belong to single-fish mode. Length and Predator stay hidden until a
            ' count changes or another path shows them.
            .AppendLine("   HideButton(document.getElementById('CGF_LengthButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_PredatorButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_DelButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_AddButton'));")
            ' This replaces the '&nbsp;' placeholders in the status, marked, length/weight and
            ' changed-flag labels with empty text. It must run before any tap, because the
            ' Rockfish and Otherfish buttons read a non-empty changed flag as unsaved work.
            .AppendLine("   CGF_ClearAllLabels();")
            ' Three record counts decide which jump buttons stay visible. Type 'Groundfish' drives
            ' Other, 'Rockfish' drives Rockfish and 'Other' drives Otherfish. Each count is handed
            ' to its own callback.
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Groundfish', CGF_IsOtherButtonNeeded);")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Rockfish', CGF_IsRockfishButtonNeeded);")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Other', CGF_IsOtherfishButtonNeeded);")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' Existing fish are fetched with localStorage.TimeCaught. CGF_SaveForm stamps that
            ' same value on every fish it builds, so new records carry the time this query uses.
            .AppendLine("   fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), CGF_LoadMultipleFish);")
            .AppendLine("   var setupWeighBroker = new SetupWeighBroker();")
            ' The weigh setup list is passed to CGF_FontChangeFormManditoryWeigh, which restyles
            ' the Released buttons of the species it names.
            .AppendLine("   setupWeighBroker.GetRecords(CGF_FontChangeFormManditoryWeigh);")
            .AppendLine("}")

            ' Clear the fish ids stored in the local storage when exiting back to the catch page
            .AppendLine("function CatchGf_CleanUp() {")
            ' Removing the two ID lists and zeroing all ten captions readies the page for the next
            ' catch. The Original counters and the changed flag are not touched here.
            ' CGF_LoadMultipleFish and CGF_ClearAllLabels reset them on the next load.
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_HalibutKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_HalibutRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_LingcodKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_LingcodRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_YelloweyeKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_YelloweyeRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_QuillbackKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_QuillbackRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_BlackKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGF_BlackRelButton'), '0');")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGF_PredatorLabel').innerHTML = '';")
            .AppendLine("}")

            ' Will load the data as needed, this is for when there is more than one catch in the database.
            ' Function will go through the catches that were set from the database at the time of the catch clicked,
            ' Will count the occurence of each species to change the number in the button.
            ' Depending on if this catch was kept or released.
            ' Will also set the original kept and released amounts.  This is needed to clear the page when will also delete records not needed
            .AppendLine("function CGF_LoadMultipleFish(FishList) {")
            ' In multi-fish mode, editing works through the count buttons, so Add and Delete are
            ' hidden again here.
            .AppendLine("   HideButton(document.getElementById('CGF_AddButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_DelButton'));")
            ' A predator saved earlier is shown, and its button revealed, even when FishList is
            ' empty.
            .AppendLine("   if (localStorage.SavedPredator != undefined) {")
            .AppendLine("       document.getElementById('CGF_PredatorLabel').innerHTML = localStorage.SavedPredator;")
            .AppendLine("       ShowButton(document.getElementById('CGF_PredatorButton'));")
            .AppendLine("   }")
            .AppendLine("   var KeptRel;")
            .AppendLine("   var val;")
            ' All ten Original counters are set to 0 before counting, so totals from a previous
            ' catch do not carry over. localStorage hands them back as strings, which is why each
            ' increment below goes through parseInt first.
            .AppendLine("   localStorage.OriginalHalibutKept = 0;")
            .AppendLine("   localStorage.OriginalLingcodKept = 0;")
            .AppendLine("   localStorage.OriginalYelloweyeKept = 0;")
            .AppendLine("   localStorage.OriginalQuillbackKept = 0;")
            .AppendLine("   localStorage.OriginalBlackKept = 0;")
            .AppendLine("   localStorage.OriginalHalibutRel = 0;")
            .AppendLine("   localStorage.OriginalLingcodRel = 0;")
            .AppendLine("   localStorage.OriginalYelloweyeRel = 0;")
            .AppendLine("   localStorage.OriginalQuillbackRel = 0;")
            .AppendLine("   localStorage.OriginalBlackRel = 0;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            ' Released picks the column: true gives 'Rel' and false gives 'Kept'. Combined with
            ' SpeciesName, this yields the button id, for example 'CGF_LingcodRelButton'.
            .AppendLine("       if(FishList[i].Released) {")
            .AppendLine("           KeptRel = 'Rel';")
            .AppendLine("       } else {")
            .AppendLine("           KeptRel = 'Kept';")
            .AppendLine("       }")
            ' A fish whose SpeciesName matches no row gets null from getElementById. It is skipped
            ' and counted nowhere. The name must match the row's capitalisation exactly.
            .AppendLine("       if(document.getElementById('CGF_' + FishList[i].SpeciesName + KeptRel + 'Button') != null) {")
            .AppendLine("           val = parseInt(GetButtonText('CGF_' + document.getElementById(FishList[i].SpeciesName + KeptRel + 'Button')));")
            .AppendLine("           val++;")
            ' The caption is raised by reusing the tap handler, so each loaded fish also shows
            ' Length and Predator, sets the flag to '*' and empties StatusLabel. For example, two
            ' kept Lingcod take the caption from '0' to '2' and OriginalLingcodKept to 2.
            ' CGF_SaveForm then loops from 2 to 2 and builds no duplicate record for them.
            .AppendLine("           CGF_KeptRelButtonClick('CGF_' + FishList[i].SpeciesName + KeptRel + 'Button');")
            ' This chain mirrors the five rows. A new species needs its own two branches here and
            ' Original counters above. It also needs restore lines in CGF_ClearButtonClick, tests
            ' in CGF_Editing and kept and released loops in CGF_SaveForm.
            .AppendLine("           if (FishList[i].SpeciesName == 'Halibut' && FishList[i].Released) {")
            .AppendLine("               localStorage.OriginalHalibutRel = parseInt(localStorage.OriginalHalibutRel) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Halibut') {")
            .AppendLine("               localStorage.OriginalHalibutKept = parseInt(localStorage.OriginalHalibutKept) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Lingcod' && FishList[i].Released) {")
            .AppendLine("               localStorage.OriginalLingcodRel = parseInt(localStorage.OriginalLingcodRel) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Lingcod') {")
            .AppendLine("               localStorage.OriginalLingcodKept = parseInt(localStorage.OriginalLingcodKept) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Yelloweye' && FishList[i].Released) {")
            .AppendLine("               localStorage.OriginalYelloweyeRel = parseInt(localStorage.OriginalYelloweyeRel) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Yelloweye') {")
            .AppendLine("               localStorage.OriginalYelloweyeKept = parseInt(localStorage.OriginalYelloweyeKept) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Quillback' && FishList[i].Released) {")
            .AppendLine("               localStorage.OriginalQuillbackRel = parseInt(localStorage.OriginalQuillbackRel) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Quillback') {")
            .AppendLine("               localStorage.OriginalQuillbackKept = parseInt(localStorage.OriginalQuillbackKept) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Black' && FishList[i].Released) {")
            .AppendLine("               localStorage.OriginalBlackRel = parseInt(localStorage.OriginalBlackRel) + 1;")
            .AppendLine("           } else if(FishList[i].SpeciesName == 'Black') {")
            .AppendLine("               localStorage.OriginalBlackKept = parseInt(localStorage.OriginalBlackKept) + 1;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            'Function for when there is a single fish in the database
            'Hides the kept, released buttons on label depending on which one of them was clicked
            'Also hides the other species buttons and the clear button while displaying the add, delete, predator, length button
            .AppendLine("function CGF_LoadSingleFish(Fish) {")
            ' The fish's time and position are copied into localStorage so later pages and saves
            ' use this fish's catch details.
            .AppendLine("   localStorage.TimeCaught = Fish.Time;")
            .AppendLine("   localStorage.Latitude = Fish.Latitude;")
            .AppendLine("   localStorage.Longitude = Fish.Longitude;")
            ' For each species both count buttons are hidden, but only the other species' labels
            ' are hidden. The fish's own name therefore stays as the only visible row label. For
            ' example, a released Yelloweye leaves 'Yelloweye' and the 'Released' header visible,
            ' and hides 'Kept'.
            .AppendLine("   if(Fish.SpeciesName != 'Halibut') {")
            .AppendLine("       document.getElementById('CGF_HalibutLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('CGF_HalibutKeptButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_HalibutRelButton'));")
            .AppendLine("   if(Fish.SpeciesName != 'Lingcod') {")
            .AppendLine("       document.getElementById('CGF_LingcodLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('CGF_LingcodKeptButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_LingcodRelButton'));")
            .AppendLine("   if(Fish.SpeciesName != 'Yelloweye') {")
            .AppendLine("       document.getElementById('CGF_YelloweyeLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('CGF_YelloweyeKeptButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_YelloweyeRelButton'));")
            .AppendLine("   if(Fish.SpeciesName != 'Quillback') {")
            .AppendLine("       document.getElementById('CGF_QuillbackLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('CGF_QuillbackKeptButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_QuillbackRelButton'));")
            .AppendLine("   if(Fish.SpeciesName != 'Black') {")
            .AppendLine("       document.getElementById('CGF_BlackLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('CGF_BlackKeptButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_BlackRelButton'));")
            .AppendLine("   if(Fish.Released == true) {")
            .AppendLine("       document.getElementById('CGF_KeptLabel').style.visibility = 'hidden';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('CGF_RelLabel').style.visibility = 'hidden';")
            .AppendLine("   }")
            ' Clear is hidden and Add and Delete are shown. CGF_DisplayMoreData then swaps the
            ' jump buttons for Length and Predator.
            .AppendLine("   HideButton(document.getElementById('CGF_ClearButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGF_DelButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGF_AddButton'));")
            .AppendLine("   CGF_DisplayMoreData(Fish);")
            .AppendLine("}")

            'Function during loading single fish 
            'Hides the other and salmon buttons and displays the length and predator buttons
            .AppendLine("function CGF_DisplayMoreData(Fish) {")
            ' Hiding Salmon and Other frees the area at y 198 to 232 where Add and Delete are
            ' drawn.
            .AppendLine("   HideButton(document.getElementById('CGF_OtherButton'));")
            .AppendLine("   HideButton(document.getElementById('CGF_SalmonButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGF_LengthButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGF_PredatorButton'));")
            .AppendLine("}")

            'Function for clearing label for server message, marked, length/weight, and changed flags
            .AppendLine("function CGF_ClearAllLabels() {")
            ' This runs on load and when Clear zeroes a new record. Emptying ChangedFlagLabel is
            ' what makes a later CGF_SaveForm skip building records, since it requires exactly
            ' '*'.
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGF_MarkedLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGF_LengthWeightLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGF_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")

            'Checks to see if the other button is needed or not based out of the other species list from the fish setup screen
            'Hides the other button and change the salmon button to take up all the width and height if other button is not needed
            .AppendLine("function CGF_IsOtherButtonNeeded(Count) {")
            ' Only an exact count of 0 hides Other. The three style writes then move Salmon to
            ' left 60, 120 wide and 28 tall, so Salmon stands alone in its row. A positive count
            ' leaves both buttons at their CSS positions.
            .AppendLine("   if (Count == 0) {")
            .AppendLine("       HideButton(document.getElementById('CGF_OtherButton'));")
            .AppendLine("       document.getElementById('CGF_SalmonButton_div').style.width = '120px';")
            .AppendLine("       document.getElementById('CGF_SalmonButton_div').style.height = '28px';")
            .AppendLine("       document.getElementById('CGF_SalmonButton_div').style.left = '60px'")
            .AppendLine("   }")
            .AppendLine("}")

            ' Unlike Other, these two are shown when the count is above 0 and hidden otherwise.
            ' Their visibility is set both ways, whatever it was before the callback ran.
            .AppendLine("function CGF_IsRockfishButtonNeeded(RockfishCount){")
            .AppendLine("   if (RockfishCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CGF_RockfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CGF_RockfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CGF_IsOtherfishButtonNeeded(OtherfishCount){")
            .AppendLine("   if (OtherfishCount > 0){")
            .AppendLine("       ShowButton(document.getElementById('CGF_OtherfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CGF_OtherfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")
            ' Only Released buttons get the weigh font. An entry whose SpeciesName has no row
            ' returns null from getElementById, which the if treats as false, so that entry is
            ' skipped.
            .AppendLine("function CGF_FontChangeFormManditoryWeigh(SetupWeighList) {")
            .AppendLine("   for(var i = 0; i < SetupWeighList.length; i++) {")
            .AppendLine("       if(document.getElementById('CGF_' + SetupWeighList[i].SpeciesName + 'RelButton')) {")
            .AppendLine("           WeighSpeciesFont(document.getElementById('CGF_' + SetupWeighList[i].SpeciesName + 'RelButton'));")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            'Function for when there is a click on the kept or releases buttons
            'Get the count from the button, add at one, and resave it on the button
            .AppendLine("function CGF_KeptRelButtonClick(sender) {")
            ' sender is an id string, not an element. A caption of '3' parses to 3 and is written
            ' back as 4. Each tap also reveals Length and Predator, sets the changed flag to '*'
            ' and clears any old status message.
            .AppendLine("   var button = document.getElementById(sender);")
            .AppendLine("   var count = parseInt(GetButtonText(button));")
            .AppendLine("   SetButtonText(button, count + 1);")
            .AppendLine("   ShowButton(document.getElementById('CGF_PredatorButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGF_LengthButton'));")
            .AppendLine("   document.getElementById('CGF_ChangedFlagLabel').innerHTML = '*';")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = '';")
            .AppendLine("}")

            'Function for when the clear button is clicked
            'Check if it is being edited or is a new record
            'If it is being edited then it will reset to what was loaded from the database when the page was loaded
            'Otherwise it will reset all counts to 0
            .AppendLine("function CGF_ClearButtonClick() {")
            ' In editing mode the captions go back to the Original counters, but the flag stays
            ' '*'. Since each caption now equals its Original, CGF_SaveForm's loops run zero
            ' times. For example, Original 2 and caption 5 become caption 2, so the loop from 2 to
            ' 2 builds nothing.
            .AppendLine("   if(CGF_Editing()) {")
            .AppendLine("       SetButtonText(document.getElementById('CGF_HalibutKeptButton'), localStorage.OriginalHalibutKept);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_HalibutRelButton'), localStorage.OriginalHalibutRel);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_LingcodKeptButton'), localStorage.OriginalLingcodKept);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_LingcodRelButton'), localStorage.OriginalLingcodRel);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_YelloweyeKeptButton'), localStorage.OriginalYelloweyeKept);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_YelloweyeRelButton'), localStorage.OriginalYelloweyeRel);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_QuillbackKeptButton'), localStorage.OriginalQuillbackKept);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_QuillbackRelButton'), localStorage.OriginalQuillbackRel);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_BlackKeptButton'), localStorage.OriginalBlackKept);")
            .AppendLine("       SetButtonText(document.getElementById('CGF_BlackRelButton'), localStorage.OriginalBlackRel);")
            .AppendLine("       document.getElementById('CGF_StatusLabel').innerHTML = 'Cleared to original values';")
            .AppendLine("   } else {")
            .AppendLine("       CGF_DeleteAllCatches();")
            ' For a new record, every caption is zeroed, Length and Predator are hidden, and all
            ' labels are emptied, including the changed flag. A following save therefore calls its
            ' callback without building records.
            .AppendLine("       SetButtonText(document.getElementById('CGF_HalibutKeptButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_HalibutRelButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_LingcodKeptButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_LingcodRelButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_YelloweyeKeptButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_YelloweyeRelButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_QuillbackKeptButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_QuillbackRelButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_BlackKeptButton'), '0');")
            .AppendLine("       SetButtonText(document.getElementById('CGF_BlackRelButton'), '0');")
            .AppendLine("       HideButton(document.getElementById('CGF_LengthButton'));")
            .AppendLine("       HideButton(document.getElementById('CGF_PredatorButton'));")
            .AppendLine("       CGF_ClearAllLabels();")
            .AppendLine("   }")
            .AppendLine("}")

            'Checks to see if the record has any kept/released buttons that were loaded from what was in the database when the page opened
            .AppendLine("function CGF_Editing() {")
            ' localStorage returns strings, so each counter is compared with '0' rather than 0.
            ' Any one of the ten being different makes this true. For example, OriginalBlackRel
            ' '1' means editing even when the other nine are '0'.
            .AppendLine("   return (localStorage.OriginalHalibutKept != '0' || localStorage.OriginalHalibutRel != '0' || localStorage.OriginalLingcodKept != '0' || localStorage.OriginalLingcodRel != '0' || localStorage.OriginalYelloweyeKept != '0' || localStorage.OriginalYelloweyeRel != '0' || localStorage.OriginalQuillbackKept != '0' || localStorage.OriginalQuillbackRel != '0' || localStorage.OriginalBlackKept != '0' || localStorage.OriginalBlackRel != '0')")
            .AppendLine("}")

            .AppendLine("function CGF_DeleteAllCatches() {")
            .AppendLine("}")

            .AppendLine("function CGF_AddButtonClick() {")
            .AppendLine("}")
            .AppendLine("function CGF_DeleteButtonClick() {")
            .AppendLine("}")

            ' Function for when the Salmon button is clicked
            ' Unlike the other buttons this one just saves all catches to the database and loads up the salmon page
            .AppendLine("function CGF_SalmonButtonClick() {")
            ' The fishery choice is written before the save starts. It is therefore set even when
            ' the save fails and the page stays open.
            .AppendLine("   localStorage.IntendedFishery = 'Salmon';")
            .AppendLine("   CGF_SaveForm(CGF_SalmonGoodInsert, CGF_BadInsert);")
            .AppendLine("}")
            ' Function for when the Rockfish button is clicked
            ' Unlike the other buttons this one just saves all catches to the database and loads up the CatchGfOther page
            .AppendLine("function CGF_RockFishBtnClick() {")
            .AppendLine("   localStorage.IntendedFishery = 'Rockfish';")
            ' Rockfish and Otherfish treat any non-empty flag as a change, while CGF_SaveForm
            ' tests for '*'. The two tests agree because this page writes only '*' or '' to
            ' the flag, and CatchGf_Load clears the '&nbsp;' placeholder first. Without that
            ' clearing, the placeholder would count as a change.
            .AppendLine("   if(document.getElementById('CGF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       CGF_SaveForm(CGF_RockfishGoodInsert, CGF_BadInsert);")
            .AppendLine("   } else {")
            ' With nothing changed, the page loads directly without calling CGF_SaveForm. With
            ' changes, navigation waits for CGF_RockfishGoodInsert, so a failed save keeps the
            ' user here.
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Three success callbacks here load CatchGfOther.html: Rockfish, Otherfish and Other.
            ' They differ only in status text. The chosen fishery travels in
            ' localStorage.IntendedFishery.
            .AppendLine("function CGF_RockfishGoodInsert(){")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading Rockfish...';")
            .AppendLine("   loadPage('CatchGfOther.html');")
            .AppendLine("}")

            ' Function for when the Otherfish button is clicked
            ' Unlike the other buttons this one just saves all catches to the database and loads up the CatchGfOther page
            .AppendLine("function CGF_OtherFishBtnClick() {")
            .AppendLine("   localStorage.IntendedFishery = 'Other';")
            ' This follows the same rule as the Rockfish handler: an empty flag means direct
            ' navigation, and anything else saves first.
            .AppendLine("   if(document.getElementById('CGF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       CGF_SaveForm(CGF_OtherfishGoodInsert, CGF_BadInsert);")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CGF_OtherfishGoodInsert(){")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading Other fish...';")
            .AppendLine("   loadPage('CatchGfOther.html');")
            .AppendLine("}")

            ' Callback function for the Salmon insert
            ' Change the status label bottom and go to the CatchSalmon page
            .AppendLine("function CGF_SalmonGoodInsert() {")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading Salmon...';")
            .AppendLine("   loadPage('CatchSalmon.html');")
            .AppendLine("}")

            ' Function for when the Other button is clicked
            ' This is the same as the Salmon button except it goes to the CatchGfOther page
            .AppendLine("function CGF_OtherBtnClick() {")
            ' 'Groundfish' is the same record type CatchGf_Load counts to decide whether this
            ' Other button is shown.
            .AppendLine("   localStorage.IntendedFishery = 'Groundfish';")
            .AppendLine("   CGF_SaveForm(CGF_OtherGoodInsert, CGF_BadInsert);")
            .AppendLine("}")

            ' Callback function for the Other insert
            ' Change the status label bottom and go to the CatchGfOther page
            .AppendLine("function CGF_OtherGoodInsert() {")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading Other Groundfish...';")
            .AppendLine("   loadPage('CatchGfOther.html');")
            .AppendLine("}")

            .AppendLine("function CGF_PopulateFishIDs() {")
            .AppendLine("}")

            ' Function for when the measure button is clicked
            ' Unlike the other buttons this one just saves all catches to the database and loads up the Length page
            .AppendLine("function CGF_LengthButtonClick() {")
            ' Measure always calls CGF_SaveForm. When the flag is not '*', that function goes
            ' straight to CGF_LengthGoodInsert without a database call.
            .AppendLine("   CGF_SaveForm(CGF_LengthGoodInsert, CGF_BadInsert);")
            .AppendLine("}")

            ' Callback function for the Lengths insert
            ' Change the status label bottom and go to the Length page
            .AppendLine("function CGF_LengthGoodInsert() {")
            ' The status text is built from the Measure button's caption, which gives 'Loading
            ' Measure...'. Renaming the button changes this message too.
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading ' + GetButtonText(document.getElementById('CGF_LengthButton')) + '...';")
            .AppendLine("   CGF_PopulateFishIDs();")
            .AppendLine("   loadPage('Lengths.html');")
            .AppendLine("}")

            ' Function for when the predator button is clicked
            ' Unlike the other buttons this one just saves all catches to the database and loads up the Predator page
            .AppendLine("function CGF_PredatorButtonClick() {")
            ' Like Measure, this always goes through CGF_SaveForm, so counts tapped before leaving
            ' are inserted before Predator.html loads.
            .AppendLine("   CGF_SaveForm(CGF_PredGoodInsert, CGF_BadInsert);")
            .AppendLine("}")

            ' Callback function for the Predator insert
            ' Change the status label bottom and go to the Predator page
            .AppendLine("function CGF_PredGoodInsert() {")
            .AppendLine("   document.getElementById('CGF_StatusLabel').innerHTML = 'Loading Predator...';")
            .AppendLine("   loadPage('Predator.html');")
            .AppendLine("}")


            ' Bad insert function, shows an alert when there was an error saving the data
            .AppendLine("function CGF_BadInsert(transaction, error) {")
            ' The error arrives as the second argument, and only its message is shown. No page is
            ' loaded, so the user stays on this page with the counts intact and can try again.
            .AppendLine("   alert('Error saving the information: ' + error.message);")
            .AppendLine("}")

            ' Function for when the done button is clicked
            ' Saves all the catches and then checks the requirements
            .AppendLine("function CGF_DoneButtonClick() {")
            ' Done saves first. Only after a successful save does CGF_DoneGoodInsert ask for the
            ' required count.
            .AppendLine("   CGF_SaveForm(CGF_DoneGoodInsert, CGF_BadInsert);")
            .AppendLine("}")
            .AppendLine("function CGF_DoneGoodInsert() {")
            .AppendLine("       document.getElementById('CGF_StatusLabel').innerHTML = 'Checking requirements...';")
            .AppendLine("       var setupWeighBroker = new SetupWeighBroker();")
            ' The count is requested for the catch time in localStorage, and CSF_CheckRequirements
            ' is passed as the callback that receives it.
            .AppendLine("       setupWeighBroker.GetRequiredCount(new Date(localStorage.TimeCaught), CSF_CheckRequirements);")
            .AppendLine("}")

            ' Function for saving the form into the Fish DB by passing it onto the FishBroker
            ' This passes the list of fish (multiple) from the catches to the FishBroker
            .AppendLine("function CGF_SaveForm(GoodInsert, BadInsert) {")
            .AppendLine("   var successful = true;")
            .AppendLine("   var TripStartTime = localStorage.TripStartTime;")
            .AppendLine("   if (TripStartTime == null || TripStartTime == undefined) {")
            .AppendLine("       TripStartTime = localStorage.ReportTripStartTime;")
            .AppendLine("   }")
            ' Only the exact text '*' leads to building records. An empty flag, for example after
            ' Clear on a new record, goes straight to GoodInsert.
            .AppendLine("   if (document.getElementById('CGF_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       var FishList =  new Array();")
            .AppendLine("       var index = 0;")
            ' One Date is built from TimeCaught and shared by every fish in this save, so fish
            ' saved together carry the same time.
            .AppendLine("       var time = new Date(localStorage.TimeCaught);")
            ' Each loop starts at the loaded count and stops at the caption, building one record
            ' per fish added since load. For example, OriginalHalibutKept '2' and caption '5' run
            ' i = 2, 3 and 4, giving three kept Halibut. A caption at or below the Original runs
            ' zero times and removes nothing.
            .AppendLine("       for (var i = parseInt(localStorage.OriginalHalibutKept); i < parseInt(GetButtonText(document.getElementById('CGF_HalibutKeptButton'))); i++) {")
            ' Across the ten loops, only the species code, name and Released flag change. Trip,
            ' position and location name come from localStorage, and the fish type is always
            ' 'Groundfish'.
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '614', 'Halibut', false, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalHalibutRel); i < parseInt(GetButtonText(document.getElementById('CGF_HalibutRelButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '614', 'Halibut', true, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalLingcodKept); i < parseInt(GetButtonText(document.getElementById('CGF_LingcodKeptButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '467', 'Lingcod', false, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalLingcodRel); i < parseInt(GetButtonText(document.getElementById('CGF_LingcodRelButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '467', 'Lingcod', true, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalYelloweyeKept); i < parseInt(GetButtonText(document.getElementById('CGF_YelloweyeKeptButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '442', 'Yelloweye', false, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalYelloweyeRel); i < parseInt(GetButtonText(document.getElementById('CGF_YelloweyeRelButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '442', 'Yelloweye', true, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalQuillbackKept); i < parseInt(GetButtonText(document.getElementById('CGF_QuillbackKeptButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '424', 'Quillback', false, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalQuillbackRel); i < parseInt(GetButtonText(document.getElementById('CGF_QuillbackRelButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '424', 'Quillback', true, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalBlackKept); i < parseInt(GetButtonText(document.getElementById('CGF_BlackKeptButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '426', 'Black', false, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("       for(var i = parseInt(localStorage.OriginalBlackRel); i < parseInt(GetButtonText(document.getElementById('CGF_BlackRelButton'))); i++) {")
            .AppendLine("           FishList[index] = CGF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '426', 'Black', true, 'Groundfish', time, localStorage.LocationName);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            ' An empty list skips the broker and calls GoodInsert directly, so a flagged form with
            ' no new fish still navigates. This is the case after Clear restores the loaded
            ' counts.
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       if (FishList.length > 0){")
            .AppendLine("           fishBroker.InsertRecords(FishList, GoodInsert, BadInsert);")
            .AppendLine("       }else{")
            .AppendLine("           GoodInsert();")
            .AppendLine("       }")
            .AppendLine("   } else {")
            ' A form with no '*' flag navigates without touching the database.
            .AppendLine("       GoodInsert();")
            .AppendLine("   }")
            .AppendLine("}")

            ' Function for returning a Fish object with all the data from the catch page that is needed for saving. (single)
            ' This will return a fish object that will be used as needed depending on if multiple catches or not
            .AppendLine("function CGF_GetFish(TripID, Latitude, Longitude, HartCode, SpeciesName, Released, FishType, Time, LocationName){")
            ' Fields this page does not collect, such as Marked, Weight, Length and Soak, are set
            ' to null explicitly. Each fish therefore carries the full set of properties, not just
            ' the ones filled here.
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
            .AppendLine("   fish.Preditor = null;")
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
        End With

        Return JS.ToString
    End Function

    ''' <summary>
    ''' This value names the style sheet that GetHTML links. The script's CatchGf_Load and
    ''' CatchGf_CleanUp use the same prefix.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "CatchGf"
    End Function

    ''' <summary>
    ''' This form has no mammal section, so GetMammalHTML, GetMammalJS and GetMammalCSS each return
    ''' an empty string.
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
