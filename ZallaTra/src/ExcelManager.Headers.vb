' Writes one header label into a worksheet cell, makes it bold and widens its column, then styles
' surrounding cells according to a type keyword. Some keywords colour a fixed span of columns on
' the label's row. Others style a block of RowRange rows by ColRange columns anchored at the label
' cell, adding borders, fill and font settings and often merging it. The catch band's width also
' depends on the shared HandheldSettings tracking flags.
Imports Microsoft.Office.Interop

Imports System.Data.SqlServerCe
Imports System.Data.SQLite
Partial Public Class ExcelManager

    'This class used to display excel formats to the end user

    'Add Header File on Excel Sheet
    Private Sub AddHeader(ByRef sheet As Excel.Worksheet, ByVal row As Int32, ByVal col As Int32, ByVal str As String, ByVal type As String, ByVal ColRange As Integer, _
            ByVal RowRange As Integer, ByVal ExcelApp As Excel.Application)

        ' The text is written before any styling, so when a block is merged below, the label is
        ' already in the top-left cell, which is the value Excel keeps on merge.
        sheet.Cells(row, col) = str
        sheet.Cells(row, col).Columns.Font.Bold = True
        ' Width is the text length plus 5 (for example, "Species" gives 12). It only ever grows,
        ' so the longest header written in a column decides that column's width.
        If sheet.Cells(row, col).ColumnWidth < str.Length + 5 Then
            sheet.Cells(row, col).ColumnWidth = str.Length + 5
        End If
        ' Type matching is exact and case-sensitive. An unrecognised type gets only the text, bold
        ' and width above. The band types here ignore ColRange and RowRange.
        If type = "TRIP" Then
            'Trip header
            ExcelApp.Range("A" & row & ":" & "F" & row).Interior.Color = RGB(193, 210, 238)
        ElseIf type = "GENERAL" Then
            ' ExcelApp.Range with a text address, as in the TRIP, TABLETTRIP and catch bands,
            ' resolves against the application's active sheet rather than the sheet argument. This
            ' branch instead anchors on sheet's own cell and fills only that one cell.
            ExcelApp.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Interior.Color = RGB(193, 210, 238)
        ElseIf type = "TABLETTRIP" Then
            ' The tablet trip band spans A through K, five columns wider than the plain trip
            ' band's A through F.
            ExcelApp.Range("A" & row & ":" & "K" & row).Interior.Color = RGB(193, 210, 238)
        ElseIf type = "CATCH" Then
            'catch header
            If HandheldSettings.TrackDNA = "True" Or HandheldSettings.TrackCondition = "True" Then
                ' When either DNA or condition tracking is on, the band reaches two columns
                ' further (B:N instead of B:L). The settings are compared with the literal text
                ' "True", so any other value counts as off.
                ExcelApp.Range("B" & row & ":" & "N" & row).Interior.Color = System.Drawing.Color.LightGray.ToArgb
            Else
                ExcelApp.Range("B" & row & ":" & "L" & row).Interior.Color = System.Drawing.Color.LightGray.ToArgb
            End If
        ElseIf type = "TABLETCATCH" Then
            'tablet catch header
            ExcelApp.Range("B" & row & ":" & "G" & row).Interior.Color = System.Drawing.Color.LightGray.ToArgb
        ElseIf type = "TABLETRELEASE" Then
            ' The tablet release band covers B:E and the tablet catch band covers B:G; both start
            ' at column B like the catch band.
            ExcelApp.Range("B" & row & ":" & "E" & row).Interior.Color = System.Drawing.Color.LightGray.ToArgb
        ElseIf type = "BIOSAMPLE" Then
            'Biosampler header
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
            ' The block spans RowRange rows and ColRange columns from (row, col): for row 3, col
            ' 2, RowRange 1 and ColRange 4 it is B3:E3. Both counts should be at least 1, because
            ' with 0 the end cell falls before the start and the rectangle takes in an extra row
            ' or column. Top, left and bottom edges are drawn, but the right edge is not.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            ' The fill is built from two-digit base-16 strings passed to RGB, which packs red into
            ' the low byte, the order Excel's Color property reads.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Interior.Color = RGB(Convert.ToInt32("e6", 16), Convert.ToInt32("e6", 16), Convert.ToInt32("fa", 16))
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Size = 16
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Bold = True
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            ' Merging is skipped for a single cell, where it would change nothing.
            If (ColRange > 1 Or RowRange > 1) Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Merge()
            End If
        ElseIf type = "BIOSAMPLENOTOP" Then
            'Biosampler header
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
            ' Edges, fill, 16-point bold font and centring here are the same as in the BIOSAMPLE
            ' branch.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Interior.Color = RGB(Convert.ToInt32("e6", 16), Convert.ToInt32("e6", 16), Convert.ToInt32("fa", 16))
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Size = 16
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Bold = True
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            If (ColRange > 1 Or RowRange - 1) Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Merge()
            End If
        ElseIf type = "SPORTFISH" Then
            ' Sport fish blocks get inside vertical and horizontal lines, which only show between
            ' cells of a block larger than one cell, plus a bottom edge and the shared fill. Font
            ' and alignment are left as they were.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Interior.Color = RGB(Convert.ToInt32("e6", 16), Convert.ToInt32("e6", 16), Convert.ToInt32("fa", 16))

            If (ColRange > 1 Or RowRange > 1) Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Merge()
            End If
        ElseIf type = "MURPHYHEADER" Then 'This add header for catch board
            ' The Murphy header keeps the grid lines and bottom edge but adds no fill and never
            ' merges. Each call therefore styles RowRange by ColRange separate cells with
            ' 12-point, underlined, centred text.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Size = 12
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Underline = True
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        ElseIf type = "CATCHBOARDHEADER" Then 'This add header for catch board
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Interior.Color = RGB(Convert.ToInt32("e6", 16), Convert.ToInt32("e6", 16), Convert.ToInt32("fa", 16))
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Size = 16
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Font.Bold = True

            ' Vertical centring is applied only when the merged block is more than one row tall,
            ' where it moves the label to the middle of the block.
            If (ColRange > 1 Or RowRange > 1) Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Merge()
                If RowRange > 1 Then
                    sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).verticalAlignment = Excel.XlHAlign.xlHAlignCenter
                End If
            End If
            ' Horizontal centring is applied whether or not the block was merged, so a single-cell
            ' header is centred too.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
        ElseIf type = "CATCHBOARDTITLE" Then 'This add header for catch board
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            ' RoyalBlue's channels are repacked through RGB so that Excel receives red in the low
            ' byte.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Interior.Color = RGB(System.Drawing.Color.RoyalBlue.R, System.Drawing.Color.RoyalBlue.G, System.Drawing.Color.RoyalBlue.B)
            If (ColRange > 1 Or RowRange > 1) Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Merge()
                If RowRange > 1 Then
                    sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).verticalAlignment = Excel.XlHAlign.xlHAlignCenter
                End If
            End If

            ' The title keeps its existing font size and weight and is left-aligned, unlike the
            ' centred header branches.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
        End If

    End Sub

End Class
