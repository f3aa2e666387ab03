''' <summary>
''' Catch summary menu of the handheld app. FishNow and TripSummaryMenu open it when a trip holds
''' catches of more than one kind, or none. It shows one button per kind the trip has and opens
''' SalmonSummary, GfSummary (Groundfish, Rockfish or Other through SummarySpeciesType) or
''' SfSummary. It has no mammal variant.
''' </summary>
Public Class CatchSummaryMenu
    Implements MobileFormInterface

    ' Button label (also its id part) and the GetRecordCounts slot it stands for (0 salmon,
    ' 1 groundfish, 2 shellfish, 3 rockfish, 4 other).
    Private Shared ReadOnly Kinds(,) As String = {{"Salmon", "0"}, {"Groundfish", "1"}, {"Rockfish", "3"}, {"Other", "4"}, {"Shellfish", "2"}}

    ''' <summary>
    ''' The form box is 240 by 320 px and is centred by putting its left edge at 50% and pulling it
    ''' back by half its width (-120px). Every other element is placed absolutely inside it.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("#CatchSummaryMenuForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#CSM_TripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:32px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True))
            .AppendLine("color:white;}")
            .AppendLine("#CSM_NoCatchLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:131px;")
            .AppendLine("width:240px;")
            .AppendLine("height:26px;")
            .AppendLine("text-align:center;")
            ' The label starts hidden, and only CSM_LoadCounts makes it visible, when no kind has
            ' a count above zero.
            .AppendLine("visibility:hidden;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True))
            .AppendLine("color:white;}")
            ' The kind buttons are stacked 48px apart from y 40 down to y 232.
            For Index As Integer = 0 To Kinds.GetLength(0) - 1
                ' Ids follow the pattern CSM_<label>Button, as in GetJQueryMobilePage and GetJS,
                ' so the three loops stay in step through Kinds alone. For example, Rockfish at
                ' index 2 sits at y 40 + 2 * 48 = 136.
                .AppendLine(GUIBuilder.GetButtonCSS("CSM_" & Kinds(Index, 0) & "Button", Color.LightBlue, Color.Black, New Point(20, 40 + Index * 48), New Size(200, 40), False, 14, True))
            Next
            .AppendLine(GUIBuilder.GetButtonCSS("CSM_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11, True))
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The stylesheet is linked by GetName, so this page looks up its CSS as CatchSummaryMenu.css.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Catch Summary Menu</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""CatchSummaryMenuForm"">")
            .Append(GetJQueryMobilePage())
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The kind buttons start hidden; CSM_LoadCounts shows those with catches.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("               <div id=""CSM_TripLabel"">&nbsp;</div>")
            For Index As Integer = 0 To Kinds.GetLength(0) - 1
                ' Each button calls CSM_<label>Click, so a label added to Kinds needs a matching
                ' click function in GetJS. Salmon and Shellfish have their own functions, while
                ' Groundfish, Rockfish and Other share the loop there.
                .AppendLine("               " & GUIBuilder.GetButtonHTML("CSM_" & Kinds(Index, 0) & "Button", Kinds(Index, 0), "OnClick=""CSM_" & Kinds(Index, 0) & "Click()""", False))
            Next
            .AppendLine("               <div id=""CSM_NoCatchLabel"">There are no catches</div>")
            ' Back only steps back in history and leaves localStorage.TripID as it is.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CSM_BackButton", "Back", "OnClick=""HistBack(1)""", True, True))
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Control runs from CatchSummaryMenu_Load to a trip broker callback into CSM_LoadTrip, then to
    ''' a fish broker callback into CSM_LoadCounts, which decides which buttons are visible.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder
        With sb
            ' Same trip choice as the summary pages: the stored TripID, else the current trip.
            .AppendLine("function CatchSummaryMenu_Load() {")
            .AppendLine("   var tripBroker = new TripBroker();")
            ' In JavaScript, == null is also true for undefined, so a TripID that was never stored
            ' falls to the current trip.
            .AppendLine("   if (localStorage.TripID == null) {")
            .AppendLine("       tripBroker.GetCurrentTrip(CSM_LoadTrip);")
            .AppendLine("   } else {")
            .AppendLine("       tripBroker.GetRecord(localStorage.TripID, CSM_LoadTrip);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Clean-up blanks the trip label and hides the no-catch label and every kind button,
            ' so a later visit does not show the last trip's buttons before its counts arrive.
            .AppendLine("function CatchSummaryMenu_CleanUp() {")
            .AppendLine("   document.getElementById('CSM_TripLabel').innerHTML = '&nbsp;';")
            .AppendLine("   document.getElementById('CSM_NoCatchLabel').style.visibility = 'hidden';")
            For Index As Integer = 0 To Kinds.GetLength(0) - 1
                .AppendLine("   HideButton(document.getElementById('CSM_" & Kinds(Index, 0) & "Button'));")
            Next
            .AppendLine("}")
            .AppendLine("function CSM_LoadTrip(CurrentTrip) {")
            ' With no trip, six zero counts are passed, which hides every kind button and shows
            ' the no-catch label. Only slots 0 to 4 are read.
            .AppendLine("   if (CurrentTrip == null) {")
            .AppendLine("       CSM_LoadCounts([0, 0, 0, 0, 0, 0]);")
            .AppendLine("       return;")
            .AppendLine("   }")
            ' The label shows the first 21 characters of the start time's string form. It calls
            ' the trip unfinished while it has no end time.
            .AppendLine("   document.getElementById('CSM_TripLabel').innerHTML = 'Trip: ' + CurrentTrip.TripStartTime.toString().substring(0,21) + ' - ' + (CurrentTrip.TripEndTime == null ? 'Unfinished Trip' : 'Finished Trip');")
            .AppendLine("   var fishBroker = new FishBroker();")
            .AppendLine("   fishBroker.GetRecordCounts(CurrentTrip.TripID, CSM_LoadCounts);")
            .AppendLine("}")
            .AppendLine("function CSM_LoadCounts(Counts) {")
            .AppendLine("   var Any = false;")
            For Index As Integer = 0 To Kinds.GetLength(0) - 1
                ' The second Kinds column picks the slot, so the Rockfish pass emits Counts[3] and
                ' the Shellfish pass emits Counts[2]. A missing slot compares false against 0 and
                ' hides the button.
                .AppendLine("   if (Counts[" & Kinds(Index, 1) & "] > 0) {")
                .AppendLine("       ShowButton(document.getElementById('CSM_" & Kinds(Index, 0) & "Button'));")
                .AppendLine("       Any = true;")
                .AppendLine("   } else {")
                .AppendLine("       HideButton(document.getElementById('CSM_" & Kinds(Index, 0) & "Button'));")
                .AppendLine("   }")
            Next
            ' Any is set by at least one shown button, so the no-catch label is visible only when
            ' every kind is hidden.
            .AppendLine("   document.getElementById('CSM_NoCatchLabel').style.visibility = Any ? 'hidden' : 'visible';")
            .AppendLine("}")
            ' The Salmon and Shellfish pages open directly. Only the three kinds that share
            ' GfSummary store SummarySpeciesType first.
            .AppendLine("function CSM_SalmonClick() {")
            .AppendLine("   loadPage('SalmonSummary.html');")
            .AppendLine("}")
            For Each Kind As String In {"Groundfish", "Rockfish", "Other"}
                .AppendLine("function CSM_" & Kind & "Click() {")
                ' The stored value is the kind's label as written here, such as 'Other'.
                .AppendLine("   localStorage.SummarySpeciesType = '" & Kind & "';")
                .AppendLine("   loadPage('GfSummary.html');")
                .AppendLine("}")
            Next
            .AppendLine("function CSM_ShellfishClick() {")
            .AppendLine("   loadPage('SfSummary.html');")
            .AppendLine("}")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' This name is the stylesheet name in GetHTML and the prefix of CatchSummaryMenu_Load and
    ''' CatchSummaryMenu_CleanUp in GetJS, so they must change together.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "CatchSummaryMenu"
    End Function

    ''' <summary>
    ''' This form has no mammal variant, so all three mammal parts are empty strings.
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
