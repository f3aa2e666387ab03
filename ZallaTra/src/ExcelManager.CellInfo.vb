' Writes single values into worksheet cells through Excel interop, and parses nullable integers
' from text. AddInfo turns a value into display text, writes it, and widens the column to fit. It
' then applies borders, fonts, fills or merges according to a type string, so callers choose a
' layout per cell and give the span in rows and columns. CIntNull maps empty, malformed or
' sentinel text to Nothing instead of a number.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SqlServerCe

Partial Public Class ExcelManager
#Region "Private Methods"
#Region "AddInfo"
    ''' <summary>
    ''' RowRange and ColRange are spans counted from (row, col), so 1 and 1 mean the cell alone;
    ''' only some styles read them. Null, DBNull and empty-text values are written as a single space
    ''' rather than an empty string.
    ''' </summary>
    Private Sub AddInfo(ByRef sheet As Excel.Worksheet, ByVal row As Integer, ByVal col As Integer, ByVal obj As Object, ByVal type As String, ByVal RowRange As Integer, ByVal ColRange As Integer)
        Dim valueText As String = ""
        If obj Is Nothing Then
            valueText = " "
        ElseIf obj Is DBNull.Value Then
            valueText = " "
        Else
            If obj.GetType Is GetType(Date) Then
                Dim dateValue As DateTime = CType(obj, Date)
                ' Dates with a time part become year-month-day hour:minute, each part but the year
                ' padded to two digits, so month 3 and minute 7 appear as "03" and "07"; dates at
                ' exact midnight take the long date form instead.
                If dateValue.TimeOfDay <> TimeSpan.Zero Then
                    Dim dt As DateTime = CType(obj, Date)
                    valueText = dt.Year & "-" & dt.Month.ToString.PadLeft(2, "0") & "-" &
                    dt.Day.ToString.PadLeft(2, "0") & " " & dt.Hour.ToString.PadLeft(2, "0") & ":" &
                    dt.Minute.ToString.PadLeft(2, "0")
                Else
                    If obj.GetType Is GetType(Date) Then
                        Dim dt As DateTime = CType(obj, Date)
                        valueText = dt.ToLongDateString.Replace(" ", " ")
                    End If
                End If
            ElseIf obj.GetType Is GetType(Boolean) Then
                If CType(obj, Boolean) = True Then
                    valueText = "True"
                Else
                    valueText = "False"
                End If
            ElseIf obj.GetType Is GetType(Integer) Then
                valueText = CStr(obj)
            ElseIf obj.GetType Is GetType(Decimal) Then
                valueText = CStr(obj)
            ElseIf obj.ToString = "" Then
                valueText = " "
            Else
                valueText = obj.ToString
                ' Any other type is marked as text format before the value is assigned, so Excel
                ' stores the string as typed instead of turning it into a number or date.
                sheet.Cells(row, col).NumberFormat = "@"
            End If
        End If
        sheet.Cells(row, col) = valueText

        ' The column only ever widens: a 10-character value sets a width of at least 15, and a
        ' narrower value later leaves it unchanged.
        If sheet.Cells(row, col).ColumnWidth < (valueText.ToString.Length + 5) Then
            sheet.Cells(row, col).ColumnWidth = valueText.ToString.Length + 5
        End If

        ' Type names are matched exactly and case-sensitively; an unrecognised name, or
        ' "GENERARL", gets no formatting beyond the value and width.
        If type = "BIOSAMPLE" Then
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Font.Size = 14
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Font.Bold = False
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).HorizontalAlignment = XlHAlign.xlHAlignCenter
        ElseIf type = "SPORTFISH" Then
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
        ElseIf type = "MURPHYINFO" Then
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
        ElseIf type = "SPORTFISHTOTAL" Then
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
            ' Hex "ee" parses to 238, so the fill is light grey, with equal red, green and blue.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Interior.Color = RGB(Convert.ToInt32("ee", 16), Convert.ToInt32("ee", 16), Convert.ToInt32("ee", 16))
        ElseIf type = "MURPHYTOTAL" Then
            ' Only the top-left cell gets borders; when the span is wider or taller, it is then
            ' merged with the rest. For example, row 5, col 2, ColRange 3 merges columns 2 to 4 of
            ' row 5.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
            If ColRange > 1 Or RowRange > 1 Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + (ColRange - 1))).Merge()
            End If
        ElseIf type = "MURPHYGUESTINFO" Then
            If ColRange > 1 Or RowRange > 1 Then
                ' Here the bottom border is drawn under the whole span before merging, so it runs
                ' the full width of the merged cell.
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + (ColRange - 1))).Merge()
            Else
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row, col)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            End If
        ElseIf type = "CATCHBOARDINFO" Then
            ' Borders go on the outline of the whole RowRange by ColRange block, so a merged block
            ' keeps one outer frame.
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(XlBordersIndex.xlEdgeTop).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous
            sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + ColRange - 1)).Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
            If ColRange > 1 Or RowRange > 1 Then
                sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + (ColRange - 1))).Merge()
                If RowRange > 1 Then
                    ' Multi-row merged blocks are top-aligned so their text starts at the first
                    ' row instead of Excel's default position.
                    sheet.Range(sheet.Cells(row, col), sheet.Cells(row + RowRange - 1, col + (ColRange - 1))).VerticalAlignment = XlVAlign.xlVAlignTop
                End If
            End If
        ElseIf type = "GENERARL" Then
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Returns Nothing for empty text, text that fails Globals.IntRegex, or text whose value equals
    ''' NullInt; otherwise returns the Integer value. VB treats a Nothing string as equal to "", so
    ''' null input also returns Nothing.
    ''' </summary>
    Private Function CIntNull(ByVal str As String) As Integer?
        CIntNull = Nothing
        If str <> "" Then
            If Not Globals.IntRegex.IsMatch(str) Then Return CIntNull
            ' The text is compared as a Double, so it can match NullInt before CInt runs. Text
            ' that passes the pattern but lies outside the Integer range makes CInt throw
            ' OverflowException.
            If CDbl(str) = NullInt Then Return CIntNull
            CIntNull = CInt(str)
        End If
    End Function
#Region "Murphy's"
#Region "Guest Info"
#End Region
#End Region
#End Region
End Class
