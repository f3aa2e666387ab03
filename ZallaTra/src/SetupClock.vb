''' <summary>
''' Builds the markup, stylesheet and script for a screen that asks whether the GPS clock should be
''' used, and stores the answer in the current setting. GetCSS positions the element ids that
''' GetHTML and GetJQueryMobilePage emit, and the buttons' OnClick attributes name functions that
''' GetJS defines, so ids and function names must stay identical across all four methods. On load
''' the script reads the current setting and marks the stored choice with an asterisk. Yes or No
''' re-reads the setting, then inserts a new one or updates the existing one before returning to
''' Setup.html. The Mammal methods reuse the fragment, script and stylesheet unchanged.
''' </summary>
Public Class SetupClock
    Implements MobileFormInterface

    ''' <summary>
    ''' Returns one stylesheet string: the form container first, then one absolutely positioned rule
    ''' per label id, then the three button rules generated by GUIBuilder.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("#SetupClockForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            ' Centers the 240px-wide form: left:50% puts its left edge at the page midpoint, and
            ' -120px (half of 240) shifts it back so the midpoint falls in the middle of the form.
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SC_TitleLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:33px;")
            .AppendLine("text-align:center;")
            ' The font declaration comes from GUIBuilder.GetCSSFont and is placed inside the rule,
            ' so it must stay between the opening selector line and the closing brace.
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SC_GPSDescLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:15px;")
            .AppendLine("top:37px;")
            .AppendLine("width:76px;")
            .AppendLine("height:15px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, False, False))
            .AppendLine("color:white;}")
            .AppendLine("#SC_GPSTimeLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:93px;")
            .AppendLine("top:37px;")
            .AppendLine("width:145px;")
            .AppendLine("height:15px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SC_SystemDescLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:15px;")
            .AppendLine("top:55px;")
            .AppendLine("width:76px;")
            .AppendLine("height:15px;")
            .AppendLine("color:white;")
            .AppendLine("text-align:left;}")
            .AppendLine("#SC_SystemTimeLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:93px;")
            .AppendLine("top:55px;")
            .AppendLine("width:145px;")
            .AppendLine("height:15px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, True, False))
            .AppendLine("text-align:left;}")
            .AppendLine("#SC_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:6px;")
            .AppendLine("top:82px;")
            .AppendLine("width:240px;")
            .AppendLine("height:83px;")
            .AppendLine("text-align:left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SC_UseGPSLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:172px;")
            .AppendLine("width:240px;")
            .AppendLine("height:33px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(18, True, False))
            .AppendLine("text-align:center;}")
            ' Yes and No share colours and a 70x55 size and differ only in their Point, which sets
            ' where each button sits; the Back button uses its own colours, size and point near
            ' the bottom of the 320px form.
            .AppendLine(GUIBuilder.GetButtonCSS("SC_YesButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(21, 215), New System.Drawing.Size(70, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SC_NoButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(153, 215), New System.Drawing.Size(70, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SC_BackButton", System.Drawing.Color.SkyBlue, System.Drawing.Color.White, New System.Drawing.Point(1, 291), New System.Drawing.Size(120, 32), False, 11, True, False))
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Builds a standalone page: the stylesheet link and the SetupClockForm container wrap the same
    ''' labels and buttons that GetJQueryMobilePage returns on its own.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Clock</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet href is built from GetName, so it resolves to SetupClock.css;
            ' renaming the form changes the file the page asks for.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupClockForm"">")
            .AppendLine("               <div id=""SC_TitleLabel"">GPS Clock</div>")
            .AppendLine("               <div id=""SC_GPSDescLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_GPSTimeLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_SystemDescLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_SystemTimeLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_DescriptionLabel"">The GPS clock should normally be used.</div>")
            .AppendLine("               <div id=""SC_UseGPSLabel"">Use GPS Clock?</div>")
            ' The function named in each OnClick attribute is defined in GetJS, and the button id
            ' must match both its GetButtonCSS selector and the getElementById lookup in
            ' SC_LoadSetting.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_YesButton", "Yes", "OnClick=""SC_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_NoButton", "No", "OnClick=""SC_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_BackButton", "Back", "OnClick=""SC_BackButtonClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner labels and buttons, without the HTML shell, the stylesheet link or
    ''' the SetupClockForm container, for a host page to insert.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("               <div id=""SC_TitleLabel"">GPS Clock</div>")
            .AppendLine("               <div id=""SC_GPSDescLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_GPSTimeLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_SystemDescLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_SystemTimeLabel"">&nbsp;</div>")
            .AppendLine("               <div id=""SC_DescriptionLabel"">The GPS clock should normally be used.</div>")
            .AppendLine("               <div id=""SC_UseGPSLabel"">Use GPS Clock?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_YesButton", "Yes", "OnClick=""SC_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_NoButton", "No", "OnClick=""SC_NoButtonClick()""", True, False, False, ""))
            'WI 1202: adding back button to go back to the setup page
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SC_BackButton", "Back", "OnClick=""SC_BackButtonClick()""", True, False, False, ""))

        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Returns the page script; every data access goes through SettingBroker methods that report
    ''' back through callbacks, so each step continues in the function passed to it rather than
    ''' after the call.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("function SetupClock_Load(){")
            .AppendLine("   var settingBroker = new SettingBroker;")
            ' GetCurrentSetting hands its result to SC_LoadSetting instead of returning it, so the
            ' button labels change only once that callback runs.
            .AppendLine("   settingBroker.GetCurrentSetting(SC_LoadSetting);")
            .AppendLine("}")
            .AppendLine("function SetupClock_CleanUp() {")
            .AppendLine("}")
            .AppendLine("function SC_LoadSetting(Setting){")
            .AppendLine("   if (Setting != null) {")
            ' Only the string 'true' marks Yes; any other non-null value, including a boolean
            ' true, marks No, and a null setting leaves both labels unmarked.
            .AppendLine("       if (Setting.UseGPSClock == 'true') {")
            .AppendLine("           SetButtonText(document.getElementById('SC_YesButton'), 'Yes*');")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           SetButtonText(document.getElementById('SC_NoButton'), 'No*');")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")
            ' The setting is read again at click time rather than reused from load, so the branch
            ' in SC_SettingExist_Yes reflects whatever is stored at that moment.
            .AppendLine("function SC_YesButtonClick(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(SC_SettingExist_Yes);")
            .AppendLine("}")
            .AppendLine("function SC_SettingExist_Yes(Setting){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   var date = new Date();")
            .AppendLine("   if (Setting == null) {")
            ' With no setting stored, a new one is created that holds only the GPS choice and the
            ' current date, with null for the other three values.
            .AppendLine("       settingBroker.InsertSetting(true,null,date,null,null,SC_GoodInsert,SC_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else {")
            ' An existing setting keeps its hours offset, location name and GPSRequired value;
            ' only the GPS flag and the date are replaced.
            .AppendLine("       settingBroker.UpdateSetting(true,Setting.HoursFromGreenwichMeanTime,date,Setting.LocationName,Setting.GPSRequired,SC_GoodUpdate, SC_BadUpdate);")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SC_NoButtonClick(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(SC_SettingExist_No);")
            .AppendLine("}")
            .AppendLine("function SC_SettingExist_No(Setting){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   var date = new Date();")
            .AppendLine("   if (Setting == null) {")
            ' Mirrors SC_SettingExist_Yes exactly, except that false is stored as the GPS choice.
            .AppendLine("       settingBroker.InsertSetting(false,null,date,null,null,SC_GoodInsert,SC_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else {")
            .AppendLine("       settingBroker.UpdateSetting(false,Setting.HoursFromGreenwichMeanTime,date,Setting.LocationName,Setting.GPSRequired,SC_GoodUpdate, SC_BadUpdate);")
            .AppendLine("   }")
            .AppendLine("}")
            ' After a successful save the user returns to Setup.html; insert and update share this
            ' exit.
            .AppendLine("function SC_GoodInsert(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' On failure the message is shown and the page stays open, so the user can choose
            ' again.
            .AppendLine("function SC_BadInsert(transaction,error){")
            .AppendLine("  alert('Error' + error.message);")
            .AppendLine("}")
            .AppendLine("function SC_GoodUpdate(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SC_BadUpdate(transaction,error){")
            .AppendLine("  alert('Error' + error.message);")
            .AppendLine("}")
            'WI 1202: adding back button to go back to the setup page
            .AppendLine("function SC_BackButtonClick(){")
            ' Back leaves without reading or saving any setting.
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")

        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' The returned name also forms the SetupClock_Load and SetupClock_CleanUp function names in
    ''' GetJS and the stylesheet file name in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupClock"
    End Function
#Region "Mammal Stuff"
    ''' <summary>
    ''' The Mammal variants return exactly what the standard methods return.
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
#End Region
End Class
