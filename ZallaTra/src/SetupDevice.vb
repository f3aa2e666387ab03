''' <summary>
''' Builds the device-name setup screen as CSS, HTML and JavaScript strings, each produced by its
''' own Get method through a StringBuilder. The markup uses the ids SD_DeviceLabel,
''' SD_DeviceTextBox, SD_DoneButton and SD_BackButton. The CSS rules position those same ids and the
''' script reads them, so a rename has to be made in all three places. On load, the generated script
''' fills the text box from the current device. On Done it asks the DeviceBroker whether a device
''' exists, inserts or updates the name to match, and returns to Setup.html on success. The Mammal
''' methods return the jQuery Mobile markup, the same script and the same CSS.
''' </summary>
Public Class SetupDevice
    Implements MobileFormInterface

    ''' <summary>
    ''' Returns a fixed 240 by 320 pixel form that is centred horizontally. Setting left to 50% with
    ''' a negative margin of half the width (120px) puts the form's middle on the page's middle. The
    ''' font and button rules come from GUIBuilder.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("#SetupDeviceForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#SD_DeviceLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:8px;")
            .AppendLine("top:0px;")
            .AppendLine("width:78px;")
            .AppendLine("height:20px;")
            .AppendLine("color:white;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("text-align:left;}")
            .AppendLine("#SD_DeviceTextBox{")
            .AppendLine("position:absolute;")
            .AppendLine("left:8px;")
            .AppendLine("top:25px;")
            .AppendLine("width:224px;")
            .AppendLine("height:29px;")
            .AppendLine("border-style:solid;")
            .AppendLine("border-width:2px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("color:white;}")
            ' Both buttons share y 291 and a size of 83 by 34. Done at x 155 ends at 238 and Back
            ' at x 1 ends at 84, so they sit at opposite ends of the 240-pixel form.
            .AppendLine(GUIBuilder.GetButtonCSS("SD_DoneButton", Color.LightBlue, Color.Black, New Point(155, 291), New Size(83, 34), False, 11, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SD_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 34), False, 11, True, False))
        End With

        Return tempBuilder.ToString()
    End Function

    ''' <summary>
    ''' Produces a standalone page whose stylesheet link is built from GetName, so it points to
    ''' SetupDevice.css. Here the name is typed into a textarea, whereas the jQuery Mobile page uses
    ''' a single-line input with the same id.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Device</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupDeviceForm"">")
            .AppendLine("               <div id=""SD_DeviceLabel"">Device</div>")
            .AppendLine("               <textarea id=""SD_DeviceTextBox""></textarea>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SD_DoneButton", "Done", "OnClick=""SD_DoneButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SD_BackButton", "Back", "OnClick=""SD_BackButtonClick()""", True, True, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine(" </BODY>")
            .AppendLine("</HTML>")
        End With

        Return tempBuilder.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner controls, without HTML, HEAD or BODY tags and without a stylesheet
    ''' link of its own.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim tempBuilder As New System.Text.StringBuilder

        With tempBuilder
            .AppendLine("               <div id=""SD_DeviceLabel"">Device</div>")
            .AppendLine("               <input type=""text"" id=""SD_DeviceTextBox"">")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SD_DoneButton", "Done", "OnClick=""SD_DoneButtonClick()""", True, True, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SD_BackButton", "Back", "OnClick=""SD_BackButtonClick()""", True, True, False, ""))
        End With

        Return tempBuilder.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim tempBuilder As New System.Text.StringBuilder
        With tempBuilder
            ' The Load and CleanUp functions are prefixed with the value GetName returns. The
            ' loader does not return the device; it passes it to SD_LoadDevice as a callback.
            .AppendLine("function SetupDevice_Load(){")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            .AppendLine("   deviceBroker.GetCurrentDevice(SD_LoadDevice);")
            .AppendLine("}")
            .AppendLine("function SetupDevice_CleanUp() {")
            .AppendLine("}")

            .AppendLine("function SD_LoadDevice(Device){")
            ' When no device is passed, the text box is left as it was.
            .AppendLine("   if (Device != null){")
            .AppendLine("       document.getElementById('SD_DeviceTextBox').value = Device.DeviceName;")
            .AppendLine("   }")
            .AppendLine("}")
            ' Done does not save directly. It first fetches the current device so that
            ' SD_DeviceExist can choose between inserting and updating.
            .AppendLine("function SD_DoneButtonClick(){")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            .AppendLine("   deviceBroker.GetCurrentDevice(SD_DeviceExist);")
            .AppendLine("}")
            .AppendLine("function SD_DeviceExist(Device){")
            ' Both branches save the text box value with the current time as the timestamp. On
            ' success each goes to Setup.html, and on failure each shows the error's message in an
            ' alert.
            .AppendLine("   var date = new Date();")
            .AppendLine("   var deviceBroker = new DeviceBroker();")
            .AppendLine("   if (Device == null){")
            .AppendLine("           deviceBroker.InsertDevice(document.getElementById('SD_DeviceTextBox').value, date, SD_GoodInsert, SD_BadInsert);")
            .AppendLine("   }")
            .AppendLine("   else{")
            .AppendLine("           deviceBroker.UpdateDevice(document.getElementById('SD_DeviceTextBox').value, date, SD_GoodUpdate, SD_BadUpdate);")
            .AppendLine("   }")
            .AppendLine("}")
            .AppendLine("function SD_BackButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SD_GoodInsert(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' Failure callbacks receive the error as the second argument and read only its message
            ' property, so the page stays open after a failed save.
            .AppendLine("function SD_BadInsert(transaction,error){")
            .AppendLine("    alert('Error: ' + error.message);")
            .AppendLine("}")
            .AppendLine("function SD_GoodUpdate(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SD_BadUpdate(transaction,error) {")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")
        End With

        Return tempBuilder.ToString
    End Function

    ''' <summary>
    ''' This name is also the CSS file name in GetHTML and the prefix of the generated Load and
    ''' CleanUp functions.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupDevice"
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
