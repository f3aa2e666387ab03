' Builds, as strings, the stylesheet, markup and JavaScript for a page that lists the current
' trips and sends the user on to a summary of the chosen one. GetCSS places elements by the same
' ids that GetHTML and GetJQueryMobilePage emit, so an id renamed in one must be renamed in the
' others. GetJS emits a load function that asks a TripBroker for trips and a LodgeBroker for the
' lodge. Their callbacks fill the buttons, labels and combobox, and the click handlers store the
' chosen TripID in localStorage before loading the next page. The mammal check runs in VB while
' the script is built, so the emitted JavaScript is fixed to one mode.
Imports System.Text
Public Class TripSummaryMenuForm
	Implements MobileFormInterface
	''' <summary>
	''' Every element is absolutely positioned inside the 240x320 form box. Left 50% with a
	''' margin-left of -120px (half the 240px width) centres that box horizontally.
	''' </summary>
	Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
		Dim ret As New StringBuilder
		With ret
			.AppendLine("#TripSummaryMenuForm{")
			.AppendLine("   position: absolute;")
			.AppendLine("   left: 50%;")
			.AppendLine("   margin-left: -120px;")
			.AppendLine("   top: 0px;")
			.AppendLine("   width: 240px;")
			.AppendLine("   height: 320px;")
			.AppendLine("}")

			.AppendLine("#TSM_LodgeLabel {")
			.AppendLine("position:absolute;")
			.AppendLine("left:0px;")
			.AppendLine("top:0px;")
			.AppendLine("width:240px;")
			.AppendLine("height:24px;")
			.AppendLine("text-align:center;")
			' The font declaration from GUIBuilder is written as one indented line inside the
			' rule.
			.AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
			.AppendLine("color:white;}")

			.AppendLine("#TSM_TripDateLabel{")
			.AppendLine("position:absolute;")
			.AppendLine("left:0px;")
			' Top 23 starts one pixel above the 24px lodge label's bottom edge, so the date sits
			' directly under the lodge name.
			.AppendLine("top:23px;")
			.AppendLine("width:240px;")
			.AppendLine("height:20px;")
			.AppendLine("text-align:center;")
			.AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
			.AppendLine("color:white;}")

			'All Trips button
			.AppendLine(GUIBuilder.GetButtonCSS("TSM_AllTripsButton", Color.DimGray, Color.White, New Point(55, 46), New Size(132, 22), False, 13, True, False))

			'first trip button
			.AppendLine(GUIBuilder.GetButtonCSS("TSM_FirstTripButton", Color.DimGray, Color.White, New Point(0, 106), New Size(240, 65), False))

			' Top 131 falls inside the first trip button's area (106 to 171), so this label and
			' that button share space. TSM_PopulateTrips shows only one of them at a time,
			' depending on whether any trips exist.
			.AppendLine("#TSM_NoTripsLabel{")
			.AppendLine("position:absolute;")
			.AppendLine("top:131px;")
			.AppendLine("width:240px;")
			.AppendLine("height:26px;")
			.AppendLine("color:white;")
			.AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
			.AppendLine("text-align:center;}")

			'Button To Second Trip
			.AppendLine(GUIBuilder.GetButtonCSS("TSM_SecondTripButton", Color.DimGray, Color.White, New Point(0, 168), New Size(240, 57), False, 12, True, False))

			' This label holds the "N additional trip(s)" text written by TSM_PopulateTrips, just
			' above the combobox at top 251.
			.AppendLine("#TSM_AdditionalTripLabel{")
			.AppendLine("position:absolute;")
			.AppendLine("top:222px;")
			.AppendLine("width:240px;")
			.AppendLine("height:20px;")
			.AppendLine("text-align:center;")
			.AppendLine("   " & GUIBuilder.GetCSSFont(11, True, False))
			.AppendLine("color:white;}")

			'Additional Trips Combobox
			.AppendLine(GUIBuilder.GetComboboxCSS("TSM_AdditionalTripsCombobox", New Point(0, 251), New Size(240, 25), 11, True, False, NullInt))

			' IIf(False, 293, 291) always yields 291, so the back button's top is 291px.
			.AppendLine(GUIBuilder.GetButtonCSS("TSM_BackButton", Color.LightBlue, Color.Black, New Point(1, IIf(False, 293, 291)), New Size(83, 32), False, 11, True, False))

			' No width is given, so the absolutely positioned status label is sized by its text.
			.AppendLine("#TSM_StatusLabel{")
			.AppendLine("position:absolute;")
			.AppendLine("left:82px;")
			.AppendLine("top:297px;")
			.AppendLine("height:19px;")
			.AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
			.AppendLine("color:white;}")
		End With
		Return ret.ToString
	End Function
	''' <summary>
	''' Emits a full standalone document whose stylesheet link is GetName() &amp; ".css", that is
	''' "TripSummaryMenu.css". Labels start as &amp;nbsp; placeholders for the script to fill, and
	''' here the Back button gets no click handler.
	''' </summary>
	Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
		Dim ret As New StringBuilder
		With ret
			.AppendLine("<HTML>")
			.AppendLine("<HEAD><TITLE>Trip Summary Menu</TITLE></HEAD>")
			.AppendLine("   <BODY>")
			.AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
			.AppendLine("           <div id=""TripSummaryMenuForm"">")
			' The lodge and date labels stay blank until TSM_SetupLodge and TSM_PopulateTrips
			' write them.
			.AppendLine("               <div id=""TSM_LodgeLabel"">&nbsp;</div>")
			.AppendLine("               <div id=""TSM_TripDateLabel"">&nbsp;</div>")
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_AllTripsButton", "All Trips", "OnClick=""TSM_AllTripsButtonClick()""", True, False, False, ""))
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_FirstTripButton", "&nbsp;", "OnClick=""TSM_FirstTripClick()""", True, False, False, ""))
			.AppendLine("               <div id=""TSM_NoTripsLabel"">There are no trips</div>")
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_SecondTripButton", "&nbsp;", "OnClick=""TSM_SecondTripClick()""", True, False, False, ""))
			.AppendLine("               <div id=""TSM_AdditionalTripLabel"">&nbsp;</div>")
			' The last argument is False here and True in GetJQueryMobilePage, so the two page
			' variants ask GUIBuilder for different combobox markup.
			.AppendLine("               " & GUIBuilder.GetComboboxHTML("TSM_AdditionalTripsCombobox", "onChange=""TSM_AdditionalTripChange()""", False))
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_BackButton", "Back", "", True, False, False, ""))
			.AppendLine("               <div id=""TSM_StatusLabel"">[Status]</div>")
			.AppendLine("           </div>")
			.AppendLine("       </DIV>")
			.AppendLine("   </BODY>")
			.AppendLine("</HTML>")
		End With
		Return ret.ToString
	End Function

	''' <summary>
	''' Emits only the inner elements, with no document, stylesheet link or TripSummaryMenuForm
	''' wrapper. Compared with GetHTML, the two trip buttons and Back pass True as the fifth
	''' argument, and Back calls HistBack(1). GetMammalHTML returns this same output.
	''' </summary>
	Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
		Dim ret As New StringBuilder
		With ret
			.AppendLine("               <div id=""TSM_LodgeLabel"">&nbsp;</div>")
			.AppendLine("               <div id=""TSM_TripDateLabel"">&nbsp;</div>")
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_AllTripsButton", "All Trips", "OnClick=""TSM_AllTripsButtonClick()""", True, False, False, ""))
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_FirstTripButton", "&nbsp;", "OnClick=""TSM_FirstTripClick()""", True, True, False, ""))
			.AppendLine("               <div id=""TSM_NoTripsLabel"">There are no trips</div>")
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_SecondTripButton", "&nbsp;", "OnClick=""TSM_SecondTripClick()""", True, True, False, ""))
			.AppendLine("               <div id=""TSM_AdditionalTripLabel"">&nbsp;</div>")
			.AppendLine("               " & GUIBuilder.GetComboboxHTML("TSM_AdditionalTripsCombobox", "onChange=""TSM_AdditionalTripChange()""", True))
			.AppendLine("               " & GUIBuilder.GetButtonHTML("TSM_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
			.AppendLine("               <div id=""TSM_StatusLabel"">[Status]</div>")
		End With
		Return ret.ToString
	End Function

	''' <summary>
	''' The VB If blocks below decide which JavaScript lines are appended, so mammal and fish
	''' behaviour differ in the emitted text itself, not in a runtime check in the browser.
	''' </summary>
	Public Function GetJS() As String Implements MobileFormInterface.GetJS
		Dim ret As New StringBuilder
		With ret
			' Starts two independent broker requests, each with its own callback.
			' TSM_PopulateTrips and TSM_SetupLodge write to different elements, so the result does
			' not depend on which callback returns first.
			.AppendLine("function TripSummaryMenu_Load() {")
			.AppendLine("   var tripBroker = new TripBroker();")
			.AppendLine("   tripBroker.GetRecords(TSM_PopulateTrips, true);")
			.AppendLine("   var lodgeBroker = new LodgeBroker();")
			.AppendLine("   lodgeBroker.GetRecord(TSM_SetupLodge);")
			.AppendLine("}")

			' Puts the page back to its empty state. The combobox returns to option 0 (the blank
			' placeholder once trips exist), and selectmenu('refresh') makes the jQuery Mobile
			' widget show that reset. Every trip element is hidden, while the lodge and status
			' labels are left as they are.
			.AppendLine("function TripSummaryMenu_CleanUp() {")
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox').selectedIndex = 0;")
			.AppendLine("   $('#TSM_AdditionalTripsCombobox').selectmenu('refresh');")
			.AppendLine("   HideButton(document.getElementById('TSM_FirstTripButton'));")
			.AppendLine("   HideButton(document.getElementById('TSM_SecondTripButton'));")
			.AppendLine("   document.getElementById('TSM_TripDateLabel').style.visibility = 'hidden';")
			.AppendLine("   HideButton(document.getElementById('TSM_AllTripsButton'));")
			.AppendLine("   document.getElementById('TSM_AdditionalTripLabel').style.visibility = 'hidden';")
			.AppendLine("   document.getElementById('TSM_NoTripsLabel').style.visibility = 'hidden';")
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox_DIV').style.visibility = 'hidden';")
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox').style.visibility = 'hidden';")
			.AppendLine("}")

			' Chooses what is visible from the trip count, then fills the controls in one pass
			' over TripList. With 0 trips only "There are no trips" shows. With 1, the first
			' button and date show. With 2, both buttons show. With 3 or more, the combobox also
			' shows. The combobox is hidden first so that only the last branch re-shows it.
			.AppendLine("function TSM_PopulateTrips(TripList) {")
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox_DIV').style.visibility = 'hidden';")
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox').style.visibility = 'hidden';")
			.AppendLine("   if (TripList.length == 0) {")
			.AppendLine("       HideButton(document.getElementById('TSM_FirstTripButton'));")
			.AppendLine("       HideButton(document.getElementById('TSM_SecondTripButton'));")
			.AppendLine("       document.getElementById('TSM_TripDateLabel').style.visibility = 'hidden';")
			.AppendLine("       HideButton(document.getElementById('TSM_AllTripsButton'));")
			.AppendLine("       document.getElementById('TSM_AdditionalTripLabel').style.visibility = 'hidden';")
			.AppendLine("       document.getElementById('TSM_NoTripsLabel').style.visibility = 'visible';")
			.AppendLine("   } else if (TripList.length == 1) {")
			.AppendLine("       ShowButton(document.getElementById('TSM_FirstTripButton'));")
			.AppendLine("       ShowButton(document.getElementById('TSM_AllTripsButton'));")
			.AppendLine("       HideButton(document.getElementById('TSM_SecondTripButton'));")
			.AppendLine("       document.getElementById('TSM_TripDateLabel').style.visibility = 'visible';")
			.AppendLine("       document.getElementById('TSM_AdditionalTripLabel').style.visibility = 'hidden';")
			.AppendLine("       document.getElementById('TSM_NoTripsLabel').style.visibility = 'hidden';")
			.AppendLine("   } else if (TripList.length == 2) {")
			.AppendLine("       ShowButton(document.getElementById('TSM_FirstTripButton'));")
			.AppendLine("       ShowButton(document.getElementById('TSM_AllTripsButton'));")
			.AppendLine("       ShowButton(document.getElementById('TSM_SecondTripButton'));")
			.AppendLine("       document.getElementById('TSM_AdditionalTripLabel').style.visibility = 'hidden';")
			.AppendLine("       document.getElementById('TSM_NoTripsLabel').style.visibility = 'hidden';")
			.AppendLine("       document.getElementById('TSM_TripDateLabel').style.visibility = 'visible';")
			.AppendLine("   } else {")
			.AppendLine("       ShowButton(document.getElementById('TSM_FirstTripButton'));")
			.AppendLine("       ShowButton(document.getElementById('TSM_AllTripsButton'));")
			.AppendLine("       ShowButton(document.getElementById('TSM_SecondTripButton'));")
			.AppendLine("       document.getElementById('TSM_AdditionalTripsCombobox_DIV').style.visibility = 'visible';")
			.AppendLine("       document.getElementById('TSM_AdditionalTripsCombobox').style.visibility = 'visible';")
			.AppendLine("       document.getElementById('TSM_TripDateLabel').style.visibility = 'visible';")
			.AppendLine("       document.getElementById('TSM_NoTripsLabel').style.visibility = 'hidden';")
			' The expression is evaluated left to right: '' + 5 gives "5", "5" - 2 coerces back to
			' the number 3, and appending the text gives "3 additional trip(s)" for five trips.
			.AppendLine("       document.getElementById('TSM_AdditionalTripLabel').innerHTML = '' + TripList.length - 2 + ' additional trip(s)';")
			.AppendLine("   }")
			' The status label is hidden after every population, whatever the count.
			.AppendLine("   document.getElementById('TSM_StatusLabel').style.visibility = 'hidden';")

			' Clearing the options first keeps repeated loads from stacking old entries.
			.AppendLine("   document.getElementById('TSM_AdditionalTripsCombobox').options.length = 0;")
			.AppendLine("   for(var i = 0; i < TripList.length; i++) {")
			' Without an end time the suffix reads " - unfinished". An end of 9:05 becomes " -
			' 09:05", because PadLeft pads hours and minutes to two digits.
			.AppendLine("       var endtime = ' - unfinished';")
			.AppendLine("       var otherInfo = '';")
			.AppendLine("       if(TripList[i].TripEndTime != null) {")
			.AppendLine("           endtime = ' - ' + PadLeft(TripList[i].TripEndTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripEndTime.getMinutes(), 2, '0');")
			.AppendLine("       }")
			' The guide name goes on a new line. The angler count is added only when it is above
			' zero, so a trip with no guide but 3 anglers gives " 3 Angler(s)", starting with a
			' space.
			.AppendLine("       if(TripList[i].GuideName != null) {")
			.AppendLine("           otherInfo += '\n' + TripList[i].GuideName;")
			.AppendLine("       }")
			.AppendLine("       if(TripList[i].TotalAnglers != null && TripList[i].TotalAnglers > 0) {")
			.AppendLine("           otherInfo += ' ' + TripList[i].TotalAnglers + ' Angler(s)';")
			.AppendLine("       }")
			' Trip 0 sets the shared date label and the first button. Mammal mode shows the trip
			' Name on the second line; otherwise it shows otherInfo.
			.AppendLine("       if(i == 0) {")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("           document.getElementById('TSM_TripDateLabel').innerHTML = TripList[i].TripStartTime.toDateString();")
				.AppendLine("           SetButtonText(document.getElementById('TSM_FirstTripButton'), PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime + '\n' + TripList[i].Name);")
			Else
				.AppendLine("           document.getElementById('TSM_TripDateLabel').innerHTML = TripList[i].TripStartTime.toDateString();")
				.AppendLine("           SetButtonText(document.getElementById('TSM_FirstTripButton'), PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime + otherInfo);")
			End If
			' GUIBuilder button markup wraps the text in spans. Swapping them for divs and turning
			' the newline into <br /> lets the two-line label render as two lines. Each
			' string-pattern replace changes only its first match.
			.AppendLine("document.getElementById('TSM_FirstTripButton_div').innerHTML = document.getElementById('TSM_FirstTripButton_div').innerHTML.replace('<span class=""ui-btn-text"">', '<div class=""ui-btn-text"">').replace('<span class=""ui-btn-inner ui-btn-corner-all"">', '<div class=""ui-btn-inner ui-btn-corner-all"">').replace('</span>', '</div>').replace('\n', '<br />');")
			' The button's value carries the TripID that TSM_FirstTripClick reads back.
			.AppendLine("           document.getElementById('TSM_FirstTripButton').value = TripList[i].TripID;")
			' A second trip that starts on the same date as trip 0 gets the same short "HH:MM -
			' end" text, since the date label above already names that day.
			.AppendLine("       } else if (i == 1 && CompareDates(TripList[i].TripStartTime, TripList[0].TripStartTime) == 0) {")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("           SetButtonText(document.getElementById('TSM_SecondTripButton'), PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime + '\n' + TripList[i].Name);")
			Else
				.AppendLine("           SetButtonText(document.getElementById('TSM_SecondTripButton'), PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime + otherInfo);")
			End If
			.AppendLine("document.getElementById('TSM_SecondTripButton_div').innerHTML = document.getElementById('TSM_SecondTripButton_div').innerHTML.replace('<span class=""ui-btn-text"">', '<div class=""ui-btn-text"">').replace('<span class=""ui-btn-inner ui-btn-corner-all"">', '<div class=""ui-btn-inner ui-btn-corner-all"">').replace('</span>', '</div>').replace('\n', '<br />');")
			.AppendLine("           document.getElementById('TSM_SecondTripButton').value = TripList[i].TripID;")
			.AppendLine("       } else if (i == 1) {")
			' A second trip on a different day shows its full date instead, as YYYY-MM-DD HH:MM
			' plus the end suffix, with no name or guide line. getMonth is zero-based, so month
			' index 2 prints as "03".
			.AppendLine("           SetButtonText(document.getElementById('TSM_SecondTripButton'), TripList[i].TripStartTime.getFullYear() + '-' + PadLeft((TripList[i].TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripList[i].TripStartTime.getDate(), 2, '0') + ' ' + PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime);")
			.AppendLine("           document.getElementById('TSM_SecondTripButton').value = TripList[i].TripID;")
			.AppendLine("       } else if (i == 2){")
			' Option 0 is an empty placeholder, and trips from index 2 onward go to options[i -
			' 1]. For example, trip 2 becomes option 1 and trip 4 becomes option 3. The
			' placeholder's empty value is what makes TSM_AdditionalTripChange ignore it.
			.AppendLine("           document.getElementById('TSM_AdditionalTripsCombobox').options[0] = new Option('','', false, false);")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("           document.getElementById('TSM_AdditionalTripsCombobox').options[i - 1] = new Option(TripList[i].Name + ': ' + TripList[i].TripStartTime.getFullYear() + '-' + PadLeft((TripList[i].TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripList[i].TripStartTime.getDate(), 2, '0') + ' ' + PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime, TripList[i].TripID, false, false);")
			Else
				' In fish mode the option text starts with otherInfo, which may begin with a
				' newline or be empty, leaving just ": " before the date.
				.AppendLine("           document.getElementById('TSM_AdditionalTripsCombobox').options[i - 1] = new Option(otherInfo + ': ' + TripList[i].TripStartTime.getFullYear() + '-' + PadLeft((TripList[i].TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripList[i].TripStartTime.getDate(), 2, '0') + ' ' + PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime, TripList[i].TripID, false, false);")
			End If
			' Trips after index 2 take the same text format as index 2 without re-adding the
			' placeholder.
			.AppendLine("       } else {")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("           document.getElementById('TSM_AdditionalTripsCombobox').options[i - 1] = new Option(TripList[i].Name + ': ' + TripList[i].TripStartTime.getFullYear() + '-' + PadLeft((TripList[i].TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripList[i].TripStartTime.getDate(), 2, '0') + ' ' + PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime, TripList[i].TripID, false, false);")
			Else
				.AppendLine("           document.getElementById('TSM_AdditionalTripsCombobox').options[i - 1] = new Option(otherInfo + ': ' + TripList[i].TripStartTime.getFullYear() + '-' + PadLeft((TripList[i].TripStartTime.getMonth() + 1), 2, '0') + '-' + PadLeft(TripList[i].TripStartTime.getDate(), 2, '0') + ' ' + PadLeft(TripList[i].TripStartTime.getHours(), 2, '0') + ':' + PadLeft(TripList[i].TripStartTime.getMinutes(), 2, '0') + endtime, TripList[i].TripID, false, false);")
			End If
			.AppendLine("       }")
			.AppendLine("   }")
			.AppendLine("}")

			' A null lodge leaves the label at its current content.
			.AppendLine("function TSM_SetupLodge(Lodge) {")
			.AppendLine("   if(Lodge != null){")
			.AppendLine("       document.getElementById('TSM_LodgeLabel').innerHTML = Lodge.LodgeName;")
			.AppendLine("   }")
			.AppendLine("}")

			'First Trip Button
			.AppendLine("function TSM_FirstTripClick() {")
			' The TripID is saved to localStorage so that the next page can read which trip was
			' chosen.
			.AppendLine("   localStorage.TripID = document.getElementById('TSM_FirstTripButton').value;")
			' Mammal mode opens its summary directly. Otherwise fish counts for the trip are
			' fetched first and TripSummaryNext_Load picks the page.
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("   loadPage('MammalSummary.html');")
			Else
				.AppendLine("   var fishBroker = new FishBroker();")
				.AppendLine("   fishBroker.GetRecordCounts(localStorage.TripID, TripSummaryNext_Load);")
			End If
			.AppendLine("}")

			' Sends the user to a single-category summary only when exactly one of the first three
			' counts is non-zero. Otherwise it opens the catch menu. For example, [0,4,0,0] opens
			' GfSummary.html, while [2,1,0,0], [0,0,0,5] and all zeros open CatchSummaryMenu.html.
			.AppendLine("function TripSummaryNext_Load(Counts){")
			.AppendLine("   if(Counts[0] + Counts[1] + Counts[2] + Counts[3] == 0){")
			.AppendLine("       loadPage('CatchSummaryMenu.html');")
			.AppendLine("   }else if(Counts[0] > 0 && Counts[1] == 0 && Counts[2] == 0 && Counts[3] == 0) {")
			.AppendLine("       loadPage('SalmonSummary.html');")
			.AppendLine("   } else if(Counts[1] > 0 && Counts[0] == 0 && Counts[2] == 0 && Counts[3] == 0) {")
			.AppendLine("       loadPage('GfSummary.html');")
			.AppendLine("   } else if(Counts[2] > 0 && Counts[0] == 0 && Counts[1] == 0 && Counts[3] == 0) {")
			.AppendLine("       loadPage('SfSummary.html');")
			.AppendLine("   } else {")
			.AppendLine("       loadPage('CatchSummaryMenu.html');")
			.AppendLine("   }")
			.AppendLine("}")

			'Second Trip Button
			.AppendLine("function TSM_SecondTripClick() {")
			' Same flow as TSM_FirstTripClick, but reads the second button's TripID.
			.AppendLine("   localStorage.TripID = document.getElementById('TSM_SecondTripButton').value;")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("   loadPage('MammalSummary.html');")
			Else
				.AppendLine("   var fishBroker = new FishBroker();")
				.AppendLine("   fishBroker.GetRecordCounts(localStorage.TripID, TripSummaryNext_Load);")
			End If
			.AppendLine("}")

			'Additional Trips
			.AppendLine("function TSM_AdditionalTripChange(){")
			' An empty value means the blank placeholder option is selected, so nothing is stored
			' or loaded.
			.AppendLine("   if(document.getElementById('TSM_AdditionalTripsCombobox').value == '') {")
			.AppendLine("       return;")
			.AppendLine("   }")
			' The selected option's value is the TripID set when the options were built.
			.AppendLine("   localStorage.TripID = document.getElementById('TSM_AdditionalTripsCombobox').value;")
			If IsMammalMode() Or SelectedDevice = "Mammal" Then
				.AppendLine("   loadPage('MammalSummary.html');")
			Else
				.AppendLine("   var fishBroker = new FishBroker();")
				.AppendLine("   fishBroker.GetRecordCounts(localStorage.TripID, TripSummaryNext_Load);")
			End If
			.AppendLine("}")

			'All Trips Button
			.AppendLine("function TSM_AllTripsButtonClick(){")
			' Opens the report page without storing a TripID.
			.AppendLine("   loadPage('Report.html');")
			.AppendLine("}")

		End With
		Return ret.ToString
	End Function

	''' <summary>
	''' This name also forms the stylesheet file name in GetHTML.
	''' </summary>
	Public Function GetName() As String Implements MobileFormInterface.GetName
		Return "TripSummaryMenu"
	End Function

	''' <summary>
	''' The mammal variants return the same output as the jQuery Mobile page, GetJS and GetCSS.
	''' Mammal-specific behaviour comes only from the mode checks inside GetJS.
	''' </summary>
	Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
		Return GetJQueryMobilePage()
	End Function

	Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
		Return GetJS()
	End Function

	Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
		Return GetCSS()
	End Function
End Class
