' Builds the markup, stylesheet and script for a screen that asks whether the fishing trip is
' over, each returned as a string through MobileFormInterface. The element ids (DF_YesButton,
' DF_NoButton, DF_StatusLabel, DF_BackButton, DF_DoneFishingTripLabel) link the HTML fragments to
' the GetCSS rules and to the GetJS handlers, so renaming one means renaming it in all three. Yes
' either reads GPS and then stamps the trip and fishery end time with the coordinates, or, when
' GPS is switched off, stamps it with null coordinates. Success loads Anglers.html, and No loads
' FishNow.html. The mammal variant changes only label text and reuses the same script and
' stylesheet.
Imports ZallaTra.HTMLHelper

Public Class DoneFishing
    Implements MobileFormInterface

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sHTML As New System.Text.StringBuilder
        With sHTML

            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Done Fishing</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The href is built from GetName, so it becomes DoneFishing.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""DoneFishingForm"">")
            .AppendLine("               <div id=""DF_DoneFishingTripLabel"">Done Fishing Trip?</div>")
            ' The OnClick string is passed through as an attribute and calls DF_YesButtonClick
            ' from the GetJS script.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_YesButton", "Yes. Done Fishing", "OnClick=""DF_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_NoButton", "No. Continue Fishing", "OnClick=""DF_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""DF_StatusLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return sHTML.ToString

    End Function

    ''' <summary>
    ''' Returns only the inner controls, without the HTML/BODY wrapper or the DoneFishingForm
    ''' container. The Back button here calls HistBack(1) and passes True as its fifth argument,
    ''' where the full page passes an empty attribute string and False.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sHTML As New System.Text.StringBuilder
        With sHTML

            .AppendLine("               <div id=""DF_DoneFishingTripLabel"">Done Fishing Trip?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_YesButton", "Yes. Done Fishing", "OnClick=""DF_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_NoButton", "No. Continue Fishing", "OnClick=""DF_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""DF_StatusLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_BackButton", "Back", "OnClick=""HistBack(1)""", True, True, False, ""))
        End With
        Return sHTML.ToString
    End Function

    ''' <summary>
    ''' The form is 240px wide and centred: left 50% plus margin-left -120px, which is half the
    ''' width, so on a 400px screen its left edge sits at 200 - 120 = 80.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sHTML As New System.Text.StringBuilder
        With sHTML
            .AppendLine("#DoneFishingForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#DF_DoneFishingTripLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:8px;")
            .AppendLine("width:240px;")
            .AppendLine("height:33px;")
            .AppendLine("color:white;")
            .AppendLine("margin:auto;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("text-align:center;}")

            ' The Yes button spans x 8 to 232 inside the 240px form, leaving 8px on each side. It
            ' runs from y 54 to 139, so No at y 170 leaves a 31px gap.
            .AppendLine(GUIBuilder.GetButtonCSS("DF_YesButton", Color.SaddleBrown, Color.White, New Point(8, 54), New Size(224, 85), False, 15, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS("DF_NoButton", Color.SaddleBrown, Color.White, New Point(8, 170), New Size(224, 85), False, 15, True, False))

            ' The top value of 257 puts the status text just under the No button, which ends at
            ' 170 + 85 = 255.
            .AppendLine("#DF_StatusLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:257px;")
            .AppendLine("text-align:center;")
            .AppendLine("width:240px;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(8, False, False))
            .AppendLine("color:white;}")

            .AppendLine(GUIBuilder.GetButtonCSS("DF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 34), False, 11, True, False))
        End With
        Return sHTML.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sHTML As New System.Text.StringBuilder
        With sHTML

            ' The load step does nothing. The clean-up step drops the 'anglers' entry from
            ' localStorage and blanks the status label, so no old message shows on the next visit.
            .AppendLine("function DoneFishing_Load() {")
            .AppendLine("}")
            .AppendLine("function DoneFishing_CleanUp() {")
            .AppendLine("   localStorage.removeItem('anglers');")
            .AppendLine("   document.getElementById('DF_StatusLabel').innerHTML = '';")
            .AppendLine("}")
            .AppendLine("function DF_YesButtonClick() {")
            ' Only the exact string 'No' skips GPS. An unset key reads as undefined, which is !=
            ' 'No', so the GPS path is taken by default.
            .AppendLine("   if(localStorage.ForceGPS != 'No') {")
            .AppendLine("       DisplayProgress('Reading GPS');")
            .AppendLine("       var gpsBroker = new GPSBroker();")
            .AppendLine("       gpsBroker.ReadGPS(DF_GoodRead, DF_BadRead, null);")
            .AppendLine("   } else {")
            .AppendLine("       var tripBroker = new TripBroker();")
            ' The same Date object is passed for both end-time arguments, so trip and fishery get
            ' identical end times.
            .AppendLine("       var date = new Date();")
            .AppendLine("       tripBroker.UpdateTripAndFishery(date, date, null, null, DF_GoodInsert, DF_BadInsert);")
            .AppendLine("   }")
            .AppendLine("}")
            ' Hides the progress indicator that DF_YesButtonClick showed, then shows the
            ' geolocation error's message in the status label. No trip update is attempted.
            .AppendLine("function DF_BadRead(error) {")
            .AppendLine("   HideProgress();")
            .AppendLine("   document.getElementById('DF_StatusLabel').innerHTML = 'GPS Error: ' + error.message;")
            .AppendLine("}")
            ' Both update paths pass the same success and failure callbacks. This path differs
            ' only in passing real coordinates instead of null.
            .AppendLine("function DF_GoodRead(position){")
            .AppendLine("   HideProgress();")
            .AppendLine("   var latitude = position.coords.latitude;")
            .AppendLine("   var longitude = position.coords.longitude;")
            .AppendLine("   var tripbroker = new TripBroker();")
            .AppendLine("   var date = new Date();")
            .AppendLine("   document.getElementById('DF_StatusLabel').innerHTML = 'Updating trip end_time and trip_fishery end_time';")
            .AppendLine("   tripbroker.UpdateTripAndFishery(date,date,latitude,longitude,DF_GoodInsert,DF_BadInsert);")
            .AppendLine("}")
            .AppendLine("function DF_NoButtonClick() {")
            .AppendLine(" loadPage('FishNow.html');")
            .AppendLine("}")
            .AppendLine("function DF_GoodInsert(){")
            .AppendLine("   loadPage('Anglers.html');")
            .AppendLine("}")
            ' The error is the second parameter. The page stays where it is after the alert, so
            ' the user can press Yes again.
            .AppendLine("function DF_BadInsert(transaction, error){")
            .AppendLine("   alert('Error: ' + error.message);")
            .AppendLine("}")

        End With
        Return sHTML.ToString

    End Function

    ''' <summary>
    ''' The stylesheet href in GetHTML is built from this name.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "DoneFishing"
    End Function

    ''' <summary>
    ''' Keeps the DF_ ids and handler names, so GetMammalJS and GetMammalCSS can return the full
    ''' script and stylesheet unchanged. Only the wording says "Trip" instead of "Fishing Trip".
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Dim sHTML As New System.Text.StringBuilder
        With sHTML

            .AppendLine("               <div id=""DF_DoneFishingTripLabel"">Done Trip?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_YesButton", "Yes.Done Trip", "OnClick=""DF_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_NoButton", "No.Continue Trip", "OnClick=""DF_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               <div id=""DF_StatusLabel""></div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("DF_BackButton", "Back", "", True, False, False, ""))


        End With
        Return sHTML.ToString

    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function

    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return GetCSS()
    End Function
End Class
