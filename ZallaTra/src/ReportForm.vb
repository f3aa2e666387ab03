' Generates, as strings, the stylesheet, the page markup and the browser script for a trip report
' screen. GetCSS styles the table cells and the layout, GetHTML and GetJQueryMobilePage supply a
' close button and an empty content container, and GetJS emits the script functions that fill that
' container. In the browser, Report_Load seeds an HTML table string in localStorage and calls
' AddTripRows. AddTripRows runs one SQL query through db.transaction; its asynchronous result
' callback appends a header block for each trip followed by fish and mammal rows, then writes the
' finished table into the element with id Report_ReportContentForm. Report_CleanUp resets the page
' background and drops the stored string, and some report columns are fixed in VB at the moment
' GetJS runs, from IsMammalMode() and SelectedDevice.
Imports System.Drawing
Imports System.Text
''' <summary>
''' Holds no fields: every member only builds and returns text. All state while the report is being
''' built lives in the browser, in localStorage.HTMLString and in the local variables of the query
''' callback.
''' </summary>
Public Class ReportForm
    Implements MobileFormInterface

#Region "EventHandling"
#End Region

#Region "Public Methods"

#Region "HTML CSS JS"

    ''' <summary>
    ''' Builds every rule in one StringBuilder and returns it as a single block. The cell classes
    ''' are written to be combined on one TD, for example 'header_background header borderleft
    ''' bordertop'. Each cell draws only its left and top edges, and only the last cell of a row
    ''' adds borderright, so neighbouring boxes in a CELLSPACING=0 table share one line.
    ''' </summary>
    Public Shadows Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New StringBuilder("")
        With CSS
            .AppendLine("TD.bordertop {")
            .AppendLine("   border-top: 1px solid black;")
            .AppendLine("}")
            .AppendLine("TD.borderbottom {")
            .AppendLine("   border-bottom:1px solid black;")
            .AppendLine("}")
            .AppendLine("TD.borderleft {")
            .AppendLine("   border-left:1px solid black;")
            .AppendLine("}")
            .AppendLine("TD.borderright {")
            .AppendLine("   border-right:1px solid black;")
            .AppendLine("}")
            ' Text style for the trip header cells (start, end, anglers, guide, lodge, device),
            ' which the script combines with header_background and the border classes.
            .AppendLine("TD.header {")
            .AppendLine("   font-size: 12pt;")
            .AppendLine("   font-family: ""MS Sans Serif"", Geneva, sans-serif; ")
            .AppendLine("   vertical-align: text-bottom;")
            .AppendLine("   text-align:left;")
            .AppendLine("   color: black;")
            .AppendLine("}")
            ' Used only by the single "Trip Report" cell that Report_Load writes before any query
            ' rows are appended.
            .AppendLine("TD.title {")
            .AppendLine("   font-size: 16pt;")
            .AppendLine("   font-family: ""MS Sans Serif"", Geneva, sans-serif;")
            .AppendLine("   font-weight: bold;")
            .AppendLine("   text-align : center;")
            .AppendLine("}")
            .AppendLine("TD.data {")
            .AppendLine("   text-align: left;")
            .AppendLine("   color: black;")
            .AppendLine("}")
            ' Background colours are kept in classes separate from the text classes so the script
            ' can pair any text style with any fill. data_background uses the same value as BODY
            ' and #ReportForm, so data cells blend into the page.
            .AppendLine("TD.title_background{")
            .AppendLine("   background-color:#8181e8;")
            .AppendLine("}")
            .AppendLine("TD.header_background{")
            .AppendLine("   background-color:#e6e6fa;")
            .AppendLine("}")
            .AppendLine("TD.data_background{")
            .AppendLine("   background-color:#e7e6e6;")
            .AppendLine("}")
            ' Column headings for the fish and mammal catch sections, printed once per trip above
            ' the first row of each kind.
            .AppendLine("TD.catch_header {")
            .AppendLine("   font-size: 12pt;")
            .AppendLine("   font-family: ""MS Sans Serif"", Geneva, sans-serif;")
            .AppendLine("   font-weight:bold;")
            .AppendLine("   text-decoration: underline;")
            .AppendLine("   color: black;")
            .AppendLine("}")


            ' The id Report_BackButton must match the id passed to GetButtonHTML in GetHTML and
            ' GetJQueryMobilePage; renaming it in one place means renaming it in all three, or the
            ' button loses its style.
            .AppendLine(GUIBuilder.GetButtonCSS("Report_BackButton", Color.Yellow, Color.Black, New Point(5, 0), New Size(200, 34), False))

            ' These ids match the two divs written by GetHTML. The content div is placed at 40px
            ' from the top, which is more than the 34 height given to the button above.
            .AppendLine("#ReportForm{")
            .AppendLine("   position:absolute;")
            .AppendLine("   top:5px;")
            .AppendLine("   left:0px;")
            .AppendLine("   background-color:#e7e6e6;")
            .AppendLine("}")
            .AppendLine("#ReportContentForm{")
            .AppendLine("   position:absolute;")
            .AppendLine("   top:40px;")
            .AppendLine("   left:0px;")
            .AppendLine("}")
            ' The same background is also set from script by Report_Load, and Report_CleanUp
            ' replaces it when the report closes.
            .AppendLine("BODY{")
            .AppendLine(" background-color:#e7e6e6;")
            .AppendLine("}")
        End With
        Return CSS.ToString
    End Function
    ''' <summary>
    ''' Returns a complete HTML document. The stylesheet link sits inside the content DIV and its
    ''' file name comes from GetName(), so it reads "Report.css". Its inner container has id
    ''' ReportContentForm, while AddTripRows writes into Report_ReportContentForm, which only
    ''' GetJQueryMobilePage provides.
    ''' </summary>
    Public Shadows Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New StringBuilder("")
        With HTML
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Trip Report</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' Doubled quotes inside the VB literal produce single double-quote characters in the
            ' output, so the attribute reads href="Report.css".
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id=""ReportForm"">")
            ' Passes an empty string for the third argument, whereas the jQuery Mobile page passes
            ' an onClick attribute there, so this button carries no click handler text.
            .AppendLine("           " & GUIBuilder.GetButtonHTML("Report_BackButton", "Close Report", "", True, False, False, ""))
            .AppendLine("               <div id=""ReportContentForm"">")
            .AppendLine("               </div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return HTML.ToString
    End Function
    ''' <summary>
    ''' Returns only a fragment (no HTML, HEAD or BODY), and the same text is handed out by
    ''' GetMammalHTML. It holds the element Report_ReportContentForm, which must be in the page when
    ''' the AddTripRows callback runs, because that callback writes the table into it by id.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New StringBuilder()

        With HTML
            ' The attribute text onClick="HistBack(1)" is passed whole to GetButtonHTML; the
            ' doubled quotes become plain quotes in the emitted markup.
            .AppendLine("           " & GUIBuilder.GetButtonHTML("Report_BackButton", "Close Report", "onClick=""HistBack(1)""", True, False, False, ""))
            .AppendLine("               <div id=""Report_ReportContentForm"">")
            .AppendLine("               </div>")
        End With

        Return HTML.ToString
    End Function
    ''' <summary>
    ''' Emits three JavaScript functions as one string. The VB If blocks inside this builder are
    ''' evaluated while the script text is being generated, not in the browser, so the choice of
    ''' trip columns is fixed into the script returned by each call.
    ''' </summary>
    Public Shadows Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New StringBuilder()
        With JS
            ' Must run before AddTripRows appends anything: it resets the accumulator, opens the
            ' table and writes the title row. The matching closing TABLE tag is only added inside
            ' the query callback, after the last row.
            .AppendLine("function Report_Load(){")
            .AppendLine("   document.body.style.background = '#e7e6e6';")
            ' localStorage holds strings only, so assigning new String() stores empty text. Every
            ' later += reads the stored text, concatenates and writes it back. Resetting here
            ' keeps rows from an earlier report run from staying at the front of the new table.
            .AppendLine("   localStorage.HTMLString = new String();")
            .AppendLine("   localStorage.HTMLString +=     '<TABLE CELLSPACING=0 CELLPADDING=5>';")
            .AppendLine("   localStorage.HTMLString +=          '<TR>';")
            ' Inside the single-quoted JavaScript string, \' produces the quotes around the class
            ' name in the generated HTML.
            .AppendLine("   localStorage.HTMLString +=             '<TD CLASS =\'title\'><NOBR>Trip Report</NOBR></TD>';")
            .AppendLine("   localStorage.HTMLString +=          '</TR>';")
            'get trip start times
            .AppendLine("   AddTripRows();")
            .AppendLine("}")
            ' TrainingMode comes back from localStorage as text: undefined when never set, or the
            ' string 'false'. Either gives a black background; any other stored value gives the
            ' red that ColorToHexStr produces in VB while the script is generated. Removing
            ' HTMLString afterwards frees the accumulated table text.
            .AppendLine("function Report_CleanUp() {")
            .AppendLine("   if(localStorage.TrainingMode == undefined || localStorage.TrainingMode == 'false') {")
            .AppendLine("       document.body.style.background = '#000000';")
            .AppendLine("   } else {")
            .AppendLine("       document.body.style.background = '" & GUIBuilder.ColorToHexStr(Color.Red) & "';")
            .AppendLine("   }")
            .AppendLine("   localStorage.removeItem('HTMLString');")
            .AppendLine("}")
            ' The query is asynchronous: db.transaction returns at once, and the table is finished
            ' and shown only when the success callback runs. errorHandler is passed as the error
            ' callback, and in that case the accumulated string is never written to the page.
            .AppendLine("function AddTripRows(){")
            .AppendLine("   db.transaction(")
            .AppendLine("       function(transaction) {")
            ' The inner query is a UNION of fish rows and mammal rows, each padded with '' for the
            ' other kind's columns so both halves have the same 22 columns in the same order. Each
            ' catch is joined to the trip_fishery period whose start_time <= time < end_time.
            ' Mammal rows get the literal fishery 'Mammal'. The outer LEFT JOIN keeps trips with
            ' no catches, with every tmp column null.
            .AppendLine("           transaction.executeSql(")
            ' The ordering drives the whole callback. Newest trips come first, and rows of one
            ' trip are adjacent. Inside a trip, tmp.fishery = 'Mammal' is 0 for fish and 1 for
            ' mammals, so all fish rows come before all mammal rows. That is why a single header
            ' of each kind per trip is enough.
            .AppendLine("               'SELECT DISTINCT * FROM trip LEFT JOIN (SELECT fish.trip_id as trip_id, fish.species_name as species_name, \'\' AS sub_type, fish.hart_code as hart_code, fish.length as length, fish.girth as girth, fish.weight as weight, fish.pieces as pieces, fish.marked as marked, fish.released as released, fish.preditor as preditor, fish.latitude as latitude, fish.longitude as longitude, fish.time as time, trip_fishery.fishery as fishery, \'\' as num_seen, \'\' as alive, \'\' as certainty, \'\' as behaviour, \'\' as type_of_incident,\'\' as comments, fish.fish_id as id FROM fish LEFT JOIN trip_fishery ON fish.trip_id = trip_fishery.trip_id AND fish.time >= trip_fishery.start_time AND fish.time < trip_fishery.end_time UNION SELECT mammal.trip_id as trip_id, mammal.species_name as species_name, mammal.sub_type as sub_type, \'\' as hart_code, \'\' as length, \'\' as girth, \'\' as weigth, \'\' as pieces, \'\' as marked, \'\' as released, \'\' as preditor, mammal.latitude as latitude, mammal.longitude as longitude, mammal.time as time, \'Mammal\' as fishery, mammal.num_seen as num_seen, mammal.alive as alive, mammal.certainty as certainty, mammal.behaviour as behaviour, mammal.type_of_incident as type_of_incident, mammal.comments as comments, mammal.mammal_id as id FROM mammal LEFT JOIN trip_fishery ON mammal.trip_id = trip_fishery.trip_id AND mammal.time >= trip_fishery.start_time AND mammal.time < trip_fishery.end_time ) AS tmp ON tmp.trip_id = trip.trip_id ORDER BY trip.trip_start_time DESC, tmp.trip_id,tmp.fishery = \'Mammal\',tmp.fishery,tmp.id, tmp.time, tmp.species_name, tmp.marked ;', ")
            ' The statement takes no bound parameters, so the argument array is empty.
            .AppendLine("               [],")
            ' Walks the result rows once and decides for each one whether it starts a new trip
            ' block or continues the current one. Only after the loop is the table closed and
            ' shown.
            .AppendLine("               function(transaction,result){")
            ' LastTripID starts at 0, so the first row always opens a trip block, as long as trip
            ' ids are never 0. The two header flags are reset at each new trip, so each trip gets
            ' its own catch headings.
            .AppendLine("                   var LastTripID = 0;")
            .AppendLine("                   var HasFishHeaders = false;")
            .AppendLine("                   var HasMammalHeaders = false;")
            ' Trace: rows (trip 7, fish A), (7, fish B), (7, mammal C), (5, no catch). Row one: 7
            ' differs from 0, so the trip header is written, then the fish heading and A. Row two
            ' goes to the else branch and writes B only. Row three writes the mammal heading once,
            ' then C. Row four: 5 differs from 7, so a new trip header is written with no catch
            ' rows.
            .AppendLine("                   for(var i= 0;i<result.rows.length;i++){")
            ' All three timestamps are converted on every row, even though the start and end are
            ' only shown when a new trip block begins.
            .AppendLine("                       var StartTime  = DBDateTimeToDate(result.rows.item(i).trip_start_time);")
            .AppendLine("                       var EndTime = DBDateTimeToDate(result.rows.item(i).trip_end_time);")
            ' The id column carries fish_id or mammal_id from the union. It is null when the trip
            ' has no catches, because the LEFT JOIN fills every tmp column with null.
            .AppendLine("                       var FishID = result.rows.item(i).id;")
            ' 'Mammal' for mammal rows. For fish rows it is the fishery of the matching
            ' trip_fishery period, or null when no period covers the catch time.
            .AppendLine("                       var Fishery = result.rows.item(i).fishery;")
            .AppendLine("                       var TripID = result.rows.item(i).trip_id;")
            .AppendLine("                       var time = DBDateTimeToDate(result.rows.item(i).time);")
            .AppendLine("                       var LatString = '';")
            ' Compared with the text 'null', not with a null value. When they differ, the value is
            ' wrapped in a String object so that substr can truncate it later. Otherwise the cell
            ' gets the empty string.
            .AppendLine("                       if (result.rows.item(i).latitude != 'null'){")
            .AppendLine("                           LatString = new String(result.rows.item(i).latitude);")
            .AppendLine("                       }")
            .AppendLine("                       var LongString = '';")
            .AppendLine("                       if (result.rows.item(i).longitude != 'null'){")
            .AppendLine("                           LongString =  new String(result.rows.item(i).longitude);")
            .AppendLine("                       }")
            ' Starts a new trip block: a spacer row, a row of header cells, a row of trip values,
            ' and then the first catch row if there is one.
            .AppendLine("                       if (TripID != LastTripID) {")
            .AppendLine("                           HasFishHeaders = false;")
            .AppendLine("                           HasMammalHeaders = false;")
            .AppendLine("                           localStorage.HTMLString +=  '<TR>';")
            .AppendLine("                           localStorage.HTMLString +=      '<TD>&nbsp;</TD>';")
            .AppendLine("                           localStorage.HTMLString +=  '</TR>';")
            .AppendLine("                           localStorage.HTMLString +=  '<TR>';")
            ' Start and end columns appear in every mode. Each header cell draws its left and top
            ' border, and the last header cell adds the right border.
            .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop\'><NOBR>Trip Start Time</NOBR></TD>';")
            .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop\'><NOBR>Trip End Time</NOBR></TD>';")
            ' Evaluated in VB while the script is generated. When either test fails, both the
            ' header cells here and the matching data cells under the same condition further down
            ' are left out; the two conditions must stay identical, or the trip values shift under
            ' the wrong headings.
            If IsMammalMode() = False And SelectedDevice <> "Mammal" Then
                .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop\'><NOBR>Total Anglers</NOBR></TD>';")
                .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop\'><NOBR>Guide Name</NOBR></TD>';")
            End If
            .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop\'><NOBR>Lodge Name</NOBR></TD>';")
            .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'header_background header borderleft bordertop borderright\'><NOBR>Device</NOBR></TD>';")
            .AppendLine("                           localStorage.HTMLString +=          '</TR>';")
            .AppendLine("                           localStorage.HTMLString +=  '<TR>';")
            ' Builds year-month-day hour:minute from local Date getters. getMonth() is zero-based,
            ' so 1 is added: for a trip starting in March, getMonth() returns 2 and 3 is passed to
            ' PadLeft.
            .AppendLine("                           localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\' ><NOBR>' + StartTime.getFullYear()  + '-';")
            .AppendLine("                           localStorage.HTMLString +=             PadLeft(StartTime.getMonth() + 1, 2, '0') + '-';")
            .AppendLine("                           localStorage.HTMLString +=             PadLeft(StartTime.getDate(), 2, '0') + ' ';")
            .AppendLine("                           localStorage.HTMLString +=             PadLeft(StartTime.getHours(), 2, '0') + ':';")
            .AppendLine("                           localStorage.HTMLString +=             PadLeft(StartTime.getMinutes(), 2, '0') + '</NOBR></TD>';")
            ' When there is no end time, a cell of non-breaking spaces still takes the column, so
            ' Lodge Name and Device stay under their headings.
            .AppendLine("                           if(EndTime != null) {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'><NOBR>' + EndTime.getFullYear() + '-';")
            .AppendLine("                               localStorage.HTMLString +=             PadLeft(EndTime.getMonth() + 1, 2, '0') + '-';")
            .AppendLine("                               localStorage.HTMLString +=             PadLeft(EndTime.getDate(), 2, '0') + ' ';")
            .AppendLine("                               localStorage.HTMLString +=             PadLeft(EndTime.getHours(), 2, '0') + ':';")
            .AppendLine("                               localStorage.HTMLString +=             PadLeft(EndTime.getMinutes(), 2, '0') + '</NOBR></TD>';")
            .AppendLine("                           } else {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS=\'data_background data borderleft bordertop borderbottom\'>&nbsp;&nbsp;&nbsp;</TD>';")
            .AppendLine("                           }")
            ' Must match the condition that chose the Total Anglers and Guide Name headings, so
            ' the count of data cells equals the count of header cells.
            If IsMammalMode() = False And SelectedDevice <> "Mammal" Then
                ' A null value still produces an empty bordered cell, keeping the boxed row
                ' unbroken.
                .AppendLine("                           if (result.rows.item(i).total_anglers != null) {")
                .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'>' + result.rows.item(i).total_anglers + '</TD>';")
                .AppendLine("                           }")
                .AppendLine("                           else {")
                .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'></TD>';")
                .AppendLine("                           }")
                .AppendLine("                           if (result.rows.item(i).guide_name != null) {")
                .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'>' + result.rows.item(i).guide_name + '</TD>';")
                .AppendLine("                           }")
                .AppendLine("                           else {")
                .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'></TD>';")
                .AppendLine("                           }")
            End If
            .AppendLine("                           if (result.rows.item(i).lodge_name != null) {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'>' + result.rows.item(i).lodge_name + '</TD>';")
            .AppendLine("                           }")
            .AppendLine("                           else {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderbottom\'></TD>';")
            .AppendLine("                           }")
            ' The last trip value cell adds borderright and borderbottom, closing the box that the
            ' header row opened.
            .AppendLine("                           if (result.rows.item(i).device != null) {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderright borderbottom\'>' + result.rows.item(i).device + '</TD>';")
            .AppendLine("                           }")
            .AppendLine("                           else {")
            .AppendLine("                               localStorage.HTMLString +=      '<TD CLASS = \'data_background data borderleft bordertop borderright borderbottom\'></TD>';")
            .AppendLine("                           }")
            ' Spacer rows separating the trip box from the catch section that follows.
            .AppendLine("                           localStorage.HTMLString +=  '<TR>';")
            .AppendLine("                           localStorage.HTMLString +=      '<TD>&nbsp;</TD>';")
            .AppendLine("                           localStorage.HTMLString +=  '</TR>';")
            .AppendLine("                           localStorage.HTMLString +=  '<TR>';")
            .AppendLine("                           localStorage.HTMLString +=  '</TR>'")
            ' Catch rows are written only when the LEFT JOIN found a fish or mammal; a trip
            ' without catches shows only its header box.
            .AppendLine("                           if (FishID != null) {")
            ' At most one heading of each kind per trip. Because the query puts every fish row
            ' before every mammal row, all rows of a kind sit below their heading; if the order
            ' interleaved them, later rows would land under the wrong heading.
            .AppendLine("                               if(HasFishHeaders == false && Fishery != 'Mammal') {")
            .AppendLine("                                   localStorage.HTMLString += '    <TR>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Species Name</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Latitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Longitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Time</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Hart Code</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Length</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Girth&nbsp</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Weight</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Pieces</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Marked</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Released</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Predator</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Fishery</NOBR></TD>';")
            ' After the heading row closes, '<TR>' opens the row that the catch cells below fill
            ' and the closing tag at the end of this block ends.
            .AppendLine("                                   localStorage.HTMLString += '    </TR>'")
            .AppendLine("                                   localStorage.HTMLString += '<TR>';")
            .AppendLine("                                   HasFishHeaders = true;")
            .AppendLine("                               }")
            .AppendLine("                               else if(HasMammalHeaders == false && Fishery == 'Mammal') {")
            .AppendLine("                                   localStorage.HTMLString += '    <TR>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Species Name</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Latitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Longitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Time</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR># Seen</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Certainty</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Behaviour</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Type of Incident</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Comments</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    </TR>'")
            .AppendLine("                                   localStorage.HTMLString += '<TR>';")
            .AppendLine("                                   HasMammalHeaders = true;")
            .AppendLine("                               }")
            ' Species and sub_type are joined with a space. Fish rows carry '' for sub_type, so a
            ' fish name ends in a trailing space.
            .AppendLine("                               localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).species_name + ' ' + result.rows.item(i).sub_type + '</TD>';")
            ' Fish rows produce 13 cells under the 13 fish headings. Mammal rows produce 9 cells,
            ' the last of which spans 5 columns when comments exist.
            .AppendLine("                               if (Fishery != 'Mammal') {")
            ' Truncates the text and does not round: latitude "49.2827123" becomes "49.28271" (8
            ' characters), and longitude "-123.1207375" becomes "-123.12073" (10 characters).
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LatString.substr(0,8) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LongString.substr(0,10) + '</NOBR></TD>';")
            ' Only hours and minutes are shown, because the date already appears in the trip's
            ' start and end cells above.
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + PadLeft(time.getHours(), 2, '0') + ':' + PadLeft(time.getMinutes(), 2, '0') + '</NOBR></TD>';")
            ' Null fish values give an empty cell so the later columns keep their positions; only
            ' this cell keeps the data class when empty.
            .AppendLine("                                   if (result.rows.item(i).hart_code != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).hart_code + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).length != null) {")
            ' Units are appended as text: length and girth in inches, weight in pounds.
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).length+ ' in</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).girth != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).girth + ' in</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).weight != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).weight + ' lbs</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).pieces != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).pieces + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).marked != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).marked + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).released != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).released + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).preditor != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).preditor + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            ' The last fish column repeats the fishery chosen by the time-window join in the
            ' query.
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).fishery + '</TD>';")
            .AppendLine("                               }")
            .AppendLine("                               else {")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LatString.substr(0,8) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LongString.substr(0,10) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + PadLeft(time.getHours(), 2, '0') + ':' + PadLeft(time.getMinutes(), 2, '0') + '</NOBR></TD>';")
            ' Mammal fields are tested against both a null value and the text 'null'. Either gives
            ' a cell holding a non-breaking space, which keeps the column in place.
            .AppendLine("                                   if(result.rows.item(i).num_seen != null && result.rows.item(i).num_seen != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' +  result.rows.item(i).num_seen + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).certainty != null && result.rows.item(i).certainty != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).certainty + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).behaviour != null && result.rows.item(i).behaviour != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).behaviour + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).type_of_incident != null && result.rows.item(i).type_of_incident != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).type_of_incident + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).comments != null && result.rows.item(i).comments != 'null') {")
            ' Comments span five columns, so long text can extend past the nine mammal headings.
            ' Without comments a single cell is written.
            .AppendLine("                                       localStorage.HTMLString += '    <TD COLSPAN = 5 CLASS=\'data\'>' + result.rows.item(i).comments + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                               }")
            ' Closes the catch row opened after the heading or at the start of the else branch.
            .AppendLine("                               localStorage.HTMLString += '</TR>';")
            .AppendLine("                           }")
            ' Updated only here, so every further row of the same trip takes the else branch and
            ' adds catch rows without repeating the trip box.
            .AppendLine("                           LastTripID = TripID;")
            .AppendLine("                       }")
            ' Repeats the catch-row logic of the new-trip branch for later rows of the same trip;
            ' any change to catch columns, headings or formatting has to be made in both copies to
            ' keep the rows consistent.
            .AppendLine("                       else {")
            .AppendLine("                           if (FishID != null) {")
            .AppendLine("                               if(HasFishHeaders == false && Fishery != 'Mammal') {")
            .AppendLine("                                   localStorage.HTMLString += '    <TR>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Species Name</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Latitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Longitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Time</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Hart Code</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Length</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Girth&nbsp</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Weight</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Pieces</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Marked</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Released</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Predator</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Fishery</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    </TR>'")
            .AppendLine("                                   localStorage.HTMLString += '<TR>';")
            .AppendLine("                                   HasFishHeaders = true;")
            .AppendLine("                               }")
            .AppendLine("                               else if(HasMammalHeaders == false && Fishery == 'Mammal') {")
            .AppendLine("                                   localStorage.HTMLString += '    <TR>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Species Name</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Latitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Longitude</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS = \'catch_header\'><NOBR>Time</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR># Seen</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Certainty</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Behaviour</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Type of Incident</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '        <TD CLASS=\'catch_header\'><NOBR>Comments</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    </TR>'")
            .AppendLine("                                   localStorage.HTMLString += '<TR>';")
            .AppendLine("                                   HasMammalHeaders = true;")
            .AppendLine("                               }")
            ' Opens the table row for this catch; the cells below and the closing tag at the end
            ' of this block complete it.
            .AppendLine("                               localStorage.HTMLString += '<TR>';")
            .AppendLine("                               localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).species_name + ' ' + result.rows.item(i).sub_type + '</TD>';")
            .AppendLine("                               if (Fishery != 'Mammal') {")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LatString.substr(0,8) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LongString.substr(0,10) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + PadLeft(time.getHours(), 2, '0') + ':' + PadLeft(time.getMinutes(), 2, '0') + '</NOBR></TD>';")
            .AppendLine("                                   if (result.rows.item(i).hart_code != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).hart_code + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).length != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).length+ ' in</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).girth != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).girth + ' in</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).weight != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).weight + ' lbs</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).pieces != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).pieces + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).marked != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).marked + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).released != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).released + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if (result.rows.item(i).preditor != null) {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).preditor + '</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD></TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'>' + result.rows.item(i).fishery + '</TD>';")
            .AppendLine("                               }")
            .AppendLine("                               else {")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LatString.substr(0,8) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + LongString.substr(0,10) + '</NOBR></TD>';")
            .AppendLine("                                   localStorage.HTMLString += '    <TD CLASS = \'data\'><NOBR>' + PadLeft(time.getHours(), 2, '0') + ':' + PadLeft(time.getMinutes(), 2, '0') + '</NOBR></TD>';")
            .AppendLine("                                   if(result.rows.item(i).num_seen != null && result.rows.item(i).num_seen != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' +  result.rows.item(i).num_seen + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).certainty != null && result.rows.item(i).certainty != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).certainty + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).behaviour != null && result.rows.item(i).behaviour != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).behaviour + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).type_of_incident != null && result.rows.item(i).type_of_incident != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD CLASS=\'data\'>' + result.rows.item(i).type_of_incident + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                                   if(result.rows.item(i).comments != null && result.rows.item(i).comments != 'null') {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD COLSPAN = 5 CLASS=\'data\'>' + result.rows.item(i).comments + '</TD>';")
            .AppendLine("                                   } else {")
            .AppendLine("                                       localStorage.HTMLString += '    <TD>&nbsp;</TD>';")
            .AppendLine("                                   }")
            .AppendLine("                               }")
            ' Ends the row for this catch before the loop moves to the next result row.
            .AppendLine("                               localStorage.HTMLString += '</TR>';")
            .AppendLine("                           }")
            .AppendLine("                       }")
            .AppendLine("                   }")
            ' Runs after the loop, so the page is updated once with the whole table. With zero
            ' result rows the table holds only the title row written by Report_Load.
            .AppendLine("                   localStorage.HTMLString +='</TABLE>'")
            ' Looks up the element by id at callback time; if Report_ReportContentForm is not in
            ' the document then, the finished table is not shown.
            .AppendLine("                   document.getElementById('Report_ReportContentForm').innerHTML = localStorage.HTMLString;")
            .AppendLine("               },")
            .AppendLine("               errorHandler")
            .AppendLine("           );")
            .AppendLine("       }")
            .AppendLine("   );")
            .AppendLine("}")
        End With
        Return JS.ToString()
    End Function
#End Region

    ''' <summary>
    ''' Used by GetHTML to name the stylesheet file; the script functions and element ids in this
    ''' class share the same "Report" prefix.
    ''' </summary>
    Public Shadows Function GetName() As String Implements MobileFormInterface.GetName
        Return "Report"
    End Function

    ''' <summary>
    ''' Gives the jQuery Mobile fragment, not GetHTML, so mammal screens get the container that
    ''' AddTripRows fills.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return GetJQueryMobilePage()
    End Function

    ''' <summary>
    ''' Returns the same script; the mammal-specific column choice already happens inside GetJS
    ''' through IsMammalMode() and SelectedDevice.
    ''' </summary>
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function

    ''' <summary>
    ''' Mammal screens share the same stylesheet, since both kinds of catch rows use the same cell
    ''' classes.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return GetCSS()
    End Function
#End Region

#Region "Private Methods"
#End Region

End Class
