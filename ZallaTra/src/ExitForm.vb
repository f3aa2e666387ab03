' Builds an exit-confirmation screen as HTML, CSS and JavaScript strings for MobileFormInterface.
' Pressing Yes runs Exit_YesButtonClick, which writes "Exiting..." to EF_Status and then asks the
' browser window to close. GetName returns "Exit", which matches the prefix of the script
' functions Exit_Load and Exit_CleanUp and sets the stylesheet href to Exit.css. The mammal
' methods return the jQuery Mobile fragment, the script and the stylesheet unchanged.
Imports ZallaTra.HTMLHelper

Public Class ExitForm
    Implements MobileFormInterface

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML

        Dim sHTML As New System.Text.StringBuilder("") 'Stores Final HTML page
        With sHTML

            .AppendLine("<HTML>")
            .AppendLine("<HEAD>")
            .AppendLine("<TITLE>Exit Application</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' GetName returns "Exit", so this link requests Exit.css.
            .AppendLine("       <DIV ID=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <DIV ID=""ExitForm"">")
            .AppendLine("               <div id=""ExitApp"">Exit Application ?</div><br/>")
            .AppendLine("               <div id=""Confirm"">Are you sure ?</div><br/>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("YesButton", "Yes", "onClick=""Exit_YesButtonClick()""", True, False, False, ""))
            ' No and Back get an empty attribute string, so no click handler is attached to them
            ' in this page.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NoButton", "No", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("EF_BackButton", "Back", "", True, False, False, ""))
            .AppendLine("               <div id=""EF_Status"">&nbsp;</div>")
            .AppendLine("           </DIV>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")

        End With

        Return sHTML.ToString
    End Function

    ''' <summary>
    ''' Returns only the inner controls with EF_-prefixed ids, which are the ids the GetCSS
    ''' selectors target. Back is wired to HistBack(1).
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sHTML As New System.Text.StringBuilder
        With sHTML

            .AppendLine("               <div id=""EF_ExitApp"">Exit Application ?</div><br/>")
            .AppendLine("               <div id=""EF_Confirm"">Are you sure ?</div><br/>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("EF_YesButton", "Yes", "onClick=""Exit_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("EF_NoButton", "No", "", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("EF_BackButton", "Back", "OnClick=""HistBack(1)""", True, False, False, ""))
            .AppendLine("               <div id=""EF_Status"">&nbsp;</div>")

        End With
        Return sHTML.ToString
    End Function

    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS

        Dim sHTML As New System.Text.StringBuilder("")

        With sHTML


            ' Centres a 240px block with left 50% and margin-left -120px, half its width.
            .AppendLine("#EF_ExitApp {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   Top: 0px;")
            .AppendLine("   color: white;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("   text-align: center;")
            .AppendLine("}")
            .AppendLine("#EF_Confirm {")
            .AppendLine(" position:absolute;")
            .AppendLine("   left:4px;")
            .AppendLine("   top: 60px;")
            .AppendLine("   color:white;")
            .AppendLine("   width:247px;")
            .AppendLine("   height:50px;")
            .AppendLine("   text-align:center;")
            .AppendLine("}")
            .AppendLine("#EF_Status {")
            .AppendLine(" position:absolute;")
            .AppendLine("   left:100px;")
            .AppendLine("   top:288px;")
            .AppendLine("   color: white")
            .AppendLine("}")

            ' The Yes and No buttons share top 152 and size 97x82. Yes covers x 4 to 101 and No
            ' covers x 139 to 236, a 38px gap, and both end at y 234.
            .AppendLine(GUIBuilder.GetButtonCSS("EF_YesButton", Color.Red, Color.Black, New Point(4, 152), New Size(97, 82), False, 16, True, False))

            .AppendLine(GUIBuilder.GetButtonCSS("EF_NoButton", Color.Red, Color.Black, New Point(139, 152), New Size(97, 82), False, 16, True, False))

            ' Back shares top 288 with EF_Status. It ends at x 84, so the status text at left 100
            ' sits just to its right.
            .AppendLine(GUIBuilder.GetButtonCSS("EF_BackButton", Color.LightBlue, Color.Black, New Point(4, 288), New Size(80, 34), False, 11, True, False))

        End With

        Return sHTML.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS

        Dim sHTML As New System.Text.StringBuilder("")

        With sHTML

            ' Clears the status text on each load, so an "Exiting..." left from an earlier attempt
            ' does not persist.
            .AppendLine("function Exit_Load() {")
            .AppendLine("   document.getElementById('EF_Status').innerHTML = '';")
            .AppendLine("}")
            .AppendLine("function Exit_CleanUp() {")
            .AppendLine("}")
            .AppendLine("function Exit_YesButtonClick() {")

            ' The status is set before closing. If the browser refuses to close the window, this
            ' text stays visible.
            .AppendLine("   document.getElementById('EF_Status').innerHTML = 'Exiting...';")
            ' window.self refers to the same window object as window, so both calls target the
            ' current window. Browsers generally honour close() only for windows opened by script.
            .AppendLine("   window.self.close();")
            .AppendLine("   window.close();")
            .AppendLine("}")

        End With

        Return sHTML.ToString
    End Function

    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "Exit"
    End Function

    ''' <summary>
    ''' The mammal page is exactly the jQuery Mobile fragment, so it uses the same EF_ ids that
    ''' GetMammalCSS styles.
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
