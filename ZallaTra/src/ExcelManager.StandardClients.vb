Imports Microsoft.Office.Interop
Imports System.Data.SQLite

Partial Public Class ExcelManager

#Region "Standard Clients"

    ''' <summary>
    ''' Imports a plain client list from the first sheet. Row 1 is a header; each further row is
    ''' one client: A First Name, B Last Name, C Room (tag number), D Licence Number, E Trip Name,
    ''' F Group Name, and when StartEndOnSheet is True G Start Date and H End Date. Otherwise every
    ''' row gets Globals.ClientImportStartDate and ClientImportEndDate. The first row with no name
    ''' ends the list. A client already on that trip for the same stay only has the licence
    ''' updated. Returns "NOEXCEL" without Excel, "False" on a bad sheet, otherwise "True".
    ''' </summary>
    Public Function ImportClients(ByVal Path As String, ByVal StartEndOnSheet As Boolean) As String

        If Not (ExcelInstalled()) Then
            Return "NOEXCEL"
        End If

        Try
            Dim clientBroker As New ClientBroker
            Dim clientID As Integer
            If clientBroker.GetRecordCount = 0 Then
                clientID = 1
            Else
                clientID = clientBroker.GetMaxClientID() + 1
            End If

            Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
            Dim ExcelWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim ExcelWorkSheet As Excel.Worksheet

            ExcelApp = New Microsoft.Office.Interop.Excel.ApplicationClass
            ExcelWorkBook = Nothing
            Try
                ExcelWorkBook = ExcelApp.Workbooks.Open(Path)
                ExcelWorkSheet = CType(ExcelWorkBook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            Catch
                If ExcelWorkBook IsNot Nothing Then
                    ExcelWorkBook.Close(False)
                    releaseObject(ExcelWorkBook)
                End If
                ExcelApp.Quit()
                releaseObject(ExcelApp)
                Throw
            End Try

            For rowCount As Integer = 2 To ExcelWorkSheet.Rows.Count - 1
                Try
                    Dim firstName As String = CellText(ExcelWorkSheet, rowCount, 1)
                    Dim lastName As String = CellText(ExcelWorkSheet, rowCount, 2)
                    If firstName = "" And lastName = "" Then
                        Exit For
                    End If
                    Dim tagNumber As String = CellText(ExcelWorkSheet, rowCount, 3)
                    Dim licenseNumber As String = CellText(ExcelWorkSheet, rowCount, 4)
                    Dim tripName As String = CellText(ExcelWorkSheet, rowCount, 5)
                    Dim groupName As String = CellText(ExcelWorkSheet, rowCount, 6)

                    Dim startDate As Date = Globals.ClientImportStartDate
                    Dim endDate As Date = Globals.ClientImportEndDate
                    If StartEndOnSheet Then
                        startDate = SheetDate(ExcelWorkSheet.Cells(rowCount, 7).Value)
                        endDate = SheetDate(ExcelWorkSheet.Cells(rowCount, 8).Value)
                    End If
                    Dim sd As String = startDate.ToString("yyyy-MM-dd")
                    Dim ed As String = endDate.ToString("yyyy-MM-dd")

                    If clientBroker.ClientExists(sd, ed, tripName, firstName, lastName, tagNumber) > 0 Then
                        Dim cmd As New SQLiteCommand("UPDATE client SET license_number = @LicenseNumber WHERE STRFTIME('%Y-%m-%d', start_date) = @StartDate AND STRFTIME('%Y-%m-%d', end_date) = @EndDate AND trip_name = @TripName AND first_name = @FirstName AND last_name = @LastName AND tag_number = @TagNumber")
                        cmd.Parameters.AddWithValue("LicenseNumber", licenseNumber)
                        cmd.Parameters.AddWithValue("StartDate", sd)
                        cmd.Parameters.AddWithValue("EndDate", ed)
                        cmd.Parameters.AddWithValue("TripName", tripName)
                        cmd.Parameters.AddWithValue("FirstName", firstName)
                        cmd.Parameters.AddWithValue("LastName", lastName)
                        cmd.Parameters.AddWithValue("TagNumber", tagNumber)
                        clientBroker.ExecuteStatement(cmd)
                    Else
                        clientBroker.InsertRecord(clientID, firstName, lastName, tagNumber, startDate.Date, endDate.Date, groupName, licenseNumber, tripName)
                        clientID += 1
                    End If
                Catch ex As Exception
                    ' As in the other imports, a row that cannot be read ends the scan.
                    LogManager.LogException(ex.Message)
                    Exit For
                End Try
            Next

            ExcelWorkBook.Close(False)
            ExcelApp.Quit()

            releaseObject(ExcelApp)
            releaseObject(ExcelWorkBook)
            releaseObject(ExcelWorkSheet)

            Return "True"

        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return "False"
        End Try

    End Function

    ''' <summary>
    ''' Trimmed text of a cell, "" for an empty one.
    ''' </summary>
    Private Function CellText(ByVal Sheet As Excel.Worksheet, ByVal Row As Integer, ByVal Column As Integer) As String
        Dim value As Object = Sheet.Cells(Row, Column).Value
        If value Is Nothing Then
            Return ""
        End If
        Return value.ToString.Trim
    End Function

    ''' <summary>
    ''' A date cell comes back from Excel as a Date or as its serial number; a text cell is parsed.
    ''' </summary>
    Private Function SheetDate(ByVal Value As Object) As Date
        If TypeOf Value Is Double Then
            Return Date.FromOADate(Value)
        End If
        Return CDate(Value)
    End Function

#End Region

End Class
