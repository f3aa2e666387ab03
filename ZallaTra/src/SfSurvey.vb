' Produces the shellfish trap effort count screen entirely as text: a stylesheet, a standalone
' HTML page, a jQuery Mobile page body, and the JavaScript that runs it, all tied together by
' matching "SfSurvey_" element ids. The script's load function resets the tallies and starts a
' one-second clock, then chains callbacks: the lodge lookup, then the current trip, then a GPS
' read. Each step saves its result in localStorage. After a species button reveals the tally
' panel, each Add or Delete click changes a localStorage counter, redraws the counts and asks
' ShellfishEffortLocationBroker to insert or delete a record built from those saved values.
Imports System.Text

''' <summary>
''' Every id written by GetCSS must match one written by GetHTML or GetJQueryMobilePage and read by
''' the GetJS script. Renaming an element means changing it in all of those strings at once, or the
''' style or the handler silently stops applying.
''' </summary>
Public Class SfSurvey
    Implements MobileFormInterface

#Region " INTERFACE METHODS"


    ''' <summary>
    ''' Returns one stylesheet of id rules. The form is 240 by 320 and centred with left:50% plus a
    ''' margin-left of minus half its width. For example, on a 480px wide screen the form's left
    ''' edge lands at 240 - 120 = 120 and its right edge at 360.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim CSS As New StringBuilder

        With CSS
            .AppendLine("#SfSurveyForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' The title spans the full 240px form width, so text-align:center centres it over the
            ' whole form.
            .AppendLine("#SfSurvey_TitleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:28px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("color:white;}")

            ' The two species buttons sit at the outer edges of the row: Prawn covers x 4 to 78 (4
            ' + 74) and Crab covers 159 to 233 (159 + 74). The 23px arrow labels defined below
            ' fill the gaps beside them.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_PrawnButton", Color.LightBlue, Color.Black, New Point(4, 24), New Size(74, 39), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_CrabButton", Color.LightBlue, Color.Black, New Point(159, 24), New Size(74, 39), False, 14, True, False))

            ' Starts hidden; only the species click handlers in GetJS make it visible. Its left of
            ' 78 butts against the Prawn button's right edge, so the "<" points at that button.
            .AppendLine("#SfSurvey_PrawnArrowLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:78px;")
            .AppendLine("top:25px;")
            .AppendLine("width:23px;")
            .AppendLine("height:39px;")
            .AppendLine("text-align:center;")
            .AppendLine("visibility:hidden;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
            .AppendLine("color:white;}")

            ' Placed at 136 so its right edge, 136 + 23 = 159, meets the Crab button's left edge
            ' and the ">" points at it.
            .AppendLine("#SfSurvey_CrabArrowLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:136px;")
            .AppendLine("top:25px;")
            .AppendLine("width:23px;")
            .AppendLine("height:39px;")
            .AppendLine("text-align:center;")
            .AppendLine("visibility:hidden;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
            .AppendLine("color:white;}")

            ' GPS and clock rows stack without gaps: GPS runs from 64 to 84, the clock from 84 to
            ' 104, and the tally panel begins at 103 just under them.
            .AppendLine("#SfSurvey_GPSLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:4px;")
            .AppendLine("top:64px;")
            .AppendLine("width:230px;")
            .AppendLine("height:20px;")
            .AppendLine("background-color:dimgrey;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")

            .AppendLine("#SfSurvey_ClockLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:4px;")
            .AppendLine("top:84px;")
            .AppendLine("width:230px;")
            .AppendLine("height:20px;")
            .AppendLine("background-color:dimgrey;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")

            ' Hidden until a species is chosen, so no tally can be clicked without a species in
            ' localStorage. Its children are nested inside it in the markup, so their left and top
            ' values below are measured from the panel's corner, not the form's. The panel ends at
            ' 103 + 160 = 263, just above the status label at 265.
            .AppendLine("#SfSurvey_TallyPanel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:1px;")
            .AppendLine("top:103px;")
            .AppendLine("width:240px;")
            .AppendLine("height:160px;")
            .AppendLine("background-color:black;")
            .AppendLine("visibility:hidden;")
            .AppendLine("}")

            .AppendLine("#SfSurvey_PrawnCrabLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:7px;")
            .AppendLine("top:4px;")
            .AppendLine("width:123px;")
            .AppendLine("height:24px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("color:white;}")

            ' The toggle for Add/Delete mode sits at the top right of the panel, beside the
            ' species caption.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_PlusMinusButton", Color.LightBlue, Color.Black, New Point(127, 3), New Size(66, 32), False, 18, True, False))

            ' The three tally rows are 42px apart (labels at 46, 88, 130), and each row's Add
            ' button is placed 5px higher than its label (41, 83, 125).
            .AppendLine("#SfSurvey_UnknownLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:7px;")
            .AppendLine("top:46px;")
            .AppendLine("width:111px;")
            .AppendLine("height:20px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")

            ' The Add buttons span x 121 to 201 (121 + 80), and the count box for the row starts
            ' at 196.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_AddUnknownButton", Color.LightBlue, Color.Black, New Point(121, 41), New Size(80, 32), False, 18, True, False))

            .AppendLine("#SfSurvey_UnknownTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:196px;")
            .AppendLine("top:46px;")
            .AppendLine("width:38px;")
            .AppendLine("height:32px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("text-align:center;}")

            .AppendLine("#SfSurvey_RecreationLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:7px;")
            .AppendLine("top:88px;")
            .AppendLine("width:111px;")
            .AppendLine("height:20px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")

            ' Same size and row layout as the Unknown button, but called with a different final
            ' flag argument to GetButtonCSS.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_AddRecreationButton", Color.LightBlue, Color.Black, New Point(121, 83), New Size(80, 32), False, 18, True, True))

            .AppendLine("#SfSurvey_RecreationTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:196px;")
            .AppendLine("top:83px;")
            .AppendLine("width:38px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("color:white;}")

            .AppendLine("#SfSurvey_FirstNationsLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:7px;")
            .AppendLine("top:130px;")
            .AppendLine("width:111px;")
            .AppendLine("height:20px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_AddFirstNationButton", Color.LightBlue, Color.Black, New Point(121, 125), New Size(80, 32), False, 18, True, True))

            .AppendLine("#SfSurvey_FirstNationTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:196px;")
            .AppendLine("top:125px;")
            .AppendLine("width:38px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("color:white;}")

            ' Holds the transient "Inserting record..." message, set by the Add handlers and
            ' cleared by SfSurvey_GoodInsert.
            .AppendLine("#SfSurvey_StatusLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:265px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")

            ' The bottom row reads left to right: Back (1 to 52), End Survey (59 to 187), then the
            ' running total box starting at 192.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(51, 36), False, 11, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS("SfSurvey_EndSurveyButton", Color.LightBlue, Color.Black, New Point(59, 291), New Size(128, 36), False, 14, True, False))

            ' Shows the sum of the three tallies. The script rewrites its "[total]" placeholder
            ' only after the first Add or Delete.
            .AppendLine("#SfSurvey_TotalTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:192px;")
            .AppendLine("top:292px;")
            .AppendLine("width:42px;")
            .AppendLine("height:17px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, True, False))
            .AppendLine("color:white;}")

        End With

        Return CSS.ToString
    End Function

    ''' <summary>
    ''' Builds a complete standalone page wrapping the same elements in the #SfSurveyForm div, so
    ''' the centred 240x320 layout applies. The arrow glyphs are written as raw &lt; and &gt;, and
    ''' the Back button gets no click handler here.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim HTML As New StringBuilder

        With HTML

            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Shellfish Survey</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is built from GetName, giving "SfSurvey.css", so the CSS from
            ' GetCSS has to be published under that name for this page to be styled.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id =""SfSurveyForm"">")
            .AppendLine("               <div id=""SfSurvey_TitleLabel"">Trap Effort Count</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_PrawnButton", "Prawn", "OnClick=""SfSurvey_PrawnButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_CrabButton", "Crab", "OnClick=""SfSurvey_CrabButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""SfSurvey_PrawnArrowLabel""> < </div>")
            .AppendLine("               <div id=""SfSurvey_CrabArrowLabel""> > </div>")
            .AppendLine("               <div id=""SfSurvey_GPSLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SfSurvey_ClockLabel"">&nbsp;</div>")
            ' The tally elements are nested inside this div so that hiding or showing the panel in
            ' script hides or shows all of them together.
            .AppendLine("               <div id=""SfSurvey_TallyPanel"">")
            .AppendLine("                   <div id=""SfSurvey_PrawnCrabLabel"">[Prn/Crab]</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_PlusMinusButton", "+ / -", "OnClick=""SfSurvey_PlusMinusButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_UnknownLabel"">Unknown</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddUnknownButton", "Add 1", "OnClick=""SfSurvey_AddUnknownButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_UnknownTextBox""></div>")
            .AppendLine("                   <div id=""SfSurvey_RecreationLabel"">Recreation</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddRecreationButton", "Add 1", "OnClick=""SfSurvey_AddRecreationButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_RecreationTextBox""></div>")
            .AppendLine("                   <div id=""SfSurvey_FirstNationsLabel"">First Nations</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddFirstNationButton", "Add 1", "OnClick=""SfSurvey_AddFirstNationButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_FirstNationTextBox""></div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""SfSurvey_StatusLabel""></div>")
            ' An empty event string is passed for Back, so in this standalone page the button has
            ' no action.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_EndSurveyButton", "End Survey", "OnClick=""SfSurvey_EndSurveyButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""SfSurvey_TotalTextBox"">[total]</div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")

        End With

        Return HTML.ToString

    End Function

    ''' <summary>
    ''' Returns only the inner elements, without the HTML, HEAD and BODY tags, the stylesheet link
    ''' or the #SfSurveyForm wrapper. In this form the absolute positions are measured from whatever
    ''' positioned container the host page puts them in.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim HTML As New StringBuilder

        With HTML
            .AppendLine("               <div id=""SfSurvey_TitleLabel"">Trap Effort Count</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_PrawnButton", "Prawn", "OnClick=""SfSurvey_PrawnButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_CrabButton", "Crab", "OnClick=""SfSurvey_CrabButtonClick()""", True, False, False, ""))
            ' Escaped as &lt; and &gt; so the arrows show as text instead of being read as tag
            ' delimiters.
            .AppendLine("               <div id=""SfSurvey_PrawnArrowLabel""> &lt; </div>")
            .AppendLine("               <div id=""SfSurvey_CrabArrowLabel""> &gt; </div>")
            .AppendLine("               <div id=""SfSurvey_GPSLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SfSurvey_ClockLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SfSurvey_TallyPanel"">")
            .AppendLine("                   <div id=""SfSurvey_PrawnCrabLabel"">[Prn/Crab]</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_PlusMinusButton", "+ / -", "OnClick=""SfSurvey_PlusMinusButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_UnknownLabel"">Unknown</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddUnknownButton", "Add 1", "OnClick=""SfSurvey_AddUnknownButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_UnknownTextBox""></div>")
            .AppendLine("                   <div id=""SfSurvey_RecreationLabel"">Recreation</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddRecreationButton", "Add 1", "OnClick=""SfSurvey_AddRecreationButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_RecreationTextBox""></div>")
            .AppendLine("                   <div id=""SfSurvey_FirstNationsLabel"">First Nations</div>")
            .AppendLine("                   " & GUIBuilder.GetButtonHTML("SfSurvey_AddFirstNationButton", "Add 1", "OnClick=""SfSurvey_AddFirstNationButtonClick()""", True, False, False, ""))
            .AppendLine("                   <div id=""SfSurvey_FirstNationTextBox""></div>")
            .AppendLine("               </div>")
            .AppendLine("               <div id=""SfSurvey_StatusLabel""></div>")
            ' Back has no survey handler and only steps back one page in history. The clock timer
            ' is cleared on this path.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_BackButton", "Back", "onClick=""clearTimeout(SurveyTimer); HistBack(1)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSurvey_EndSurveyButton", "End Survey", "OnClick=""SfSurvey_EndSurveyButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""SfSurvey_TotalTextBox"">[total]</div>")

        End With

        Return HTML.ToString
    End Function

    ''' <summary>
    ''' Returns the script that drives the page. It declares page-level globals shared across all of
    ''' its functions: SurveyTimer holds the pending clock timeout, and PlusOrMinus holds the
    ''' current tally mode. Counts and survey context live in localStorage, so the handlers share
    ''' them through storage rather than variables.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim JS As New StringBuilder

        With JS

            .AppendLine("var SurveyTimer;")
            .AppendLine("var PlusOrMinus;")
            .AppendLine("var shellfisheffortlocationBroker = new ShellfishEffortLocationBroker();")


            ' Entry point for the page. Clearing any pending timer before starting the clock stops
            ' a second load from leaving two tick loops running. The counters are reset to 0
            ' before the asynchronous lookups begin.
            .AppendLine("function SfSurvey_Load(){")
            .AppendLine("   clearTimeout(SurveyTimer);")
            .AppendLine("   SfSurvey_UpdateClock();")
            .AppendLine("   PlusOrMinus = 'Plus';")
            ' localStorage keeps every value as a string, so these become "0". The handlers
            ' therefore use parseInt whenever they add counts together.
            .AppendLine("   localStorage.NumUnknown = 0;")
            .AppendLine("   localStorage.NumRecreation = 0;")
            .AppendLine("   localStorage.NumFN = 0;")
            .AppendLine("   var lodgeBroker = new LodgeBroker();")
            ' Starts the callback chain Load2, then Load3, then the GPS read. The lodge name, trip
            ' start time and position are stored in that order as each callback fires, not by the
            ' time this function returns.
            .AppendLine("   lodgeBroker.GetRecord(SfSurvey_Load2);")
            .AppendLine("}")


            ' Has an empty body; nothing is released here, and the clock is stopped by the Back
            ' and End Survey handlers instead.
            .AppendLine("function SfSurvey_CleanUp() {")

            .AppendLine("}")


            ' Saves the lodge name that every later insert and delete passes as its first
            ' argument.
            .AppendLine("function SfSurvey_Load2(Lodge){")

            .AppendLine("   localStorage.SurveyLodge = Lodge.LodgeName;")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   tripBroker.GetCurrentTrip(SfSurvey_Load3);")
            .AppendLine("}")

            .AppendLine("function SfSurvey_Load3(CurrentTrip){")
            ' With no current trip, SurveyStartTime is not touched, so it keeps whatever value
            ' localStorage already held from before.
            .AppendLine("   if (CurrentTrip != null){")
            .AppendLine("       localStorage.SurveyStartTime = CurrentTrip.TripStartTime;")
            .AppendLine("   }")

            .AppendLine("   var gpsBroker = new GPSBroker();")
            ' Only a success callback is supplied. The GPS label and the stored coordinates change
            ' only when SfSurvey_GoodGPSRead runs; otherwise the label keeps its &nbsp;.
            .AppendLine("   gpsBroker.ReadGPS(SfSurvey_GoodGPSRead,null, null);")
            .AppendLine("}")

            ' Shows the position formatted by the broker as degrees, minutes and seconds, but
            ' stores the raw decimal latitude and longitude. The stored decimal values are what
            ' the inserts send.
            .AppendLine("function SfSurvey_GoodGPSRead(position){")
            .AppendLine("   var gpsBroker = new GPSBroker();")
            .AppendLine("   document.getElementById('SfSurvey_GPSLabel').innerHTML = gpsBroker.GetLatDegMinSec(position.coords.latitude) + ' ' + gpsBroker.GetLongDegMinSec(position.coords.longitude);")
            .AppendLine("   localStorage.LatitudeCaught = position.coords.latitude;")
            .AppendLine("   localStorage.LongitudeCaught = position.coords.longitude;")
            .AppendLine("}")

            ' Shows the tally panel, moves the arrow to Prawn and records the species. The
            ' counters are not reset when switching species, so the on-screen counts span both
            ' species, while each insert carries the species selected at the moment of the click.
            .AppendLine("function SfSurvey_PrawnButtonClick(){")
            .AppendLine("   document.getElementById('SfSurvey_TallyPanel').style.visibility = 'visible';")
            .AppendLine("   document.getElementById('SfSurvey_PrawnArrowLabel').style.visibility = 'visible';")
            .AppendLine("   document.getElementById('SfSurvey_CrabArrowLabel').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('SfSurvey_PrawnCrabLabel').innerHTML = '-- Prawn --';")
            .AppendLine("   localStorage.SurveySpecies = 'Prawn';")
            .AppendLine("}")

            .AppendLine("function SfSurvey_CrabButtonClick(){")
            .AppendLine("   document.getElementById('SfSurvey_TallyPanel').style.visibility = 'visible';")
            .AppendLine("   document.getElementById('SfSurvey_CrabArrowLabel').style.visibility = 'visible';")
            .AppendLine("   document.getElementById('SfSurvey_PrawnArrowLabel').style.visibility = 'hidden';")
            .AppendLine("   document.getElementById('SfSurvey_PrawnCrabLabel').innerHTML = '-- Crab --';")
            .AppendLine("   localStorage.SurveySpecies = 'Crab';")
            .AppendLine("}")

            ' Redraws the clock and schedules itself again one second later. SurveyTimer is
            ' overwritten on every tick, so clearTimeout always cancels the one tick still
            ' pending. Each part goes through PadLeft with width 2 and '0' as the filler.
            .AppendLine("function SfSurvey_UpdateClock() {")
            .AppendLine("   var d = new Date();")
            .AppendLine("   document.getElementById('SfSurvey_ClockLabel').innerHTML = PadLeft(d.getHours(), 2, '0') + ':' + PadLeft(d.getMinutes(), 2, '0') + ':' + PadLeft(d.getSeconds(), 2, '0');")
            ' The string form of setTimeout is evaluated in global scope, so SfSurvey_UpdateClock
            ' has to remain a global function.
            .AppendLine("   SurveyTimer = setTimeout(""SfSurvey_UpdateClock()"", 1000);")
            .AppendLine("}")

            ' Flips the mode and relabels all three tally buttons. The buttons keep the same click
            ' handlers, and each handler checks PlusOrMinus to decide between adding and deleting.
            .AppendLine("function SfSurvey_PlusMinusButtonClick(){")
            .AppendLine("   if (PlusOrMinus == 'Plus'){")
            .AppendLine("       PlusOrMinus = 'Minus';")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddUnknownButton'),'Delete 1');")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddRecreationButton'),'Delete 1');")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddFirstNationButton'),'Delete 1');")
            .AppendLine("   }")
            .AppendLine("   else{")
            .AppendLine("       PlusOrMinus = 'Plus';")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddUnknownButton'),'Add 1');")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddRecreationButton'),'Add 1');")
            .AppendLine("       SetButtonText(document.getElementById('SfSurvey_AddFirstNationButton'),'Add 1');")
            .AppendLine("   }")
            .AppendLine("}")

            ' The three tally handlers are identical apart from the counter, the text box and the
            ' category string passed to the insert and the delete.
            .AppendLine("function SfSurvey_AddUnknownButtonClick(){")
            .AppendLine("   var shellfishEffortLocationBroker = new ShellfishEffortLocationBroker();")
            .AppendLine("   if (PlusOrMinus == 'Plus'){")
            ' ++ on a stored string reads it as a number and writes the result back as a string.
            ' For example, "0" becomes "1".
            .AppendLine("       localStorage.NumUnknown++ ;")
            .AppendLine("       document.getElementById('SfSurvey_UnknownTextBox').innerHTML = localStorage.NumUnknown;")
            ' Each counter goes through parseInt before adding. With 2 Unknown, 1 Recreation and 0
            ' First Nations the total shows 3; without parseInt, + would join the strings into
            ' "210".
            .AppendLine("       document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            .AppendLine("       document.getElementById('SfSurvey_StatusLabel').innerHTML = 'Inserting record...';")
            ' The arguments are: lodge, the source 'Mobile', the trip start rebuilt from its
            ' stored string, the current time, the species, the category 'Unknown', the stored
            ' coordinates, then the success and error callbacks. The counter and display change
            ' before the broker reports back.
            .AppendLine("       shellfishEffortLocationBroker.InsertShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', new Date(localStorage.SurveyStartTime), new Date(), localStorage.SurveySpecies, 'Unknown', localStorage.LatitudeCaught, localStorage.LongitudeCaught, SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("   }")
            ' Delete mode acts only while the count is above zero, so the counter cannot go
            ' negative. At zero a click in Delete mode does nothing, not even the confirm prompt.
            .AppendLine("   else if (parseInt(localStorage.NumUnknown)>0){")
            .AppendLine("       var r = confirm('Are you sure?');")
            .AppendLine("       if (r == true){")
            ' -- works on the stored string the same way ++ does, so "3" becomes "2".
            .AppendLine("           localStorage.NumUnknown--;")
            .AppendLine("           document.getElementById('SfSurvey_UnknownTextBox').innerHTML = localStorage.NumUnknown;")
            .AppendLine("           document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            ' Only lodge, source and category are sent, with no species, time or position; which
            ' stored record goes is decided inside the broker. The status label is not set on this
            ' path, so SfSurvey_GoodInsert only clears whatever was there.
            .AppendLine("           shellfishEffortLocationBroker.DeleteShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', 'Unknown', SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Follows the same pattern as the Unknown handler, using NumRecreation, the Recreation
            ' count box and the category 'Recreational'.
            .AppendLine("function SfSurvey_AddRecreationButtonClick(){")
            .AppendLine("   var shellfishEffortLocationBroker = new ShellfishEffortLocationBroker();")
            .AppendLine("   if(PlusOrMinus == 'Plus'){")
            .AppendLine("       localStorage.NumRecreation++;")
            .AppendLine("       document.getElementById('SfSurvey_RecreationTextBox').innerHTML = localStorage.NumRecreation;")
            .AppendLine("       document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            .AppendLine("       document.getElementById('SfSurvey_StatusLabel').innerHTML = 'Inserting record...';")
            .AppendLine("       shellfishEffortLocationBroker.InsertShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', new Date(localStorage.SurveyStartTime), new Date(), localStorage.SurveySpecies, 'Recreational', localStorage.LatitudeCaught, localStorage.LongitudeCaught, SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else if (parseInt(localStorage.NumRecreation) > 0) {")
            .AppendLine("       var r = confirm('Are you sure?');")
            .AppendLine("       if (r == true){")
            .AppendLine("           localStorage.NumRecreation--;")
            .AppendLine("           document.getElementById('SfSurvey_RecreationTextBox').innerHTML = localStorage.NumRecreation;")
            .AppendLine("           document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            .AppendLine("           shellfishEffortLocationBroker.DeleteShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', 'Recreational', SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            ' Follows the same pattern as the Unknown handler, using NumFN, the First Nations
            ' count box and the category 'First Nation'.
            .AppendLine("function SfSurvey_AddFirstNationButtonClick(){")
            .AppendLine("   var shellfishEffortLocationBroker = new ShellfishEffortLocationBroker();")
            .AppendLine("   if(PlusOrMinus == 'Plus'){")
            .AppendLine("       localStorage.NumFN++;")
            .AppendLine("       document.getElementById('SfSurvey_FirstNationTextBox').innerHTML = localStorage.NumFN;")
            .AppendLine("       document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            .AppendLine("       document.getElementById('SfSurvey_StatusLabel').innerHTML = 'Inserting record...';")
            .AppendLine("       shellfishEffortLocationBroker.InsertShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', new Date(localStorage.SurveyStartTime), new Date(), localStorage.SurveySpecies, 'First Nation', localStorage.LatitudeCaught, localStorage.LongitudeCaught, SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else if (parseInt(localStorage.NumFN) > 0){")
            .AppendLine("       var r = confirm('Are you sure?');")
            .AppendLine("       if (r == true){")
            .AppendLine("           localStorage.NumFN--;")
            .AppendLine("           document.getElementById('SfSurvey_FirstNationTextBox').innerHTML = localStorage.NumFN;")
            .AppendLine("           document.getElementById('SfSurvey_TotalTextBox').innerHTML = parseInt(localStorage.NumUnknown) + parseInt(localStorage.NumRecreation) + parseInt(localStorage.NumFN);")
            .AppendLine("           shellfishEffortLocationBroker.DeleteShellfishEffortLocation(localStorage.SurveyLodge, 'Mobile', 'First Nation', SfSurvey_GoodInsert, SfSurvey_BadInsert);")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")


            ' Stops the clock before leaving the page so the tick does not keep running and look
            ' up a clock label that is no longer on screen.
            .AppendLine("function SfSurvey_EndSurveyButtonClick(){")
            .AppendLine("   clearTimeout(SurveyTimer);")
            .AppendLine("   loadPage('SfSurveyEnd.html');")
            .AppendLine("}")


            ' Shared success callback for both inserts and deletes. It empties the status label
            ' and leaves the counts alone.
            .AppendLine("function SfSurvey_GoodInsert() {")
            .AppendLine("   document.getElementById('SfSurvey_StatusLabel').innerHTML = '';")
            .AppendLine("}")

            ' Reads error.message from the second argument. The counter and the total were already
            ' changed before the broker call, and this handler does not roll them back or clear
            ' the status label.
            .AppendLine("function SfSurvey_BadInsert(transaction, error) {")
            .AppendLine("   alert('Error saving the information: ' + error.message);")
            .AppendLine("}")

        End With
        Return JS.ToString
    End Function

    ''' <summary>
    ''' The fixed form name. GetHTML uses it to build the stylesheet file name "SfSurvey.css", and
    ''' it matches the "SfSurvey" prefix on the element ids and script function names.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SfSurvey"
    End Function

#End Region

#Region " CRITTERS"

    ''' <summary>
    ''' Each of the three mammal members returns an empty string, so this form contributes no mammal
    ''' markup, script or style.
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

#End Region

End Class
