' Builds Excel .xls workbooks through Office COM interop and reports failures by logging them and
' returning False. CreateFile reads the handheld settings and lodges, then builds a file name from
' the first lodge and m_CurrentDate. For a head-office export the user picks the location in a
' save dialog; otherwise the file goes into an Exports folder under the application path. The
' three-argument GenerateSpreadSheet runs a SQLite query through ReportBroker and writes the
' result into a new sheet, using AddHeaders for the column names. It then saves the workbook and
' quits Excel. ExcelInstalled checks for Excel by starting an instance and quitting it.
Imports System.Data.SQLite
Imports Microsoft.Office.Interop.Excel

Partial Public Class ExcelManager

#Region "Private Members"

    Private m_HandheldRows As DataGridViewSelectedRowCollection
    Private m_TabletRows As DataGridViewSelectedRowCollection
    ''' <summary>
    ''' Set only by the four-argument constructor; after the parameterless one it stays Nothing, so
    ''' CreateFile takes the Exports-folder branch.
    ''' </summary>
    Private m_Type As String = Nothing
    Private m_CurrentDate As Date = Nothing
    Private ExcelWorkBook As Workbook = Nothing
    Private ExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing

    Private HandheldSettings As New HandheldSettings

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

    Public Sub New(ByVal HandheldRows As DataGridViewSelectedRowCollection, ByVal TabletRows As DataGridViewSelectedRowCollection, ByVal Type As String, ByVal CurrentDate As Date)
        m_HandheldRows = HandheldRows
        m_TabletRows = TabletRows
        m_Type = Type
        m_CurrentDate = CurrentDate
    End Sub

#End Region

