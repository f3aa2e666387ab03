' Builds the CSS, a standalone HTML page, a jQuery Mobile page fragment and a JavaScript block for
' a screen where the user picks a target species, all sharing the same element IDs. The script
' gets extra species for the current fishery type from a broker and adds fixed names for three
' fishery types. It then makes one button per species and repositions the Back button and status
' label to fit. A click stores the choice and may read GPS. It then continues the last trip
' fishery, ends it and opens a new one, or inserts a new trip, passing state between pages through
' localStorage.
Imports System.Text

Public Class TargetSpeciesForm
    Implements MobileFormInterface


    ''' <summary>
    ''' The form is 240 by 320 px and is centred by putting its left edge at 50% and pulling it back
    ''' by half its width (-120px). Species buttons are not styled here; the script positions each
    ''' one when it creates it.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As StringBuilder = New StringBuilder("")
        With sb
            .AppendLine("#TargetSpeciesForm {")
            .AppendLine("   background-color: inherit;")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#TSF_SelectTargetSpeciesLabel {")
            .AppendLine("   position:absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " + GetCSSFont(12, True, False))
            .AppendLine("}")
            .AppendLine("#TSF_SpeciesButtonsPanel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 30px;")
            .AppendLine("   width: 240px;")
            .AppendLine("}")
            .AppendLine("#TSF_StatusLabel{")
            .AppendLine("   position:absolute;")
            .AppendLine("   left: 0px;")
            ' 276px is only the starting position: TS_PopulateSpecies moves the label to just
            ' below the last species button.
            .AppendLine("   top: 276px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   text-align: left;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " + GetCSSFont(9, False, False))
            .AppendLine("}")
            ' The Back button's top of 291px is the same default that TargetSpecies_CleanUp
            ' restores and that TS_PopulateSpecies compares against before pushing the button
            ' lower.
            .AppendLine(GetButtonCSS("TSF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 34), False, 11, True, False))
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The stylesheet is linked as GetName() plus ".css", so this page expects a file named
    ''' TargetSpecies.css next to it. The species panel holds only a non-breaking space until the
    ''' script appends buttons.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As StringBuilder = New StringBuilder("")
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("<TITLE>Select Target Species Form</TITLE>")
            .AppendLine("</HEAD>")
            .AppendLine("<BODY>")
            .AppendLine("<DIV ID=""content"">")
            .AppendLine("<link rel=""stylesheet"" href=""" + GetName() + ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("   <DIV ID=""TargetSpeciesForm"">")
            .AppendLine("       <DIV ID=""TSF_SelectTargetSpeciesLabel"">Select Target Species</DIV>")
            .AppendLine("       <DIV ID=""TSF_SpeciesButtonsPanel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""TSF_StatusLabel"">&nbsp;</DIV>")
            .AppendLine("       " + GetButtonHTML("TSF_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("   </DIV>")
            .AppendLine("</DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Here the Back button sits inside the species panel and goes back one history step when
    ''' clicked. TargetSpecies_CleanUp therefore keeps the TSF_BackButton_div child and removes
    ''' every other child.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New StringBuilder
        With sb
            .AppendLine("       <DIV ID=""TSF_SelectTargetSpeciesLabel"">Select Target Species</DIV>")
            .AppendLine("       <DIV ID=""TSF_SpeciesButtonsPanel"">")
            .AppendLine("       " + GetButtonHTML("TSF_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("       </DIV>")
            .AppendLine("       <DIV ID=""TSF_StatusLabel"">&nbsp;</DIV>")
        End With
        Return sb.ToString()
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As StringBuilder = New StringBuilder("")
        With sb
            ' Entry point of the script: it asks the broker for the other species of the fishery
            ' type in localStorage and hands the list to TargetSpecies_Load3.
            .AppendLine("function TargetSpecies_Load(){")
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker;")
            .AppendLine("   speciesOtherBroker.GetRecordsBySpeciesType(localStorage.FisheryType, TargetSpecies_Load3);")
            .AppendLine("}")
            ' Walks childNodes from the end because the list is live, and removing while counting
            ' upward would skip the node after each removal. Afterwards the status text and the
            ' Back button's top are reset to their starting values.
            .AppendLine("function TargetSpecies_CleanUp() {")
            .AppendLine("   var Btns = document.getElementById('TSF_SpeciesButtonsPanel').childNodes;")
            .AppendLine("   for(var i = Btns.length - 1; i >= 0; i--) {")
            .AppendLine("       if (Btns[i].id != 'TSF_BackButton_div') {")
            .AppendLine("           document.getElementById('TSF_SpeciesButtonsPanel').removeChild(Btns[i]);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   document.getElementById('TSF_StatusLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('TSF_BackButton_div').style.top = '" & 291 & "px';")
            .AppendLine("}")
            ' The array literal replaces the array made on the line before, so its length starts
            ' at the fixed names. Broker names are then written after them, which extends it.
            ' Example: Salmon with two broker records gives seven entries, five fixed then two
            ' broker names. Any other fishery type gets only the broker names.
            .AppendLine("function TargetSpecies_Load3(SpeciesOtherList){")
            .AppendLine("   if (localStorage.FisheryType== 'Salmon') {")
            .AppendLine("       var SpeciesArray = new Array(SpeciesOtherList.length + 5);")
            .AppendLine("       SpeciesArray = ['Chinook', 'Coho', 'Chum', 'Pink', 'Sockeye'];")
            .AppendLine("       for (var i = 0; i < SpeciesOtherList.length; i++){")
            .AppendLine("           SpeciesArray[i + 5] = SpeciesOtherList[i].SpeciesName;")
            .AppendLine("       };")
            .AppendLine("       TS_PopulateSpecies(SpeciesArray);")
            .AppendLine("   } else if(localStorage.FisheryType == 'Groundfish'){")
            .AppendLine("       var SpeciesArray = new Array(SpeciesOtherList.length + 5);")
            .AppendLine("       SpeciesArray = ['Halibut', 'Lingcod', 'Yelloweye', 'Quillback', 'Black'];")
            .AppendLine("       for (var i = 0; i < SpeciesOtherList.length; i++){")
            .AppendLine("           SpeciesArray[i + 5] = SpeciesOtherList[i].SpeciesName;")
            .AppendLine("       };")
            .AppendLine("       TS_PopulateSpecies(SpeciesArray);")
            .AppendLine("   } else if(localStorage.FisheryType == 'Shellfish'){")
            .AppendLine("       var SpeciesArray = new Array(SpeciesOtherList.length + 4);")
            .AppendLine("       SpeciesArray = ['Dungeness', 'Rock', 'Prawn','Shrimp'];")
            .AppendLine("       for (var i = 0; i < SpeciesOtherList.length; i++){")
            .AppendLine("           SpeciesArray[i + 4] = SpeciesOtherList[i].SpeciesName;")
            .AppendLine("       };")
            .AppendLine("       TS_PopulateSpecies(SpeciesArray);")
            .AppendLine("   } else {")
            .AppendLine("       var SpeciesArray = new Array(SpeciesOtherList.length);")
            .AppendLine("       for (var i = 0; i < SpeciesOtherList.length; i++) {")
            .AppendLine("           SpeciesArray[i] = SpeciesOtherList[i].SpeciesName;")
            .AppendLine("       };")
            .AppendLine("       TS_PopulateSpecies(SpeciesArray);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Nothing is drawn for a null or empty array. Each label loses a trailing space plus
            ' the fishery type, matched without regard to case. With FisheryType 'Salmon', a name
            ' of 'Spring salmon' shows as 'Spring'.
            .AppendLine("function TS_PopulateSpecies(SpeciesArray){")
            .AppendLine("   if (SpeciesArray != null && SpeciesArray.length > 0) {")
            .AppendLine("       var newButton = null;")
            .AppendLine("       var btnText;")
            .AppendLine("       for(var i = 0; i < SpeciesArray.length; i++) {")
            .AppendLine("           btnText = SpeciesArray[i];")
            .AppendLine("           if (btnText.toLowerCase().endsWith(' ' + localStorage.FisheryType.toLowerCase())) {")
            .AppendLine("               btnText = btnText.substring(0, btnText.toLowerCase().lastIndexOf(' ' + localStorage.FisheryType.toLowerCase()));")
            .AppendLine("           }")
            ' Button i gets the sizes 34, 180 and 28 px and a top of i*(34+10)+30 px. The third
            ' button (i = 2) therefore sits at 118px, with buttons 44px apart.
            .AppendLine("           newButton = GetNewButton('TSF_Species' + i + 'Button', " + 34.ToString() + " + 'px', " + 180.ToString() + " + 'px', " + 28.ToString() + " + 'px', i * (" + 34.ToString() + " + 10) + 30 + 'px', 13,true,false, '" + ColorToHexStr(Color.LightBlue) + "', '" + ColorToHexStr(Color.Black) + "', btnText.replace(' ', '&nbsp;'), 'data-inline=""false""');")
            .AppendLine("           document.getElementById('TSF_SpeciesButtonsPanel').appendChild(newButton);")
            .AppendLine("           $('#TSF_Species' + i + 'Button').button();")
            .AppendLine("           $('#' + newButton.id.replace('_div', '')).bind('click', function() {TS_SpeciesButtonClick($(this).get(0));});")
            ' The untrimmed name is kept in a SpeciesName attribute so the click handler stores
            ' the full species name rather than the shortened label.
            .AppendLine("           $('#' + newButton.id.replace('_div', '')).attr('SpeciesName', SpeciesArray[i]);")
            .AppendLine("       }")
            ' The Back button moves only when the list would reach past its default top. Five
            ' species give 5*44+50 = 270, so it stays at 291px; six give 314, so it moves to
            ' 314px.
            .AppendLine("       if(parseInt(SpeciesArray.length) * (" + 34.ToString() + " + 10) + 50 > " + 291.ToString() + ") {")
            .AppendLine("           document.getElementById('TSF_BackButton_div').style.top = (parseInt(SpeciesArray.length) * (" + 34.ToString() + " + 10) + 50) + 'px';")
            .AppendLine("       }")
            .AppendLine("       document.getElementById('TSF_StatusLabel').style.top = parseInt(SpeciesArray.length) * (" + 34.ToString() + " + 10) + 30 + 'px';")
            .AppendLine("   }")
            .AppendLine("};")
            ' With ForceGPS set to 'No', the GPS read is skipped and a null position is passed on,
            ' so the trip records get null coordinates. Any other value shows a progress message
            ' and waits for GPSBroker.
            .AppendLine("function TS_SpeciesButtonClick(Btn) {")
            .AppendLine("   localStorage.TargetSpecies = $(Btn).attr('SpeciesName');")
            .AppendLine("   document.getElementById('TSF_StatusLabel').innerHTML = '';")
            .AppendLine("   if(localStorage.ForceGPS == 'No') {")
            .AppendLine("        TS_GoodGPSRead(null);")
            .AppendLine("   } else {")
            .AppendLine("       DisplayProgress('Reading GPS');")
            .AppendLine("       var gpsBroker = new GPSBroker();")
            .AppendLine("       gpsBroker.ReadGPS(TS_GoodGPSRead, TS_BadGPSRead, null);")
            .AppendLine("   }")
            .AppendLine("}")
            ' The position is handed to the broker together with the callback, so
            ' TargetSpecies_Load4 receives it with the last trip fishery.
            .AppendLine("function TS_GoodGPSRead(position){")
            .AppendLine("   var tripFisheryBroker = new TripFisheryBroker;")
            .AppendLine("   tripFisheryBroker.GetLastTripFisheryAndTripForTargetSpecies(TargetSpecies_Load4, position);")
            .AppendLine("}")
            ' There are three outcomes. If the last fishery has the chosen species, nothing is
            ' written and FishNow opens. If its species is missing or different, that fishery ends
            ' now at the current coordinates and a new one starts on the same trip. If there is no
            ' previous fishery, or IntendedFishery is unset, a new trip and fishery are inserted.
            .AppendLine("function TargetSpecies_Load4(TripFishery, position){")
            .AppendLine("   var date = new Date();")
            .AppendLine("   var latitude = null;")
            .AppendLine("   var longitude = null;")
            .AppendLine("   if(position != null) {")
            .AppendLine("       latitude = position.coords.latitude;")
            .AppendLine("       longitude = position.coords.longitude;")
            .AppendLine("   }")
            .AppendLine("   if (TripFishery != null && localStorage.IntendedFishery != null){")
            .AppendLine("       if (TripFishery.TargetSpecies == localStorage.TargetSpecies){")
            .AppendLine("           document.getElementById('TSF_StatusLabel').innerHTML = 'Go Fish ' + localStorage.FisheryType + '!<BR />' + 'Same trip, same fishing';")
            .AppendLine("           ActionsDisabled = 0;")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("       else if(TripFishery.TargetSpecies == null || (TripFishery.TargetSpecies != null && TripFishery.TargetSpecies != localStorage.TargetSpecies)) {")
            .AppendLine("           var tripFisheryBroker = new TripFisheryBroker;")
            ' The old fishery's start time is rebuilt from its stored StartTime. The same date
            ' object is used as both the old fishery's end and the new fishery's start, so there
            ' is no gap between them.
            .AppendLine("           tripFisheryBroker.EndFisheryInsertNewFisheryWithTS(localStorage.TripID, TripFishery.Fishery,new Date(TripFishery.StartTime), date, latitude, longitude, localStorage.TripID, localStorage.FisheryType, localStorage.TargetSpecies,date, latitude, longitude, TS_GoodInsert, TS_BadInsert);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       var tripBroker = new TripBroker();")
            ' A missing device name is stored as 'NoDeviceID' so the trip insert always receives a
            ' value.
            .AppendLine("       var DeviceName = localStorage.DeviceName;")
            .AppendLine("       if(DeviceName == undefined || DeviceName == null){")
            .AppendLine("           DeviceName = 'NoDeviceID';")
            .AppendLine("       }")
            .AppendLine("       tripBroker.InsertTripAndFisheryWithTS(localStorage.lodge, DeviceName, date, localStorage.GuideName, localStorage.anglers, false, null, localStorage.FisheryType,localStorage.TargetSpecies, date, null, latitude, longitude, null, null,'',localStorage.LocationName, TS_GoodInsert, TS_BadInsert);")
            .AppendLine("   }")
            .AppendLine("}")
            ' The progress display is removed and the error text goes to the status label. The
            ' species buttons stay in place, so the user can tap again to retry.
            .AppendLine("function TS_BadGPSRead(error) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   document.getElementById('TSF_StatusLabel').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("}")
            ' IntendedFishery is set from FisheryType before FisheryType is removed. The next
            ' species choice on this trip then takes the TargetSpecies_Load4 branch that compares
            ' against the last trip fishery.
            .AppendLine("function TS_GoodInsert() {")
            .AppendLine("   HideProgress();")
            .AppendLine("   localStorage.IntendedFishery = localStorage.FisheryType;")
            .AppendLine("   localStorage.removeItem('FisheryType');")
            .AppendLine("   loadPage('FishNow.html');")
            .AppendLine("}")
            ' Receives a transaction and an error; only the error's message is used, shown in an
            ' alert after the progress display is removed.
            .AppendLine("function TS_BadInsert(transaction, error){")
            .AppendLine("   HideProgress();")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' This form has no mammal variant, so all three mammal getters return empty strings.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return ""
    End Function

    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return ""
    End Function

    ''' <summary>
    ''' The returned name also forms the stylesheet file name that GetHTML links.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "TargetSpecies"
    End Function
End Class
