''' <summary>
''' Generates, as strings, the markup, stylesheet and browser script for a screen that tallies five
''' salmon species as kept or released at one catch time. GetJQueryMobilePage emits the
''' CSF_-prefixed elements that GetCSS positions and GetJS drives, while GetHTML emits a standalone
''' page with unprefixed ids. The script functions share state only through localStorage keys
''' (TimeCaught, TripID, the Original* baselines and ButtonClick) and through the text of DOM
''' labels, chiefly CSF_ChangedFlagLabel. On load, stored fish for TimeCaught are replayed as clicks
''' to set each count and its baseline. On save, only the counts above each baseline are inserted as
''' new fish records. CSF_GoodFishInsert then opens the next page according to ButtonClick.
''' </summary>
Public Class CatchSalmonForm
    Implements ZallaTra.MobileFormInterface
#Region "Classes"

#End Region

#Region "CSF Declarations"
#End Region

#Region "CSF HTML / CSS / JS Methods"
    ''' <summary>
    ''' Builds a complete HTML document with head and body around the form's DIVs.
    ''' GetJQueryMobilePage returns only the inner elements.
    ''' </summary>
    Public Function GetHTML() As String Implements ZallaTra.MobileFormInterface.GetHTML
        Dim HTML As New System.Text.StringBuilder("")

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("   <TITLE>Salmon Catch Form</TITLE>")
            .AppendLine("</HEAD>")
            .AppendLine("<BODY>")
            ' The stylesheet link is placed inside the content DIV, and its file name is taken
            ' from GetName, so the href comes out as "CatchSalmon.css".
            .AppendLine("<DIV ID=""content""><link rel=""stylesheet"" href=""" + Me.GetName + ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("   <DIV ID=""CatchSalmonForm"">")
            ' Every GetButtonHTML call in this method passes False as the second boolean, where
            ' GetJQueryMobilePage passes True. That flag is the only argument that differs between
            ' the two builders apart from ids and handler names.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("ClearButton", "Clear", "onClick=""CSF_ClearClick()""", True, False, False, ""))
            .AppendLine("       <DIV ID=""KeptLabel"">Kept</DIV>")
            .AppendLine("       <DIV ID=""RelLabel"">Released</DIV>")
            ' Each count button starts with the caption "0". The caption itself is the counter:
            ' click handlers parse and rewrite it, so it must stay a plain integer string.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("ChinookKeptButton", "0", "onClick=""KeptRelClick('ChinookKeptButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("ChinookRelButton", "0", "onClick=""KeptRelClick('ChinookRelButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CohoKeptButton", "0", "onClick=""KeptRelClick('CohoKeptButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CohoRelButton", "0", "onClick=""KeptRelClick('CohoRelButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("ChumKeptButton", "0", "onClick=""KeptRelClick('ChumKeptButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("ChumRelButton", "0", "onClick=""KeptRelClick('ChumRelButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("PinkKeptButton", "0", "onClick=""KeptRelClick('PinkKeptButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("PinkRelButton", "0", "onClick=""KeptRelClick('PinkRelButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("SockeyeKeptButton", "0", "onClick=""KeptRelClick('SockeyeKeptButton')""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("SockeyeRelButton", "0", "onClick=""KeptRelClick('SockeyeRelButton')""", True, False, False, ""))
            .AppendLine("       <DIV ID=""ChinookLabel"">Chinook</DIV>")
            .AppendLine("       <DIV ID=""CohoLabel"">Coho</DIV>")
            .AppendLine("       <DIV ID=""ChumLabel"">Chum</DIV>")
            .AppendLine("       <DIV ID=""PinkLabel"">Pink</DIV>")
            .AppendLine("       <DIV ID=""SockeyeLabel"">Sockeye</DIV>")
            ' Add and Delete get an empty attribute string, so no click handler is written for
            ' them here.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("AddButton", "Add", "", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("DeleteButton", "Delete", "", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("GroundFishButton", "Grndfish", "onClick=""CSF_GroundFishBtnClick()""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("OtherButton", "Other", "onClick=""CSF_OtherBtnClick()""", True, False, False, ""))
            ' The status, changed-flag, length/weight, predator and marked DIVs start as a
            ' non-breaking space and are filled in by the script at run time.
            .AppendLine("       <DIV ID=""StatusLabel"">&nbsp;</DIV>")
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("MeasureButton", "Measure", "onClick=""CSF_MeasureClick()""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("PredatorButton", "Predator", "onClick=""CSF_PredatorButtonClick()""", True, False, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("DoneButton", "Done", "onClick=""CSF_DoneClick()""", True, False, False, ""))
            .AppendLine("       <DIV ID=""ChangedFlagLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""LengthWeightLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""PredatorLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""MarkedLabel"">&nbsp;</DIV>")
            .AppendLine("   </DIV>")
            .AppendLine("</DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns a fragment with no HTML, HEAD or BODY wrapper, for insertion into a page that
    ''' already has them. Every id carries the CSF_ prefix, and these are the ids that GetCSS styles
    ''' and GetJS looks up. This fragment also has Rockfish and Otherfish buttons, which GetHTML
    ''' lacks.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements ZallaTra.MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New System.Text.StringBuilder

        With HTML
            ' Clear calls CSF_ClearClick, which puts every count back to the baseline taken when
            ' the form was last loaded.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_ClearButton", "Clear", "onClick=""CSF_ClearClick()""", True, True, False, ""))
            .AppendLine("       <DIV ID=""CSF_KeptLabel"">Kept</DIV>")
            .AppendLine("       <DIV ID=""CSF_RelLabel"">Released</DIV>")
            ' Each count button passes its own id to CSF_KeptRelClick, which increments that
            ' button's caption. CSF_SaveForm2 later reads each caption back by the same id, so an
            ' id's species and Kept/Rel part decide which record type a click produces.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_ChinookKeptButton", "0", "onClick=""CSF_KeptRelClick('CSF_ChinookKeptButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_ChinookRelButton", "0", "onClick=""CSF_KeptRelClick('CSF_ChinookRelButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_CohoKeptButton", "0", "onClick=""CSF_KeptRelClick('CSF_CohoKeptButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_CohoRelButton", "0", "onClick=""CSF_KeptRelClick('CSF_CohoRelButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_ChumKeptButton", "0", "onClick=""CSF_KeptRelClick('CSF_ChumKeptButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_ChumRelButton", "0", "onClick=""CSF_KeptRelClick('CSF_ChumRelButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_PinkKeptButton", "0", "onClick=""CSF_KeptRelClick('CSF_PinkKeptButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_PinkRelButton", "0", "onClick=""CSF_KeptRelClick('CSF_PinkRelButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_SockeyeKeptButton", "0", "onClick=""CSF_KeptRelClick('CSF_SockeyeKeptButton')""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_SockeyeRelButton", "0", "onClick=""CSF_KeptRelClick('CSF_SockeyeRelButton')""", True, True, False, ""))
            .AppendLine("       <DIV ID=""CSF_ChinookLabel"">Chinook</DIV>")
            .AppendLine("       <DIV ID=""CSF_CohoLabel"">Coho</DIV>")
            .AppendLine("       <DIV ID=""CSF_ChumLabel"">Chum</DIV>")
            .AppendLine("       <DIV ID=""CSF_PinkLabel"">Pink</DIV>")
            .AppendLine("       <DIV ID=""CSF_SockeyeLabel"">Sockeye</DIV>")
            ' Add and Delete have no handler, and CatchSalmon_Load hides both.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_AddButton", "Add", "", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_DeleteButton", "Delete", "", True, True, False, ""))
            ' Groundfish and Other navigate away. If the changed flag is set, they save first.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_GroundFishButton", "Grndfish", "onClick=""CSF_GroundFishBtnClick()""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_OtherButton", "Other", "onClick=""CSF_OtherBtnClick()""", True, True, False, ""))
            ' Rockfish and Otherfish start visible. CatchSalmon_Load then shows or hides each one
            ' from a record count.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_RockfishButton", "Rockfish", "onClick=""CSF_RockFishBtnClick()""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_OtherfishButton", "Otherfish", "onClick=""CSF_OtherFishBtnClick()""", True, True, False, ""))
            .AppendLine("       <DIV ID=""CSF_StatusLabel"">&nbsp;</DIV>")
            ' Measure, Predator and Done each store a ButtonClick value and save. After the save,
            ' CSF_GoodFishInsert uses that value to decide where to go.
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_MeasureButton", "Measure", "onClick=""CSF_MeasureClick()""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_PredatorButton", "Predator", "onClick=""CSF_PredatorButtonClick()""", True, True, False, ""))
            .AppendLine("       " & ZallaTra.GUIBuilder.GetButtonHTML("CSF_DoneButton", "Done", "onClick=""CSF_DoneClick()""", True, True, False, ""))
            ' This label reads '*' after any count click. Its innerHTML being exactly '' is the
            ' test the save and navigation functions use for "nothing changed".
            .AppendLine("       <DIV ID=""CSF_ChangedFlagLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""CSF_LengthWeightLabel"">&nbsp;</DIV>")
            ' Whatever text this label holds at save time becomes the predator value on every new
            ' fish. Empty text is saved as null.
            .AppendLine("       <DIV ID=""CSF_PredatorLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""CSF_MarkedLabel"">&nbsp;</DIV>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Produces absolute-position rules for the elements of GetJQueryMobilePage on a 240 by 320
    ''' layout. Each button rule is built by GetButtonCSS from an id, two colours, a Point, a size
    ''' and a font size.
    ''' </summary>
    Public Function GetCSS() As String Implements ZallaTra.MobileFormInterface.GetCSS
        Dim StyleSheet As New System.Text.StringBuilder("")

        With StyleSheet
            .AppendLine("#CatchSalmonForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            ' Setting left to 50% and margin-left to -120px, which is half the 240px width,
            ' centres the box horizontally whatever the screen width.
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_ClearButton", Color.White, Color.Black, New Point(89, 1), New Size(60, 24), False, 14, True, False))

            ' Kept and Released headers sit above the left and right button columns. Kept starts
            ' at x 6 and Released at x 166.
            .AppendLine("#CSF_KeptLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 4px;")
            .AppendLine("   left: 6px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   width: 61px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_RelLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 4px;")
            .AppendLine("   left: 166px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   width: 74px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " + ZallaTra.GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("   text-align: center;")
            .AppendLine("}")

            ' Offset moves all five species rows down together. Both the button tops and the label
            ' tops add it, so with 3 the Chinook buttons sit at 24+3=27 and the Coho buttons at
            ' 59+3=62.
            Dim Offset As Integer = 0
            Offset = 3

            ' The kept column is at x 7 and the released column at x 178. Rows step by 35 (24, 59,
            ' 94, 129, 164), and each button is 55 by 28.
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_ChinookKeptButton", Color.White, Color.Black, New Point(7, 24 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_ChinookRelButton", Color.White, Color.Black, New Point(178, 24 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_CohoKeptButton", Color.White, Color.Black, New Point(7, 59 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_CohoRelButton", Color.White, Color.Black, New Point(178, 59 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_ChumKeptButton", Color.White, Color.Black, New Point(7, 94 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_ChumRelButton", Color.White, Color.Black, New Point(178, 94 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_PinkKeptButton", Color.White, Color.Black, New Point(7, 129 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_PinkRelButton", Color.White, Color.Black, New Point(178, 129 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_SockeyeKeptButton", Color.White, Color.Black, New Point(7, 164 + Offset), New Size(55, 28), False, 16, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_SockeyeRelButton", Color.White, Color.Black, New Point(178, 164 + Offset), New Size(55, 28), False, 16, True, False))

            ' The species label spans x 62 to 179 (62+117), filling the gap between a kept button
            ' ending at 7+55=62 and the released button at 178.
            .AppendLine("#CSF_ChinookLabel {")
            .AppendLine("   position: absolute;")
            ' In VB, + binds tighter than &, so 25 + Offset is added first and the line comes out
            ' as "top: 28px;" when Offset is 3.
            .AppendLine("   top: " & 25 + Offset & "px;")
            .AppendLine("   left: 62px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   width: 117px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_CohoLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & 59 + Offset & "px;")
            .AppendLine("   left: 62px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   width: 117px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_ChumLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & 94 + Offset & "px;")
            .AppendLine("   left: 62px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   width: 117px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_PinkLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & 129 + Offset & "px;")
            .AppendLine("   left: 62px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   width: 117px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_SockeyeLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & 164 + Offset & "px;")
            .AppendLine("   left: 62px;")
            .AppendLine("   height: 28px;")
            .AppendLine("   width: 117px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            ' The status line sits at y 273 across almost the full 240px width, under the
            ' fish-type button rows. The script writes progress text such as 'Inserting 3 new
            ' fish.' into it.
            .AppendLine("#CSF_StatusLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 273px;")
            .AppendLine("   left: 3px;")
            .AppendLine("   height: 16px;")
            .AppendLine("   width: 237px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")

            ' Add and Delete share the y 198 row. Both are hidden when the script loads.
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_AddButton", Color.White, Color.Black, New Point(18, 198), New Size(78, 34), False, 14, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_DeleteButton", Color.White, Color.Black, New Point(147, 198), New Size(78, 34), False, 14, True, False))

            ' The fish-type buttons form two rows of two, at x 24 and 142. Groundfish and Other
            ' are at y 205, and Rockfish and Otherfish at 242, which is 205+37. Each has its own
            ' background colour.
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_GroundFishButton", Color.Wheat, Color.Black, New Point(24, 205), New Size(77, 34), False, 12, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_OtherButton", Color.Salmon, Color.Black, New Point(142, 205), New Size(77, 34), False, 12, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_RockfishButton", Color.BlueViolet, Color.Black, New Point(24, 242), New Size(77, 34), False, 12, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_OtherfishButton", Color.Aquamarine, Color.Black, New Point(142, 242), New Size(77, 34), False, 12, True, False))

            ' Measure, Done and Predator form the bottom row at y 291, with Done in the middle at
            ' x 90.
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_MeasureButton", Color.White, Color.Black, New Point(1, 291), New Point(79, 34), False, 12, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_DoneButton", Color.White, Color.Black, New Point(90, 291), New Point(62, 58), False, 15, True, False))
            .AppendLine(ZallaTra.GUIBuilder.GetButtonCSS("CSF_PredatorButton", Color.White, Color.Black, New Point(160, 291), New Point(79, 34), False, 12, True, False))

            ' The changed flag is right-aligned in x 55 to 90, next to the Clear button at x 89,
            ' so the '*' appears beside Clear.
            .AppendLine("#CSF_ChangedFlagLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 1px;")
            .AppendLine("   left: 55px;")
            .AppendLine("   height: 24px;")
            .AppendLine("   width: 35px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: right;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("}")

            ' The length/weight, predator and marked labels set a literal font-size and then add
            ' whatever GetCSSFont emits for the same rule.
            .AppendLine("#CSF_LengthWeightLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 294px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 26px;")
            .AppendLine("   width: 89px;")
            .AppendLine("   font-size: 11px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_PredatorLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 275px;")
            .AppendLine("   left: 165px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   width: 85px;")
            .AppendLine("   font-size: 11px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("}")

            .AppendLine("#CSF_MarkedLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 307px;")
            .AppendLine("   left: 150px;")
            .AppendLine("   height: 13px;")
            .AppendLine("   width: 90px;")
            .AppendLine("   font-size: 10px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   text-align: center;")
            ' Only the marked label passes False as GetCSSFont's second argument. Every other
            ' label passes True.
            .AppendLine("   " & ZallaTra.GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("}")
        End With

        Return StyleSheet.ToString
    End Function

    ''' <summary>
    ''' Returns every script function as one string. Broker calls take callback functions, and each
    ''' multi-step action carries on in the named callback. That is why saving and the requirement
    ''' checks are split into numbered functions that each do one step.
    ''' </summary>
    Public Function GetJS() As String Implements ZallaTra.MobileFormInterface.GetJS
        Dim JS As New System.Text.StringBuilder("")

        With JS
            ' Clearing RequirementCheck stops a true value left by an earlier
            ' CSF_CheckRequirements from lasting into this visit. The buttons are hidden before
            ' the broker queries are started, so the ShowButton calls in CSF_LoadForm decide the
            ' final visibility.
            .AppendLine("function CatchSalmon_Load(){")
            .AppendLine("   localStorage.removeItem('RequirementCheck');")
            .AppendLine("   HideButton(document.getElementById('CSF_MeasureButton'));")
            .AppendLine("   HideButton(document.getElementById('CSF_PredatorButton'));")
            .AppendLine("   HideButton(document.getElementById('CSF_DeleteButton'));")
            .AppendLine("   HideButton(document.getElementById('CSF_AddButton'));")
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            ' The count of 'Salmon'-type other species goes to SetupIsOtherButtons. That function
            ' hides the Other button and widens Groundfish when the count is zero.
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Salmon', SetupIsOtherButtons);")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('CSF_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CSF_LengthWeightLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CSF_PredatorLabel').innerHTML = '';")
            .AppendLine("   document.getElementById('CSF_MarkedLabel').innerHTML = '';")
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Rockfish', CSF_IsRockfishButtonNeeded);")
            .AppendLine("   speciesOtherBroker.GetRecordCountByType('Other', CSF_IsOtherfishButtonNeeded);")
            .AppendLine("   var fishBroker = new FishBroker();")
            ' localStorage.TimeCaught names the catch event. Every fish already stored at that
            ' time comes back to CSF_LoadForm to rebuild the counts.
            .AppendLine("   fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), CSF_LoadForm);")
            .AppendLine("}")

            ' The Rockfish button is shown only when the count is above zero. Zero hides it.
            .AppendLine("function CSF_IsRockfishButtonNeeded(RockfishCount){")
            .AppendLine("   if (RockfishCount > 0) {")
            .AppendLine("       ShowButton(document.getElementById('CSF_RockfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CSF_RockfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function CSF_IsOtherfishButtonNeeded(OtherfishCount){")
            .AppendLine("   if (OtherfishCount > 0){")
            .AppendLine("       ShowButton(document.getElementById('CSF_OtherfishButton'));")
            .AppendLine("   } else {")
            .AppendLine("       HideButton(document.getElementById('CSF_OtherfishButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            ' Resets every count caption to '0' and removes the fish-id lists and ButtonClick. It
            ' does not touch the Original* baselines, which CSF_LoadForm rewrites on the next
            ' load.
            .AppendLine("function CatchSalmon_CleanUp() {")
            .AppendLine("   localStorage.removeItem('Len_FishIDs');")
            .AppendLine("   localStorage.removeItem('Mark_FishIDs');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChinookKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChinookRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_CohoKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_CohoRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChumKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChumRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_PinkKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_PinkRelButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_SockeyeKeptButton'), '0');")
            .AppendLine("   SetButtonText(document.getElementById('CSF_SockeyeRelButton'), '0');")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = '&nbsp;';")
            .AppendLine("   localStorage.removeItem('ButtonClick');")
            .AppendLine("}")

            ' Zeroes the ten baselines, then replays each stored fish as a click, raising the
            ' matching caption and baseline by one. For example, two kept Chinook and one released
            ' Coho give ChinookKept caption 2 with OriginalCnKept 2, and CohoRel 1 with
            ' OriginalCoRel 1. The replay adds to whatever the captions already show, so they must
            ' read '0' first, as the markup and CatchSalmon_CleanUp leave them.
            .AppendLine("function CSF_LoadForm(FishList) {")
            .AppendLine("   localStorage.OriginalCnKept = 0;")
            .AppendLine("   localStorage.OriginalCnRel = 0;")
            .AppendLine("   localStorage.OriginalCoKept = 0;")
            .AppendLine("   localStorage.OriginalCoRel = 0;")
            .AppendLine("   localStorage.OriginalCmKept = 0;")
            .AppendLine("   localStorage.OriginalCmRel = 0;")
            .AppendLine("   localStorage.OriginalPkKept = 0;")
            .AppendLine("   localStorage.OriginalPkRel = 0;")
            .AppendLine("   localStorage.OriginalSkKept = 0;")
            .AppendLine("   localStorage.OriginalSkRel = 0;")
            .AppendLine("   var fish;")
            .AppendLine("   for(var i = 0; i < FishList.length; i++) {")
            .AppendLine("       fish = FishList[i];")
            ' A fish with a falsy Released counts as kept. Any other fish with the same species
            ' name counts as released. Species names outside the five listed are skipped and
            ' change no count.
            .AppendLine("       if(fish.SpeciesName == 'Chinook' && !fish.Released) {")
            .AppendLine("           CSF_KeptRelClick('CSF_ChinookKeptButton');")
            ' localStorage holds strings, so each baseline is parsed before adding. Without
            ' parseInt, "0" + 1 would give "01".
            .AppendLine("           localStorage.OriginalCnKept = parseInt(localStorage.OriginalCnKept) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Chinook') {")
            .AppendLine("           CSF_KeptRelClick('CSF_ChinookRelButton');")
            .AppendLine("           localStorage.OriginalCnRel = parseInt(localStorage.OriginalCnRel) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Coho' && !fish.Released) {")
            .AppendLine("           CSF_KeptRelClick('CSF_CohoKeptButton');")
            .AppendLine("           localStorage.OriginalCoKept = parseInt(localStorage.OriginalCoKept) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Coho') {")
            .AppendLine("           CSF_KeptRelClick('CSF_CohoRelButton');")
            .AppendLine("           localStorage.OriginalCoRel = parseInt(localStorage.OriginalCoRel) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Chum' && !fish.Released) {")
            .AppendLine("           CSF_KeptRelClick('CSF_ChumKeptButton');")
            .AppendLine("           localStorage.OriginalCmKept = parseInt(localStorage.OriginalCmKept) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Chum') {")
            .AppendLine("           CSF_KeptRelClick('CSF_ChumRelButton');")
            .AppendLine("           localStorage.OriginalCmRel = parseInt(localStorage.OriginalCmRel) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Pink' && !fish.Released) {")
            .AppendLine("           CSF_KeptRelClick('CSF_PinkKeptButton');")
            .AppendLine("           localStorage.OriginalPkKept = parseInt(localStorage.OriginalPkKept) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Pink') {")
            .AppendLine("           CSF_KeptRelClick('CSF_PinkRelButton');")
            .AppendLine("           localStorage.OriginalPkRel = parseInt(localStorage.OriginalPkRel) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Sockeye' && !fish.Released) {")
            .AppendLine("           CSF_KeptRelClick('CSF_SockeyeKeptButton');")
            .AppendLine("           localStorage.OriginalSkKept = parseInt(localStorage.OriginalSkKept) + 1;")
            .AppendLine("       } else if(fish.SpeciesName == 'Sockeye') {")
            .AppendLine("           CSF_KeptRelClick('CSF_SockeyeRelButton');")
            .AppendLine("           localStorage.OriginalSkRel = parseInt(localStorage.OriginalSkRel) + 1;")
            .AppendLine("       }")
            .AppendLine("   }")
            ' A saved predator is shown and the Predator button revealed even if no fish are
            ' stored yet.
            .AppendLine("   if (localStorage.SavedPredator != undefined) {")
            .AppendLine("       document.getElementById('CSF_PredatorLabel').innerHTML = localStorage.SavedPredator;")
            .AppendLine("       ShowButton(document.getElementById('CSF_PredatorButton'));")
            .AppendLine("   }")
            ' The replay has already shown Measure whenever any fish exists. The else branch
            ' matters only for an empty list, where Measure stays hidden.
            .AppendLine("   if (FishList.length > 0){")
            .AppendLine("       ShowButton(document.getElementById('CSF_MeasureButton'));")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       HideButton(document.getElementById('CSF_MeasureButton'));")
            .AppendLine("   }")
            ' The replay marked the flag '*' through CSF_KeptRelClick. Clearing it marks the
            ' loaded fish as not new, so the navigation buttons go straight to their pages without
            ' saving.
            .AppendLine("   document.getElementById('CSF_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")


            ' With no other salmon species recorded, the Other button is hidden. The Groundfish
            ' button's _div container is then widened to 117 by 28 at x 62, matching the species
            ' label column, and its caption spelled out. A nonzero count leaves the layout
            ' unchanged.
            .AppendLine("function SetupIsOtherButtons(count) {")
            .AppendLine("    if(count == 0){")
            .AppendLine("       HideButton(document.getElementById('CSF_OtherButton'));")
            .AppendLine("       var Name5 = document.getElementById('CSF_SockeyeLabel');")
            .AppendLine("       var GrndFishBtn = document.getElementById('CSF_GroundFishButton_div');")
            .AppendLine("       GrndFishBtn.style.height = '28px';")
            .AppendLine("       GrndFishBtn.style.width = '117px';")
            .AppendLine("       SetButtonText(document.getElementById('CSF_GroundFishButton'), 'Groundfish');")
            .AppendLine("       GrndFishBtn.style.left = '62px';")
            .AppendLine("   }")
            .AppendLine("}")

            ' One click adds exactly one fish to that button's count. It also reveals Predator and
            ' Measure and sets the changed flag, so the next save or navigation will insert.
            .AppendLine("function CSF_KeptRelClick(sender) {")
            .AppendLine("   var button = document.getElementById(sender);")
            .AppendLine("   var count = GetButtonText(button);")
            .AppendLine("   SetButtonText(button, 1 + parseInt(count));")
            .AppendLine("   ShowButton(document.getElementById('CSF_PredatorButton'));")
            .AppendLine("   ShowButton(document.getElementById('CSF_MeasureButton'));")
            .AppendLine("   document.getElementById('CSF_ChangedFlagLabel').innerHTML = '*';")
            .AppendLine("}")

            ' ButtonClick is stored before saving because CSF_GoodFishInsert runs only after the
            ' save's callbacks and uses it to choose Lengths.html.
            .AppendLine("function CSF_MeasureClick() {")
            .AppendLine(" localStorage.ButtonClick = 'CSF_MeasureBtn';")
            .AppendLine("   CSF_SaveForm();")
            .AppendLine("}")

            .AppendLine("function CSF_DoneClick() {")
            .AppendLine("   localStorage.ButtonClick = 'CSF_DoneBtn';")
            .AppendLine("   CSF_SaveForm();")
            .AppendLine("}")

            ' Puts the captions back to the baselines from the last load, discarding unsaved
            ' clicks. Fish already stored are not removed.
            .AppendLine("function CSF_ClearClick() {")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChinookKeptButton'), localStorage.OriginalCnKept);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChinookRelButton'), localStorage.OriginalCnRel);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_CohoKeptButton'), localStorage.OriginalCoKept);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_CohoRelButton'), localStorage.OriginalCoRel);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChumKeptButton'), localStorage.OriginalCmKept);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_ChumRelButton'), localStorage.OriginalCmRel);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_PinkKeptButton'), localStorage.OriginalPkKept);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_PinkRelButton'), localStorage.OriginalPkRel);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_SockeyeKeptButton'), localStorage.OriginalSkKept);")
            .AppendLine("   SetButtonText(document.getElementById('CSF_SockeyeRelButton'), localStorage.OriginalSkRel);")
            ' The baselines are strings, so each is parsed before summing. With nothing stored,
            ' all ten are '0' and the sum 0 is below 1, so Predator and Measure are hidden and the
            ' labels reset.
            .AppendLine("   if(parseInt(localStorage.OriginalCnKept) + parseInt(localStorage.OriginalCnRel) + parseInt(localStorage.OriginalCoKept) + parseInt(localStorage.OriginalCoRel) + parseInt(localStorage.OriginalCmKept) + parseInt(localStorage.OriginalCmRel) + parseInt(localStorage.OriginalPkKept) + parseInt(localStorage.OriginalPkRel) + parseInt(localStorage.OriginalSkKept) + parseInt(localStorage.OriginalSkRel) < 1) {")
            .AppendLine("       HideButton(document.getElementById('CSF_PredatorButton'));")
            .AppendLine("       HideButton(document.getElementById('CSF_MeasureButton'));")
            .AppendLine("       CSF_ClearAllLabels();")
            .AppendLine("   }")
            ' Must run after CSF_ClearAllLabels, which leaves the flag as '&nbsp;' rather than ''.
            ' The save path treats anything but '' as changed.
            .AppendLine("   document.getElementById('CSF_ChangedFlagLabel').innerHTML = '';")
            .AppendLine("}")

            ' Writes a non-breaking space into the status, marked, length/weight and changed-flag
            ' labels. The predator label is left untouched.
            .AppendLine("function CSF_ClearAllLabels() {")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('CSF_MarkedLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('CSF_LengthWeightLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('CSF_ChangedFlagLabel').innerHTML = '&nbsp;';")
            .AppendLine("}")

            ' Looks up the current trip first. The rest of the save carries on in CSF_SaveForm2
            ' with that trip.
            .AppendLine("function CSF_SaveForm() {")
            .AppendLine("   var tripBroker  = new TripBroker();")
            .AppendLine("   tripBroker.GetCurrentTrip(CSF_SaveForm2);")
            .AppendLine("}")

            .AppendLine("function CSF_SaveForm2(Trip) {")
            ' TripID is stored here for CSF_CheckRequirements, which reads it back and parses it
            ' later in the same flow.
            .AppendLine("   localStorage.TripID = Trip.TripID;")
            ' Captions are parsed to integers so they can be compared with the baselines and
            ' summed.
            .AppendLine("   var ChinKept = parseInt(GetButtonText(document.getElementById('CSF_ChinookKeptButton')));")
            .AppendLine("   var ChinRel = parseInt(GetButtonText(document.getElementById('CSF_ChinookRelButton')));")
            .AppendLine("   var CohoKept = parseInt(GetButtonText(document.getElementById('CSF_CohoKeptButton')));")
            .AppendLine("   var CohoRel = parseInt(GetButtonText(document.getElementById('CSF_CohoRelButton')));")
            .AppendLine("   var ChumKept = parseInt(GetButtonText(document.getElementById('CSF_ChumKeptButton')));")
            .AppendLine("   var ChumRel = parseInt(GetButtonText(document.getElementById('CSF_ChumRelButton')));")
            .AppendLine("   var PinkKept = parseInt(GetButtonText(document.getElementById('CSF_PinkKeptButton')));")
            .AppendLine("   var PinkRel = parseInt(GetButtonText(document.getElementById('CSF_PinkRelButton')));")
            .AppendLine("   var SockKept = parseInt(GetButtonText(document.getElementById('CSF_SockeyeKeptButton')));")
            .AppendLine("   var SockRel = parseInt(GetButtonText(document.getElementById('CSF_SockeyeRelButton')));")
            ' An empty predator label is turned into null, so fish saved without a predator get
            ' null rather than an empty string.
            .AppendLine("   var Predator = document.getElementById('CSF_PredatorLabel').innerHTML;")
            .AppendLine("   if(Predator == '') {")
            .AppendLine("       Predator = null;")
            .AppendLine("   }")
            .AppendLine("   var FishList = new Array();")
            .AppendLine("   var TotalFish = 0;")
            .AppendLine("   var fish;")
            .AppendLine("   var Time = new Date(localStorage.TimeCaught);")
            ' Each loop runs from the baseline up to the current caption, making one record per
            ' fish added since load. For example, OriginalCnKept 2 and a caption of 5 run i = 2,
            ' 3, 4, which gives three kept Chinook. Captions only rise by clicks or return to the
            ' baseline on Clear, so every loop runs zero or more times.
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCnKept); i < ChinKept; i++){")
            ' Every record in one save shares trip, latitude, longitude, location, time and
            ' predator. Only the code string, species name and Released flag differ between loops.
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '124', 'Chinook', false, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCnRel); i < ChinRel; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '124', 'Chinook', true, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCoKept); i < CohoKept; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '115', 'Coho', false, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCoRel); i < CohoRel; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '115', 'Coho', true, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCmKept); i < ChumKept; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '112', 'Chum', false, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalCmRel); i < ChumRel; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '112', 'Chum', true, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalPkKept); i < PinkKept; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '108', 'Pink', false, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalPkRel); i < PinkRel; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '108', 'Pink', true, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalSkKept); i < SockKept; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '118', 'Sockeye', false, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            .AppendLine("   for(var i = parseInt(localStorage.OriginalSkRel); i < SockRel; i++) {")
            .AppendLine("       FishList[TotalFish] = CSF_GetFish(localStorage.TripID, localStorage.LatitudeCaught, localStorage.LongitudeCaught, '118', 'Sockeye', true, 'SALMON', Time, Predator, localStorage.LocationName);")
            .AppendLine("       TotalFish++;")
            .AppendLine("   }")
            ' If all ten counts are zero, nothing is inserted, the status reads 'Fish Now...' and
            ' routing runs straight away. An empty changed flag also skips the insert.
            .AppendLine("   if(ChinKept + ChinRel + CohoKept + CohoRel + ChumKept + ChumRel + PinkKept + PinkRel + SockKept + SockRel == 0) {")
            .AppendLine("       document.getElementById('CSF_StatusLabel').innerHTML = 'Fish Now...';")
            .AppendLine("       CSF_GoodFishInsert();")
            .AppendLine("   } else if(document.getElementById('CSF_ChangedFlagLabel').innerHTML == '') {")
            .AppendLine("       CSF_GoodFishInsert();")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('CSF_StatusLabel').innerHTML = 'Inserting ' + TotalFish + ' new fish.';")
            .AppendLine("       var fishBroker = new FishBroker();")
            ' Assigning the Date stores its string form. Later steps rebuild it with new
            ' Date(localStorage.TimeCaught) for the required-count and fish-by-time queries.
            .AppendLine("       localStorage.TimeCaught = Time;")
            ' InsertRecords gets the whole list at once. On success CSF_GoodFishInsert routes
            ' onward, and on failure CSF_BadFishInsert reports the error.
            .AppendLine("       fishBroker.InsertRecords(FishList, CSF_GoodFishInsert, CSF_BadFishInsert);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Builds one plain record object from the arguments. Marked, measurements, pieces,
            ' DNA, condition, traps and soak all start as null.
            .AppendLine("function CSF_GetFish(TripID, Latitude, Longitude, HartCode, SpeciesName, Released, FishType, Time, Predator, LocationName){")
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
            ' The property is spelled Preditor, and any code reading these records must use that
            ' spelling.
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

            ' Sends the user onward according to the ButtonClick value set by whichever button
            ' started the save. A missing or unknown value matches no branch, and the page stays
            ' put.
            .AppendLine("function CSF_GoodFishInsert(){")
            ' Done goes through the requirement checks instead of straight to a page.
            .AppendLine("   if(localStorage.ButtonClick == 'CSF_DoneBtn') {")
            .AppendLine("       document.getElementById('CSF_StatusLabel').innerHTML = 'Checking requirements...';")
            .AppendLine("       var setupWeighBroker = new SetupWeighBroker();")
            .AppendLine("       setupWeighBroker.GetRequiredCount(new Date(localStorage.TimeCaught), CSF_CheckRequirements);")
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_MeasureBtn') {")
            .AppendLine("       loadPage('Lengths.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_PredatorBtn') {")
            .AppendLine("       loadPage('Predator.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_OtherBtn') {")
            .AppendLine("       loadPage('CatchOther.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_GroundFishBtn') {")
            .AppendLine("       loadPage('CatchGf.html');")
            ' Rockfish and OtherFish open the same page. The click handlers tell them apart
            ' beforehand by setting IntendedFishery.
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_RockFishBtn'){")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   } else if(localStorage.ButtonClick == 'CSF_OtherFishBtn'){")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' The error is only shown. ButtonClick stays set and no page is loaded, so the user
            ' can retry from this form.
            .AppendLine("function CSF_BadFishInsert(transaction, error){")
            .AppendLine("   alert('Error inserting: ' + error.message);")
            .AppendLine("}")

            ' Predator saves first so CSF_GoodFishInsert opens Predator.html after any new fish
            ' are stored.
            .AppendLine("function CSF_PredatorButtonClick() {")
            .AppendLine("   localStorage.ButtonClick = 'CSF_PredatorBtn';")
            .AppendLine("   CSF_SaveForm();")
            .AppendLine("}")

            ' If the weigh setup reports required fish at TimeCaught, RequirementCheck is set and
            ' Lengths.html is opened. Otherwise the fish broker is asked for the trip's Chinook
            ' and Coho requirement counts at that time.
            .AppendLine("function CSF_CheckRequirements(RequiredCount) {")
            .AppendLine("   if(RequiredCount > 0) {")
            .AppendLine("       localStorage.RequirementCheck = true;")
            .AppendLine("       loadPage('Lengths.html');")
            .AppendLine("   } else {")
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       fishBroker.GetRequirementCount(parseInt(localStorage.TripID), new Date(localStorage.TimeCaught), CSF_CheckRequirements2);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Chinook is checked before Coho, so if both are positive only MarkedChinook.html is
            ' opened from here.
            .AppendLine("function CSF_CheckRequirements2(ChinookCount, CohoCount) {")
            .AppendLine("   if(ChinookCount > 0) {")
            .AppendLine("       loadPage('MarkedChinook.html');")
            .AppendLine("   } else if(CohoCount > 0) {")
            .AppendLine("       loadPage('MarkedCoho.html');")
            .AppendLine("   } else{")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.GetRecord(CSF_CheckRequirements3);")
            .AppendLine("   }")
            .AppendLine("}")

            ' EditMode is compared with the string 'true' because localStorage stores strings.
            ' Missing settings count the same as both DNA and condition tracking being off. In
            ' edit mode the edit keys are removed and history goes back one page, or two when the
            ' species was Chinook or Coho. Without edit mode, FishNow.html opens. With either kind
            ' of tracking on, the fish at TimeCaught are fetched for the last check.
            .AppendLine("function CSF_CheckRequirements3(HandheldSettings) {")
            .AppendLine("   if(localStorage.EditMode == 'true' && (HandheldSettings == null || (HandheldSettings.TrackDNA == false && HandheldSettings.TrackCondition == false))) {")
            .AppendLine("           var numBack = 1;")
            .AppendLine("           if(localStorage.SpeciesName == 'Chinook' || localStorage.SpeciesName == 'Coho')")
            .AppendLine("               numBack++;")
            .AppendLine("           localStorage.removeItem('SpeciesName');")
            .AppendLine("           localStorage.removeItem('FishID');")
            .AppendLine("           localStorage.removeItem('EditMode');")
            .AppendLine("           HistBack(numBack);")
            .AppendLine("   } else if(HandheldSettings == null || (HandheldSettings.TrackDNA == false && HandheldSettings.TrackCondition == false)) {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   } else {")
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), CSF_CheckRequirements4);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Despite its name, the argument is the list from GetRecordsByTime, and its length
            ' decides the page. Any fish at that time opens Sampling.html, and none opens
            ' FishNow.html.
            .AppendLine("function CSF_CheckRequirements4(FishCount){")
            .AppendLine("   if (FishCount.length > 0) {")
            .AppendLine("       loadPage('Sampling.html');")
            .AppendLine("   }else {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Each fish-type button records IntendedFishery and then saves only when the changed
            ' flag is non-empty. Either way it ends on the same page, directly or through
            ' CSF_GoodFishInsert. The status text is set first so it shows while the save runs.
            .AppendLine("function CSF_OtherBtnClick() {")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = 'Loading Other Salmon...';")
            .AppendLine("   localStorage.IntendedFishery = 'Salmon';")
            .AppendLine("   if(document.getElementById('CSF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       localStorage.ButtonClick = 'CSF_OtherBtn';")
            .AppendLine("       CSF_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' This handler follows the same pattern, with fishery 'Groundfish' and the
            ' CatchGf.html page.
            .AppendLine("function CSF_GroundFishBtnClick() {")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = 'Loading Groundfish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Groundfish';")
            .AppendLine("   if(document.getElementById('CSF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       localStorage.ButtonClick = 'CSF_GroundFishBtn';")
            .AppendLine("       CSF_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGf.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Rockfish and Otherfish share CatchGfOther.html and differ only in the
            ' IntendedFishery value they leave for that page.
            .AppendLine("function CSF_RockFishBtnClick() {")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = 'Loading Rockfish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Rockfish';")
            .AppendLine("   if(document.getElementById('CSF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       localStorage.ButtonClick = 'CSF_RockFishBtn';")
            .AppendLine("       CSF_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function CSF_OtherFishBtnClick() {")
            .AppendLine("   document.getElementById('CSF_StatusLabel').innerHTML = 'Loading Other fish...';")
            .AppendLine("   localStorage.IntendedFishery = 'Other';")
            .AppendLine("   if(document.getElementById('CSF_ChangedFlagLabel').innerHTML != '') {")
            .AppendLine("       localStorage.ButtonClick = 'CSF_OtherFishBtn';")
            .AppendLine("       CSF_SaveForm();")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('CatchGfOther.html');")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return JS.ToString
    End Function

    ''' <summary>
    ''' The returned name matches the CatchSalmon_ prefix of the load and clean-up script functions,
    ''' and GetHTML uses it for the stylesheet file name.
    ''' </summary>
    Public Function GetName() As String Implements ZallaTra.MobileFormInterface.GetName
        Return "CatchSalmon"
    End Function

    ''' <summary>
    ''' This form supplies no mammal markup, script or styles, so all three mammal members return an
    ''' empty string.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements ZallaTra.MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Public Function GetMammalJS() As String Implements ZallaTra.MobileFormInterface.GetMammalJS
        Return ""
    End Function

    Public Function GetMammalCSS() As String Implements ZallaTra.MobileFormInterface.GetMammalCSS
        Return ""
    End Function
#End Region

End Class
