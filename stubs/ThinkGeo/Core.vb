' Stand-in for ThinkGeo Map Suite Core (ThinkGeo.MapSuite.Core): a plain replacement for the shapes,
' features, layers and styles the program uses. Shape files are read directly: points and polygons
' from the .shp, columns from the .dbf; an absent file gives an empty layer.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.IO
Imports System.Linq

Namespace ThinkGeo.MapSuite.Core

    Public Enum GeographyUnit
        DecimalDegree
    End Enum

    Public Enum ApplyUntilZoomLevel
        Level20 = 20
    End Enum

    Public Enum ReturningColumnsType
        AllColumns
    End Enum

    Public Enum PointSymbolType
        Circle
    End Enum

    Public Enum DrawingFontStyles
        Bold = 1
    End Enum

    Public Structure ScreenPointF
        Public X, Y As Single
    End Structure

    Public Class PointShape
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub
    End Class

    Public Class RectangleShape
        Public ReadOnly Property UpperLeftPoint As PointShape
        Public ReadOnly Property LowerRightPoint As PointShape
        Public Sub New(upperLeftX As Double, upperLeftY As Double, lowerRightX As Double, lowerRightY As Double)
            UpperLeftPoint = New PointShape(upperLeftX, upperLeftY)
            LowerRightPoint = New PointShape(lowerRightX, lowerRightY)
        End Sub
    End Class

    Public Class Feature
        Public ReadOnly Property Id As String
        Public ReadOnly Property ColumnValues As New Dictionary(Of String, String)
        ' Rings of a polygon, or one part holding the single point of a point feature.
        Friend ReadOnly Parts As New List(Of PointShape())

        Public Sub New(x As Double, y As Double)
            Me.New(x, y, Guid.NewGuid().ToString())
        End Sub

        Public Sub New(x As Double, y As Double, id As String)
            Me.Id = id
            Parts.Add({New PointShape(x, y)})
        End Sub

        Friend Sub New(id As String)
            Me.Id = id
        End Sub

        ' Even-odd rule over all rings, so holes count as outside.
        Friend Function Contains(p As PointShape) As Boolean
            Dim inside As Boolean = False
            For Each ring In Parts
                Dim j As Integer = ring.Length - 1
                For i As Integer = 0 To ring.Length - 1
                    If (ring(i).Y > p.Y) <> (ring(j).Y > p.Y) AndAlso
                        p.X < (ring(j).X - ring(i).X) * (p.Y - ring(i).Y) / (ring(j).Y - ring(i).Y) + ring(i).X Then inside = Not inside
                    j = i
                Next
            Next
            Return inside
        End Function
    End Class

    Public Class GeoColor
        Friend ReadOnly Value As Color
        Friend Sub New(value As Color)
            Me.Value = value
        End Sub

        Public NotInheritable Class StandardColors
            Public Shared ReadOnly Red As New GeoColor(Color.Red)
            Public Shared ReadOnly MidnightBlue As New GeoColor(Color.MidnightBlue)
        End Class

        Public NotInheritable Class GeographicColors
            Public Shared ReadOnly ShallowOcean As New GeoColor(Color.FromArgb(153, 180, 206))
        End Class
    End Class

    Public Class GeoSolidBrush
        Friend ReadOnly Color As GeoColor
        Public Sub New(color As GeoColor)
            Me.Color = color
        End Sub
    End Class

    Public Class AreaStyle
        Friend ReadOnly Fill As Color
        Friend Sub New(fill As Color)
            Me.Fill = fill
        End Sub
    End Class

    Public NotInheritable Class AreaStyles
        Public Shared ReadOnly Property Country1 As AreaStyle
            Get
                Return New AreaStyle(Color.FromArgb(242, 239, 233))
            End Get
        End Property
        Public Shared ReadOnly Property Country2 As AreaStyle
            Get
                Return New AreaStyle(Color.FromArgb(196, 214, 164))
            End Get
        End Property
    End Class

    Public Class TextStyle
        Friend ColumnName, FontName As String
        Friend Size As Single
        Friend Style As DrawingFontStyles
        Friend Color As GeoColor
    End Class

    Public NotInheritable Class TextStyles
        Public Shared Function CreateSimpleTextStyle(textColumnName As String, fontFamilyName As String, fontSize As Single, drawingFontStyle As DrawingFontStyles, fontColor As GeoColor) As TextStyle
            Return New TextStyle With {.ColumnName = textColumnName, .FontName = fontFamilyName, .Size = fontSize, .Style = drawingFontStyle, .Color = fontColor}
        End Function
    End Class

    Public Class PointStyle
        Friend ReadOnly Brush As GeoSolidBrush
        Friend ReadOnly Size As Integer
        ''' <summary>
        ''' symbolType is ignored in this stub, so every point is painted as a filled circle, while
        ''' ThinkGeo's PointStyle draws the symbol that the type names.
        ''' </summary>
        Public Sub New(symbolType As PointSymbolType, fillBrush As GeoSolidBrush, symbolSize As Integer)
            Brush = fillBrush
            Size = symbolSize
        End Sub
    End Class

    Public Class BackgroundLayer
        Public Property BackgroundBrush As GeoSolidBrush
    End Class

    Public Class ZoomLevel
        Public Property DefaultAreaStyle As AreaStyle
        Public Property DefaultTextStyle As TextStyle
        Public Property DefaultPointStyle As PointStyle
        ''' <summary>
        ''' This stub stores the value but never reads it: the map stub paints with ZoomLevel01's
        ''' styles at every extent, while ThinkGeo applies them only up to the zoom level set here.
        ''' </summary>
        Public Property ApplyUntilZoomLevel As ApplyUntilZoomLevel
    End Class

    Public Class ZoomLevelSet
        Public ReadOnly Property ZoomLevel01 As New ZoomLevel
    End Class

    Public Class DrawingFeaturesEventArgs
        Inherits EventArgs
        ' Handlers remove features from this collection to keep them off the map.
        Public ReadOnly Property FeaturesToDraw As Collection(Of Feature)
        Friend Sub New(features As Collection(Of Feature))
            FeaturesToDraw = features
        End Sub
    End Class

    Public MustInherit Class FeatureLayer
        Public ReadOnly Property ZoomLevelSet As New ZoomLevelSet
        Public Event DrawingFeatures As EventHandler(Of DrawingFeaturesEventArgs)

        Friend MustOverride Function AllFeatures() As Collection(Of Feature)

        ' Raises DrawingFeatures with a copy of the features; what the handlers leave is drawn.
        Friend Function FeaturesToDraw() As Collection(Of Feature)
            Dim e As New DrawingFeaturesEventArgs(New Collection(Of Feature)(AllFeatures().ToList()))
            RaiseEvent DrawingFeatures(Me, e)
            Return e.FeaturesToDraw
        End Function
    End Class

    Public Class InMemoryFeatureLayer
        Inherits FeatureLayer
        Public ReadOnly Property InternalFeatures As New Collection(Of Feature)
        Friend Overrides Function AllFeatures() As Collection(Of Feature)
            Return InternalFeatures
        End Function
    End Class

    Public Class ShapeFileFeatureLayer
        Inherits FeatureLayer
        Private ReadOnly m_Path As String
        Private m_Features As Collection(Of Feature)
        Public ReadOnly Property QueryTools As QueryTools

        Public Sub New(shapePathFileName As String)
            m_Path = shapePathFileName
            QueryTools = New QueryTools(Me)
        End Sub

        Public Sub Open()
            m_Features = ShapeFileFeatureSource.ReadFeatures(m_Path)
        End Sub

        Public Sub Close()
            m_Features = Nothing
        End Sub

        Friend Overrides Function AllFeatures() As Collection(Of Feature)
            If m_Features Is Nothing Then Open()
            Return m_Features
        End Function
    End Class

    Public Class QueryTools
        Private ReadOnly m_Layer As FeatureLayer
        Friend Sub New(layer As FeatureLayer)
            m_Layer = layer
        End Sub

        ' Every column is always read, so the column choice changes nothing.
        Public Function GetFeaturesContaining(targetShape As Feature, returningColumnNamesType As ReturningColumnsType) As Collection(Of Feature)
            ' This stub tests only the first point of the target, while ThinkGeo tests the target
            ' shape as a whole.
            Dim p As PointShape = targetShape.Parts(0)(0)
            Return New Collection(Of Feature)(m_Layer.AllFeatures().Where(Function(f) f.Contains(p)).ToList())
        End Function
    End Class

    Public Class ShapeFileFeatureSource
        ' The stand-in reads the .shp straight through, so it needs no index file and writes none.
        Public Shared Sub BuildIndexFile(shapePathFileName As String)
        End Sub

        ' Point (1, 11, 21) and polygon (5, 15, 25) records; other shape types give features without
        ' geometry. Row n of the .dbf gives the columns of record n.
        Friend Shared Function ReadFeatures(shpPath As String) As Collection(Of Feature)
            Dim result As New Collection(Of Feature)
            ' A missing .shp gives an empty collection in this stub, while ThinkGeo fails when it
            ' opens a shape file that is not there.
            If Not File.Exists(shpPath) Then Return result
            Dim rows As List(Of Dictionary(Of String, String)) = ReadDbf(Path.ChangeExtension(shpPath, ".dbf"))
            Using r As New BinaryReader(File.OpenRead(shpPath))
                r.BaseStream.Position = 100
                While r.BaseStream.Position + 12 <= r.BaseStream.Length
                    Dim f As New Feature(Net.IPAddress.NetworkToHostOrder(r.ReadInt32()).ToString())
                    Dim recordEnd As Long = r.BaseStream.Position + Net.IPAddress.NetworkToHostOrder(r.ReadInt32()) * 2L + 4
                    Select Case r.ReadInt32()
                        Case 1, 11, 21
                            f.Parts.Add({New PointShape(r.ReadDouble(), r.ReadDouble())})
                        Case 5, 15, 25
                            r.ReadBytes(32)
                            Dim numParts As Integer = r.ReadInt32(), numPoints As Integer = r.ReadInt32()
                            Dim starts As New List(Of Integer)
                            For i As Integer = 1 To numParts
                                starts.Add(r.ReadInt32())
                            Next
                            starts.Add(numPoints)
                            For i As Integer = 0 To numParts - 1
                                Dim ring(starts(i + 1) - starts(i) - 1) As PointShape
                                For k As Integer = 0 To ring.Length - 1
                                    ring(k) = New PointShape(r.ReadDouble(), r.ReadDouble())
                                Next
                                f.Parts.Add(ring)
                            Next
                    End Select
                    If result.Count < rows.Count Then
                        For Each c In rows(result.Count)
                            f.ColumnValues(c.Key) = c.Value
                        Next
                    End If
                    result.Add(f)
                    r.BaseStream.Position = recordEnd
                End While
            End Using
            Return result
        End Function

        Private Shared Function ReadDbf(dbfPath As String) As List(Of Dictionary(Of String, String))
            Dim rows As New List(Of Dictionary(Of String, String))
            If Not File.Exists(dbfPath) Then Return rows
            Dim b As Byte() = File.ReadAllBytes(dbfPath)
            Dim text As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
            Dim headerLength As Integer = BitConverter.ToInt16(b, 8), recordLength As Integer = BitConverter.ToInt16(b, 10)
            Dim names As New List(Of String), offsets As New List(Of Integer), lengths As New List(Of Integer)
            Dim offset As Integer = 1
            Dim pos As Integer = 32
            While b(pos) <> &HD
                names.Add(text.GetString(b, pos, 11).Split(ChrW(0))(0))
                offsets.Add(offset)
                lengths.Add(b(pos + 16))
                offset += b(pos + 16)
                pos += 32
            End While
            For n As Integer = 0 To BitConverter.ToInt32(b, 4) - 1
                Dim row As New Dictionary(Of String, String)
                For i As Integer = 0 To names.Count - 1
                    row(names(i)) = text.GetString(b, headerLength + n * recordLength + offsets(i), lengths(i)).Trim()
                Next
                rows.Add(row)
            Next
            Return rows
        End Function
    End Class

End Namespace
