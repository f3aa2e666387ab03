' Builds the sync-back screen of a mobile web form as strings of HTML, CSS and JavaScript, in a
' standard set and a mammal set, using GUIBuilder helpers for buttons, progress bars and fonts.
' The generated script counts local records on load and fills a server box from the page URL. It
' then either pushes data to that server through SyncManager or exports unsent trips as one XML
' document. That document goes out through a mailto link, or in one script path by a POST to
' Crest.php. The XML export is a chain of TripBroker and FishBroker callbacks that keeps its
' running text, current trip and next index in localStorage, so each step depends on the one
' before it having stored those values. GetDataFunction supplies that chain to both script sets.
Imports System.Text

Public Class SyncBackForm
   Implements MobileFormInterface
   ''' <summary>
   ''' Set once in the constructor and read only by GetJQueryMobilePage. There it becomes the fourth
   ''' GetButtonHTML argument of the send button, where every other button in this class passes
   ''' True.
   ''' </summary>
   Private m_ForExport As Boolean = False

   ''' <summary>
   ''' ForExport affects only the starting state of the send button in GetJQueryMobilePage.
   ''' SBF_LoadBRAVETRA can still show that button from script.
   ''' </summary>
   Public Sub New(ByVal ForExport As Boolean)
      m_ForExport = ForExport
   End Sub

   ''' <summary>
   ''' Returns a complete HTML document, unlike the other page builders, which return fragments. Its
   ''' element IDs carry no SBF_ prefix, while GetJQueryMobilePage's IDs, which GetCSS and GetJS
   ''' select, do. The #SyncBackForm rule in GetCSS targets the wrapper div here.
   ''' </summary>
   Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("<HTML>")
         .AppendLine("<HEAD><TITLE>Synch Back Form</TITLE></HEAD>")
         .AppendLine("<BODY>")

         ' GetName() returns "SyncBack", so this link points at SyncBack.css relative to the page.
         .AppendLine("<DIV ID=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
         .AppendLine("   <DIV ID=""SyncBackForm"">")
         .AppendLine("       " & GUIBuilder.GetButtonHTML("StartSyncButton", "Sync Data", "onClick=""StartSync()""", True, False, False, ""))
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SendToBRAVETRAButton", "Send To BRAVETRA", "onClick=""SendToBRAVETRA()""", True, False, False, ""))

         .AppendLine("       " & GUIBuilder.GetProgressBarHTML("ProgressBar"))
         ' The Back button here gets an empty attribute string, where the other two fragments
         ' attach a HistBack call.
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_BackButton", "Back", "", True, True, False, ""))
         .AppendLine("       <INPUT type=""text"" ID=""IPAddressTextbox""></INPUT>")
         .AppendLine("       <DIV ID=""TripsLabel""></DIV>")
         .AppendLine("       <DIV ID=""TripFisheriesLabel""></DIV>")
         .AppendLine("       <DIV ID=""FishLabel""></DIV>")
         .AppendLine("       <DIV ID=""SendTripsLabel""></DIV>")
         .AppendLine("   </DIV>")
         .AppendLine("</DIV>")
         .AppendLine("</BODY>")
         .AppendLine("</HTML>")
      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Returns only a fragment of controls, with no document wrapper. Each ID has the SBF_ prefix
   ''' that GetCSS positions and GetJS looks up, so renaming one means renaming it in all three
   ''' places.
   ''' </summary>
   Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
      Dim sb As StringBuilder = New StringBuilder()

      With sb
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_StartSyncButton", "Sync Data", "onClick=""StartSync()""", True, False, False, ""))
         ' With ForExport False this argument is False. SBF_LoadBRAVETRA can still call ShowButton
         ' on this element when GetNotUploadedCount reports more than zero.
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_SendToBRAVETRAButton", "Send To BRAVETRA", "onClick=""SendToBRAVETRA()""", m_ForExport, False, False, ""))

         .AppendLine("       " & GUIBuilder.GetProgressBarHTML("SBF_ProgressBar"))
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_BackButton", "Back", "onClick=""HistBack()""", True, True, False, ""))
         ' Starts empty. SyncBack_Load fills it with the host part of the page URL, and SyncData
         ' reads it back when the sync starts, so a user can edit it in between.
         .AppendLine("       <INPUT type=""text"" ID=""SBF_IPAddressTextbox"">")
         .AppendLine("       <DIV ID=""SBF_TripsLabel""></DIV>")
         .AppendLine("       <DIV ID=""SBF_TripFisheriesLabel""></DIV>")
         .AppendLine("       <DIV ID=""SBF_FishLabel""></DIV>")
         .AppendLine("       <DIV ID=""SBF_SendTripsLabel""></DIV>")
      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Centres a 240 by 320 px box: left 50% plus margin-left -120 shifts it back by half its width.
   ''' Most children use left 37 and width 166, so they span 37 to 203 and leave 37 px on each side
   ''' of the 240 px box.
   ''' </summary>
   Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("#SyncBackForm {")
         .AppendLine("   position: absolute;")
         .AppendLine("   top: 0px;")
         .AppendLine("   left: 50%;")
         .AppendLine("   margin-left: -120px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 320px;")
         .AppendLine("}")

         ' The Point and Size values reuse the 37 and 166 of the hand-written rules below, so the
         ' bar and buttons line up with the labels and textbox.
         .AppendLine(GUIBuilder.GetProgressBarCSS("SBF_ProgressBar", New Point(37, 260), New Size(166, 20), Color.PaleGreen))
         .AppendLine(GUIBuilder.GetButtonCSS("SBF_StartSyncButton", Color.Green, Color.Black, New Point(37, 123), New Size(166, 64), False, 16, True, False))
         .AppendLine(GUIBuilder.GetButtonCSS("SBF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 36), False, 11, True, False))

         .AppendLine("#SBF_SendTripsLabel {")
         ' Starts hidden. SBF_LoadBRAVETRA shows it when unsent trips exist, and SBF_GoodUpdate
         ' hides it again.
         .AppendLine("   visibility: hidden;")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 238px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 12px;")
         .AppendLine("   text-align: center;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(10, False, False))
         .AppendLine("}")

         ' Top 87 follows the fish label, which ends at 78 (58 plus its 20 px height).
         .AppendLine("#SBF_IPAddressTextbox {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 87px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 26px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         ' The three count labels sit 23 px apart (12, 35, 58), each 20 px tall in white.
         ' SyncBack_Load2 fills them.
         .AppendLine("#SBF_TripsLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 12px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         .AppendLine("#SBF_TripFisheriesLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 35px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         .AppendLine("#SBF_FishLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 58px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         ' Emitted last, but each rule selects a different ID with absolute offsets, so the order
         ' of these rules does not change the layout.
         .AppendLine(GUIBuilder.GetButtonCSS("SBF_SendToBRAVETRAButton", Color.Green, Color.Black, New Point(37, 197), New Size(166, 64), False, 16, True, False))
      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Returns the standard page script. On load, SyncBack_Load feeds SyncBack_Load2 and
   ''' SBF_LoadBRAVETRA. StartSync leads to SyncData. SendToBRAVETRA leads to GetSyncData, the
   ''' AddHeaderInfo chain and SendDataByEmail, and UpdateUploaded then picks SBF_GoodUpdate or
   ''' SBF_BadUpdate. A second path, SBF_SendToBRAVETRA2 to SBF_SendToCrest to SendCrestXML, posts
   ''' the XML instead.
   ''' </summary>
   Public Function GetJS() As String Implements MobileFormInterface.GetJS
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("function SyncBack_Load() {")
         .AppendLine("   HideProgressBar(document.getElementById('SBF_ProgressBar'));")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.GetSyncBackCounts(SyncBack_Load2);")
         .AppendLine("   var ipAddress = $(location).attr('href');")
         .AppendLine("   ipAddress = ipAddress.replace('http://', '');")
         .AppendLine("   ipAddress = ipAddress.substr(0, ipAddress.indexOf('/'));")
         .AppendLine("   document.getElementById('SBF_IPAddressTextbox').value = ipAddress;")
         .AppendLine("   var tripBroker = new TripBroker();")
         ' This runs right after the counts request is made. Its callback decides whether the send
         ' button and trip label appear.
         .AppendLine("   tripBroker.GetNotUploadedCount(SBF_LoadBRAVETRA);")
         .AppendLine("}")
         ' Removes the three keys the export chain uses between callbacks. MailToLink is not among
         ' them and stays in localStorage.
         .AppendLine("function SyncBack_CleanUp() {")
         .AppendLine("   localStorage.removeItem('XMLString');")
         .AppendLine("   localStorage.removeItem('TripID');")
         .AppendLine("   localStorage.removeItem('LastIndex');")
         .AppendLine("}")

         ' Counts is positional: 0 trips, 1 trip fisheries, 2 fish, 3 mammals. Only one of 2 or 3
         ' is shown, chosen by localStorage.IntendedFishery being exactly 'Mammal'.
         .AppendLine("function SyncBack_Load2(Counts) {")
         .AppendLine("   document.getElementById('SBF_TripsLabel').innerHTML = 'Trips: ' + Counts[0];")
         .AppendLine("   document.getElementById('SBF_TripFisheriesLabel').innerHTML = 'Trip Fisheries: ' + Counts[1];")
         .AppendLine("   if (localStorage.IntendedFishery == 'Mammal') {")
         .AppendLine("      document.getElementById('SBF_FishLabel').innerHTML = 'Mammal: ' + Counts[3];")
         .AppendLine("   } else {")
         .AppendLine("       document.getElementById('SBF_FishLabel').innerHTML = 'Fish: ' + Counts[2];")
         .AppendLine("   }")
         .AppendLine("}")

         ' Count comes from TripBroker.GetNotUploadedCount. At zero or less nothing changes, so
         ' the button keeps the state from m_ForExport and the label stays hidden by its CSS.
         .AppendLine("function SBF_LoadBRAVETRA(Count) {")
         .AppendLine("   if (Count > 0) {")
         .AppendLine("       ShowButton(document.getElementById('SBF_SendToBRAVETRAButton'));")
         .AppendLine("       document.getElementById('SBF_SendTripsLabel').style.visibility = 'visible';")
         .AppendLine("       document.getElementById('SBF_SendTripsLabel').innerHTML = 'Trips: ' + Count;")
         .AppendLine("   }")
         .AppendLine("}")

         ' The bar is shown after the count request is issued. SyncData does the sync when
         ' SyncManager invokes the callback with the count.
         .AppendLine("function StartSync(){")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.GetDataToSyncBackCount(SyncData);")
         .AppendLine("   ShowProgressBar(document.getElementById('SBF_ProgressBar'));")
         .AppendLine("}")

         ' Shows the 'Sending Data' display, then queries the records to send. GetSyncData
         ' declares no parameters, so it builds its own list through GetExportRecordsXML rather
         ' than using these records.
         .AppendLine("function SendToBRAVETRA(){")
         .AppendLine("   DisplayProgress('Sending Data');")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   tripBroker.GetRecordsToSend(GetSyncData);")
         .AppendLine("}")

         ' Takes the same records as SendToBRAVETRA, but passes them to SBF_SendToCrest, which
         ' posts XML to the server instead of building an e-mail.
         .AppendLine("function SBF_SendToBRAVETRA2() {")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   tripBroker.GetRecordsToSend(SBF_SendToCrest);")
         .AppendLine("}")

         .AppendLine("function SBF_SendToBRAVETRAFail() {")
         .AppendLine("   HideProgress();")
         .AppendLine("   alert('There was an error while sending to CREST.');")
         .AppendLine("}")

         ' Joins the TripID values with commas and no spaces or quotes: trips 4, 7 and 9 give
         ' '4,7,9'. An empty list leaves Where as '' and still calls GetCrestXML.
         .AppendLine("function SBF_SendToCrest(TripList) {")
         .AppendLine("   var Where = '';")
         .AppendLine("   for(var i = 0; i < TripList.length; i++) {")
         .AppendLine("       if(i == 0) {")
         .AppendLine("           Where = TripList[i].TripID;")
         .AppendLine("       } else {")
         .AppendLine("           Where = Where + ',' + TripList[i].TripID;")
         .AppendLine("       }")
         .AppendLine("   }")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.GetCrestXML(Where, SendCrestXML);")
         .AppendLine("}")

         ' Posts the XML as form data, with action ImportData, to Crest.php relative to the page.
         ' Only the exact reply 'done' counts as success and leads to UpdateUploaded; any other
         ' reply is shown in an alert. Success, other replies and transport failure all hide the
         ' progress display first.
         .AppendLine("function SendCrestXML(XMLString) {")
         .AppendLine("   var Request = $.ajax({url: 'Crest.php',")
         .AppendLine("                         type: 'POST', ")
         .AppendLine("                         data: {action: 'ImportData', XMLString: XMLString}")
         .AppendLine("                        });")
         .AppendLine("   Request.done(function(msg) { ")
         .AppendLine("           HideProgress();")
         .AppendLine("           if (msg == 'done') {")
         .AppendLine("               alert('The data was sent to BRAVETRA successfully.');")
         .AppendLine("               var tripBroker = new TripBroker();")
         .AppendLine("               tripBroker.UpdateUploaded(SBF_GoodUpdate, SBF_BadUpdate);")
         .AppendLine("           } else {")
         .AppendLine("               alert('There was an error sending to BRAVETRA: ' + msg);")
         .AppendLine("           }")
         .AppendLine("       }")
         .AppendLine("   );")
         .AppendLine("   Request.fail(function(jqXHR, textStatus) {HideProgress(); alert('Request Failed: ' + textStatus);});")
         .AppendLine("}")

         .AppendLine("function SyncData(count) {")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.SyncBackData('http://' + document.getElementById('SBF_IPAddressTextbox').value, 'Trip', 'SBF_ProgressBar', 0, count);")
         .AppendLine("}")

         ' The config record is read while this script text is built, so the recipient is written
         ' into the script as a literal. A config change shows only after the script is built
         ' again.
         Dim ConfigBroker As ConfigBroker = New ConfigBroker()
         Dim ConfigRecord As Config = ConfigBroker.GetRecord()

         .AppendLine("function SendDataByEmail(data){")
         ' Uses the built-in recipient when there is no config record or its BRAVETRAEmail is
         ' empty. The configured value goes between single quotes unescaped, so it must not
         ' contain a quote.
         If ConfigRecord IsNot Nothing AndAlso ConfigRecord.BRAVETRAEmail <> "" Then
            .AppendLine("   var ToEmail = '" & ConfigRecord.BRAVETRAEmail & "';")
         Else
            .AppendLine("   var ToEmail = 'export@agency.example';")
         End If
         ' Percent-encodes the whole XML so it fits in the mailto query: < becomes %3C, > becomes
         ' %3E, a newline becomes %0A and & becomes %26.
         .AppendLine("   data = encodeURIComponent(data);")
         ' This step has to follow encodeURIComponent because it matches the encoded %3C and %3E.
         ' On iPhone and iPad user agents, the decoded body then holds the text &lt; and &gt; in
         ' place of raw angle brackets.
         .AppendLine("   if((navigator.userAgent.match(/iPhone/i)) || (navigator.userAgent.match(/iPad/i))) {")
         .AppendLine("       data = data.replace(/%3C/g, '%26lt;');")
         .AppendLine("       data = data.replace(/%3E/g, '%26gt;');")
         .AppendLine("   }")
         ' Stored instead of opened here, because navigation waits until UpdateUploaded succeeds;
         ' SBF_GoodUpdate reads it back. The subject is already encoded, with %20 for each space.
         .AppendLine("   localStorage.MailToLink = 'mailto:' + ToEmail + '?subject=BRAVETRA%20Rec%20ELog%20Export&body=' + data;")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   tripBroker.UpdateUploaded(SBF_GoodUpdate, SBF_BadUpdate);")
         .AppendLine("}")

         ' Runs after the records are marked uploaded. It clears the progress display, hides the
         ' button and label that SBF_LoadBRAVETRA may have shown, and only then navigates to the
         ' mailto link, so the mail client opens after the marking.
         .AppendLine("function SBF_GoodUpdate() {")
         .AppendLine("   HideProgress();")
         .AppendLine("   HideButton(document.getElementById('SBF_SendToBRAVETRAButton'));")
         .AppendLine("   document.getElementById('SBF_SendTripsLabel').style.visibility = 'hidden';")
         .AppendLine("   window.location = localStorage.MailToLink;")
         .AppendLine("}")

         ' On failure the mail link is never opened, and the progress display and send button are
         ' left as they were.
         .AppendLine("function SBF_BadUpdate(transaction, error) {")
         .AppendLine("   alert('Error updating: ' + error.message);")
         .AppendLine("}")

         ' The shared export chain is appended last. JavaScript hoists function declarations, so
         ' SendToBRAVETRA can call GetSyncData even though it is defined further down.
         .AppendLine(GetDataFunction())

      End With

      Return sb.ToString()
   End Function

   Public Function GetName() As String Implements MobileFormInterface.GetName
      Return "SyncBack"
   End Function

   ''' <summary>
   ''' Returns the script shared by GetJS and GetMammalJS: unit converters, XML escaping and the
   ''' per-trip export chain. Chain state lives in the SBFRows global and the XMLString, TripID and
   ''' LastIndex localStorage keys, so a second export started before the first ends would write
   ''' into the same values.
   ''' </summary>
   Private Function GetDataFunction() As String
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         ' Holds the trip rows from the first AddHeaderInfo call. AddLocationInfo passes them back
         ' for each later trip, because the broker callbacks hand over only their own query's
         ' rows.
         .AppendLine("   var SBFRows;")

         .AppendLine("function GetSyncData() {")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   ")
         ' Resets the accumulated XML to just the opening root tag, discarding any text from an
         ' earlier export. VB leaves the backslash-n as two characters, so the JavaScript literal
         ' receives a newline escape.
         .AppendLine("   localStorage.XMLString = '<RED2>\n';")
         .AppendLine("   tripBroker.GetExportRecordsXML(AddHeaderInfo);")
         .AppendLine("}")

         ' Converts between centimetres and inches using 0.3937 in per cm, rounding to two
         ' decimals by scaling by 100, rounding and dividing. Example: 20 in to cm is 20 / 0.3937
         ' = 50.8001, times 100 gives 5080.01, which rounds to 5080, so the result is 50.8. Units
         ' compare case-insensitively. A null or undefined Length, or any unit outside the pair,
         ' gives ''.
         .AppendLine("function ConvertLength(Length, FromUnits, ToUnits) {")
         .AppendLine("   if (Length == null || Length == undefined) {")
         .AppendLine("       return '';")
         .AppendLine("   } else if (FromUnits.toUpperCase() == 'CM') {")
         .AppendLine("       if (ToUnits.toUpperCase() == 'CM') {")
         ' A same-unit conversion still parses and rounds, so '12.346' from in to in gives 12.35.
         .AppendLine("           return Math.round(parseFloat(Length) * 100) / 100;")
         .AppendLine("       } else if (ToUnits.toUpperCase() == 'IN') {")
         .AppendLine("           return Math.round(parseFloat(Length) * 0.3937 * 100) / 100;")
         .AppendLine("       } else {")
         .AppendLine("           return '';")
         .AppendLine("       }")
         .AppendLine("   } else if (FromUnits.toUpperCase() == 'IN') {")
         .AppendLine("       if (ToUnits.toUpperCase() == 'IN') {")
         .AppendLine("           return Math.round(parseFloat(Length) * 100) / 100;")
         .AppendLine("       } else if (ToUnits.toUpperCase() == 'CM') {")
         .AppendLine("           return Math.round(parseFloat(Length) / 0.3937 * 100) / 100;")
         .AppendLine("       } else {")
         .AppendLine("           return '';")
         .AppendLine("       }")
         .AppendLine("   } else {")
         .AppendLine("       return '';")
         .AppendLine("   }")
         .AppendLine("}")

         ' Same shape as ConvertLength, with 2.2046 lb per kg and either LB or LBS and KG or KGS
         ' accepted. Example: 10 lbs to kgs is 10 / 2.2046 = 4.53597, times 100 gives 453.597,
         ' which rounds to 454, so the result is 4.54.
         .AppendLine("function ConvertWeight(Weight, FromUnits, ToUnits) {")
         .AppendLine("   if (Weight == null || Weight == undefined) {")
         .AppendLine("       return '';")
         .AppendLine("   } else if (FromUnits.toUpperCase() == 'LBS' || FromUnits.toUpperCase() == 'LB') {")
         .AppendLine("       if (ToUnits.toUpperCase() == 'LBS' || ToUnits.toUpperCase() == 'LB') {")
         .AppendLine("           return Math.round(parseFloat(Weight) * 100) / 100;")
         .AppendLine("       } else if (ToUnits.toUpperCase() == 'KGS' || ToUnits.toUpperCase() == 'KG') {")
         .AppendLine("           return Math.round(parseFloat(Weight) / 2.2046 * 100) / 100;")
         .AppendLine("       } else {")
         .AppendLine("           return '';")
         .AppendLine("       }")
         .AppendLine("   } else if (FromUnits.toUpperCase() == 'KGS' || FromUnits.toUpperCase() == 'KG') {")
         .AppendLine("       if (ToUnits.toUpperCase() == 'KGS' || ToUnits.toUpperCase() == 'KG') {")
         .AppendLine("           return Math.round(parseFloat(Weight) * 100) / 100;")
         .AppendLine("       } else if (ToUnits.toUpperCase() == 'LBS' || ToUnits.toUpperCase() == 'LB') {")
         .AppendLine("           return Math.round(parseFloat(Weight) * 2.2046 * 100) / 100;")
         .AppendLine("       } else {")
         .AppendLine("           return '';")
         .AppendLine("       }")
         .AppendLine("   } else {")
         .AppendLine("       return '';")
         .AppendLine("   }")
         .AppendLine("}")

         ' Replaces & first so the ampersands added by &lt; and &gt; are not escaped again:
         ' 'A&B<C>' becomes 'A&amp;B&lt;C&gt;'. String() turns null into the text 'null' instead
         ' of throwing.
         .AppendLine("function SBF_EscapeXML(Value) {")
         .AppendLine("   return String(Value).replace(/&/g, '&amp;').replace(/</g, '&lt;').replace(/>/g, '&gt;');")
         .AppendLine("}")

         ' Entry point and loop step of the export chain. Each trip runs AddHeaderInfo, then
         ' AddCatchInfo, then AddBioInfo, then AddLocationInfo, which calls back here with the
         ' next index. With no Index, this is the first call: it stores Rows in SBFRows and starts
         ' at 0. The end test also runs on that call, so an empty result ends the export at once.
         .AppendLine("function AddHeaderInfo(Rows, Index) {")
         .AppendLine("   if(Index == null || Index == undefined) {")
         .AppendLine("       Index = 0;")
         .AppendLine("       SBFRows = Rows;")
         .AppendLine("   }")
         ' Reached once every row is written, or on the first call when there are no rows. This
         ' closes the RED2 root opened in GetSyncData and hands the whole document to SendDataByEmail.
         .AppendLine("   if (Index >= Rows.length) {")
         .AppendLine("       localStorage.XMLString += '</RED2>\n';")
         .AppendLine("       SendDataByEmail(localStorage.XMLString);")
         .AppendLine("       return;")
         .AppendLine("   }")
         ' The header_info element stays open after this step. AddBioInfo closes it, so the trip's
         ' catch_info and bio_data elements nest inside it.
         .AppendLine("   localStorage.XMLString += '<header_info>\n';")
         ' Only lodge_name, operators_name, sub_area and fishing_location pass through
         ' SBF_EscapeXML. Other fields are concatenated as they are, so a null value becomes the
         ' text 'null'.
         .AppendLine("   localStorage.XMLString +=   '<trip_id>' + Rows.item(Index).trip_id + '</trip_id>\n';")
         .AppendLine("   localStorage.XMLString +=   '<lodge_name>' + SBF_EscapeXML(Rows.item(Index).lodge_name) + '</lodge_name>\n';")
         .AppendLine("   localStorage.XMLString +=   '<guid>' + Rows.item(Index).guid + '</guid>\n';")
         .AppendLine("   localStorage.XMLString +=   '<when_inserted_timestamp>' + Rows.item(Index).when_inserted_timestamp + '</when_inserted_timestamp>\n';")
         .AppendLine("   localStorage.XMLString +=   '<operators_name>' + SBF_EscapeXML(Rows.item(Index).operators_name) + '</operators_name>\n';")
         .AppendLine("   localStorage.XMLString +=   '<halibut_quota_license_category>' + Rows.item(Index).halibut_quota_license_category + '</halibut_quota_license_category>\n';")
         .AppendLine("   localStorage.XMLString +=   '<halibut_quota_license_number>' + Rows.item(Index).halibut_quota_license_number + '</halibut_quota_license_number>\n';")
         .AppendLine("   localStorage.XMLString +=   '<halibut_quota_license_year>' + Rows.item(Index).halibut_quota_license_year + '</halibut_quota_license_year>\n';")
         .AppendLine("   localStorage.XMLString +=   '<trip_date>' + Rows.item(Index).trip_date + '</trip_date>\n';")
         .AppendLine("   localStorage.XMLString +=   '<interviewed_at_dock>' + Rows.item(Index).interviewed_at_dock + '</interviewed_at_dock>\n';")
         .AppendLine("   localStorage.XMLString +=   '<trip_start_time>' + Rows.item(Index).trip_start_time + '</trip_start_time>\n';")
         .AppendLine("   localStorage.XMLString +=   '<trip_end_time>' + Rows.item(Index).trip_end_time + '</trip_end_time>\n';")
         .AppendLine("   localStorage.XMLString +=   '<total_anglers>' + Rows.item(Index).total_anglers + '</total_anglers>\n';")
         ' Reduces guided to Y or N. Only the exact strings 'C/O Unguided' and 'Unguided' give N;
         ' every other value, including empty or null, gives Y.
         .AppendLine("   var guideStr = 'Y';")
         .AppendLine("   if(Rows.item(Index).guided == 'C/O Unguided' || Rows.item(Index).guided == 'Unguided') {")
         .AppendLine("       guideStr = 'N';")
         .AppendLine("   }")
         .AppendLine("   localStorage.XMLString +=   '<guided>' + guideStr + '</guided>\n';")
         .AppendLine("   localStorage.XMLString +=   '<sub_area>' + SBF_EscapeXML(Rows.item(Index).sub_area) + '</sub_area>\n';")
         .AppendLine("   localStorage.XMLString +=   '<fishing_location>' + SBF_EscapeXML(Rows.item(Index).fishing_location) + '</fishing_location>\n';")
         .AppendLine("   localStorage.XMLString +=   '<record_type>' + Rows.item(Index).record_type + '</record_type>\n';")
         .AppendLine("   var fishBroker = new FishBroker();")
         ' The fish queries are keyed by trip_id_actual, not by trip_id, which is the value
         ' written to the XML above.
         .AppendLine("   fishBroker.GetCatchInfoXML(Rows.item(Index).trip_id_actual, AddCatchInfo);")
         ' Saved because the later callbacks receive only rows. LastIndex is the next trip's
         ' position: after trip 0 it is stored as the string '1', which AddLocationInfo turns back
         ' into a number with parseInt.
         .AppendLine("   localStorage.TripID = Rows.item(Index).trip_id_actual;")
         .AppendLine("   localStorage.LastIndex = Index + 1;")
         .AppendLine("}")

         ' Appends one catch_info per row with five kept or released counts split by adipose
         ' state. With zero rows nothing is added, and the chain still goes on to the bio step for
         ' the same TripID.
         .AppendLine("function AddCatchInfo(Rows) {")
         .AppendLine("   for(var i = 0; i < Rows.length; i++) {")
         .AppendLine("       localStorage.XMLString += '<catch_info>\n';")
         .AppendLine("       localStorage.XMLString +=   '<species_name>' + Rows.item(i).species_name + '</species_name>\n';")
         .AppendLine("       localStorage.XMLString +=   '<kept_adipose_present>' + Rows.item(i).kept_adipose_present + '</kept_adipose_present>\n';")
         .AppendLine("       localStorage.XMLString +=   '<kept_adipose_absent>' + Rows.item(i).kept_adipose_absent + '</kept_adipose_absent>\n';")
         .AppendLine("       localStorage.XMLString +=   '<released_adipose_present>' + Rows.item(i).released_adipose_present + '</released_adipose_present>\n';")
         .AppendLine("       localStorage.XMLString +=   '<released_adipose_absent>' + Rows.item(i).released_adipose_absent + '</released_adipose_absent>\n';")
         .AppendLine("       localStorage.XMLString +=   '<released_adipose_unknown>' + Rows.item(i).released_adipose_unknown + '</released_adipose_unknown>\n';")
         .AppendLine("       localStorage.XMLString += '</catch_info>\n';")
         .AppendLine("   }")
         .AppendLine("   var fishBroker = new FishBroker();")
         .AppendLine("   fishBroker.GetBioDataXML(localStorage.TripID, AddBioInfo);")
         .AppendLine("}")

         ' Lengths and weights are read as inches and pounds and written as centimetres and
         ' kilograms, so a fork length of 30 is exported as 76.2.
         .AppendLine("function AddBioInfo(Rows) {")
         .AppendLine("   for(var i = 0; i < Rows.length; i++) {")
         .AppendLine("       localStorage.XMLString += '<bio_data>\n';")
         .AppendLine("       localStorage.XMLString +=   '<species_name>' + Rows.item(i).species_name + '</species_name>\n';")
         .AppendLine("       localStorage.XMLString +=   '<fork_length>' + ConvertLength(Rows.item(i).fork_length, 'in', 'cm') + '</fork_length>\n';")
         .AppendLine("       localStorage.XMLString +=   '<weight>' + ConvertWeight(Rows.item(i).weight, 'lbs', 'kgs') + '</weight>\n';")
         .AppendLine("       localStorage.XMLString +=   '<sex>' + Rows.item(i).sex + '</sex>\n';")
         .AppendLine("       localStorage.XMLString +=   '<head_tag_number>' + Rows.item(i).head_tag_number + '</head_tag_number>\n';")
         .AppendLine("       localStorage.XMLString +=   '<adipose_fin>' + Rows.item(i).adipose_fin + '</adipose_fin>\n';")
         .AppendLine("       localStorage.XMLString +=   '<halibut_quota_catch>' + Rows.item(i).halibut_quota_catch + '</halibut_quota_catch>\n';")
         .AppendLine("       localStorage.XMLString += '</bio_data>\n';")
         .AppendLine("   }")
         ' Closes the header_info opened in AddHeaderInfo. AddLocationInfo appends catch_locations
         ' after this point, so locations are siblings of header_info under the root, not children
         ' of it.
         .AppendLine("   localStorage.XMLString += '</header_info>\n';")
         .AppendLine("   var fishBroker = new FishBroker();")
         .AppendLine("   fishBroker.GetCatchLocations(localStorage.TripID, AddLocationInfo);")
         .AppendLine("}")

         ' Wraps location rows in catch_locations only when at least one exists, so a trip with no
         ' locations adds no element. It then re-enters AddHeaderInfo with the saved rows and next
         ' index, which writes the next trip or, past the last, finishes the document.
         .AppendLine("function AddLocationInfo(Rows) {")
         .AppendLine("   if (Rows.length > 0) {")
         .AppendLine("       localStorage.XMLString += '<catch_locations>\n';")
         .AppendLine("   }")
         .AppendLine("   for(var i = 0; i < Rows.length; i++) {")
         .AppendLine("       localStorage.XMLString += '<catch_location>\n';")
         .AppendLine("       localStorage.XMLString +=   '<latitude>' + Rows.item(i).latitude + '</latitude>\n';")
         .AppendLine("       localStorage.XMLString +=   '<longitude>' + Rows.item(i).longitude + '</longitude>\n';")
         .AppendLine("       localStorage.XMLString += '</catch_location>\n';")
         .AppendLine("  }")
         .AppendLine("   if (Rows.length > 0) {")
         .AppendLine("       localStorage.XMLString += '</catch_locations>\n';")
         .AppendLine("   }")
         ' Example with two trips: after trip 0, LastIndex '1' parses to 1 and trip 1 is written.
         ' After trip 1 it is '2', and 2 >= length 2 ends the export.
         .AppendLine("   AddHeaderInfo(SBFRows, parseInt(localStorage.LastIndex));")
         .AppendLine("}")

      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Mammal fragment with no send button and no send-trips label. The count labels start with zero
   ''' texts, which SyncBack_Load2 later replaces.
   ''' </summary>
   Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_StartSyncButton", "Sync Data", "onClick=""StartSync()""", True, False, False, ""))

         .AppendLine("       " & GUIBuilder.GetProgressBarHTML("SBF_ProgressBar"))
         ' Passes 1 to HistBack, where the standard fragment calls it with no argument.
         .AppendLine("       " & GUIBuilder.GetButtonHTML("SBF_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
         .AppendLine("       <INPUT type=""text"" ID=""SBF_IPAddressTextbox"">")
         .AppendLine("       <DIV ID=""SBF_TripsLabel"">Trips: 0</DIV>")
         .AppendLine("       <DIV ID=""SBF_TripFisheriesLabel"">Trip Fisheries: 0</DIV>")
         .AppendLine("       <DIV ID=""SBF_FishLabel"">Fish: 0</DIV>")
      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Same load, sync and e-mail flow as GetJS. SendToBRAVETRA starts the XML export directly, and
   ''' SBF_GoodUpdate only opens the mail link.
   ''' </summary>
   Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("function SyncBack_Load() {")
         .AppendLine("   HideProgressBar(document.getElementById('SBF_ProgressBar'));")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.GetSyncBackCounts(SyncBack_Load2);")
         .AppendLine("   var ipAddress = $(location).attr('href');")
         .AppendLine("   ipAddress = ipAddress.replace('http://', '');")
         .AppendLine("   ipAddress = ipAddress.substr(0, ipAddress.indexOf('/'));")
         .AppendLine("   document.getElementById('SBF_IPAddressTextbox').value = ipAddress;")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   tripBroker.GetNotUploadedCount(SBF_LoadBRAVETRA);")
         .AppendLine("}")
         .AppendLine("function SyncBack_CleanUp() {")
         .AppendLine("   localStorage.removeItem('XMLString');")
         .AppendLine("   localStorage.removeItem('TripID');")
         .AppendLine("   localStorage.removeItem('LastIndex');")
         .AppendLine("}")

         .AppendLine("function SyncBack_Load2(Counts) {")
         .AppendLine("   document.getElementById('SBF_TripsLabel').innerHTML = 'Trips: ' + Counts[0];")
         .AppendLine("   document.getElementById('SBF_TripFisheriesLabel').innerHTML = 'Trip Fisheries: ' + Counts[1];")
         ' The label prefix here is 'Mammals: ', while GetJS writes 'Mammal: '.
         .AppendLine("   if (localStorage.IntendedFishery == 'Mammal') {")
         .AppendLine("      document.getElementById('SBF_FishLabel').innerHTML = 'Mammals: ' + Counts[3];")
         .AppendLine("   }")
         .AppendLine("   else {")
         .AppendLine("   document.getElementById('SBF_FishLabel').innerHTML = 'Fish: ' + Counts[2];")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function SBF_LoadBRAVETRA(Count) {")
         .AppendLine("   if (Count > 0) {")
         .AppendLine("   }")
         .AppendLine("}")

         .AppendLine("function StartSync(){")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.GetDataToSyncBackCount(SyncData);")
         .AppendLine("   ShowProgressBar(document.getElementById('SBF_ProgressBar'));")
         .AppendLine("}")

         .AppendLine("function SendToBRAVETRA(){")
         .AppendLine("   GetSyncData();")
         .AppendLine("}")

         .AppendLine("function SyncData(count) {")
         .AppendLine("   var syncManager = new SyncManager();")
         .AppendLine("   syncManager.SyncBackData('http://' + document.getElementById('SBF_IPAddressTextbox').value, 'Trip', 'SBF_ProgressBar', 0, count);")
         .AppendLine("}")

         ' As in GetJS, the recipient is fixed into the script text when it is built.
         Dim ConfigBroker As ConfigBroker = New ConfigBroker()
         Dim ConfigRecord As Config = ConfigBroker.GetRecord()

         .AppendLine("function SendDataByEmail(data){")
         If ConfigRecord IsNot Nothing AndAlso ConfigRecord.BRAVETRAEmail <> "" Then
            .AppendLine("   var ToEmail = '" & ConfigRecord.BRAVETRAEmail & "';")
         Else
            .AppendLine("   var ToEmail = 'export@agency.example';")
         End If
         .AppendLine("   data = encodeURIComponent(data);")
         .AppendLine("   if((navigator.userAgent.match(/iPhone/i)) || (navigator.userAgent.match(/iPad/i))) {")
         .AppendLine("       data = data.replace(/%3C/g, '%26lt;');")
         .AppendLine("       data = data.replace(/%3E/g, '%26gt;');")
         .AppendLine("   }")
         .AppendLine("   localStorage.MailToLink = 'mailto:' + ToEmail + '?subject=BRAVETRA%20Rec%20ELog%20Export&body=' + data;")
         .AppendLine("   var tripBroker = new TripBroker();")
         .AppendLine("   tripBroker.UpdateUploaded(SBF_GoodUpdate, SBF_BadUpdate);")
         .AppendLine("}")

         .AppendLine("function SBF_GoodUpdate() {")
         .AppendLine("   window.location = localStorage.MailToLink;")
         .AppendLine("}")

         .AppendLine("function SBF_BadUpdate(transaction, error) {")
         .AppendLine("   alert('Error updating: ' + error.message);")
         .AppendLine("}")

         ' Uses the same export chain as GetJS, so the XML layout is the same on both pages.
         .AppendLine(GetDataFunction())
      End With

      Return sb.ToString()
   End Function

   ''' <summary>
   ''' Matches GetCSS without the send button and send-trips label rules, and the Back button here
   ''' is 69 px wide instead of 83.
   ''' </summary>
   Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
      Dim sb As StringBuilder = New StringBuilder("")

      With sb
         .AppendLine("#SyncBackForm {")
         .AppendLine("   position: absolute;")
         .AppendLine("   top: 0px;")
         .AppendLine("   left: 50%;")
         .AppendLine("   margin-left: -120px;")
         .AppendLine("   width: 240px;")
         .AppendLine("   height: 320px;")
         .AppendLine("}")

         .AppendLine(GUIBuilder.GetProgressBarCSS("SBF_ProgressBar", New Point(37, 260), New Size(166, 20), Color.PaleGreen))
         .AppendLine(GUIBuilder.GetButtonCSS("SBF_StartSyncButton", Color.Green, Color.Black, New Point(37, 123), New Size(166, 64), False, 16, True, False))
         .AppendLine(GUIBuilder.GetButtonCSS("SBF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(69, 36), False, 11, True, False))


         .AppendLine("#SBF_IPAddressTextbox {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 87px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 26px;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         .AppendLine("#SBF_TripsLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 12px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         .AppendLine("#SBF_TripFisheriesLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 35px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")

         .AppendLine("#SBF_FishLabel {")
         .AppendLine("   position: absolute;")
         .AppendLine("   left: 37px;")
         .AppendLine("   top: 58px;")
         .AppendLine("   width: 166px;")
         .AppendLine("   height: 20px;")
         .AppendLine("   color: #FFFFFF;")
         .AppendLine("   " & GUIBuilder.GetCSSFont(12, False, False))
         .AppendLine("}")


      End With

      Return sb.ToString()
   End Function
End Class
