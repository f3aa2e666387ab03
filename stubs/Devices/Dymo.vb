' Stand-in for the DYMO Label software: its COM add-in (ProgIds "Dymo.Dymoaddin" and "Dymo.Dymolabels")
' and the DYMO Label Framework. A replacement with no printer: the one "printer" is a folder named by the
' environment variable DymoLabelFolder (default: folder "Labels" under the working directory), and
' printing writes the label's template name and field values to a new text file there.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Dymo

    Friend Module LabelPrinter
        Friend Function PrinterName() As String
            Dim Folder As String = Environment.GetEnvironmentVariable("DymoLabelFolder")
            Return If(String.IsNullOrEmpty(Folder), Path.Combine(Environment.CurrentDirectory, "Labels"), Folder)
        End Function

        Friend Function PrintLabel(ByVal Printer As String, ByVal LabelFile As String, ByVal Fields As Dictionary(Of String, String), ByVal Copies As Integer) As Boolean
            Directory.CreateDirectory(Printer)
            Dim Text As New System.Text.StringBuilder
            Text.AppendLine("Label: " & LabelFile).AppendLine("Copies: " & Copies)
            For Each Field In Fields
                Text.AppendLine(Field.Key & ": " & Field.Value)
            Next
            File.WriteAllText(Path.Combine(Printer, Path.GetFileNameWithoutExtension(LabelFile) & "_" & Now.ToString("yyyyMMdd_HHmmss_fffffff") & ".txt"), Text.ToString)
            Return True
        End Function
    End Module

    ''' <summary>The add-in: lists and selects printers, opens a label, prints it. Its state is shared with Dymolabels, as in the one DYMO application.</summary>
    <ProgId("Dymo.Dymoaddin")>
    Public Class Dymoaddin
        Friend Shared LabelFile As String = ""
        Friend Shared Fields As New Dictionary(Of String, String)
        Private Shared Printer As String

        Public Function GetDymoPrinters() As String
            Return PrinterName()
        End Function

        Public Function SelectPrinter(ByVal Name As String) As Boolean
            Printer = Name
            Return True
        End Function

        ''' <summary>Makes FileName the current label with no fields set; False when the file is not there.</summary>
        Public Function Open(ByVal FileName As String) As Boolean
            LabelFile = FileName
            Fields.Clear()
            Return File.Exists(FileName)
        End Function

        Public Function Print(ByVal Copies As Integer, ByVal ShowDialog As Boolean) As Boolean
            Return PrintLabel(If(Printer, PrinterName()), LabelFile, Fields, Copies)
        End Function
    End Class

    ''' <summary>Sets fields on the label the add-in has open.</summary>
    <ProgId("Dymo.Dymolabels")>
    Public Class Dymolabels
        Public Function SetField(ByVal FieldName As String, ByVal Value As String) As Boolean
            Dymoaddin.Fields(FieldName) = Value
            Return True
        End Function
    End Class

End Namespace

Namespace Dymo.Label.Framework

    Public Interface IRect
        ReadOnly Property X As Double
        ReadOnly Property Y As Double
        ReadOnly Property Width As Double
        ReadOnly Property Height As Double
    End Interface

    Public Class Rect
        Implements IRect
        Private ReadOnly m_X, m_Y, m_Width, m_Height As Double

        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal Width As Double, ByVal Height As Double)
            m_X = X : m_Y = Y : m_Width = Width : m_Height = Height
        End Sub

        Public ReadOnly Property X As Double Implements IRect.X
            Get
                Return m_X
            End Get
        End Property
        Public ReadOnly Property Y As Double Implements IRect.Y
            Get
                Return m_Y
            End Get
        End Property
        Public ReadOnly Property Width As Double Implements IRect.Width
            Get
                Return m_Width
            End Get
        End Property
        Public ReadOnly Property Height As Double Implements IRect.Height
            Get
                Return m_Height
            End Get
        End Property
    End Class

    Public Interface ILabel
        Sub SetObjectText(ByVal ObjectName As String, ByVal Text As String)
        Sub Print(ByVal PrinterName As String)
    End Interface

    Public Interface IDieCutLabel
        Inherits ILabel
        Property ObjectBounds(ByVal ObjectName As String) As IRect
    End Interface

    Public Class Label
        ''' <summary>Loads a .label file (XML); a missing file throws.</summary>
        Public Shared Function Open(ByVal FileName As String) As ILabel
            Return New DieCutLabel(FileName)
        End Function
    End Class

    Friend Class DieCutLabel
        Implements IDieCutLabel
        Private ReadOnly FileName As String
        Private ReadOnly Document As XDocument
        Private ReadOnly Texts As New Dictionary(Of String, String)

        Friend Sub New(ByVal FileName As String)
            Me.FileName = FileName
            Document = XDocument.Load(FileName)
        End Sub

        ''' <summary>The Bounds element of the label object whose Name is ObjectName (ObjectInfo/*/Name, ObjectInfo/Bounds).</summary>
        Private Function Bounds(ByVal ObjectName As String) As XElement
            Return Document.Descendants("Name").First(Function(N) N.Value = ObjectName).Parent.Parent.Element("Bounds")
        End Function

        Public Property ObjectBounds(ByVal ObjectName As String) As IRect Implements IDieCutLabel.ObjectBounds
            Get
                Dim B As XElement = Bounds(ObjectName)
                Return New Rect(CDbl(B.Attribute("X")), CDbl(B.Attribute("Y")), CDbl(B.Attribute("Width")), CDbl(B.Attribute("Height")))
            End Get
            Set(ByVal Value As IRect)
                Dim B As XElement = Bounds(ObjectName)
                B.SetAttributeValue("X", Value.X) : B.SetAttributeValue("Y", Value.Y)
                B.SetAttributeValue("Width", Value.Width) : B.SetAttributeValue("Height", Value.Height)
            End Set
        End Property

        Public Sub SetObjectText(ByVal ObjectName As String, ByVal Text As String) Implements ILabel.SetObjectText
            Texts(ObjectName) = Text
        End Sub

        Public Sub Print(ByVal PrinterName As String) Implements ILabel.Print
            PrintLabel(PrinterName, FileName, Texts, 1)
        End Sub
    End Class

End Namespace
