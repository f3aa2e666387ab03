''' <summary>
''' Builds the salmon catch summary screen as text: a stylesheet, a full HTML page or a jQuery
''' Mobile fragment, and a block of JavaScript that fills the screen at run time. The generated
''' script loads a trip, either the one in localStorage.TripID or the current trip when none is
''' stored, and writes a trip heading. It then asks for SALMON catch counts and turns them into a
''' table with one species button and up to four mark-category rows per species. Its functions share
''' running totals through localStorage keys, which SalmonSummary_CleanUp removes again. Ids such as
''' SS_CatchSummaryPanel, SS_TripLabel and SS_BackButton_div tie the markup, the CSS and the script
''' together, so a rename must be made in all of them.
''' </summary>
Public Class SalmonSummary
    Implements MobileFormInterface

    ''' <summary>
    ''' Returns one stylesheet string, rebuilt on every call. Its rules target the ids emitted by
    ''' GetHTML and GetJQueryMobilePage and the cell class names that the generated script assigns
    ''' by string, so a renamed selector here must be renamed in GetJS as well.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' Centres a 240px-wide form by setting left to 50% and pulling it back with
            ' margin-left -120px, half the width. On a 480px-wide screen the form therefore spans
            ' 120px to 360px.
            .AppendLine("#SalmonSummaryForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            ' The trip heading fills the top 32px of the form; the catch panel rule below starts
            ' at 48px so the two do not overlap.
            .AppendLine("#SS_TripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            ' The font declaration is produced by GUIBuilder while this string is built and is
            ' inserted verbatim as a line inside the SS_TripLabel rule.
            .AppendLine("    " & GUIBuilder.GetCSSFont(10, True))
            .AppendLine("color:white;}")
            ' Zero border-spacing makes the borders of adjacent cells touch, so the 1px white
            ' lines from the border classes form continuous grid lines across the summary table.
            .AppendLine("TABLE{")
            .AppendLine("border-spacing: 0px;")
            .AppendLine("}")
            ' The script assigns these classes by name: 'borderbottom' on header and species
            ' cells, and 'borderleft borderbottom' on every category label and count cell.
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
            .AppendLine("border-right: hidden;")
            .AppendLine("}")
            .AppendLine("TD.nobordertop{")
            .AppendLine("border-top: hidden;")
            .AppendLine("}")
            .AppendLine("TD.noborderbottom{")
            .AppendLine("border-bottom: hidden;")
            .AppendLine("}")
            .AppendLine("TD.noborderLeft{")
            .AppendLine("border-left: hidden;")
            .AppendLine("}")
            .AppendLine("TD.noborderright{")
            .AppendLine("border-right: hidden;")
            .AppendLine("}")
            ' Back button style starting at (1, 243). The script later sets the top of
            ' SS_BackButton_div, using 243 as its lowest value so that it matches this starting y.
            .AppendLine(GUIBuilder.GetButtonCSS("SS_BackButton", Drawing.Color.LightBlue, Drawing.Color.Black, New Drawing.Point(1, 243), New Size(83, 32), False, 11))
            ' Because the position is relative, the 50px top shifts the status label down from the
            ' spot it would take in the panel's normal flow.
            .AppendLine("#SS_StatusLabel {")
            .AppendLine("position:relative;")
            .AppendLine("left:0px;")
            .AppendLine("top:50px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True))
            .AppendLine("color:white;}")
            ' The panel starts 48px down, below the 32px trip label. It is 238px wide at left 1px,
            ' so it ends at 239px and stays inside the 240px form.
            .AppendLine("#SS_CatchSummaryPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 1px;")
            .AppendLine("   top: 48px;")
            .AppendLine("   width: 238px;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns a complete standalone page. The stylesheet link is built from GetName, which gives
    ''' SalmonSummary.css, so GetName and the served CSS file name must agree. The link sits inside
    ''' the content div rather than in the head.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder

        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Salmon Summary</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SalmonSummaryForm"">")
            ' Starts with a non-breaking space so the 32px label keeps its box until
            ' SalmonSummary_Load2 writes the trip heading into it.
            .AppendLine("               <div id=""SS_TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SS_CatchSummaryPanel"">")
            ' The Back button goes inside the catch panel, before the status label. The script
            ' later appends the summary table after both, and SalmonSummary_CleanUp keeps these
            ' two elements while it removes everything else in the panel.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SS_BackButton", "Back", "OnClick=""HistBack(1)"""))
            .AppendLine("               <div id=""SS_StatusLabel""></div>")
            .AppendLine("               </div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner elements of the screen, without the page wrapper, the stylesheet link
    ''' or the SalmonSummaryForm container. Its ids match GetHTML, so the same script and the same
    ''' id rules apply to it.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("               <div id=""SS_TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SS_CatchSummaryPanel"">")
            ' Same button as in GetHTML, except that a final True argument is passed to
            ' GetButtonHTML; the skipped optional argument before it keeps its default.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SS_BackButton", "Back", "OnClick=""HistBack(1)""", , True))
            .AppendLine("               <div id=""SS_StatusLabel""></div>")
            .AppendLine("               </div>")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Emits every script function for the screen as one string. The functions run as a callback
    ''' chain: SalmonSummary_Load, then SalmonSummary_Load2 with the trip, SalmonSummary_Load3 with
    ''' the fish list, SalSum_GetHeaders, then SalSum_LoadCatchInfo, which builds the rows and binds
    ''' SalSum_SpeciesButtonClick to each species button. Colours and layout numbers are computed in
    ''' VB while the string is built, so they appear in the script as fixed literals.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' Entry point of the screen. A stored TripID selects that trip; otherwise the current
            ' trip is requested. Reading a missing localStorage key yields undefined, and
            ' undefined == null is true, so an absent key takes the first branch. Either way, the
            ' broker hands its result to SalmonSummary_Load2.
            .AppendLine("function SalmonSummary_Load() {")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   if (localStorage.TripID == null) {")
            .AppendLine("       tripBroker.GetCurrentTrip(SalmonSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("   else{")
            .AppendLine("       tripBroker.GetRecord(localStorage.TripID, SalmonSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Removes what a load leaves behind: the scratch keys written by SalSum_LoadCatchInfo,
            ' and every node in the catch panel except the Back button wrapper and the status
            ' label, which belong to the static markup. Without this, a second load would append a
            ' second table below the first.
            .AppendLine("function SalmonSummary_CleanUp() {")
            .AppendLine("   localStorage.removeItem('SpeciesName');")
            .AppendLine("   localStorage.removeItem('MarkedKept');")
            .AppendLine("   localStorage.removeItem('MarkedRel');")
            .AppendLine("   localStorage.removeItem('UnmarkedKept');")
            .AppendLine("   localStorage.removeItem('UnmarkedRel');")
            .AppendLine("   localStorage.removeItem('UnknownKept');")
            .AppendLine("   localStorage.removeItem('UnknownRel');")
            .AppendLine("   localStorage.removeItem('OtherKept');")
            .AppendLine("   localStorage.removeItem('OtherRel');")
            .AppendLine("   localStorage.removeItem('rowSpan');")
            .AppendLine("   var p = document.getElementById('SS_CatchSummaryPanel');")
            ' Walks backwards because childNodes is a live list. Removing index i shifts the later
            ' nodes down, so a forward loop would skip the node after each removal. Text nodes
            ' have no id, so they are removed as well.
            .AppendLine("   for(var i = p.childNodes.length - 1; i >= 0; i--) {")
            .AppendLine("       if(p.childNodes[i].id != 'SS_BackButton_div' && p.childNodes[i].id != 'SS_StatusLabel') {")
            .AppendLine("           p.removeChild(p.childNodes[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Receives the trip record from either broker call. A null trip leaves the label and
            ' the panel untouched, and no fish are requested.
            .AppendLine("function SalmonSummary_Load2(CurrentTrip) {")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   if (CurrentTrip != null) {")
            ' localStorage keeps the id as a string, which is why it goes through parseInt before
            ' the fish query below.
            .AppendLine("       localStorage.CurrentTripID = CurrentTrip.TripID;")
            .AppendLine("       if (localStorage.CurrentTripID != null) {")
            .AppendLine("           var TripDate = CurrentTrip.TripStartTime;")
            .AppendLine("           localStorage.TripInfo = new String();")
            ' The heading takes the first 21 characters of TripStartTime.toString() followed by a
            ' space. The status suffix then depends only on whether TripEndTime is null.
            .AppendLine("           localStorage.TripInfo ='Trip: ' + TripDate.toString().substring(0,21) + ' ';")
            .AppendLine("           if (CurrentTrip.TripEndTime == null) {")
            .AppendLine("               localStorage.TripInfo += '- Unfinished Trip';")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               localStorage.TripInfo += '- Finished Trip';")
            .AppendLine("           }")
            ' innerHTML is used, so the stored heading text is inserted as markup.
            .AppendLine("           document.getElementById('SS_TripLabel').innerHTML = localStorage.TripInfo;")
            ' Requests the SALMON counts for this trip; the resulting array goes to
            ' SalmonSummary_Load3.
            .AppendLine("           fishBroker.GetRecordCountByFishType(parseInt(localStorage.CurrentTripID), 'SALMON', SalmonSummary_Load3);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            ' An empty list creates no table. The panel then keeps only the Back button and the
            ' status label, and the button stays at its 243px CSS position.
            .AppendLine("function SalmonSummary_Load3(FishList) {")
            .AppendLine("   if (FishList.length > 0) {")
            .AppendLine("       var NewTable = document.createElement('TABLE');")
            .AppendLine("       NewTable.id = 'SS_CatchSummaryTable';")
            ' The table is attached to the document before any rows are built, because
            ' SalSum_LoadCatchInfo finds its buttons by id through jQuery, and that lookup sees
            ' only elements already in the document.
            .AppendLine("       document.getElementById('SS_CatchSummaryPanel').appendChild(NewTable);")
            .AppendLine("       SalSum_GetHeaders(FishList, NewTable);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Adds the single header row of four cells: Species, an unlabelled 75px column that
            ' later holds category names, and the 35px Kept and Rel columns, which have left
            ' borders. It then passes the same list and table to SalSum_LoadCatchInfo.
            .AppendLine("function SalSum_GetHeaders(FishList, NewTable){")
            .AppendLine("   var HeaderRow = document.createElement('TR');")
            .AppendLine("   var SpeciesHeader = document.createElement('TD');")
            .AppendLine("   SpeciesHeader.className= 'borderbottom';")
            .AppendLine("   SpeciesHeader.innerHTML = '&nbsp;Species&nbsp;';")
            .AppendLine("   SpeciesHeader.style.fontWeight = 'bold';")
            .AppendLine("   var MarkHeader = document.createElement('TD');")
            .AppendLine("   MarkHeader.className ='borderbottom';")
            ' The unlabelled column is 75px wide so that category names such as 'Unmarked' fit
            ' beside the species button.
            .AppendLine("   MarkHeader.style.width = '75px';")
            .AppendLine("   var KeptHeader = document.createElement('TD');")
            .AppendLine("   KeptHeader.className = 'borderleft borderbottom';")
            .AppendLine("   KeptHeader.innerHTML = '&nbsp;Kept&nbsp;';")
            .AppendLine("   KeptHeader.style.width = '35px';")
            .AppendLine("   KeptHeader.style.fontWeight = 'bold';")
            .AppendLine("   var RelHeader = document.createElement('TD');")
            .AppendLine("   RelHeader.className = 'borderleft borderbottom';")
            .AppendLine("   RelHeader.innerHTML = '&nbsp;Rel&nbsp;';")
            .AppendLine("   RelHeader.style.width = '35px';")
            .AppendLine("   RelHeader.style.fontWeight = 'bold';")
            ' Text is white only when TrainingMode holds exactly the string 'false'. Any other
            ' value, including a missing key, gives black. Every coloured cell in the script
            ' repeats this same test.
            .AppendLine("   if (localStorage.TrainingMode == 'false') {")
            ' ColorToHexStr runs in VB while the script is being built, so the colour reaches the
            ' browser as a fixed string literal.
            .AppendLine("       SpeciesHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       KeptHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       RelHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       SpeciesHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("       KeptHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("       RelHeader.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("   }")
            .AppendLine("   HeaderRow.appendChild(SpeciesHeader);")
            .AppendLine("   HeaderRow.appendChild(MarkHeader);")
            .AppendLine("   HeaderRow.appendChild(KeptHeader);")
            .AppendLine("   HeaderRow.appendChild(RelHeader);")
            .AppendLine("   NewTable.appendChild(HeaderRow);")
            .AppendLine("   SalSum_LoadCatchInfo(FishList, NewTable);")
            .AppendLine("}")

            ' Groups the list into runs of equal SpeciesName and writes one block of rows per run.
            ' Each entry's KeptTotal and RelTotal are added to one of four categories chosen from
            ' its Marked value: Marked, Unmarked, Unknown, or, for a null value, an unlabelled
            ' Other row. When the species changes, the finished run is written out and the totals
            ' are reset; the last run is written after the loop. A species split by another
            ' species produces two separate blocks.
            .AppendLine("function SalSum_LoadCatchInfo(FishList, NewTable) {")
            .AppendLine("   var newButton = null;")
            .AppendLine("   var newRow = null;")
            .AppendLine("   var newMarkedRow = null;")
            .AppendLine("   var newUnmarkedRow = null;")
            .AppendLine("   var newUnknownRow = null;")
            .AppendLine("   var newOtherRow = null;")
            .AppendLine("   var newSpeciesCell = null;")
            .AppendLine("   var newMarkedCell = null;")
            .AppendLine("   var newMarkedKeptCell = null;")
            .AppendLine("   var newMarkedRelCell = null;")
            .AppendLine("   var newUnmarkedCell = null;")
            .AppendLine("   var newUnmarkedKeptCell = null;")
            .AppendLine("   var newUnmarkedRelCell = null;")
            .AppendLine("   var newUnknownCell = null;")
            .AppendLine("   var newUnknownKeptCell = null;")
            .AppendLine("   var newUnknownrelCell = null;")
            .AppendLine("   var newOtherCell = null;")
            .AppendLine("   var newOtherKeptCell= null;")
            .AppendLine("   var newOtherRelCell = null;")
            .AppendLine("   var UnknownType = '';")
            .AppendLine("   var totalRow = 0;")
            .AppendLine("   var currentRow =0;")
            .AppendLine("   var speciesCount = 0;")
            ' localStorage stores these totals as strings. Comparisons such as > 0 and == 0
            ' convert them back to numbers, and each addition wraps the stored value in Number(),
            ' so '3' plus 2 gives 5 rather than '32'.
            .AppendLine("   localStorage.SpeciesName = '';")
            .AppendLine("   localStorage.MarkedKept = 0;")
            .AppendLine("   localStorage.MarkedRel = 0;")
            .AppendLine("   localStorage.UnmarkedKept = 0 ;")
            .AppendLine("   localStorage.UnmarkedRel = 0;")
            .AppendLine("   localStorage.UnknownKept = 0;")
            .AppendLine("   localStorage.UnknownRel = 0;")
            .AppendLine("   localStorage.OtherKept = 0;")
            .AppendLine("   localStorage.OtherRel = 0;")
            ' rowSpan counts the category rows the current species needs, from 0 to 4, and becomes
            ' the rowspan of the species cell.
            .AppendLine("   localStorage.rowSpan = 0;")
            ' Null entries are skipped and do not end the current species run.
            .AppendLine("   for(var i = 0;i < FishList.length ; i++) {")
            .AppendLine("       if (FishList[i] != null) {")
            ' A change of species flushes the totals gathered for the previous species before this
            ' entry is counted. The SpeciesName != '' test keeps the first non-null entry from
            ' flushing an empty group.
            .AppendLine("           if (localStorage.SpeciesName != '' && localStorage.SpeciesName !=  FishList[i].SpeciesName) {")
            ' A category gets a row only when its kept or released total is positive, so a species
            ' with three or four categories present needs that many rows.
            .AppendLine("               if (localStorage.MarkedKept > 0 || localStorage.MarkedRel > 0) {")
            ' The increment reads the stored string, adds one as a number and writes the result
            ' back as a string.
            .AppendLine("                   localStorage.rowSpan++;")
            .AppendLine("                   totalRow++;")
            ' This TR is never appended to the table. A non-null newMarkedRow only records that
            ' the Marked category has a row; its cells are placed into newRow further down.
            .AppendLine("                   newMarkedRow = document.createElement('TR');")
            .AppendLine("                   newMarkedCell = document.createElement('TD');")
            .AppendLine("                   newMarkedCell.innerHTML = 'Marked';")
            .AppendLine("                   newMarkedKeptCell = document.createElement('TD');")
            ' A zero total shows as a non-breaking space rather than 0. For example, Marked kept 2
            ' and released 0 gives the row 'Marked | 2 | blank'.
            .AppendLine("                   if (localStorage.MarkedKept == 0) {")
            .AppendLine("                       newMarkedKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newMarkedKeptCell.innerHTML = localStorage.MarkedKept;")
            .AppendLine("                   }")
            .AppendLine("                   newMarkedRelCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.MarkedRel == 0) {")
            .AppendLine("                       newMarkedRelCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newMarkedRelCell.innerHTML = localStorage.MarkedRel;")
            .AppendLine("                   }")
            .AppendLine("                   if (localStorage.TrainingMode == 'false'){")
            .AppendLine("                       newMarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newMarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newMarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newMarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newMarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newMarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                   }")
            .AppendLine("               }")
            ' Same rule for the Unmarked totals; its row is placed after the Marked row when both
            ' are present.
            .AppendLine("               if (localStorage.UnmarkedKept > 0 || localStorage.UnmarkedRel > 0 ){")
            .AppendLine("                   localStorage.rowSpan++;")
            .AppendLine("                   totalRow++;")
            .AppendLine("                   newUnmarkedRow = document.createElement('TR');")
            .AppendLine("                   newUnmarkedCell = document.createElement('TD');")
            .AppendLine("                   newUnmarkedCell.innerHTML = 'Unmarked';")
            .AppendLine("                   newUnmarkedKeptCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.UnmarkedKept == 0){")
            .AppendLine("                       newUnmarkedKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnmarkedKeptCell.innerHTML = localStorage.UnmarkedKept;")
            .AppendLine("                   }")
            .AppendLine("                   newUnmarkedRelCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.UnmarkedRel == 0){")
            .AppendLine("                       newUnmarkedRelCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnmarkedRelCell.innerHTML = localStorage.UnmarkedRel;")
            .AppendLine("                   }")
            .AppendLine("                   if (localStorage.TrainingMode == 'false'){")
            .AppendLine("                       newUnmarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newUnmarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newUnmarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnmarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newUnmarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newUnmarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                   }")
            .AppendLine("               }")
            ' Here 'Unknown' is a mark category, fed by Marked values that begin with 'Unknown'.
            .AppendLine("               if (localStorage.UnknownKept > 0 || localStorage.UnknownRel > 0 ){")
            .AppendLine("                   localStorage.rowSpan++;")
            .AppendLine("                   totalRow++;")
            .AppendLine("                   newUnknownRow = document.createElement('TR');")
            .AppendLine("                   newUnknownCell = document.createElement('TD');")
            .AppendLine("                   newUnknownCell.innerHTML = 'Unknown';")
            .AppendLine("                   newUnknownKeptCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.UnknownKept == 0){")
            .AppendLine("                       newUnknownKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnknownKeptCell.innerHTML = localStorage.UnknownKept;")
            .AppendLine("                   }")
            .AppendLine("                   newUnknownRelCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.UnknownRel == 0){")
            .AppendLine("                       newUnknownRelCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnknownRelCell.innerHTML = localStorage.UnknownRel;")
            .AppendLine("                   }")
            .AppendLine("                   if (localStorage.TrainingMode == 'false'){")
            .AppendLine("                       newUnknownCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newUnknownKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newUnknownRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newUnknownCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newUnknownKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newUnknownRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("               if (localStorage.OtherKept > 0 || localStorage.OtherRel > 0 ){")
            .AppendLine("                   localStorage.rowSpan++;")
            .AppendLine("                   totalRow++;")
            .AppendLine("                   newOtherRow = document.createElement('TR');")
            .AppendLine("                   newOtherCell = document.createElement('TD');")
            ' The Other category, made of entries whose Marked is null, shows a blank label cell
            ' instead of a name.
            .AppendLine("                   newOtherCell.innerHTML = '&nbsp;';")
            .AppendLine("                   newOtherKeptCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.OtherKept == 0){")
            .AppendLine("                       newOtherKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newOtherKeptCell.innerHTML = localStorage.OtherKept;")
            .AppendLine("                   }")
            .AppendLine("                   newOtherRelCell = document.createElement('TD');")
            .AppendLine("                   if (localStorage.OtherRel == 0){")
            .AppendLine("                       newOtherRelCell.innerHTML = '&nbsp;';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newOtherRelCell.innerHTML = localStorage.OtherRel;")
            .AppendLine("                   }")
            .AppendLine("                   if (localStorage.TrainingMode == 'false'){")
            .AppendLine("                       newOtherCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newOtherKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                       newOtherRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("                   }")
            .AppendLine("                   else {")
            .AppendLine("                       newOtherCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newOtherKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                       newOtherRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("                   }")
            .AppendLine("               }")
            ' Labels the button with the species being flushed, read before SpeciesName is reset
            ' below. Its id uses i, the index of the first entry of the next species, so every id
            ' is distinct. Example: species A at indices 0 to 2 and species B at 3 to 4 give
            ' SS_SpeciesButton3 for A and SS_SpeciesButton5 for B, the latter created after the
            ' loop.
            .AppendLine("               newButton = GetNewButton(""SS_SpeciesButton"" + i,22,81, 5,5, 13,true,false, '" & GUIBuilder.ColorToHexStr(Drawing.Color.LightBlue) & "', '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "', localStorage.SpeciesName, 'data-mini=""true""');")
            ' Relative positioning keeps the button in the normal flow of the species cell, so it
            ' moves with its row.
            .AppendLine("               newButton.style.position = 'relative';")
            .AppendLine("               newRow = document.createElement('TR');")
            .AppendLine("               newSpeciesCell = document.createElement('TD');")
            .AppendLine("               newSpeciesCell.appendChild(newButton);")
            .AppendLine("               newSpeciesCell.className = 'borderbottom';")
            .AppendLine("               if (localStorage.TrainingMode == 'false') {")
            .AppendLine("                   newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("               }")
            ' The species cell spans all category rows of this species. With Marked and Unknown
            ' present, rowSpan is 2, so the cell sits beside both the Marked row and the Unknown
            ' row.
            .AppendLine("               newSpeciesCell.rowSpan = localStorage.rowSpan;")
            ' speciesCount sets the Back button offset. A species with three or four category rows
            ' adds 1.5, and one with one or two rows adds 1.
            .AppendLine("               if (localStorage.rowSpan > 2){")
            .AppendLine("                   speciesCount = speciesCount + 1.5;")
            .AppendLine("               }")
            .AppendLine("               else {")
            .AppendLine("                   speciesCount++;")
            .AppendLine("               }")
            ' The species cell opens newRow, and the first category present fills the rest of that
            ' same row. Each later category gets a fresh TR, which is why newRow is replaced after
            ' every append. If all four totals are zero, newRow is never appended and that species
            ' does not appear in the table.
            .AppendLine("               newRow.appendChild(newSpeciesCell);")
            ' The order of these four blocks sets the display order: Marked, Unmarked, Unknown,
            ' then Other.
            .AppendLine("               if (newMarkedRow != null){")
            .AppendLine("                   newMarkedCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newRow.appendChild(newMarkedCell);")
            .AppendLine("                   newMarkedKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newRow.appendChild(newMarkedKeptCell);")
            .AppendLine("                   newMarkedKeptCell.style.textAlign = 'center';")
            .AppendLine("                   newMarkedRelCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newMarkedRelCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newMarkedRelCell);")
            .AppendLine("                   NewTable.appendChild(newRow);")
            .AppendLine("                   newRow = document.createElement('TR');")
            .AppendLine("               }")
            .AppendLine("               if (newUnmarkedRow != null){")
            .AppendLine("                   newUnmarkedCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newRow.appendChild(newUnmarkedCell);")
            .AppendLine("                   newUnmarkedKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newUnmarkedKeptCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newUnmarkedKeptCell);")
            .AppendLine("                   newUnmarkedRelCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newUnmarkedRelCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newUnmarkedRelCell);")
            .AppendLine("                   NewTable.appendChild(newRow);")
            .AppendLine("                   newRow = document.createElement('TR');")
            .AppendLine("               }")
            .AppendLine("               if (newUnknownRow != null){")
            .AppendLine("                   newUnknownCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newRow.appendChild(newUnknownCell);")
            .AppendLine("                   newUnknownKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newUnknownKeptCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newUnknownKeptCell);")
            .AppendLine("                   newUnknownRelCell.className ='borderleft borderbottom';")
            .AppendLine("                   newUnknownRelCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newUnknownRelCell);")
            .AppendLine("                   NewTable.appendChild(newRow);")
            .AppendLine("                   newRow = document.createElement('TR');")
            .AppendLine("               }")
            ' Other is the last category, so newRow is not replaced after it; the next species
            ' creates its own first row.
            .AppendLine("               if (newOtherRow != null){")
            .AppendLine("                   newOtherCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newRow.appendChild(newOtherCell);")
            .AppendLine("                   newOtherKeptCell.className ='borderleft borderbottom';")
            .AppendLine("                   newOtherKeptCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newOtherKeptCell);")
            .AppendLine("                   newOtherRelCell.className = 'borderleft borderbottom';")
            .AppendLine("                   newOtherRelCell.style.textAlign = 'center';")
            .AppendLine("                   newRow.appendChild(newOtherRelCell);")
            .AppendLine("                   NewTable.appendChild(newRow);")
            .AppendLine("               }")
            ' Resets the species name, the totals and rowSpan so that the next species starts from
            ' zero.
            .AppendLine("               localStorage.SpeciesName = '';")
            .AppendLine("               localStorage.MarkedKept = 0;")
            .AppendLine("               localStorage.MarkedRel = 0;")
            .AppendLine("               localStorage.UnmarkedKept = 0 ;")
            .AppendLine("               localStorage.UnmarkedRel = 0;")
            .AppendLine("               localStorage.UnknownKept = 0;")
            .AppendLine("               localStorage.UnknownRel = 0;")
            .AppendLine("               localStorage.OtherKept = 0;")
            .AppendLine("               localStorage.OtherRel = 0;")
            .AppendLine("               localStorage.rowSpan = 0;")
            ' Clearing the row markers stops a category of this species from reappearing under the
            ' next species, because the blocks above test only for null.
            .AppendLine("               newMarkedRow = null;")
            .AppendLine("               newUnmarkedRow = null;")
            .AppendLine("               newUnknownRow = null;")
            .AppendLine("               newOtherRow = null;")
            .AppendLine("               newSpeciesCell = null;")
            .AppendLine("               newMarkedCell = null;")
            .AppendLine("               newMarkedKeptCell = null;")
            .AppendLine("               newMarkedRelCell = null;")
            .AppendLine("               newUnmarkedCell = null;")
            .AppendLine("               newUnmarkedKeptCell = null;")
            .AppendLine("               newUnmarkedRelCell = null;")
            .AppendLine("               newUnknownCell = null;")
            .AppendLine("               newUnknownKeptCell = null;")
            .AppendLine("               newUnknownrelCell = null;")
            .AppendLine("               newOtherCell = null;")
            .AppendLine("               newOtherKeptCell = null;")
            .AppendLine("               newOtherRelCell = null;")
            ' Removing '_div' from newButton's id gives the id of the element that receives the
            ' click handler and the button() call. The lookup succeeds only because the row
            ' holding the button was appended to the table above.
            .AppendLine("               $('#' + newButton.id.replace('_div', '')).bind('click', function() {SalSum_SpeciesButtonClick($(this).get(0));});")
            .AppendLine("               $('#' + newButton.id.replace('_div', '')).button();")
            ' Starts the new run with the current entry. From here the entry is counted exactly as
            ' the else branch below counts an entry that continues a run.
            .AppendLine("               localStorage.SpeciesName = FishList[i].SpeciesName;")
            ' Marked strings are matched exactly against the four values listed for each category.
            ' Any other non-null value, for example one in different letter case, is counted in no
            ' category. Only positive totals are added.
            .AppendLine("               if (FishList[i].Marked == 'Marked' || FishList[i].Marked == 'Marked Legal' || FishList[i].Marked == 'Marked SubLegal' || FishList[i].Marked == 'Marked Unknown'){")
            .AppendLine("                   if (FishList[i].KeptTotal > 0) {")
            ' Example: two Marked Legal entries with KeptTotal 1 and 2 and RelTotal 0 and 4 leave
            ' MarkedKept at 3 and MarkedRel at 4, which produces one Marked row showing 3 and 4.
            .AppendLine("                       localStorage.MarkedKept = Number(localStorage.MarkedKept) + FishList[i].KeptTotal;")
            .AppendLine("                   }")
            .AppendLine("                   if (FishList[i].RelTotal > 0) {")
            .AppendLine("                       localStorage.MarkedRel = Number(localStorage.MarkedRel) + FishList[i].RelTotal;")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("               else if(FishList[i].Marked == 'Unmarked' || FishList[i].Marked == 'Unmarked SubLegal' || FishList[i].Marked == 'Unmarked Legal' || FishList[i].Marked == 'Unmarked Unknown'){")
            .AppendLine("                   if (FishList[i].KeptTotal > 0) {")
            .AppendLine("                       localStorage.UnmarkedKept = Number(localStorage.UnmarkedKept) + FishList[i].KeptTotal;")
            .AppendLine("                   }")
            .AppendLine("                   if (FishList[i].RelTotal > 0 ) {")
            .AppendLine("                       localStorage.UnmarkedRel = Number(localStorage.UnmarkedRel) + FishList[i].RelTotal;")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("               else if(FishList[i].Marked == 'Unknown' || FishList[i].Marked == 'Unknown SubLegal' || FishList[i].Marked == 'Unknown Legal' || FishList[i].Marked == 'Unknown Unknown') {")
            .AppendLine("                   if (FishList[i].KeptTotal > 0 ) {")
            .AppendLine("                       localStorage.UnknownKept = Number(localStorage.UnknownKept) + FishList[i].KeptTotal;")
            .AppendLine("                   }")
            .AppendLine("                   if (FishList[i].RelTotal > 0) {")
            .AppendLine("                       localStorage.UnknownRel = Number(localStorage.UnknownRel) +  FishList[i].RelTotal;")
            .AppendLine("                   }")
            .AppendLine("               }")
            ' Null Marked values go to the Other totals. An undefined Marked also lands here,
            ' because == null is true for undefined.
            .AppendLine("               else if(FishList[i].Marked == null) {")
            .AppendLine("                   if (FishList[i].KeptTotal > 0 ) {")
            .AppendLine("                       localStorage.OtherKept = Number(localStorage.OtherKept) + FishList[i].KeptTotal;")
            .AppendLine("                   }")
            .AppendLine("                   if (FishList[i].RelTotal > 0) {")
            .AppendLine("                       localStorage.OtherRel = Number(localStorage.OtherRel) +  FishList[i].RelTotal;")
            .AppendLine("                   }")
            .AppendLine("               }")
            .AppendLine("       }")
            ' Same species as the running group, or the first non-null entry. Only the totals grow
            ' here, and setting SpeciesName is what lets the first entry start the run.
            .AppendLine("       else {")
            .AppendLine("           localStorage.SpeciesName = FishList[i].SpeciesName;")
            .AppendLine("           if (FishList[i].Marked == 'Marked' || FishList[i].Marked == 'Marked Legal' || FishList[i].Marked == 'Marked SubLegal' || FishList[i].Marked == 'Marked Unknown'){")
            .AppendLine("               if (FishList[i].KeptTotal > 0) {")
            .AppendLine("                   localStorage.MarkedKept = Number(localStorage.MarkedKept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0) {")
            .AppendLine("                   localStorage.MarkedRel = Number(localStorage.MarkedRel) + FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else if(FishList[i].Marked == 'Unmarked' || FishList[i].Marked == 'Unmarked SubLegal' || FishList[i].Marked == 'Unmarked Legal' || FishList[i].Marked == 'Unmarked Unknown'){")
            .AppendLine("               if (FishList[i].KeptTotal > 0) {")
            .AppendLine("                   localStorage.UnmarkedKept = Number(localStorage.UnmarkedKept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0 ) {")
            .AppendLine("                   localStorage.UnmarkedRel = Number(localStorage.UnmarkedRel) + FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else if(FishList[i].Marked == 'Unknown' || FishList[i].Marked == 'Unknown SubLegal' || FishList[i].Marked == 'Unknown Legal' || FishList[i].Marked == 'Unknown Unknown') {")
            .AppendLine("               if (FishList[i].KeptTotal > 0 ) {")
            .AppendLine("                   localStorage.UnknownKept = Number(localStorage.UnknownKept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0) {")
            .AppendLine("                   localStorage.UnknownRel = Number(localStorage.UnknownRel) +  FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("           else if(FishList[i].Marked == null) {")
            .AppendLine("               if (FishList[i].KeptTotal > 0 ) {")
            .AppendLine("                   localStorage.OtherKept = Number(localStorage.OtherKept) + FishList[i].KeptTotal;")
            .AppendLine("               }")
            .AppendLine("               if (FishList[i].RelTotal > 0) {")
            .AppendLine("                   localStorage.OtherRel = Number(localStorage.OtherRel) +  FishList[i].RelTotal;")
            .AppendLine("               }")
            .AppendLine("           }")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   }")

            ' After the loop, the last species run is still held in the totals, so it is flushed
            ' here under the same rules as inside the loop.
            .AppendLine("   if (localStorage.MarkedKept > 0 || localStorage.MarkedRel > 0) {")
            .AppendLine("       localStorage.rowSpan++;")
            .AppendLine("       totalRow++;")
            .AppendLine("       newMarkedRow = document.createElement('TR');")
            .AppendLine("       newMarkedCell = document.createElement('TD');")
            .AppendLine("       newMarkedCell.innerHTML = 'Marked';")
            .AppendLine("       newMarkedKeptCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.MarkedKept == 0) {")
            .AppendLine("           newMarkedKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newMarkedKeptCell.innerHTML = localStorage.MarkedKept;")
            .AppendLine("       }")
            .AppendLine("       newMarkedRelCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.MarkedRel == 0) {")
            .AppendLine("           newMarkedRelCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newMarkedRelCell.innerHTML = localStorage.MarkedRel;")
            .AppendLine("       }")
            .AppendLine("       if (localStorage.TrainingMode == 'false'){")
            .AppendLine("           newMarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newMarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newMarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newMarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newMarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newMarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           }")
            .AppendLine("   }")

            ' Unmarked row for the final species, built as in the loop.
            .AppendLine("   if (localStorage.UnmarkedKept > 0 || localStorage.UnmarkedRel > 0 ){")
            .AppendLine("       localStorage.rowSpan++;")
            .AppendLine("       totalRow++;")
            .AppendLine("       newUnmarkedRow = document.createElement('TR');")
            .AppendLine("       newUnmarkedCell = document.createElement('TD');")
            .AppendLine("       newUnmarkedCell.innerHTML = 'Unmarked';")
            .AppendLine("       newUnmarkedKeptCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.UnmarkedKept == 0){")
            .AppendLine("           newUnmarkedKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnmarkedKeptCell.innerHTML = localStorage.UnmarkedKept;")
            .AppendLine("       }")
            .AppendLine("       newUnmarkedRelCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.UnmarkedRel == 0){")
            .AppendLine("           newUnmarkedRelCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnmarkedRelCell.innerHTML = localStorage.UnmarkedRel;")
            .AppendLine("       }")
            .AppendLine("       if (localStorage.TrainingMode == 'false'){")
            .AppendLine("           newUnmarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newUnmarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newUnmarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnmarkedCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newUnmarkedKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newUnmarkedRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Unknown row for the final species, built as in the loop.
            .AppendLine("   if (localStorage.UnknownKept > 0 || localStorage.UnknownRel > 0 ){")
            .AppendLine("       localStorage.rowSpan++;")
            .AppendLine("       totalRow++;")
            .AppendLine("       newUnknownRow = document.createElement('TR');")
            .AppendLine("       newUnknownCell = document.createElement('TD');")
            .AppendLine("       newUnknownCell.innerHTML = 'Unknown';")
            .AppendLine("       newUnknownKeptCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.UnknownKept == 0){")
            .AppendLine("           newUnknownKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnknownKeptCell.innerHTML = localStorage.UnknownKept;")
            .AppendLine("       }")
            .AppendLine("       newUnknownRelCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.UnknownRel == 0){")
            .AppendLine("           newUnknownRelCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnknownRelCell.innerHTML = localStorage.UnknownRel;")
            .AppendLine("       }")
            .AppendLine("       if (localStorage.TrainingMode == 'false'){")
            .AppendLine("           newUnknownCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newUnknownKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newUnknownRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newUnknownCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newUnknownKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newUnknownRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Other row for the final species, with the same blank label.
            .AppendLine("   if (localStorage.OtherKept > 0 || localStorage.OtherRel > 0 ){")
            .AppendLine("       localStorage.rowSpan++;")
            .AppendLine("       totalRow++;")
            .AppendLine("       newOtherRow = document.createElement('TR');")
            .AppendLine("       newOtherCell = document.createElement('TD');")
            .AppendLine("       newOtherCell.innerHTML = '&nbsp;';")
            .AppendLine("       newOtherKeptCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.OtherKept == 0){")
            .AppendLine("           newOtherKeptCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newOtherKeptCell.innerHTML = localStorage.OtherKept;")
            .AppendLine("       }")
            .AppendLine("       newOtherRelCell = document.createElement('TD');")
            .AppendLine("       if (localStorage.OtherRel == 0){")
            .AppendLine("           newOtherRelCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newOtherRelCell.innerHTML = localStorage.OtherRel;")
            .AppendLine("       }")
            .AppendLine("       if (localStorage.TrainingMode == 'false'){")
            .AppendLine("           newOtherCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newOtherKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("           newOtherRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           newOtherCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newOtherKeptCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("           newOtherRelCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("       }")
            .AppendLine("   }")

            ' The last button's id uses FishList.length, one past every index used inside the
            ' loop, so it cannot match any earlier button id.
            .AppendLine("   newButton = GetNewButton(""SS_SpeciesButton"" + FishList.length,22,81,5,5, 13,true,false, '" & GUIBuilder.ColorToHexStr(Drawing.Color.LightBlue) & "', '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "', localStorage.SpeciesName, 'data-mini=""true""');")
            .AppendLine("   newButton.style.position = 'relative';")
            .AppendLine("   newRow = document.createElement('TR');")
            .AppendLine("   newSpeciesCell = document.createElement('TD');")
            .AppendLine("   newSpeciesCell.className = 'borderbottom';")
            .AppendLine("   newSpeciesCell.appendChild(newButton);")
            .AppendLine("   if (localStorage.TrainingMode == 'false') {")
            .AppendLine("       newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.White) & "';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       newSpeciesCell.style.color = '" & GUIBuilder.ColorToHexStr(Drawing.Color.Black) & "';")
            .AppendLine("   }")
            ' rowSpan here holds the number of category rows for the final species.
            .AppendLine("   newSpeciesCell.rowSpan = localStorage.rowSpan;")
            .AppendLine("   newRow.appendChild(newSpeciesCell);")
            .AppendLine("   if (newMarkedRow != null){")
            .AppendLine("       newMarkedCell.className = 'borderleft borderbottom';")
            .AppendLine("       newRow.appendChild(newMarkedCell);")
            .AppendLine("       newMarkedKeptCell.className ='borderleft borderbottom';")
            .AppendLine("       newMarkedKeptCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newMarkedKeptCell);")
            .AppendLine("       newMarkedRelCell.className ='borderleft borderbottom';")
            .AppendLine("       newMarkedRelCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newMarkedRelCell);")
            .AppendLine("       NewTable.appendChild(newRow);")
            .AppendLine("       newRow = document.createElement('TR');")
            .AppendLine("   }")
            .AppendLine("   if (newUnmarkedRow != null){")
            .AppendLine("       newUnmarkedCell.className = 'borderleft borderbottom';")
            .AppendLine("       newRow.appendChild(newUnmarkedCell);")
            .AppendLine("       newUnmarkedKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("       newUnmarkedKeptCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newUnmarkedKeptCell);")
            .AppendLine("       newUnmarkedRelCell.className ='borderleft borderbottom';")
            .AppendLine("       newUnmarkedRelCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newUnmarkedRelCell);")
            .AppendLine("       NewTable.appendChild(newRow);")
            .AppendLine("       newRow = document.createElement('TR');")
            .AppendLine("   }")

            .AppendLine("   if (newUnknownRow != null){")
            .AppendLine("       newUnknownCell.className ='borderleft borderbottom';")
            .AppendLine("       newRow.appendChild(newUnknownCell);")
            .AppendLine("       newUnknownKeptCell.className ='borderleft borderbottom';")
            .AppendLine("       newUnknownKeptCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newUnknownKeptCell);")
            .AppendLine("       newUnknownRelCell.className ='borderleft borderbottom';")
            .AppendLine("       newUnknownRelCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newUnknownRelCell);")
            .AppendLine("       NewTable.appendChild(newRow);")
            .AppendLine("       newRow = document.createElement('TR');")
            .AppendLine("   }")
            .AppendLine("   if (newOtherRow != null){")
            .AppendLine("       newOtherCell.className = 'borderleft borderbottom';")
            .AppendLine("       newRow.appendChild(newOtherCell);")
            .AppendLine("       newOtherKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("       newOtherKeptCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newOtherKeptCell);")
            .AppendLine("       newOtherRelCell.className ='borderleft borderbottom';")
            .AppendLine("       newOtherRelCell.style.textAlign = 'center';")
            .AppendLine("       newRow.appendChild(newOtherRelCell);")
            .AppendLine("       NewTable.appendChild(newRow);")
            .AppendLine("   }")
            ' The final species adds to speciesCount by the same 1 or 1.5 rule before the Back
            ' button is placed.
            .AppendLine("   if (localStorage.rowSpan > 2){")
            .AppendLine("       speciesCount = speciesCount + 1.5;")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       speciesCount++;")
            .AppendLine("   }")
            ' Resets the species name, the Marked, Unmarked and Unknown totals and rowSpan. The
            ' keys stay in localStorage until SalmonSummary_CleanUp removes them.
            .AppendLine("   localStorage.SpeciesName = '';")
            .AppendLine("   localStorage.MarkedKept = 0;")
            .AppendLine("   localStorage.MarkedRel = 0;")
            .AppendLine("   localStorage.UnmarkedKept = 0 ;")
            .AppendLine("   localStorage.UnmarkedRel = 0;")
            .AppendLine("   localStorage.UnknownKept = 0;")
            .AppendLine("   localStorage.UnknownRel = 0;")
            .AppendLine("   localStorage.rowSpan = 0;")
            .AppendLine("   newMarkedRow = null;")
            .AppendLine("   newUnmarkedRow = null;")
            .AppendLine("   newUnknownRow = null;")
            .AppendLine("   newSpeciesCell = null;")
            .AppendLine("   newMarkedCell = null;")
            .AppendLine("   newMarkedKeptCell = null;")
            .AppendLine("   newMarkedRelCell = null;")
            .AppendLine("   newUnmarkedCell = null;")
            .AppendLine("   newUnmarkedKeptCell = null;")
            .AppendLine("   newUnmarkedRelCell = null;")
            .AppendLine("   newUnknownCell = null;")
            .AppendLine("   newUnknownKeptCell = null;")
            .AppendLine("   newUnknownrelCell = null;")
            ' Here button() runs before the click binding, the reverse of the order in the loop;
            ' both act on the same element id.
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).button();")
            .AppendLine("   $('#' + newButton.id.replace('_div', '')).bind('click', function() {SalSum_SpeciesButtonClick($(this).get(0));});")
            ' IIf(False, 22, 34) always yields 34, so the script receives 34 as the height per
            ' species unit and 243 as the lowest top. Example: speciesCount 6 gives 34 × 6 + 60 =
            ' 264, which is above 243, so the Back button moves to 264px. speciesCount 5 gives
            ' 230, so the button stays at 243px.
            .AppendLine("   if((" & IIf(False, 22, 34) & " * (speciesCount) + 60) > " & 243 & ") {")
            ' The top is set on the wrapper with id SS_BackButton_div, the same element
            ' SalmonSummary_CleanUp keeps in the panel.
            .AppendLine("       document.getElementById('SS_BackButton_div').style.top = '' +  (" & IIf(False, 22, 34) & " * (speciesCount) + 60) + '" & "px' ;")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('SS_BackButton_div').style.top = '" & 243 & "px';")
            .AppendLine("   }")
            .AppendLine("}")


            ' Opens the single-species summary for the clicked button. The button's text becomes
            ' SummarySpecies, the fish type is fixed to SALMON, and SummarySingle.html is loaded.
            .AppendLine("function SalSum_SpeciesButtonClick(Btn) {")
            ' The species name is taken from the button text, so the label given to GetNewButton
            ' is what identifies the species here.
            .AppendLine("   localStorage.SummarySpecies = GetButtonText(Btn) ;")
            .AppendLine("   localStorage.SummaryFishType = 'SALMON';")
            .AppendLine("   loadPage('SummarySingle.html');")
            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' GetHTML uses this name to build the stylesheet file name, and it matches the SalmonSummary_
    ''' prefix of the script's entry functions.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SalmonSummary"
    End Function
    ''' <summary>
    ''' This screen has no mammal variant, so each of the three mammal members returns an empty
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
