''' <summary>
''' Generates the CSS, HTML and JavaScript text for a mobile form that records how much of a
''' shellfish survey was completed. Each getter builds its text with a StringBuilder, and the markup
''' offers four buttons that call SfSE_PercentButtonClick with 25, 50, 75 or 100. The emitted script
''' runs a callback chain: SfSurveyEnd_Load fetches the lodge and then the device, keeping their
''' names in localStorage. A button click stores the percentage and fetches the current trip, and
''' that callback inserts a shellfish effort record built from the stored values, the trip start
''' time and the current time. The mammal getters return empty strings.
''' </summary>
Public Class SfSurveyEnd
    Implements MobileFormInterface
#Region "CSS"
    ''' <summary>
    ''' Stacks the four choice buttons at top 46, 102, 161 and 218, each 39px tall. The status label
    ''' sits at 263 with 18px height, so it ends at 281, and the Back button starts at 291, inside
    ''' the 320px-high form.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim SB As New System.Text.StringBuilder
        With SB
            .AppendLine("#SfSurveyEndForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            ' A margin of -120px is half the 240px width, so with left at 50% the form's centre
            ' lines up with the page centre.
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SfSE_TitleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:28px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("color:white;}")
            ' These rules target the SfSE_-prefixed IDs, which are the ones GetJQueryMobilePage
            ' emits.
            .AppendLine(GUIBuilder.GetButtonCSS("SfSE_Percent25Button", Color.LightBlue, Color.Black, New Point(56, 46), New Size(127, 39), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SfSE_Percent50Button", Color.LightBlue, Color.Black, New Point(56, 102), New Size(127, 39), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SfSE_Percent75Button", Color.LightBlue, Color.Black, New Point(56, 161), New Size(127, 39), False, 14, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SfSE_CompleteButton", Color.LightBlue, Color.Black, New Point(56, 218), New Size(127, 39), False, 14, True, False))
            .AppendLine("#SfSE_StatusLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:1px;")
            .AppendLine("top:263px;")
            .AppendLine("width:240px;")
            .AppendLine("height:18px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            .AppendLine(GUIBuilder.GetButtonCSS("SfSE_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(61, 36), False, 11, True, False))
        End With
        Return SB.ToString
    End Function
#End Region

#Region "HTML"
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim SB As New System.Text.StringBuilder
        With SB
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>End Shellfish Survey</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is built from GetName, so it resolves to "SfSurveyEnd.css".
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id=""SfSurveyEndForm"">")
            .AppendLine("               <div id=""TitleLabel"">Survey Completion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Percent25Button", "25 %", "OnClick=""SfSE_PercentButtonClick(25)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Percent50Button", "50 %", "OnClick=""SfSE_PercentButtonClick(50)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("Percent75Button", "75 %", "OnClick=""SfSE_PercentButtonClick(75)""", True, False, False, ""))
            ' Complete goes through the same handler as the partial buttons, passing 100 as the
            ' percentage.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CompleteButton", "Complete !", "OnClick=""SfSE_PercentButtonClick(100)""", True, False, False, ""))
            .AppendLine("               <div id=""StatusLabel""></div>")
            ' This Back button gets an empty click attribute, unlike the jQuery Mobile version,
            ' which calls HistBack(1).
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return SB.ToString
    End Function
    ''' <summary>
    ''' Returns only the inner page content, with no HTML, HEAD or BODY wrapper. Every ID carries
    ''' the SfSE_ prefix so the GetCSS rules apply.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim SB As New System.Text.StringBuilder
        With SB
            .AppendLine("               <div id=""SfSE_TitleLabel"">Survey Completion</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_Percent25Button", "25 %", "OnClick=""SfSE_PercentButtonClick(25)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_Percent50Button", "50 %", "OnClick=""SfSE_PercentButtonClick(50)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_Percent75Button", "75 %", "OnClick=""SfSE_PercentButtonClick(75)""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_CompleteButton", "Complete !", "OnClick=""SfSE_PercentButtonClick(100)""", True, False, False, ""))
            .AppendLine("               <div id=""SfSE_StatusLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SfSE_BackButton", "Back", "onClick=""HistBack(1)""", True, False, False, ""))

        End With
        Return SB.ToString
    End Function
#End Region

#Region "JS"
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim SB As New System.Text.StringBuilder
        With SB
            .AppendLine("var Survey_StartTime;")
            .AppendLine("function SfSurveyEnd_Load(){")
            .AppendLine("   var lodgeBroker = new LodgeBroker();")
            .AppendLine("   lodgeBroker.GetRecord(SfSurveyEnd_Load2);")
            .AppendLine("}")
            .AppendLine("function SfSurveyEnd_CleanUp() {")
            .AppendLine("}")
            ' The lodge name is copied into localStorage because the later insert runs in a
            ' separate callback and has no other access to this lodge object.
            .AppendLine("function SfSurveyEnd_Load2(CurrentLodge){")
            .AppendLine("   localStorage.LodgeName = CurrentLodge.LodgeName;")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            .AppendLine("   deviceBroker.GetCurrentDevice(SfSurveyEnd_Load3);")
            .AppendLine("}")
            .AppendLine("function SfSurveyEnd_Load3(CurrentDevice){")
            ' Clearing the value first means that when no device comes back, the insert receives
            ' an empty string rather than a name stored earlier.
            .AppendLine("   localStorage.CurrentDevice = '';")
            .AppendLine("   if (CurrentDevice != null){")
            .AppendLine("   localStorage.CurrentDevice = CurrentDevice.DeviceName;")
            .AppendLine("   }")
            .AppendLine("}")
            ' The percentage is parked in localStorage because the trip callback receives only the
            ' trip. localStorage holds strings, so 25 is read back as "25".
            .AppendLine("function SfSE_PercentButtonClick(Percentage){")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   localStorage.SurveyEndPercentage = Percentage;")
            .AppendLine("   tripBroker.GetCurrentTrip(SfSurveyEnd_Load4);")
            .AppendLine("}")
            .AppendLine("function SfSurveyEnd_Load4(CurrentTrip){")
            .AppendLine("   var shellfishEffortBroker = new ShellfishEffortBroker();")
            ' The trip's start time and new Date() become the effort's start and end. The lodge,
            ' device and percentage are read back from localStorage, and SfSE_GoodInsert or
            ' SfSE_BadInsert handles the outcome.
            .AppendLine("   shellfishEffortBroker.InsertShellfishEffort(localStorage.LodgeName, localStorage.CurrentDevice, CurrentTrip.TripStartTime, new Date(), localStorage.SurveyEndPercentage, SfSE_GoodInsert, SfSE_BadInsert);")
            .AppendLine("}")
            .AppendLine("function SfSE_GoodInsert(){")
            ' A successful save closes the window, calling close both through window.self and
            ' directly.
            .AppendLine("   window.self.close();")
            .AppendLine("   window.close();")
            .AppendLine("}")
            ' Of the two callback arguments, only error.message is used, shown in an alert, and
            ' the window stays open so the user can try another button.
            .AppendLine("function SfSE_BadInsert(transaction, error) {")
            .AppendLine("   alert('Error saving the information: ' + error.message);")
            .AppendLine("}")
        End With
        Return SB.ToString
    End Function
#End Region

#Region "Interface"
    ''' <summary>
    ''' This name also prefixes every generated JavaScript function, such as SfSurveyEnd_Load and
    ''' SfSurveyEnd_CleanUp, and is used in GetHTML to build the stylesheet file name.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SfSurveyEnd"
    End Function

    ''' <summary>
    ''' This form contributes no mammal markup, script or styles, so each mammal getter returns an
    ''' empty string.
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
