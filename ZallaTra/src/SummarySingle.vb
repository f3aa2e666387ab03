''' <summary>
''' Generates the stylesheet, page markup and browser script for a mobile page that lists the
''' catches of one species on one trip, with a button to edit each catch and a button to delete it.
''' GetHTML links a stylesheet whose file name comes from GetName, and GetJQueryMobilePage emits the
''' same element ids without the document wrapper, so the script in GetJS works with either. The
''' script reads the localStorage keys SummarySpecies, TripID and SummaryFishType. It asks a
''' FishBroker for the matching records and builds the rows in a callback. Each row's data is stored
''' as attributes on the button panel, keyed by button id, and the click and delete handlers read it
''' back from there. The mammal variants are all empty strings.
''' </summary>
Public Class SummarySingle
    Implements MobileFormInterface

    ''' <summary>
    ''' All boxes are absolutely positioned inside a 240 by 320 pixel form, and the script later
    ''' moves the Back button by changing pixel offsets against this layout.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSSString As New System.Text.StringBuilder
        With CSSString
            .AppendLine("#SummarySingleForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            ' A margin of -120px is half of the 240px width, so together with left 50% the form is
            ' centred horizontally.
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#SumSin_TitleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("text-align:center;")
            .AppendLine("color:white;")
            .AppendLine("width:240px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("height:24px;}")

            .AppendLine("#SumSin_TripDateLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:24px;")
            .AppendLine("width:240px;")
            .AppendLine("height:18px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(11, True, False))
            .AppendLine("color:white;}")

            .AppendLine("#SumSin_ButtonPanel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:44px;")
            .AppendLine("width:240px;")
            .AppendLine("height:240px;")
            .AppendLine("text-align:center;")
            .AppendLine("color:white;}")

            .AppendLine("#SumSin_NoneLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:116px;")
            .AppendLine("width:240px;")
            .AppendLine("height:36px;")
            .AppendLine("text-align:center;")
            ' The label starts hidden, and the load functions make it visible only when the record
            ' list is empty.
            .AppendLine("visibility:hidden;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(22, True, False))
            .AppendLine("color:white;}")

            ' The Back button sits at y 291, and GetJS uses the same 291 as its threshold for
            ' pushing the button lower. The script moves an element named SumSin_BackButton_div,
            ' so the layout depends on that wrapper existing.
            .AppendLine(GUIBuilder.GetButtonCSS("SumSin_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11, True, False))
        End With
        Return CSSString.ToString
    End Function

    ''' <summary>
    ''' Builds a standalone document whose stylesheet link is named from GetName, so renaming
    ''' GetName also changes the CSS file the page expects.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTMLString As New System.Text.StringBuilder
        With HTMLString
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Summary Single</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & Me.GetName & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SummarySingleForm"">")
            .AppendLine("               <div id=""SumSin_TitleLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SumSin_TripDateLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SumSin_ButtonPanel""></div>")
            .AppendLine("               <div id=""SumSin_NoneLabel"">None</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SumSin_BackButton", "Back", "OnClick=""SS_BackButtonClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return HTMLString.ToString
    End Function

    ''' <summary>
    ''' Produces only the inner elements for a jQuery Mobile page, with the same five ids as
    ''' GetHTML, and a Back button that calls HistBack(1).
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTMLString As New System.Text.StringBuilder
        With HTMLString
            .AppendLine("               <div id=""SumSin_TitleLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SumSin_TripDateLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SumSin_ButtonPanel""></div>")
            .AppendLine("               <div id=""SumSin_NoneLabel"">None</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SumSin_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
        End With
        Return HTMLString.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JSString As New System.Text.StringBuilder
        With JSString
            ' Shows the species name as the title and copies TripID into CurrentTripID. It then
            ' requests that species' records for the trip, and SummarySingle_Load3 is the callback
            ' that receives the list.
            .AppendLine("function SummarySingle_Load(){")

            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   document.getElementById('SumSin_TitleLabel').innerHTML = localStorage.SummarySpecies;")
            .AppendLine("   localStorage.CurrentTripID = localStorage.TripID;")
            .AppendLine("   fishBroker.GetRecordsBySpecies(localStorage.TripID, localStorage.SummarySpecies, SummarySingle_Load3);")
            .AppendLine("}")
            ' Reverses what loading built: it drops CurrentTripID, removes every row from the
            ' panel and puts the Back button back at 287px, the same floor the delete handler
            ' uses.
            .AppendLine("function SummarySingle_CleanUp() {")
            .AppendLine("   localStorage.removeItem('CurrentTripID');")
            .AppendLine("   var bp = document.getElementById('SumSin_ButtonPanel');")
            .AppendLine("   while (bp.hasChildNodes()) {")
            .AppendLine("       bp.removeChild(bp.lastChild);")
            .AppendLine("   }")
            .AppendLine("   document.getElementById('SumSin_BackButton_div').style.top = '287px' ;")
            .AppendLine("}")
            ' Builds one horizontal control group per record at a top offset of i*50 pixels; for
            ' example, three records give rows at 0, 50 and 100. Each group holds an edit button
            ' and a delete button, and the record data is parked on the panel's attributes for the
            ' click handlers.
            .AppendLine("function SummarySingle_Load3(FishList){")
            .AppendLine("   var TopPosition;")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   if (FishList.length > 0) {")
            ' The trip label uses the first record's Time, which must be a Date. getMonth is
            ' zero-based, so 1 is added: month index 2 becomes '03'.
            .AppendLine("       document.getElementById('SumSin_TripDateLabel').innerHTML = 'Trip : ' + " & _
                        " FishList[0].Time.getFullYear() + '-' + PadLeft(FishList[0].Time.getMonth() + 1, 2, '0') + '-' + PadLeft(FishList[0].Time.getDate(), 2, '0') + ' ' + PadLeft(FishList[0].Time.getHours(), 2, '0') + ':' + PadLeft(FishList[0].Time.getMinutes(), 2, '0') + ':' + PadLeft(FishList[0].Time.getSeconds(), 2, '0');")

            .AppendLine("       var BtnText;")
            .AppendLine("       var NewBtn;")
            .AppendLine("       for(var i = 0 ; i < FishList.length;i++){")
            .AppendLine("           TopPosition = (i*50);")
            ' The '[Rel/Kept]' placeholder is resolved after the loop body has appended any
            ' measurements, because the final wording depends on whether anything followed it.
            .AppendLine("           BtnText = PadLeft(FishList[i].Time.getHours(), 2, '0') + ':' + PadLeft(FishList[i].Time.getMinutes(), 2, '0') + ' [Rel/Kept]';")
            .AppendLine("           if (localStorage.SummaryFishType == 'SHELLFISH' && FishList[i].Pieces != null) {")
            .AppendLine("               BtnText = BtnText + ' ' + FishList[i].Pieces;")
            .AppendLine("           }")
            ' A positive weight is shown on its own. A null, zero or negative weight falls back to
            ' length and girth, or to length alone. For example, Weight 0, Length 20 and Girth 12
            ' append ' 20 in, 12 in'. With no weight and no length, nothing is appended.
            .AppendLine("           if(FishList[i].Weight != null) {")
            .AppendLine("               if(FishList[i].Weight > 0) {")
            .AppendLine("                   BtnText = BtnText + ' ' + FishList[i].Weight + ' lbs';")
            .AppendLine("               } else if(FishList[i].Length != null && FishList[i].Girth != null) {")
            .AppendLine("                   BtnText = BtnText + ' ' + FishList[i].Length + ' in, ' + FishList[i].Girth + ' in';")
            .AppendLine("               } else if(FishList[i].Length != null) {")
            .AppendLine("                   BtnText = BtnText + ' ' + FishList[i].Length + ' in';")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               if(FishList[i].Length != null && FishList[i].Girth != null) {")
            .AppendLine("                   BtnText = BtnText + ' ' + FishList[i].Length + ' in, ' + FishList[i].Girth + ' in';")
            .AppendLine("               } else if(FishList[i].Length != null) {")
            .AppendLine("                   BtnText = BtnText + ' ' + FishList[i].Length + ' in';")
            .AppendLine("               }")
            .AppendLine("           }")
            ' A kept fish shows 'Kept'. A released fish shows 'Released' only when the placeholder
            ' is still at the end, meaning no measurement was appended; otherwise it shows 'Rel'.
            ' For example, '07:05 [Rel/Kept] 20 in' for a released fish becomes '07:05 Rel 20 in'.
            .AppendLine("           if(!FishList[i].Released) {")
            .AppendLine("               BtnText = BtnText.replace('[Rel/Kept]', 'Kept');")
            .AppendLine("           } else if(BtnText.endsWith('[Rel/Kept]')) {")
            .AppendLine("               BtnText = BtnText.replace('[Rel/Kept]', 'Released');")
            .AppendLine("           } else {")
            .AppendLine("               BtnText = BtnText.replace('[Rel/Kept]', 'Rel');")
            .AppendLine("           }")
            ' Appending with innerHTML += rebuilds the panel's existing children from their
            ' markup. The new group is therefore looked up again by id, and click handlers are
            ' bound only after this loop finishes.
            .AppendLine("           document.getElementById('SumSin_ButtonPanel').innerHTML += '<div id=""SumSin_ControlGroup' + i + '"" data-role=""controlgroup"" data-type=""horizontal""></div>';")
            .AppendLine("           var cg = document.getElementById('SumSin_ControlGroup' + i);")
            .AppendLine("           cg.style.position = 'absolute';")
            .AppendLine("           cg.style.top = TopPosition + 'px';")
            .AppendLine("           cg.style.left = '0px';")
            ' Only the first child node of what GetNewButton returns is moved into the control
            ' group.
            .AppendLine("           NewBtn = GetNewButton('SumSin_SpeciesButton' + i, 40 + 'px', '', 5 + 'px', TopPosition + 'px', 10, false, false, 'lightblue', 'black', BtnText);")
            .AppendLine("           NewBtn = NewBtn.childNodes[0];")
            .AppendLine("           cg.appendChild(NewBtn);")
            ' The delete button's text is character 160, a non-breaking space, and the data-icon
            ' attributes ask jQuery Mobile to show only a delete icon.
            .AppendLine("           NewBtn = GetNewButton('SumSin_DeleteButton' + i, 40 + 'px', 55 + 'px', 190 + 'px', TopPosition + 'px', 10, false, false, 'red', 'white', String.fromCharCode(160), 'data-icon=""delete"" data-iconpos=""notext""');")
            .AppendLine("           NewBtn = NewBtn.childNodes[0];")
            .AppendLine("           cg.appendChild(NewBtn);")
            .AppendLine("           cg.id = 'SumSin_ControlGroup' + i;")
            .AppendLine("           cg.style.width = '100%';")
            ' Two panel attributes are stored per row. The edit button's id maps to the serialized
            ' record, and the delete button's id maps to the FishID, so each handler finds its
            ' data from its own button id.
            .AppendLine("           $('#SumSin_ButtonPanel').attr('SumSin_SpeciesButton' + i, fishBroker.Serialize(FishList[i]));")
            .AppendLine("           $('#SumSin_ButtonPanel').attr('SumSin_DeleteButton' + i, FishList[i].FishID);")
            .AppendLine("       }")
            ' The Back button is pushed to 120px below the last row only when that is past 291.
            ' Five records end at 200, giving 320px, while four end at 150, giving 270, so the
            ' button stays put. The VB concatenation writes the literal number 291 into the
            ' script.
            .AppendLine("       if(TopPosition + 120 > " & 291 & ") {")
            .AppendLine("           document.getElementById('SumSin_BackButton_div').style.top = '' + (TopPosition + 120) + 'px' ;")
            .AppendLine("       }")

            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('SumSin_NoneLabel').style.visibility = 'visible';")
            .AppendLine("   }")
            ' The create event lets jQuery Mobile enhance the new markup. The following loop
            ' depends on that enhanced structure when it binds clicks and sets widths through
            ' nested childNodes.
            .AppendLine("   $('#SumSin_ButtonPanel').trigger('create');")
            .AppendLine("   for(var i = 0 ; i < FishList.length;i++){")
            ' Each handler passes the id of the element that was clicked, which the click
            ' functions use as the attribute key on the panel.
            .AppendLine("       $(""#SumSin_SpeciesButton"" + i).click(function(event) { SumSin_SpeciesButtonClick(this.id);});")
            .AppendLine("       $(""#SumSin_DeleteButton"" + i).click(function(event) { SumSin_DeleteButtonClick(this.id);});")
            .AppendLine("       var controlGroup = document.getElementById('SumSin_ControlGroup' + i);")
            .AppendLine("       controlGroup.childNodes[0].style.width = '100%';")
            .AppendLine("       controlGroup.childNodes[0].childNodes[0].style.width = '74%';")
            .AppendLine("       controlGroup.childNodes[0].childNodes[0].childNodes[0].style.paddingLeft = '0px';")
            .AppendLine("       controlGroup.childNodes[0].childNodes[0].childNodes[0].style.paddingRight = '0px';")
            .AppendLine("   }")

            .AppendLine("}")
            ' Strips 'inner', 'outer' and 'middle' from the clicked element's id, which renames
            ' the element itself, to recover the key of the serialized record. It stores the
            ' record's id, species, edit flag and the button's value in localStorage, then loads
            ' CatchSf.html for shellfish or Lengths.html otherwise.
            .AppendLine("function SumSin_SpeciesButtonClick(ButtonText)")
            .AppendLine("{")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   var Button = document.getElementById(ButtonText);")
            .AppendLine("   Button.id = Button.id.replace('inner', '').replace('outer', '').replace('middle', '');")
            .AppendLine("   var fish = fishBroker.Unserialize($('#SumSin_ButtonPanel').attr(Button.id));")
            .AppendLine("   localStorage.SfCaughtTime = Button.value;")
            .AppendLine("   localStorage.FishID = fish.FishID;")
            .AppendLine("   localStorage.SfFishID = fish.FishID;")
            .AppendLine("   localStorage.SpeciesName = fish.SpeciesName;")
            .AppendLine("   localStorage.EditMode = 'true';")
            .AppendLine("   if (localStorage.SummaryFishType == 'SHELLFISH') {")
            .AppendLine("       loadPage('CatchSf.html');")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       loadPage('Lengths.html');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Asks for confirmation, then parses the FishID stored under the button's id. The
            ' button id is kept in localStorage.DeleteButton so the success callback can find
            ' which row to remove.
            .AppendLine("function SumSin_DeleteButtonClick(ButtonText)")
            .AppendLine("{")
            .AppendLine("   var Button = document.getElementById(ButtonText);")
            .AppendLine("   var answer = confirm('Are you sure you want to delete the catch?');")
            .AppendLine("   if(answer) {")
            .AppendLine("       var fishBroker = new FishBroker();")
            .AppendLine("       var FishID = parseInt($('#SumSin_ButtonPanel').attr(Button.id));")
            .AppendLine("       localStorage.DeleteButton = Button.id;")
            .AppendLine("       fishBroker.DeleteRecord(FishID, SumSin_GoodDelete, SumSin_BadDelete);")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SumSin_GoodDelete() {")
            ' The row index is recovered by stripping the words around it; for example,
            ' 'SumSin_DeleteButton3' becomes '3' and then 3.
            .AppendLine("   var ButtonIndex = parseInt(localStorage.DeleteButton.replace('SumSin_','').replace('Delete', '').replace('inner', '').replace('Button', ''));")
            .AppendLine("   var cg = document.getElementById('SumSin_ControlGroup' + ButtonIndex);")
            .AppendLine("   document.getElementById('SumSin_ButtonPanel').removeChild(cg);")
            ' Rows whose original index is greater than the deleted one move up 50px to close the
            ' gap. Ids are not renumbered, but later rows keep higher indices, so the comparison
            ' still holds after several deletes. Deleting row 1 of four moves rows 2 and 3 from
            ' 100 and 150 to 50 and 100.
            .AppendLine("   for(var i = document.getElementById('SumSin_ButtonPanel').childNodes.length - 1; i >= 0; i--) {")
            .AppendLine("       Elem = document.getElementById('SumSin_ButtonPanel').childNodes[i];")
            .AppendLine("       ElemIndex = parseInt(Elem.id.replace('SumSin_','').replace('ControlGroup', ''));")
            .AppendLine("       if(ElemIndex > ButtonIndex) {")
            .AppendLine("           Elem.style.top = (parseInt(Elem.style.top.replace('px', '')) - 50) + 'px';")
            .AppendLine("       }")
            .AppendLine("   }")

            ' The Back button rises by one row height but never above 287px.
            .AppendLine("   if (parseInt(document.getElementById('SumSin_BackButton_div').style.top.replace('px','')) > 287) {")
            .AppendLine("       document.getElementById('SumSin_BackButton_div').style.top = Math.max(287, parseInt(document.getElementById('SumSin_BackButton_div').style.top.replace('px','')) - 50) + 'px';")
            .AppendLine("   }")
            ' DeleteButton is cleared on both success and failure, so a stale id never carries
            ' over to the next delete.
            .AppendLine("   localStorage.removeItem('DeleteButton');")
            .AppendLine("}")
            ' Only the error's message is shown; the transaction argument is unused.
            .AppendLine("function SumSin_BadDelete(transaction, error) {")
            .AppendLine("   alert('There was an error deleting the catch: ' + error.message);")
            .AppendLine("   localStorage.removeItem('DeleteButton');")
            .AppendLine("}")

            ' Makes one button per distinct time in the list. Consecutive records with the same
            ' time string share a button, and j counts the buttons placed. Button ids use i, so
            ' they can skip numbers: times A, A, B give buttons 0 at 0px and 2 at 50px.
            ' SummaryFishTime starts as the current date, so the first record normally gets a
            ' button. The trip label shows the raw Time.
            .AppendLine("function SummarySingle_SfLoad(FishList){")
            .AppendLine("   var TopPosition;")
            .AppendLine("   if(FishList.length>0){")
            .AppendLine("       document.getElementById('SumSin_TripDateLabel').innerHTML = FishList[0].Time;")
            .AppendLine("       var SummaryFishTime = new Date();")
            .AppendLine("       var j = 0;")
            .AppendLine("       for(var i = 0; i<FishList.length;i++){")
            ' The times are compared as strings, not as Date objects, which != would compare by
            ' reference.
            .AppendLine("           if (FishList[i].Time.toString() != SummaryFishTime.toString()) {")
            .AppendLine("               TopPosition = j*50;")
            .AppendLine("               j++;")
            ' The button markup is produced in VB, and its id, label and OnClick arguments contain
            ' quote-plus fragments. These close and reopen the JavaScript string so that i and the
            ' record's time are joined in when the script runs.
            .AppendLine("               document.getElementById('SumSin_ButtonPanel').innerHTML += '" & GUIBuilder.GetButtonHTML("SumSin_ShellfishSpeciesButton'+i+'", "'+ PadLeft(FishList[i].Time.getHours(),2,0) + ':' + PadLeft(FishList[i].Time.getMinutes(),2,0)+'", "OnClick=""SS_ShellfishSpeciesButtonClick(\''+FishList[i].Time+'\')""", True, False, False, "") & "';")
            .AppendLine("               SummaryFishTime = FishList[i].Time;")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.position = 'absolute';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.top = TopPosition + 'px';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.left = '5px';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.width = '229px';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.height = '40px';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.background =  'lightblue';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.color = 'black';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.border = 'solid black 1px';")
            .AppendLine("               document.getElementById('SumSin_ShellfishSpeciesButton' + i).style.webkitBorderRadius = '8px';")
            .AppendLine("           }")
            .AppendLine("       }")
            ' Unlike Load3, this sets the Back button to 120px below the last button without a
            ' threshold check.
            .AppendLine("       document.getElementById('SumSin_BackButton_div').style.top = '' +  (TopPosition + 120) + 'px' ;")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('SumSin_NoneLabel').style.visibility = 'visible';")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function SumSin_BackButtonClick(){")
            .AppendLine("}")
            .AppendLine("function SumSin_ShellfishSpeciesButtonClick(Time){")
            .AppendLine("}")
        End With
        Return JSString.ToString
    End Function

    ''' <summary>
    ''' The returned name is also the base of the stylesheet file name that GetHTML links.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SummarySingle"
    End Function

    ''' <summary>
    ''' This form supplies no mammal variant, so the three mammal members return empty strings.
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
