''' <summary>
''' Produces the stylesheet, markup and client-side script for a mobile page that lists, per
''' species, how many mammals were recorded on the current trip. GetJS emits a chain of callbacks.
''' Loading reads the trip named in localStorage, writes a trip caption, then fetches the mammal
''' rows and builds a two-column table with one button per species. Tapping a species stores its
''' name and opens the comments page. The GetMammal variants hand back the jQuery Mobile fragment,
''' the script and the CSS, so both page styles share one stylesheet and one script.
''' </summary>
Public Class MammalSummary
    Implements MobileFormInterface

    ''' <summary>
    ''' Fixed pixel positions assume a 240px-wide screen, and the ids here must match the ids
    ''' written by GetHTML, GetJQueryMobilePage and the generated script.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New System.Text.StringBuilder
        With CSS
            .AppendLine("#MammalSummaryForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 380px;")
            .AppendLine("}")

            .AppendLine("#MSum_TripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("    " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")

            .AppendLine("#MSum_SummaryPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 1px;")
            ' The panel starts 48px down, leaving room for the 32px trip caption above it.
            .AppendLine("   top: 48px;")
            .AppendLine("   width: 238px;")
            .AppendLine("}")

            .AppendLine("#MSum_NoneLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:100px;")
            .AppendLine("width:238px;")
            .AppendLine("height:64px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " + GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("color:white;}")

            ' The back button's top of 291 is only its starting place; the script later sets the
            ' top of its wrapper div from the table height.
            .AppendLine(GUIBuilder.GetButtonCSS("MSum_BackButton", Color.LightBlue, Color.Black,
                                          New Point(1, 291), New Size(83, 31), False, 11, True, False))
        End With
        Return CSS.ToString
    End Function

    ''' <summary>
    ''' The stylesheet link is built from GetName, so the served CSS file must be named after that
    ''' value.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New System.Text.StringBuilder
        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Mammal Summary</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & Me.GetName & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""MammalSummaryForm"">")
            .AppendLine("               <div id=""MSum_TripLabel"">Trip:</div>")
            .AppendLine("               <div id=""MSum_NumSeenLabel"">Number</div>")
            .AppendLine("               <div id=""MSum_SummaryPanel"">")
            .AppendLine("                   <div id=""MSum_NoneLabel"">No Mammals Seen</div>")
            ' This variant passes no click handler for Back; only the jQuery Mobile fragment wires
            ' it to history navigation.
            .AppendLine("                   " + GUIBuilder.GetButtonHTML("MSum_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               </div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' This is a body fragment only, with no html/head wrapper, form div or number label, for
    ''' insertion into a jQuery Mobile shell page.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New System.Text.StringBuilder
        With HTML
            .AppendLine("               <div id=""MSum_TripLabel"">Trip:</div>")
            .AppendLine("               <div id=""MSum_SummaryPanel"">")
            .AppendLine("                   <div id=""MSum_NoneLabel"">No Mammals Seen</div>")
            ' HistBack(1) is expected to step the browser back one page.
            .AppendLine("                   " + GUIBuilder.GetButtonHTML("MSum_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("               </div>")
        End With
        Return HTML.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New System.Text.StringBuilder
        With JS
            .AppendLine("function MammalSummary_Load(){")
            ' Nothing loads when no trip id is stored, so the panel keeps its default "No Mammals
            ' Seen" state.
            .AppendLine("   if (localStorage.TripID != null){")
            .AppendLine("       var tripBroker = new TripBroker();")
            .AppendLine("       tripBroker.GetRecord(localStorage.TripID, MammalReport_Load2);")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function MammalSummary_CleanUp() {")
            .AppendLine("   var msf = document.getElementById('MSum_SummaryPanel');")
            ' The loop walks backwards because removing a child shifts the indexes of later
            ' siblings; a forward walk would skip nodes.
            .AppendLine("   for(var i = msf.childNodes.length - 1; i >= 0; i--) {")
            ' Only the fixed elements are kept, so any table or text nodes a previous load
            ' appended are removed and a reload does not stack tables.
            .AppendLine("       if (msf.childNodes[i].id != 'MSum_TripLabel' && msf.childNodes[i].id != 'MSum_NumSeenLabel' && msf.childNodes[i].id != 'MSum_NoneLabel' && msf.childNodes[i].id != 'MSum_BackButton_div') {")
            .AppendLine("           msf.removeChild(msf.childNodes[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Resets the back button to its minimum height, matching the floor used in
            ' MSum_GetData.
            .AppendLine("   document.getElementById('MSum_BackButton_div').style.top = '243px';")
            .AppendLine("}")
            .AppendLine("function MammalReport_Load2(CurrentTrip){")
            ' The mammal fetch below runs even when the trip record is missing; only the caption
            ' is skipped.
            .AppendLine("   if(CurrentTrip != null) {")
            .AppendLine("       localStorage.CurrentTripID = CurrentTrip.TripID;")
            .AppendLine("       if (localStorage.CurrentTripID != null) {")
            .AppendLine("           var TripDate = CurrentTrip.TripStartTime;")
            .AppendLine("           localStorage.TripInfo = new String();")
            ' The date's string form is cut to 21 characters, which drops the rest of the standard
            ' JavaScript Date string.
            .AppendLine("           localStorage.TripInfo ='Trip: ' + TripDate.toString().substring(0,21) + ' ';")
            ' A trip without an end time is labelled unfinished.
            .AppendLine("           if (CurrentTrip.TripEndTime == null) {")
            .AppendLine("               localStorage.TripInfo += '- Unfinished Trip';")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               localStorage.TripInfo += '- Finished Trip';")
            .AppendLine("           }")
            .AppendLine("           document.getElementById('MSum_TripLabel').innerHTML = localStorage.TripInfo;")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   var mammalBroker = new MammalBroker();")
            ' The fetch uses localStorage.TripID, the same key the load step tested, not the
            ' CurrentTripID just stored.
            .AppendLine("   mammalBroker.GetRecordsForReport(localStorage.TripID, MammalReport_Load3);")
            .AppendLine("}")
            .AppendLine("function MammalReport_Load3(MammalList){")
            .AppendLine("   var newButton = null;")
            .AppendLine("   var newLabel = null;")
            ' Each list entry is read as a pair: index 0 is the species name and index 1 is the
            ' count.
            .AppendLine("   if (MammalList.length > 0){")
            .AppendLine("       document.getElementById('MSum_NoneLabel').style.visibility = 'hidden';")
            .AppendLine("       var NewTable = document.createElement('TABLE');")
            .AppendLine("       NewTable.id = 'MSum_SummaryTable';")
            .AppendLine("       document.getElementById('MSum_SummaryPanel').appendChild(NewTable);")
            .AppendLine("       MSum_GetHeaders(MammalList, NewTable);")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('MSum_NoneLabel').style.visibility = 'visible';")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function MSum_GetHeaders(MammalList, NewTable){")
            .AppendLine("   var HeaderRow = document.createElement('TR');")
            .AppendLine("   var SpeciesHeader = document.createElement('TD');")
            .AppendLine("   SpeciesHeader.className = 'borderbottom';")
            .AppendLine("   SpeciesHeader.innerHTML = '&nbsp;Species&nbsp;';")
            .AppendLine("   SpeciesHeader.style.fontWeight = 'bold';")
            .AppendLine("   var NumSeenHeader = document.createElement('TD');")
            .AppendLine("   NumSeenHeader.className = 'borderleft borderbottom';")
            .AppendLine("   NumSeenHeader.innerHTML = '&nbsp;# Seen&nbsp;';")
            .AppendLine("   NumSeenHeader.style.fontWeight = 'bold';")
            .AppendLine("   HeaderRow.appendChild(SpeciesHeader);")
            .AppendLine("   HeaderRow.appendChild(NumSeenHeader);")
            .AppendLine("   NewTable.appendChild(HeaderRow);")
            ' Header and data building are chained, so rows are always appended after the header
            ' row.
            .AppendLine("   MSum_GetData(MammalList, NewTable);")
            .AppendLine("}")

            .AppendLine("function MSum_GetData(MammalList, NewTable){")
            .AppendLine("   var NewTR = null;")
            .AppendLine("   var NewSpeciesCell = null;")
            .AppendLine("   var NewNumSeenCell = null;")
            .AppendLine("   var NewButton = null;")
            .AppendLine("   var TotalHeight = 0;")
            .AppendLine("   for(var i=0;i < MammalList.length;i++){")
            .AppendLine("       NewTR = document.createElement('TR');")
            .AppendLine("       NewSpeciesCell = document.createElement('TD');")
            .AppendLine("       NewSpeciesCell.className = 'borderbottom';")
            .AppendLine("       NewSpeciesCell.style.textAlign = 'center';")
            ' A name longer than 23 characters is assumed to wrap onto two lines. Both branches
            ' build the same button; only the height added to the running total differs.
            .AppendLine("       if(MammalList[i][0].length > 23) {")
            .AppendLine("           NewButton = GetNewButton(""MSum_Species"" + (i+1) + ""Button"",22,81,5,5,13,true,false, '" + GUIBuilder.ColorToHexStr(Color.LightBlue) + "', '" + GUIBuilder.ColorToHexStr(Color.Black) + "', MammalList[i][0], 'data-mini=""true""');")
            ' IIf is evaluated when the script is generated, so the emitted script holds the
            ' literal 41. A long name adds 82 and a short one adds 41.
            .AppendLine("       TotalHeight = " & IIf(False, 22, 41) & " * 2 + parseInt(TotalHeight);")
            .AppendLine("       } else {")
            .AppendLine("           NewButton = GetNewButton(""MSum_Species"" + (i+1) + ""Button"",22,81,5,5,13,true,false, '" + GUIBuilder.ColorToHexStr(Color.LightBlue) + "', '" + GUIBuilder.ColorToHexStr(Color.Black) + "', MammalList[i][0], 'data-mini=""true""');")
            .AppendLine("       TotalHeight = " & IIf(False, 22, 41) & " + parseInt(TotalHeight);")
            .AppendLine("       }")
            .AppendLine("       NewButton.style.position = 'relative';")
            .AppendLine("       NewSpeciesCell.appendChild(NewButton);")
            .AppendLine("       NewTR.appendChild(NewSpeciesCell);")
            .AppendLine("       NewNumSeenCell = document.createElement('TD');")
            .AppendLine("       NewNumSeenCell.className = 'borderleft borderbottom';")
            .AppendLine("       NewNumSeenCell.style.textAlign = 'center';")
            ' A zero count is shown as a non-breaking space so the cell keeps its borders and
            ' height.
            .AppendLine("       if (MammalList[i][1] != 0){")
            .AppendLine("           NewNumSeenCell.innerHTML = MammalList[i][1];")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           NewNumSeenCell.innerHTML = '&nbsp;';")
            .AppendLine("       }")
            .AppendLine("       NewTR.appendChild(NewNumSeenCell);")
            .AppendLine("       NewTable.appendChild(NewTR);")
            ' The stripped id targets the button inside its wrapper div. The handler passes the
            ' button's visible text, so the full species name travels to the comments page.
            .AppendLine("       $('#' + NewButton.id.replace('_div', '')).bind('click', function() {MSum_SpeciesClick(GetButtonText($(this).get(0)));});")
            ' The generated button is enhanced into a jQuery Mobile button after it is in the
            ' document.
            .AppendLine("               $('#' + NewButton.id.replace('_div', '')).button();")
            .AppendLine("   }")
            ' The 60px allows for the panel offset and header row, with 243px as the floor. With
            ' three short names, 123+60=183 keeps 243px; with five short names, 205+60=265 moves
            ' the button to 265px; with one long and two short names, 164+60=224 keeps 243px.
            .AppendLine("   if( TotalHeight + 60 > 243) {")
            .AppendLine("       document.getElementById('MSum_BackButton_div').style.top = (TotalHeight + 60) + 'px';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('MSum_BackButton_div').style.top = '243px';")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function MSum_SpeciesClick(SpeciesName) {")
            ' The comments page is expected to read the chosen species from this localStorage key.
            .AppendLine("   localStorage.MCom_SpeciesName = SpeciesName;")
            .AppendLine("   loadPage('MammalComments.html');")
            .AppendLine("}")
        End With
        Return JS.ToString
    End Function

    Public Function GetName() As String Implements MobileFormInterface.GetName
        ' This value also names the CSS file linked by GetHTML.
        Return "MammalSummary"
    End Function

    ''' <summary>
    ''' The mammal variants reuse the jQuery Mobile fragment, the shared script and the shared
    ''' stylesheet.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return Me.GetJQueryMobilePage
    End Function
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return Me.GetJS
    End Function
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return Me.GetCSS
    End Function
End Class
