' Drives a map control and the points drawn on it. LoadMaps builds two layers from the area
' shapefile and one from the coastline shapefile, all read from the application's "Map Files"
' folder, adds an empty in-memory point layer and sets the first view. LoadPoints then refills
' that point layer from fish and mammal records, making one feature per location whose id holds
' its tooltip text. Popup shows that text in a label, and the next mouse move hides it. Shared
' helpers find the sub-area containing a coordinate, using a standalone copy of the area layer.
Imports ThinkGeo.MapSuite.Core
Imports ThinkGeo.MapSuite.DesktopEdition
Imports System.Drawing.Drawing2D
Imports System.Collections.ObjectModel
Partial Public Class MapManager
    ''' <summary>
    ''' File names without extension; each is joined to the "Map Files" folder and ".shp" when
    ''' indexes are built and layers are opened.
    ''' </summary>
    Const SHAPEFILENAME1 As String = "chs_coastp"
    Const SHAPEFILENAME2 As String = "creelareas_geographics_2"
    ''' <summary>
    ''' Column of the area shapefile, read both for the label text and by GetSubArea to name a
    ''' sub-area.
    ''' </summary>
    Const CREELSUB As String = "subareaid"

    ''' <summary>
    ''' The owner passes in the map control; this class only configures its overlays.
    ''' </summary>
    Dim WithEvents m_WinformsMap1 As WinformsMap
    Dim m_MapTooltipLabel As Label
    Dim lastMouseMove As ScreenPointF
    ''' <summary>
    ''' Kept as fields after LoadMaps. creelLayer is WithEvents, so its DrawingFeatures handler
    ''' attaches to each new instance LoadMaps assigns.
    ''' </summary>
    Private worldLayer As ShapeFileFeatureLayer
    Private WithEvents creelLayer As ShapeFileFeatureLayer
    Private creelLabelLayer As ShapeFileFeatureLayer
    ''' <summary>
    ''' Hooks the map's mouse move so that any tooltip shown by Popup disappears as soon as the
    ''' pointer moves.
    ''' </summary>
    Public Sub New(ByVal WinformsMap1 As WinformsMap, ByVal MapTooltipLabel As Label)
        m_WinformsMap1 = WinformsMap1
        m_MapTooltipLabel = MapTooltipLabel
        AddHandler m_WinformsMap1.MouseMove, AddressOf winformsMap1_MouseMove
    End Sub
    ''' <summary>
    ''' Must run before LoadPoints, which looks up the "PointLayer" this method adds. Any exception,
    ''' such as a missing shapefile, is logged by message only and can leave the map partly set up,
    ''' while the Finally block still re-enables the form.
    ''' </summary>
    Public Sub LoadMaps()
        Try
            Dim r As Map
            'redraw maps
            Dim Dpath As String = GetApplicationPath() & "Map Files"
            If Not System.IO.Directory.Exists(Dpath) Then
                System.IO.Directory.CreateDirectory(Dpath)
            End If

            HomePageForm.Refresh()
            HomePageForm.Enabled = False
            ' Centres a 205 by 23 box on the form: a form 805 wide and 423 high puts it at (300,
            ' 200).
            HomePageForm.ProgressBar.Location = New System.Drawing.Point((HomePageForm.Width - 205) / 2, ((HomePageForm.Height - 23) / 2))
            HomePageForm.ProgressBar.Visible = True
            HomePageForm.ProgressBar.BringToFront()

            HomePageForm.ProgressBar.Value = 5
            ' Together, the pauses between progress steps add about 2.3 seconds to each call, all
            ' on the calling thread.
            System.Threading.Thread.Sleep(200)
            'Set the unit system of the map
            m_WinformsMap1.MapUnit = GeographyUnit.DecimalDegree

            ' Builds the spatial index for each shapefile before any layer opens it.
            ShapeFileFeatureSource.BuildIndexFile(Dpath & "\" & SHAPEFILENAME1 & ".shp")
            ShapeFileFeatureSource.BuildIndexFile(Dpath & "\" & SHAPEFILENAME2 & ".shp")

            HomePageForm.ProgressBar.Value = 20
            System.Threading.Thread.Sleep(200)

            worldLayer = New ShapeFileFeatureLayer(Dpath & "\" & SHAPEFILENAME1 & ".shp")
            worldLayer.ZoomLevelSet.ZoomLevel01.DefaultAreaStyle = AreaStyles.Country1
            worldLayer.ZoomLevelSet.ZoomLevel01.ApplyUntilZoomLevel = ApplyUntilZoomLevel.Level20

            ' The area shapefile is opened as two separate layers. This one draws the fills and
            ' the next draws only the CREELSUB text, so the labels can sit above the coastline
            ' layer.
            creelLayer = New ShapeFileFeatureLayer(Dpath & "\" & SHAPEFILENAME2 & ".shp")
            creelLayer.ZoomLevelSet.ZoomLevel01.DefaultAreaStyle = AreaStyles.Country2
            creelLayer.ZoomLevelSet.ZoomLevel01.ApplyUntilZoomLevel = ApplyUntilZoomLevel.Level20

            creelLabelLayer = New ShapeFileFeatureLayer(Dpath & "\" & SHAPEFILENAME2 & ".shp")
            creelLabelLayer.ZoomLevelSet.ZoomLevel01.DefaultTextStyle = TextStyles.CreateSimpleTextStyle(CREELSUB, "Arial", 10, DrawingFontStyles.Bold, GeoColor.StandardColors.MidnightBlue)
            creelLabelLayer.ZoomLevelSet.ZoomLevel01.ApplyUntilZoomLevel = ApplyUntilZoomLevel.Level20

            HomePageForm.ProgressBar.Value = 30
            System.Threading.Thread.Sleep(200)

            ' Left empty here; LoadPoints fills it. Because it sits in the dynamic overlay,
            ' RefreshDynamic can redraw the points without redrawing the static layers.
            Dim pointLayer As New InMemoryFeatureLayer
            pointLayer.ZoomLevelSet.ZoomLevel01.DefaultPointStyle = New PointStyle(PointSymbolType.Circle, New GeoSolidBrush(GeoColor.StandardColors.Red), 7)
            pointLayer.ZoomLevelSet.ZoomLevel01.ApplyUntilZoomLevel = ApplyUntilZoomLevel.Level20

            HomePageForm.ProgressBar.Value = 40
            System.Threading.Thread.Sleep(200)

            ' Layers draw in the order they are added: area fills, then coastline over them, then
            ' labels on top. A later opening replaces the layers an earlier one added.
            m_WinformsMap1.StaticOverlay.Layers.Clear()
            m_WinformsMap1.DynamicOverlay.Layers.Clear()
            m_WinformsMap1.StaticOverlay.Layers.Add("CreelLayer", creelLayer)
            m_WinformsMap1.StaticOverlay.Layers.Add("WorldLayer", worldLayer)
            m_WinformsMap1.StaticOverlay.Layers.Add("CreelLabelLayer", creelLabelLayer)
            m_WinformsMap1.DynamicOverlay.Layers.Add("PointLayer", pointLayer)
            HomePageForm.ProgressBar.Value = 50
            System.Threading.Thread.Sleep(200)

            Dim mapBroker As New MapBroker
            ' The record is fetched before the count is checked, but it is used only when the
            ' count is nonzero.
            r = mapBroker.GetRecord
            ' With no saved record, the view falls back to longitudes -128.59 to -122.43 and
            ' latitudes 48.22 to 51.04. RectangleShape takes upper-left X, upper-left Y,
            ' lower-right X, lower-right Y, which is why the record is passed as MinX, MaxY, MaxX,
            ' MinY.
            If mapBroker.GetRecordCount = 0 Then
                'Set the current extent which will decide what area of the map is displayed
                m_WinformsMap1.CurrentExtent = New RectangleShape(-128.592317516315, 51.0423680938527, -122.425531498461, 48.2239541716306)
            Else
                'Set the current extent which will decide what area of the map is displayed
                m_WinformsMap1.CurrentExtent = New RectangleShape(r.MinX, r.MaxY, r.MaxX, r.MinY)
            End If

            HomePageForm.ProgressBar.Value = 60
            System.Threading.Thread.Sleep(200)
            'Set the background color
            m_WinformsMap1.MapBackground.BackgroundBrush = New GeoSolidBrush(GeoColor.GeographicColors.ShallowOcean)
            HomePageForm.ProgressBar.Value = 70
            System.Threading.Thread.Sleep(200)

            ' Redraws with the new layers, extent and background; the progress steps after this
            ' point do no further work.
            m_WinformsMap1.Refresh()

            HomePageForm.ProgressBar.Value = 80
            System.Threading.Thread.Sleep(200)


            HomePageForm.ProgressBar.Value = 90
            System.Threading.Thread.Sleep(200)


            HomePageForm.ProgressBar.Value = 100
            System.Threading.Thread.Sleep(500)
            HomePageForm.ProgressBar.Visible = False
            HomePageForm.Enabled = True

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            ' Runs on success and on error, so the form is never left disabled.
            HomePageForm.Enabled = True
            HomePageForm.ProgressBar.Visible = False
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds every point from scratch. Filter goes to both brokers, except that a filter
    ''' containing "mammal" fetches fish with an empty filter and one containing "fish" fetches
    ''' mammals with an empty filter. HideFish and HideMammal are compared with the exact text
    ''' "False", so any other value, including "false", hides that group.
    ''' </summary>
    Public Sub LoadPoints(ByVal Filter As String, ByVal HideMammal As String, ByVal HideFish As String)
        Try
            Dim I As Integer = 1

            Dim rFish As Fish
            Dim rMammal As Mammal

            ' Relies on LoadMaps having already added this layer to the map.
            Dim pointLayer As InMemoryFeatureLayer = CType(m_WinformsMap1.FindFeatureLayer("PointLayer"), InMemoryFeatureLayer)
            pointLayer.InternalFeatures.Clear()


            HomePageForm.Enabled = False
            HomePageForm.ProgressBar.Location = New System.Drawing.Point((HomePageForm.Width - 205) / 2, ((HomePageForm.Height - 23) / 2))
            HomePageForm.ProgressBar.Visible = True
            HomePageForm.ProgressBar.BringToFront()

            Dim fishBroker As New FishBroker
            Dim MapFish As List(Of Fish) = Nothing

            If Filter.Contains("mammal") Then
                MapFish = fishBroker.GetDistinctMapLocations("")
            Else
                MapFish = fishBroker.GetDistinctMapLocations(Filter)
            End If


            Dim MapMammal As List(Of Mammal) = Nothing
            Dim mammalBroker As New MammalBroker


            If Filter.Contains("fish") Then
                MapMammal = mammalBroker.GetDistinctMapLocations("")
            Else
                MapMammal = mammalBroker.GetDistinctMapLocations(Filter)
            End If


            ' Get all fish points
            Dim toolTip As String = ""


            If HideFish = "False" Then

                For fishIndex As Integer = 0 To MapFish.Count - 1
                    rFish = MapFish(fishIndex)

                    ' Skips a location whose latitude or longitude is missing, blank or "0",
                    ' though the skipped location still advances the progress bar.
                    If Not IsNothing(rFish.Latitude) AndAlso Not rFish.Latitude.Trim = "" AndAlso Not rFish.Latitude.Trim = "0" AndAlso Not IsNothing(rFish.Longitude) AndAlso Not rFish.Longitude.Trim = "" AndAlso Not rFish.Longitude.Trim = "0" Then
                        'Get the map location list for this lat and long
                        Dim FishList As List(Of Fish) = fishBroker.GetMapRecordsByLocation(rFish.Latitude, rFish.Longitude)
                        ' One tooltip gathers every record at this location, one line each, and
                        ' ends with a blank line and the coordinates in degrees, minutes and
                        ' seconds. Example: a released salmon of 12.6 lbs at 48.5, -123.25 gives
                        ' "salmon Released (13 lbs)", then 48° 30' 0" N and 123° 15' 0" W.
                        For listIndex As Integer = 0 To FishList.Count - 1
                            Dim f As Fish = FishList(listIndex)
                            'get the total kept and released from lat/long
                            Dim keptReleased As String = ""
                            If f.Released Then
                                keptReleased = "Released"
                            Else
                                keptReleased = "Kept"
                            End If
                            ' Shellfish report pieces and all other types report weight; the
                            ' NullInt and NullDbl sentinels mark a value as unknown.
                            If f.FishType = "SHELLFISH" Then
                                If f.Pieces = NullInt Then
                                    toolTip = toolTip & f.SpeciesName & " " & keptReleased & " (unknown pieces)" & ControlChars.NewLine
                                Else
                                    toolTip = toolTip & f.SpeciesName & " " & keptReleased & " " & "(" & f.Pieces & ")" & ControlChars.NewLine
                                End If
                            Else
                                If CDbl(f.Weight) = NullDbl Then
                                    toolTip = toolTip & f.SpeciesName & " " & keptReleased & " (unknown lbs)" & ControlChars.NewLine
                                Else
                                    ' CInt rounds the weight to a whole number, so 12.6 shows as
                                    ' 13.
                                    toolTip = toolTip & f.SpeciesName & " " & keptReleased & " " & "(" & CInt(f.Weight) & " lbs)" & ControlChars.NewLine
                                End If

                            End If
                            If listIndex = FishList.Count - 1 Then
                                toolTip = toolTip & ControlChars.NewLine & ConvertDecimalLatitudeGps(f.Latitude) & ControlChars.NewLine
                                toolTip = toolTip & ConvertDecimalLongitudeGps(f.Longitude) & ControlChars.NewLine
                            End If
                        Next


                        ' X is longitude and Y is latitude. The tooltip text becomes the feature's
                        ' id, which Popup later displays.
                        Dim aFeature As New Feature(CType(CDec(rFish.Longitude), Double), CType(CDec(rFish.Latitude), Double), toolTip)
                        pointLayer.InternalFeatures.Add(aFeature)
                        ' Cleared so that the next location starts its own tooltip.
                        toolTip = ""
                    End If
                    HomePageForm.ProgressBar.Value = (I / (MapFish.Count + MapMammal.Count)) * 100
                    I += 1
                Next
                System.Threading.Thread.Sleep(200)
            End If
            ' A location present in both lists gets two features at the same point, one for each
            ' group.
            If HideMammal = "False" Then


                For mammalIndex As Integer = 0 To MapMammal.Count - 1
                    rMammal = MapMammal(mammalIndex)

                    If Not IsNothing(rMammal.Latitude) AndAlso Not rMammal.Latitude.Trim = "" AndAlso Not rMammal.Latitude.Trim = "0" AndAlso Not IsNothing(rMammal.Longitude) AndAlso Not rMammal.Longitude.Trim = "" AndAlso Not rMammal.Longitude.Trim = "0" Then
                        'Get the map location list for this lat and long
                        Dim MammalList As List(Of Mammal) = mammalBroker.GetMapRecordsByLocation(rMammal.Latitude, rMammal.Longitude)
                        For listIndex As Integer = 0 To MammalList.Count - 1
                            Dim m As Mammal = MammalList(listIndex)

                            ' Each mammal line is the species name, two spaces, then the number
                            ' seen.
                            toolTip = toolTip & m.SpeciesName & "  " & m.NumSeen & ControlChars.NewLine
                            If listIndex = MammalList.Count - 1 Then
                                toolTip = toolTip & ControlChars.NewLine & ConvertDecimalLatitudeGps(m.Latitude) & ControlChars.NewLine
                                toolTip = toolTip & ConvertDecimalLongitudeGps(m.Longitude) & ControlChars.NewLine

                            End If
                        Next

                        Dim aFeature As New Feature(CType(CDec(rMammal.Longitude), Double), CType(CDec(rMammal.Latitude), Double), toolTip)
                        pointLayer.InternalFeatures.Add(aFeature)
                        toolTip = ""
                    End If
                    HomePageForm.ProgressBar.Value = (I / (MapFish.Count + MapMammal.Count)) * 100
                    I += 1
                Next
                System.Threading.Thread.Sleep(200)
            End If

            ' Redraws only the dynamic overlay, which holds the point layer.
            m_WinformsMap1.RefreshDynamic()
        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            HomePageForm.Enabled = True
            HomePageForm.ProgressBar.Visible = False
        End Try
    End Sub


    ''' <summary>
    ''' Shows a feature's tooltip text at the given control position; the next mouse move over the
    ''' map hides it.
    ''' </summary>
    Public Sub Popup(ByVal location As Point, ByVal feature As Feature)
        m_MapTooltipLabel.Location = location

        m_MapTooltipLabel.Text = feature.Id
        m_MapTooltipLabel.Visible = True
        m_MapTooltipLabel.BringToFront()
    End Sub
    ''' <summary>
    ''' Converts signed decimal degrees to degrees, minutes and whole seconds, with N for zero and
    ''' above and S below. Seconds are rounded, and a rounded 60 carries into minutes and then into
    ''' degrees. For 48.99999, the minutes are 59 and the seconds 59.964, which round to 60 and
    ''' carry up to 49° 0' 0" N. Any conversion error is logged and yields an empty string.
    ''' </summary>
    Public Function ConvertDecimalLatitudeGps(ByVal LatitudeDecimal As Decimal) As String
        Try
            Dim strMajDir As Char = IIf(LatitudeDecimal >= 0, "N", "S")
            Dim Lat As Double = Math.Abs(LatitudeDecimal)

            Dim Deg As Integer = Int(Lat)
            Dim tmpDD As Double = Lat - Deg

            Dim Min As Double = tmpDD * 60
            Dim intMin As Integer = Int(Min)
            Dim tmpSec As Double = Min - intMin

            Dim Sec As Double = tmpSec * 60
            Dim intSec As Integer = Math.Round(Sec)
            If intSec >= 60 Then
                intSec = 0
                intMin += 1
            End If
            If intMin >= 60 Then
                intMin = 0
                Deg += 1
            End If
            Return Deg & "° " & intMin & "' " & intSec & """ " & strMajDir
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Follows the same steps as the latitude version, with E for zero and above and W below:
    ''' -123.25 gives 123° 15' 0" W.
    ''' </summary>
    Public Function ConvertDecimalLongitudeGps(ByVal LongitudeDecimal As Decimal) As String
        Try
            Dim strMinDir As Char = IIf(LongitudeDecimal >= 0, "E", "W")
            Dim Lon As Double = Math.Abs(LongitudeDecimal)

            Dim Deg As Integer = Int(Lon)
            Dim tmpDD As Double = Lon - Deg

            Dim Min As Double = tmpDD * 60
            Dim intMin As Integer = Int(Min)
            Dim tmpSec As Double = Min - intMin

            Dim Sec As Double = tmpSec * 60
            Dim intSec As Integer = Math.Round(Sec)
            If intSec >= 60 Then
                intSec = 0
                intMin += 1
            End If
            If intMin >= 60 Then
                intMin = 0
                Deg += 1
            End If

            Return Deg & "° " & intMin & "' " & intSec & """ " & strMinDir
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the CREELSUB value of the first feature in creelLayer that contains the point. It
    ''' returns Nothing when no feature contains the point or when the value is missing or empty.
    ''' The point is built as (Longitude, Latitude) because X is longitude, and the layer must
    ''' already be open, as OpenNewCreelLayer leaves it.
    ''' </summary>
    Public Overloads Shared Function GetSubArea(ByVal Latitude As Double, ByVal Longitude As Double, ByVal creelLayer As ShapeFileFeatureLayer) As String

        Dim feature As New Feature(Longitude, Latitude)
        Dim colFeature As Collection(Of Feature) = creelLayer.QueryTools.GetFeaturesContaining(feature, ReturningColumnsType.AllColumns)

        If colFeature.Count <> 0 Then
            If colFeature(0).ColumnValues.ContainsKey(CREELSUB) = False Then Return Nothing
            If colFeature(0).ColumnValues.Item(CREELSUB) = "" Then Return Nothing
            Return colFeature(0).ColumnValues(CREELSUB)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Opens a separate area layer that is added to no map, for callers such as GetSubArea. It is
    ''' returned open, and closing it is left to the caller.
    ''' </summary>
    Public Shared Function OpenNewCreelLayer() As ShapeFileFeatureLayer
        'Create the area feature layer. There are two parts to create a feature layer from a shape file.
        'First is to create a ShapeFileFeatureSource by giving it the path to a .shp file.
        'Second is to create a FeatureLayer by giving it the ShapeFileFeatureSource.

        Dim creelLayer As ShapeFileFeatureLayer
        Dim Dpath As String = GetApplicationPath() & "Map Files"



        creelLayer = New ShapeFileFeatureLayer(Dpath & "\" & SHAPEFILENAME2 & ".shp")
        creelLayer.ZoomLevelSet.ZoomLevel01.DefaultAreaStyle = AreaStyles.Country2
        creelLayer.ZoomLevelSet.ZoomLevel01.ApplyUntilZoomLevel = ApplyUntilZoomLevel.Level20
        creelLayer.Open()

        Return creelLayer

    End Function

    ''' <summary>
    ''' Runs whenever the map's area layer is about to draw features, and only writes a line to the
    ''' console.
    ''' </summary>
    Private Sub creelLayer_DrawingFeatures(ByVal sender As Object, ByVal e As DrawingFeaturesEventArgs) Handles creelLayer.DrawingFeatures
        Console.WriteLine("stop")
    End Sub

    ''' <summary>
    ''' Keeps the last mouse position on the map and hides the tooltip once the mouse moves on.
    ''' </summary>
    Private Sub winformsMap1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        lastMouseMove.X = e.X
        lastMouseMove.Y = e.Y
        m_MapTooltipLabel.Visible = False
    End Sub
End Class