#Region "public Methods"

    ''' <summary>
    ''' Any exception while creating the ApplicationClass counts as Excel not being installed; on
    ''' success the instance is quit and released at once.
    ''' </summary>
    Public Function ExcelInstalled() As Boolean

        Dim IsInstalled As Boolean = True
        Try
            ExcelApp = New ApplicationClass
            ExcelApp.Quit()
            releaseObject(ExcelApp)
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            IsInstalled = False
        End Try
        ' Clears the field on both paths so no COM reference is kept after the probe.
        ExcelApp = Nothing
        Return IsInstalled

    End Function

    ''' <summary>
    ''' The result is a string: "Cancel" when the dialog is dismissed, otherwise True or False
    ''' converted to "True" or "False".
    ''' </summary>
    Public Function CreateFile(ByVal owner As IWin32Window) As String

        Dim HandheldSettingsBroker As New HandheldSettingsBroker
        Dim list As List(Of HandheldSettings) = HandheldSettingsBroker.GetRecords

        ' Leaves HandheldSettings holding the last record; if there are no records, the default
        ' instance set at declaration is kept.
        Dim index As Integer = 0
        While index <= list.Count - 1
            HandheldSettings = list(index)
            index += 1
        End While

        Try
            Dim LodgeBroker As New LodgeBroker
            Dim Lodges As List(Of Lodge) = LodgeBroker.GetRecords
            If m_Type = "EXPORTHEADOFFICE" Then
                HomePageForm.SaveFileDialog1.Filter = "Microsoft Office Excel Workbook (*.xls)|*.xls"
                ' MonthName with False gives the full month name, and slashes and backslashes in
                ' the lodge name become spaces so they can't act as path separators. Lodges(0)
                ' throws when there are no lodges, which ends in the catch and returns False.
                HomePageForm.SaveFileDialog1.FileName = ("ZallaTra-" & Lodges(0).LodgeName & " (" & MonthName(m_CurrentDate.Month, False) & " " & m_CurrentDate.Day & " " & m_CurrentDate.Year & ")" & ".xls").Replace("/", " ").Replace("\", " ")
                If HomePageForm.SaveFileDialog1.ShowDialog(owner) = Windows.Forms.DialogResult.OK Then
                    GenerateSpreadSheet(HomePageForm.SaveFileDialog1.FileName)
                Else
                    Return "Cancel"
                End If
            Else
                ' GetApplicationPath is joined directly to "Exports", so its value must already
                ' end with a separator.
                Dim strRoot As String = GetApplicationPath() & "Exports"
                If Not IO.Directory.Exists(strRoot) Then
                    IO.Directory.CreateDirectory(strRoot)
                End If
                GenerateSpreadSheet(strRoot & "\" & ("ZallaTra-" & Lodges(0).LodgeName & " (" & MonthName(m_CurrentDate.Month, False) & " " & m_CurrentDate.Day & " " & m_CurrentDate.Year & ")" & ".xls").Replace("/", " ").Replace("\", " "))
            End If

            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' A failed or empty query returns False before Excel is started.
    ''' </summary>
    Public Function GenerateSpreadSheet(ByVal ExportPath As String, ByVal SelectCommand As SQLiteCommand, ByVal ReportName As String) As Boolean

        Dim objxlApp As Microsoft.Office.Interop.Excel.Application
        Dim objxlBook As Workbook
        Dim sheet As Worksheet
        Dim intRow As Integer
        Dim intCol As Integer
        Dim reader As SQLiteDataReader = Nothing
        Try
            Dim ReportBroker As New ReportBroker
            reader = ReportBroker.GetReport(SelectCommand)
            If reader Is Nothing Then
                Return False
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        End Try


        objxlApp = Nothing
        objxlBook = Nothing
        sheet = Nothing

        Try

            objxlApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            objxlBook = objxlApp.Workbooks.Add
            sheet = objxlBook.Worksheets.Add

            sheet.Name = ReportName
            sheet.Cells(1, 1) = ReportName
            sheet.Cells(1, 1).Columns.Font.Bold = True
            sheet.Cells(1, 1).Columns.Font.Size = 16

            ' Row 1 holds the title, rows 2–3 stay blank, row 4 gets the column names and data
            ' starts at row 5. For example, three records fill rows 5 to 7.
            intRow = 4

            AddHeaders(sheet, reader, intRow, objxlApp)

            intRow += 1

            While reader.Read

                For intCol = 0 To reader.FieldCount - 1
                    ' Database nulls are written as empty cells, since DBNull can't be passed as a
                    ' cell value.
                    If reader(intCol) Is DBNull.Value Then
                        AddInfo(sheet, intRow, intCol + 1, "", "GENERAL", 1, 1)
                    Else
                        AddInfo(sheet, intRow, intCol + 1, reader(intCol), "GENERAL", 1, 1)
                    End If

                Next

                intRow += 1
            End While

            reader.Close()

            'Set the folder and name of the excel export
            objxlApp.DisplayAlerts = False
            ' With alerts off, an existing file at ExportPath is overwritten without a prompt.
            objxlBook.SaveAs(ExportPath, XlFileFormat.xlWorkbookNormal)

            objxlBook.Close()
            objxlApp.Quit()

            releaseObject(objxlApp)
            releaseObject(objxlBook)

            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            ' On failure Excel is quit without saving, so nothing is written to ExportPath.
            If objxlApp IsNot Nothing Then
                objxlApp.DisplayAlerts = False
                objxlApp.Quit()
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes each query column name into Row at column intCol + 1, because worksheet cells are
    ''' 1-based while reader fields are 0-based.
    ''' </summary>
    Private Sub AddHeaders(ByVal Sheet As Worksheet, ByVal reader As SQLiteDataReader, ByVal Row As Integer, ByVal ExcelApplication As Microsoft.Office.Interop.Excel.Application)

        For intCol As Integer = 0 To reader.FieldCount - 1

            AddHeader(Sheet, Row, intCol + 1, reader.GetName(intCol).ToString, "GENERAL", 1, 1, ExcelApplication)
        Next

    End Sub


#End Region

End Class
