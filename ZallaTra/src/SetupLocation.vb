''' <summary>
''' Builds the CSS, markup and script for a page where the user picks a location, and returns each
''' as a string through MobileFormInterface. The flag passed to the constructor shapes the CSS,
''' markup and script builders alike. When it is set, they add an area dropdown and its labels, move
''' the location dropdown lower, and give the script area loading, area-based filtering of locations
''' and an area check on save. Element ids such as SL_LocationCombobox and handler names such as
''' SL_SaveButtonClick must match across GetCSS, GetHTML, GetJQueryMobilePage and GetJS. The mammal
''' variants hand back the jQuery Mobile page, the script and the CSS unchanged.
''' </summary>
Public Class SetupLocation
    Implements MobileFormInterface

    ''' <summary>
    ''' Only the constructor sets this. When it is True, every builder except GetName emits the area
    ''' dropdown along with its labels, layout rules and script.
    ''' </summary>
    Private m_ForExport As Boolean = False

    Sub New(ByVal ForExport As Boolean)
        m_ForExport = ForExport
    End Sub

    Public Function GetCSS() As String Implements MobileFormInterface.GetCSS
        Dim sb = New System.Text.StringBuilder

        With sb
            ' left 50% with a -120px margin centres the 240px-wide form.
            .AppendLine("#SetupLocationForm{")
            .AppendLine("   position: absolute;")
            .AppendLine("   left: 50%;")
            .AppendLine("   margin-left: -120px;")
            .AppendLine("   top: 0px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 320px;")
            .AppendLine("}")

            .AppendLine("#SL_ChooseLocationLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 0px;")
            .AppendLine("   left: 7px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(14, True, False))
            .AppendLine("}")

            ' These rules exist only in export mode: the Area label at 29px, the area dropdown
            ' from 51px to 79px, and the location label at 88px.
            If m_ForExport Then
                .AppendLine("#SL_SubAreaLabel {")
                .AppendLine("   position: absolute;")
                .AppendLine("   top: 29px;")
                .AppendLine("   left: 7px;")
                .AppendLine("   width: 240px;")
                .AppendLine("   height: 20px;")
                .AppendLine("   color: white;")
                .AppendLine("   text-align: left;")
                .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
                .AppendLine("}")

                .AppendLine(GUIBuilder.GetComboboxCSS("SL_AreaCombobox", New Point(7, 51), New Size(130, 28), 12))

                .AppendLine("#SL_LocationLabel {")
                .AppendLine("   position: absolute;")
                .AppendLine("   top: 88px;")
                .AppendLine("   left: 7px;")
                .AppendLine("   width: 240px;")
                .AppendLine("   height: 20px;")
                .AppendLine("   color: white;")
                .AppendLine("   text-align: left;")
                .AppendLine("   " & GUIBuilder.GetCSSFont(12, True, False))
                .AppendLine("}")
            End If

            ' In export mode the dropdown sits at 111px, below the location label. Otherwise it
            ' sits at 29px, just under the 20px-high choose label.
            .AppendLine(GUIBuilder.GetComboboxCSS("SL_LocationCombobox", If(m_ForExport, New Point(7, 111), New Point(7, 29)), New Size(224, 28), 12))


            ' Save starts at 159px and is 80px wide, so its right edge is at 239px, inside the
            ' 240px form. Back starts at the left edge.
            .AppendLine(GUIBuilder.GetButtonCSS("SL_SaveButton", Color.LightBlue, Color.Black, New Point(159, 291), New Size(80, 32), False, 11))
            .AppendLine(GUIBuilder.GetButtonCSS("SL_BackButton", Color.LightBlue, Color.Black, New Point(1, 291), New Size(83, 32), False, 11))

            .AppendLine("#SL_StatusLabel{")
            .AppendLine("   position: absolute;")
            .AppendLine("   top: 60px;")
            .AppendLine("   left: 8px;")
            .AppendLine("   width: 240px;")
            .AppendLine("   height: 20px;")
            .AppendLine("   color: white;")
            .AppendLine("   text-align: left;")
            .AppendLine("   " & GUIBuilder.GetCSSFont(9, False, False))
            .AppendLine("}")


        End With

        Return sb.ToString
    End Function

    Public Function GetHTML() As String Implements MobileFormInterface.GetHTML
        Dim sb = New System.Text.StringBuilder

        With sb
            .AppendLine("<HTML>")
            .AppendLine("<HEAD><TITLE>Setup Location</TITLE></HEAD>")
            .AppendLine("   <BODY>")
            ' The stylesheet href is built from GetName(), so the generated CSS must be served as
            ' SetupLocation.css.
            .AppendLine("       <DIV id=""content""><link rel=""stylesheet"" href=""" & GetName() & ".css"" type=""text/css"" media=""screen"" />")
            .AppendLine("           <div id=""SetupLocationForm"">")
            .AppendLine("               <div id=""SL_ChooseLocationLabel"">Choose a location</div>")
            ' The same flag guards SL_AreaChange in GetJS, so this onChange handler is only
            ' referenced when the script defines it.
            If m_ForExport Then
                .AppendLine("               <div id=""SL_SubAreaLabel"">Area</div>")
                .AppendLine("               " & GUIBuilder.GetComboboxHTML("SL_AreaCombobox", "onChange=""SL_AreaChange()"""))
                .AppendLine("               <div id=""SL_LocationLabel"">Location Name</div>")
            End If
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("SL_LocationCombobox"))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SL_SaveButton", "Next", "OnClick=""SL_SaveButtonClick()"""))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SL_BackButton", "Back", "OnClick=""SL_BackButtonClick()"""))
            .AppendLine("               <div id=""SL_StatusLabel"">&nbsp;</div>")
            .AppendLine("           </div>")
            .AppendLine("       </DIV>")
            .AppendLine("   </BODY>")
            .AppendLine("</HTML>")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Emits the same elements as GetHTML but without document tags, the SetupLocationForm wrapper
    ''' or a stylesheet link.
    ''' </summary>
    Public Function GetJQueryMobilePage() As String Implements MobileFormInterface.GetJQueryMobilePage
        Dim sb = New System.Text.StringBuilder

        With sb
            .AppendLine("               <div id=""SL_ChooseLocationLabel"">Choose a location</div>")
            If m_ForExport Then
                .AppendLine("               <div id=""SL_SubAreaLabel"">Area</div>")
                .AppendLine("               " & GUIBuilder.GetComboboxHTML("SL_AreaCombobox", "onChange=""SL_AreaChange()"""))
                .AppendLine("               <div id=""SL_LocationLabel"">Location Name</div>")
            End If
            .AppendLine("               " & GUIBuilder.GetComboboxHTML("SL_LocationCombobox"))
            ' Both buttons pass True as the fifth GetButtonHTML argument, which GetHTML leaves at
            ' its default.
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SL_SaveButton", "Next", "OnClick=""SL_SaveButtonClick()""",,True))
            .AppendLine("               " & GUIBuilder.GetButtonHTML("SL_BackButton", "Back", "OnClick=""SL_BackButtonClick()""", , True))
            .AppendLine("               <div id=""SL_StatusLabel"">&nbsp;</div>")
        End With
        Return sb.ToString
    End Function

    Public Function GetJS() As String Implements MobileFormInterface.GetJS
        Dim sb = New System.Text.StringBuilder

        With sb
            ' Load requests the full location list and, in export mode, the area list as well.
            ' Each result is handed to its populate callback.
            .AppendLine("function SetupLocation_Load(){")
            .AppendLine("   var locationBroker = new LocationBroker();")
            .AppendLine("   locationBroker.GetRecords(SL_PopulateLocations);")
            If m_ForExport Then
                .AppendLine("   locationBroker.GetAreas(SL_PopulateAreas);")
            End If
            .AppendLine("}")

            .AppendLine("function SetupLocation_CleanUp() {")
            .AppendLine("}")

            .AppendLine("function SL_PopulateLocations(LocationList){")
            ' Setting length to 0 clears the old options first, so repeated calls from
            ' SL_AreaChange replace the list rather than growing it.
            .AppendLine("   document.getElementById('SL_LocationCombobox').options.length = 0;")
            ' Index 0 is a blank entry, so an untouched dropdown reads as '' and the save check
            ' rejects it. For example, locations A and B give the options '', 'A' and 'B'.
            .AppendLine("   document.getElementById('SL_LocationCombobox').options[0] = new Option('');")
            .AppendLine("   for(var i = 0; i < LocationList.length; i++) {")
            .AppendLine("       document.getElementById('SL_LocationCombobox').options[i + 1] = new Option(LocationList[i].LocationName);")
            .AppendLine("   }")
            ' An Option built from text alone takes that text as its value, so the stored name
            ' selects the matching entry. selectmenu('refresh') redraws the jQuery Mobile widget
            ' to show the value set from script.
            .AppendLine("   if (localStorage.LocationName != ''){")
            .AppendLine("       document.getElementById('SL_LocationCombobox').value = localStorage.LocationName;")
            .AppendLine("       $('#SL_LocationCombobox').selectmenu('refresh');")
            .AppendLine("   }")
            .AppendLine("}")

            .AppendLine("function SL_BackButtonClick() {")
            .AppendLine("   HistBack(1);")
            .AppendLine("}")

            If m_ForExport Then
                .AppendLine("function SL_PopulateAreas(AreaList) {")
                .AppendLine("   document.getElementById('SL_AreaCombobox').options.length = 0;")
                .AppendLine("   document.getElementById('SL_AreaCombobox').options[0] = new Option('');")
                .AppendLine("   for(var i = 0; i < AreaList.length; i++) {")
                ' Each option shows the area name but holds 'StatArea;SubArea' as its value.
                ' SL_AreaChange splits that value, and SL_SaveButtonClick stores it as AreaName,
                ' which is how the restore below matches it.
                .AppendLine("       document.getElementById('SL_AreaCombobox').options[i + 1] = new Option(AreaList[i].Area, AreaList[i].StatArea + ';' + AreaList[i].SubArea);")
                .AppendLine("   }")
                ' The stored area is restored only when a location is stored too. Setting the
                ' value from script raises no change event, so the restored area does not refilter
                ' the location list.
                .AppendLine("   if (localStorage.AreaName != '' && localStorage.LocationName != ''){")
                .AppendLine("       document.getElementById('SL_AreaCombobox').value = localStorage.AreaName;")
                .AppendLine("       $('#SL_AreaCombobox').selectmenu('refresh');")
                .AppendLine("   }")
                .AppendLine("}")

                .AppendLine("function SL_AreaChange() {")
                .AppendLine("   var locationBroker = new LocationBroker();")
                .AppendLine("   var val = document.getElementById('SL_AreaCombobox').value;")
                ' Only area options contain ';'. The blank first option is '', so it falls to the
                ' else branch and reloads every location. For example, '4;All' gives StatArea '4'
                ' and SubArea null.
                .AppendLine("   if(val == null || val.indexOf(';') != -1) {")
                .AppendLine("       var StatArea = val.split(';')[0];")
                .AppendLine("       var SubArea = val.split(';')[1];")
                .AppendLine("       if(SubArea == 'All') {")
                .AppendLine("           SubArea = null;")
                .AppendLine("       }")
                .AppendLine("       locationBroker.GetRecordsByStatSub(StatArea, SubArea, SL_PopulateLocations);")
                .AppendLine("   } else {")
                .AppendLine("       locationBroker.GetRecords(SL_PopulateLocations);")
                .AppendLine("   }")
                .AppendLine("}")
            End If

            .AppendLine("function SL_SaveButtonClick(){")
            .AppendLine("   var location = document.getElementById('SL_LocationCombobox').value;")
            ' A blank choice is marked pink and returns before anything is stored or any page is
            ' loaded.
            .AppendLine("   if(location == null || location == '') {")
            .AppendLine("       alert('You need to select a location');")
            .AppendLine("       document.getElementById('SL_LocationCombobox').style.backgroundColor = 'Pink';")
            .AppendLine("       return;")
            .AppendLine("   } else {")
            .AppendLine("       document.getElementById('SL_LocationCombobox').style.backgroundColor = 'White';")
            .AppendLine("   }")
            ' LocationName is written before the area check, so a rejection for a missing area
            ' still leaves the new location stored.
            .AppendLine("   localStorage.LocationName = location;")
            If m_ForExport Then
                .AppendLine("   var area = document.getElementById('SL_AreaCombobox').value;")
                .AppendLine("   if(area == null || area == '') {")
                .AppendLine("       alert('You need to select an area');")
                .AppendLine("       document.getElementById('SL_AreaCombobox').style.backgroundColor = 'Pink';")
                .AppendLine("       return;")
                .AppendLine("   } else {")
                .AppendLine("       document.getElementById('SL_AreaCombobox').style.backgroundColor = 'White';")
                .AppendLine("   }")
                .AppendLine("   localStorage.AreaName = area;")
            End If
            ' This test runs in VB while the script is built, not in the browser, so each
            ' generated script holds a single fixed loadPage target.
            If IsMammalMode() OrElse SelectedDevice = "Mammal" Then
                .AppendLine("   loadPage('FishNow.html');")
            Else
                .AppendLine("   loadPage('FishFor.html');")
            End If
            .AppendLine("}")
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' This name also forms the stylesheet file name in GetHTML, so changing it needs a matching
    ''' CSS file name.
    ''' </summary>
    Public Function GetName() As String Implements MobileFormInterface.GetName
        Return "SetupLocation"
    End Function

    ''' <summary>
    ''' The mammal page is the jQuery Mobile page unchanged, so its ids match GetJS.
    ''' </summary>
    Public Function GetMammalHTML() As String Implements MobileFormInterface.GetMammalHTML
        Return GetJQueryMobilePage()
    End Function

    ''' <summary>
    ''' The mammal variant reuses the same script, including the FishNow or FishFor choice made when
    ''' it is built.
    ''' </summary>
    Public Function GetMammalJS() As String Implements MobileFormInterface.GetMammalJS
        Return GetJS()
    End Function

    Public Function GetMammalCSS() As String Implements MobileFormInterface.GetMammalCSS
        ' The mammal variant reuses the same layout, including the export-mode rules when the flag
        ' is set.
        Return GetCSS()
    End Function
End Class
