''' <summary>
''' Confirmation screen for deleting everything through TripBroker.DeleteAll. Only Yes touches data,
''' while No and Back return to setup unchanged.
''' </summary>
Public Class SetupDeleteAll
    Implements MobileFormInterface

    ''' <summary>
    ''' The selectors use the same SDA_ ids that GetJQueryMobilePage emits, so renaming an element
    ''' means changing it in both methods.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim s As New System.Text.StringBuilder
        With s
            ' Centred the same way as the other setup forms: margin-left is minus half the 240px
            ' width.
            .AppendLine("#SetupDeleteAllForm{")
            ' The form box is itself absolutely positioned, so the top and left of every
            ' absolutely positioned child below are measured from this box's corner rather than
            ' from the page.
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            ' The title box runs from top 1 to 103 (1 + 102), which leaves a 33px gap before the
            ' description label at 136. Because it spans the full 240px, text-align center centres
            ' the title within the form.
            .AppendLine("#SDA_Title{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:1px;")
            .AppendLine("width:240px;")
            .AppendLine("height:102px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")

            ' It uses the same 20pt bold font as the title, so the question reads as part of the
            ' heading block. Its 50px height ends at 186.
            .AppendLine("#SDA_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:136px;")
            .AppendLine("width:240px;")
            .AppendLine("height:50px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True, False))
            .AppendLine("color:white;}")

            ' Yes and No sit at y 188 and are 55px tall, ending at 243, below the description
            ' label that ends at 136 + 50 = 186.
            .AppendLine(GUIBuilder.GetButtonCSS("SDA_YesButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(21, 188), New System.Drawing.Size(70, 55), False, 16, True, False))
            ' No mirrors Yes horizontally. Yes spans x 21 to 91 and No spans 153 to 223, which
            ' leaves 62px between them inside the 240px form.
            .AppendLine(GUIBuilder.GetButtonCSS("SDA_NoButton", System.Drawing.Color.Red, System.Drawing.Color.Black, New System.Drawing.Point(153, 188), New System.Drawing.Size(70, 55), False, 16, True, False))
            ' Back sits in the bottom-left corner at y 291, away from the Yes and No pair. It uses
            ' light blue and an 11pt font, smaller than their 16pt.
            .AppendLine(GUIBuilder.GetButtonCSS("SDA_BackButton", System.Drawing.Color.LightBlue, System.Drawing.Color.Black, New System.Drawing.Point(1, 291), New System.Drawing.Size(83, 34), False, 11, True, False))
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Builds a complete page with HTML, HEAD and BODY wrappers, unlike GetJQueryMobilePage, which
    ''' returns only the inner elements.
    ''' </summary>
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Delete All</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet link is formed from GetName, so this page requests
            ' SetupDeleteAll.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupDeleteAllForm"">")
            .AppendLine("               <div id=""Title"">Delete Log,Trips,Guides,Lodge</div>")
            .AppendLine("               <div id=""DescriptionLabel"">Are you sure?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("YesButton", "Yes", "OnClick=""SDA_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("NoButton", "No", "OnClick=""SDA_NoButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDA_BackButton", "Back", "", True, True, False, ""))
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Emits only the inner elements; GetMammalHTML returns this same text.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("               <div id=""SDA_Title"">Delete Log, Trips, Guides, and Lodge</div>")
            .AppendLine("               <div id=""SDA_DescriptionLabel"">Are you sure?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDA_YesButton", "Yes", "OnClick=""SDA_YesButtonClick()""", True, False, False, ""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDA_NoButton", "No", "OnClick=""SDA_NoButtonClick()""", True, False, False, ""))
            ' The OnClick text names functions defined in GetJS. The markup carries only the call
            ' text, so a renamed script function must be renamed here too.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SDA_BackButton", "Back", "OnClick=""SDA_BackButtonClick()""", True, True, False, ""))
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' Load is empty because this screen shows no stored data to fetch. CleanUp likewise has no
    ''' work to do.
    ''' </summary>
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim s As New System.Text.StringBuilder
        With s
            .AppendLine("function SetupDeleteAll_Load(){}")
            .AppendLine("function SetupDeleteAll_CleanUp() {")
            .AppendLine("}")
            ' Nothing is deleted until the user presses Yes on this confirmation.
            .AppendLine("function SDA_YesButtonClick(){")
            ' A new TripBroker is created on each press, so no broker state is kept between
            ' clicks.
            .AppendLine("   var tripBroker = new TripBroker();")
            ' Only a success callback is passed. SDA_GoodDelete, and with it the return to setup,
            ' runs only when DeleteAll calls it back.
            .AppendLine("   tripBroker.DeleteAll(SDA_GoodDelete);")
            .AppendLine("}")
            .AppendLine("function SDA_NoButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            ' alert blocks until dismissed, so the return to setup happens only after the user has
            ' seen the message.
            .AppendLine("function SDA_GoodDelete(){")
            .AppendLine("   alert('All data was successfully deleted');")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
            .AppendLine("function SDA_BackButtonClick(){")
            .AppendLine("   loadPage('Setup.html');")
            .AppendLine("}")
        End With
        Return s.ToString
    End Function

    ''' <summary>
    ''' This name sets the stylesheet file that GetHTML requests and the prefix of the Load and
    ''' CleanUp script functions.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupDeleteAll"
    End Function
#Region "Mammal Stuff"
    ''' <summary>
    ''' The Mammal methods return the jQuery Mobile page, script and CSS unchanged, so an edit to
    ''' any of those three methods changes both outputs.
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
