''' <summary>
''' Produces a species-selection mobile page as strings of CSS, markup and JavaScript. On load, the
''' script fetches species records through SpeciesBroker and renders one checkbox per record,
''' storing each record's name, code and group as attributes on its input. Save reads the checked
''' boxes back into plain objects and hands them to SpeciesOtherBroker.UpdateRecords, going back one
''' history step on success or alerting on failure. Element ids prefixed SpSel_ are shared between
''' the CSS, the markup and the script, so renaming one means changing all three. The mammal
''' variants contribute empty strings.
''' </summary>
Public Class SelectSpecies
    Implements MobileFormInterface

#Region "Properties"

#End Region

#Region "Mobile Interface Functions"
    ''' <summary>
    ''' The form is centred by combining left 50% with a negative margin of half its width: 240px
    ''' wide gives margin-left -120px, so changing the width needs the margin changed to match.
    ''' </summary>
    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            .AppendLine("#SelectSpeciesForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#SpSel_SelectLabel{")
            .AppendLine("   left: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: center;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(16, True, False))
            .AppendLine("}")
            .AppendLine("#SpSel_SpeciesGrid {")
            .AppendLine("   height: 200px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   overflow-y: scroll;")
            .AppendLine("   overflow-x: hidden;")
            .AppendLine("}")
            .AppendLine("#SpSel_SpeciesGroup {")
            .AppendLine("   width: 240px;")
            .AppendLine("}")

            ' Both buttons take the form's full 240px width at 38px tall, and their ids must match
            ' the ones GetJQueryMobilePage passes to GetButtonHTML.
            .AppendLine(GUIBuilder.GetButtonCSS("SpSel_SaveButton", Drawing.Color.Green, Drawing.Color.White, New Drawing.Point(0, 0), New Drawing.Size(240, 38), False))
            .AppendLine(GUIBuilder.GetButtonCSS("SpSel_CancelButton", Drawing.Color.White, Drawing.Color.Black, New Drawing.Point(0, 0), New Drawing.Size(240, 38), False))
        End With
        Return sb.ToString
    End Function
    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML

    End Function
    ''' <summary>
    ''' SpSel_SpeciesGroup starts empty and is filled at run time by SpSel_PopulateSpecies, and the
    ''' onClick strings must name functions defined in GetJS.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb As New System.Text.StringBuilder
        With sb
            .AppendLine("<div id=""SpSel_SelectLabel"">Select Species</div>")
            .AppendLine("   <div id=""SpSel_SpeciesGroup""></div>")
            .AppendLine(GUIBuilder.GetButtonHTML("SpSel_SaveButton", "Save", "onClick=""SpSel_SaveButtonClick()""", True, True, False, ""))
            .AppendLine(GUIBuilder.GetButtonHTML("SpSel_CancelButton", "Cancel", "onClick=""SpSel_CancelButtonClick()""", True, True, False, ""))
        End With
        Return sb.ToString
    End Function
    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb As New System.Text.StringBuilder("")
        With sb
            ' GetRecords completes asynchronously, so population happens in the callback
            ' SelectSpecies_Load2 rather than after this call returns.
            .AppendLine("function SelectSpecies_Load() {")
            .AppendLine("   var speciesBroker = new SpeciesBroker();")
            .AppendLine("   speciesBroker.GetRecords(SelectSpecies_Load2);")
            .AppendLine("}")

            .AppendLine("function SelectSpecies_Load2(SpeciesList) {")
            .AppendLine("   SpSel_PopulateSpecies(SpeciesList);")
            .AppendLine("}")

            .AppendLine("function SelectSpecies_CleanUp() {")
            .AppendLine("}")

            ' Checkbox ids are numbered consecutively from zero, e.g. three species give
            ' SpSel_Species0, 1 and 2, and SpSel_GetSpecies relies on that unbroken run to find
            ' them all.
            .AppendLine("function SpSel_PopulateSpecies(SpeciesList) {")
            .AppendLine("   var str = '<div data-role=""controlgroup"" data-role=""fieldcontain"">';")
            .AppendLine("   for(var i = 0; i < SpeciesList.length; i++) {")
            .AppendLine("       str +=      '<fieldset data-role=""controlgroup"">';")
            .AppendLine("       str +=          '<input type=""checkbox"" name=""SpSel_Species' + i + '"" id=""SpSel_Species' + i + '"" class=""custom"" data-mini=""true"" />';")
            .AppendLine("       str +=          '<label for=""SpSel_Species' + i + '"">' + SpeciesList[i].SpeciesName + '</label>';")
            .AppendLine("       str += '</fieldset>';")
            .AppendLine("   }")
            .AppendLine("   str += '</div>';")
            .AppendLine("   document.getElementById('SpSel_SpeciesGroup').innerHTML = str;")
            ' Every checkbox is first marked checked and enhanced by jQuery Mobile, then the loop
            ' below overwrites each with its record's Checked value, and the final refresh redraws
            ' the enhanced widgets to show those values.
            .AppendLine("   $(""input[type='checkbox']"").attr(""checked"", true).checkboxradio();")
            .AppendLine("   for(var i = 0; i < SpeciesList.length; i++) {")
            .AppendLine("       $('#SpSel_Species' + i).attr(""checked"", SpeciesList[i].Checked);")
            ' Name, code and group are kept as attributes on the input so that saving can rebuild
            ' each record from the page alone, without holding on to SpeciesList.
            .AppendLine("       $('#SpSel_Species' + i).attr(""SpeciesName"", SpeciesList[i].SpeciesName);")
            .AppendLine("       $('#SpSel_Species' + i).attr(""SpeciesCode"", SpeciesList[i].SpeciesCode);")
            .AppendLine("       $('#SpSel_Species' + i).attr(""SpeciesGroup"", SpeciesList[i].SpeciesGroup);")
            .AppendLine("   }")
            .AppendLine("   $('input:checkbox').checkboxradio('refresh');")
            .AppendLine("}")

            .AppendLine("function SpSel_SaveButtonClick() {")
            .AppendLine("   var speciesOtherBroker = new SpeciesOtherBroker();")
            .AppendLine("   var SpeciesList = SpSel_GetSpecies();")
            .AppendLine("   speciesOtherBroker.UpdateRecords(SpeciesList, SpSel_GoodSave, SpSel_BadSave);")
            .AppendLine("}")

            ' Scanning stops at the first missing id. j counts only checked boxes so the result
            ' has no gaps: if boxes 0 and 2 are checked, they land at indexes 0 and 1. The
            ' SpeciesGroup attribute is copied into a field named SpeciesType.
            .AppendLine("function SpSel_GetSpecies() {")
            .AppendLine("   var SpeciesOtherList = new Array();")
            .AppendLine("   var i = 0;")
            .AppendLine("   var j = 0;")
            .AppendLine("   var so;")
            .AppendLine("   while(document.getElementById('SpSel_Species' + i) != null) {")
            .AppendLine("       if ($('#SpSel_Species' + i).is(':checked')) {")
            .AppendLine("           so = new Object();")
            .AppendLine("           so.SpeciesName = $('#SpSel_Species' + i).attr('SpeciesName');")
            .AppendLine("           so.SpeciesCode = $('#SpSel_Species' + i).attr('SpeciesCode');")
            .AppendLine("           so.SpeciesType = $('#SpSel_Species' + i).attr('SpeciesGroup');")
            .AppendLine("           SpeciesOtherList[j] = so;")
            .AppendLine("           j++;")
            .AppendLine("       }")
            .AppendLine("       i++;")
            .AppendLine("   }")
            .AppendLine("   return SpeciesOtherList;")
            .AppendLine("}")

            ' A successful save and a cancel both go back exactly one history step, so the page is
            ' left the same way either way.
            .AppendLine("function SpSel_GoodSave() {")
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

            .AppendLine("function SpSel_CancelButtonClick() {")
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

            ' The failure callback takes (transaction, error) and shows only error.message to the
            ' user.
            .AppendLine("function SpSel_BadSave(transaction, error) {")
            .AppendLine("   alert('Error save species: ' + error.message);")
            .AppendLine("}")
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' The three mammal members return empty strings, so this form adds no mammal-specific CSS,
    ''' markup or script.
    ''' </summary>
    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        Return ""
    End Function

    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return ""
    End Function

    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return ""
    End Function
    ''' <summary>
    ''' The returned name matches the prefix of the SelectSpecies_Load and SelectSpecies_CleanUp
    ''' functions defined in GetJS.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SelectSpecies"
    End Function
#End Region

End Class
