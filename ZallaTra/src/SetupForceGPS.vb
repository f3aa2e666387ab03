''' <summary>
''' Builds the setup screen that asks whether a GPS position reading is required before a catch is
''' entered, as CSS, HTML and JavaScript strings. On load, the generated script reads the current
''' setting and marks the matching button with an asterisk. Yes and No save the choice through
''' SettingBroker, mirror it in localStorage.ForceGPS and move the asterisk at once. Saving Yes also
''' sets the stored location to null before returning to Setup.html, while saving No returns
''' directly and Back returns without saving. CleanUp strips both asterisks, and the Mammal methods
''' return the jQuery Mobile markup, the same script and the same CSS.
''' </summary>
Public Class SetupForceGPS
    Implements MobileFormInterface

    ''' <summary>
    ''' The title and description span the full 240-pixel width. The description ends at y 210 (43 +
    ''' 167), and Yes at x 18 and No at x 153, each 83 wide, sit side by side 7 pixels below it at y
    ''' 217.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("#SetupForceGPSForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SFG_Title{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:36px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")
            .AppendLine("#SFG_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:43px;")
            .AppendLine("width:240px;")
            .AppendLine("height:167px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("SFG_YesButton", Color.Red, Color.Black, New Point(18, 217), New Size(83, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SFG_NoButton", Color.Red, Color.Black, New Point(153, 217), New Size(83, 55), False, 16, True, False))
            ' Back uses the same colours, position and size as SD_BackButton in SetupDevice.
            .AppendLine(GUIBuilder.GetButtonCSS("SFG_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 34), False, 11, True, False))
        End With

        Return tempBuilder.ToString()
    End Function

    ''' <summary>
    ''' The standalone page links GetName's value plus .css, which gives SetupForceGPS.css. Its Back
    ''' button calls SFGL_BackButtonClick, the name defined in GetJS.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Force GPS</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen""/>")
            .AppendLine("           <div id=""SetupForceGPSForm"">")
            .AppendLine("               <div id=""Title"">Require GPS</div>")
            .AppendLine("               <div id=""DescriptionLabel"">Do you wish to require a GPS position reading before entering a catch ?</div>")
            ' The fifth GUIBuilder argument is False for Yes and No here but True in the jQuery
            ' Mobile page, while Back passes True in both.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_YesButton", "Yes", "OnClick=""SFG_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_NoButton", "No", "OnClick=""SFG_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_BackButton", "Back", "OnClick=""SFGL_BackButtonClick()""", True, True, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return tempBuilder.ToString
    End Function

    ''' <summary>
    ''' Returns only the controls, with no page wrapper or stylesheet link. Here the title and
    ''' description ids carry the SFG_ prefix that the CSS rules select on.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("               <div id=""SFG_Title"">Require GPS</div>")
            .AppendLine("               <div id=""SFG_DescriptionLabel"">Do you wish to require a GPS position reading before entering a catch ?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_YesButton", "Yes", "OnClick=""SFG_YesButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_NoButton", "No", "OnClick=""SFG_NoButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SFG_BackButton", "Back", "OnClick=""SFGL_BackButtonClick()""", True, True, False, ""))

        End With

        Return tempBuilder.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim tempBuilder As New System.Text.StringBuilder
        With tempBuilder
            ' The setting is read asynchronously and handed to SetupForceGPS_Load2, which does the
            ' marking.
            .AppendLine("function SetupForceGPS_Load(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.GetCurrentSetting(SetupForceGPS_Load2);")
            .AppendLine("}")

            .AppendLine("function SetupForceGPS_Load2(Setting){")
            ' With no stored setting, neither button is marked. Any GPSRequired value that is not
            ' == true, including false or undefined, marks No.
            .AppendLine("   if (Setting != null){")
            .AppendLine("       if (Setting.GPSRequired == true) {")
            .AppendLine("           SetButtonText(document.getElementById('SFG_YesButton'),'Yes*');")
            .AppendLine("       }")
            .AppendLine("       else {")
            .AppendLine("           SetButtonText(document.getElementById('SFG_NoButton'), 'No*');")
            .AppendLine("       }")

            .AppendLine("   }")
            .AppendLine("}")
            ' Resets both labels because the asterisk is written into the button text itself.
            ' Load2 marks one button without unmarking the other, so without this reset a later
            ' load could leave both marked.
            .AppendLine("function SetupForceGPS_CleanUp() {")
            .AppendLine("   SetButtonText(document.getElementById('SFG_YesButton'), 'Yes');")
            .AppendLine("   SetButtonText(document.getElementById('SFG_NoButton'), 'No');")
            .AppendLine("}")

            .AppendLine("function SFG_YesButtonClick(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            ' The broker call is asynchronous, so localStorage and the labels change before the
            ' save is known to succeed. A failed save still leaves the new mark showing, and only
            ' the alert reports the error.
            .AppendLine("   settingBroker.UpdateGPSRequired(true, SFGY_GoodUpdate, SFGY_BadUpdate);")
            .AppendLine("   localStorage.ForceGPS = 'Yes';")
            .AppendLine("   SetButtonText(document.getElementById('SFG_NoButton'), 'No');")
            .AppendLine("   SetButtonText(document.getElementById('SFG_YesButton'), 'Yes*');")
            .AppendLine("}")
            .AppendLine("function SFG_NoButtonClick(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.UpdateGPSRequired(false, SFGN_GoodUpdate, SFGN_BadUpdate);")
            .AppendLine("   localStorage.ForceGPS = 'No';")
            .AppendLine("   SetButtonText(document.getElementById('SFG_YesButton'), 'Yes');")
            .AppendLine("   SetButtonText(document.getElementById('SFG_NoButton'), 'No*');")
            .AppendLine("}")
            ' Once GPS is required, the location setting is updated to null and
            ' localStorage.LocationName is assigned null. Navigation to Setup.html waits for that
            ' second update to succeed in SFGL_GoodUpdate.
            .AppendLine("function SFGY_GoodUpdate(){")
            .AppendLine("   var settingBroker = new SettingBroker();")
            .AppendLine("   settingBroker.UpdateLocation(null, SFGL_GoodUpdate, SFGL_BadUpdate);")
            .AppendLine("   localStorage.LocationName = null;")
            .AppendLine("}")
            ' Failure callbacks read only error.message from the second argument, and a failure
            ' leaves the page open.
            .AppendLine("function SFGY_BadUpdate(transaction, error){")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")
            ' Saving No returns straight away and leaves the location setting untouched.
            .AppendLine("function SFGN_GoodUpdate(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SFGN_BadUpdate(transaction,error) {")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")
            .AppendLine("function SFGL_GoodUpdate(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SFGL_BadUpdate(transaction, error){")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")
            ' Back leaves without saving anything or changing localStorage.
            .AppendLine("function SFGL_BackButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
        End With

        Return tempBuilder.ToString
    End Function

    ''' <summary>
    ''' Used to build the stylesheet link in GetHTML, and it matches the prefix of
    ''' SetupForceGPS_Load and SetupForceGPS_CleanUp.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupForceGPS"
    End Function

    ''' <summary>
    ''' The Mammal variants reuse the jQuery Mobile page, the same script and the same CSS, so an
    ''' edit to any of those applies to both outputs.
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
