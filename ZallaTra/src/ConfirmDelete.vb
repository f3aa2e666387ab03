''' <summary>
''' Yes/No page of the handheld app that asks before a delete. A page that opens it first sets
''' CD_YesFunction to the function that does the delete; Yes goes back and calls it, No and Back
''' only go back. It has no mammal variant.
''' </summary>
Public Class ConfirmDelete
    Implements MobileFormInterface

    ''' <summary>
    ''' The page uses the same centred 240 by 320 box as the catch summary menu. Yes spans x 4 to
    ''' 101 and No spans x 139 to 236, which leaves a 38px gap between the two red buttons.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("#ConfirmDeleteForm {")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")
            .AppendLine("#CD_DescriptionLabel{")
            .AppendLine("position:absolute;")
            .AppendLine("left:0px;")
            .AppendLine("top:60px;")
            .AppendLine("width:240px;")
            .AppendLine("height:72px;")
            .AppendLine("text-align:center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(20, True))
            .AppendLine("color:white;}")
            .AppendLine(GUIBuilder.GetButtonCSS("CD_YesButton", Color.Red, Color.Black, New Point(4, 152), New Size(97, 82), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("CD_NoButton", Color.Red, Color.Black, New Point(139, 152), New Size(97, 82), False, 16, True))
            .AppendLine(GUIBuilder.GetButtonCSS("CD_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11, True))
        End With
        Return sb.ToString
    End Function

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Confirm Delete</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet is looked up by GetName, here as ConfirmDelete.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""ConfirmDeleteForm"">")
            .Append(GetJQueryMobilePage())
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With
        Return sb.ToString
    End Function

    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            ' The question is fixed text and does not name what is being deleted.
            .AppendLine("               <div id=""CD_DescriptionLabel"">Are you sure you want to delete ?</div>")
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CD_YesButton", "Yes", "OnClick=""CD_YesButtonClick()"""))
            ' No and Back both only go back, so CD_YesFunction keeps whatever the opener stored
            ' until Yes is pressed or a later opener replaces it.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CD_NoButton", "No", "OnClick=""HistBack(1)"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("CD_BackButton", "Back", "OnClick=""HistBack(1)""", True, True))
        End With
        Return sb.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder
        With sb
            ' This page-wide holder keeps the pending delete, and null means there is nothing to
            ' run. The opener must assign it before loading this page.
            .AppendLine("var CD_YesFunction = null;")
            ' Load and CleanUp do nothing, since the only state is CD_YesFunction.
            .AppendLine("function ConfirmDelete_Load() {")
            .AppendLine("}")
            .AppendLine("function ConfirmDelete_CleanUp() {")
            .AppendLine("}")
            ' The function is taken and cleared first, so a later visit cannot run it again.
            .AppendLine("function CD_YesButtonClick() {")
            .AppendLine("   var YesFunction = CD_YesFunction;")
            .AppendLine("   CD_YesFunction = null;")
            ' The page steps back before the delete function is called. The holder is already null
            ' by then, so an error thrown by the function still leaves nothing pending.
            .AppendLine("   HistBack(1);")
            ' Yes with no function set only goes back.
            .AppendLine("   if (YesFunction != null) {")
            .AppendLine("       YesFunction();")
            .AppendLine("   }")
            .AppendLine("}")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' This name is used as the stylesheet name and as the prefix of ConfirmDelete_Load and
    ''' ConfirmDelete_CleanUp, so these must change together.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "ConfirmDelete"
    End Function

    ''' <summary>
    ''' This form has no mammal variant, so all three mammal parts are empty strings.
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
