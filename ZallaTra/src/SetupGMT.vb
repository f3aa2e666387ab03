''' <summary>
''' Builds the CSS, HTML and JavaScript for a mobile page where the user keys in an hours-from-GMT
''' offset on an on-screen digit pad and saves it as a setting. GetHTML wraps the controls in a full
''' document that links a stylesheet named after GetName, while GetJQueryMobilePage emits only the
''' controls; both use the SG_ ids that GetCSS positions and GetJS looks up, so an id changed in one
''' place must change in all four. In the script, the digit and decimal buttons append to the text
''' box, and Done validates the text before asking SettingBroker whether a setting already exists.
''' SG_SettingExist then inserts or updates the setting, and either success returns to Setup.html.
''' The three Mammal methods return empty strings.
''' </summary>
Public Class SetupGMT : Implements MobileFormInterface

    ''' <summary>
    ''' Every element is placed with absolute pixel coordinates inside a 240x320 container, so
    ''' moving one control means checking its neighbours' top and height values by hand.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' left:50% with margin-left of -120px, half the 240px width, centres the form
            ' horizontally.
            .AppendLine("#SetupGMTForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SG_Title{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:2px;")
            .AppendLine("width:240px;")
            .AppendLine("height:29px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GetCSSFont(16, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SG_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:4px;")
            .AppendLine("top:31px;")
            .AppendLine("width:234px;")
            .AppendLine("height:100px;")
            .AppendLine("   " & GetCSSFont(10, True, False))
            .AppendLine("color:white;}")
            ' The ten digit buttons form two rows of five 39x39 squares, at top 136 and top 181,
            ' with left edges at 4, 50, 95, 141 and 187, a step of about 46px.
            .AppendLine(GetButtonCSS("SG_NumberOneButton", Drawing.Color.White, Drawing.Color.Black, New Point(4, 136), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberTwoButton", Drawing.Color.White, Drawing.Color.Black, New Point(50, 136), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberThreeButton", Drawing.Color.White, Drawing.Color.Black, New Point(95, 136), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberFourButton", Drawing.Color.White, Drawing.Color.Black, New Point(141, 136), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberFiveButton", Drawing.Color.White, Drawing.Color.Black, New Point(187, 136), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberSixButton", Drawing.Color.White, Drawing.Color.Black, New Point(4, 181), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberSevenButton", Drawing.Color.White, Drawing.Color.Black, New Point(50, 181), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberEightButton", Drawing.Color.White, Drawing.Color.Black, New Point(95, 181), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberNineButton", Drawing.Color.White, Drawing.Color.Black, New Point(141, 181), New Size(39, 39), False))
            .AppendLine(GetButtonCSS("SG_NumberZeroButton", Drawing.Color.White, Drawing.Color.Black, New Point(187, 181), New Size(39, 39), False))
            ' The label and text box share the band from 229 to 261, which ends above the Done and
            ' Clear row at 268.
            .AppendLine("#SG_HoursLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:16px;")
            .AppendLine("top:235px;")
            .AppendLine("width:148px;")
            .AppendLine("height:22px;")
            .AppendLine("   " & GetCSSFont(12, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SG_HoursTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:165px;")
            .AppendLine("top:229px;")
            .AppendLine("width:46px;")
            .AppendLine("height:32px;")
            .AppendLine("background-color:white;")
            .AppendLine("   " & GetCSSFont(16, True, False))
            .AppendLine("color:black;}")
            ' Done and Clear share the row at top 268, and the two 63px buttons start at 84 and
            ' 174.
            .AppendLine(GetButtonCSS("SG_DoneButton", Drawing.Color.LightBlue, Drawing.Color.Black, New Point(84, 268), New Size(63, 23), False, 14, True, False))
            .AppendLine(GetButtonCSS("SG_ClearButton", Drawing.Color.LightBlue, Drawing.Color.Black, New Point(174, 268), New Size(63, 23), False, 14, True, False))
            ' Back and Decimal split the bottom strip at top 291 into two 120px halves starting at
            ' 1 and 120, together matching the form's 240px width.
            .AppendLine(GetButtonCSS("SG_BackButton", Drawing.Color.SkyBlue, Drawing.Color.White, New Point(1, 291), New Size(120, 32), False, 11, True, False))
            .AppendLine(GetButtonCSS("SG_DecimalButton", Drawing.Color.SkyBlue, Drawing.Color.White, New Point(120, 291), New Size(120, 32), False, 11, True, False))
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' The stylesheet link is built from GetName, so it requests SetupGMT.css, and renaming GetName
    ''' changes the file the page asks for.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder

        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup GMT</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id=""SetupGMTForm"">")
            .AppendLine("               <div id=""SG_Title"">GMT Offset</div>")
            ' The description is split across two AppendLine calls, so the markup holds a line
            ' break and indentation inside the text, which the browser collapses to a single
            ' space.
            .AppendLine("               <div id=""SG_DescriptionLabel"">The GPS reports Greenwich Mean Time (GMT). How many hours from the GMT will you be")
            .AppendLine("                                            be fishing ? As an example, the west coast of Canada is 7 hours. The default is 7.</div>")
            ' The third GetButtonHTML argument is the inline click attribute, and each digit
            ' button passes its own digit to SG_NumberButtonClick.
            .AppendLine("               " & GetButtonHTML("SG_NumberOneButton", "1", "OnClick=""SG_NumberButtonClick(1)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberTwoButton", "2", "OnClick=""SG_NumberButtonClick(2)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberThreeButton", "3", "OnClick=""SG_NumberButtonClick(3)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberFourButton", "4", "OnClick=""SG_NumberButtonClick(4)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberFiveButton", "5", "OnClick=""SG_NumberButtonClick(5)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberSixButton", "6", "OnClick=""SG_NumberButtonClick(6)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberSevenButton", "7", "OnClick=""SG_NumberButtonClick(7)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberEightButton", "8", "OnClick=""SG_NumberButtonClick(8)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberNineButton", "9", "OnClick=""SG_NumberButtonClick(9)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberZeroButton", "0", "OnClick=""SG_NumberButtonClick(0)""", True, False, False, ""))
            .AppendLine("               <div id=""SG_HoursLabel"">Hours from GMT:</div>")
            ' A textarea is used rather than an input, and the script reads and writes its value
            ' property.
            .AppendLine("               <textarea id=""SG_HoursTextBox""></textarea>")
            .AppendLine("               " & GetButtonHTML("SG_DoneButton", "Done", "OnClick=""SG_DoneButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_ClearButton", "Clear", "OnClick=""SG_ClearButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_DecimalButton", "Decimal", "OnClick=""SG_DecimalButtonClick()""", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Emits the same controls as GetHTML but without the document wrapper, the SetupGMTForm
    ''' container or the stylesheet link, so the caller must provide those.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder()
        With sb
            .AppendLine("               <div id=""SG_Title"">GMT Offset</div>")
            .AppendLine("               <div id=""SG_DescriptionLabel"">The GPS reports Greenwich Mean Time (GMT). How many hours from the GMT will you be")
            .AppendLine("                                            be fishing ? As an example, the west coast of Canada is 7 hours. The default is 7.</div>")
            .AppendLine("               " & GetButtonHTML("SG_NumberOneButton", "1", "OnClick=""SG_NumberButtonClick(1)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberTwoButton", "2", "OnClick=""SG_NumberButtonClick(2)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberThreeButton", "3", "OnClick=""SG_NumberButtonClick(3)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberFourButton", "4", "OnClick=""SG_NumberButtonClick(4)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberFiveButton", "5", "OnClick=""SG_NumberButtonClick(5)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberSixButton", "6", "OnClick=""SG_NumberButtonClick(6)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberSevenButton", "7", "OnClick=""SG_NumberButtonClick(7)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberEightButton", "8", "OnClick=""SG_NumberButtonClick(8)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberNineButton", "9", "OnClick=""SG_NumberButtonClick(9)""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_NumberZeroButton", "0", "OnClick=""SG_NumberButtonClick(0)""", True, False, False, ""))
            .AppendLine("               <div id=""SG_HoursLabel"">Hours from GMT:</div>")
            .AppendLine("               <textarea id=""SG_HoursTextBox""></textarea>")
            .AppendLine("               " & GetButtonHTML("SG_DoneButton", "Done", "OnClick=""SG_DoneButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_ClearButton", "Clear", "OnClick=""SG_ClearButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               " & GetButtonHTML("SG_DecimalButton", "Decimal", "OnClick=""SG_DecimalButtonClick()""", True, False, False, ""))
        End With
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The script shares the page's global scope, so every helper carries the SG_ prefix to keep
    ''' its name apart from other forms' functions.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder

        With sb
            ' The script looks up the SG_-prefixed ids, which GetHTML and GetJQueryMobilePage produce.
            .AppendLine("function SetupGMT_Load(){")
            ' Loading is asynchronous: SettingBroker hands the current setting to SG_LoadSetting,
            ' which fills the box once the lookup returns.
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(SG_LoadSetting);")
            .AppendLine("}")
            .AppendLine("function SetupGMT_CleanUp() {")
            .AppendLine("}")
            .AppendLine("function SG_LoadSetting(Setting){")
            ' When the broker returns null, the box is left as it was rendered, empty.
            .AppendLine("   if (Setting != null){")
            .AppendLine("       document.getElementById('SG_HoursTextBox').value = Setting.HoursFromGreenwichMeanTime;")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SG_NumberButtonClick(Number){")
            ' The value is a string, so digits are concatenated rather than added: pressing 1 and
            ' then 2 gives "12", not 3.
            .AppendLine("   document.getElementById('SG_HoursTextBox').value = document.getElementById('SG_HoursTextBox').value + Number;")
            .AppendLine("}")
            .AppendLine("function SG_DecimalButtonClick(){")
            ' Decimal appends a literal '.', and nothing stops a second one being typed, so bad
            ' text is caught only when Done is pressed.
            .AppendLine("   document.getElementById('SG_HoursTextBox').value = document.getElementById('SG_HoursTextBox').value + '.';")
            .AppendLine("}")
            .AppendLine("function SG_DoneButtonClick(){")
            ' parseFloat checks only for a leading number, so "1.2.3" passes the first test. The
            ' hours <= 24 comparison then converts the whole string, which yields NaN for "1.2.3",
            ' so the test fails and the alert shows. "12.5" passes both tests with length 4, and
            ' "12.25" fails because its length is 5. An empty box makes parseFloat return NaN and
            ' shows the alert.
            .AppendLine("   var hours = new String(document.getElementById('SG_HoursTextBox').value);")
            .AppendLine("   if(!(isNaN(parseFloat(hours)))){")
            .AppendLine("       if(hours <= 24 && hours.length <= 4) {")
            .AppendLine("           var settingBroker = new SettingBroker();")
            ' Done does not save directly. It fetches the current setting again so SG_SettingExist
            ' can choose between insert and update.
            .AppendLine("           settingBroker.GetCurrentSetting(SG_SettingExist);")
            .AppendLine("       }")
            .AppendLine("       else{")
            .AppendLine("           alert('Please Enter a valid number');")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("   else{")
            .AppendLine("       alert('Please Enter a valid number');")
            .AppendLine("   }")
            .AppendLine("}")
            ' At callback time the value is read again from the text box as a raw string, not from
            ' the validated hours variable, and the current Date is stored with it.
            .AppendLine("function SG_SettingExist(Setting){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   var date = new Date();")
            .AppendLine("   if (Setting == null){")
            ' With no existing setting, a new one is inserted that holds only the hours and the
            ' date, with null in the other three fields.
            .AppendLine("       settingBroker.InsertSetting(null, document.getElementById('SG_HoursTextBox').value, date, null, null, SG_GoodInsert,SG_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else{")
            ' An update copies UseGPSClock, LocationName and GPSRequired from the existing
            ' setting, so only the hours and the date change.
            .AppendLine("       settingBroker.UpdateSetting(Setting.UseGPSClock,document.getElementById('SG_HoursTextBox').value,date,Setting.LocationName,Setting.GPSRequired,SG_GoodUpdate,SG_BadUpdate);")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SG_ClearButtonClick(){")
            ' Clear empties the box so a fresh number can be keyed, since digits otherwise keep
            ' appending.
            .AppendLine("   document.getElementById('SG_HoursTextBox').value = '';")
            .AppendLine("}")
            .AppendLine("function SG_GoodInsert(){")
            ' A successful insert, like a successful update, navigates back to Setup.html.
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' Failure callbacks take a transaction and an error argument and show the error's
            ' message, with no space after the word Error.
            .AppendLine("function SG_BadInsert(transaction,error){")
            .AppendLine("   alert('Error' + error.message);")
            .AppendLine("}")
            .AppendLine("function SG_GoodUpdate(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SG_BadUpdate(transaction,error){")
            .AppendLine("   alert('Error' + error.message);")
            .AppendLine("}")
        End With

        Return sb.ToString
    End Function
    ''' <summary>
    ''' This name is the base of the stylesheet file GetHTML links to, and the page's load and
    ''' clean-up script functions carry the same prefix.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupGMT"
    End Function

    ''' <summary>
    ''' This form has no Mammal variant, so all three Mammal methods return empty strings.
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
