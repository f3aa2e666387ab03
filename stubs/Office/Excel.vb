' Stand-in for Microsoft Office Excel interop (Microsoft.Office.Interop.Excel and the Office Core
' namespace Microsoft.Office.Core); Excel is a host program that is not on this system. This
' replacement keeps the cell values the program writes in memory, keeps the formatting it sets as
' plain values, and SaveAs writes the workbook to the named file as plain text: for each sheet that
' holds values, a line with a form feed and the sheet name, then one row a line with the cells
' tab-separated. Workbooks.Open reads that text back (lines before any sheet line form "Sheet1").
' Only the members the program calls are here.
Imports System.IO

Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum

End Namespace

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlWorkbookNormal = -4143
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignLeft = -4131
    End Enum

    Public Enum XlVAlign
        xlVAlignTop = -4160
    End Enum

    Public Enum XlPageOrientation
        xlLandscape = 2
    End Enum

    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>An address string refers to the active sheet of the active workbook; cells refer to their own sheet.</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Dim cell As Range = TryCast(Cell1, Range)
            Return If(cell IsNot Nothing, cell.Sheet, Workbooks.Active.Sheets.Active).Range(Cell1, Cell2)
        End Function

        ''' <summary>Nothing runs in the background, so there is nothing to shut down.</summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend Active As Workbook

        ''' <summary>A new workbook starts with one empty sheet, Sheet1.</summary>
        Public Function Add() As Workbook
            Active = New Workbook
            Active.Sheets.Add()
            Return Active
        End Function

        ''' <summary>Reads a file in the text form SaveAs writes.</summary>
        Public Function Open(Filename As String) As Workbook
            Active = New Workbook
            Dim sheet As Worksheet = Nothing
            Dim row As Integer = 0
            For Each line As String In File.ReadAllLines(Filename)
                Dim isSheetLine As Boolean = line.Length > 0 AndAlso line(0) = ControlChars.FormFeed
                If isSheetLine OrElse sheet Is Nothing Then
                    sheet = DirectCast(Active.Sheets.Add(), Worksheet)
                    row = 0
                    If isSheetLine Then sheet.Name = line.Substring(1) : Continue For
                End If
                row += 1
                Dim cells As String() = line.Split(ControlChars.Tab)
                For col As Integer = 1 To cells.Length
                    sheet.Cells(row, col) = cells(col - 1)
                Next
            Next
            Return Active
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheets As New Sheets

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' <summary>Writes every sheet that holds values, in the order the sheets were added; only Filename is used.</summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            Using w As New StreamWriter(CStr(Filename))
                For Each sheet As Worksheet In Sheets.All
                    If sheet.Values.Count = 0 Then Continue For
                    w.WriteLine(vbFormFeed & sheet.Name)
                    Dim colsByRow As ILookup(Of Integer, Integer) = sheet.Values.Keys.ToLookup(Function(k) CInt(k >> 16), Function(k) CInt(k And &HFFFF))
                    For r As Integer = 1 To colsByRow.Max(Function(g) g.Key)
                        Dim lastCol As Integer = colsByRow(r).DefaultIfEmpty(0).Max()
                        Dim cells As New List(Of String)
                        For c As Integer = 1 To lastCol
                            Dim v As Object = Nothing
                            sheet.Values.TryGetValue(Worksheet.Key(r, c), v)
                            cells.Add(Convert.ToString(v).Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " "))
                        Next
                        w.WriteLine(String.Join(vbTab, cells))
                    Next
                Next
            End Using
        End Sub

        ''' <summary>The workbook lives only in memory, so closing it has nothing to release.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
        End Sub

        ''' <summary>There is no printer behind this stand-in; the saved file is the output.</summary>
        Public Sub PrintOut()
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly All As New List(Of Worksheet)
        Friend Active As Worksheet

        ''' <summary>The new sheet becomes the active one; it is kept after the others, or right after the sheet given as After.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            Active = New Worksheet With {.Name = "Sheet" & (All.Count + 1)}
            All.Insert(If(After Is Nothing, All.Count, All.IndexOf(CType(After, Worksheet)) + 1), Active)
            Return Active
        End Function

        ''' <summary>By 1-based position or by sheet name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return All.First(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return All(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576, MaxCols As Integer = 16384
        ''' <summary>Cell values by Key(row, column); empty cells are absent.</summary>
        Friend ReadOnly Values As New Dictionary(Of Long, Object)
        Friend ReadOnly Widths As New Dictionary(Of Integer, Object)

        Public Property Name As String
        Public ReadOnly Property PageSetup As New PageSetup

        Friend Shared Function Key(row As Integer, col As Integer) As Long
            Return (CLng(row) << 16) Or col
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols, "R"c)
            End Get
        End Property

        ''' <summary>Cell1 and Cell2 are cells (Range) or addresses such as "A1" or "A1:F1"; the result spans both.</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Dim a As Integer() = Corners(Cell1), b As Integer() = If(Cell2 Is Nothing, a, Corners(Cell2))
            Return New Range(Me, Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(2), b(2)), Math.Max(a(3), b(3)))
        End Function

        Private Shared Function Corners(cell As Object) As Integer()
            Dim r As Range = TryCast(cell, Range)
            If r IsNot Nothing Then Return {r.R1, r.C1, r.R2, r.C2}
            Dim ends As Integer() = CStr(cell).Replace("$", "").Split(":"c).SelectMany(Function(address) ParseAddress(address.Trim())).ToArray()
            If ends.Length = 2 Then Return {ends(0), ends(1), ends(0), ends(1)}
            Return {Math.Min(ends(0), ends(2)), Math.Min(ends(1), ends(3)), Math.Max(ends(0), ends(2)), Math.Max(ends(1), ends(3))}
        End Function

        ''' <summary>"J12" gives {12, 10}.</summary>
        Private Shared Function ParseAddress(address As String) As Integer()
            Dim col As Integer = 0, i As Integer = 0
            While i < address.Length AndAlso Char.IsLetter(address(i))
                col = col * 26 + (AscW(Char.ToUpperInvariant(address(i))) - AscW("A"c) + 1)
                i += 1
            End While
            Return {Integer.Parse(address.Substring(i)), col}
        End Function
    End Class

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        ''' <summary>"R" for Rows, "C" for Columns, "c" for cells: decides what Count counts.</summary>
        Private ReadOnly m_Kind As Char

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional kind As Char = "c"c)
            Me.Sheet = sheet : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2 : m_Kind = kind
        End Sub

        Public Property NumberFormat As Object
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object
        Public Property MergeCells As Object
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Interior As New Interior
        Public ReadOnly Property Borders As New Borders

        ''' <summary>The cell at (RowIndex, ColumnIndex), counted from this range's top-left cell; setting it sets that cell's value.</summary>
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Dim r As Integer = R1 + CInt(RowIndex) - 1, c As Integer = C1 + CInt(ColumnIndex) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>Reads the top-left cell (Nothing when empty); writing sets every cell, and Nothing or "" empties them.</summary>
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                Sheet.Values.TryGetValue(Worksheet.Key(R1, C1), v)
                Return v
            End Get
            Set(value As Object)
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                            Sheet.Values.Remove(Worksheet.Key(r, c))
                        Else
                            Sheet.Values(Worksheet.Key(r, c)) = value
                        End If
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, "C"c)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If m_Kind = "R"c Then Return R2 - R1 + 1
                If m_Kind = "C"c Then Return C2 - C1 + 1
                Return CInt(CLng(R2 - R1 + 1) * (C2 - C1 + 1))
            End Get
        End Property

        ''' <summary>Kept per column on the sheet; an unset column has Excel's standard width 8.43.</summary>
        Public Property ColumnWidth As Object
            Get
                Dim w As Object = Nothing
                Return If(Sheet.Widths.TryGetValue(C1, w), w, 8.43)
            End Get
            Set(value As Object)
                For c As Integer = C1 To C2
                    Sheet.Widths(c) = value
                Next
            End Set
        End Property

        Public Sub Merge()
            MergeCells = True
        End Sub
    End Class

    Public Class Font
        Public Property Bold As Object
        Public Property Size As Object
        Public Property Underline As Object
    End Class

    Public Class Interior
        Public Property Color As Object
    End Class

    Public Class Borders
        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border
            End Get
        End Property
    End Class

    Public Class Border
        Public Property LineStyle As Object
    End Class

    Public Class PageSetup
        Public Property Orientation As Object
        Public Property Zoom As Object
        Public Property FitToPagesTall As Object
        Public Property FitToPagesWide As Object
    End Class

End Namespace
