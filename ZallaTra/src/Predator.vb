''' <summary>
''' Produces, as strings, the markup, stylesheet and browser script for a screen where the user
''' picks the predator for a caught fish record. GetHTML returns a standalone page, while
''' GetJQueryMobilePage returns only the inner fragment whose Pred_-prefixed ids are the ones GetCSS
''' positions and GetJS addresses. State is shared through browser localStorage: TimeCaught selects
''' the record, and PredatorToSave and SavedPredator carry the choice across the asynchronous
''' update. On the client, Predator_Load fetches the record and marks its current predator, and a
''' button click saves the choice through FishBroker and then navigates back. The Mammal members
''' return empty strings.
''' </summary>
Public Class Predator
    Implements MobileFormInterface

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        '   Get the html for a JQueryMobile page
        Dim Builder As New System.Text.StringBuilder
        With Builder
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Prdator</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is built from GetName, so it points at Predator.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id = ""PredatorForm"">")
            .AppendLine("               <div id=""SelectLabel"">Select a Predator</div>")
            ' Each choice button passes its own label text to Pred_PredatorButtonClick as the
            ' predator value, so the label and the stored value must stay identical.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SealButton", "Seal", "OnClick=""Pred_PredatorButtonClick('Seal')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SeaLionButton", "Sea Lion", "OnClick=""Pred_PredatorButtonClick('Sea Lion')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SharkButton", "Shark", "OnClick=""Pred_PredatorButtonClick('Shark')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("OtherButton", "Other", "OnClick=""Pred_PredatorButtonClick('Other')""", True, False, False, ""))
            .AppendLine("               <div id=""StatusLabel"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_BackButton", "Back", "OnClick=""P_BackButtonClick()""", True, False, False, ""))
            ' None sends an empty string, which is saved as the predator, clearing any earlier
            ' choice.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NoneButton", "None", "OnClick=""Pred_PredatorButtonClick('')""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return Builder.ToString
    End Function

    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim Builder As New System.Text.StringBuilder
        With Builder
            ' The fragment has no html, body or container wrapper; the page that embeds it
            ' supplies them.
            .AppendLine("               <div id=""Pred_SelectLabel"">Select a Predator</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_SealButton", "Seal", "OnClick=""Pred_PredatorButtonClick('Seal')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_SeaLionButton", "Sea Lion", "OnClick=""Pred_PredatorButtonClick('Sea Lion')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_SharkButton", "Shark", "OnClick=""Pred_PredatorButtonClick('Shark')""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_OtherButton", "Other", "OnClick=""Pred_PredatorButtonClick('Other')""", True, False, False, ""))
            .AppendLine("               <div id=""Pred_StatusLabel"">&nbsp;</div>")
            ' Back only navigates and saves nothing. Back and None pass True as the fifth argument
            ' where the four choice buttons pass False.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Pred_NoneButton", "None", "OnClick=""Pred_PredatorButtonClick('')""", True, True, False, ""))
        End With
        Return Builder.ToString
    End Function

    ''' <summary>
    ''' The container is 240px wide and is centred by left 50% plus margin-left -120px, half its
    ''' width.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        '   Get the CSS for a JQueryMobile page
        Dim Builder As New System.Text.StringBuilder
        With Builder
            .AppendLine("BODY {background-color:black;}")
            .AppendLine("#PredatorForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#Pred_SelectLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:3px;")
            .AppendLine("width:240px;")
            .AppendLine("height:26px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
            .AppendLine("color:white;}")
            ' The choice buttons sit at x 19 and are 201 wide, ending at 220 and leaving 20px on
            ' the right of the 240 column; their tops are 47, 105, 163 and 222, roughly 58px
            ' apart.
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_SealButton", Color.White, Color.Black, New Point(19, 47), New Size(201, 35), False, 20, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_SeaLionButton", Color.White, Color.Black, New Point(19, 105), New Size(201, 35), False, 20, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_SharkButton", Color.White, Color.Black, New Point(19, 163), New Size(201, 35), False, 20, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_OtherButton", Color.White, Color.Black, New Point(19, 222), New Size(201, 35), False, 20, True, False))
            .AppendLine("#Pred_StatusLabel {")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:262px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            ' Back spans x 1 to 84 and None spans 156 to 239, so both fit inside the 240 column on
            ' the same row at top 291.
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 37), False, 12, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("Pred_NoneButton", Color.LightBlue, Color.Black, New Point(156, 291), New Size(83, 37), False, 12, True, False))
        End With
        Return Builder.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim Builder As New System.Text.StringBuilder
        With Builder
            ' Clears the status text, then asks FishBroker for records at the stored catch time,
            ' turning the localStorage string back into a Date, with PredatorForm_Load2 as the
            ' callback.
            .AppendLine("function Predator_Load() {")
            .AppendLine("   document.getElementById('Pred_StatusLabel').innerHTML = '';")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   fishBroker.GetRecordsByTime(new Date(localStorage.TimeCaught), PredatorForm_Load2);")
            .AppendLine("}")
            ' Resets the four labels to plain text; PredatorForm_Load2 only ever adds an asterisk,
            ' so without this reset a mark from an earlier record would remain.
            .AppendLine("function Predator_CleanUp() {")
            .AppendLine("   SetButtonText(document.getElementById('Pred_SealButton'), 'Seal');")
            .AppendLine("   SetButtonText(document.getElementById('Pred_SeaLionButton'), 'Sea Lion');")
            .AppendLine("   SetButtonText(document.getElementById('Pred_SharkButton'), 'Shark');")
            .AppendLine("   SetButtonText(document.getElementById('Pred_OtherButton'), 'Other');")
            .AppendLine("}")
            ' Only the first record is checked, and the length test guards the index-0 read. If
            ' Preditor is 'Shark', the Shark label becomes 'Shark *'. An empty list or an
            ' unmatched value, including the empty string saved by None, leaves every label
            ' unchanged.
            .AppendLine("function PredatorForm_Load2(FishList) {")
            .AppendLine("   if(FishList.length > 0 && FishList[0].Preditor == 'Seal') {")
            .AppendLine("       SetButtonText(document.getElementById('Pred_SealButton'), 'Seal *');")
            .AppendLine("   } else if(FishList.length > 0 && FishList[0].Preditor == 'Sea Lion') {")
            .AppendLine("       SetButtonText(document.getElementById('Pred_SeaLionButton'), 'Sea Lion *');")
            .AppendLine("   } else if(FishList.length > 0 && FishList[0].Preditor == 'Shark') {")
            .AppendLine("       SetButtonText(document.getElementById('Pred_SharkButton'), 'Shark *');")
            .AppendLine("   } else if(FishList.length > 0 && FishList[0].Preditor == 'Other') {")
            .AppendLine("       SetButtonText(document.getElementById('Pred_OtherButton'), 'Other *');")
            .AppendLine("   }")
            .AppendLine("}")
            ' The choice goes into localStorage before the asynchronous update starts, because the
            ' success callback receives no arguments and reads it back from there.
            .AppendLine("function Pred_PredatorButtonClick(Predator) {")
            .AppendLine("   document.getElementById('Pred_StatusLabel').innerHTML = 'Updating...';")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   localStorage.PredatorToSave = Predator;")
            .AppendLine("   fishBroker.UpdatePreditor(new Date(localStorage.TimeCaught), Predator, Pred_GoodUpdate, Pred_BadUpdate);")
            .AppendLine("}")
            ' Success promotes the pending value to SavedPredator, removes the temporary key, and
            ' then leaves the screen.
            .AppendLine("function Pred_GoodUpdate() {")
            .AppendLine("   localStorage.SavedPredator = localStorage.PredatorToSave;")
            .AppendLine("   localStorage.removeItem('PredatorToSave');")
            .AppendLine("   HistBack();")
            .AppendLine("}")
            ' On failure, PredatorToSave stays in storage and the status still reads
            ' 'Updating...'; only the alert built from error.message reports the problem.
            .AppendLine("function Pred_BadUpdate(transaction, error) {")
            .AppendLine("   alert('Error updating predator: ' + error.message);")
            .AppendLine("}")
        End With
        Return Builder.ToString
    End Function

    ''' <summary>
    ''' This name also sets the stylesheet filename linked in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Predator"
    End Function

    ''' <summary>
    ''' The three Mammal members return empty strings, so this form adds no markup, script or style
    ''' through them.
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
