' Stand-in for ThinkGeo Map Suite Desktop Edition (ThinkGeo.MapSuite.DesktopEdition): a plain
' replacement map control. It keeps its layers and extent, raises DrawingFeatures when it refreshes,
' and paints the features that are left: area fills, labels and point dots.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports System.Windows.Forms
Imports ThinkGeo.MapSuite.Core

Namespace ThinkGeo.MapSuite.DesktopEdition

    Public Class LayerOverlay
        ' Layers draw in the order they are added.
        Public ReadOnly Property Layers As New Dictionary(Of String, FeatureLayer)
    End Class

    Public Class WinformsMap
        Inherits UserControl

        Private ReadOnly m_Drawn As New Dictionary(Of FeatureLayer, Collection(Of Feature))
        Public Property MapUnit As GeographyUnit
        Public Property CurrentExtent As New RectangleShape(-180, 90, 180, -90)
        Public ReadOnly Property MapBackground As New BackgroundLayer
        Public ReadOnly Property StaticOverlay As New LayerOverlay
        Public ReadOnly Property DynamicOverlay As New LayerOverlay

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Function FindFeatureLayer(name As String) As FeatureLayer
            For Each o In {StaticOverlay, DynamicOverlay}
                If o.Layers.ContainsKey(name) Then Return o.Layers(name)
            Next
            Return Nothing
        End Function

        Public Overrides Sub Refresh()
            Collect(StaticOverlay)
            RefreshDynamic()
        End Sub

        Public Sub RefreshDynamic()
            Collect(DynamicOverlay)
            MyBase.Refresh()
        End Sub

        Private Sub Collect(overlay As LayerOverlay)
            For Each layer In overlay.Layers.Values
                m_Drawn(layer) = layer.FeaturesToDraw()
            Next
        End Sub

        ' The extent shrinks (in) or grows (out) by the percentage around its centre.
        Public Sub ZoomIn(percentage As Integer)
            ScaleExtent(1 - percentage / 100)
        End Sub

        Public Sub ZoomOut(percentage As Integer)
            ScaleExtent(1 + percentage / 100)
        End Sub

        Private Sub ScaleExtent(factor As Double)
            Dim ul As PointShape = CurrentExtent.UpperLeftPoint, lr As PointShape = CurrentExtent.LowerRightPoint
            Dim cx As Double = (ul.X + lr.X) / 2, cy As Double = (ul.Y + lr.Y) / 2
            CurrentExtent = New RectangleShape(cx + (ul.X - cx) * factor, cy + (ul.Y - cy) * factor, cx + (lr.X - cx) * factor, cy + (lr.Y - cy) * factor)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            If MapBackground.BackgroundBrush IsNot Nothing Then g.Clear(MapBackground.BackgroundBrush.Color.Value)
            Dim ul As PointShape = CurrentExtent.UpperLeftPoint, lr As PointShape = CurrentExtent.LowerRightPoint
            Dim s As Double = Math.Min(Width / (lr.X - ul.X), Height / (ul.Y - lr.Y))
            Dim toScreen = Function(p As PointShape) New PointF(CSng(Width / 2 + (p.X - (ul.X + lr.X) / 2) * s), CSng(Height / 2 - (p.Y - (ul.Y + lr.Y) / 2) * s))
            For Each layer In StaticOverlay.Layers.Values.Concat(DynamicOverlay.Layers.Values)
                Dim features As Collection(Of Feature) = Nothing
                If Not m_Drawn.TryGetValue(layer, features) Then Continue For
                ' This stub reads only ZoomLevel01, whatever the extent, so its styles show at
                ' every scale; ThinkGeo picks the zoom level that matches the current scale.
                Dim z As ZoomLevel = layer.ZoomLevelSet.ZoomLevel01
                For Each f In features
                    Dim rings As List(Of PointF()) = f.Parts.Select(Function(ring) ring.Select(toScreen).ToArray()).ToList()
                    If rings.Count = 0 Then Continue For
                    If z.DefaultAreaStyle IsNot Nothing Then
                        Using path As New GraphicsPath(), fill As New SolidBrush(z.DefaultAreaStyle.Fill)
                            For Each ring In rings.Where(Function(r) r.Length > 2)
                                path.AddPolygon(ring)
                            Next
                            g.FillPath(fill, path)
                            g.DrawPath(Pens.Gray, path)
                        End Using
                    End If
                    Dim t As TextStyle = z.DefaultTextStyle
                    If t IsNot Nothing AndAlso f.ColumnValues.ContainsKey(t.ColumnName) Then
                        Dim all As PointF() = rings.SelectMany(Function(r) r).ToArray()
                        Using font As New Font(t.FontName, t.Size, CType(t.Style, FontStyle)), brush As New SolidBrush(t.Color.Value)
                            g.DrawString(f.ColumnValues(t.ColumnName), font, brush, (all.Min(Function(p) p.X) + all.Max(Function(p) p.X)) / 2, (all.Min(Function(p) p.Y) + all.Max(Function(p) p.Y)) / 2)
                        End Using
                    End If
                    ' This stub applies the point style to every feature, polygons included, as a
                    ' dot on its first vertex; ThinkGeo's point style draws only point features.
                    If z.DefaultPointStyle IsNot Nothing Then
                        Dim c As PointF = rings(0)(0), d As Integer = z.DefaultPointStyle.Size
                        Using dot As New SolidBrush(z.DefaultPointStyle.Brush.Color.Value)
                            g.FillEllipse(dot, c.X - d / 2.0F, c.Y - d / 2.0F, d, d)
                        End Using
                    End If
                Next
            Next
        End Sub
    End Class

End Namespace
