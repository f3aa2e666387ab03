' Builds one mobile catch-entry form for non-salmon fish as text: plain HTML, a jQuery Mobile page
' fragment, a stylesheet and client script. Each species row has a kept counter button and a
' released counter button on either side of a name label; five rows are fixed in the markup and
' the script adds more at run time. The script shares state through localStorage (IntendedFishery,
' TimeCaught, NumSpecies, ButtonClick, TripID) and through Kept and Rel attributes on the counter
' buttons. CatchGfOther_Load fills the form through broker callbacks, and each navigation button
' saves through CGO_SaveForm before CGO_GoodFishInsert routes on ButtonClick.
Imports System.Text

''' <summary>
''' Implements MobileFormInterface by returning fixed text from each member. No member keeps state,
''' so the host may request the HTML, page, CSS and script in any order.
''' </summary>
Public Class CatchGfOther
    Implements MobileFormInterface

    ''' <summary>
    ''' Builds the standalone HTML document: a content DIV that links the stylesheet and wraps the
    ''' CatchGfOtherForm block, which holds the five fixed species rows, the fishery buttons, the
    ''' action buttons and the labels. The generated script and CSS address these same element ids,
    ''' so renaming one means changing all three strings.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New StringBuilder
        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Catch Other Groundfish</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is built from GetName, giving CatchGfOther.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName()  & ".css"" type=""text/css"" media=""screen"" />")

            .AppendLine("           <div id=""CatchGfOtherForm"">")
            .AppendLine("               <div id=""CGO_ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""CGO_RelLabel"">Released</div>")
            ' Each GUIBuilder.GetButtonHTML call gets the button id, its caption and the raw
            ' onClick text. The caption "0" on the counter buttons is the starting count that
            ' CGO_KeptRelClick parses and raises.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_ClearButton", "Clear", "onClick=""CGO_ClearBtnClick()""", True, False, False, ""))
            ' Each row button passes its own id to CGO_KeptRelClick, which looks the element up
            ' again by that id. The direction comes from the Kept or Rel attribute that
            ' CatchGfOther_Load sets, not from the id text.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept1Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept1Button')""", True, False, False, ""))
            .AppendLine("               <div id=""CGO_Name1Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel1Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel1Button')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept2Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept2Button')""", True, False, False, ""))
            .AppendLine("               <div id=""CGO_Name2Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel2Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel2Button')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept3Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept3Button')""", True, False, False, ""))
            .AppendLine("               <div id=""CGO_Name3Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel3Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel3Button')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept4Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept4Button')""", True, False, False, ""))
            .AppendLine("               <div id=""CGO_Name4Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel4Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel4Button')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept5Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept5Button')""", True, False, False, ""))
            .AppendLine("               <div id=""CGO_Name5Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel5Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel5Button')""", True, False, False, ""))
            ' Add and Delete have no click handler here, and CatchGfOther_Load hides both.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_AddButton", "Add", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_DelButton", "Delete", "", True, False, False, ""))
            ' Salmon and Grndfish switch to another fishery. When the changed flag shows an
            ' asterisk, their handlers save pending counts first.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_SalmonButton", "Salmon", "onClick=""CGO_SalmonButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_OtherButton", "Grndfish", "onClick=""CGO_OtherButtonClick()""", True, False, False, ""))
            ' The script writes progress text here, such as 'Loading Salmon...' or 'Inserting 3
            ' new fish.'.
            .AppendLine("               <div id=""CGO_StatusLabel"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_MeasureButton", "Measure", "onClick=""CGO_MeasureBtnClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_PredatorButton", "Predator", "onClick=""CGO_PredatorBtnClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_DoneButton", "Done", "onClick=""CGO_DoneBtnClick()""", True, False, False, ""))
            ' These three labels start empty. CGO_PredatorLabel receives a saved predator in
            ' CGO_LoadForm and is read back by CGO_SaveForm2. The script here clears and
            ' repositions the other two but writes no text into them.
            .AppendLine("               <div id=""CGO_LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_MarkedLabel"">&nbsp;</div>")
            .AppendLine("           </div>")

            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return HTML.ToString()
    End Function

    ''' <summary>
    ''' Builds the jQuery Mobile form: the same rows and labels inside CGO_SpeciesPanel, without the
    ''' HTML shell or the stylesheet link. CatchGfOther_CleanUp and CatchGfOther_Load2 look up
    ''' CGO_SpeciesPanel by id, and this markup defines it, so the dynamically added rows live
    ''' inside this panel.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim JQ As New StringBuilder
        With JQ
            .AppendLine("               <DIV id=""CGO_SpeciesPanel"">")
            .AppendLine("               <div id=""CGO_ChangedFlagLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_KeptLabel"">Kept</div>")
            .AppendLine("               <div id=""CGO_RelLabel"">Released</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_ClearButton", "Clear", "onClick=""CGO_ClearBtnClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept1Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept1Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_Name1Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel1Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel1Button')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept2Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept2Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_Name2Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel2Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel2Button')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept3Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept3Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_Name3Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel3Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel3Button')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept4Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept4Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_Name4Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel4Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel4Button')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Kept5Button", "0", "onClick=""CGO_KeptRelClick('CGO_Kept5Button')""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_Name5Label"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_Rel5Button", "0", "onClick=""CGO_KeptRelClick('CGO_Rel5Button')""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_AddButton", "Add", "", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_DelButton", "Delete", "", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_SalmonButton", "Salmon", "onClick=""CGO_SalmonButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_OtherButton", "Grndfish", "onClick=""CGO_OtherButtonClick()""", True, True, False, ""))
            ' Rockfish and Otherfish appear only in this page variant. CatchGfOther_Load and the
            ' count callbacks show or hide them based on IntendedFishery and on how many species
            ' records of each type exist.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_RockfishButton", "Rockfish", "onClick=""CGO_RockfishButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_OtherfishButton", "Otherfish", "onClick=""CGO_OtherfishButtonClick()""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_StatusLabel"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_MeasureButton", "Measure", "onClick=""CGO_MeasureBtnClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_PredatorButton", "Predator", "onClick=""CGO_PredatorBtnClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CGO_DoneButton", "Done", "onClick=""CGO_DoneBtnClick()""", True, True, False, ""))
            .AppendLine("               <div id=""CGO_LengthWeightLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_PredatorLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""CGO_MarkedLabel"">&nbsp;</div>")
            .AppendLine("               </DIV>")

        End With
        Return JQ.ToString()
    End Function

    ''' <summary>
    ''' Emits absolute-position rules for a 240 by 320 px form. The row geometry here must agree
    ''' with numbers repeated in the script. Rows are 35 px apart (28 px buttons plus a 7 px gap),
    ''' kept buttons sit at left 7, released buttons at left 178 and name labels at left 62. The
    ''' default tops of the fishery, action and status elements are the values CatchGfOther_CleanUp
    ''' restores.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New StringBuilder
        Dim offset As Integer
        With CSS
            ' Left 50% plus a margin-left of -120 px, half the 240 px width, centres the form
            ' horizontally.
            .AppendLine("#CatchGfOtherForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#CGO_KeptLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 6px;")
            .AppendLine("   top: 4px;")
            .AppendLine("   width: 61px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("}")
            .AppendLine("#CGO_RelLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:166px;")
            .AppendLine("top:4px;")
            .AppendLine("width:74px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("text-align:center;}")
            ' GetButtonCSS receives an id, two colours, a position and a size. Clear sits at x 89,
            ' between the Kept and Released headings.
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_ClearButton", Color.White, Color.Black, New Point(89, 1), New Size(60, 24), False, 14, True, False))
            ' The changed flag is a small right-aligned label to the left of Clear. The script
            ' puts '*' in it after an unsaved tap and empties it after a load, a clear or a reset.
            .AppendLine("#CGO_ChangedFlagLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:55px;")
            .AppendLine("top:1px;")
            .AppendLine("width:35px;")
            .AppendLine("height:10px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("text-align: right;}")
            offset = 0
            ' All row buttons and name labels move down by this offset. For example, row 1's kept
            ' button top is 24 + 3 = 27 px and row 5's is 164 + 3 = 167 px; the script's formula
            ' for dynamic rows starts from that 167.
            offset = 3
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Kept1Button", Color.White, Color.Black, New Point(7, 24 + offset), New Size(55, 28), False, 16, True, False))
            ' Name labels are clipped with an ellipsis at 116 px. That is the gap from the kept
            ' button's right edge at 62 to the released button at 178.
            .AppendLine("#CGO_Name1Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & 26 + offset & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   text-align: center;")
            ' Labels start hidden. CatchGfOther_Load2 makes one visible for each species it fills
            ' in, and CatchGfOther_CleanUp hides all five again.
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Rel1Button", Color.White, Color.Black, New Point(178, 24 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Kept2Button", Color.White, Color.Black, New Point(7, 59 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CGO_Name2Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & 59 + offset & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Rel2Button", Color.White, Color.Black, New Point(178, 59 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Kept3Button", Color.White, Color.Black, New Point(7, 94 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CGO_Name3Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & 94 + offset & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Rel3Button", Color.White, Color.Black, New Point(178, 94 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Kept4Button", Color.White, Color.Black, New Point(7, 129 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CGO_Name4Label {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & 129 + offset & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Rel4Button", Color.White, Color.Black, New Point(178, 129 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Kept5Button", Color.White, Color.Black, New Point(7, 164 + offset), New Size(55, 28), False, 16, True, False))
            .AppendLine("#CGO_Name5Label{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 62px;")
            .AppendLine("   top: " & 164 + offset & "px;")
            .AppendLine("   width: 116px;")
            .AppendLine("   max-width: 116px;")
            .AppendLine("   overflow: hidden;")
            .AppendLine("   text-overflow: ellipsis;")
            .AppendLine("   height: 28px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_Rel5Button", Color.White, Color.Black, New Point(178, 164 + offset), New Size(55, 28), False, 16, True, False))

            ' Add and Delete overlap the Salmon and Grndfish buttons at nearly the same height.
            ' The script hides Add and Delete on load, which leaves the fishery buttons visible in
            ' that area.
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_AddButton", Color.White, Color.Black, New Point(17, 198), New Size(77, 34), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_DelButton", Color.White, Color.Black, New Point(149, 198), New Size(77, 34), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_SalmonButton", Color.Salmon, Color.Black, New Point(24, 205), New Size(77, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_OtherButton", Color.Wheat, Color.Black, New Point(142, 205), New Size(77, 34), False, 12, True, False))
            ' Here Rockfish and Otherfish sit 37 px below Salmon and Grndfish. When rows are
            ' added, the script places them 34 px below instead.
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_RockfishButton", Color.BlueViolet, Color.Black, New Point(24, 242), New Size(77, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_OtherfishButton", Color.Aquamarine, Color.Black, New Point(142, 242), New Size(77, 34), False, 12, True, False))
            ' Measure, Done and Predator share top 291. Done is taller (58 px) and sits between
            ' the other two at x 90.
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_MeasureButton", Color.White, Color.Black, New Point(0, 291), New Size(79, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_PredatorButton", Color.White, Color.Black, New Point(160, 291), New Size(79, 34), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("CGO_DoneButton", Color.White, Color.Black, New Point(90, 291), New Size(62, 58), False, 15, True, False))
            ' The status label spans the form width at top 273, just above the action buttons.
            ' CatchGfOther_CleanUp restores this top. When rows are added, Load2 moves it to 33 px
            ' below the Rockfish button.
            .AppendLine("#CGO_StatusLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:273px;")
            .AppendLine("width:237px;")
            .AppendLine("height:17px;")
            .AppendLine("margin:auto;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("text-align:center;}")
            ' The default top of 294 equals the Done top of 291 plus 3, the same offset the script
            ' reapplies when it moves the buttons.
            .AppendLine("#CGO_LengthWeightLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:294px;")
            .AppendLine("width:89px;")
            .AppendLine("height:26px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            ' The default top of 275 equals the predator button's 291 minus 16, matching the
            ' script's repositioning rule.
            .AppendLine("#CGO_PredatorLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 275px;")
            .AppendLine("   left: 165px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   width: 85px;")
            .AppendLine("   font-size: 11px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")
            ' The default top of 307 equals the Done top of 291 plus 16, matching the script's
            ' repositioning rule.
            .AppendLine("#CGO_MarkedLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:150px;")
            .AppendLine("top:307px;")
            .AppendLine("width:90px;")
            .AppendLine("height:13px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("text-align:right;}")
        End With
        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Returns the client script. Loading runs CatchGfOther_Load, whose broker callbacks are
    ''' CGO_IsRockfishButtonNeeded, CGO_IsOtherfishButtonNeeded, CatchGfOther_Load2 (which continues
    ''' into CGO_LoadForm) and CGO_SetupLenPredBtns. Button handlers set localStorage.ButtonClick
    ''' and call CGO_SaveForm, which continues into CGO_SaveForm2. That function inserts pending
    ''' fish when there are any, then reaches CGO_GoodFishInsert to route by ButtonClick.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New System.Text.StringBuilder
        With JS
            ' Resets the form for the current IntendedFishery. It clears labels, hides all
            ' counters and action buttons, and zeroes the Kept and Rel attributes. It then queries
            ' the brokers to fill in rows and decide which buttons show.
            .AppendLine("function CatchGfOther_Load(){")
            .AppendLine("   CGO_ClearAllLabels();")
            .AppendLine("   HideButton(document.getElementById('CGO_Kept1Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Rel1Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Kept2Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Rel2Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Kept3Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Rel3Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Kept4Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Rel4Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Kept5Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_Rel5Button'));")
            .AppendLine("   HideButton(document.getElementById('CGO_PredatorButton'));")
            .AppendLine("   HideButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   HideButton(document.getElementById('CGO_DelButton'));")
            .AppendLine("   HideButton(document.getElementById('CGO_AddButton'));")
            ' The Kept or Rel attribute counts taps made since the last load. CGO_KeptRelClick
            ' uses whichever attribute exists to choose the direction, and CGO_SaveForm2 inserts
            ' exactly this many new fish per row.
            .AppendLine("   document.getElementById('CGO_Kept1Button').setAttribute('Kept', '0');")
            .AppendLine("   document.getElementById('CGO_Rel1Button').setAttribute('Rel', '0');")
            .AppendLine("   document.getElementById('CGO_Kept2Button').setAttribute('Kept','0');")
            .AppendLine("   document.getElementById('CGO_Rel2Button').setAttribute('Rel', '0');")
            .AppendLine("   document.getElementById('CGO_Kept3Button').setAttribute('Kept','0');")
            .AppendLine("   document.getElementById('CGO_Rel3Button').setAttribute('Rel', '0');")
            .AppendLine("   document.getElementById('CGO_Kept4Button').setAttribute('Kept','0');")
            .AppendLine("   document.getElementById('CGO_Rel4Button').setAttribute('Rel', '0');")
            .AppendLine("   document.getElementById('CGO_Kept5Button').setAttribute('Kept','0');")
            .AppendLine("   document.getElementById('CGO_Rel5Button').setAttribute('Rel', '0');")
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            ' Sets the initial fishery button state: the button for the fishery already on screen
            ' is hidden and the other is shown. Any other IntendedFishery value, such as
            ' Groundfish, shows both. The two count callbacks below then show or hide each button
            ' by record count.
            .AppendLine("   if(localStorage.IntendedFishery == 'Rockfish') {")
            .AppendLine("       HideButton(document.getElementById('CGO_RockfishButton'));")
            .AppendLine("       ShowButton(document.getElementById('CGO_OtherfishButton'));")
            .AppendLine("   }")
            .AppendLine("   else if(localStorage.IntendedFishery == 'Other') {")
            .AppendLine("       HideButton(document.getElementById('CGO_OtherfishButton'));")
            .AppendLine("       ShowButton(document.getElementById('CGO_RockfishButton'));")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       ShowButton(document.getElementById('CGO_RockfishButton'));")
            .AppendLine("       ShowButton(document.getElementById('CGO_OtherfishButton'));")
            .AppendLine("   }")
            ' Each callback receives the number of species records of that type and shows the
            ' matching button when the number is above zero.
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Rockfish', CGO_IsRockfishButtonNeeded);")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Other', CGO_IsOtherfishButtonNeeded);")
            ' Species rows come from SpeciesOtherBroker, filtered by IntendedFishery.
            ' CatchGfOther_Load2 builds the rows and then loads the fish already saved.
            .AppendLine("   speciesOtherBroker.GetRecordsBySpeciesType(localStorage.IntendedFishery, CatchGfOther_Load2);")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' If any fish exists for TimeCaught, Measure and Predator are shown; otherwise both
            ' stay hidden.
            .AppendLine("   fishBroker.GetRecordCountByTime(new Date(localStorage.TimeCaught), CGO_SetupLenPredBtns);")
            .AppendLine("}")
            ' Undoes a previous load so CatchGfOther_Load can run again on the same page, as the
            ' Rockfish and Otherfish switches require. It drops the Len_FishIDs and Mark_FishIDs
            ' lists and sets counter captions back to 0. It also hides the name labels, removes
            ' dynamic rows, drops NumSpecies and returns moved elements to their CSS positions.
            .AppendLine("function CatchGfOther_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Kept1Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Rel1Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Kept2Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Rel2Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Kept3Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Rel3Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Kept4Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Rel4Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Kept5Button'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CGO_Rel5Button'), '0');")
            .AppendLine("   document.getElementById('CGO_Name1Label').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('CGO_Name2Label').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('CGO_Name3Label').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('CGO_Name4Label').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('CGO_Name5Label').style.visibility = 'hidden';")
            ' Dynamic rows are children of CGO_SpeciesPanel. Fixed rows 1 to 5 are kept.
            .AppendLine("   var p = document.getElementById('CGO_SpeciesPanel');")
            .AppendLine("   for(var i = 0 ; i < p.childNodes.length; i++) {")
            .AppendLine("       if (p.childNodes[i].id != undefined){")
            ' Strips the known prefixes and suffixes to get the row number: 'CGO_Kept7Button_div'
            ' becomes '7', and 'CGO_Name7Label' becomes '7'. An id that reduces to text parseInt
            ' cannot read fails the > 5 test and stays. For example, 'CGO_KeptLabel' reduces to ''
            ' and gives NaN.
            .AppendLine("           var rowNumber = p.childNodes[i].id.replace('CGO_Kept','').replace('CGO_Rel','').replace('CGO_Name','').replace('Button_div','').replace('Label','');")
            .AppendLine("           if (parseInt(rowNumber) > 5){")
            .AppendLine("               p.removeChild(p.childNodes[i]);")
            ' childNodes is live, so removing a node shifts the next one into index i. Stepping i
            ' back keeps that node from being skipped.
            .AppendLine("               i = i -1 ;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' With NumSpecies removed, the loops in CGO_ClearBtnClick and CGO_SaveForm2 run zero
            ' times until CatchGfOther_Load2 sets it again.
            .AppendLine("   localStorage.removeItem('NumSpecies');")
            ' Restores the default layout from GetCSS: Salmon and Grndfish at 205, Rockfish and
            ' Otherfish at 242, Done, Measure and Predator at 291, and the status label at 273.
            .AppendLine("   document.getElementById('CGO_SalmonButton_div').style.top = 205 + 'px';")
            .AppendLine("   document.getElementById('CGO_OtherButton_div').style.top = document.getElementById('CGO_SalmonButton_div').style.top;")
            .AppendLine("   document.getElementById('CGO_RockfishButton_div').style.top = 242 + 'px';")
            .AppendLine("   document.getElementById('CGO_OtherfishButton_div').style.top = document.getElementById('CGO_RockfishButton_div').style.top;")
            ' The VB concatenation writes the literal 291 into the script text.
            .AppendLine("   document.getElementById('CGO_DoneButton_div').style.top = " & 291 & " + 'px';")
            .AppendLine("   document.getElementById('CGO_MeasureButton_div').style.top = document.getElementById('CGO_DoneButton_div').style.top;")
            .AppendLine("   document.getElementById('CGO_PredatorButton_div').style.top = document.getElementById('CGO_DoneButton_div').style.top;")
            ' The labels follow the button row: the predator label sits 16 px above its top,
            ' length/weight 3 px below and the marked label 16 px below. With a top of 291 they
            ' land at 275, 294 and 307.
            .AppendLine("   document.getElementById('CGO_PredatorLabel').style.top = parseInt(document.getElementById('CGO_PredatorButton_div').style.top.replace('px', '')) - 16 + 'px';")
            .AppendLine("   document.getElementById('CGO_LengthWeightLabel').style.top = parseInt(document.getElementById('CGO_DoneButton_div').style.top.replace('px','')) + 3 + 'px';")
            .AppendLine("   document.getElementById('CGO_MarkedLabel').style.top = parseInt(document.getElementById('CGO_DoneButton_div').style.top.replace('px','')) + 16 + 'px';")
            .AppendLine("   document.getElementById('CGO_StatusLabel').style.top = 273 + 'px';")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGO_PredatorLabel').innerHTML = '';")
            .AppendLine("}")
            ' Callback that receives the species list for the current fishery. The first five
            ' species fill the fixed rows, and each later species gets a new row built in script.
            ' Each name label keeps the species record on its value property, and CGO_SaveForm2
            ' reads code, name and type from it.
            .AppendLine("function CatchGfOther_Load2(SpeciesOtherGfList){")
            .AppendLine("   var btnText;")
            .AppendLine("   var SpeciesLabel;")
            .AppendLine("   var newKeptButton = null;")
            .AppendLine("   var newRelButton = null;")
            ' NumSpecies is the row count that CGO_LoadForm, CGO_ClearBtnClick and CGO_SaveForm2
            ' loop over. It counts both fixed and dynamic rows.
            .AppendLine("   localStorage.NumSpecies = SpeciesOtherGfList.length;")
            .AppendLine("   for(var i = 0; i < SpeciesOtherGfList.length; i++) {")
            .AppendLine("       btnText = SpeciesOtherGfList[i].SpeciesName;")
            .AppendLine("       if(i < 5) {")
            ' Drops a trailing fishery word from the displayed name, ignoring case. With
            ' IntendedFishery 'Rockfish', 'Yelloweye Rockfish' ends with ' rockfish' and displays
            ' as 'Yelloweye'. CGO_LoadForm strips saved fish names the same way so the two match.
            .AppendLine("           if (btnText.toLowerCase().endsWith(' ' + localStorage.IntendedFishery.toLowerCase())) {")
            .AppendLine("               btnText = btnText.substring(0, btnText.toLowerCase().lastIndexOf(' ' + localStorage.IntendedFishery.toLowerCase()));")
            .AppendLine("           }")
            .AppendLine("           ShowButton(document.getElementById('CGO_Kept' + (i + 1) + 'Button'));")
            .AppendLine("           document.getElementById('CGO_Name' + (i + 1) + 'Label').style.visibility = 'visible';")
            ' Replacing with a plain string swaps only the first space for &nbsp;. CGO_LoadForm
            ' reverses that single substitution before it compares.
            .AppendLine("           document.getElementById('CGO_Name' + (i + 1) + 'Label').innerHTML = btnText.replace(' ', '&nbsp;');")
            .AppendLine("           $(document.getElementById('CGO_Name' + (i + 1) + 'Label')).attr('SpeciesName', SpeciesOtherGfList[i]);")
            .AppendLine("           ShowButton(document.getElementById('CGO_Rel' + (i + 1) + 'Button'));")
            ' The full species record is stored on the label element rather than in its text.
            ' Trimmed display names therefore still save their SpeciesCode, SpeciesName and
            ' SpeciesType.
            .AppendLine("           document.getElementById('CGO_Name' + (i + 1) + 'Label').value = SpeciesOtherGfList[i];")
            .AppendLine("       }")
            .AppendLine("       else {")
            ' From the sixth species on (i = 5), top = (i - 4) * (28 + 7) + 167. That gives 202 px
            ' for i = 5 and 237 px for i = 6, each 35 px below the previous row, as in the fixed
            ' rows. VB splices the literals 28, 55, 7 and 178 into the script; they match the
            ' fixed rows' button size and left edges.
            .AppendLine("           newKeptButton = GetNewButton('CGO_Kept' + (i + 1) + 'Button', " & 28 & " + 'px', " & 55 & " + 'px', " & 7 & " + 'px', (i-4) * (" & 28 & " + 7 ) + 167 + 'px', 16,true,false, 'white', 'black', 0, 'data-mini=""true"" data-theme=""c"" data-inline=""false""');")
            .AppendLine("           newRelButton = GetNewButton('CGO_Rel' + (i + 1) + 'Button', " & 28 & " + 'px', " & 55 & " + 'px', " & 178 & " + 'px', (i-4) * (" & 28 & " + 7) + 167 + 'px', 16,true,false, 'white', 'black', 0, 'data-mini=""true"" data-theme=""c"" data-inline=""false""');")
            .AppendLine("       document.getElementById('CGO_SpeciesPanel').appendChild(newKeptButton);")
            .AppendLine("       document.getElementById('CGO_SpeciesPanel').appendChild(newRelButton);")
            ' The new name label is created and styled inline to match the fixed CGO_NameNLabel
            ' rules, because the stylesheet has no rule for its id.
            .AppendLine("       SpeciesLabel = document.createElement('div');")
            .AppendLine("       SpeciesLabel.id = 'CGO_Name' + (i+1) + 'Label';")
            .AppendLine("       SpeciesLabel.style.cssText = 'text-overflow: ellipsis; max-width: 116px;';")
            .AppendLine("       SpeciesLabel.style.position = 'absolute';")
            .AppendLine("       if (btnText.toLowerCase().endsWith(' ' + localStorage.IntendedFishery.toLowerCase())) {")
            .AppendLine("           btnText = btnText.substring(0, btnText.toLowerCase().lastIndexOf(' ' + localStorage.IntendedFishery.toLowerCase()));")
            .AppendLine("       }")
            .AppendLine("       SpeciesLabel.innerHTML = btnText.replace(' ','&nbsp;');")
            .AppendLine("       SpeciesLabel.style.left = '62px';")
            ' The label top is the kept button's top plus 5, for example 207 px beside the 202 px
            ' button of the sixth row.
            .AppendLine("       SpeciesLabel.style.top =  parseInt(newKeptButton.style.top.replace('px','')) + 5 + 'px';")
            .AppendLine("       SpeciesLabel.style.width  = '116px';")
            .AppendLine("       SpeciesLabel.style.textAlign = 'center';")
            .AppendLine("       SpeciesLabel.style.fontSize = '16pt';")
            .AppendLine("       SpeciesLabel.style.fontWeight = 'bold';")
            .AppendLine("       SpeciesLabel.style.visibility = 'visible';")
            .AppendLine("       SpeciesLabel.style.overflow = 'hidden';")
            .AppendLine("       SpeciesLabel.style.verticalAlign = 'middle';")
            .AppendLine("       $('#' + SpeciesLabel.id.replace('_div', '')).attr('SpeciesName', SpeciesOtherGfList[i]);")
            .AppendLine("       SpeciesLabel.value = SpeciesOtherGfList[i];")
            .AppendLine("       SpeciesLabel.style.height = '28px';")
            .AppendLine("       document.getElementById('CGO_SpeciesPanel').appendChild(SpeciesLabel);")
            ' After insertion, the new buttons get jQuery Mobile's button widget, the same click
            ' handler and a zero Kept or Rel attribute as the fixed rows. CGO_KeptRelClick,
            ' CGO_ClearBtnClick and CGO_SaveForm2 then treat them alike.
            .AppendLine("       $('#CGO_Kept' + (i+1) + 'Button').button();")
            .AppendLine("       $('#CGO_Rel' + (i+1) + 'Button').button();")
            ' Ids returned by GetNewButton have any '_div' suffix removed to reach the button
            ' itself. The handler passes the clicked element's id to CGO_KeptRelClick.
            .AppendLine("       $('#' + newKeptButton.id.replace('_div', '')).bind('click', function() {CGO_KeptRelClick($(this).get(0).id);});")
            .AppendLine("       $('#' + newKeptButton.id.replace('_div', '')).attr('Kept', '0');")
            .AppendLine("       $('#' + newRelButton.id.replace('_div', '')).bind('click', function() {CGO_KeptRelClick($(this).get(0).id);});")
            .AppendLine("       $('#' + newRelButton.id.replace('_div', '')).attr('Rel', '0');")
            .AppendLine("       }")
            .AppendLine("   }")
            ' With more than five rows, the fishery, status and action elements move below the
            ' last row. For six species, Salmon and Grndfish go to (6 - 4) * 35 + 167 = 237 and
            ' Rockfish and Otherfish 34 px lower at 271. Status goes to 271 + 33 = 304, Done,
            ' Measure and Predator to 271 + 50 = 321, and the three labels to 305, 324 and 337.
            .AppendLine("       if (parseInt(localStorage.NumSpecies) > 5){")
            .AppendLine("           document.getElementById('CGO_SalmonButton_div').style.top = (SpeciesOtherGfList.length - 4) * (" & 28 & " + 7) + 167 + 'px';")
            .AppendLine("           document.getElementById('CGO_OtherButton_div').style.top = document.getElementById('CGO_SalmonButton_div').style.top;")
            .AppendLine("           document.getElementById('CGO_RockfishButton_div').style.top = (SpeciesOtherGfList.length - 4) * (" & 28 & " + 7) + 167 + 34 + 'px';")
            .AppendLine("           document.getElementById('CGO_OtherfishButton_div').style.top = document.getElementById('CGO_RockfishButton_div').style.top;")
            .AppendLine("           document.getElementById('CGO_StatusLabel').style.top = parseInt(document.getElementById('CGO_RockfishButton_div').style.top.replace('px', '')) + 33 + 'px';")
            .AppendLine("           document.getElementById('CGO_DoneButton_div').style.top = parseInt(document.getElementById('CGO_OtherfishButton_div').style.top.replace('px','')) + 50 + 'px';")
            .AppendLine("           document.getElementById('CGO_MeasureButton_div').style.top = document.getElementById('CGO_DoneButton_div').style.top;")
            .AppendLine("           document.getElementById('CGO_PredatorButton_div').style.top = document.getElementById('CGO_DoneButton_div').style.top;")
            .AppendLine("           document.getElementById('CGO_PredatorLabel').style.top = parseInt(document.getElementById('CGO_PredatorButton_div').style.top.replace('px', '')) - 16 + 'px';")
            .AppendLine("           document.getElementById('CGO_LengthWeightLabel').style.top = parseInt(document.getElementById('CGO_DoneButton_div').style.top.replace('px','')) + 3 + 'px';")
            .AppendLine("           document.getElementById('CGO_MarkedLabel').style.top = parseInt(document.getElementById('CGO_DoneButton_div').style.top.replace('px','')) + 16 + 'px';")
            .AppendLine("       }")
            ' Saved fish load only after the rows exist, because CGO_LoadForm matches them to the
            ' name labels.
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       fishBroker.GetRecordsByTimeType(new Date(localStorage.TimeCaught), localStorage.IntendedFishery, CGO_LoadForm);")
            .AppendLine("}")
            ' Replays saved fish into the counters: each fish whose trimmed name equals a row's
            ' label text clicks that row's kept or released button once. The click raises the
            ' caption, then the attribute is reset to 0. The caption thus shows the saved total
            ' while Kept and Rel count only new taps. Example: three saved kept fish show 3 with
            ' Kept 0; two more taps show 5 with Kept 2, and a save inserts two fish.
            .AppendLine("function CGO_LoadForm(FishList){")
            .AppendLine("   var fish;")
            .AppendLine("   var fishName;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            ' Each fish is compared with every row, so a fish whose name matches no row changes
            ' nothing.
            .AppendLine("       for(var j = 0; j < parseInt(localStorage.NumSpecies) ; j++) {")
            .AppendLine("           fishName = fish.SpeciesName;")
            .AppendLine("           if (fish.SpeciesName.toLowerCase().endsWith(' ' + localStorage.IntendedFishery.toLowerCase())) {")
            .AppendLine("               fishName = fish.SpeciesName.substring(0, fish.SpeciesName.toLowerCase().lastIndexOf(' ' + localStorage.IntendedFishery.toLowerCase()));")
            .AppendLine("           }")
            .AppendLine("           if(document.getElementById('CGO_Name' + (j+1) + 'Label').innerHTML.replace('&nbsp;',' ') == fishName) {")
            ' A fish with Released false goes to the kept button; one with Released true goes to
            ' the released button.
            .AppendLine("               if(!fish.Released) {")
            .AppendLine("                   CGO_KeptRelClick('CGO_Kept' + (j+1) + 'Button');")
            .AppendLine("                   document.getElementById('CGO_Kept' + (j+1) + 'Button').setAttribute('Kept', '0');")
            .AppendLine("               } else {")
            .AppendLine("                   CGO_KeptRelClick('CGO_Rel' + (j+1) + 'Button');")
            .AppendLine("                   document.getElementById('CGO_Rel' + (j+1) + 'Button').setAttribute('Rel', '0');")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' A predator saved earlier in localStorage is shown again along with its button.
            .AppendLine("   if (localStorage.SavedPredator != undefined) {")
            .AppendLine("       document.getElementById('CGO_PredatorLabel').innerHTML = localStorage.SavedPredator;")
            .AppendLine("       ShowButton(document.getElementById('CGO_PredatorButton'));")
            .AppendLine("   }")
            ' Measure shows when saved fish exist for this time and fishery, and hides when none
            ' do.
            .AppendLine("   if (FishList.length > 0){")
            .AppendLine("       ShowButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       HideButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   }")
            ' The replayed clicks set the changed flag. Clearing it here marks the form as
            ' unchanged, so the fishery switches save only after a real tap sets it again.
            .AppendLine("   document.getElementById('CGO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")
            .AppendLine("function CGO_ClearAllLabels() {")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGO_MarkedLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGO_LengthWeightLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGO_PredatorLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CGO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")
            ' Shared tap handler for kept and released buttons. It raises the displayed count, and
            ' the pending count in whichever of the Kept or Rel attributes the button carries. It
            ' then shows Measure and Predator and sets the changed flag to '*'. A button with
            ' neither attribute still gets a higher caption but no pending count.
            .AppendLine("function CGO_KeptRelClick(sender) {")
            .AppendLine("   var button = document.getElementById(sender);")
            ' The caption holds the running total; parseInt turns it back into a number, so '4'
            ' becomes 5.
            .AppendLine("   var count = GetButtonText(button);")
            .AppendLine("   SetButtonText(button, 1 + parseInt(count));")
            .AppendLine("   if (button.hasAttribute('Kept')) {")
            .AppendLine("       var KeptValue = button.getAttribute('Kept');")
            .AppendLine("       button.setAttribute('Kept', parseInt(KeptValue) + 1);")
            .AppendLine("   }")
            .AppendLine("   else if(button.hasAttribute('Rel')) {")
            .AppendLine("       var RelValue = button.getAttribute('Rel');")
            .AppendLine("       button.setAttribute('Rel', parseInt(RelValue) + 1);")
            .AppendLine("   }")
            .AppendLine("   ShowButton(document.getElementById('CGO_PredatorButton'));")
            .AppendLine("   ShowButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   document.getElementById('CGO_ChangedFlagLabel').innerHTML = '*';")
            .AppendLine("}")
            ' Receives the count of fish at TimeCaught. A count above zero shows Measure and
            ' Predator; zero or less hides both.
            .AppendLine("function CGO_SetupLenPredBtns(RecordCount) {")
            .AppendLine("   if(RecordCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CGO_PredatorButton'));")
            .AppendLine("       ShowButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CGO_PredatorButton'));")
            .AppendLine("       HideButton(document.getElementById('CGO_MeasureButton'));")
            .AppendLine("   }")
            .AppendLine("}")
            ' The Rockfish and Otherfish visibility callbacks override the fishery-based defaults
            ' from CatchGfOther_Load when they return. A positive count shows the button;
            ' otherwise it is hidden.
            .AppendLine("function CGO_IsRockfishButtonNeeded(RockfishCount){")
            .AppendLine("   if (RockfishCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CGO_RockfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CGO_RockfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CGO_IsOtherfishButtonNeeded(OtherfishCount){")
            .AppendLine("   if (OtherfishCount > 0){")
            .AppendLine("       ShowButton(document.getElementById('CGO_OtherfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CGO_OtherfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")
            ' Undoes pending taps without touching saved fish: each caption drops by its Kept or
            ' Rel value, and both attributes return to 0. Example: caption 5 with Kept 2 becomes
            ' 3, the saved total. Rows with nothing pending keep their captions.
            .AppendLine("function CGO_ClearBtnClick() {")
            .AppendLine("   var kept = 0;")
            .AppendLine("   var rel = 0;")
            .AppendLine("   var keptCount = 0;")
            .AppendLine("   var relCount = 0;")
            .AppendLine("   for (var i = 0;i < parseInt(localStorage.NumSpecies); i++){")
            .AppendLine("       keptCount = parseInt(GetButtonText(document.getElementById('CGO_Kept' + (i+1) + 'Button')));")
            .AppendLine("       relCount = parseInt(GetButtonText(document.getElementById('CGO_Rel' + (i+1) + 'Button')));")
            .AppendLine("       kept = parseInt(document.getElementById('CGO_Kept' + (i+1) + 'Button').getAttribute('Kept'));")
            .AppendLine("       rel = parseInt(document.getElementById('CGO_Rel' + (i+1) + 'Button').getAttribute('Rel'));")
            ' Both counts must be positive; a zero or NaN attribute leaves the caption alone.
            .AppendLine("       if (kept > 0 && keptCount > 0){")
            .AppendLine("           SetButtonText(document.getElementById('CGO_Kept' + (i+1) + 'Button'), keptCount - kept);")
            .AppendLine("       }")
            .AppendLine("       if(rel > 0 && relCount > 0) {")
            .AppendLine("           SetButtonText(document.getElementById('CGO_Rel' + (i+1) + 'Button'), relCount - rel);")
            .AppendLine("       }")
            .AppendLine("       document.getElementById('CGO_Kept' + (i+1) + 'Button').setAttribute('Kept', '0');")
            .AppendLine("       document.getElementById('CGO_Rel' + (i+1) + 'Button').setAttribute('Rel', '0');")
            .AppendLine("   }")
            ' With nothing pending, the changed flag is cleared. Measure and Predator visibility
            ' is then recomputed from the fish already stored for TimeCaught.
            .AppendLine("   document.getElementById('CGO_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   fishBroker.GetRecordCountByTime(new Date(localStorage.TimeCaught), CGO_SetupLenPredBtns);")
            .AppendLine("}")
            ' Saving starts by fetching the current trip, whose id each new fish needs.
            .AppendLine("function CGO_SaveForm() {")
            .AppendLine("   var tripBroker  = new TripBroker();")
            .AppendLine("   tripBroker.GetCurrentTrip(CGO_SaveForm2);")
            .AppendLine("}")
            ' Builds one fish object per pending tap and decides whether to insert. Kept taps
            ' produce fish with Released false and released taps produce Released true. All fish
            ' in the batch share the same TimeCaught, position, location and predator.
            .AppendLine("function CGO_SaveForm2(Trip) {")
            ' TripID is copied into localStorage and read back from there for each fish.
            .AppendLine("   localStorage.TripID = Trip.TripID;")
            .AppendLine("   var Predator = document.getElementById('CGO_PredatorLabel').innerHTML;")
            ' An empty label, or the initial &nbsp;, saves no predator. Otherwise the same
            ' predator is attached to every fish in this save.
            .AppendLine("   if(Predator == '' || Predator == '&nbsp;') {")
            .AppendLine("       Predator = null;")
            .AppendLine("   }")
            .AppendLine("   var FishList = new Array();")
            .AppendLine("   var TotalFish = 0;")
            .AppendLine("   var fish;")
            ' Time is parsed once, so every fish in this batch shares one Date value.
            .AppendLine("   var Time = new Date(localStorage.TimeCaught);")
            ' localStorage.NumSpecies is a string here; the < comparison converts it to a number,
            ' and a missing value ends the loop at once.
            .AppendLine("   for(var j = 0; j < localStorage.NumSpecies; j++) {")
            .AppendLine("       var keptButton = document.getElementById('CGO_Kept' + (j+1) + 'Button');")
            .AppendLine("       var relButton = document.getElementById('CGO_Rel' + (j+1) + 'Button');")
            ' Only the pending Kept and Rel values are used, so fish already saved and replayed by
            ' CGO_LoadForm are not inserted again.
            .AppendLine("       var kept = parseInt(keptButton.getAttribute('Kept'));")
            .AppendLine("       var rel = parseInt(relButton.getAttribute('Rel'));")
            .AppendLine("       if (kept > 0) {")
            .AppendLine("           for (var i = 0; i < kept; i++) {")
            .AppendLine("               FishList[TotalFish] = CGO_GetFish(localStorage.TripID, localStorage.latitudeCaught, localStorage.LongitudeCaught, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesCode, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesName, false, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesType, Time, Predator, localStorage.LocationName);")
            .AppendLine("               TotalFish++;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("       if (rel > 0){")
            .AppendLine("           for (var i = 0; i < rel; i++) {")
            .AppendLine("               FishList[TotalFish] = CGO_GetFish(localStorage.TripID, localStorage.latitudeCaught, localStorage.LongitudeCaught, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesCode, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesName, true, document.getElementById('CGO_Name' + (j+1) + 'Label').value.SpeciesType, Time, Predator, localStorage.LocationName);")
            .AppendLine("               TotalFish++;")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' There are three outcomes. With no pending fish, the status shows 'Fish Now...' and
            ' control goes straight to routing. Pending fish with an empty changed flag also go to
            ' routing without an insert. Otherwise the list is inserted and routing waits for the
            ' success callback; on failure CGO_BadFishInsert runs and no routing happens.
            .AppendLine("   if(TotalFish == 0){")
            .AppendLine("       document.getElementById('CGO_StatusLabel').innerHTML = 'Fish Now...';")
            .AppendLine("       CGO_GoodFishInsert();")
            .AppendLine("   } else if(document.getElementById('CGO_ChangedFlagLabel').innerHTML == '') {")
            .AppendLine("       CGO_GoodFishInsert();")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('CGO_StatusLabel').innerHTML = 'Inserting ' + TotalFish + ' new fish.';")
            .AppendLine("       var fishBroker = new FishBroker();")
            ' TimeCaught is written back from the parsed Date, which stores the Date's string
            ' form.
            .AppendLine("       localStorage.TimeCaught = Time;")
            .AppendLine("       fishBroker.InsertRecords(FishList, CGO_GoodFishInsert, CGO_BadFishInsert);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Packs one fish record. Only the trip, position, time, species code and name, release
            ' flag, type, predator and location get values. The predator is stored under Preditor
            ' and the species code under HartCode; the other measurement fields are null.
            .AppendLine("function CGO_GetFish(TripID, Latitude, Longitude, HartCode, SpeciesName, Released, FishType, Time, Predator, LocationName){")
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
            ' Routes after a save by localStorage.ButtonClick. Done asks SetupWeighBroker for a
            ' required count and passes it to CSF_CheckRequirements. Measure, Predator, Grndfish
            ' and Salmon load their pages. Rockfish and Otherfish reload this form in place with
            ' the fishery their handler already stored. Any other ButtonClick value does nothing.
            .AppendLine("function CGO_GoodFishInsert(){")
            .AppendLine("   if(localStorage.ButtonClick == 'DoneBtn') {")
            .AppendLine("       document.getElementById('CGO_StatusLabel').innerHTML = 'Checking requirements...';")
            .AppendLine("       var setupWeighBroker = new SetupWeighBroker();")
            .AppendLine("       setupWeighBroker.GetRequiredCount(new Date(localStorage.TimeCaught), CSF_CheckRequirements);")
            .AppendLine("   } else if(localStorage.ButtonClick == 'MeasureBtn') {")
            .AppendLine("       loadPage('Lengths.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'PredatorBtn') {")
            .AppendLine("       loadPage('Predator.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'OtherBtn') {")
            .AppendLine("       loadPage('CatchGf.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'SalmonBtn') {")
            .AppendLine("       loadPage('CatchSalmon.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'RockfishBtn') {")
            .AppendLine("       CatchGfOther_CleanUp();")
            .AppendLine("       CatchGfOther_Load();")
            .AppendLine("   } else if(localStorage.ButtonClick == 'OtherfishBtn') {")
            .AppendLine("       CatchGfOther_CleanUp();")
            .AppendLine("       CatchGfOther_Load();")
            .AppendLine("   }")
            .AppendLine("}")
            ' Insert failure callback: it shows the error message and leaves the form and its
            ' pending counts unchanged.
            .AppendLine("function CGO_BadFishInsert(transaction, error){")
            .AppendLine("   alert('Error inserting: ' + error.message);")
            .AppendLine("}")
            ' Predator, Done and Measure record which button started the save in ButtonClick, then
            ' save; CGO_GoodFishInsert does the routing.
            .AppendLine("function CGO_PredatorBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'PredatorBtn';")
            .AppendLine("   CGO_SaveForm();")
            .AppendLine("}")
            .AppendLine("function CGO_DoneBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'DoneBtn';")
            .AppendLine("   CGO_SaveForm();")
            .AppendLine("}")
            .AppendLine("function CGO_MeasureBtnClick() {")
            .AppendLine("   localStorage.ButtonClick = 'MeasureBtn';")
            .AppendLine("   CGO_SaveForm();")
            .AppendLine("}")
            ' The fishery switch handlers set IntendedFishery first. With unsaved taps ('*') they
            ' save and let CGO_GoodFishInsert navigate; otherwise they navigate at once. The save
            ' still reads species from the current rows, so it stores the previous fishery's fish
            ' even though IntendedFishery already names the new one.
            .AppendLine("function CGO_OtherButtonClick() {")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = 'Loading Ground Fish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Groundfish';")
            .AppendLine("   if(document.getElementById('CGO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'OtherBtn';")
            .AppendLine("       CGO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGf.html');")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CGO_SalmonButtonClick() {")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = 'Loading Salmon...';")
            .AppendLine("   localStorage.IntendedFishery = 'Salmon';")
            .AppendLine("   if(document.getElementById('CGO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'SalmonBtn';")
            .AppendLine("       CGO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchSalmon.html');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Rockfish and Otherfish stay on this page. Without pending taps they call
            ' CatchGfOther_CleanUp, then CatchGfOther_Load, which reads the new IntendedFishery.
            ' CleanUp must run first so old dynamic rows and counts do not carry over.
            .AppendLine("function CGO_RockfishButtonClick() {")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = 'Loading Rockfish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Rockfish';")
            .AppendLine("   if(document.getElementById('CGO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'RockfishBtn';")
            .AppendLine("       CGO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       CatchGfOther_CleanUp();")
            .AppendLine("       CatchGfOther_Load();")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function CGO_OtherfishButtonClick() {")
            .AppendLine("   document.getElementById('CGO_StatusLabel').innerHTML = 'Loading Other fish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Other';")
            .AppendLine("   if(document.getElementById('CGO_ChangedFlagLabel').innerHTML == '*') {")
            .AppendLine("       localStorage.ButtonClick = 'OtherfishBtn';")
            .AppendLine("       CGO_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       CatchGfOther_CleanUp();")
            .AppendLine("       CatchGfOther_Load();")
            .AppendLine("   }")
            .AppendLine("}")

        End With
        Return JS.ToString
    End Function

    ''' <summary>
    ''' The name GetHTML uses for the stylesheet link.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "CatchGfOther"
    End Function

    ''' <summary>
    ''' The form has no mammal section, so the three mammal members return empty strings.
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
