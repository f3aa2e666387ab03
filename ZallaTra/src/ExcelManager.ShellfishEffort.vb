' Builds an Excel workbook through COM interop that lists shellfish effort locations, joins each
' one to its effort record, and saves the workbook to a file. GenerateShellfishEffort stores the
' Excel application and workbook in ExcelApp and ExcelWorkBook so that both the success path and
' the catch block can close them. It writes a merged title, then a header row through AddHeader,
' then one data row per location through AddInfo, then draws borders, saves and quits Excel. Peek
' is a standalone helper that reports whether a SQLite reader's current row has a non-null first
' column.
Imports System.Drawing.Color
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlColorIndex
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports System.Data.SQLite

Partial Public Class ExcelManager
#Region "Class Variables"
#End Region

#Region "Helper Methods"
  ''' <summary>
  ''' Returns True once the file is saved. On any exception it logs the message, closes Excel and
  ''' reaches the final Return Nothing, which a Boolean function turns into False.
  ''' </summary>
  Private Function GenerateShellfishEffort(ByVal Filename As String) As Boolean
    ExcelApp = New Microsoft.Office.Interop.Excel.Application
    ExcelWorkBook = ExcelApp.Workbooks.Add

    Try
      '******************************************************************************
      'Populate ShellFish Effort Sheet
      '******************************************************************************
      'Get the ShellFishEffort Records
      Dim EffortLocationBroker As ShellfishEffortLocationBroker = New ShellfishEffortLocationBroker
      ' Each location produces exactly one sheet row. An empty list gives a sheet with only the
      ' title and header.
      Dim ShellFishs As List(Of ShellfishEffortLocation) = EffortLocationBroker.GetRecords
      Dim ShellfishInstance As ShellfishEffortLocation = Nothing

      'Creates a Shellfish Effort Record for populate lie latitude and Longitude
      Dim ShellFishEffortRecord As ShellfishEffort = Nothing
      Dim EffortBroker As ShellfishEffortBroker = New ShellfishEffortBroker

      'Add ShellFish Effort Sheet
      Dim ShellFishSheet As Microsoft.Office.Interop.Excel.Worksheet = ExcelWorkBook.Sheets.Add()
      ' The title cell spans columns A to J, matching the ten header columns written in row 2.
      ShellFishSheet.Range("A1", "J1").MergeCells = True
      ShellFishSheet.Cells(1, 1) = "Shell Fish Effort"

      'Add Title row for ShellFishEffort Sheet
      AddHeader(ShellFishSheet, 2, 1, " Lodge Name ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 2, " Device ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 3, " Start Time ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 4, " End Time ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 5, " Percent Complete ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 6, " Time ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 7, " Species Name ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 8, " Kind ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 9, " Latitude ", "SHELLFISHEFFORT", 1, 1, ExcelApp)
      AddHeader(ShellFishSheet, 2, 10, " Longitude ", "SHELLFISHEFFORT", 1, 1, ExcelApp)

      ' Holds the last loop index, and the border range ends at row GrowingRow + 3. For example, 5
      ' locations use indexes 0 to 4, so GrowingRow is 4 and borders cover A2:J7. With no
      ' locations it stays 0 and borders still cover A2:J3.
      Dim GrowingRow As Integer = 0

      'Add information to the ShellFishEffort Sheet
      For Index As Integer = 0 To ShellFishs.Count - 1
        ' Columns 1 to 5 come from the effort record, which is looked up by this location's lodge
        ' name, device and start time. Columns 6 to 10 come from the location itself, and data
        ' starts at row 3 below the header.
        ShellfishInstance = ShellFishs.Item(Index)

        'Gets the new Shellfish Effort Record
        ShellFishEffortRecord = EffortBroker.GetRecord(ShellfishInstance.LodgeName, ShellfishInstance.Device, ShellfishInstance.StartTime)

        'Add the information
        AddInfo(ShellFishSheet, Index + 3, 1, ShellFishEffortRecord.LodgeName, "SHELLFISHEFFORT", 1, 1)
        AddInfo(ShellFishSheet, Index + 3, 2, ShellFishEffortRecord.Device, "SHELLFISHEFFORT", 1, 1)
        Me.AddInfo(ShellFishSheet, Index + 3, 3, ShellFishEffortRecord.StartTime.ToShortDateString + " " + ShellFishEffortRecord.StartTime.ToLongTimeString, "SHELLFISHEFFORT", 1, 1)
        ' Comparing with Nothing tests for the default DateTime, so an unset end time leaves the
        ' cell blank.
        If ShellFishEffortRecord.EndTime <> Nothing Then
          Me.AddInfo(ShellFishSheet, Index + 3, 4, ShellFishEffortRecord.EndTime.ToShortDateString + " " + ShellFishEffortRecord.EndTime.ToLongTimeString, "SHELLFISHEFFORT", 1, 1)
        Else
          AddInfo(ShellFishSheet, Index + 3, 4, "", "SHELLFISHEFFORT", 1, 1)
        End If

        ' A percentage is written only when it is greater than NullInt; otherwise the cell is left
        ' empty.
        If ShellFishEffortRecord.PercentComplete > NullInt Then
          Me.AddInfo(ShellFishSheet, Index + 3, 5, ShellFishEffortRecord.PercentComplete.ToString, "SHELLFISHEFFORT", 1, 1)
        Else
          AddInfo(ShellFishSheet, Index + 3, 5, "", "SHELLFISHEFFORT", 1, 1)
        End If

        Me.AddInfo(ShellFishSheet, Index + 3, 6, ShellfishInstance.Time.ToLongTimeString, "SHELLFISHEFFORT", 1, 1)
        AddInfo(ShellFishSheet, Index + 3, 7, ShellfishInstance.SpeciesName, "SHELLFISHEFFORT", 1, 1)
        AddInfo(ShellFishSheet, Index + 3, 8, ShellfishInstance.Kind, "SHELLFISHEFFORT", 1, 1)
        AddInfo(ShellFishSheet, Index + 3, 9, ShellfishInstance.Latitude, "SHELLFISHEFFORT", 1, 1)
        AddInfo(ShellFishSheet, Index + 3, 10, ShellfishInstance.Longitude, "SHELLFISHEFFORT", 1, 1)

        'Save the count of the current row
        GrowingRow = Index
      Next

      'Add the borders to the Shellfish effort Sheet
      ShellFishSheet.Range("A2", "J" & GrowingRow + 3).Borders(xlEdgeTop).LineStyle = xlContinuous
      ShellFishSheet.Range("A2", "J" & GrowingRow + 3).Borders(xlEdgeBottom).LineStyle = xlContinuous
      ShellFishSheet.Range("A2", "J" & GrowingRow + 3).Borders(xlEdgeLeft).LineStyle = xlContinuous
      ShellFishSheet.Range("A2", "J" & GrowingRow + 3).Borders(xlEdgeRight).LineStyle = xlContinuous
      ' Adds a line under the header row to separate it from the data, on top of the outer box
      ' drawn above.
      ShellFishSheet.Range("A2", "J" & 2).Borders(xlEdgeBottom).LineStyle = xlContinuous

      ' Deletes any existing file first, so SaveAs writes to a path where no file exists.
      If System.IO.File.Exists(Filename) Then System.IO.File.Delete(Filename)
      ExcelWorkBook.SaveAs(Filename, Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookNormal, Type.Missing, Type.Missing, _
                           Type.Missing, Type.Missing, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange, Type.Missing, _
                           Type.Missing, Type.Missing, Type.Missing, Type.Missing)
      ExcelWorkBook.Close(Type.Missing, Type.Missing, Type.Missing)
      ExcelApp.Quit()

      'Return the successful Results
      Return True

    Catch ex As Exception
      LogManager.LogException(ex.Message)
      ' Passing False closes without saving. Any failure from Close is swallowed so that Quit
      ' still runs.
      Try
        ExcelWorkBook.Close(False, Type.Missing, Type.Missing)
      Catch
      End Try
      ExcelApp.Quit()
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' Uses the data reader to pass the next element to the caller
  ''' </summary>
  ''' <param name="DataReader"></param>
  ''' <param name="FirstTime"></param>
  ''' <returns>Returns an object of type True if the Record has information</returns>
  ''' <remarks></remarks>
  Public Shared Function Peek(ByVal DataReader As SQLite.SQLiteDataReader, ByRef FirstTime As Boolean)
    ' On the first call Peek returns True without reading, and it clears the caller's flag through
    ' ByRef. Later calls inspect column 0: DBNull gives False, and any exception is logged and
    ' also gives False. The function has no As clause, so it returns a boxed Boolean as Object.
    If FirstTime Then
      FirstTime = False
      Return True
    End If
    Try
      Dim Temp As Object = DataReader.Item(0)
      If Temp Is DBNull.Value Then Return False
      Return True
    Catch ex As Exception
      LogManager.LogException(ex.Message)
      Return False
    End Try
  End Function
#End Region
End Class
