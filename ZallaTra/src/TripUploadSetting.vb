''' <summary>
''' Builds one mobile form as text: a stylesheet, a full HTML page, a jQuery Mobile fragment and
''' JavaScript that lets the user pick a trip and mark it for the next upload. The markup and CSS
''' share element IDs with the TUS_ prefix, and the script finds the combobox and button by those
''' IDs. Loading the form fills the combobox from TripBroker.GetRecords. Pressing Update reads the
''' selected option's text back into a trip ID and passes it to TripBroker.UpdateTripUpload. The
''' Mammal variants return the same output as the jQuery Mobile page, the script and the stylesheet.
''' </summary>
Public Class TripUploadSetting
    Implements MobileFormInterface

    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            'Adding in CSS Here
            .AppendLine("#TripUploadSettingForm {")
            .AppendLine("   position:absolute;")
            .AppendLine("   left: 50%;")
            ' The negative margin is half of the 240px width, so with left at 50% the form is
            ' centered horizontally.
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   color: white;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("   text-align: center;")
            .AppendLine("}")

            .AppendLine("#TUS_UploadTrips{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:29px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("color:white;}")

            'Back Button
            .AppendLine(GUIBuilder.GetButtonCSS("TUS_BackButton", Drawing.Color.LightBlue, Drawing.Color.Black, New Drawing.Point(1, 291), New Drawing.Size(83, 34), False, 11, True, False))
            ' The Update button sits below the combobox at y 75 plus 28 high. Both are 224px wide,
            ' which leaves an 8px margin on each side of the 240px form.
            .AppendLine(GUIBuilder.GetButtonCSS("TUS_DisableButton", Drawing.Color.Green, Drawing.Color.Black, New Drawing.Point(8, 115), New Drawing.Size(224, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetComboboxCSS("TUS_TripCombobox", New Drawing.Point(8, 75), New Drawing.Size(224, 28), 12, False, False, NullInt))
        End With
        Return sb.ToString()
    End Function

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("<TITLE>Trip Upload Setting</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet href comes from GetName, so this page loads "TripUploadSetting.css".
            ' Renaming the form changes the file it asks for.
            .AppendLine("       <DIV ID=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <DIV ID=""TripUploadSettingForm"">")
            .AppendLine("               <div id=""TUS_UploadTrips""> Select a trip to upload next time you send to BRAVETRA </div>")
            ' The click handler TUS_DisableUpload is defined in GetJS, so the two strings must use
            ' the same function name.
            .AppendLine("           " & GUIBuilder.GetButtonHTML("TUS_DisableButton", "Update", "OnClick=""TUS_DisableUpload()""", True, False, False, ""))
            ' In this full page the Back button has no click handler. The jQuery Mobile fragment
            ' gives it HistBack(1).
            .AppendLine("           " & GUIBuilder.GetButtonHTML("TUS_BackButton", "Back", "", True, False, False, ""))
			.AppendLine("           " & GUIBuilder.GetComboboxHTML("TUS_TripCombobox", "", False))
			.AppendLine("           </DIV>")
			.AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString()
    End Function

	''' <summary>
	''' Returns only the form's inner elements, with no HTML, BODY or stylesheet wrapper.
	''' </summary>
	Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
		Dim sb As New System.Text.StringBuilder
		With sb
			.AppendLine("               <div id=""TUS_UploadTrips""> Select a trip to upload next time you send to BRAVETRA </div>")
			.AppendLine("           " & GUIBuilder.GetButtonHTML("TUS_DisableButton", "Update", "OnClick=""TUS_DisableUpload()""", True, False, False, ""))
            .AppendLine("           " & GUIBuilder.GetButtonHTML("TUS_BackButton", "Back", "onClick=""HistBack(1)""", True, True, False, ""))
            .AppendLine("           " & GUIBuilder.GetComboboxHTML("TUS_TripCombobox", "", False))

		End With
		Return sb.ToString()
	End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder()
        With sb
            .AppendLine("function TripUploadSetting_Load(){")
            .AppendLine("   var tripBroker = new TripBroker();")
            .AppendLine("   tripBroker.GetRecords(TripUploadSetting_Load2);")
            .AppendLine("}")

            .AppendLine("function TripUploadSetting_Load2(Trips){")
            ' Clears the old options first so that reloading the form does not add the trips a
            ' second time.
            .AppendLine("   document.getElementById('TUS_TripCombobox').options.length = 0;")
            .AppendLine("   if (Trips.length > 0){")
            .AppendLine("       for(var i = 0; i < Trips.length; i++) {")
            ' The Option gets only its text, so its value is that same text, for example "Trip 7
            ' on <date>". TUS_DisableUpload depends on this layout.
            .AppendLine("       document.getElementById('TUS_TripCombobox').options[i] = new Option('Trip' + ' ' + Trips[i].TripID + ' on '  + ToDBDateTime(Trips[i].TripStartTime));")
            .AppendLine("       }")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function TUS_DisableUpload(){")
            .AppendLine("   var item = document.getElementById('TUS_TripCombobox').value;")
            ' Splitting on spaces and taking index 1 turns "Trip 7 on ..." into "7". If no trip is
            ' listed, the value is empty and index 1 is undefined.
            .AppendLine("   var TripID = item.split(' ')[1];")

            .AppendLine("   var tripBroker = new TripBroker();")
            ' The broker calls TUS_GoodUpdate on success and TUS_BadUpdate on error, so each
            ' result is shown to the user as an alert.
            .AppendLine("   tripBroker.UpdateTripUpload(TripID,TUS_GoodUpdate,TUS_BadUpdate);")
            .AppendLine("}")

            .AppendLine("function TUS_GoodUpdate(){")
            .AppendLine("   alert('Update Successful');")
            .AppendLine("}")
            ' The message is joined to "Error" with no separator between them.
            .AppendLine("function TUS_BadUpdate(transaction, error){")
            .AppendLine("   alert('Error' + error.message);")
            .AppendLine("}")

            ' Has no body, so the form keeps no state that needs releasing.
            .AppendLine("function TripUploadSetting_CleanUp() {")
            .AppendLine("}")
        End With
        Return sb.ToString()
    End Function

    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "TripUploadSetting"
    End Function

    ''' <summary>
    ''' Returns the jQuery Mobile fragment, not the full page that GetHTML builds.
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
