''' <summary>
''' Generates the HTML markup and CSS rule text for absolutely positioned buttons, combo boxes, text
''' boxes, text areas, progress bars and labels on a 240 by 320 screen. Each control has a markup
''' function and a style function that must get the same name, because the markup builds element IDs
''' from that name (the control plus a wrapper ending in _div or _DIV) and the style rules select
''' those IDs. Colors pass through ColorToHexStr and font declarations come from GetCSSFont. Labels
''' are placed in percentages of DefaultWidth and DefaultHeight, while the other controls use
''' pixels. Names, text and event strings go into the output exactly as passed.
''' </summary>
Public Class GUIBuilder
    ''' <summary>
    ''' DefaultWidth and DefaultHeight are the divisors GetLabelCSS uses to turn pixel positions
    ''' into percentages, so changing them rescales every label.
    ''' </summary>
    Public Const DefaultWidth As Integer = 240
    Public Const DefaultHeight As Integer = 320
    ''' <summary>
    ''' With Y at 291 on a 320-pixel-high screen, the default back button position leaves 29 pixels
    ''' below it.
    ''' </summary>
    Public Const DefaultBackButtonX As Integer = 1
    Public Const DefaultBackButtonY As Integer = 291

    ''' <summary>
    ''' This overload fills in a 16px font, not bold and not italic, then forwards to the full
    ''' version.
    ''' </summary>
    Public Shared Function GetButtonCSS(ButtonName As String, BackColor As Color, ForeColor As Color, Location As Point, Size As Size, Center As Boolean) As String
        Return GetButtonCSS(ButtonName, BackColor, ForeColor, Location, Size, Center, 16, False, False)
    End Function
    ''' <summary>
    ''' Point and Size are structures, so comparing them with Nothing tests for their empty value. A
    ''' location of (0,0) therefore emits no positioning, and a 0 by 0 size emits no height or
    ''' width.
    ''' </summary>
    Public Shared Function GetButtonCSS(ButtonName As String, BackColor As Color, ForeColor As Color, Optional ByVal Location As Point = Nothing, Optional ByVal Size As Size = Nothing, Optional ByVal Center As Boolean = False, Optional ByVal FontSize As Integer = 16, Optional ByVal Bold As Boolean = False, Optional ByVal Italized As Boolean = False) As String
        Dim sb As New Text.StringBuilder("")


        With sb
            .AppendLine("#" & ButtonName & "_div{")
            If Location = Nothing Then
            Else
                .AppendLine("   position: absolute;")
                ' The top is drawn 5 pixels above the requested Y. For example, Location (10,50)
                ' gives top 45px and left 10px.
                .AppendLine("   top: " & (Location.Y - 5) & "px;")
                .AppendLine("   left: " & (Location.X - 0) & "px;")
            End If
            If Size = Nothing Then
            Else
                .AppendLine("   height: " & Size.Height & "px;")
                .AppendLine("   width: " & Size.Width & "px;")
            End If
            .AppendLine("}")
            .AppendLine("#" & ButtonName & "{")
            ' Only a color equal to Color.White is left out, so the themed button keeps its own
            ' background in that case.
            If BackColor <> Color.White Then
                .AppendLine("   background: " & ColorToHexStr(BackColor) & ";")
            End If
            .AppendLine("   color: " & ColorToHexStr(ForeColor) & ";")
            If Center Then .AppendLine("   text-align: center;")
            ' Button font size is written in px, while the other controls go through GetCSSFont,
            ' which uses pt.
            .AppendLine("   font-size: " & FontSize & "px;")
            If Bold Then .AppendLine("   font-weight: bold;")
            If Italized Then .AppendLine("   font-style: italic;")
            .AppendLine("}")
        End With


        Return sb.ToString
    End Function

    Public Shared Function GetButtonHTML(ButtonName As String, ButtonText As String, Optional ByVal Events As String = "", Optional ByVal Visible As Boolean = True, Optional ByVal Mini As Boolean = False, Optional ByVal Inline As Boolean = False, Optional ByVal AdditionalHTML As String = "") As String
        ' The wrapper ID uses a lowercase _div to match GetButtonCSS. Events and AdditionalHTML
        ' are spliced in as raw attribute text, so they must already be well-formed attributes. A
        ' hidden button uses visibility, so it still takes up its layout space.
        Return "<div ID=""" & ButtonName & "_div"" " & IIf(Not Visible, "style=""visibility: hidden;""", "") & "><button ID=""" & ButtonName & """ " & Events & IIf(Mini, " data-mini=""true"" ", "") & IIf(Inline, " data-inline=""true"" ", "") & AdditionalHTML & " data-theme=""c"">" & ButtonText & "</button></div>"
    End Function

    Public Shared Function ColorToHexStr(Color As Color) As String
        ' Hex gives uppercase digits without leading zeros, so each channel is padded to two
        ' digits: R=10 gives "A", which becomes "0A". Alpha is dropped.
        Return "#" & Hex(Color.R).PadLeft(2, "0"c) & Hex(Color.G).PadLeft(2, "0"c) & Hex(Color.B).PadLeft(2, "0"c)
    End Function

    Public Shared Function GetComboboxHTML(ComboboxName As String, Optional ByVal EventStr As String = "", Optional ByVal Mini As Boolean = False) As String
        ' The select is emitted with no options. Its wrapper uses the uppercase _DIV that
        ' GetComboboxCSS selects.
        Return "<DIV ID=""" & ComboboxName & "_DIV"">" & "<SELECT " & IIf(Mini, " data-mini=""true""", "") & " ID=""" & ComboboxName & """ " & EventStr & "></SELECT>" & "</div>"
    End Function
    Public Shared Function GetTextboxHTML(TextboxName As String, EventStr As String, Visible As Boolean) As String
        Return "<DIV " & IIf(Not Visible, "style=""visibility: hidden;""", "") & " ID=""" & TextboxName & "_DIV""><INPUT TYPE=""Text"" ID=""" & TextboxName & """ " & EventStr & " ></INPUT></DIV>"
    End Function
    Public Shared Function GetTextAreaHTML(TextAreaName As String, Optional ByVal EventStr As String = "", Optional ByVal Visible As Boolean = True) As String
        Return "<DIV " & IIf(Not Visible, "style=""visibility: hidden;""", "") & " ID=""" & TextAreaName & "_DIV""><TextArea ID=""" & TextAreaName & """ " & EventStr & "></TextArea></DIV>"
    End Function


    ''' <summary>
    ''' A MaxHeight equal to NullInt means no limit is set. The top is shifted up 13 pixels: Y=40
    ''' gives top 27px.
    ''' </summary>
    Public Shared Function GetComboboxCSS(ComboboxName As String, Location As Point, Size As Size, FontSize As Integer, Optional ByVal Bold As Boolean = False, Optional ByVal Italize As Boolean = False, Optional ByVal MaxHeight As Integer = NullInt) As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("#" & ComboboxName & "_DIV {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & Location.Y - 13 & "px;")
            .AppendLine("   left: " & Location.X & "px;")
            .AppendLine("   height: " & Size.Height & "px;")
            .AppendLine("   width: " & Size.Width & "px;")
            ' GetCSSFont returns several newline-terminated declarations, so the three-space
            ' indent only precedes the first one.
            .AppendLine("   " & GetCSSFont(FontSize, Bold, Italize))
            If MaxHeight <> NullInt Then .AppendLine("   max-height: " & MaxHeight & "px;")
            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function

    Public Shared Function GetTextboxCSS(TextboxName As String, Location As Point, Size As Size, FontSize As Integer, Bold As Boolean, Italize As Boolean) As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("#" & TextboxName & "_DIV {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & Location.Y & "px;")
            .AppendLine("   left: " & Location.X & "px;")
            .AppendLine("   height: " & Size.Height & "px;")
            .AppendLine("   width: " & Size.Width & "px;")
            .AppendLine("   " & GetCSSFont(FontSize, Bold, Italize))
            .AppendLine("}")
            .AppendLine("#" & TextboxName & " {")
            ' The input fills the positioned wrapper, so the wrapper's size is the textbox's size.
            .AppendLine("   width: 100%;")
            .AppendLine("   height: 100%;")
            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function

    Public Shared Function GetTextAreaCSS(TextAreaName As String, Location As Point, Size As Size, FontSize As Integer, Bold As Boolean, Italize As Boolean, Optional ByVal MaxHeight As Integer = NullInt) As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("#" & TextAreaName & "_DIV {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & Location.Y & "px;")
            .AppendLine("   left: " & Location.X & "px;")
            .AppendLine("   height: " & Size.Height & "px;")
            .AppendLine("   width: " & Size.Width & "px;")
            .AppendLine("   " & GetCSSFont(FontSize, Bold, Italize))
            If MaxHeight <> NullInt Then .AppendLine("   max-height: " & MaxHeight & "px;")
            .AppendLine("}")
            .AppendLine("#" & TextAreaName & " {")
            .AppendLine("   width: 100%;")
            ' Without a limit, the text area fills its wrapper. With a limit, it is fixed at
            ' exactly MaxHeight pixels, whatever the wrapper's height.
            If MaxHeight = NullInt Then
                .AppendLine("   height: 100%;")
            Else
                .AppendLine("   height: " & MaxHeight & "px;")
                .AppendLine("   max-height: " & MaxHeight & "px;")
            End If

            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function


    Public Shared Function GetProgressBarHTML(ProgressBarName As String) As String
        ' Here the outer div carries the bare name and is the frame, while the _DIV element is the
        ' inner fill. This is the reverse of the other controls, where _DIV is the wrapper.
        Return "<DIV ID=""" & ProgressBarName & """><DIV ID=""" & ProgressBarName & "_DIV""></DIV></DIV>"
    End Function
    Public Shared Function GetProgressBarCSS(ProgressBarName As String, Location As Point, Size As Size, Color As Color) As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("#" & ProgressBarName & " {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: " & Location.Y & "px;")
            .AppendLine("   left: " & Location.X & "px;")
            .AppendLine("   height: " & Size.Height & "px;")
            .AppendLine("   width: " & Size.Width & "px;")
            .AppendLine("   border-style: solid;")
            .AppendLine("   border-width: 1px;")
            ' The frame is a 1px white border around the given size.
            .AppendLine("   border-color: #FFFFFF;")
            .AppendLine("}")
            .AppendLine("#" & ProgressBarName & "_DIV {")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 0px;")
            .AppendLine("   height: 100%;")
            .AppendLine("   background-color: " & ColorToHexStr(Color) & ";")
            ' The fill starts empty, at 0% of the frame's width, and takes its height from the
            ' frame.
            .AppendLine("   width: 0%;")
            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function


    Public Shared Function GetLabelHTML(LabelName As String, Text As String) As String
        Return "<DIV ID=""" & LabelName & """>" & Text & "</DIV>"
    End Function
    Public Shared Function GetLabelCSS(LabelName As String, Location As Point, Size As Size, color As Color, center As Boolean) As String
        Dim sb As New System.Text.StringBuilder("")

        With sb
            .AppendLine("#" & LabelName & " {")
            .AppendLine("   position: absolute;")
            ' Each pixel value is divided by the default screen size and rounded to two decimals,
            ' midpoints away from zero. Y=100 gives 100/320*100 = 31.25%, and a width of 100 gives
            ' 41.666… rounded to 41.67%.
            .AppendLine("   top: " & Math.Round(Location.Y / DefaultHeight * 100, 2, MidpointRounding.AwayFromZero) & "%;")
            .AppendLine("   height: " & Math.Round(Size.Height / DefaultHeight * 100, 2, MidpointRounding.AwayFromZero) & "%;")
            ' When centered, the label spans the full width and both the X position and the given
            ' width are ignored.
            If center Then
                .AppendLine("   width: 100%;")
                .AppendLine("   text-align: center;")
            Else
                .AppendLine("   width: " & Math.Round(Size.Width / DefaultWidth * 100, 2, MidpointRounding.AwayFromZero) & "%;")
                .AppendLine("   left: " & Math.Round(Location.X / DefaultWidth * 100, 2, MidpointRounding.AwayFromZero) & "%;")
            End If
            .AppendLine("   color: " & ColorToHexStr(color) & ";")
            ' Label font size is fixed at 17px and does not depend on the caller.
            .AppendLine("   font-size: 17px;")
            .AppendLine("}")
        End With

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns newline-separated declarations meant to sit inside a caller's rule, with the size in
    ''' points and the font family fixed to Helvetica.
    ''' </summary>
    Public Shared Function GetCSSFont(FontSize As Integer, Bold As Boolean, Optional ByVal Italized As Boolean = False) As String
        Dim sb As New Text.StringBuilder("")

        With sb
            .AppendLine("font-family: Helvetica;")
            .AppendLine("font-size: " & FontSize & "pt;")
            If Bold Then .AppendLine("font-weight: bold;")
            If Italized Then .AppendLine("font-style: italic;")
        End With

        Return sb.ToString()
    End Function
End Class
