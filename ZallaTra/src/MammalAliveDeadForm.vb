''' <summary>
''' Produces the stylesheet, page markup and script for a menu where the user chooses between
''' reporting a live marine mammal and a dead, injured or sick one. GetCSS positions two title lines
''' and three buttons inside a centred 240 by 320 pixel box, using ids that GetHTML and
''' GetJQueryMobilePage write into the markup. GetHTML wraps the content in a standalone document
''' that links a stylesheet named after GetName. GetJQueryMobilePage emits only the inner fragment
''' and wires Back to a history step. Both choice buttons call the script's ADF_AliveDeadClick,
''' which loads the matching follow-up page, and the Mammal variants reuse the same CSS, fragment
''' and script.
''' </summary>
Public Class MammalAliveDeadForm
    Implements MobileFormInterface

    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("#AliveDeadForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' The two title lines are stacked: each is 24px tall, the first starting at 8px and
            ' the second at 32px, so they touch without overlapping.
            .AppendLine("#ADF_TitleLabel1 {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 8px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 24px;")
            .AppendLine("   color: white;")
            .AppendLine("   margin: auto;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("   text-align: center;")
            .AppendLine("}")

            .AppendLine("#ADF_TitleLabel2 {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 0px;")
            .AppendLine("   top: 32px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 24px;")
            .AppendLine("   color: white;")
            .AppendLine("   margin: auto;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True))
            .AppendLine("   text-align: center;")
            .AppendLine("}")

            ' The choice buttons sit at y 68 and y 140, each 60px high, leaving a 12px gap between
            ' them; Back sits at the lower left, starting 291px down.
            .AppendLine(GUIBuilder.GetButtonCSS("ADF_AliveButton", Color.Green, Color.White, New Point(8, 68), New Size(224, 60), False, 15, True))
            .AppendLine(GUIBuilder.GetButtonCSS("ADF_DeadButton", Color.Green, Color.White, New Point(8, 140), New Size(224, 60), False, 15, True))
            .AppendLine(GUIBuilder.GetButtonCSS("ADF_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11, True))
        End With

        Return sb.ToString
    End Function

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Marine Mammals Alive/Dead</TITLE></HEAD>")
            .AppendLine("<BODY>")
            ' The stylesheet link is built from GetName, so it resolves to AliveDead.css relative
            ' to the page.
            .AppendLine("   <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("       <DIV id=""AliveDeadForm"">")
            .AppendLine("           <DIV ID=""ADF_TitleLabel1"">Marine Mammal</DIV>")
            .AppendLine("           <DIV ID=""ADF_TitleLabel2"">Sightings AND incidents</DIV>")

            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_AliveButton", "Alive & Healthy", "onClick=""ADF_AliveDeadClick('Alive')""", True))
            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_DeadButton", "Dead / Injured / Sick", "onClick=""ADF_AliveDeadClick('Dead')""", True))
            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_BackButton", "Back", "", True))

            .AppendLine("       </DIV>")
            .AppendLine("   </DIV>")
            .AppendLine("</BODY>")
            .AppendLine("</HTML>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Emits only the titles and buttons, without the HTML and BODY tags or the AliveDeadForm
    ''' wrapper, so the result can be placed inside a jQuery Mobile page.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder()
        With sb
            .AppendLine("           <DIV ID=""ADF_TitleLabel1"">Marine Mammal</DIV>")
            .AppendLine("           <DIV ID=""ADF_TitleLabel2"">Sightings AND incidents</DIV>")

            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_AliveButton", "Alive & Healthy", "onClick=""ADF_AliveDeadClick('Alive')""", True))
            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_DeadButton", "Dead / Injured / Sick", "onClick=""ADF_AliveDeadClick('Dead')""", True))
            ' Unlike in GetHTML, Back here goes back one history step, and an extra True argument
            ' is passed to GetButtonHTML.
            .AppendLine("           " & GUIBuilder.GetButtonHTML("ADF_BackButton", "Back", "onClick=""HistBack(1)""", True, True))
        End With

        Return sb.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("function AliveDead_Load() {")

            .AppendLine("}")

            .AppendLine("function AliveDead_CleanUp() {")

            .AppendLine("}")

            ' Any value other than 'Alive' loads the dead/injured page, so only the Alive button's
            ' argument is compared exactly.
            .AppendLine("function ADF_AliveDeadClick(AliveDead) {")
            .AppendLine("   if(AliveDead == 'Alive') {")
            .AppendLine("       loadPage('MammalAlive.html');")
            .AppendLine("   } else {")
            .AppendLine("       loadPage('MammalDead.html');")
            .AppendLine("   }")
            .AppendLine("}")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' The mammal bundle receives the same CSS and script, and the jQuery Mobile fragment rather
    ''' than the standalone document.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return GetCSS()
    End Function

    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return GetJQueryMobilePage()
    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function

    ''' <summary>
    ''' Used as the stylesheet file name in GetHTML and matching the AliveDead_Load and
    ''' AliveDead_CleanUp script functions.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "AliveDead"
    End Function
End Class
