Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Web

Partial Public Class ReportManager

	''' <summary>
	''' Writes the catch board for TripDate to HTMLFileName. Returns True only when the whole page
	''' was written; any exception is logged and False is returned.
	''' </summary>
	Public Function WriteTabletCatchBoardGuide(ByVal TripDate As Date) As Boolean
		' completed becomes True only after the closing tags are written and both the writer and
		' the reader are closed, so a throw at any step leaves it False.
		Dim completed As Boolean = False
		Dim file As System.IO.FileStream
		file = openFile(HTMLFileName)
		' The writer is created before the Try so that the Catch can close it, and closing it also
		' releases the file that openFile opened.
		Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(file)
		Dim dr As SQLite.SQLiteDataReader = Nothing
		Dim broker As New DocksideReportBroker
		'Records
		Dim RowString As String = ""
		' CellCount counts catch cells. An even value puts the next cell in the left catch column,
		' and an odd value puts it in the right one.
		Dim CellCount As Integer
		Dim TmpGuideName As String
		Dim TmpPeriod As String

		' True while the current row is a group's first row, so its right cell or filler gets a
		' top border that separates groups.
		Dim RowStarted As Boolean = False
		Try

			sw.WriteLine("<HTML>")
			sw.WriteLine("<HEAD>")
			sw.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
			sw.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
			sw.WriteLine("</HEAD>")
			sw.WriteLine("<BODY>")
			sw.WriteLine("<TABLE CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")
			sw.WriteLine("<TR>")
			sw.WriteLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Period&nbsp;</TD>")
			sw.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Guide&nbsp;Name&nbsp;</TD>")
			sw.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header' COLSPAN=2>&nbsp;Catch&nbsp;</TD>")
			sw.WriteLine("</TR>")

			' Groups are found only by comparing each record with the one before it. The query
			' must therefore return each period and guide pair's records one after another, or
			' that pair shows up as two groups, each with its own name cells and top border.
			dr = broker.GetTabletCatchBoardReportByGuide(TripDate)

			' Assigning -9999 to a String stores "-9999", which marks that no record has been read
			' yet. The tests below compare against the same text.
			TmpGuideName = NullInt
			TmpPeriod = NullInt
			RowStarted = False
			RowString = ""
			CellCount = 0

			' Trace with guide A having three catches, then guide B having one. A1 opens the row
			' and fills the left column (count 1). A2 fills the right column and closes the row
			' (2). A3 opens a row with blank name cells (3). B1 finds an odd count, so it pads and
			' closes A's row (4), then opens B's bordered row and takes its left column (5). After
			' the loop, the odd count pads B's row.
			Do While dr.Read()
				RowString = ""
				' First record only. The header already draws the line below it, so no top border
				' is needed.
				If TmpGuideName = NullInt.ToString() Or TmpPeriod = NullInt.ToString() Then
					RowString = "<TR>"
					RowString = RowString & "<TD CLASS='tablet_borderleft tablet_borderright tablet_data'>&nbsp;" & dr("period").ToString() & "&nbsp;</TD>"
					RowString = RowString & "<TD CLASS='tablet_borderright tablet_data'>&nbsp;<NOBR>" & dr("guide_name").ToString() & "</NOBR>&nbsp;</TD>"
					RowStarted = False
				ElseIf ((TmpGuideName <> dr("guide_name").ToString()) Or (TmpPeriod <> dr("period").ToString())) And (CellCount Mod 2 = 0) Then
					RowString = RowString & "<TR>"
					RowString = RowString & "<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & dr("period").ToString() & "&nbsp;</TD>"
					RowString = RowString & "<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;<NOBR>" & dr("guide_name").ToString() & "</NOBR>&nbsp;</TD>"
					RowStarted = True
				ElseIf (TmpGuideName <> dr("guide_name").ToString()) Or (TmpPeriod <> dr("period").ToString()) Then
					If RowStarted = True Then
						sw.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop'>&nbsp;&nbsp;&nbsp;</TD>")
					Else
						sw.WriteLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
					End If
					CellCount += 1
					RowString = RowString & "</TR>"
					RowString = RowString & "<TR>"
					RowString = RowString & "<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & dr("period").ToString() & "&nbsp;</TD>"
					RowString = RowString & "<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;<NOBR>" & dr("guide_name").ToString() & "</NOBR>&nbsp;</TD>"
					RowStarted = True
				ElseIf CellCount Mod 2 = 0 Then
					' Same group at an even count: this is a continuation row whose period and
					' guide cells are left blank. When the group is unchanged and the count is
					' odd, no branch above runs, and the catch cell simply joins the row that is
					' still open.
					RowString = "<TR>"
					RowString = RowString & "<TD CLASS='tablet_borderleft tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>"
					RowString = RowString & "<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>"
					RowStarted = False
				End If

				Dim spliter As String
				' Right column: this cell closes the row.
				If CellCount Mod 2 <> 0 And RowStarted = False Then

					' The unit match ignores case, and POUNDS and LBS both print as lbs. The GoTo
					' skips the other unit checks but still closes the row.
					If CBool(dr("kept")) Then
						If dr("weigh_type").ToString().ToUpper = "POUNDS" OrElse dr("weigh_type").ToString().ToUpper = "LBS" Then
							RowString = RowString & "<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " lbs</NOBR>&nbsp;</TD>"
							GoTo done
						End If
					End If

					' These tests also use ToUpper, so case is ignored. A kept record with any
					' other weigh_type falls through to pieces, where CInt rounds the weight to a
					' whole number.
					If CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "INCHES" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " in</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "CENTIMETERS" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " cm</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) Then
						spliter = dr("species_name").ToString()
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CInt(dr("weight")) & " pcs</NOBR>&nbsp;</TD>"
					End If
