' Builds the splash screen of a mobile web form as text: CSS rules, full HTML, jQuery Mobile page
' fragments, a mammal-logbook variant of markup and CSS, and the JavaScript that drives the
' screen. The element ids written into the markup (HaveGPS, DLStatus, ContinueButton and so on)
' are the same ids the CSS selects and the script looks up with getElementById, so renaming one
' means renaming it in every generator. At run time the script first waits on the browser
' application cache, then hides the download banner, reads the current setting and then the
' current trip through asynchronous broker callbacks. Only after that chain does it reveal the
' HaveGPS block and set the Start/Continue caption. The constructor flag changes only the
' generated script, not the markup or CSS.
Imports System.Text
''' <summary>
''' Class as a container for all MobileFormInterface strings and generated output.
''' </summary>
Public Class Splash
    Implements MobileFormInterface
    ''' <summary>
    ''' Set once by the constructor; GetJS reads it to decide whether the idle-or-cached branch of
    ''' Splash_Load calls Splash_Load1 directly.
    ''' </summary>
    Dim m_ForExport As Boolean = False

    ''' <summary>
    ''' The flag is fixed for the life of the instance, so a separate instance is needed to get both
    ''' the exported and non-exported script.
    ''' </summary>
    Public Sub New(ForExport As Boolean)
        m_ForExport = ForExport
    End Sub

    ''' <summary>
    ''' Returns the css markup for any php forms
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        ' Rules are appended in a fixed order, and each selector matches an id written by GetHTML
        ' or GetJQueryMobilePage.
        Dim CSS As New StringBuilder

        With CSS
            ' A 240px-wide box is centred by pairing left 50% with a negative margin of half its
            ' width; in a 480px viewport the box starts at 240 - 120 = 120px and ends at 360px.
            .AppendLine("#SplashForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            ' Starts hidden; the generated Splash_Load2 sets it visible only after the setting has
            ' been read, so the logos, labels and Start button stay out of view while the download
            ' banner is showing. Its 295px height stops where the Setup and Exit buttons begin
            ' (top 295).
            .AppendLine("#HaveGPS {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 295px;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine("#TopPictureBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:25px;}")

            ' Or evaluates both operands, so IsMammalMode() runs even when SelectedDevice is
            ' already "Mammal"; either one being true selects the two-column layout.
            If IsMammalMode() Or SelectedDevice = "Mammal" Then
                ' Two-column layout: the left box is 130px wide and the right box below starts at
                ' left 130px, so the two images sit side by side.
                .AppendLine("#LeftPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:0px;")
                .AppendLine("top:24px;")
                .AppendLine("width:130px;")
                .AppendLine("height:112px;}")
            Else
                ' Single-image layout: the box spans the full 240px and centres its content, so a
                ' 121px image gets roughly 59px of space on each side.
                .AppendLine("#LeftPictureBox {")
                .AppendLine("   position: absolute;")
                .AppendLine("   left: 0px;")
                .AppendLine("   top: 24px;")
                .AppendLine("   width: 240px;")
                .AppendLine("   height: 112px;")
                .AppendLine("   text-align: center;")
                .AppendLine("}")
            End If
            ' The markup only emits a RightPictureBox div when SelectedDevice is "Mammal", so when
            ' only IsMammalMode() is true this rule is written without a matching element.
            If IsMammalMode() Or SelectedDevice = "Mammal" Then
                .AppendLine("#RightPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:130px;")
                .AppendLine("top:24px;")
                .AppendLine("width:121px;")
                .AppendLine("height:112px;}")
            Else
                .AppendLine("#RightPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:118px;")
                .AppendLine("top:24px;")
                .AppendLine("width:121px;")
                .AppendLine("height:112px;}")
            End If
            .AppendLine("#ConservationLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 46px;")
            .AppendLine("   top: 139px;")
            .AppendLine("   width: 147px;")
            .AppendLine("   height: 54px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: black;")
            ' GetCSSFont returns a complete declaration line, so it is appended with only
            ' indentation and no property name of its own.
            .AppendLine("   " & GetCSSFont(11, True, True))
            .AppendLine("}")
            .AppendLine("#TripReportLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 11px;")
            .AppendLine("   top: 191px;")
            .AppendLine("   width: 211px;")
            .AppendLine("   height: 31px;")
            .AppendLine("   text-align: center;")
            ' ColorToHexStr turns the named colour into the text used after "color:"; the trailing
            ' semicolon is added here.
            .AppendLine("   color: " & ColorToHexStr(Color.DarkRed) & ";")
            .AppendLine("   " & GetCSSFont(18, True, True))
            .AppendLine("}")
            ' GetButtonCSS writes the whole rule for one button id from a background colour, text
            ' colour, top-left point and size; this button covers 14..225px across and 222..269px
            ' down.
            .AppendLine(GetButtonCSS("ContinueButton", Color.LightBlue, Color.Black, New Point(14, 222), New Size(211, 47), False, 16, True, False))
            ' Has no left offset, so it takes its position from the containing block; it shares
            ' top 269px with StatusLabel below, so both occupy the same band under the Start
            ' button.
            .AppendLine("#LastTripTextBox{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 269px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 13px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color:black;")
            .AppendLine("   " & GetCSSFont(8, False, False))
            .AppendLine("}")
            .AppendLine("#StatusLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 269px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   text-align: left;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GetCSSFont(8, False, False))
            .AppendLine("}")
            ' Positions here are in the same coordinate space as the 240x320 SplashForm; the Setup
            ' and Exit buttons at x 0 and 163 with width 76 leave a gap in the middle of the
            ' bottom row for the training label.
            .AppendLine(GetButtonCSS("TripSummaryButton", Color.LightBlue, Color.Black, New Point(64, 284), New Size(112, 20), False, 10, True, False))
            .AppendLine(GetButtonCSS("SetupButton", Color.LightBlue, Color.Black, New Point(0, 295), New Size(76, 23), False, 12, True, False))
            .AppendLine(GetButtonCSS("ExitButton", Color.LightBlue, Color.Black, New Point(163, 295), New Size(76, 23), False, 12, True, False))
            ' Reload shares the Start button's size but sits higher at top 150; the generated
            ' script reveals it with ShowButton only when the application cache reports an error
            ' in a non-idle state.
            .AppendLine(GetButtonCSS("ReloadButton", Color.LightBlue, Color.Black, New Point(14, 150), New Size(211, 47), False, 16, True, False))
            ' Download banner across the top 50px; it is visible by default and Splash_Load1 hides
            ' it once the cache check lets start-up continue.
            .AppendLine("#DLStatus {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 50px;")
            .AppendLine("   color: #000000;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GetCSSFont(20, True, True))
            .AppendLine("}")
            ' Placed at top 295, in the same row as the Setup and Exit buttons, between them; its
            ' text is filled only when localStorage.TrainingMode is the string 'true'.
            .AppendLine("#TrainingModeLabel {")
            .AppendLine("   position:absolute;")
            .AppendLine("   left: 100px;")
            .AppendLine("   top: 295px;")
            .AppendLine("   " & GetCSSFont(14, True, False))
            .AppendLine("   color: " & ColorToHexStr(Color.Red) & ";")
            .AppendLine("}")
        End With

        ' Returned as one string with a line break after every appended line.
        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Returns the html markup for any php forms
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        ' The link element inside the content div references GetName() & ".css", so the stylesheet
        ' file name follows whatever GetName returns.
        Dim HTML As New StringBuilder

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Splash</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SplashForm"" class=""swipe"">")
            ' Everything inside HaveGPS is hidden until the script's load chain finishes; DLStatus
            ' and the bottom buttons are siblings outside it so they can be shown while HaveGPS
            ' stays hidden.
            .AppendLine("               <div id=""HaveGPS"">")
            .AppendLine("                   <div id=""TopPictureBox""><img src=""BRAVETRALogo.png""/></div>")
            ' The choice here depends only on SelectedDevice, while the CSS also considers
            ' IsMammalMode(); the two can therefore disagree about which layout is in use.
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""ZalbeDor.jpg"" width=""121"" height=""59""/></div>")
            Else
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""institude.png"" width=""121"" height=""112""/></div>")
            End If
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""RightPictureBox""><img src=""wildwhales.jpg"" width=""121"" height=""93""/></div>")
            End If
            .AppendLine("                   <div id=""ConservationLabel"">Conservation and sustainable fisheries in mind</div>")
            .AppendLine("                   <div id=""TripReportLabel"">Recreation ELog</div>")
            ' The onclick text is passed through as a single attribute string, so its inner quotes
            ' are doubled for VB; the named handler must exist in the script from GetJS.
            .AppendLine("                   " & GetButtonHTML("ContinueButton", "Start", "OnClick=""Spl_ContinueButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""LastTripTextBox""></div>")
            .AppendLine("                   <div id=""StatusLabel""></div>")
            .AppendLine("                   " & GetButtonHTML("TripSummaryButton", "Trip Summary", "OnClick=""Spl_TripSummaryButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""TrainingModeLabel""></div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""DLStatus"">Downloading application... </div>")

            ' These three buttons are written outside HaveGPS; the script shows Setup in
            ' Splash_Load3 and Reload only on a cache error, using ShowButton.
            .AppendLine("               " & GetButtonHTML("SetupButton", "Setup", "OnClick=""Spl_SetupButtonClick()""", False, False, False, ""))
            .AppendLine("               " & GetButtonHTML("ReloadButton", "Reload", "OnClick=""Spl_ReloadClick()""", False, False, False, ""))
            .AppendLine("               " & GetButtonHTML("ExitButton", "Exit", "OnClick=""Spl_ExitButtonClick()""", False, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns the page content for any jqm forms. Same as GetHTML without the document tags.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        ' Same body as GetHTML minus the html, head, body, content and SplashForm wrappers, with
        ' alt text added to images; the page shell around this fragment comes from elsewhere.
        Dim HTML As New StringBuilder
        With HTML
            .AppendLine("               <div id=""HaveGPS"">")
            .AppendLine("                   <div id=""TopPictureBox""><img src=""BRAVETRALogo.png"" alt=""BRAVETRA Logo"" /></div>")
            ' Same SelectedDevice test as GetHTML, so the left image and the optional right image
            ' match the full-page version.
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""ZalbeDor.jpg"" alt=""ZalbeDor Logo"" width=""121"" height=""59"" /></div>")
            Else
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""institude.png"" alt=""Institude Logo"" width=""121"" height=""112""/></div>")
            End If
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""RightPictureBox""><img src=""wildwhales.jpg"" alt=""Wild Whales Logo"" width=""121"" height=""93"" /></div>")
            End If
            .AppendLine("                   <div id=""ConservationLabel"">Conservation and sustainable fisheries in mind</div>")
            .AppendLine("                   <div id=""TripReportLabel"">Recreation ELog</div>")
            .AppendLine("                   " & GetButtonHTML("ContinueButton", "Start", "OnClick=""Spl_ContinueButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""LastTripTextBox""></div>")
            .AppendLine("                   <div id=""StatusLabel""></div>")
            .AppendLine("                   " & GetButtonHTML("TripSummaryButton", "Trip Summary", "OnClick=""Spl_TripSummaryButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""TrainingModeLabel""></div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""DLStatus"">Downloading application... </div>")

            ' Unlike GetHTML, the bottom three buttons pass True for the fifth and sixth
            ' GetButtonHTML arguments, so their generated markup can differ between the full page
            ' and the jQuery Mobile page.
            .AppendLine("               " & GetButtonHTML("SetupButton", "Setup", "OnClick=""Spl_SetupButtonClick()""", False, True, True, ""))
            .AppendLine("               " & GetButtonHTML("ReloadButton", "Reload", "OnClick=""Spl_ReloadClick()""", False, True, True, ""))
            .AppendLine("               " & GetButtonHTML("ExitButton", "Exit", "OnClick=""Spl_ExitButtonClick()""", False, True, True, ""))
        End With
        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns the JavaScript for any php forms
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        ' The emitted functions form one start-up chain (Splash_Load, then Splash_Load1,
        ' Splash_Load2 and Splash_Load3 via callbacks) plus click handlers; their names must match
        ' the OnClick strings in the markup.
        Dim JS As New StringBuilder
        With JS
            .AppendLine("function Splash_Load() {")
            .AppendLine("   console.debug('Splash Load');")
            ' localStorage stores strings, so the flag is compared with the text 'true' rather
            ' than a boolean.
            .AppendLine("   if(localStorage.TrainingMode == 'true') {")
            .AppendLine("       document.getElementById('TrainingModeLabel').innerHTML = 'Training Mode';")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('TrainingModeLabel').innerHTML = '';")
            .AppendLine("   }")
            ' The progress listener is attached before the status check so progress is reported
            ' whichever branch runs.
            .AppendLine("   window.applicationCache.addEventListener('progress', Spl_DLProgress, false);")
            ' IDLE or CACHED means no download is in progress, so start-up can continue at once;
            ' any other status waits for one of the cache events registered in the else branch.
            .AppendLine("   if (window.applicationCache.status == window.applicationCache.IDLE || window.applicationCache.status == window.applicationCache.CACHED ) {")
            ' When the instance is built for export, the idle-or-cached branch is left empty, so
            ' nothing in this function starts Splash_Load1 in that state.
            If Not m_ForExport Then
                .AppendLine("       Splash_Load1();")
            End If
            .AppendLine("   } else {")
            ' Status 1 is the cache's IDLE value, so an error with a usable cache still continues
            ' through Spl_DLComplete; otherwise the Reload button is shown so the user can retry.
            .AppendLine("       window.applicationCache.addEventListener('error', function(e){ if(window.applicationCache.status == 1) {Spl_DLComplete(); } else {ShowButton(document.getElementById('ReloadButton'));}} , false);")
            .AppendLine("       window.applicationCache.addEventListener('cached', function() {Spl_DLComplete();}, false);")
            .AppendLine("       window.applicationCache.addEventListener('noupdate', function() {Splash_Load1();}, false);")
            ' swapCache switches the page to the freshly downloaded cache before the completion
            ' handler runs.
            .AppendLine("       window.applicationCache.addEventListener('updateready', function() {window.applicationCache.swapCache(); Spl_DLComplete();}, false);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Uses DownloadComplete as a two-pass marker: on the first completion it stores 'true'
            ' and reloads the page; after the reload the next completion sees 'true', resets it to
            ' 'false' and continues start-up with Splash_Load1.
            .AppendLine("function Spl_DLComplete() {")
            .AppendLine("   if(localStorage.DownloadComplete == 'true') {")
            .AppendLine("       localStorage.DownloadComplete = 'false';")
            .AppendLine("       Splash_Load1();")
            .AppendLine("   } else {")
            If Not m_ForExport Then
                .AppendLine("       localStorage.DownloadComplete = 'true';")
            Else
                .AppendLine("       localStorage.DownloadComplete = 'true';")
            End If
            .AppendLine("       console.debug(window.applicationCache.status);")
            .AppendLine("       window.location.reload();")
            .AppendLine("   }")
            .AppendLine("}")
            ' The bar covers two passes: 0-50% before the first reload and 50-100% after it; with
            ' 30 of 60 loaded the first pass shows round(50/2) = 25% and the second pass 25 + 50 =
            ' 75%.
            .AppendLine("function Spl_DLProgress(e){")
            .AppendLine("   if (e.loaded != undefined && localStorage.DownloadComplete == 'true'){ ")
            .AppendLine("       document.getElementById('DLStatus').innerHTML = 'Downloading application... ' + (Math.round((e.loaded / e.total * 100) / 2) + 50) + '%'; ")
            .AppendLine("   } else if(e.loaded != undefined) {")
            .AppendLine("       document.getElementById('DLStatus').innerHTML = 'Downloading application... ' + Math.round((e.loaded / e.total * 100) / 2) + '%'; ")
            ' Progress events without a loaded count still update the banner, just with no
            ' percentage.
            .AppendLine("   } else { ")
            .AppendLine("       document.getElementById('DLStatus').innerHTML = 'Downloading application... ';")
            .AppendLine("   }")
            .AppendLine("}")
            ' Hides the download banner and fetches the current setting; Splash_Load2 is called
            ' back by SettingBroker when the setting is available.
            .AppendLine("function Splash_Load1(){")
            .AppendLine("   document.getElementById('DLStatus').style.visibility = 'hidden';")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(Splash_Load2);")
            .AppendLine("}")
            .AppendLine("function Splash_Load2(Setting) {")
            ' A missing setting is treated the same as one that requires GPS, so ForceGPS defaults
            ' to 'Yes'.
            .AppendLine("   if(Setting == null || Setting.GPSRequired) {")
            .AppendLine("       localStorage.ForceGPS = 'Yes';")
            .AppendLine("   } else {")
            .AppendLine("       localStorage.ForceGPS = 'No';")
            .AppendLine("   }")
            ' An empty or missing location name leaves any earlier localStorage.LocationName in
            ' place.
            .AppendLine("   if(Setting != null && Setting.LocationName != '') {")
            .AppendLine("       localStorage.LocationName = Setting.LocationName;")
            .AppendLine("   }")
            .AppendLine("   HideButton(document.getElementById('TripSummaryButton'));")
            .AppendLine("   document.getElementById('LastTripTextBox').innerHTML = '';")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' The trip lookup is asynchronous, so the lines after it run before Splash_Load3;
            ' HaveGPS becomes visible while the button caption still reads as written in the
            ' markup.
            .AppendLine("   tripBroker.GetCurrentTrip(Splash_Load3);")
            .AppendLine("   document.getElementById('HaveGPS').style.visibility = 'visible';")
            .AppendLine("   document.body.style.background = '#FFFFFF';")
            .AppendLine("}")
            ' A null trip means there is none in progress; the caption set here is read back by
            ' Spl_ContinueButtonClick to choose the next page.
            .AppendLine("function Splash_Load3(Trip) {")
            .AppendLine("   ShowButton(document.getElementById('SetupButton'));")
            .AppendLine("   if(Trip == null) {")
            .AppendLine("       SetButtonText(document.getElementById('ContinueButton'), 'Start');")
            .AppendLine("   } else {")
            .AppendLine("       SetButtonText(document.getElementById('ContinueButton'), 'Continue');")
            .AppendLine("   }")
            .AppendLine("}")
            ' Shared by every click handler before it leaves the page, so a status message from
            ' this visit is not shown again on return.
            .AppendLine("function Splash_CleanUp() {")
            .AppendLine("   document.getElementById('StatusLabel').innerHTML  = '';")
            .AppendLine("}")
            .AppendLine("function Spl_ReloadClick() {")
            .AppendLine("   window.location.reload();")
            .AppendLine("}")
            ' Navigation depends only on the button caption set by Splash_Load3: 'Continue' goes
            ' to FishNow.html, anything else to Anglers.html.
            .AppendLine("function Spl_ContinueButtonClick() {")
            .AppendLine("   document.getElementById('StatusLabel').innerHTML  = '';")
            .AppendLine("   Splash_CleanUp();")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            ' The device lookup is started but not waited for, so loadPage can run before
            ' Spl_LoadDeviceName stores the name.
            .AppendLine("   deviceBroker.GetCurrentDevice(Spl_LoadDeviceName);")
            .AppendLine("   if(GetButtonText(document.getElementById('ContinueButton')) == 'Continue') {")
            .AppendLine("       loadPage('FishNow.html');")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('Anglers.html');")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SexCodesRetrieved(XMLString) {")
            .AppendLine("   alert(XMLString);")
            .AppendLine("}")
            ' Writes a default name first, so localStorage.DeviceName is set even when no device
            ' record exists.
            .AppendLine("function Spl_LoadDeviceName(device) {")
            .AppendLine("   localStorage.DeviceName = 'Mobile Handheld';")
            .AppendLine("   if(device != null) {")
            .AppendLine("       localStorage.DeviceName = device.DeviceName;")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function Spl_SetupButtonClick() {")
            .AppendLine("   Splash_CleanUp();")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function Spl_ExitButtonClick() {")
            .AppendLine("   Splash_CleanUp();")
            ' Set after Splash_CleanUp, so this message survives the clear while Exit.html is
            ' loading.
            .AppendLine("   document.getElementById('StatusLabel').innerHTML = 'Loading...';")
            .AppendLine("   loadPage('Exit.html');")
            .AppendLine("}")
            .AppendLine("function Spl_TripSummaryButtonClick() {")
            .AppendLine("   Splash_CleanUp();")
            .AppendLine("   loadPage('TripSummary.html');")
            .AppendLine("}")

        End With

        ' GetMammalJS returns this same text, so changes here apply to both variants.
        Return JS.ToString
    End Function

    ''' <summary>
    ''' Returns name of the form, used for css, html, js and javascript references
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        ' Used in GetHTML to build the stylesheet reference, so it must match the name under which
        ' the CSS is saved.
        Return "Splash"
    End Function

    ''' <summary>
    ''' Same structure and button arguments as GetJQueryMobilePage; only the TripReportLabel text
    ''' differs, and the CSS from GetMammalCSS moves that label to fit it.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Dim HTML As New StringBuilder

        With HTML
            .AppendLine("               <div id=""HaveGPS"">")
            .AppendLine("                   <div id=""TopPictureBox""><img src=""BRAVETRALogo.png"" alt=""BRAVETRA Logo"" /></div>")
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""ZalbeDor.jpg"" alt=""ZalbeDor Logo"" width=""121"" height=""59"" /></div>")
            Else
                .AppendLine("                   <div id=""LeftPictureBox""><img src=""institude.png"" alt=""Institude Logo"" width=""121"" height=""112""/></div>")
            End If
            If SelectedDevice = "Mammal" Then
                .AppendLine("                   <div id=""RightPictureBox""><img src=""wildwhales.jpg"" alt=""Wild Whales Logo"" width=""121"" height=""93"" /></div>")
            End If
            .AppendLine("                   <div id=""ConservationLabel"">Conservation and sustainable fisheries in mind</div>")
            .AppendLine("                   <div id=""TripReportLabel"">Marine Mammal Sightings Electronic Logbook</div>")
            .AppendLine("                   " & GetButtonHTML("ContinueButton", "Start", "OnClick=""Spl_ContinueButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""LastTripTextBox""></div>")
            .AppendLine("                   <div id=""StatusLabel""></div>")
            .AppendLine("                   " & GetButtonHTML("TripSummaryButton", "Trip Summary", "OnClick=""Spl_TripSummaryButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""TrainingModeLabel""></div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""DLStatus"">Downloading application... </div>")

            .AppendLine("               " & GetButtonHTML("SetupButton", "Setup", "OnClick=""Spl_SetupButtonClick()""", False, True, True, ""))
            .AppendLine("               " & GetButtonHTML("ReloadButton", "Reload", "OnClick=""Spl_ReloadClick()""", False, True, True, ""))
            .AppendLine("               " & GetButtonHTML("ExitButton", "Exit", "OnClick=""Spl_ExitButtonClick()""", False, True, True, ""))
        End With

        Return HTML.ToString
    End Function
    ''' <summary>
    ''' The mammal variant has no script of its own; it reuses the full GetJS output, including the
    ''' m_ForExport behaviour.
    ''' </summary>
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        ' Mirrors GetCSS except for the LeftPictureBox height in two-column mode, the
        ' RightPictureBox height in single-image mode, and the label positions and title font size
        ' below.
        Dim CSS As New StringBuilder

        With CSS
            .AppendLine("#SplashForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#HaveGPS {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 295px;")
            .AppendLine("   visibility: hidden;")
            .AppendLine("}")
            .AppendLine("#TopPictureBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:25px;}")

            If IsMammalMode() Or SelectedDevice = "Mammal" Then
                .AppendLine("#LeftPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:0px;")
                .AppendLine("top:24px;")
                .AppendLine("width:130px;")
                ' 59px matches the height given to the ZalbeDor image in the markup.
                .AppendLine("height:59px;}")
            Else
                .AppendLine("#LeftPictureBox {")
                .AppendLine("   position: absolute;")
                .AppendLine("   left: 0px;")
                .AppendLine("   top: 24px;")
                .AppendLine("   width: 240px;")
                .AppendLine("   height: 112px;")
                .AppendLine("   text-align: center;")
                .AppendLine("}")
            End If
            If IsMammalMode() Or SelectedDevice = "Mammal" Then
                .AppendLine("#RightPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:130px;")
                .AppendLine("top:24px;")
                .AppendLine("width:121px;")
                .AppendLine("height:112px;}")
            Else
                ' In the single-image layout this rule is 59px tall, whereas GetCSS gives the same
                ' selector 112px.
                .AppendLine("#RightPictureBox{")
                .AppendLine("position:absolute;")
                .AppendLine("left:118px;")
                .AppendLine("top:24px;")
                .AppendLine("width:121px;")
                .AppendLine("height:59px;}")
            End If
            .AppendLine("#ConservationLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 46px;")
            ' Moved up from 139px in GetCSS to 90px, so the label starts just below the 59px-high
            ' left image area that ends at 24 + 59 = 83px.
            .AppendLine("   top: 90px;")
            .AppendLine("   width: 147px;")
            .AppendLine("   height: 54px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GetCSSFont(11, True, True))
            .AppendLine("}")
            .AppendLine("#TripReportLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 11px;")
            ' Raised to 150px and set in a 14pt font, smaller than the 18pt in GetCSS, so the
            ' longer title fits the 211x31 box.
            .AppendLine("   top: 150px;")
            .AppendLine("   width: 211px;")
            .AppendLine("   height: 31px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: " & ColorToHexStr(Color.DarkRed) & ";")
            .AppendLine("   " & GetCSSFont(14, True, True))
            .AppendLine("}")
            .AppendLine(GetButtonCSS("ContinueButton", Color.LightBlue, Color.Black, New Point(14, 222), New Size(211, 47), False, 16, True, False))
            .AppendLine("#LastTripTextBox{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 269px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 13px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color:black;")
            .AppendLine("   " & GetCSSFont(8, False, False))
            .AppendLine("}")
            .AppendLine("#StatusLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 269px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   text-align: left;")
            .AppendLine("   color: black;")
            .AppendLine("   " & GetCSSFont(8, False, False))
            .AppendLine("}")
            .AppendLine(GetButtonCSS("TripSummaryButton", Color.LightBlue, Color.Black, New Point(64, 284), New Size(112, 20), False, 10, True, False))
            .AppendLine(GetButtonCSS("SetupButton", Color.LightBlue, Color.Black, New Point(0, 295), New Size(76, 23), False, 12, True, False))
            .AppendLine(GetButtonCSS("ExitButton", Color.LightBlue, Color.Black, New Point(163, 295), New Size(76, 23), False, 12, True, False))
            ' Reload keeps top 150, the same top as TripReportLabel in this variant; Reload sits
            ' outside HaveGPS and is only revealed by the script on a cache error.
            .AppendLine(GetButtonCSS("ReloadButton", Color.LightBlue, Color.Black, New Point(14, 150), New Size(211, 47), False, 16, True, False))
            .AppendLine("#DLStatus {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 50px;")
            .AppendLine("   color: #000000;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GetCSSFont(20, True, True))
            .AppendLine("}")
            .AppendLine("#TrainingModeLabel {")
            .AppendLine("   position:absolute;")
            .AppendLine("   left: 100px;")
            .AppendLine("   top: 295px;")
            .AppendLine("   " & GetCSSFont(14, True, False))
            .AppendLine("   color: " & ColorToHexStr(Color.Red) & ";")
            .AppendLine("}")
        End With

        ' The rest of the rules are identical to GetCSS, so a layout change outside the differing
        ' lines must be made in both methods.
        Return CSS.ToString
    End Function
End Class
