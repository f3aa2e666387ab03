' Builds, as strings, the pieces of an offline single-page mobile web app: the HTML index page,
' its cache manifest, a utility script, a global start-up script and a stylesheet, and also reads
' a few static script and style files from disk. The form and broker objects passed in supply each
' page's markup, scripts and styles, which GetIndexPage stitches into one document of jQuery
' Mobile pages. The generated pieces depend on each other by name: each form's own script must
' define Name_Load and Name_CleanUp functions, and the global script calls VersionBroker,
' SyncManager and Splash_Load1 from those scripts. Globals.SelectedDevice and Globals.IsMammalMode
' pick the mammal or standard variant of titles, pages, images and database names. The version
' number read from VersionBroker is baked into both the manifest and the global script, so a new
' number changes both.
Imports System.IO
Imports System.Text

''' <summary>
''' Every member only returns text; GetManifest, GetGlobalJS and GetGlobalCSS are instance methods,
''' while the rest are Shared and can be called without creating the class.
''' </summary>
Public Class SynchForm

    ''' <summary>
    ''' Builds the whole index document in one pass: head with shared scripts, per-broker and
    ''' per-form inline scripts and styles, the viewport set-up script, then a body holding one
    ''' jQuery Mobile page div per form. The page ids come from GetName(), and the same names are
    ''' used to build the Name_Load and Name_CleanUp calls, so every form's script must define both
    ''' functions or showing or leaving its page throws in the browser.
    ''' </summary>
    Public Shared Function GetIndexPage(FormList As List(Of MobileFormInterface), BrokerList As List(Of MobileBrokerInterface)) As String
        Dim sb As New StringBuilder("")
        Dim brokerIndex, jsIndex, eventIndex, splashIndex, pageIndex As Integer
        With sb
            .AppendLine("<!DOCTYPE html>")
            ' The manifest attribute ties this page to the cache manifest produced by GetManifest,
            ' which lets the browser run the app offline from its application cache.
            .AppendLine("<HTML manifest=""cache.manifest"">")
            .AppendLine("<HEAD>")
            ' Mammal mode is recognised from two sources throughout this file: the selected device
            ' string "Mammal" here, and Globals.IsMammalMode() in the checks below; the title only
            ' tests the device string.
            If Globals.SelectedDevice <> "Mammal" Then
                .AppendLine("   <TITLE>BRAVETRA Rec ELog 1.0</TITLE>")
            Else
                .AppendLine("   <TITLE>BRAVETRA Rec ELog Mammal 1.0</TITLE>")
            End If
            .AppendLine("   <link rel=""stylesheet"" href=""globalcss.css"" type=""text/css"" media=""screen"" />")
            .AppendLine("   <script type=""text/javascript"" src=""utility.js""></script>")
            .AppendLine("   <script type=""text/javascript"" src=""sync.js""></script>")
            ' Broker scripts are written before the form scripts and before the jQuery tags, so
            ' any top-level code in them runs before jQuery is loaded; brokers whose GetJS() is
            ' empty add nothing.
            For brokerIndex = 0 To BrokerList.Count - 1
                If BrokerList(brokerIndex).GetJS() <> "" Then
                    .AppendLine("   <script type=""text/javascript"">" & BrokerList(brokerIndex).GetJS() & "</script>")
                End If
            Next
            ' Standard scripts and styles are used only when neither mammal check is true. A form
            ' whose standard GetJS() is empty falls to the second branch, so its mammal script and
            ' style are written if it has any, in either mode; a form with neither writes nothing.
            For jsIndex = 0 To FormList.Count - 1
                If FormList(jsIndex).GetJS() <> "" AndAlso Not Globals.IsMammalMode() AndAlso Globals.SelectedDevice <> "Mammal" Then
                    .AppendLine("   <script type=""text/javascript"">" & FormList(jsIndex).GetJS() & "</script>")
                    .AppendLine("   <style>" & FormList(jsIndex).GetCSS() & "</style>")
                ElseIf FormList(jsIndex).GetMammalJS() <> "" Then
                    .AppendLine("   <script type=""text/javascript"">" & FormList(jsIndex).GetMammalJS() & "</script>")
                    .AppendLine("   <style>" & FormList(jsIndex).GetMammalCSS() & "</style>")
                End If
            Next
            ' jQuery and jQuery Mobile load after the inline form scripts but before globaljs.js
            ' and the viewport script, both of which call $ at load time and need it defined.
            .AppendLine("   <script type=""text/javascript"" src=""jquery1.8.2.min.js""></script>")
            .AppendLine("   <link rel=""stylesheet"" type=""text/css"" href=""jquery.mobile1.2.0.min.css"" />")
            .AppendLine("   <script type=""text/javascript"" src=""jquery.mobile1.2.0.min.js""></script>")
            .AppendLine("   <script type=""text/javascript"" src=""globaljs.js""></script>")
            ' The layout is designed for a 240 by 320 screen; the viewport starts at width 240 and
            ' the script below raises the initial scale to fit the real window.
            .AppendLine("<meta id=""viewport"" name=""viewport"" content=""width=240"" />")
            .AppendLine("<script>")
            .AppendLine("   (function(doc) {")
            .AppendLine("       var viewport = document.getElementById('viewport');")
            ' The first two user-agent patterns get a fixed 1.25 scale, and the third pattern gets
            ' scale 3.0 with a width that depends on whether the window already reports 240
            ' pixels; every other agent gets the ratio-based scale below.
            .AppendLine("       if ( navigator.userAgent.match(/iPhone/i) || navigator.userAgent.match(/iPod/i)) {")
            .AppendLine("           doc.getElementById('viewport').setAttribute('content', 'width=240, initial-scale=1.25');")
            .AppendLine("       } else if(navigator.userAgent.match(/iPad/i)) {")
            .AppendLine("           if($(window).width() == '240') {")
            .AppendLine("               doc.getElementById('viewport').setAttribute('content', 'width=240, initial-scale=3.0, maximum-scale=10');")
            .AppendLine("           } else {")
            .AppendLine("               doc.getElementById('viewport').setAttribute('content', 'width=120, initial-scale=3.0, maximum-scale=10');")
            .AppendLine("           }")
            .AppendLine("       } else {")
            ' DefaultRatio is 240/320 = 0.75. A window wider than that ratio is limited by its
            ' height, so the scale is height/320, for example a 640-pixel-high window gives 2.0;
            ' otherwise it is limited by width, so a 480-pixel-wide window gives 480/240 = 2.0.
            ' Math.round(x*10)/10 keeps one decimal.
            .AppendLine("           var DefaultRatio = " & CStr(240) & " / " & CStr(320) & ";")
            .AppendLine("           var WindowHeight = $(window).height();")
            .AppendLine("           var WindowWidth = $(window).width();")
            .AppendLine("           var WindowRatio = WindowWidth / WindowHeight;")
            .AppendLine("           if(WindowRatio > DefaultRatio) {")
            .AppendLine("               var initScale;")
            ' The first computed scale is saved in localStorage.initScale and reused on later
            ' loads, so the zoom stays the same even if the window size changes; clearing that key
            ' recomputes it. GetGlobalJS keeps this key when it clears local storage.
            .AppendLine("               if(localStorage.initScale == undefined || localStorage.initScale == null)")
            .AppendLine("                   initScale = Math.round(($(window).height() / " & CStr(320) & ") * 10) / 10;")
            .AppendLine("               else")
            .AppendLine("                   initScale = parseFloat(localStorage.initScale);")
            .AppendLine("               localStorage.initScale = initScale;")
            .AppendLine("               doc.getElementById('viewport').setAttribute('content', 'width=" & CStr(240) & ", initial-scale=' + initScale + ', maximum-scale=10');")
            .AppendLine("           } else {")
            .AppendLine("               var initScale = 0;")
            .AppendLine("               if (localStorage.initScale == undefined || localStorage.initScale == null)")
            .AppendLine("                   initScale = Math.round((WindowWidth / " & CStr(240) & ") * 10) / 10;")
            .AppendLine("               else")
            .AppendLine("                   initScale = parseFloat(localStorage.initScale);")
            .AppendLine("               localStorage.initScale = initScale;")
            .AppendLine("               doc.getElementById('viewport').setAttribute('content', 'width=" & CStr(240) & ", initial-scale=' + initScale + ', maximum-scale=10');")
            .AppendLine("           }")
            ' Scrolling to (0,1) just after load, in a timer so it runs after layout, is done only
            ' on the ratio-based path.
            .AppendLine("           window.addEventListener('load', function(e) {setTimeout(function() {window.scrollTo(0,1); }, 1);}, false);")
            .AppendLine("       }")
            .AppendLine("   }(document));")
            .AppendLine("</script>")
            .AppendLine("<meta name=""apple-mobile-web-app-capable"" content=""yes"" />")
            .AppendLine("<link rel=""apple-touch-icon-precomposed"" href=""myCustomIcon.png"" />")
            .AppendLine("</HEAD>")
            .AppendLine("<BODY>")
            .AppendLine("<script type=""text/javascript"">")
            ' Runs before every jQuery Mobile page is shown: in training mode
            ' (localStorage.TrainingMode is the string 'true') every page except Splash and Report
            ' gets a red background, Report is forced white, and any other case clears the inline
            ' background.
            .AppendLine("   $(document).delegate("".ui-page"", ""pagebeforeshow"", function() {if (localStorage.TrainingMode == 'true' && $.mobile.activePage.attr('id') != 'Splash' && $.mobile.activePage.attr('id') != 'Report') {   $(this).css('background', 'red');} else if($.mobile.activePage.attr('id') == 'Report') {   $(this).css('background', 'white');} else {   $(this).css('background', '');}});")
            ' Binds each form's page, by its id, to the Name_Load and Name_CleanUp functions its
            ' script must define; live() binds for matching elements added later too, so the
            ' binding does not depend on the page divs already existing.
            For eventIndex = 0 To FormList.Count - 1
                .AppendLine("   $(""#" & FormList(eventIndex).GetName() & """).live('pagebeforeshow', function() {" & FormList(eventIndex).GetName() & "_Load();});")
                .AppendLine("   $(""#" & FormList(eventIndex).GetName() & """).live('pagebeforehide', function() {" & FormList(eventIndex).GetName() & "_CleanUp();});")
            Next
            .AppendLine("</script>")
            ' The Splash page is written first, with theme "d", because jQuery Mobile shows the
            ' first page div in the document at start-up; the loop writes one div for each form
            ' named "Splash".
            For splashIndex = 0 To FormList.Count - 1
                If FormList(splashIndex).GetName() = "Splash" Then
                    .AppendLine("       <div data-role=""page"" data-theme=""d"" id=""" & FormList(splashIndex).GetName() & """>")
                    If Not Globals.IsMammalMode() AndAlso Globals.SelectedDevice <> "Mammal" Then
                        .AppendLine("           " & FormList(splashIndex).GetJQueryMobilePage())
                    Else
                        .AppendLine("           " & FormList(splashIndex).GetMammalHTML())
                    End If
                    .AppendLine("       </div>")
                End If
            Next
            ' All other forms follow in list order with theme "a"; the same two mode checks as the
            ' head choose between the standard jQuery Mobile markup and the mammal markup.
            For pageIndex = 0 To FormList.Count - 1
                If FormList(pageIndex).GetName() <> "Splash" Then
                    .AppendLine("       <div data-role=""page"" data-theme=""a"" id=""" & FormList(pageIndex).GetName() & """>")
                    If Not Globals.IsMammalMode() AndAlso Globals.SelectedDevice <> "Mammal" Then
                        .AppendLine("           " & FormList(pageIndex).GetJQueryMobilePage())
                    Else
                        .AppendLine("           " & FormList(pageIndex).GetMammalHTML())
                    End If
                    .AppendLine("       </div>")
                End If
            Next
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Produces an application-cache manifest listing every file the offline app needs. SetupForm
    ''' prefixes each entry with "App/", so the same list can be served from a folder one level
    ''' below where the manifest sits; otherwise paths are relative to the manifest.
    ''' </summary>
    Public Function GetManifest(FormList As List(Of MobileFormInterface), BrokerList As List(Of MobileBrokerInterface), SetupForm As Boolean) As String
        Dim prefix As String
        Dim sb As New StringBuilder("")
        Dim currentVersion As Version
        Dim versionBroker As New VersionBroker()
        currentVersion = versionBroker.GetRecord()
        ' IIf returns Object, hence the CStr; both branches are evaluated, which is harmless here
        ' because they are literals.
        prefix = CStr(IIf(SetupForm, "App/", ""))
        With sb
            .AppendLine("CACHE MANIFEST")
            .AppendLine(prefix & "index.html")
            .AppendLine(prefix & "globalcss.css")
            .AppendLine(prefix & "jquery.js")
            .AppendLine(prefix & "utility.js")
            .AppendLine(prefix & "sync.js")
            .AppendLine(prefix & "BRAVETRALogo.png")
            .AppendLine(prefix & "foundation.png")
            .AppendLine(prefix & "institude.png")
            .AppendLine(prefix & "myCustomIcon.png")
            .AppendLine(prefix & "favicon.ico")
            ' The two extra images are listed only when either mammal check is true, matching the
            ' mammal markup chosen in GetIndexPage.
            If Globals.IsMammalMode() Or Globals.SelectedDevice = "Mammal" Then
                .AppendLine(prefix & "ZalbeDor.jpg")
                .AppendLine(prefix & "wildwhales.jpg")
            End If
            .AppendLine(prefix & "globaljs.js")
            .AppendLine(prefix & "jquery.mobile1.2.0.min.css")
            .AppendLine(prefix & "jquery1.8.2.min.js")
            .AppendLine(prefix & "jquery.mobile1.2.0.min.js")
            .AppendLine(prefix & "images/ajax-loader.gif")
            .AppendLine(prefix & "images/icons-18-white.png")
            ' The NETWORK section with "*" lets the page reach any resource not listed above while
            ' online instead of blocking it.
            .AppendLine("NETWORK:")
            .AppendLine("*")
            .AppendLine("")
            ' The browser re-downloads the cached files only when the manifest text changes. The
            ' version line changes when the VersionBroker record changes, and the time stamp from
            ' DateTime.Now changes on nearly every generation, so each newly generated manifest
            ' normally forces a refresh of all cached files.
            .AppendLine("#Version" & CStr(currentVersion.VersionNumber))
            .AppendLine("#DateTimeStamp" & DateTime.Now.ToLongTimeString())
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns the text of a library of small browser helpers for dates, control visibility, list
    ''' editing, colours and unit conversion; several of them add methods to String.prototype and
    ''' Date.prototype, which affects every string and date on the page.
    ''' </summary>
    Public Shared Function GetUtilityJS() As String
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("function FormatDate(d) {")
            .AppendLine("   if(d == undefined || d == null){")
            .AppendLine("       return null;")
            .AppendLine("   } else {")
            ' FormatDate does no zero padding: 9:05 in month 3 on day 7 comes out as year-3-7 9:5.
            ' ToDBDateTime below is the padded form.
            .AppendLine("       return d.getFullYear() + '-' + (d.getMonth() + 1) + '-' + d.getDate() + ' ' + d.getHours() + ':' + d.getMinutes();")
            .AppendLine("   }")
            .AppendLine("}")
            ' PadLeft prepends padchar until the text reaches len characters and never shortens
            ' it: PadLeft(7, 2, '0') gives '07', PadLeft(123, 2, '0') stays '123'.
            .AppendLine("function PadLeft(num, len, padchar) {")
            .AppendLine("   var str = '' + num;")
            .AppendLine("   while (str.length < len) {")
            .AppendLine("       str = padchar + str;")
            .AppendLine("   }")
            .AppendLine("   return str;")
            .AppendLine("}")
            .AppendLine("function ToDBDateTime(date) {")
            .AppendLine("   if(date == null || date == undefined){")
            .AppendLine("       return null;")
            .AppendLine("   } else {")
            ' Produces the fixed-width layout YYYY-MM-DD HH:MM:SS with two-digit month, day, hour,
            ' minute and second; getMonth() is zero-based, hence the +1. DBDateTimeToDate reads
            ' exactly this layout back.
            .AppendLine("       return date.getFullYear() + '-' + PadLeft((date.getMonth() + 1), 2, '0') + '-' + PadLeft(date.getDate(), 2, '0') + ' ' + PadLeft(date.getHours(), 2, '0') + ':' + PadLeft(date.getMinutes(), 2, '0') + ':' + PadLeft(date.getSeconds(), 2, '0')")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function DBDateTimeToDate(DateStr) {")
            .AppendLine("   if (DateStr == null || DateStr == undefined || DateStr == '') {")
            .AppendLine("       return null;")
            .AppendLine("   } else {")
            ' Reads the fields by position (0-3 year, 5-6 month, 8-9 day, 11-12 hour, 14-15
            ' minute, 17-18 second), so the input must follow that fixed-width layout. The month
            ' is reduced by 1 for the Date constructor; the string pieces become numbers through
            ' the subtraction and the constructor. Null, undefined or an empty string return null.
            .AppendLine("       return new Date(DateStr.substr(0, 4), DateStr.substr(5, 2) - 1, DateStr.substr(8, 2), DateStr.substr(11, 2), DateStr.substr(14, 2), DateStr.substr(17, 2), 0);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Compares calendar days only, in local time, ignoring the time of day: it returns -1
            ' if d1 is on an earlier day, 1 if later, and 0 for any two times on the same day.
            ' Both arguments must be Date objects.
            .AppendLine("function CompareDates(d1, d2) {")
            .AppendLine("   if(d1.getFullYear() < d2.getFullYear()) {")
            .AppendLine("       return -1;")
            .AppendLine("   } else if(d1.getFullYear() > d2.getFullYear()) {")
            .AppendLine("       return 1;")
            .AppendLine("   }")
            .AppendLine("   if(d1.getMonth() < d2.getMonth()) {")
            .AppendLine("       return -1;")
            .AppendLine("   } else if(d1.getMonth() > d2.getMonth()) {")
            .AppendLine("       return 1;")
            .AppendLine("   }")
            .AppendLine("   if(d1.getDate() < d2.getDate()) {")
            .AppendLine("       return -1;")
            .AppendLine("   } else if(d1.getDate() > d2.getDate()) {")
            .AppendLine("       return 1;")
            .AppendLine("   } else {")
            .AppendLine("       return 0;")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function GetButtonText(button) {")
            ' Button text is read and written through the jQuery Mobile generated span with class
            ' ui-btn-text inside the wrapper div whose id is the button id plus '_div', as created
            ' by GetNewButton; setting the button's own text would not change what is displayed.
            .AppendLine("   return $('#' + button.id + '_div .ui-btn-text').text();")
            .AppendLine("}")
            .AppendLine("function SetButtonText(button, newtext) {")
            .AppendLine("   $('#' + button.id + '_div .ui-btn-text').text(newtext);")
            .AppendLine("}")
            .AppendLine("function SetCBPosition(combobox, top, left) {")
            ' The combobox's own element is swapped for its wrapper div (id plus '_DIV', created
            ' by GetNewCombobox), and it is that div that is moved. A null top or left leaves that
            ' coordinate as it was.
            .AppendLine("   combobox = document.getElementById(combobox.id + '_DIV');")
            .AppendLine("   if(top != null) {")
            .AppendLine("       combobox.style.top = top;")
            .AppendLine("   }")
            .AppendLine("   if(left != null) {")
            .AppendLine("       combobox.style.left = left;")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function HideButton(button) {")
            ' Visibility is set two levels up for buttons and one level up for comboboxes and
            ' textboxes, to hide the wrappers jQuery Mobile puts around the controls; the depth
            ' must match the markup the library generates. Hidden elements still take up their
            ' space.
            .AppendLine("   button.parentNode.parentNode.style.visibility = 'hidden';")
            .AppendLine("}")
            .AppendLine("function ShowButton(button) {")
            .AppendLine("   button.parentNode.parentNode.style.visibility = 'visible';")
            .AppendLine("}")
            .AppendLine("function HideCombobox(combobox) {")
            .AppendLine("   combobox.parentNode.style.visibility = 'hidden';")
            .AppendLine("}")
            .AppendLine("function ShowCombobox(combobox) {")
            .AppendLine("   combobox.parentNode.style.visibility = 'visible';")
            .AppendLine("}")
            .AppendLine("function HideTextbox(textbox) {")
            .AppendLine("   textbox.parentNode.style.visibility = 'hidden';")
            .AppendLine("}")
            .AppendLine("function ShowTextbox(textbox) {")
            .AppendLine("   textbox.parentNode.style.visibility = 'visible';")
            .AppendLine("}")
            .AppendLine("function SetButtonBackColor(button, color) {")
            .AppendLine("   button.style.background = color;")
            .AppendLine("}")
            ' Counts occurrences by removing the first match one at a time: SubStrCount('a,b,c',
            ' ',') removes two commas and returns 2. Matches that only appear after a removal are
            ' counted too, and an empty substr never ends the loop.
            .AppendLine("function SubStrCount(str, substr) {")
            .AppendLine("   var count = 0;")
            .AppendLine("   while(str.indexOf(substr) != -1) {")
            .AppendLine("       str = str.replace(substr, '');")
            .AppendLine("       count++;")
            .AppendLine("   }")
            .AppendLine("   return count;")
            .AppendLine("}")
            .AppendLine("function WeighSpeciesFont(Button) {")
            .AppendLine("   Button.style.textDecoration = 'underline';")
            .AppendLine("}")
            ' Works on lists written as 'a, b, c' with a comma and one space. For '1, 2, 3':
            ' removing 2 matches ', 2,' and gives '1, 3'; removing 1 matches the leading '1, ' and
            ' gives '2, 3'; removing 3 matches the trailing ', 3' and gives '1, 2'; removing the
            ' sole item of '2' gives ''. A number not found returns the list unchanged. Only the
            ' first match is removed.
            .AppendLine("function RemoveFromCommaList(CommaList, num) {")
            .AppendLine("   if(CommaList.indexOf(', ' + num + ',') != -1) {")
            .AppendLine("       return CommaList.replace(', ' + num + ',', ', ');")
            .AppendLine("   } else if(CommaList == '' + num) {")
            .AppendLine("       return '';")
            .AppendLine("   } else if(CommaList.indexOf(num + ', ') == 0) {")
            .AppendLine("       return CommaList.replace(num + ', ', '');")
            .AppendLine("   } else if(CommaList.indexOf(', ' + num) == CommaList.length - (', ' + num).length) {")
            .AppendLine("       return CommaList.replace(new RegExp(', ' + num + '$'), '');")
            .AppendLine("   } else {")
            .AppendLine("       return CommaList;")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function ProgressBarSetValue(ProgressBar, value) {")
            ' Values above 100 are capped so the inner bar never exceeds the full width; the bar
            ' element's first child node must be the fill element.
            .AppendLine("   if(value > 100) {")
            .AppendLine("       value = 100;")
            .AppendLine("   }")
            .AppendLine("   ProgressBar.childNodes[0].style.width = value + '%';")
            .AppendLine("}")
            .AppendLine("function HideProgressBar(ProgressBar) {")
            .AppendLine("   ProgressBar.style.visibility = 'hidden';")
            .AppendLine("}")
            .AppendLine("function ShowProgressBar(ProgressBar) {")
            .AppendLine("   ProgressBar.style.visibility = 'visible';")
            .AppendLine("}")
            ' Tries the element's currentStyle, then the computed style, then the inline style.
            ' The computed-style branch takes the hyphenated CSS name, for example
            ' 'background-color'.
            .AppendLine("function GetStyle(Elem, CSSProp) {")
            .AppendLine("   if(Elem.currentStyle) {")
            .AppendLine("       return Elem.currentStyle[CSSProp];")
            .AppendLine("   } else if(document.defaultView && document.defaultView.getComputedStyle) {")
            .AppendLine("       return document.defaultView.getComputedStyle(Elem, null).getPropertyValue(CSSProp);")
            .AppendLine("   } else {")
            .AppendLine("       return Elem.style[CSSProp];")
            .AppendLine("   }")
            .AppendLine("}")
            ' The IIf condition is the constant False, so the generated signature always ends with
            ' the AdditionalHTML parameter. The button is returned inside an absolutely positioned
            ' div whose id is ID + '_div', the id that GetButtonText and SetButtonText rely on. A
            ' button labelled exactly 'Delete' also gets the delete icon.
            .AppendLine(CStr("function GetNewButton(ID, Height, Width, X, Y, FontSize, Bold, Italic, BGColor, ForeColor, ButtonText" & IIf(False, "", ", AdditionalHTML") & ") {"))
            .AppendLine("   var NewButtonDiv = document.createElement('div');")
            .AppendLine("   NewButtonDiv.id = ID + '_div';")
            .AppendLine("   var additionalStyle = '';")
            .AppendLine("   if (ButtonText == 'Delete')")
            .AppendLine("       additionalStyle = ' data-icon=\'delete\' ';")
            .AppendLine("   if (AdditionalHTML == null)")
            .AppendLine("       AdditionalHTML = '';")
            .AppendLine("   NewButtonDiv.innerHTML = '<button id=""' + ID + '""' + additionalStyle + ' ' + AdditionalHTML + ' data-theme=""b"">' + ButtonText + '</button>';")
            .AppendLine("   NewButtonDiv.style.position = 'absolute';")
            ' Y may be a number or a string such as '40px'; parseInt reads the leading digits, so
            ' '40px' gives 40, and the button is placed 5 pixels above it at '35px'. X, Width and
            ' Height are used as given and need units if they are strings.
            .AppendLine("   NewButtonDiv.style.top = (parseInt(('' + Y).replace('px')) - 5) + 'px';")
            .AppendLine("   NewButtonDiv.style.left = X;")
            .AppendLine("   NewButtonDiv.style.width = Width;")
            .AppendLine("   NewButtonDiv.style.height = Height;")
            .AppendLine("   return NewButtonDiv;")
            .AppendLine("}")
            ' Returns an absolutely positioned wrapper div with id ID + '_DIV' around a select
            ' that fills it; additionalHTML is pasted straight into the select tag, so it needs
            ' its own leading space, and a null value becomes empty.
            .AppendLine("function GetNewCombobox(ID, Height, Width, X, Y, FontSize, additionalHTML) {")
            .AppendLine("   var NewDiv = document.createElement('div');")
            .AppendLine("   var NewSelect = document.createElement('select');")
            .AppendLine("   NewDiv.id = ID + '_DIV';")
            .AppendLine("   NewDiv.style.position = 'absolute';")
            .AppendLine("   NewDiv.style.top = Y;")
            .AppendLine("   NewDiv.style.left = X;")
            .AppendLine("   NewDiv.style.height = Height;")
            .AppendLine("   NewDiv.style.width = Width;")
            .AppendLine("   NewDiv.style.fontSize = FontSize;")
            .AppendLine("   if(additionalHTML == null)")
            .AppendLine("       additionalHTML = '';")
            .AppendLine("   NewDiv.innerHTML = '<select id=""' + ID + '""' + additionalHTML + ' style=""width:100%; height:100%;""></select>';")
            .AppendLine("   return NewDiv;")
            .AppendLine("}")
            ' Converts text such as 'rgb(0, 0, 255)' to '#0000FF': the three numbers are packed as
            ' red<<16 | green<<8 | blue = 255, written in hex as 'ff', padded to six digits and
            ' upper-cased. Any text before 'rgb(' is kept in front of the '#'. An empty string
            ' returns '', and the text must use exactly ', ' between the numbers.
            .AppendLine("function rgbToHex(color) {")
            .AppendLine("   if(color == '') {")
            .AppendLine("       return '';")
            .AppendLine("   }")
            .AppendLine("   var digits = /(.*?)rgb\((\d+), (\d+), (\d+)\)/.exec(color);")
            .AppendLine("   var red = parseInt(digits[2]);")
            .AppendLine("   var green = parseInt(digits[3]);")
            .AppendLine("   var blue = parseInt(digits[4]);")
            .AppendLine("   var rgb = blue | (green << 8) | (red << 16);")
            .AppendLine("   return (digits[1] + '#' + PadLeft(rgb.toString(16), 6, '0')).toUpperCase();")
            .AppendLine("}")
            ' Replaces the built-in trim for every string on the page with one that takes the
            ' character to strip, used as trim(' ') when splitting the guide list in the global
            ' script; the character is placed into a regular expression as given.
            .AppendLine("String.prototype.trim = function(c) {")
            .AppendLine("                           var re = new RegExp('^' + c + '+|' + c + '+$', 'g');")
            .AppendLine("                               return this.replace(re, '');")
            .AppendLine("}")
            .AppendLine("Date.prototype.toLongDateFormat = function() {")
            .AppendLine("                                       return '' + this.getFullYear() + '-' + PadLeft(this.getMonth() + 1, 2, '0') + '-' + PadLeft(this.getDate(), 2, '0') + ' ' + PadLeft(this.getHours(), 2, '0') + ':' + PadLeft(this.getMinutes(), 2, '0');")
            .AppendLine("}")
            ' Searches only from the position where the suffix would have to start:
            ' 'abc'.endsWith('bc') searches from index 1, finds it at 1 and returns true.
            .AppendLine("String.prototype.endsWith = function(suffix) {")
            .AppendLine("                               return this.indexOf(suffix, this.length - suffix.length) !== -1;")
            .AppendLine("}")
            .AppendLine("String.prototype.startsWith = function(str) {")
            .AppendLine("                                   return this.indexOf(str) == 0;")
            .AppendLine("}")
            ' Each 'x' becomes a random hex digit 0-15, each 'y' becomes r&3|8, one of 8, 9, a or
            ' b, and the '4' is fixed, giving the usual random-GUID layout of 36 characters.
            .AppendLine("function CreateGUID() {")
            .AppendLine("   return 'xxxxxxxx-xxxx-4xxx-yxxx-xxxxxxxxxxxx'.replace(/[xy]/g, function(c) {var r = Math.random()*16|0, v = c == 'x' ? r : (r&0x3|0x8); return v.toString(16);});")
            .AppendLine("}")
            ' Subtracting two dates gives milliseconds, which are turned into hours rounded to
            ' three decimals: 90 minutes is 5400000 ms, 1.5 hours. An EndDate before this date
            ' gives a negative result.
            .AppendLine("Date.prototype.HoursDiff = function(EndDate) {")
            .AppendLine("                                   var diff = parseInt(EndDate - this);")
            .AppendLine("                                   return Math.round((diff/1000/60/60) * 1000) / 1000;")
            .AppendLine("                           }")
            ' toISOString works in UTC, so near midnight these dates can fall on a different
            ' calendar day from the local getters used by the other date helpers.
            .AppendLine("Date.prototype.ToXMLDateFormat = function() {")
            .AppendLine("                                       return this.toISOString().substring(0, 10);")
            .AppendLine("                                 }")
            .AppendLine("Date.prototype.ToXMLDateTimeFormat = function() {")
            .AppendLine("                                       return this.toISOString().substring(0, 19);")
            .AppendLine("                                     }")
            ' Both conversions divide and round to two decimals: 10 inches / 0.3937 is 25.40005,
            ' giving 25.4 cm, and 10 lbs / 2.2046 is 4.5360, giving 4.54 kg. Null or an empty
            ' string returns null, and because 0 == '' is true in loose comparison, 0 also returns
            ' null.
            .AppendLine("function InchesToCMs(Inches) {")
            .AppendLine("   if(Inches == null || Inches == '') {")
            .AppendLine("       return null;")
            .AppendLine("   }")
            .AppendLine("   return Math.round((Inches / 0.3937) * 100) / 100;")
            .AppendLine("}")
            .AppendLine("function LbsToKgs(Lbs) {")
            .AppendLine("   if(Lbs == null || Lbs == '') {")
            .AppendLine("       return null;")
            .AppendLine("   }")
            .AppendLine("   return Math.round((Lbs / 2.2046) * 100) / 100;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns a JavaScript openDatabase statement, ending in a semicolon, to be placed after 'db =
    ''' '. Each of the four mammal and training combinations gets its own database name, so training
    ''' records and mammal records are kept apart from the standard ones; the last argument is the
    ''' size estimate in bytes (64 KB).
    ''' </summary>
    Public Shared Function GetOpenDatabase(TrainingMode As Boolean, MammalMode As Boolean) As String
        If MammalMode Then
            If TrainingMode Then
                Return "openDatabase('ZallaTra_Mammal_Training', '1.0', 'BRAVETRA Rec ELog Mammal Training', 65536);"
            End If
            Return "openDatabase('ZallaTra_Mammal', '1.0', 'BRAVETRA Rec ELog Mammal', 65536);"
        End If
        If TrainingMode Then
            Return "openDatabase('ZallaTra_Training', '1.0', 'BRAVETRA Rec ELog Training', 65536);"
        End If
        Return "openDatabase('ZallaTra', '1.0', 'BRAVETRA Rec ELog', 65536);"
    End Function

    ''' <summary>
    ''' Returns the SyncManager.CreateDB call for one of eight combinations. The export variants
    ''' pass four extra names, SetupSpeciesOtherArray, GuideArray, TrackDNA and TrackCondition,
    ''' which are not defined here: they must be variables in scope where the text is pasted, as
    ''' GetGlobalJS declares them inside Ready2 when ForExport is set.
    ''' </summary>
    Public Shared Function GetCreateDatabase(TrainingMode As Boolean, ForExport As Boolean, MammalMode As Boolean) As String
        If MammalMode Then
            If TrainingMode Then
                If ForExport Then
                    Return "syncManager.CreateDB('ZallaTra_Mammal_Training', '1.0', 'BRAVETRA Rec ELog Mammal Training', 65536, SetupSpeciesOtherArray, GuideArray,TrackDNA, TrackCondition);"
                End If
            End If
            If TrainingMode Then
                Return "syncManager.CreateDB('ZallaTra_Mammal_Training', '1.0', 'BRAVETRA Rec ELog Mammal Training', 65536);"
            End If
            If ForExport Then
                Return "syncManager.CreateDB('ZallaTra_Mammal', '1.0', 'BRAVETRA Rec ELog Mammal', 65536, SetupSpeciesOtherArray, GuideArray, TrackDNA, TrackCondition);"
            End If
            Return "syncManager.CreateDB('ZallaTra_Mammal', '1.0', 'BRAVETRA Rec ELog Mammal', 65536);"
        End If
        If TrainingMode Then
            If ForExport Then
                Return "syncManager.CreateDB('ZallaTra_Training', '1.0', 'BRAVETRA Rec ELog Training', 65536, SetupSpeciesOtherArray, GuideArray,TrackDNA, TrackCondition);"
            End If
        End If
        If TrainingMode Then
            Return "syncManager.CreateDB('ZallaTra_Training', '1.0', 'BRAVETRA Rec ELog Training', 65536);"
        End If
        If ForExport Then
            Return "syncManager.CreateDB('ZallaTra', '1.0', 'BRAVETRA Rec ELog', 65536, SetupSpeciesOtherArray, GuideArray, TrackDNA, TrackCondition);"
        End If
        Return "syncManager.CreateDB('ZallaTra', '1.0', 'BRAVETRA Rec ELog', 65536);"
    End Function

    ''' <summary>
    ''' Produces the start-up script. On document ready it opens the database for the current mode
    ''' and asks VersionBroker for the stored version, passing Ready2. Ready2 either rebuilds the
    ''' database and local storage or hands off to SyncManager.UpdateToLatestVersion with Ready3;
    ''' both paths end in Splash_Load1 for export or loadPage otherwise. The rest is page navigation
    ''' with a private history stack and the loading overlay.
    ''' </summary>
    Public Function GetGlobalJS(FormList As List(Of MobileFormInterface), ForExport As Boolean) As String
        Dim sb As New StringBuilder("")
        Dim currentVersion As Version
        Dim versionBroker As New VersionBroker()
        currentVersion = versionBroker.GetRecord()
        Dim loadIndex, cleanUpIndex As Integer
        With sb
            ' hist is a stack of visited pages with the newest at index 0; currPost holds a
            ' pending request that HistBack aborts.
            .AppendLine("var hist = [];")
            .AppendLine("var currPost = null;")
            .AppendLine("$(document).ready(function(){")
            .AppendLine("   console.debug('ready');")
            ' Status 3 is the application cache's downloading state. While the cache is still
            ' downloading and no earlier download finished, only the splash page is loaded and the
            ' database is not opened.
            .AppendLine("   if(window.applicationCache.status == 3 && localStorage.DownloadComplete != 'true') {")
            .AppendLine("       console.debug('Loading page');")
            .AppendLine("       loadPage();")
            .AppendLine("       return;")
            .AppendLine("   }")
            .AppendLine("   var versionBroker = new VersionBroker;")
            ' MammalMode is fixed into the script when it is generated, from the selected device
            ' only, and overwrites any earlier stored value on every load; localStorage keeps it
            ' as the string 'true' or 'false', which is why the next line compares with a string.
            If Globals.SelectedDevice = "Mammal" Then
                .AppendLine("   localStorage.MammalMode = true;")
            Else
                .AppendLine("   localStorage.MammalMode = false;")
            End If
            ' A missing TrainingMode is treated as off and written back as false, so every later
            ' check sees a defined value; any other value opens the training database. Ready2 runs
            ' after the version has been read.
            .AppendLine("   if (localStorage.MammalMode == 'true') {")
            .AppendLine("       if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("           db = " & GetOpenDatabase(False, True))
            .AppendLine("           localStorage.TrainingMode = false;")
            .AppendLine("           versionBroker.GetCurrentVersion(Ready2);")
            .AppendLine("       } else {")
            .AppendLine("           db = " & GetOpenDatabase(True, True))
            .AppendLine("           versionBroker.GetCurrentVersion(Ready2);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("           db = " & GetOpenDatabase(False, False))
            .AppendLine("           localStorage.TrainingMode = false;")
            .AppendLine("           versionBroker.GetCurrentVersion(Ready2);")
            .AppendLine("       } else {")
            .AppendLine("           db = " & GetOpenDatabase(True, False))
            .AppendLine("           versionBroker.GetCurrentVersion(Ready2);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("});")
            ' The stored version is compared with the number baked in at generation time. A
            ' missing or different version rebuilds the database and clears local storage except
            ' for the keys saved below; an equal version goes to UpdateToLatestVersion.
            .AppendLine("function Ready2(version) {")
            .AppendLine("   if(version == null || version.VersionNumber != " & CStr(currentVersion.VersionNumber) & ") {")
            .AppendLine("       var syncManager = new SyncManager();")
            If ForExport Then
                .AppendLine("       var SetupSpeciesOtherArray = new Array();")
                .AppendLine("       var index = 0;")
                ' Setup species items are stored under consecutive keys SetupSpeciesOtherToSync0,
                ' 1, 2 and so on; reading stops at the first missing index, so an item after a gap
                ' is not collected.
                .AppendLine("       while(localStorage.getItem('SetupSpeciesOtherToSync' + index) != null) {")
                .AppendLine("           SetupSpeciesOtherArray[index] = localStorage.getItem('SetupSpeciesOtherToSync' + index);")
                .AppendLine("           index++;")
                .AppendLine("       }")
                .AppendLine("       var GuideArray = new Array();")
                .AppendLine("       var SplitGuides = null;")
                ' GuidesToSync is a comma-separated list; each piece is trimmed of spaces with the
                ' custom trim. 'A, B' becomes ['A', 'B'].
                .AppendLine("       if (localStorage.GuidesToSync != undefined){")
                .AppendLine("           SplitGuides = localStorage.GuidesToSync.split(',');")
                .AppendLine("       }")
                .AppendLine("       var TrackDNA = localStorage.TrackDNASampling;")
                .AppendLine("       var TrackCondition = localStorage.TrackFishCondition;")
                .AppendLine("       var PartyID = localStorage.PartyID;")
                .AppendLine("       var ProgramCode = localStorage.ProgramCode;")
                .AppendLine("       if (SplitGuides != null) {")
                .AppendLine("           for(var i = 0; i < SplitGuides.length; i++) {")
                .AppendLine("               GuideArray[i] = SplitGuides[i].trim(' ');")
                .AppendLine("           }")
                .AppendLine("       }")
                .AppendLine("       if (localStorage.MammalMode == 'true') {")
                .AppendLine("           if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
                .AppendLine("           " & GetCreateDatabase(False, True, True))
                .AppendLine("           } else {")
                .AppendLine("           " & GetCreateDatabase(True, True, True))
                .AppendLine("           }")
                .AppendLine("       }")
                .AppendLine("       else {")
                .AppendLine("           if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
                .AppendLine("           " & GetCreateDatabase(False, True, False))
                .AppendLine("           } else {")
                .AppendLine("           " & GetCreateDatabase(True, True, False))
                .AppendLine("           }")
                .AppendLine("       }")
            Else
                .AppendLine("       if (localStorage.MammalMode == 'true') {")
                .AppendLine("           if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
                .AppendLine("               " & GetCreateDatabase(False, False, True))
                .AppendLine("           } else {")
                .AppendLine("               " & GetCreateDatabase(True, False, True))
                .AppendLine("           }")
                .AppendLine("       }")
                .AppendLine("       else {")
                .AppendLine("           if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
                .AppendLine("               " & GetCreateDatabase(False, False, False))
                .AppendLine("           } else {")
                .AppendLine("               " & GetCreateDatabase(True, False, False))
                .AppendLine("           }")
                .AppendLine("       }")
            End If
            ' localStorage.clear() below removes every key, so the values to keep are copied into
            ' local variables first and written back after the clear; any key not copied is lost
            ' on a version change.
            .AppendLine("       var TrainingMode = localStorage.TrainingMode;")
            .AppendLine("       var DownloadComplete = localStorage.DownloadComplete;")
            .AppendLine("       var initScale = localStorage.initScale;")
            .AppendLine("       var ForceGPS = localStorage.ForceGPS;")
            .AppendLine("       var MammalMode = localStorage.MammalMode;")
            If ForExport Then
                .AppendLine("       var LodgeName = localStorage.LodgeName;")
                .AppendLine("       var Guides = localStorage.GuidesToSync;")
                .AppendLine("       var UseMammal = localStorage.UseMammal;")
                .AppendLine("       var PartyType = localStorage.PartyType;")
                .AppendLine("       var PartyRole = localStorage.PartyRole;")
                .AppendLine("       var TrackDNA = localStorage.TrackDNASampling;")
                ' TrackCondition was read from TrackFishCondition above in the same export block,
                ' and is what gets written back to that key below.
                .AppendLine("       var TrackFishCondition = TrackCondition;")
                .AppendLine("       var ContactInfo = localStorage.ContactInfo;")
                .AppendLine("       var PartyID = localStorage.PartyID;")
                .AppendLine("       var ProgramCode = localStorage.ProgramCode;")
                .AppendLine("       var NumberBoats = localStorage.NumberBoats;")
                .AppendLine("       var NumberGuides = localStorage.NumberGuides;")
                .AppendLine("       var FishingType = localStorage.FishingType;")
                .AppendLine("       var CompanyName = localStorage.CompanyName;")
                .AppendLine("       var PersonName = localStorage.PersonName;")
                .AppendLine("       var AddressCity = localStorage.AddressCity;")
                .AppendLine("       var PhoneNumber = localStorage.PhoneNumber;")
                .AppendLine("       localStorage.clear();")
            Else
                .AppendLine("       localStorage.clear();")
            End If
            ' localStorage stores text, so the restored values read back as strings, and a key
            ' that was absent before the clear is stored as the text 'undefined'.
            .AppendLine("       localStorage.TrainingMode = TrainingMode;")
            .AppendLine("       localStorage.DownloadComplete = DownloadComplete;")
            .AppendLine("       localStorage.initScale = initScale;")
            .AppendLine("       localStorage.ForceGPS = ForceGPS;")
            .AppendLine("       localStorage.MammalMode = MammalMode;")
            .AppendLine("       if(localStorage.TrainingMode == 'true') {")
            .AppendLine("       } else {")
            .AppendLine("       }")
            If ForExport Then
                .AppendLine("       localStorage.LodgeName = LodgeName;")
                .AppendLine("       localStorage.GuidesToSync = Guides;")
                .AppendLine("       localStorage.UseMammal = UseMammal;")
                .AppendLine("       localStorage.TrackDNASampling = TrackDNA;")
                .AppendLine("       localStorage.TrackFishCondition = TrackCondition;")
                .AppendLine("       localStorage.PartyType = PartyType;")
                .AppendLine("       localStorage.PartyRole = PartyRole;")
                .AppendLine("       localStorage.ContactInfo = ContactInfo;")
                .AppendLine("       localStorage.PartyID = PartyID;")
                .AppendLine("       localStorage.ProgramCode = ProgramCode;")
                .AppendLine("       localStorage.NumberGuides = NumberGuides;")
                .AppendLine("       localStorage.NumberBoats = NumberBoats;")
                .AppendLine("       localStorage.FishingType = FishingType;")
                .AppendLine("       localStorage.CompanyName = CompanyName;")
                .AppendLine("       localStorage.PersonName = PersonName;")
                .AppendLine("       localStorage.AddressCity = AddressCity;")
                .AppendLine("       localStorage.PhoneNumber =  PhoneNumber;")
                ' The setup species items are written back under the same consecutive keys, which
                ' keeps them readable by the loop above on the next rebuild.
                .AppendLine("       for(var i = 0; i < SetupSpeciesOtherArray.length; i++) {")
                .AppendLine("           localStorage.setItem('SetupSpeciesOtherToSync' + i, SetupSpeciesOtherArray[i]);")
                .AppendLine("       }")
                .AppendLine("       Splash_Load1();")
            Else
                .AppendLine("       loadPage();")
            End If
            ' When the stored version equals the generated one, SyncManager.UpdateToLatestVersion
            ' receives it and calls Ready3 when done.
            .AppendLine("   } else {")
            .AppendLine("       var syncManager = new SyncManager();")
            .AppendLine("       syncManager.UpdateToLatestVersion(version, Ready3);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Ready3 ends the same way as a rebuild: the export build enters the splash logic
            ' through Splash_Load1, the normal build loads the splash page.
            .AppendLine("function Ready3(version) {")
            If ForExport Then
                .AppendLine("   Splash_Load1();")
            Else
                .AppendLine("   loadPage();")
            End If
            .AppendLine("}")
            ' With no url it loads the #content part of Splash.html into #container and wires it
            ' up through hijackLinks. mailto: links are ignored and not added to history. Any
            ' other url 'Name.html' switches to the in-page jQuery Mobile page '#Name'.
            .AppendLine("function loadPage(url, CleanUp) {")
            .AppendLine("   if (url == undefined) {")
            .AppendLine("       url = 'Splash.html';")
            .AppendLine("       $('#container').load('Splash.html #content', hijackLinks);")
            .AppendLine("   } else if(url.indexOf('mailto:') == 0) {")
            .AppendLine("       return;")
            .AppendLine("   } else {")
            .AppendLine("       if(CleanUp == null || CleanUp == true) {")
            .AppendLine("       }")
            ' changeHash false keeps the address and the browser's history unchanged, so back
            ' navigation depends entirely on the hist stack.
            .AppendLine("       $.mobile.changePage('#' + url.replace('.html', ''), { transition: ""fade"", changeHash: false} );")
            .AppendLine("   }")
            ' Every loaded page is pushed onto the front of hist and remembered in
            ' localStorage.lastPage.
            .AppendLine("   hist.unshift({'url':url});")
            .AppendLine("   localStorage.lastPage = url;")
            .AppendLine("}")
            ' Runs after #container has loaded: on an error it shows the first div of the
            ' response, makes links inside the container navigate through loadPage instead of the
            ' browser, wires or hides the back button, and runs the Load function of each form
            ' whose 'NameForm' element is present.
            .AppendLine("function hijackLinks(responseText, textStatus, Request) {")
            .AppendLine("   if(textStatus == 'error') {")
            .AppendLine("       var errormsg = Request.responseText;")
            .AppendLine("       var divs = $(responseText).filter(function(){ return $(this).is('div')});")
            .AppendLine("       $('#container').html($(divs[0]).html());")
            .AppendLine("       ")
            .AppendLine("   }")
            .AppendLine("   $('#container a').click(function(e){")
            .AppendLine("       e.preventDefault();")
            .AppendLine("       loadPage(e.target.href);")
            .AppendLine("   });")
            .AppendLine("   if ($('#BackButton').length > 0 && hist.length > 0) {")
            .AppendLine("       ActionsDisabled = 0;")
            .AppendLine("       $('#BackButton').click(function() {")
            .AppendLine("           HistBack();")
            .AppendLine("       });")
            .AppendLine("   } else if ($('#BackButton').length > 0) {")
            .AppendLine("       ActionsDisabled = 0;")
            .AppendLine("       $('#BackButton').css('visibility', 'hidden');")
            .AppendLine("   }")
            ' One check is generated for each form, so a form's Load runs only when its element
            ' with id Name + 'Form' exists in the loaded content.
            For loadIndex = 0 To FormList.Count - 1
                .AppendLine("   if (document.getElementById('" & FormList(loadIndex).GetName() & "Form')) {")
                .AppendLine("       " & FormList(loadIndex).GetName() & "_Load();")
                .AppendLine("   }")
            Next
            .AppendLine("   HideProgress();")
            .AppendLine("}")
            ' hist[0] is the current page, so hist[1] is the one before it; with fewer than two
            ' entries nothing is returned.
            .AppendLine("function GetLastForm() {")
            .AppendLine("   if(hist.length > 1) {")
            .AppendLine("       return hist[1].url;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Any pending request is aborted first. Then n entries (default 1) are removed from
            ' hist and each removed page's CleanUp is run, and the next entry is removed and
            ' reloaded, which pushes it back on. With hist [C, B, A] and n = 1, C is cleaned up, B
            ' is reloaded and hist becomes [B, A].
            .AppendLine("function HistBack(n) {")
            .AppendLine("   if(currPost != null) {")
            .AppendLine("       currPost.abort();")
            .AppendLine("   }")
            .AppendLine("   if(n == undefined || n == null) {")
            .AppendLine("       n = 1;")
            .AppendLine("   }")
            .AppendLine("   for(var i = 0; i < n; i++) {")
            .AppendLine("       thisPage = hist.shift();")
            ' The page url is compared with Name + '.html', the same form loadPage receives; one
            ' comparison is generated per form.
            For cleanUpIndex = 0 To FormList.Count - 1
                .AppendLine("       if (thisPage.url == '" & FormList(cleanUpIndex).GetName() & ".html') {")
                .AppendLine("           " & FormList(cleanUpIndex).GetName() & "_CleanUp();")
                .AppendLine("       }")
            Next
            .AppendLine("   }")
            .AppendLine("   var previousPage = hist.shift();")
            .AppendLine("   loadPage(previousPage.url, false);")
            .AppendLine("}")
            .AppendLine("var ProgressTimer;")
            ' Disables every input, textarea, button and select on the active page and shows the
            ' jQuery Mobile loading message with theme 'a' and the given text, 'Loading' by
            ' default; HideProgress undoes both, so the two must be called in pairs.
            .AppendLine("function DisplayProgress(Text) {")
            .AppendLine("   if(Text == null) {")
            .AppendLine("       Text = 'Loading';")
            .AppendLine("   }")
            .AppendLine("   $('#' + $.mobile.activePage.attr('id')).find('input, textarea, button, select').attr('disabled', 'disabled');")
            .AppendLine("   $.mobile.showPageLoadingMsg('a', Text);")
            .AppendLine("}")
            ' Animates the dots after the text in #progressInner, one step per call. The tests run
            ' in order because later endings overlap earlier ones: 'Loading' becomes 'Loading.',
            ' then '..', '...', ' ..', '  .', three spaces, and then back to 'Loading.' after
            ' trimming. The interval stops once the #progress element is gone.
            .AppendLine("function ProgressTimeout() {")
            .AppendLine("   if(document.getElementById('progress') == null) {")
            .AppendLine("       if(ProgressTimer != null) {")
            .AppendLine("           clearInterval(ProgressTimer);")
            .AppendLine("       }")
            .AppendLine("       return;")
            .AppendLine("   }")
            .AppendLine("   var str = document.getElementById('progressInner').innerHTML;")
            .AppendLine("   if(str.endsWith('...')) {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = str.replace('...', ' ..');")
            .AppendLine("   } else if(str.endsWith(' ..')) {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = str.replace(' ..', '  .');")
            .AppendLine("   } else if(str.endsWith('  .')) {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = str.replace('  .', '   ');")
            .AppendLine("   } else if(str.endsWith('..')) {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = str.replace('..', '...');")
            .AppendLine("   } else if(str.endsWith('.')) {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = str.replace('.', '..');")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('progressInner').innerHTML = $.trim(str) + '.';")
            .AppendLine("   }")
            .AppendLine("}")
            ' Re-enables only the active page's controls, so a page that changed while the overlay
            ' was up keeps the controls of the previous page disabled.
            .AppendLine("function HideProgress() {")
            .AppendLine("   $.mobile.hidePageLoadingMsg('hide');")
            .AppendLine("   $('#' + $.mobile.activePage.attr('id')).find('input, textarea, button, select').removeAttr('disabled');")
            .AppendLine("}")
            ' Matches the device by its user-agent string, case-insensitively.
            .AppendLine("function IsBlackBerry() {")
            .AppendLine("   if(navigator.userAgent.match(/BlackBerry/i)) {")
            .AppendLine("       return true;")
            .AppendLine("   } else {")
            .AppendLine("       return false;")
            .AppendLine("   }")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns the static stylesheet expected as globalcss.css by the index page; nothing in it
    ''' depends on the arguments or on the mode.
    ''' </summary>
    Public Function GetGlobalCSS() As String
        Dim sb As New StringBuilder("")
        With sb
            .AppendLine("body {")
            .AppendLine("   background-color: Black;")
            .AppendLine("   color: #222;")
            .AppendLine("   font-family: Helvetica;")
            .AppendLine("   font-size: 14px;")
            .AppendLine("   margin: 0;")
            .AppendLine("   padding: 0;")
            .AppendLine("}")
            .AppendLine("")
            .AppendLine("#container {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 100%;")
            .AppendLine("   z-index: 1;")
            .AppendLine("}")
            .AppendLine("#header {")
            .AppendLine("   background-color: #ccc;")
            .AppendLine("   background-image: -webkit-gradient(linear, left top, left bottom, from(#ccc), to(#999));")
            .AppendLine("   border-color: #666;")
            .AppendLine("   border-style: solid;")
            .AppendLine("   border-width: 0 0 1px 0;")
            .AppendLine("}")
            .AppendLine("")
            .AppendLine("#header h1 {")
            .AppendLine("   color: #222;")
            .AppendLine("   font-size: 20px;")
            .AppendLine("   font-weight: bold;")
            .AppendLine("   margin: 0 auto;")
            .AppendLine("   padding: 10px 0;")
            .AppendLine("   text-align: center;")
            .AppendLine("   text-shadow: 0px 1px 0px #fff;")
            .AppendLine("}")
            .AppendLine("ul {")
            .AppendLine("   list-style: none;")
            .AppendLine("   margin: 10px;")
            .AppendLine("   padding: 0;")
            .AppendLine("}")
            .AppendLine("ul li a {")
            .AppendLine("   background-color: #FFF;")
            .AppendLine("   border: 1px solid #999;")
            .AppendLine("   color: #222;")
            .AppendLine("   display: block;")
            .AppendLine("   font-size: 17px;")
            .AppendLine("   font-weight: bold;")
            .AppendLine("   margin-bottom: -1px;")
            .AppendLine("   padding: 12px 10px;")
            .AppendLine("   text-decoration: none;")
            .AppendLine("}")
            .AppendLine("ul li:first-child a{")
            .AppendLine("   -webkit-border-top-left-radius: 8px;")
            .AppendLine("   -webkit-border-top-right-radius: 8px;")
            .AppendLine("}")
            .AppendLine("ul li:last-child a {")
            .AppendLine("   -webkit-border-bottom-left-radius: 8px;")
            .AppendLine("   -webkit-border-bottom-right-radius: 8px;")
            .AppendLine("}")
            .AppendLine("ul li a:active,ul li a:hover {")
            .AppendLine("   background-color:blue;")
            .AppendLine("   color:white;")
            .AppendLine("}")
            .AppendLine("#content {")
            .AppendLine("   padding: 10px;")
            .AppendLine("}")
            .AppendLine("#content a {")
            .AppendLine("   color: blue;")
            .AppendLine("}")
            .AppendLine("div.VerticalCenter {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 50%;")
            .AppendLine("   height: 100%;")
            .AppendLine("   margin-top: -10px;")
            .AppendLine("   width: 100%;")
            .AppendLine("   text-align: center;")
            .AppendLine("   font-size: inherit;")
            .AppendLine("}")
            ' The 200-pixel box is centred by placing its left edge at 50% and shifting it back by
            ' half its width with margin-left -100px; line-height equal to the height centres the
            ' text vertically.
            .AppendLine("#progressInner {")
            .AppendLine("   -webkit-border-radius: 10px;")
            .AppendLine("   background-color: rgba(0,0,0,.85);")
            .AppendLine("   color: white;")
            .AppendLine("   font-size: 18px;")
            .AppendLine("   font-weight: bold;")
            .AppendLine("   height: 80px;")
            .AppendLine("   left: 50%;")
            .AppendLine("   line-height: 80px;")
            .AppendLine("   margin-left: -100px;")
            .AppendLine("   position: fixed;")
            .AppendLine("   text-align: center;")
            .AppendLine("   top: 60px;")
            .AppendLine("   width: 200px;")
            .AppendLine("   border: 1px solid white;")
            .AppendLine("}")
            ' The overlay covers the whole screen above #container (z-index 1000 against 1), with
            ' a translucent background that blocks taps on the page behind it.
            .AppendLine("#progress {")
            .AppendLine("   position: absolute;")
            .AppendLine("   width: 100%;")
            .AppendLine("   text-align: center;")
            .AppendLine("   background-color: rgba(255,255,255,.3);")
            .AppendLine("   height: 100%;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   z-index: 1000;")
            .AppendLine("}")
            ' Overrides the library's single-line button text styling so long button labels wrap
            ' onto more lines; !important is needed to win over the library's own rule.
            .AppendLine(".ui-btn-inner {")
            .AppendLine("   white-space: normal !important;")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' These readers return files from the MobileHandheld folder under the application path; a
    ''' missing file makes the FileStream throw rather than return an empty string.
    ''' </summary>
    Public Shared Function GetJQuery() As String
        Return ReadFile(Globals.GetApplicationPath() & "\MobileHandheld\jquery.js")
    End Function

    Public Shared Function GetNotification() As String
        Return ReadFile(Globals.GetApplicationPath() & "\MobileHandheld\notification.js")
    End Function

    Public Shared Function GetjQTouchMinCSS() As String
        Return ReadFile(Globals.GetApplicationPath() & "\MobileHandheld\jqtouch\jqtouch.min.css")
    End Function

    Public Shared Function GetThemeMinCSS() As String
        Return ReadFile(Globals.GetApplicationPath() & "\MobileHandheld\themes\apple\theme.css")
    End Function

    Public Shared Function GetjQTouchMinJS() As String
        Return ReadFile(Globals.GetApplicationPath() & "\MobileHandheld\jqtouch\jqtouch.min.js")
    End Function

    ''' <summary>
    ''' Opens the file read-only and reads it whole; StreamReader decodes as UTF-8 unless a
    ''' byte-order mark names another encoding.
    ''' </summary>
    Private Shared Function ReadFile(Path As String) As String
        Dim fs As New FileStream(Path, FileMode.Open, FileAccess.Read)
        Dim contents As String
        Dim reader As New StreamReader(fs)
        ' The reader is closed before the stream it wraps; closing the reader also closes that
        ' stream, so the second Close has nothing left to do.
        contents = reader.ReadToEnd()
        reader.Close()
        fs.Close()
        Return contents
    End Function

End Class
