' Generates the styles, markup and browser script for a shellfish catch summary screen, each
' returned as a string built with a StringBuilder. The emitted JavaScript runs as a chain of
' callbacks: SfSummary_Load fetches a trip, SfSummary_Load2 labels it and requests its SHELLFISH
' records, SfSummary_Load3 creates a table in SfS_CatchSummaryPanel, and SfSummary_GetHeaders then
' SfSummary_GetData fill that table with kept and released counts plus trap and soak totals. The
' script shares state through localStorage keys, including TripID, CurrentTripID, TripInfo and the
' running totals, and SfSummary_CleanUp removes the totals and the generated table nodes. Species
' buttons pass their label to SummarySingle.html through localStorage.
Imports System.Text

''' <summary>
''' Each member returns generated text rather than doing the work itself; the screen's behavior
''' lives in the JavaScript that GetJS emits.
''' </summary>
Public Class SfSummary
Implements MobileFormInterface

    ''' <summary>
    ''' Lays out the form as a 240 by 320 box centered horizontally: left 50% puts its left edge at
    ''' the page center, and margin-left -120px pulls it back by half its width.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim outs As New StringBuilder
        With outs
            .AppendLine("#SfSummaryForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SfS_TripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SfS_StatusLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:261px;")
            .AppendLine("width:240px;")
            .AppendLine("height:19px;")
            .AppendLine("text-align:left;")
            ' The status label has a fixed slot at top 261 but starts hidden, so nothing shows
            ' there by default.
            .AppendLine("visibility:hidden;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            ' The catch panel starts 48px down, below the 32px trip label, and has no height, so
            ' the table appended at run time sets its size.
            .AppendLine("#SfS_CatchSummaryPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 1px;")
            .AppendLine("   top: 48px;")
            .AppendLine("   width: 238px;")
            .AppendLine("}")
            ' Places the Back button at (1, 243) with size 83 by 32. This is only its starting
            ' position, because SfSummary_GetData moves it lower when the table grows past that
            ' point.
            .AppendLine(GUIBuilder.GetButtonCSS("SfS_BackButton", Color.LightBlue, Color.Black, New Point(1, 243), New Size(83, 32), False, 11, True, False))
        End With
        Return outs.ToString
    End Function


    ''' <summary>
    ''' Builds a standalone page whose stylesheet link is formed from GetName, so the page asks for
    ''' SfSummary.css.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim outs As New StringBuilder
        With outs
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Shellfish Summary</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" + Me.GetName + ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SfSummaryForm"">")
            .AppendLine("               <div id=""TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""KeptReleasedLabel"">Totals&nbsp;&nbsp;&nbsp;Kept&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;Released</div>")
            ' Each species button passes a fixed species string to SfS_SpeciesButtonClick, which
            ' stores it for the single-species summary page.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DungenessButton", "Dungeness", "OnClick=""SfS_SpeciesButtonClick('Dungeness')""", True, False, False, ""))
            .AppendLine("               <div id=""DungenessKeptTextBox""></div>")
            .AppendLine("               <div id=""DungenessRelTextBox""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("RockButton", "Rock", "OnClick=""SfS_SpeciesButtonClick('Rock crab')""", True, False, False, ""))
            .AppendLine("               <div id=""RockKeptTextBox""></div>")
            .AppendLine("               <div id=""RockRelTextBox""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("PrawnButton", "Prawn", "OnClick=""SfS_SpeciesButtonClick('Prawn')""", True, False, False, ""))
            .AppendLine("               <div id=""PrawnKeptTextBox""></div>")
            .AppendLine("               <div id=""PrawnRelTextBox""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("ShrimpButton", "Shrimp", "OnClick=""SfS_SpeciesButtonClick('Shrimp')""", True, False, False, ""))
            .AppendLine("               <div id=""ShrimpKeptTextBox""></div>")
            .AppendLine("               <div id=""ShrimpRelTextBox""></div>")
            .AppendLine("               <div id=""NoneLabel"">No Shellfish Caught</div>")
            .AppendLine("               <div id=""TrapsLabel""># Traps</div>")
            .AppendLine("               <div id=""TrapsTextBox""></div>")
            .AppendLine("               <div id=""SoakHoursLabel"">Soak Hours</div>")
            .AppendLine("               <div id=""SoakHoursTextBox""></div>")
            .AppendLine("               <div id=""StatusLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfS_BackButton", "Back", "OnClick=""SfS_BackButtonClick()""", False, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("EditButton", "Edit", "OnClick=""SfS_EditButtonClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return outs.ToString
    End Function

    ''' <summary>
    ''' Returns only the page body fragment: the trip label and the catch panel, which holds the
    ''' status label and the Back button. SfSummary_Load3 appends the summary table into this panel
    ''' at run time.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim outs As New StringBuilder
        With outs
            .AppendLine("               <div id=""SfS_TripLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SfS_CatchSummaryPanel"">")
            .AppendLine("                   <div id=""SfS_StatusLabel""></div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfS_BackButton", "Back", "OnClick=""SfS_BackButtonClick()""", True, True, False, ""))
            .AppendLine("               </div>")
        End With
        Return outs.ToString
    End Function

    ''' <summary>
    ''' The functions emitted here call one another through callbacks in this order: Load, a broker
    ''' call, Load2, Load3, GetHeaders, GetData.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim outs As New StringBuilder
        With outs
            .AppendLine("function SfSummary_Load(){")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' When no TripID is stored, the current trip is requested; otherwise the stored trip's
            ' record is requested. Either way the result goes to SfSummary_Load2.
            .AppendLine("   if (localStorage.TripID == null){")
            .AppendLine("       tripBroker.GetCurrentTrip(SfSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       tripBroker.GetRecord(localStorage.TripID, SfSummary_Load2);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Clears the localStorage keys that SfSummary_GetData uses for running totals and
            ' removes the generated nodes from the panel, so a later load starts from an empty
            ' panel.
            .AppendLine("function SfSummary_CleanUp() {")
            .AppendLine("   localStorage.removeItem('CurrentSpecies');")
            .AppendLine("   localStorage.removeItem('TotalKept');")
            .AppendLine("   localStorage.removeItem('TotalRel');")
            .AppendLine("   localStorage.removeItem('TotalTraps');")
            .AppendLine("   localStorage.removeItem('TotalSoakHours');")
            .AppendLine("   localStorage.removeItem('TimeCaught');")
            .AppendLine("   var p = document.getElementById('SfS_CatchSummaryPanel');")
            ' Walks the children backwards because removeChild shifts later children down, and a
            ' forward index would skip the node after each removal. The Back button wrapper and
            ' the none label are kept.
            .AppendLine("   for(var i = p.childNodes.length - 1; i >= 0; i--) {")
            .AppendLine("       if(p.childNodes[i].id != 'SfS_BackButton_div' && p.childNodes[i].id != 'SfS_NoneLabel') {")
            .AppendLine("           p.removeChild(p.childNodes[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            ' A null trip leaves the label blank and fetches no records.
            .AppendLine("function SfSummary_Load2(CurrentTrip) {")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   if (CurrentTrip != null) {")
            .AppendLine("       localStorage.CurrentTripID = CurrentTrip.TripID;")
            .AppendLine("       if (localStorage.CurrentTripID != null){")
            .AppendLine("           var TripDate = CurrentTrip.TripStartTime;")
            .AppendLine("           localStorage.TripInfo = new String();")
            ' The label is 'Trip: ' plus the first 21 characters of the start time's string form,
            ' followed by Finished or Unfinished depending on whether TripEndTime is null.
            .AppendLine("           localStorage.TripInfo ='Trip: ' + TripDate.toString().substring(0,21) + ' ';")
            .AppendLine("           if (CurrentTrip.TripEndTime == null) {")
            .AppendLine("               localStorage.TripInfo += '- Unfinished Trip';")
            .AppendLine("           }")
            .AppendLine("           else {")
            .AppendLine("               localStorage.TripInfo += '- Finished Trip';")
            .AppendLine("           }")
            .AppendLine("           document.getElementById('SfS_TripLabel').innerHTML = localStorage.TripInfo;")
            ' CurrentTripID comes back from localStorage as a string, so it is parsed before the
            ' fish records are requested.
            .AppendLine("           fishBroker.GetRecordsByFishType(parseInt(localStorage.CurrentTripID), 'SHELLFISH',SfSummary_Load3);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function SfSummary_Load3(FishList){")
            ' An empty list adds no table, so the panel keeps only what CleanUp left in it.
            .AppendLine("   if (FishList.length > 0) {")
            .AppendLine("       var NewTable = document.createElement('TABLE');")
            .AppendLine("       NewTable.id = 'CatchSummaryTable';")
            .AppendLine("       document.getElementById('SfS_CatchSummaryPanel').appendChild(NewTable);")
            .AppendLine("       SfSummary_GetHeaders(FishList, NewTable);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Adds a bold header row (Species, Kept, Rel) and then hands the same table to
            ' GetData. It has to run first so that the header row sits above the data rows.
            .AppendLine("function SfSummary_GetHeaders(FishList, NewTable){")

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
            .AppendLine("   RelHeader.className = 'borderleft borderbottom';")
            .AppendLine("   RelHeader.style.fontWeight = 'bold';")

            .AppendLine("   HeaderRow.appendChild(SpeciesHeader);")
            .AppendLine("   HeaderRow.appendChild(KeptHeader);")
            .AppendLine("   HeaderRow.appendChild(RelHeader);")
            .AppendLine("   NewTable.appendChild(HeaderRow);")
            .AppendLine("   SfSummary_GetData(FishList, NewTable);")
            .AppendLine("}")
            ' Keeps its running totals in localStorage, which stores strings, so every read goes
            ' through parseInt before adding.
            .AppendLine("function SfSummary_GetData(FishList, NewTable){")
            .AppendLine("   localStorage.TotalTraps = 0;")
            .AppendLine("   localStorage.TotalSoakHours = 0;")
            .AppendLine("   localStorage.TimeCaught = new Date();")
            .AppendLine("   localStorage.CurrentSpecies = '';")
            .AppendLine("   localStorage.TotalKept =0;")
            .AppendLine("   localStorage.TotalRel =0;")

            .AppendLine("   var NewSpeciesCell = null;")
            .AppendLine("   var NewKeptCell = null;")
            .AppendLine("   var NewRelCell = null;")

            .AppendLine("   var SpeciesCount = 0;")
            ' Rows are made for each run of consecutive records with the same SpeciesName, not for
            ' each distinct species. For example, Dungeness kept 3, Dungeness released 2, Rock
            ' kept 1 gives the rows Dungeness 3/2 and Rock 1/0, and a later Dungeness record would
            ' open a second Dungeness row.
            .AppendLine("   for(var i = 0;i < FishList.length ; i++) {")
            ' Traps and soak hours are added only when a record's Time differs from the previous
            ' record's Time, so consecutive records sharing one time contribute them once. A null
            ' Traps or Soak adds nothing.
            .AppendLine("       if (FishList[i].Time != localStorage.TimeCaught) {")
            .AppendLine("           if (FishList[i].Traps != null) {")
            .AppendLine("               localStorage.TotalTraps = parseInt(localStorage.TotalTraps) + parseInt(FishList[i].Traps);")
            .AppendLine("           }")
            .AppendLine("           if (FishList[i].Soak != null){")
            .AppendLine("               localStorage.TotalSoakHours =parseInt(localStorage.TotalSoakHours) + parseInt(FishList[i].Soak);")
            .AppendLine("           }")
            .AppendLine("       }")
            ' The first record opens the first run. No row is drawn yet, because a row is written
            ' only when the species changes or the loop ends.
            .AppendLine("       if(localStorage.CurrentSpecies == ''){")
            .AppendLine("           localStorage.CurrentSpecies = FishList[i].SpeciesName;")
            .AppendLine("           SpeciesCount++;")
            .AppendLine("           if(!FishList[i].Released){")
            .AppendLine("               localStorage.TotalKept = parseInt(localStorage.TotalKept) +  parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("           else{")
            .AppendLine("               localStorage.TotalRel = parseInt(localStorage.TotalRel) + parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("       }")
            ' On a species change, the finished run's totals are written as a row, then the totals
            ' reset and the current record starts a new run.
            .AppendLine("       else if(localStorage.CurrentSpecies != FishList[i].SpeciesName){")
            .AppendLine("           NewRow = document.createElement('TR');")
            .AppendLine("           SpeciesCount++;")
            ' The button label uses CurrentSpecies, which still holds the previous run's species
            ' here because it is reassigned only at the end of this branch. The colors are inlined
            ' as hex strings when the VB code builds the script.
            .AppendLine("           NewButton = GetNewButton(""SfSum_SpeciesButton"" + i,22,81,5,5,13,true,false,'" + GUIBuilder.ColorToHexStr(Color.LightBlue) + "','" + GUIBuilder.ColorToHexStr(Color.Black) + "', localStorage.CurrentSpecies, 'data-mini=""true""');")
            .AppendLine("           NewButton.style.position = 'relative';")
            .AppendLine("           NewSpeciesCell = document.createElement('TD');")
            .AppendLine("           NewSpeciesCell.className = 'borderbottom';")
            .AppendLine("           NewSpeciesCell.style.textAlign = 'center';")
            .AppendLine("           NewSpeciesCell.appendChild(NewButton);")
            .AppendLine("           NewKeptCell = document.createElement('TD');")
            .AppendLine("           NewKeptCell.innerHTML = localStorage.TotalKept;")
            .AppendLine("           NewKeptCell.style.textAlign = 'center';")
            .AppendLine("           NewKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("           NewRelCell = document.createElement('TD');")
            .AppendLine("           NewRelCell.innerHTML = localStorage.TotalRel;")
            .AppendLine("           NewRelCell.style.textAlign = 'center';")
            .AppendLine("           NewRelCell.className = 'borderleft borderbottom';")
            .AppendLine("           NewRow.appendChild(NewSpeciesCell);")
            .AppendLine("           NewRow.appendChild(NewKeptCell);")
            .AppendLine("           NewRow.appendChild(NewRelCell);")
            .AppendLine("           NewTable.appendChild(NewRow);")
            ' Strips '_div' to reach the inner button element, binds a click that sends its text
            ' to SfS_SpeciesButtonClick, and then applies jQuery Mobile button styling.
            .AppendLine("           $('#' + NewButton.id.replace('_div', '')).bind('click', function() {SfS_SpeciesButtonClick(GetButtonText($(this).get(0)));});")
            .AppendLine("       $('#' + NewButton.id.replace('_div', '')).button();")
            .AppendLine("           localStorage.TotalKept = 0;")
            .AppendLine("           localStorage.TotalRel = 0;")
            .AppendLine("           if(!FishList[i].Released){")
            .AppendLine("               localStorage.TotalKept = parseInt(localStorage.TotalKept) +  parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("           else{")
            .AppendLine("               localStorage.TotalRel = parseInt(localStorage.TotalRel) + parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("           localStorage.CurrentSpecies = FishList[i].SpeciesName;")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           if(!FishList[i].Released){")
            .AppendLine("               localStorage.TotalKept = parseInt(localStorage.TotalKept) +  parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("           else{")
            .AppendLine("               localStorage.TotalRel = parseInt(localStorage.TotalRel) + parseInt(FishList[i].Pieces);")
            .AppendLine("           }")
            .AppendLine("       }")
            ' Remembers this record's time so the next record can be compared against it for trap
            ' and soak counting.
            .AppendLine("       localStorage.TimeCaught = FishList[i].Time;")
            .AppendLine("   }")
            ' Writes out the last run, which no species change closes. Since var is
            ' function-scoped, i equals FishList.length here, so this button id differs from every
            ' id made inside the loop.
            .AppendLine("   NewRow = document.createElement('TR');")
            .AppendLine("   NewButton = GetNewButton(""SfSum_SpeciesButton"" + i,22,81,5,5,13,true,false,'" + GUIBuilder.ColorToHexStr(Color.LightBlue) + "','" + GUIBuilder.ColorToHexStr(Color.Black) + "', localStorage.CurrentSpecies, 'data-mini=""true""');")
            .AppendLine("   NewButton.style.position = 'relative';")
            .AppendLine("   NewSpeciesCell = document.createElement('TD');")
            .AppendLine("   NewSpeciesCell.className = 'borderbottom';")
            .AppendLine("   NewSpeciesCell.style.textAlign = 'center';")
            .AppendLine("   NewSpeciesCell.appendChild(NewButton);")
            .AppendLine("   NewKeptCell = document.createElement('TD');")
            .AppendLine("   NewKeptCell.innerHTML = localStorage.TotalKept;")
            .AppendLine("   NewKeptCell.style.textAlign = 'center';")
            .AppendLine("   NewKeptCell.className = 'borderleft borderbottom';")
            .AppendLine("   NewRelCell = document.createElement('TD');")
            .AppendLine("   NewRelCell.innerHTML = localStorage.TotalRel;")
            .AppendLine("   NewRelCell.style.textAlign = 'center';")
            .AppendLine("   NewRelCell.className = 'borderleft borderbottom';")
            .AppendLine("   NewRow.appendChild(NewSpeciesCell);")
            .AppendLine("   NewRow.appendChild(NewKeptCell);")
            .AppendLine("   NewRow.appendChild(NewRelCell);")
            .AppendLine("   NewTable.appendChild(NewRow);")
            .AppendLine("           $('#' + NewButton.id.replace('_div', '')).bind('click', function() {SfS_SpeciesButtonClick(GetButtonText($(this).get(0)));});")
            .AppendLine("       $('#' + NewButton.id.replace('_div', '')).button();")
            ' Adds a blank spacer row, then the trap and soak total rows. Their label cells span
            ' two columns so the values line up under Rel.
            .AppendLine("   NewRow = document.createElement('TR');")
            .AppendLine("   NewSpeciesCell = document.createElement('TD');")
            .AppendLine("   NewSpeciesCell.innerHTML = '&nbsp;'")
            .AppendLine("   NewRow.appendChild(NewSpeciesCell);")
            .AppendLine("   NewTable.appendChild(NewRow);")
            .AppendLine("   NewRow = document.createElement('TR');")
            .AppendLine("   var NumTrapLabelCell = document.createElement('TD');")
            .AppendLine("   NumTrapLabelCell.colSpan = 2;")
            .AppendLine("   NumTrapLabelCell.innerHTML = '&nbsp;# Traps:&nbsp;';")
            .AppendLine("   NumTrapLabelCell.style.textAlign = 'center';")
            .AppendLine("   NumTrapLabelCell.className = 'borderbottom';")
            .AppendLine("   NumTrapLabelCell.style.fontWeight = 'bold';")
            .AppendLine("   var NumTrapCell = document.createElement('TD');")
            .AppendLine("   NumTrapCell.innerHTML = localStorage.TotalTraps;")
            .AppendLine("   NumTrapCell.style.textAlign = 'center';")
            .AppendLine("   NumTrapCell.className = 'borderbottom';")
            .AppendLine("   NewRow.appendChild(NumTrapLabelCell);")
            .AppendLine("   NewRow.appendChild(NumTrapCell);")
            .AppendLine("   NewTable.appendChild(NewRow);")
            .AppendLine("   NewRow = document.createElement('TR');")
            .AppendLine("   var SoakHoursLabelCell = document.createElement('TD');")
            .AppendLine("   SoakHoursLabelCell.innerHTML = '&nbsp;Soak Hours:&nbsp;';")
            .AppendLine("   SoakHoursLabelCell.colSpan = 2;")
            .AppendLine("   SoakHoursLabelCell.style.textAlign = 'center';")
            .AppendLine("   SoakHoursLabelCell.className = 'borderbottom';")
            .AppendLine("   SoakHoursLabelCell.style.fontWeight = 'bold';")
            .AppendLine("   var SoakHoursCell = document.createElement('TD');")
            .AppendLine("   SoakHoursCell.innerHTML = localStorage.TotalSoakHours;")
            .AppendLine("   SoakHoursCell.style.textAlign = 'center';")
            .AppendLine("   SoakHoursCell.className = 'borderbottom';")
            .AppendLine("   NewRow.appendChild(SoakHoursLabelCell);")
            .AppendLine("   NewRow.appendChild(SoakHoursCell);")
            .AppendLine("   NewTable.appendChild(NewRow);")
            ' IIf(False, 22, 34) always inlines 34, so the script tests 34 * SpeciesCount + 120 >
            ' 243. Three rows give 222 and the Back button stays at 243; four rows give 256 and it
            ' moves to top 256px, below the table.
            .AppendLine("   if((" & IIf(False, 22, 34) & " * (SpeciesCount) + 120) > " & 243 & ") {")
            .AppendLine("       document.getElementById('SfS_BackButton_div').style.top = '' +  (" & IIf(False, 22, 34) & " * (SpeciesCount) +120) + 'px' ;")
            .AppendLine("   }")
            .AppendLine("}")

            ' Clears EditMode and records the species and the fish type 'SHELLFISH' in
            ' localStorage for the SummarySingle.html page that it then loads.
            .AppendLine("function SfS_SpeciesButtonClick(Species){")
            .AppendLine("   localStorage.removeItem('EditMode');")
            .AppendLine("   localStorage.SummarySpecies = Species;")
            .AppendLine("   localStorage.SummaryFishType = 'SHELLFISH';")
            .AppendLine("   loadPage('SummarySingle.html');")
            .AppendLine("}")

            ' Goes back one history entry through HistBack.
            .AppendLine("function SfS_BackButtonClick(){")
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

        End With
        Return outs.ToString
    End Function

    ''' <summary>
    ''' This name also forms the stylesheet file name linked in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SfSummary"
    End Function

    ''' <summary>
    ''' The mammal outputs are empty strings, so this form contributes no mammal markup, script or
    ''' styles.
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
