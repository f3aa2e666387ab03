' Builds the markup, style sheet and browser script for a page that sums up, for each species, how
' many fish were kept and released on one trip. GetHTML and GetJQueryMobilePage give two shells
' with the same element ids, GetCSS lays those elements out, and GetJS supplies the script that
' fills them. At run time GfSummary_Load picks the trip, GfSummary_Load2 writes the trip label and
' asks for fish counts, and GfSummary_Load3, GFSummary_GetHeaders and GFSummary_LoadCatchInfo then
' build the table in that order. The script shares state through localStorage keys such as TripID,
' SummarySpeciesType and TrainingMode, plus the scratch keys SpeciesName, Kept and Rel that
' GfSummary_CleanUp removes along with the table.
Option Explicit On

Public Class GfSummary

    Implements MobileFormInterface

    ''' <summary>
    ''' The element ids styled here must match those emitted by GetHTML and GetJQueryMobilePage and
    ''' looked up by the script from GetJS. The form box is 240 pixels wide and is centred by
    ''' setting left to 50% and pulling it back by half its width, 120 pixels.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb = New Text.StringBuilder
        With sb
            .AppendLine("#GfSummaryForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#GFS_TripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True))
            .AppendLine("color:white;}")

            .AppendLine("#GFS_CatchSummaryPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 1px;")
            .AppendLine("   top: 48px;")
            .AppendLine("   width: 238px;")
            .AppendLine("}")

            ' These border classes are combined on the table cells the script builds, for example
            ' 'borderleft borderbottom', to draw white grid lines; the zero border-spacing on
            ' tables lets the borders of neighbouring cells meet.
            .AppendLine("TD.bordertop{")
            .AppendLine("border-top: 1px solid white;")
            .AppendLine("}")

            .AppendLine("TD.borderbottom{")
            .AppendLine("border-bottom: 1px solid white;")
            .AppendLine("}")
            .AppendLine("TD.borderleft{")
            .AppendLine("border-left: 1px solid white;")
            .AppendLine("}")
            .AppendLine("TD.borderright{")
            .AppendLine("border-right: 1px solid white;")
            .AppendLine("}")
            .AppendLine("TABLE{")
            .AppendLine("border-spacing: 0px;")
            .AppendLine("}")

            ' The back button starts at top 243; the script moves it lower once the table grows
            ' past that point, using the same 243 as its lowest allowed value.
            .AppendLine(GUIBuilder.GetButtonCSS("GFS_BackButton", Color.LightBlue, Color.Black, New Point(0, 243), New Size(83, 32), False, 11, True))

            .AppendLine("#GFS_StatusLabel {")
            .AppendLine("position:relative;")
            .AppendLine("left:0px;")
            .AppendLine("top:50px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True))
            .AppendLine("color:white;}")


        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Full standalone page: the style sheet link is built from GetName, giving GfSummary.css, and
    ''' the back button calls GFS_BackButtonClick. The catch table is not part of the markup; the
    ''' script appends it to GFS_CatchSummaryPanel when the page loads.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb = New Text.StringBuilder
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Groundfish Summary</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id=""GfSummaryForm"">")
            .AppendLine("               <div id=""GFS_TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""GFS_CatchSummaryPanel"">")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("GFS_BackButton", "Back", "OnClick=""GFS_BackButtonClick()"""))
            .AppendLine("               <div id=""GFS_StatusLabel""></div>")
            .AppendLine("               </div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")

        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Fragment for a jQuery Mobile host: the same trip label, panel, back button and status label
    ''' ids as GetHTML, but with no page wrapper or style sheet link, and the back button steps back
    ''' one history entry through HistBack(1).
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb = New Text.StringBuilder
        With sb
            .AppendLine("               <div id=""GFS_TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""GFS_CatchSummaryPanel"">")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("GFS_BackButton", "Back", "OnClick=""HistBack(1)""", , True))
            .AppendLine("               <div id=""GFS_StatusLabel""></div>")
            .AppendLine("               </div>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns plain JavaScript text. Colours are fixed into that text when it is built, through
    ''' ColorToHexStr, so the script itself holds only hex strings.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS

        Dim sb = New Text.StringBuilder

        With sb
            ' Clears any old status text, then fetches a trip. With no TripID in localStorage it
            ' asks for the current trip; otherwise it asks for that specific record. Both paths
            ' continue in GfSummary_Load2.
            .AppendLine("function GfSummary_Load(){")
            .AppendLine("   document.getElementById('GFS_StatusLabel').innerHTML = '';")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   if (localStorage.TripID == null){")
            .AppendLine("       tripBroker.GetCurrentTrip(GfSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("   else{")
            .AppendLine("       tripBroker.GetRecord(localStorage.TripID, GfSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Removes the scratch keys used while grouping rows, and every child of the panel
            ' except the back button wrapper and the status label. This drops a table built
            ' earlier, so a reload does not stack a second one. The loop walks backwards because
            ' childNodes is live: removing a node shifts the indexes of the nodes after it.
            .AppendLine("function GfSummary_CleanUp() {")
            .AppendLine("   localStorage.removeItem('SpeciesName');")
            .AppendLine("   localStorage.removeItem('Kept');")
            .AppendLine("   localStorage.removeItem('Rel');")
            .AppendLine("   var p = document.getElementById('GFS_CatchSummaryPanel');")
            .AppendLine("   for(var i = p.childNodes.length - 1; i >= 0; i--) {")
            .AppendLine("       if(p.childNodes[i].id != 'GFS_BackButton_div' && p.childNodes[i].id != 'GFS_StatusLabel') {")
            .AppendLine("           p.removeChild(p.childNodes[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' A null trip, or one without a TripID, stops here and leaves the label and table
            ' empty. Otherwise the trip id is saved as CurrentTripID and reused for the fish query
            ' below.
            .AppendLine("function GfSummary_Load2(CurrentTrip) {")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   if (CurrentTrip != null && CurrentTrip.TripID != null) {")
            .AppendLine("       localStorage.CurrentTripID = CurrentTrip.TripID;")

            .AppendLine("       var TripDate = CurrentTrip.TripStartTime;")
            .AppendLine("       localStorage.TripInfo = new String();")
            ' The label takes the first 21 characters of the start time's string form. It then
            ' marks the trip unfinished when TripEndTime is null and finished otherwise.
            .AppendLine("       localStorage.TripInfo ='Trip: ' + TripDate.toString().substring(0,21) + ' ';")
            .AppendLine("      if (CurrentTrip.TripEndTime == null) {")
            .AppendLine("           localStorage.TripInfo += '- Unfinished Trip';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           localStorage.TripInfo += '- Finished Trip';")
            .AppendLine("       }")
            .AppendLine("       document.getElementById('GFS_TripLabel').innerHTML = localStorage.TripInfo;")

            ' localStorage returns strings, so the id is parsed back to an integer before the
            ' query. The results are filtered by the species type held in SummarySpeciesType and
            ' passed to GfSummary_Load3.
            .AppendLine("       fishBroker.GetRecordCountByFishType(parseInt(localStorage.CurrentTripID), localStorage.SummarySpeciesType, GfSummary_Load3);")
            .AppendLine("   }")
            .AppendLine("}")

            ' An empty list creates no table at all, so the panel keeps only the back button and
            ' the status label. Otherwise the table gets the id CatchSummaryTable and is filled by
            ' the header builder, which in turn calls the row builder.
            .AppendLine("function GfSummary_Load3(FishList){")
            .AppendLine("   if (FishList.length > 0) {")
            .AppendLine("       var NewTable = document.createElement('TABLE');")
            .AppendLine("       NewTable.id = 'CatchSummaryTable';")
            .AppendLine("       document.getElementById('GFS_CatchSummaryPanel').appendChild(NewTable);")
            .AppendLine("       GFSummary_GetHeaders(FishList, NewTable);")
            .AppendLine("   }")

            .AppendLine("}")

            ' Builds one header row of Species, Kept and Rel cells. Its bottom and left borders
            ' match those of the data rows.
            .AppendLine("function GFSummary_GetHeaders(FishList, NewTable){")
            .AppendLine("   var HeaderRow = document.createElement('TR');")
            .AppendLine("   var SpeciesHeader = document.createElement('TD');")
            .AppendLine("   SpeciesHeader.innerHTML = '&nbsp;Species&nbsp;';")
            .AppendLine("   SpeciesHeader.className = 'borderbottom';")
            .AppendLine("   SpeciesHeader.style.fontWeight = 'bold';")
            .AppendLine("   var KeptHeader = document.createElement('TD');")
            .AppendLine("   KeptHeader.innerHTML = '&nbsp;Kept&nbsp;';")
            .AppendLine("   KeptHeader.className = 'borderleft borderbottom';")
            .AppendLine("   KeptHeader.style.fontWeight = 'bold';")
            .AppendLine("   var RelHeader = document.createElement('TD');")
            .AppendLine("   RelHeader.innerHTML = '&nbsp;Rel&nbsp;';")
            .AppendLine("   RelHeader.style.width = '35px';")
            .AppendLine("   RelHeader.className = 'borderleft borderbottom';")
            .AppendLine("   RelHeader.style.fontWeight = 'bold';")
            ' TrainingMode is read as a string. Only the exact value 'false' gives white text; any
            ' other value, including a missing key, gives black. The same test is repeated for
            ' every cell built below.
            .AppendLine("   if (localStorage.TrainingMode == 'false') {")
            .AppendLine("       SpeciesHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("       KeptHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("       RelHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       SpeciesHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("       KeptHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("       RelHeader.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("   }")
            .AppendLine("   HeaderRow.appendChild(SpeciesHeader);")
            .AppendLine("   HeaderRow.appendChild(KeptHeader);")
            .AppendLine("   HeaderRow.appendChild(RelHeader);")
            .AppendLine("   NewTable.appendChild(HeaderRow);")
            .AppendLine("   GFSummary_LoadCatchInfo(FishList, NewTable);")
            .AppendLine("}")

            ' Groups the records into one row per species by comparing each record's SpeciesName
            ' with the name held in localStorage. Records for one species therefore must sit next
            ' to each other in FishList to land on one row. A row is written only when the name
            ' changes or the list ends, and a group whose kept and released totals are both zero
            ' gets no row.
            .AppendLine("function GFSummary_LoadCatchInfo(FishList, NewTable){")
            .AppendLine("   var newButton = null;")
            .AppendLine("   var newRow = null;")
            .AppendLine("   var newSpeciesCell = null;")
            .AppendLine("   var newKeptCell= null;")
            .AppendLine("   var newRelCell = null;")
            .AppendLine("   var totalRow = 0;")
            .AppendLine("   localStorage.SpeciesName = '';")
            .AppendLine("   localStorage.Kept = 0;")
            .AppendLine("   localStorage.Rel = 0;")
            .AppendLine("   var btnText = '';")
            ' Example: records A kept 2, A released 1, B with zero totals, C kept 3. A starts the
            ' first group in the else branch and gathers 2 and 1. B closes A, giving a row 2/1. C
            ' closes B, which gets no row because its totals are zero. After the loop, C becomes a
            ' row with 3 kept and a blank Rel cell.
            .AppendLine("   for(var i = 0;i < FishList.length ; i++) {")
            ' Null entries are passed over without closing or changing the current group.
            .AppendLine("       if (FishList[i] != null) {")
            ' The first record sees an empty stored name and falls to the else branch, which
            ' starts the group without writing a row.
            .AppendLine("           if (localStorage.SpeciesName != '' && localStorage.SpeciesName !=  FishList[i].SpeciesName) {")
            .AppendLine("               if (localStorage.Kept > 0 || localStorage.Rel > 0 ){")
            .AppendLine("                   btnText = localStorage.SpeciesName;")
            ' A species name that ends in a space plus the summary type, compared without regard
            ' to case, loses that ending on its button. For example, 'Red Snapper' with type
            ' 'snapper' becomes 'Red'.
            .AppendLine("                   if (btnText.toLowerCase().endsWith(' ' + localStorage.SummarySpeciesType.toLowerCase())) {")
            .AppendLine("                       btnText = btnText.substring(0, btnText.toLowerCase().lastIndexOf(' ' + localStorage.SummarySpeciesType.toLowerCase()));")
            .AppendLine("                   }")
            .AppendLine("                   totalRow++;")
            .AppendLine("                   newKeptCell = document.createElement('TD');")
            .AppendLine("                   newKeptCell.className = 'borderbottom borderleft';")
            ' A zero total is shown as a non-breaking space so the cell keeps its border and
            ' height. localStorage holds '0', which equals 0 under loose comparison.
            .AppendLine("                   if (localStorage.Kept == 0){")
            .AppendLine("                       newKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newKeptCell.innerHTML = localStorage.Kept;")
            .AppendLine("                   }")
            .AppendLine("                   newRelCell = document.createElement('TD');")
            .AppendLine("                   newRelCell.className = 'borderbottom borderleft';")
            .AppendLine("                   if (localStorage.Rel == 0){")
            .AppendLine("                       newRelCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newRelCell.innerHTML = localStorage.Rel;")
            .AppendLine("                   }")
            .AppendLine("                   if (localStorage.TrainingMode == 'false'){")
            .AppendLine("                       newKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("                       newRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("                       newRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("                   }")
            .AppendLine("                   newKeptCell.style.textAlign = 'center';")
            .AppendLine("                   newRelCell.style.textAlign = 'center';")
            ' The button id carries the loop index, so it is unique for each row. This row belongs
            ' to the previous group, even though i already points at the record that closed it.
            .AppendLine("               newButton = GetNewButton(""GFS_SpeciesButton"" + i,22,81,5,5, 13,true,false, '" & GUIBuilder.ColorToHexStr(Color.LightBlue) & "', '" & GUIBuilder.ColorToHexStr(Color.Black()) & "', btnText, 'data-mini=""true""');")
            .AppendLine("               newButton.style.position = 'relative';")
            .AppendLine("               newRow = document.createElement('TR');")
            .AppendLine("               newSpeciesCell = document.createElement('TD');")
            .AppendLine("               newSpeciesCell.className = 'borderbottom';")
            .AppendLine("               newSpeciesCell.appendChild(newButton);")
            .AppendLine("               if (localStorage.TrainingMode == 'false') {")
            .AppendLine("                   newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("               }")
            .AppendLine("               newSpeciesCell.rowSpan = localStorage.rowSpan;")
            .AppendLine("               newRow.appendChild(newSpeciesCell);")
            .AppendLine("               newRow.appendChild(newKeptCell);")
            .AppendLine("               newRow.appendChild(newRelCell);")
            .AppendLine("               NewTable.appendChild(newRow);")
            ' The element from GetNewButton is treated as a wrapper whose id ends in '_div'.
            ' Removing that suffix selects the inner button, which then gets the click handler,
            ' jQuery Mobile button styling and the group's name.
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).bind('click', function() {GFS_SpeciesButtonClick($(this).get(0));});")
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).button();")
            ' This must run before the stored name is replaced by the current record's name below;
            ' otherwise the button would carry the next species.
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).attr('SpeciesName', localStorage.SpeciesName);")
            .AppendLine("               }")
            ' Starts a new group with the current record, resetting both totals before adding its
            ' own counts.
            .AppendLine("               localStorage.SpeciesName = FishList[i].SpeciesName;")
            .AppendLine("               newRow = null;")
            .AppendLine("               newSpeciesCell = null;")
            .AppendLine("               newKeptCell= null;")
            .AppendLine("               newRelCell = null;")
            .AppendLine("               localStorage.Kept = 0;")
            .AppendLine("               localStorage.Rel = 0;")
            .AppendLine("               if (FishList[i].KeptTotal > 0) {")
            ' Number() is needed because localStorage stores strings; without it, + would join '2'
            ' and 3 into '23'. Only positive totals are added, so a group's totals never drop
            ' below zero.
            .AppendLine("                   localStorage.Kept = Number(localStorage.Kept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0) {")
            .AppendLine("                   localStorage.Rel = Number(localStorage.Rel) + FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       else {")
            .AppendLine("               localStorage.SpeciesName = FishList[i].SpeciesName;")
            .AppendLine("               if (FishList[i].KeptTotal > 0) {")
            .AppendLine("                   localStorage.Kept = Number(localStorage.Kept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0) {")
            .AppendLine("                   localStorage.Rel = Number(localStorage.Rel) + FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            ' When the loop ends, the last group has not been written yet, so the same trimming
            ' and row building are repeated for it here.
            .AppendLine("   btnText = localStorage.SpeciesName;")
            .AppendLine("   if (btnText.toLowerCase().endsWith(' ' + localStorage.SummarySpeciesType.toLowerCase())) {")
            .AppendLine("       btnText = btnText.substring(0, btnText.toLowerCase().lastIndexOf(' ' + localStorage.SummarySpeciesType.toLowerCase()));")
            .AppendLine("   }")
            .AppendLine("   if (localStorage.Kept > 0 || localStorage.Rel > 0 ){")
            .AppendLine("       totalRow++;")
            .AppendLine("       newKeptCell = document.createElement('TD');")
            .AppendLine("       newKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("       if (localStorage.Kept == 0){")
            .AppendLine("           newKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newKeptCell.innerHTML = localStorage.Kept;")
            .AppendLine("       }")
            .AppendLine("       newKeptCell.style.textAlign = 'center';")
            .AppendLine("       newRelCell = document.createElement('TD');")
            .AppendLine("       newRelCell.className = 'borderleft borderbottom';")
            .AppendLine("       newRelCell.style.textAlign = 'center';")
            .AppendLine("       if (localStorage.Rel == 0){")
            .AppendLine("           newRelCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newRelCell.innerHTML = localStorage.Rel;")
            .AppendLine("       }")
            .AppendLine("       if (localStorage.TrainingMode == 'false'){")
            .AppendLine("           newKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("           newRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("           newRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("       }")
            ' After the loop, i equals FishList.length, so this button id differs from every id
            ' made inside the loop.
            .AppendLine("   newButton = GetNewButton(""SpeciesButton"" + i,22,81,5,5, 13,true,false, '" & GUIBuilder.ColorToHexStr(Color.LightBlue) & "', '" & GUIBuilder.ColorToHexStr(Color.Black()) & "', btnText, 'data-mini=""true""');")
            .AppendLine("   newButton.style.position = 'relative';")
            .AppendLine("   newRow = document.createElement('TR');")
            .AppendLine("   newSpeciesCell = document.createElement('TD');")
            .AppendLine("   newSpeciesCell.className = 'borderbottom';")
            .AppendLine("   newSpeciesCell.appendChild(newButton);")
            .AppendLine("   if (localStorage.TrainingMode == 'false') {")
            .AppendLine("       newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.White()) & "';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Color.Black()) & "';")
            .AppendLine("   }")
            .AppendLine("   newSpeciesCell.rowSpan = localStorage.rowSpan;")
            .AppendLine("   newRow.appendChild(newSpeciesCell);")
            .AppendLine("   newRow.appendChild(newKeptCell);")
            .AppendLine("   newRow.appendChild(newRelCell);")
            .AppendLine("   NewTable.appendChild(newRow);")
            .AppendLine("   newRow = null;")
            .AppendLine("   newSpeciesCell = null;")
            .AppendLine("   newKeptCell= null;")
            .AppendLine("   newRelCell = null;")
            .AppendLine("   localStorage.Kept = 0;")
            .AppendLine("   localStorage.Rel = 0;")
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).bind('click', function() {GFS_SpeciesButtonClick($(this).get(0));});")
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).button();")
            ' The attribute comes from the stored name of the group written just above.
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).attr('SpeciesName', localStorage.SpeciesName);")
            .AppendLine("   }")
            ' Clearing the stored name means the next load starts with no group. Kept and Rel are
            ' zero at this point on both paths, because they were either reset in the block above
            ' or never raised above zero.
            .AppendLine("   localStorage.SpeciesName = '';")
            ' Moves the back button below the table. IIf(False, 22, 34) always yields 34 pixels
            ' per row, plus 60, where totalRow counts data rows only. Example: 6 rows give 34 * 6
            ' + 60 = 264, which is above 243, so the top becomes 264px; 5 rows give 230, so the
            ' button stays at 243px, its position from GetCSS.
            .AppendLine("   if((" & IIf(False, 22, 34) & " * (totalRow) + 60) > " & 243 & ") {")
            .AppendLine("       document.getElementById('GFS_BackButton_div').style.top = '' +  (" & IIf(False, 22, 34) & " * (totalRow) + 60) + '" & "px' ;")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('GFS_BackButton_div').style.top = '" & 243 & "px';")
            .AppendLine("   }")
                .AppendLine("}")


                ' Receives the clicked button element, despite the parameter name. It copies the
                ' element's SpeciesName attribute into SummarySpecies, then opens
                ' SummarySingle.html.
                .AppendLine("function GFS_SpeciesButtonClick(SpeciesType){")
                .AppendLine("   localStorage.SummarySpecies = $(SpeciesType).attr('SpeciesName');")
                .AppendLine("   loadPage('SummarySingle.html');")
                .AppendLine("}")


            End With
            Return sb.ToString
    End Function

    ''' <summary>
    ''' Uses reflection to return the declaring class name, GfSummary, so the value follows the
    ''' class. GetHTML builds its style sheet file name from it, and the script's GfSummary_Load and
    ''' GfSummary_CleanUp functions share the same prefix.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name
    End Function

    ''' <summary>
    ''' This form has no mammal content, so each mammal member of the interface returns an empty
    ''' string.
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
