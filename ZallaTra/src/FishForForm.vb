''' <summary>
''' Builds the "Go Fishing For" screen of the mobile app as text: markup, a stylesheet and client
''' JavaScript, each returned through MobileFormInterface. The two constructor values decide whether
''' a mammal button is emitted, and that same choice picks the button layout in GetCSS and GetJS. At
''' run time FishFor_Load lays out the buttons and fills the labels from localStorage.
''' FFF_FishButtonClick sends most fish types to another page, but a mammal tap first reads GPS.
''' FFF_GoodGPSRead then writes trip and fishery records through broker objects, and FFF_GoodInsert
''' or FFF_BadInsert finishes the flow. Shared state lives in localStorage keys such as
''' IntendedFishery, FisheryType, lodge, GuideName and anglers.
''' </summary>
Public Class FishForForm
    Implements MobileFormInterface


    ''' <summary>
    ''' When True, the output goes to printer-friendly files: the mammal button is always emitted,
    ''' and the six-button layout is used whatever the checkbox says.
    ''' </summary>
    Dim m_OutputFiles As Boolean = False
    ''' <summary>
    ''' May be Nothing. Every read is guarded with IsNot Nothing, and a missing control counts as
    ''' "mammals off" unless m_OutputFiles is True.
    ''' </summary>
    Dim m_SyncMobileControl As SyncMobileControl = Nothing

    ''' <summary>
    ''' Only stores the two values. The checkbox is read later, inside each Get method, so it is
    ''' evaluated at the moment markup, CSS or script is generated.
    ''' </summary>
    Public Sub New(OutputFiles As Boolean, SyncMobileControl As SyncMobileControl)
        m_OutputFiles = OutputFiles
        m_SyncMobileControl = SyncMobileControl
    End Sub

    ''' <summary>
    ''' Returns a complete standalone document. Its element IDs are unprefixed and its buttons call
    ''' FishButtonClick, whereas GetCSS styles and GetJS wires the FFF_-prefixed IDs and
    ''' FFF_FishButtonClick.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New Text.StringBuilder("")

        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("<TITLE>Fish For Form</TITLE>")
            .AppendLine("</HEAD>")
            .AppendLine("<BODY>")
            .AppendLine("<DIV ID=""content"">")
            ' The stylesheet file name comes from GetName, giving "FishFor.css". The link sits
            ' inside the content DIV rather than in HEAD.
            .AppendLine("<link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("   <DIV ID=""FishForForm"">")
            .AppendLine("       <DIV ID=""LodgeLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""GuideAndAnglersLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""GoFishingForLabel"">Go Fishing For</DIV>")
            .AppendLine("       " & GUIBuilder.GetButtonHTML("SalmonButton", "Salmon", "onClick=""FishButtonClick('Salmon')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("GroundfishButton", "Groundfish", "onClick=""FishButtonClick('Groundfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("ShellfishButton", "Shellfish", "onClick=""FishButtonClick('Shellfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("RockfishButton", "Rockfish", "onClick=""FishButtonClick('Rockfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("OtherfishButton", "Other", "onClick=""FishButtonClick('Other')""", True, False, False, ""))
            ' There are three outcomes. Checkbox ticked and not writing files gives an enabled
            ' mammal button. Writing files gives the button built with False as the fourth
            ' argument. Anything else gives no mammal element at all. Together the first two cases
            ' equal "checked OrElse m_OutputFiles", the test GetCSS and GetJS use to choose the
            ' six-button layout, so the mammal element exists whenever that layout positions it.
            If m_SyncMobileControl IsNot Nothing AndAlso m_SyncMobileControl.RecordMammalsCheckbox.Checked AndAlso Not m_OutputFiles Then
                .AppendLine("       " & GUIBuilder.GetButtonHTML("MammalButton", "Mammal", "onClick=""FishButtonClick('Mammal')""", True, False, False, ""))
            ElseIf m_OutputFiles = True Then 'For printer friendly maps, output the mammal button but set it disabled
                .AppendLine("       " & GUIBuilder.GetButtonHTML("MammalButton", "Mammal", "onClick=""FishButtonClick('Mammal')""", False, False, False, ""))
            End If
            .AppendLine("       <DIV ID=""StatusLabel"">&nbsp;</DIV>")
            ' Here Back re-runs FishFor_Load in place instead of navigating, unlike the
            ' history-based Back in GetJQueryMobilePage.
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_BackButton", "Back", "onClick=""FishFor_Load()""", True, False, False, ""))
            .AppendLine("   </DIV>")
            .AppendLine("</DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With

        Return HTML.ToString()
    End Function

    ''' <summary>
    ''' Returns only the inner content, with no HTML, HEAD or BODY wrapper, for insertion into a
    ''' jQuery Mobile page. The FFF_ IDs and FFF_FishButtonClick handler here are the names GetCSS
    ''' and GetJS refer to.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim html As New Text.StringBuilder

        With html
            .AppendLine("       <DIV ID=""FFF_LodgeLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""FFF_GuideAndAnglersLabel"">&nbsp;</DIV>")
            .AppendLine("       <DIV ID=""FFF_GoFishingForLabel"">Go Fishing For</DIV>")
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_SalmonButton", "Salmon", "onClick=""FFF_FishButtonClick('Salmon')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_GroundfishButton", "Groundfish", "onClick=""FFF_FishButtonClick('Groundfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_ShellfishButton", "Shellfish", "onClick=""FFF_FishButtonClick('Shellfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_RockfishButton", "Rockfish", "onClick=""FFF_FishButtonClick('Rockfish')""", True, False, False, ""))
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_OtherfishButton", "Other", "onClick=""FFF_FishButtonClick('Other')""", True, False, False, ""))
            ' Uses the same three-way mammal choice as GetHTML, keeping this fragment in step with
            ' the layout GetCSS and GetJS pick.
            If m_SyncMobileControl IsNot Nothing AndAlso m_SyncMobileControl.RecordMammalsCheckbox.Checked AndAlso Not m_OutputFiles Then
                .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_MammalButton", "Mammal", "onClick=""FFF_FishButtonClick('Mammal')""", True, False, False, ""))
            ElseIf m_OutputFiles = True Then 'For printer friendly maps, output the mammal button but set it disabled
                .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_MammalButton", "Mammal", "onClick=""FFF_FishButtonClick('Mammal')""", False, False, False, ""))
            End If
            .AppendLine("       <DIV ID=""FFF_StatusLabel"">&nbsp;</DIV>")
            ' Back goes one step back through HistBack(1). This is the only button here built with
            ' True as the fifth argument.
            .AppendLine("       " & GUIBuilder.GetButtonHTML("FFF_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
        End With
        Return html.ToString
    End Function
    ''' <summary>
    ''' The container is 240px wide and centred: left at 50% plus margin-left of -120px, half of
    ''' 240, puts its middle on the page centre.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New Text.StringBuilder("")

        With CSS
            .AppendLine("#FishForForm {")
            .AppendLine("   background-color: inherit;")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#FFF_LodgeLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 4px;")
            .AppendLine("   width: 232px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("}")
            .AppendLine("#FFF_GuideAndAnglersLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 19px;")
            .AppendLine("   left: 2px;")
            .AppendLine("   width: 232px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   display:inline-block;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("}")
            .AppendLine("#FFF_GoFishingForLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 40px;")
            .AppendLine("   left: 41px;")
            .AppendLine("   width: 170px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   height: 33px;")
            .AppendLine("   color: #FFFFFF;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")
            ' The status label sits at top 260, which falls among the button slots laid out
            ' further down. FFF_GoodGPSRead, FFF_BadGPSRead and FFF_GoodInsert write their
            ' messages into it.
            .AppendLine("#FFF_StatusLabel {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 260px;")
            .AppendLine("   left: 2px;")
            .AppendLine("   width: 238px;")
            .AppendLine("   text-align: center;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("}")

            ' This selects one of two static layouts. With mammals, the six buttons are 30px high
            ' at 35px steps: tops 70, 105, 140, 175 for Mammal, 210, 245. Without mammals, the
            ' five buttons are 38px high at 43px steps: tops 70, 113, 156, 199, 242. FishFor_Load
            ' later overrides most of these tops and heights at run time.
            If (m_SyncMobileControl IsNot Nothing AndAlso m_SyncMobileControl.RecordMammalsCheckbox.Checked) OrElse m_OutputFiles Then
                ' IIf(False, 28, 33) always yields 33, so every button starts at x = 33. With
                ' width 180, each one ends at 213, inside the 240px container.
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_SalmonButton", Color.Salmon, Color.Black, New Point(IIf(False, 28, 33), 70), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_GroundfishButton", Color.Wheat, Color.Black, New Point(IIf(False, 28, 33), 105), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_ShellfishButton", Color.SeaShell, Color.Black, New Point(IIf(False, 28, 33), 140), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_RockfishButton", Color.BlueViolet, Color.Black, New Point(IIf(False, 28, 33), 210), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_OtherfishButton", Color.Aquamarine, Color.Black, New Point(IIf(False, 28, 33), 245), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_MammalButton", Color.Cornsilk, Color.Black, New Point(IIf(False, 28, 33), 175), New Size(180, 30), False, 16, True, False))
            Else
                ' In this five-button layout Other ends at 242 + 38 = 280, just before the Back
                ' button at 291.
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_SalmonButton", Color.Salmon, Color.Black, New Point(IIf(False, 28, 33), 70), New Size(180, 30), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_GroundfishButton", Color.Wheat, Color.Black, New Point(IIf(False, 28, 33), 113), New Size(180, 38), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_ShellfishButton", Color.SeaShell, Color.Black, New Point(IIf(False, 28, 33), 156), New Size(180, 38), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_RockfishButton", Color.BlueViolet, Color.Black, New Point(IIf(False, 28, 33), 199), New Size(180, 38), False, 16, True, False))
                .AppendLine(GUIBuilder.GetButtonCSS("FFF_OtherfishButton", Color.Aquamarine, Color.Black, New Point(IIf(False, 28, 33), 242), New Size(180, 38), False, 16, True, False))
            End If
            ' The Back button's CSS is shared by both layouts. FishFor_Load moves its top to 335
            ' when the mammal button is present.
            .AppendLine(GUIBuilder.GetButtonCSS("FFF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 34), False, 11, True, False))
        End With

        Return CSS.ToString()
    End Function

    ''' <summary>
    ''' The VB If blocks below are resolved when the script is generated. The emitted JavaScript
    ''' therefore carries a fixed mammal setting, and only localStorage values vary when it runs.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New System.Text.StringBuilder("")

        With JS
            ' Callback for LodgeBroker.GetRecord. It shows the lodge name and caches it in
            ' localStorage.lodge, which FFF_GoodGPSRead later passes to InsertTripAndFishery.
            .AppendLine("function FFF_UpdateLodgeName(lodge){")
            .AppendLine("   document.getElementById('FFF_LodgeLabel').innerHTML = lodge.LodgeName;")
            .AppendLine("   localStorage.lodge = lodge.LodgeName;")
            .AppendLine("}")
            .AppendLine("function FishFor_Load() {")
            ' The default 'false' is overwritten by the next line only when it was emitted, so the
            ' runtime test below always takes the branch that matches the generation-time choice.
            .AppendLine("   localStorage.MammalIncluded = 'false';")
            If (m_SyncMobileControl IsNot Nothing AndAlso m_SyncMobileControl.RecordMammalsCheckbox.Checked) OrElse m_OutputFiles Then
                .AppendLine("   localStorage.MammalIncluded = 'true';")
            End If
            ' Both branches give the first five buttons the same run-time layout: 38px high at
            ' 44px steps (Salmon keeps CSS top 70, then 109, 153, 197, 241). They differ only in
            ' adding Mammal at 285 and Back at 335, versus Back at 291. The element IDs carry a
            ' _div suffix, so the button HTML is wrapped in those elements.
            .AppendLine("   if(localStorage.MammalIncluded == 'true') {")
            .AppendLine("       document.getElementById('FFF_SalmonButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_GroundfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_GroundfishButton_div').style.top = '109px';")
            .AppendLine("       document.getElementById('FFF_ShellfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_ShellfishButton_div').style.top = '153px';")
            .AppendLine("       document.getElementById('FFF_RockfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_RockfishButton_div').style.top = '197px';")
            .AppendLine("       document.getElementById('FFF_OtherfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_OtherfishButton_div').style.top = '241px';")
            .AppendLine("       document.getElementById('FFF_MammalButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_MammalButton_div').style.top = '285px';")
            .AppendLine("       document.getElementById('FFF_BackButton_div').style.top = '335px';")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       document.getElementById('FFF_SalmonButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_GroundfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_GroundfishButton_div').style.top = '109px';")
            .AppendLine("       document.getElementById('FFF_ShellfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_ShellfishButton_div').style.top = '153px';")
            .AppendLine("       document.getElementById('FFF_RockfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_RockfishButton_div').style.top = '197px';")
            .AppendLine("       document.getElementById('FFF_OtherfishButton_div').style.height = '38px';")
            .AppendLine("       document.getElementById('FFF_OtherfishButton_div').style.top = '241px';")
            .AppendLine("       document.getElementById('FFF_BackButton_div').style.top = '291px';")
            .AppendLine("   }")
            ' Each block checks that its element exists before touching it, so Load runs even when
            ' a label is absent.
            .AppendLine("   if (document.getElementById('FFF_LodgeLabel')) {")
            .AppendLine("       var lb = new LodgeBroker();")
            .AppendLine("       var lodge = new Object();")
            .AppendLine("       lb.GetRecord(FFF_UpdateLodgeName);")
            .AppendLine("   }")
            .AppendLine("   if (document.getElementById('FFF_GuideAndAnglersLabel')) {")
            .AppendLine("       var guideName = localStorage.GuideName;")
            .AppendLine("       var numAnglers = localStorage.anglers;")
            ' The label text is built from localStorage GuideName and anglers. An unset key shows
            ' as the word "undefined" in the text.
            .AppendLine("       document.getElementById('FFF_GuideAndAnglersLabel').innerHTML = (guideName + ' & ' + numAnglers + ' Anglers').replace(' ', '&nbsp;');")
            ' The label is kept hidden until the pageshow handler has measured it, so its width is
            ' never seen switching.
            .AppendLine("       $('#FFF_GuideAndAnglersLabel').css('visibility', 'hidden');")
            ' On pageshow, a height over 20px means the text has wrapped beyond one line, so the
            ' label is widened to 100% and left-aligned. Otherwise the inline width and alignment
            ' are cleared back to the CSS values. The handler is then made visible either way.
            ' FishFor_CleanUp removes this handler.
            .AppendLine("       $('#" & GetName() & "').on('pageshow', function(){if ($('#FFF_GuideAndAnglersLabel').height() > 20) {$('#FFF_GuideAndAnglersLabel').css('width', '100%');$('#FFF_GuideAndAnglersLabel').css('text-align', 'left');} else {$('#FFF_GuideAndAnglersLabel').css('width', '');$('#FFF_GuideAndAnglersLabel').css('text-align', '');}$('#FFF_GuideAndAnglersLabel').css('visibility', 'visible');});")
            .AppendLine("   }")
            .AppendLine("   if (document.getElementById('FFF_StatusLabel')) {")
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = '';")
            .AppendLine("   }")
            ' A trailing asterisk marks the button matching the current IntendedFishery. Only
            ' Salmon, Groundfish, Shellfish and Mammal get one; Rockfish and Other are never
            ' starred.
            .AppendLine("   if(localStorage.IntendedFishery == 'Salmon' && document.getElementById('FFF_SalmonButton')){")
            .AppendLine("       SetButtonText(document.getElementById('FFF_SalmonButton'), 'Salmon*');")
            .AppendLine("   }")
            .AppendLine("   if(localStorage.IntendedFishery == 'Groundfish' && document.getElementById('FFF_GroundfishButton')){")
            .AppendLine("       SetButtonText(document.getElementById('FFF_GroundfishButton'), 'Groundfish*');")
            .AppendLine("   }")
            .AppendLine("   if(localStorage.IntendedFishery == 'Shellfish' && document.getElementById('FFF_ShellfishButton')){")
            .AppendLine("       SetButtonText(document.getElementById('FFF_ShellfishButton'), 'Shellfish*');")
            .AppendLine("   }")
            .AppendLine("   if(localStorage.IntendedFishery == 'Mammal' && document.getElementById('FFF_MammalButton')){")
            .AppendLine("       SetButtonText(document.getElementById('FFF_MammalButton'), 'Mammal*');")
            .AppendLine("   }")
            ' UseMammal is a separate localStorage key from MammalIncluded and is only read here.
            .AppendLine("   if(localStorage.UseMammal == 'true') {")
            .AppendLine("       ShowButton(document.getElementById('FFF_MammalButton'));")
            .AppendLine("   }")
            .AppendLine("}")

            ' Restores the four labels that Load can star. Mammal is guarded because that button
            ' may not exist on this page.
            .AppendLine("function FishFor_CleanUp() {")
            .AppendLine("   SetButtonText(document.getElementById('FFF_SalmonButton'), 'Salmon');")
            .AppendLine("   SetButtonText(document.getElementById('FFF_GroundfishButton'), 'Groundfish');")
            .AppendLine("   SetButtonText(document.getElementById('FFF_ShellfishButton'), 'Shellfish');")
            .AppendLine("   if(document.getElementById('FFF_MammalButton'))")
            .AppendLine("       SetButtonText(document.getElementById('FFF_MammalButton'), 'Mammal');")
            .AppendLine("   document.getElementById('FFF_GuideAndAnglersLabel').innerHTML = '&nbsp;';")
            ' jQuery's on() adds a handler every time FishFor_Load runs. Without this off(),
            ' repeated loads would stack several pageshow handlers.
            .AppendLine("   $('#" & GetName() & "').off('pageshow');")
            .AppendLine("}")


            ' The chosen type is saved to localStorage first, because FFF_GoodGPSRead and
            ' FFF_GoodInsert read it from there rather than from a parameter.
            .AppendLine("function FFF_FishButtonClick(FisheryType) {")
            .AppendLine("   localStorage.FisheryType = FisheryType;")
            .AppendLine("   if (localStorage.FisheryType == 'Mammal'){")
            ' ActionsDisabled blocks repeat taps while a GPS read or database write is pending. It
            ' is reset to 0 on the same-fishery path, in FFF_GoodInsert, in FFF_BadInsert and in
            ' FFF_BadGPSRead.
            .AppendLine("       if(ActionsDisabled) {")
            .AppendLine("           return false;")
            .AppendLine("       }")
            .AppendLine("       ActionsDisabled++;")
            ' ForceGPS 'No' skips the device read and calls FFF_GoodGPSRead(null). The records are
            ' then written with null latitude and longitude.
            .AppendLine("       if(localStorage.ForceGPS == 'No') {")
            .AppendLine("           FFF_GoodGPSRead(null);")
            .AppendLine("       } else {")
            .AppendLine("           DisplayProgress('Reading GPS');")
            .AppendLine("           var gpsBroker = new GPSBroker();")
            .AppendLine("           gpsBroker.ReadGPS(FFF_GoodGPSRead, FFF_BadGPSRead, null);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            ' Non-mammal types write no record here. They move to TargetSpecies.html with
            ' FisheryType already stored.
            .AppendLine("       loadPage('TargetSpecies.html');")
            .AppendLine("   }")
            .AppendLine("}")

            ' Clears the progress display and reports error.message in the status label. Resetting
            ' ActionsDisabled lets the user tap again.
            .AppendLine("function FFF_BadGPSRead(error) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   document.getElementById('FFF_StatusLabel').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("   ActionsDisabled = 0;")
            .AppendLine("}")

            ' Takes one of three paths by comparing IntendedFishery with the tapped FisheryType:
            ' same type, a different current type, or no current type. Example: with
            ' IntendedFishery 'Salmon' and a Mammal tap, the second path ends the Salmon fishery
            ' and inserts a Mammal one in a single broker call.
            .AppendLine("function FFF_GoodGPSRead(position) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   var FisheryType = localStorage.FisheryType;")
            .AppendLine("   var latitude = null;")
            .AppendLine("   var longitude = null;")
            .AppendLine("   if(position != null) {")
            .AppendLine("       latitude = position.coords.latitude;")
            .AppendLine("       longitude = position.coords.longitude;")
            .AppendLine("   }")
            .AppendLine("   var date = new Date();")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' Same fishery: nothing is written. Mammal goes to FishNow.html and other types to
            ' TargetSpecies.html.
            .AppendLine("   if (localStorage.IntendedFishery == FisheryType){")
            .AppendLine("       if(FisheryType != 'Mammal') {")
            .AppendLine("           document.getElementById('FFF_StatusLabel').innerHTML = 'Go Fish ' + FisheryType + '!<BR />' + 'Same trip, same fishing';")
            .AppendLine("       } else {")
            .AppendLine("           document.getElementById('FFF_StatusLabel').innerHTML = 'Go Mammal Sighting!';")
            .AppendLine("       }")
            .AppendLine("       ActionsDisabled = 0;")
            .AppendLine("       if (localStorage.IntendedFishery == 'Mammal') {")
            .AppendLine("           loadPage('FishNow.html');")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           loadPage('TargetSpecies.html');")
            .AppendLine("       }")
            ' An IntendedFishery key that has not been set fails this test and falls through to
            ' the new-trip path.
            .AppendLine("   } else if(localStorage.IntendedFishery) {")
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = 'Updating trip fishery record.<BR />Ending ' + localStorage.IntendedFishery + ' fishing.';")
            .AppendLine("       var tripFisheryBroker = new TripFisheryBroker();")
            ' This second message replaces the previous one at once, so only "Inserting new trip
            ' fishery record" stays visible while the broker works.
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = 'Inserting new trip fishery record';")
            ' The arguments come in two groups. First the old fishery: TripID, the old type, its
            ' start from localStorage.StartTime, and the end time and coordinates. Then the new
            ' fishery: TripID, the new type, and its start time and coordinates. The same date
            ' object both ends the old fishery and starts the new one.
            .AppendLine("       tripFisheryBroker.EndFisheryInsertNewFishery(localStorage.TripID, localStorage.IntendedFishery, new Date(localStorage.StartTime), date, latitude, longitude, localStorage.TripID, FisheryType, date, latitude, longitude, FFF_GoodInsert, FFF_BadInsert);")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = 'Inserting new trip and fishery';")
            .AppendLine("       var tripBroker = new TripBroker();")
            .AppendLine("       var DeviceName = localStorage.DeviceName;")
            ' A missing DeviceName becomes the literal 'NoDeviceID', so the trip insert always
            ' receives a device value.
            .AppendLine("       if(DeviceName == undefined || DeviceName == null){")
            .AppendLine("           DeviceName = 'NoDeviceID';")
            .AppendLine("       }")
            ' localStorage.lodge is the value cached by FFF_UpdateLodgeName. GuideName, anglers
            ' and LocationName are read straight from localStorage at this moment.
            .AppendLine("       tripBroker.InsertTripAndFishery(localStorage.lodge, DeviceName, date, localStorage.GuideName, localStorage.anglers, false, null, FisheryType, date, null, latitude, longitude, null, null,'',localStorage.LocationName, FFF_GoodInsert, FFF_BadInsert);")
            .AppendLine("   }")
            .AppendLine("}")

            ' Promotes FisheryType into IntendedFishery and drops FisheryType. The next tap on the
            ' same type then takes the no-write path in FFF_GoodGPSRead.
            .AppendLine("function FFF_GoodInsert(){")
            .AppendLine("   localStorage.IntendedFishery = localStorage.FisheryType;")
            .AppendLine("   localStorage.removeItem('FisheryType');")
            .AppendLine("   if(localStorage.IntendedFishery != 'Mammal') {")
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = 'Go Fish ' + localStorage.IntendedFishery;")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('FFF_StatusLabel').innerHTML = 'Go Mammal Sighting!';")
            .AppendLine("   }")
            .AppendLine("   ActionsDisabled = 0;")
            ' The status text is set just before leaving for FishNow.html.
            .AppendLine("   loadPage('FishNow.html');")
            .AppendLine("}")

            ' Removing IntendedFishery means the next attempt falls into the
            ' insert-trip-and-fishery path of FFF_GoodGPSRead, not the end-and-insert path.
            .AppendLine("function FFF_BadInsert(transaction, error){")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("   ActionsDisabled = 0;")
            .AppendLine("   localStorage.removeItem('IntendedFishery');")
            .AppendLine("}")
        End With

        Return JS.ToString()
    End Function

    ''' <summary>
    ''' This name forms the stylesheet href "FishFor.css" in GetHTML and the jQuery page selector
    ''' "#FishFor" in GetJS.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "FishFor"
    End Function

    ''' <summary>
    ''' The three mammal members return empty strings. The mammal button's markup, layout and script
    ''' are produced by the main Get methods instead.
    ''' </summary>
    Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return ""
    End Function

    Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return ""
    End Function

End Class