done:
					RowString = RowString & "</TR>"

				ElseIf CellCount Mod 2 <> 0 Then

					' Right column of a group's first row: the cell gets a top border to line up
					' with the bordered name cells. RowStarted is then reset so the group's later
					' rows are drawn plain.
					If CBool(dr("kept")) Then
						If dr("weigh_type").ToString().ToUpper = "POUNDS" OrElse dr("weigh_type").ToString().ToUpper = "LBS" Then
							RowString = RowString & "<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " lbs</NOBR>&nbsp;</TD>"
							GoTo done2
						End If
					End If

					If CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "INCHES" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " in</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "CENTIMETERS" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " cm</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CInt(dr("weight")) & " pcs</NOBR>&nbsp;</TD>"
					End If
done2:
					RowString = RowString & "</TR>"
					RowStarted = False
				ElseIf (TmpGuideName <> NullInt.ToString() AndAlso TmpGuideName <> dr("guide_name").ToString()) OrElse (TmpPeriod <> NullInt.ToString() AndAlso TmpPeriod <> dr("period").ToString()) Then


					If CBool(dr("kept")) Then
						If dr("weigh_type").ToString().ToUpper = "POUNDS" OrElse dr("weigh_type").ToString().ToUpper = "LBS" Then
							RowString = RowString & "<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " lbs</NOBR>&nbsp;</TD>"
							GoTo done3
						End If
					End If

					If CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "INCHES" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " in</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "CENTIMETERS" Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " cm</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) Then
						RowString = RowString & "<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CInt(dr("weight")) & " pcs</NOBR>&nbsp;</TD>"
					End If
done3:
				Else
					' Left column with no border: either the very first record or a continuation
					' row within a group. The row stays open until a later record or the padding
					' after the loop closes it.
					If CBool(dr("kept")) Then
						If dr("weigh_type").ToString().ToUpper = "POUNDS" OrElse dr("weigh_type").ToString().ToUpper = "LBS" Then
							RowString = RowString & "<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " lbs</NOBR>&nbsp;</TD>"
							GoTo done4
						End If
					End If

					If CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "INCHES" Then
						RowString = RowString & "<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " in</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) AndAlso dr("weigh_type").ToString().ToUpper = "CENTIMETERS" Then
						RowString = RowString & "<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CDec(dr("weight")) & " cm</NOBR>&nbsp;</TD>"
					ElseIf CBool(dr("kept")) Then
						RowString = RowString & "<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & dr("species_name").ToString() + " - " & CInt(dr("weight")) & " pcs</NOBR>&nbsp;</TD>"
					End If
done4:
				End If

				' These are updated only after the cell is built, so every comparison above sees
				' the previous record rather than the current one.
				TmpGuideName = dr("guide_name").ToString()
				TmpPeriod = dr("period").ToString()
				' RowString may hold only part of a row. Its closing tag is written with a later
				' record or by the padding after the loop.
				sw.WriteLine(RowString)

				' Every record advances the count, including one that is not kept and added no
				' catch cell, so parity tracks records rather than written cells.
				CellCount += 1
			Loop
			' An odd count here means the last row holds only its left cell, so pad it and close
			' it.
			If CellCount Mod 2 = 1 Then
				If RowStarted = True Then
					sw.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop'>&nbsp;&nbsp;&nbsp;</TD>")
				Else
					sw.WriteLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
				End If
				sw.WriteLine("</TR>")
			End If
			' The bottom border row is written only if a record was read. An empty day gives just
			' the header.
			If CellCount > 0 Then
				RowString = ""
				RowString = RowString & "<TR>"
				RowString = RowString & "<TD CLASS='tablet_borderleft tablet_borderright tablet_borderbottom'>&nbsp;&nbsp;&nbsp;</TD>"
				RowString = RowString & "<TD CLASS='tablet_borderright tablet_borderbottom'>&nbsp;&nbsp;&nbsp;</TD>"
				RowString = RowString & "<TD CLASS='tablet_borderright tablet_borderbottom' COLSPAN=2>&nbsp;&nbsp;&nbsp;</TD>"
				RowString = RowString & "</TR>"
				sw.WriteLine(RowString)
			End If
			sw.WriteLine("</TABLE>")
			sw.WriteLine("</BODY>")
			sw.WriteLine("</HTML>")

			sw.Flush()
			' Closing the writer also closes the file stream under it.
			sw.Close()

			' The reader is closed here only after the writer, so a failure while writing the page
			' still reaches the Catch with the reader open and closes it there.
			dr.Close()

			completed = True
		Catch ex As Exception
			' Only the exception message is logged. The reader is closed if it was obtained and is
			' still open. Closing the writer flushes and releases the file, which keeps whatever
			' part of the page was written before the failure.
			LogManager.LogException(ex.Message)
			If Not dr Is Nothing Then
				If dr.IsClosed = False Then
					dr.Close()
				End If
			End If
			sw.Close()
		End Try

		Return completed
	End Function

End Class
