' Generates, as strings, the markup, stylesheet and browser script for a mobile setup screen. Each
' Get method fills a StringBuilder and returns its text, and the mammal variants return exactly
' the standard jQuery Mobile page, script and stylesheet. The script switches between training and
' normal mode by storing a flag in localStorage, reopening the database and checking its version.
' It also fills the device, GPS and version labels through broker callbacks. The admin menu's
' stat-area entries are read from LocationBroker while the script is being generated, so they are
' fixed in the emitted text.
Imports System.Text

Public Class Setup
    Implements MobileFormInterface
    ''' <summary>
    ''' Set only by the constructor and read only in GetJS, where it is passed as the second
    ''' argument to every SynchForm.GetCreateDatabase call, so it changes the inlined
    ''' database-creation script.
    ''' </summary>
    Private m_ForExport As Boolean = False

    Public Sub New(ByVal ForExport As Boolean)
        m_ForExport = ForExport
    End Sub

    ''' <summary>
    ''' Builds a complete standalone HTML document. Its buttons call the same Setup_ functions that
    ''' GetJS emits, so that script must be loaded alongside this page.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim Builder = New StringBuilder
        With Builder
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet name comes from GetName(), giving "Setup.css"; renaming the form
            ' changes the file this page requests.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupForm"" class=""swipe"">")
            .AppendLine("               <div id=""SetupLabel"">Setup</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DeviceIDButton", "Device ID", "OnClick=""Setup_DeviceIDClick()""", True, False, False, ""))
            .AppendLine("               <div id=""Setup_IDLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("TrainingModeButton", "Training Mode", "onClick=""Setup_TrainingModeClick()""", True, False, False, ""))
            .AppendLine("               <div id=""TrainingModeLabel"">Data will not be sent or synched</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NormalModeButton", "Normal Mode", "onClick=""Setup_NormalModeClick()""", True, False, False, ""))
            .AppendLine("               <div id=""NormalModeLabel"">Data will be sent or synched</div>")

            .AppendLine("               " & GUIBuilder.GetButtonHTML("GPSPositionRequiredButton", "GPS Position Required", "OnClick=""Setup_GPSPositionRequiredClick()""", True, False, False, ""))
            .AppendLine("               <div id=""Setup_GPSRequiredLabel"">&nbsp;</div>")

            .AppendLine("               " & GUIBuilder.GetButtonHTML("Setup_DoneButton", "Done", "OnClick=""Setup_DoneButtonClick()""", True, False, False, ""))

            .AppendLine("                <div id=""Setup_VersionLabel"">&nbsp;</div>")
            .AppendLine("                <div id=""Setup_BuildDateLabel"">&nbsp;</div>")

            ' The combobox is emitted with no options; Setup_PopulateAdminCB fills it when
            ' Setup_Load runs.
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("Setup_AdminCombobox", "onChange=""Setup_AdminChange()""", False))

            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return Builder.ToString()
    End Function

    ''' <summary>
    ''' Returns a fragment with no HTML or BODY wrapper, for insertion into a jQuery Mobile page;
    ''' GetMammalHTML returns this same text.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim Builder = New StringBuilder
        With Builder
            .AppendLine("               <div id=""Setup_SetupLabel"">Setup</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Setup_DeviceIDButton", "Device ID", "OnClick=""Setup_DeviceIDClick()""", True, False, False, ""))
            .AppendLine("               <div id=""Setup_IDLabel""></div>")

            ' The two radios have different name attributes, so the browser does not group them.
            ' Setup_TrainingModeClick and Setup_NormalModeClick keep them exclusive by setting
            ' both checked states each time.
            .AppendLine("               <fieldset data-role=""controlgroup"" data-type=""horizontal"">")
            .AppendLine("                   <div id=""Setup_ModeSelection"">")
            .AppendLine("                       <input type=""radio"" name=""Setup_NormalMode"" id=""Setup_NormalMode"" value=""NormalMode"" data-theme=""c""  />")
            .AppendLine("                       <label for=""Setup_NormalMode"">Normal</label>")
            .AppendLine("                       <input type=""radio"" name=""Setup_TrainingMode"" id=""Setup_TrainingMode"" value=""TrainingMode"" data-theme=""c"" />")
            .AppendLine("                       <label for=""Setup_TrainingMode"">Training</label>")
            .AppendLine("                   </div>")
            ' Both mode labels are always present; GetCSS places the normal label in the left
            ' column and the training label in the right.
            .AppendLine("               <div id=""Setup_TrainingModeLabel"">Data will not be sent or synched</div>")
            .AppendLine("               <div id=""Setup_NormalModeLabel"">Data will be sent or synched</div>")
            .AppendLine("               </fieldset>")


            .AppendLine("               " & GUIBuilder.GetButtonHTML("Setup_GPSPositionRequiredButton", "GPS Position Required", "OnClick=""Setup_GPSPositionRequiredClick()""", True, False, False, ""))
            .AppendLine("               <div id=""Setup_GPSRequiredLabel"">&nbsp;</div>")
            ' Unlike the Done button in GetHTML, this call passes True as the second boolean flag.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Setup_DoneButton", "Done", "OnClick=""Setup_DoneButtonClick()""", True, True, False, ""))

            .AppendLine("                <div id=""Setup_VersionLabel"">&nbsp;</div>")
            .AppendLine("                <div id=""Setup_BuildDateLabel"">&nbsp;</div>")
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("Setup_AdminCombobox", "onChange=""Setup_AdminChange()""", True))


        End With
        Return Builder.ToString()
    End Function
    ''' <summary>
    ''' Lays the form out with absolute pixel positions inside a 240×320 box; every left/top value
    ''' below is relative to that box.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim Builder = New StringBuilder
        With Builder
            .AppendLine("#SetupForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            ' The margin of -120px is half the 240px width, so with left at 50% the box is centred
            ' horizontally on the page.
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#Setup_SetupLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 33px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")

            ' At x 8 with width 224 the button ends at 232, leaving 8px on each side of the 240px
            ' form; it spans 26 to 74px vertically.
            .AppendLine(GUIBuilder.GetButtonCSS("Setup_DeviceIDButton", Color.LightBlue, Color.Black, New Point(8, 26), New Size(224, 48), False, 14, True, False))

            .AppendLine("#Setup_IDLabel {")
            .AppendLine("   position: absolute;")
            ' A top of 54px falls inside the Device ID button's 26–74px band, so the device name
            ' appears over the lower part of the button.
            .AppendLine("   top: 54px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 13px;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, False, False))
            .AppendLine("   text-align: center;")
            .AppendLine("}")

            .AppendLine("#Setup_NormalModeLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 75px;")
            .AppendLine("   left: 8px;")
            ' Two 105px columns at left 8 and 127 end at 113 and 232, leaving a 14px gap between
            ' them inside the same 8–232 span as the buttons.
            .AppendLine("   width: 105px;")
            .AppendLine("   height: 11px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(7, False, False))
            .AppendLine("}")
            .AppendLine("#Setup_TrainingModeLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 75px;")
            .AppendLine("   left: 127px;")
            .AppendLine("   width: 105px;")
            .AppendLine("   height: 11px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(7, False, False))
            .AppendLine("}")

            .AppendLine("#Setup_ModeSelection{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top:105px;")
            .AppendLine("   left:8px;")
            .AppendLine("   width:224px;")
            .AppendLine("   height: 40px;")
            .AppendLine("   text-align: center;")
            .AppendLine("}")
            ' Giving each jQuery Mobile radio wrapper 50% width splits the 224px selection row
            ' evenly between Normal and Training.
            .AppendLine("#Setup_ModeSelection .ui-radio{")
            .AppendLine("   width:50%;")
            .AppendLine("}")


            ' This button spans 153 to 201px, so the GPS label at top 181 sits inside its lower
            ' half, as the ID label does for the Device ID button.
            .AppendLine(GUIBuilder.GetButtonCSS("Setup_GPSPositionRequiredButton", Color.LightBlue, Color.Black, New Point(8, 153), New Size(224, 48), False, 14, True, False))

            .AppendLine("#Setup_GPSRequiredLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 181px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 15px;")
            .AppendLine("   color: black;")

            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, False, False))
            .AppendLine("}")

            ' The Done button spans x 92 to 153, with its centre near the form's 120px midline.
            .AppendLine(GUIBuilder.GetButtonCSS("Setup_DoneButton", Color.LightBlue, Color.Black, New Point(92, 253), New Size(61, 30), False, 14, True, False))

            .AppendLine("#Setup_VersionLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 280px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("}")

            .AppendLine("#Setup_BuildDateLabel{")
            .AppendLine("   position: absolute;")
            ' This label starts at 92 and ends at 240 with right-aligned text, while the version
            ' label starts at 0 on the same row. The version therefore shows at the left edge and
            ' the build date at the right edge.
            .AppendLine("   left: 92px;")
            .AppendLine("   top: 280px;")
            .AppendLine("   width: 148px;")
            .AppendLine("   height: 14px;")
            .AppendLine("   text-align: right;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("}")

            ' IIf(False, 295, 305) always yields 305, so the combobox is placed at (8, 305) and is
            ' 224×28 in size.
            .AppendLine(GUIBuilder.GetComboboxCSS("Setup_AdminCombobox", New Point(8, CInt(IIf(False, 295, 305))), New Size(224, 28), 12, False, False, NullInt))
        End With
        Return Builder.ToString()
    End Function

    ''' <summary>
    ''' Emits every client-side function as one script. Handler names must match the OnClick and
    ''' onChange strings written by GetHTML and GetJQueryMobilePage.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim Builder = New StringBuilder
        With Builder
            .AppendLine("function Setup_DeviceIDClick() {")
            .AppendLine("   loadPage('SetupDevice.html');")
            .AppendLine("   }")
            .AppendLine("function Setup_GMTOffsetHoursClick() {")
            .AppendLine("   loadPage('SetupGMT.html');")
            .AppendLine("   }")
            ' localStorage holds strings, so the mode is saved as 'true' or 'false'; every reader
            ' compares against those strings, not booleans.
            .AppendLine("function Setup_TrainingModeClick() {")
            .AppendLine("   document.body.style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Red) & "';")
            .AppendLine("   $('.ui-page').css('background', 'red');")
            .AppendLine("   $('#Setup_TrainingMode').attr('checked', true).checkboxradio('refresh');")
            .AppendLine("   $('#Setup_NormalMode').attr('checked',false).checkboxradio('refresh');")
            .AppendLine("   localStorage.TrainingMode = 'true';")

            ' Both open-database expressions are generated on the server, and the browser picks
            ' one by MammalMode. The first argument is True here for training and False in the
            ' normal-mode handler.
            .AppendLine("   if (localStorage.MammalMode == 'true') {")
            .AppendLine("       db = " & SynchForm.GetOpenDatabase(True, True))
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       db = " & SynchForm.GetOpenDatabase(True, False))
            .AppendLine("   }")

            ' The version check starts only after db has been reassigned, and it reports back
            ' through Setup_DatabaseCheck.
            .AppendLine("   var versionBroker = new VersionBroker();")
            .AppendLine("   versionBroker.DatabaseCheck(Setup_DatabaseCheck);")
            .AppendLine("}")

            ' Receives the database version, or null. It then creates the database, upgrades it,
            ' or leaves it alone, and refreshes the GPS label.
            .AppendLine("function Setup_DatabaseCheck(Version) {")
            .AppendLine("   var syncManager = new SyncManager();")
            ' The label text was set by Setup_LoadVersion. Until that runs, it still holds
            ' '&nbsp;', so any non-null Version would count as different.
            .AppendLine("   var VersionLabel = document.getElementById('Setup_VersionLabel').innerHTML;")
            ' Because var is hoisted to the top of the function, this test sees the function's
            ' own, still undefined, SetupSpeciesOtherArray, so the block runs on every call. The
            ' same applies to GuideArray below.
            .AppendLine("   if (SetupSpeciesOtherArray == undefined || SetupSpeciesOtherArray == null){")
            .AppendLine("       var SetupSpeciesOtherArray = new Array();")
            .AppendLine("       var index = 0;")
            ' Reads SetupSpeciesOtherToSync0, 1, 2 and so on until the first missing key. For
            ' example, keys 0, 1 and 3 give a two-element array, because the scan stops at the gap
            ' at 2.
            .AppendLine("       while(localStorage.getItem('SetupSpeciesOtherToSync' + index) != null) {")
            .AppendLine("           SetupSpeciesOtherArray[index] = localStorage.getItem('SetupSpeciesOtherToSync' + index);")
            .AppendLine("           index++;")
            .AppendLine("       }")
            .AppendLine("   }")

            .AppendLine("   if (GuideArray == undefined || GuideArray == null) {")
            .AppendLine("       var GuideArray = new Array();")
            ' For an Organization, a value such as "A, B" is split on commas and trimmed into
            ' ['A','B']. For any other party type, the whole string becomes the single element. An
            ' undefined or empty value leaves the array empty.
            .AppendLine("       if (localStorage.GuidesToSync != undefined && localStorage.GuidesToSync != '' && localStorage.PartyType == 'Organization') {")
            .AppendLine("           var SplitGuides = localStorage.GuidesToSync.split(',');")
            .AppendLine("           for(var i = 0; i < SplitGuides.length; i++) {")
            .AppendLine("               GuideArray[i] = SplitGuides[i].trim(' ');")
            .AppendLine("           }")
            .AppendLine("       } else if(localStorage.GuidesToSync != undefined && localStorage.GuidesToSync != '') {")
            .AppendLine("           GuideArray[0] = localStorage.GuidesToSync;")
            .AppendLine("       }")
            .AppendLine("   }")

            ' These locals and the two arrays above are in scope for the database-creation script
            ' that GetCreateDatabase inlines below.
            .AppendLine("   var TrackDNA = localStorage.TrackDNASampling;")
            .AppendLine("   var TrackCondition = localStorage.TrackFishCondition;")
            .AppendLine("   if (localStorage.MammalMode == 'true') {")
            ' If no version exists, a database is created, with the training flag taken from
            ' localStorage.TrainingMode and the third argument marking mammal mode. If the stored
            ' label differs from the one shown, the database is upgraded. If they match, nothing
            ' is done.
            .AppendLine("       if(Version == null && localStorage.TrainingMode == 'true') {")
            .AppendLine("           " & SynchForm.GetCreateDatabase(True, m_ForExport, True))
            .AppendLine("       } else if(Version == null) {")
            .AppendLine("           " & SynchForm.GetCreateDatabase(False, m_ForExport, True))
            .AppendLine("       } else if(Version.VersionLabel != VersionLabel) {")
            .AppendLine("           syncManager.UpdateToLatestVersion(Version, Setup_VersionUpdate);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       if(Version == null && localStorage.TrainingMode == 'true') {")
            .AppendLine("           " & SynchForm.GetCreateDatabase(True, m_ForExport, False))
            .AppendLine("       } else if(Version == null) {")
            .AppendLine("           " & SynchForm.GetCreateDatabase(False, m_ForExport, False))
            .AppendLine("       } else if(Version.VersionLabel != VersionLabel) {")
            .AppendLine("           syncManager.UpdateToLatestVersion(Version, Setup_VersionUpdate);")
            .AppendLine("       }")
            .AppendLine("   }")
            ' Reloads the setting after the check so S_Setting can fill the GPS label, or insert a
            ' default if no setting exists.
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(S_Setting);")
            .AppendLine("}")

            ' Completion callback for UpdateToLatestVersion; it returns without doing anything.
            .AppendLine("function Setup_VersionUpdate(Version) {")
            .AppendLine("   return;")
            .AppendLine("}")

            ' Mirrors the training handler. Clearing the .ui-page background with '' removes the
            ' red inline style that training mode set.
            .AppendLine("function Setup_NormalModeClick() {")
            .AppendLine("   document.body.style.backgroundColor = '" & GUIBuilder.ColorToHexStr(Color.Black) & "';")
            .AppendLine("   $('.ui-page').css('background', '');")
            .AppendLine("   $('#Setup_TrainingMode').attr('checked', false).checkboxradio('refresh');")
            .AppendLine("   $('#Setup_NormalMode').attr('checked',true).checkboxradio('refresh');")
            .AppendLine("   localStorage.TrainingMode = 'false';")

            .AppendLine("   if (localStorage.MammalMode == 'true') {")
            .AppendLine("       db = " & SynchForm.GetOpenDatabase(False, True))
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       db = " & SynchForm.GetOpenDatabase(False, False))
            .AppendLine("   }")

            .AppendLine("   var versionBroker = new VersionBroker();")
            .AppendLine("   versionBroker.DatabaseCheck(Setup_DatabaseCheck);")
            .AppendLine("}")

            .AppendLine("function Setup_GPSPositionRequiredClick(){")
            .AppendLine("   loadPage('SetupForceGPS.html');")
            .AppendLine("   }")
            ' Binds the radios' change events to the mode handlers. Any stored TrainingMode other
            ' than undefined or 'false' starts the screen in training mode.
            .AppendLine("function Setup_Load() {")

            .AppendLine("   $('#Setup_TrainingMode').bind(""change"", Setup_TrainingModeClick);")
            .AppendLine("   $('#Setup_NormalMode').bind(""change"", Setup_NormalModeClick);")

            .AppendLine("   if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("       document.body.style.background = '#000000';")
            .AppendLine("       $('#Setup_TrainingMode').attr('checked', false).checkboxradio('refresh');")
            .AppendLine("       $('#Setup_NormalMode').attr('checked',true).checkboxradio('refresh');")
            .AppendLine("   } else {")
            .AppendLine("       document.body.style.background = '" & GUIBuilder.ColorToHexStr(Color.Red) & "';")
            .AppendLine("       $('#Setup_TrainingMode').attr('checked', true).checkboxradio('refresh');")
            .AppendLine("       $('#Setup_NormalMode').attr('checked',false).checkboxradio('refresh');")
            .AppendLine("   }")
            ' The device, setting and version requests each fill only their own label, so the
            ' order in which their callbacks return does not matter.
            .AppendLine("   Setup_PopulateAdminCB();")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            .AppendLine("   deviceBroker.GetCurrentDevice(S_DeviceExist);")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(S_Setting);")

            .AppendLine("   var versionBroker = new VersionBroker();")
            .AppendLine("   versionBroker.GetCurrentVersion(Setup_LoadVersion);")
            .AppendLine("}")

            .AppendLine("function Setup_CleanUp() {")
            .AppendLine("}")

            ' getMonth() is zero-based, so index 2 becomes 3 and is padded to '03'; a day of 5 is
            ' padded to '05'.
            .AppendLine("function Setup_LoadVersion(version) {")
            .AppendLine("   document.getElementById('Setup_VersionLabel').innerHTML = version.VersionLabel;")
            .AppendLine("   document.getElementById('Setup_BuildDateLabel').innerHTML = version.DateUpdated.getFullYear() + '-' + PadLeft((version.DateUpdated.getMonth() + 1), 2, '0') + '-' + PadLeft(version.DateUpdated.getDate(), 2, '0');")
            .AppendLine("}")

            .AppendLine("function Setup_PopulateAdminCB(){")
            .AppendLine("   document.getElementById('Setup_AdminCombobox').options.length = 0;")
            ' LocationBroker is queried in VB while the script is generated, so the stat areas are
            ' baked into the emitted text and not read in the browser.
            Dim lb = New LocationBroker
            Dim StatAreas = lb.GetStatAreaRanges
            Dim StatAreaMenuStr = ""
            For i = 0 To StatAreas.Count - 1
                ' Each range adds "'Manage Stat Areas X', ". Trim() then drops the final space and
                ' Trim(","c) the final comma, so two ranges R1 and R2 give "'Manage Stat Areas
                ' R1', 'Manage Stat Areas R2'".
                StatAreaMenuStr &= "'Manage Stat Areas " & StatAreas(i) & "', "
            Next
            StatAreaMenuStr = StatAreaMenuStr.Trim().Trim(","c)

            ' With no stat areas, the literal ends in "'Manage Species', ]". A trailing comma in a
            ' JavaScript array literal adds no element. 'Admin' comes first and matches no branch
            ' in Setup_AdminChange, so choosing it does nothing.
            .AppendLine("   var MenuOptions = ['Admin', 'Delete Trips', 'Delete All','View Trips','Resend Trip', 'Manage Species', " & StatAreaMenuStr & "];")
            .AppendLine("   for(var i = 0; i < MenuOptions.length; i++) {")
            .AppendLine("       document.getElementById('Setup_AdminCombobox').options[i] = new Option(MenuOptions[i]);")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function Setup_AdminChange() {")
            ' Dispatch is by exact option text, so a menu label here and in MenuOptions must match
            ' character for character.
            .AppendLine("   var item = document.getElementById('Setup_AdminCombobox').value;")
            .AppendLine("   if(item == 'View Trips') {")
            .AppendLine("       loadPage('Report.html');")
            .AppendLine("   } else if(item == 'Demo Survey') {")
            .AppendLine("       var lodgeBroker = new LodgeBroker();")
            .AppendLine("       lodgeBroker.GetRecord(Setup_LoadLodge);")
            .AppendLine("   } else if(item == 'Demo DNA Sampling') {")
            .AppendLine("       var handheldSettingsBroker = new HandheldSettingsBroker();")
            .AppendLine("       handheldSettingsBroker.InsertHandheldSettings('True', 'True', Setup_DDS_GoodInsert, Setup_DDS_BadInsert);")
            .AppendLine("   } else if(item == 'Delete Trips') {")
            .AppendLine("       loadPage('SetupDeleteTrips.html');")
            .AppendLine("   } else if(item == 'Delete All'){")
            .AppendLine("       loadPage('SetupDeleteAll.html');")
            .AppendLine("   } else if(item == 'Resend Trip') {")
            .AppendLine("       loadPage('TripUploadSetting.html');")
            .AppendLine("   } else if(item == 'Manage Species') {")
            .AppendLine("       loadPage('SelectSpecies.html');")
            .AppendLine("   } else if(item == 'Manage Locations') {")
            .AppendLine("       DisplayProgress('Loading Locations');")
            .AppendLine("       loadPage('LocationSelect.html');")
            .AppendLine("   }")
            ' Iterates the same StatAreas list used for the menu, so the option 'Manage Stat Areas
            ' X' at index i opens LocationSelect{i}.html; for example, the first range opens
            ' LocationSelect0.html.
            For i = 0 To StatAreas.Count - 1
                .AppendLine("   else if(item == 'Manage Stat Areas " & StatAreas(i) & "') {")
                .AppendLine("       loadPage('LocationSelect" & i & ".html');")
                .AppendLine("   }")
            Next
            .AppendLine("}")

            .AppendLine("function Setup_DDS_GoodInsert(){};")

            ' Error callback for the handheld-settings insert; it shows the error's message in an
            ' alert.
            .AppendLine("function Setup_DDS_BadInsert(transaction, error){")
            .AppendLine("   alert('Error inserting: ' + error.message);")
            .AppendLine("}")

            ' When no device is recorded, the ID label is left empty.
            .AppendLine("function S_DeviceExist(Device){")
            .AppendLine("   if (Device != null) {")
            .AppendLine("       document.getElementById('Setup_IDLabel').innerHTML = Device.DeviceName;")
            .AppendLine("   }")
            .AppendLine("}")

            ' A setting shows 'Yes' only when GPSRequired is strictly true. When no setting
            ' exists, a default one is inserted, with a GPS flag of true if ForceGPS is missing,
            ' empty or 'Yes', and false for any other value such as 'No'.
            .AppendLine("function S_Setting(Setting){")
            .AppendLine("   if (Setting != null) {")
            .AppendLine("       if (Setting.GPSRequired == true ){")
            .AppendLine("           document.getElementById('Setup_GPSRequiredLabel').innerHTML ='Yes';")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           document.getElementById('Setup_GPSRequiredLabel').innerHTML ='No';")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       var settingBroker = new SettingBroker();")
            .AppendLine("       if (localStorage.ForceGPS == undefined || localStorage.ForceGPS == '' || localStorage.ForceGPS == null || localStorage.ForceGPS == 'Yes') {")
            .AppendLine("           settingBroker.InsertSetting(false,'', new Date(),'', true, Setup_GoodInsert, Setup_BadInsert);")
            .AppendLine("       }else{")
            .AppendLine("           settingBroker.InsertSetting(false,'', new Date(),'', false, Setup_GoodInsert, Setup_BadInsert);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Marks the current lodge as 'Demo Survey'; when no lodge record exists, nothing is
            ' updated.
            .AppendLine("function Setup_LoadLodge(CurrentLodge){")
            .AppendLine("   if (CurrentLodge != null) {")
            .AppendLine("       var lodgeBroker = new LodgeBroker();")
            .AppendLine("       lodgeBroker.UpdateToSurvey('Demo Survey', CurrentLodge.LodgeName, Setup_GoodUpdate, Setup_BadUpdate);")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function Setup_GoodUpdate(){}")

            .AppendLine("function Setup_BadUpdate(transaction, error){")
            .AppendLine("   alert('Error updating location: ' + error.message);")
            .AppendLine("}")

            ' Repeats the ForceGPS test from S_Setting so the label matches the value just
            ' inserted, then normalises localStorage.ForceGPS to exactly 'Yes' or 'No'.
            .AppendLine("function Setup_GoodInsert(){")
            .AppendLine("   if (localStorage.ForceGPS == undefined || localStorage.ForceGPS == null || localStorage.ForceGPS == '' || localStorage.ForceGPS == 'Yes'){")
            .AppendLine("       document.getElementById('Setup_GPSRequiredLabel').innerHTML = 'Yes';")
            .AppendLine("       localStorage.ForceGPS = 'Yes';")
            .AppendLine("   }else{")
            .AppendLine("       document.getElementById('Setup_GPSRequiredLabel').innerHTML = 'No';")
            .AppendLine("       localStorage.ForceGPS = 'No';")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function Setup_BadInsert(transaction, error){")
            .AppendLine("   alert('Error inserting location; ' + error.message);")
            .AppendLine("}")

            ' Leaves setup by loading Splash.html.
            .AppendLine("function Setup_DoneButtonClick(){")
            .AppendLine("   loadPage('Splash.html');")
            .AppendLine("}")

        End With
        Return Builder.ToString()
    End Function

    ''' <summary>
    ''' This name also forms the stylesheet file name that GetHTML links.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Setup"
    End Function

    ''' <summary>
    ''' The mammal page, script and stylesheet are the same as the standard ones. Mammal mode is
    ''' handled in the browser by reading localStorage.MammalMode.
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
