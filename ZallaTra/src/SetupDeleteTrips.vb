''' <summary>
''' Builds the markup, stylesheet and script for a screen that asks whether to delete every trip.
''' GetCSS positions the title, description and three buttons that the page methods emit, and each
''' button's OnClick names a function in GetJS. Yes asks TripBroker to delete all trips, and on
''' success shows a confirmation and returns to Setup.html. No and Back return to Setup.html without
''' touching any data. The Mammal methods reuse the fragment, script and stylesheet unchanged.
''' </summary>
Public Class SetupDeleteTrips
    Implements MobileFormInterface

    ''' <summary>
    ''' Uses the same centering as the clock screen, with left:50% and a margin of -120px for a
    ''' 240px form, but the form is 294px tall.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("#SetupDeleteTripsForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height:294px;")
            .AppendLine("}")

            .AppendLine("#SDT_Title{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:0px;")
            .AppendLine("width:240px;")
            .AppendLine("height:29px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")

            .AppendLine("#SDT_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:103px;")
            .AppendLine("width:240px;")
            .AppendLine("height:72px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")

            ' Yes and No sit on the same row at y=188 with a 70x55 size; Back uses its own size
            ' and light blue colour near the bottom.
            .AppendLine(GUIBuilder.GetButtonCSS("SDT_YesButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(21, 188), New System.Drawing.Size(70, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SDT_NoButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(153, 188), New System.Drawing.Size(70, 55), False, 16, True, False))
            .AppendLine(GUIBuilder.GetButtonCSS("SDT_BackButton", System.Drawing.Color.LightBlue, System.Drawing.Color.Black, New System.Drawing.Point(1, 291), New System.Drawing.Size(83, 34), False, 11, True, False))
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Wraps the labels and buttons in a full HTML page whose stylesheet link is built from
    ''' GetName, giving SetupDeleteTrips.css.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Delete Trips</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupDeleteTripsForm"">")
            .AppendLine("               <div id=""Title"">Delete All Trips</div>")
            .AppendLine("               <div id=""DescriptionLabel"">Do you wish to delete all trips ?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("YesButton", "Yes", "OnClick=""SDT_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NoButton", "No", "OnClick=""SDT_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDT_BackButton", "Back", "", True, True, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' The SDT_ ids in this fragment are the ones GetCSS styles, and every button here names a
    ''' handler defined in GetJS.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("               <div id=""SDT_Title"">Delete All Trips</div>")
            .AppendLine("               <div id=""SDT_DescriptionLabel"">Do you wish to delete all trips ?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDT_YesButton", "Yes", "OnClick=""SDT_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDT_NoButton", "No", "OnClick=""SDT_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDT_BackButton", "Back", "OnClick=""SDT_BackButtonClick()""", True, True, False, ""))
        End With
        Return s.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim s As New System.Text.StringBuilder
        With s
            ' Nothing needs loading or releasing here, so both lifecycle functions are empty.
            .AppendLine("function SetupDeleteTrips_Load(){}")
            .AppendLine("function SetupDeleteTrips_CleanUp() {")
            .AppendLine("}")
            .AppendLine("function SDT_YesButtonClick(){")
            ' Deletion runs as soon as Yes is pressed, since the page itself is the only
            ' confirmation step, and the outcome arrives through the two callbacks.
            .AppendLine("   var tripBroker = new TripBroker;")
            .AppendLine("   tripBroker.DeleteAllTrips(SDT_GoodDelete, SDT_BadDelete);")
            .AppendLine("}")
            ' No gives the same result as Back, returning to Setup.html with nothing deleted.
            .AppendLine("function SDT_NoButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' The success alert is shown before navigation, so the user sees it before the page is
            ' replaced.
            .AppendLine("function SDT_GoodDelete(){")
            .AppendLine("   alert('All trips were successfully deleted');")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' On failure the error message is shown and the page stays open; trips that were not
            ' deleted remain.
            .AppendLine("function SDT_BadDelete(transaction, error){")
            .AppendLine("   alert('Error' + error.message);")
            .AppendLine("}")
            .AppendLine("function SDT_BackButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' The returned name also forms the SetupDeleteTrips_Load and SetupDeleteTrips_CleanUp function
    ''' names in GetJS and the stylesheet file name in GetHTML.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupDeleteTrips"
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
