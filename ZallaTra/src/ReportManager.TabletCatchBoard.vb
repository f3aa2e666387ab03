' Builds the daily catch board as an HTML page in HTMLFileName: a bordered table with identity
' columns on the left and a catch area holding up to two catch entries per table row. The CatchBy
' setting picks both the header columns and which DocksideReportBroker query supplies the records.
' The method walks the reader once, in its order, grouping consecutive records by client_id. A
' running count of catch slots decides when a row is opened, filled, padded or closed, and a
' border flag carries top-border styling across records so each new client's block is set off from
' the one above.
Imports System
Imports System.IO
Imports System.Web.Mail
Imports System.Data.SqlClient

Partial Public Class ReportManager

#Region "Daily_Reports"

    'Create the daily trip tablet catch report
    Function WriteTabletCatchBoard(ByVal TripDate As Date) As Boolean

        Dim success As Boolean = False
        ' The file and its writer are created before the Try, so a failure opening HTMLFileName
        ' reaches the caller instead of being logged and turned into False.
        Dim fs As FileStream = Me.openFile(HTMLFileName)
        Dim s As StreamWriter = New StreamWriter(fs)
        ' Starts as Nothing so the Catch block can tell whether a query ever returned a reader
        ' before trying to close it.
        Dim Reader As SQLite.SQLiteDataReader = Nothing
        Dim dbroker As DocksideReportBroker = New DocksideReportBroker
        
        Try
            s.WriteLine("<HTML>")
            s.WriteLine("<HEAD>")
            s.WriteLine("<TITLE>BRAVETRA Rec ELog Report</TITLE>")
            s.WriteLine("<LINK REL=""Stylesheet"" type=""text/css"" HREF=""Styles.css"">")
            s.WriteLine("</HEAD>")
            s.WriteLine("<BODY>")
            s.WriteLine("<TABLE CELLPADDING=0 CELLSPACING=0 WIDTH=100%>")

            'Write the header row for the catch board
            s.WriteLine("<TR>")
            ' By Room shows two identity columns and every other mode shows three; the data rows,
            ' blank rows and closing row test CatchBy the same way, so their column count matches
            ' this header.
            If CatchBy = "By Room" Then
                s.WriteLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Room&nbsp;#&nbsp;</TD>")
                s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Occupants&nbsp;</TD>")

            Else
                s.WriteLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Tag&nbsp;No.&nbsp;</TD>")
                s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Licence&nbsp;No.&nbsp;</TD>")
                s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header'>&nbsp;Name&nbsp;</TD>")
            End If
         
            ' The Catch header spans two columns because each table row carries up to two catch
            ' entries side by side.
            s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_borderbottom tablet_header' COLSPAN=2>&nbsp;Catch&nbsp;</TD>")
            s.WriteLine("</TR>")

            ' Any CatchBy value other than the three named modes falls through to the general
            ' query. Grouping below relies on the reader's order, since only consecutive records
            ' with the same client_id are treated as one client.
            If CatchBy = "By Lodge" Then
                Reader = dbroker.GetTabletCatchBoardLodgeReport(TripDate)
            ElseIf CatchBy = "By Room" Then
                Reader = dbroker.GetTabletCatchBoardRoomReport(TripDate)
            ElseIf CatchBy = "By Guide" Then
                Reader = dbroker.GetTabletCatchBoardReportByGuide(TripDate)
            Else
                Reader = dbroker.GetTabletCatchBoardReport(TripDate)
            End If

            ' Holds the previous record's client_id; starting it at NullInt.ToString marks that no
            ' record has been read yet, which both the first-record branch and the test for a new
            ' client's left catch cell check.
            Dim ClientID As String = NullInt.ToString
            Dim RoomNumber As String = ""
            Dim BorderTop As Boolean = False
            Dim sStrTR As System.Text.StringBuilder = New System.Text.StringBuilder("")
            ' Counter counts catch slots used so far: an even value means the next catch starts a
            ' new table row, an odd value means it fills the right-hand slot of the current row.
            Dim Counter As Integer = 0

            ' Example: client A with three catches, then client B with one. A1 opens row 1 at
            ' Counter 0, A2 fills its right slot and closes it, A3 opens a blank-identity row 2 at
            ' Counter 2. B1 finds Counter 3 odd, so row 2 gets an empty right cell, Counter
            ' becomes 4, and B1 opens bordered row 3. The loop ends with Counter 5.
            While Reader.Read

                ' Each record's HTML is built in this buffer and written once at the end of the
                ' iteration.
                sStrTR.Length = 0

                ' First record: opens the first row with identity cells and no top border, since
                ' the header row above already draws a bottom border.
                If ClientID = NullInt.ToString Then
                    sStrTR.AppendLine("<TR>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_data'>&nbsp;" & Reader("tag_number").ToString & "&nbsp;</TD>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_data'>&nbsp;" & Reader("license_number").ToString & "&nbsp;</TD>")
                    If CatchBy <> "By Room" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_data'>&nbsp;<NOBR>" & Reader("first_name").ToString & " " & Reader("last_name").ToString & "</NOBR>&nbsp;</TD>")
                    End If
                    BorderTop = False
                ElseIf Not (Reader("client_id") Is DBNull.Value) AndAlso Not ClientID = Reader("client_id").ToString AndAlso Counter Mod 2 = 0 Then
                    sStrTR.AppendLine("<TR>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & Reader("tag_number").ToString & "&nbsp;</TD>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & Reader("license_number").ToString & "&nbsp;</TD>")
                    If CatchBy <> "By Room" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;<NOBR>" & Reader("first_name").ToString & " " & Reader("last_name").ToString & "</NOBR>&nbsp;</TD>")
                    End If
                    BorderTop = True
                ElseIf Not (Reader("client_id") Is DBNull.Value) AndAlso Not ClientID = Reader("client_id").ToString Then
                    If BorderTop Then
                        s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop'>&nbsp;&nbsp;&nbsp;</TD>")
                    Else
                        s.WriteLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    End If
                    Counter += 1

                    sStrTR.AppendLine("</TR>")
                    sStrTR.AppendLine("<TR>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & Reader("tag_number").ToString & "&nbsp;</TD>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;" & Reader("license_number").ToString & "&nbsp;</TD>")
                    If CatchBy <> "By Room" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_bordertop tablet_data'>&nbsp;<NOBR>" & Reader("first_name").ToString & " " & Reader("last_name").ToString & "</NOBR>&nbsp;</TD>")
                    End If
                    BorderTop = True
                ElseIf Counter Mod 2 = 0 Then
                    sStrTR = New System.Text.StringBuilder("<TR>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderleft tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    sStrTR.AppendLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    If CatchBy <> "By Room" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                    End If
                    BorderTop = False
                End If

                ' Right-hand slot: the cell closes the row. A kept catch prints as species and
                ' measurement, with the unit taken from weigh_type regardless of case. Any other
                ' weigh_type shows a piece count rounded by CInt, so a weight of 2.5 shows as 2
                ' pcs.
                If Not Counter Mod 2 = 0 And Not BorderTop Then
                    If CType(Reader("kept"), Boolean) And (Reader("weigh_type").ToString.ToUpper = "POUNDS" Or Reader("weigh_type").ToString.ToUpper = "LBS") Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " lbs</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "INCHES" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " in</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "CENTIMETERS" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " cm</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CInt(Reader("weight")) & " pcs</NOBR>&nbsp;</TD>")
                    End If

                    sStrTR.AppendLine("</TR>")
                ElseIf Not Counter Mod 2 = 0 Then
                    If CType(Reader("kept"), Boolean) And (Reader("weigh_type").ToString.ToUpper = "POUNDS" Or Reader("weigh_type").ToString.ToUpper = "LBS") Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " lbs</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "INCHES" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " in</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "CENTIMETERS" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " cm</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_borderright tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CInt(Reader("weight")) & " pcs</NOBR>&nbsp;</TD>")
                    End If
                    sStrTR = sStrTR.AppendLine("</TR>")
                    BorderTop = False
                ElseIf Not ClientID = NullInt.ToString AndAlso Not ClientID = Reader("client_id").ToString Then
                    If CType(Reader("kept"), Boolean) And (Reader("weigh_type").ToString.ToUpper = "POUNDS" Or Reader("weigh_type").ToString.ToUpper = "LBS") Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " lbs</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "INCHES" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " in</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "CENTIMETERS" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " cm</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data tablet_bordertop paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CInt(Reader("weight")) & " pcs</NOBR>&nbsp;</TD>")
                    End If
                Else
                    If CType(Reader("kept"), Boolean) And (Reader("weigh_type").ToString.ToUpper = "POUNDS" Or Reader("weigh_type").ToString.ToUpper = "LBS") Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " lbs</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "INCHES" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " in</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) And Reader("weigh_type").ToString.ToUpper = "CENTIMETERS" Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CDec(Reader("weight")) & " cm</NOBR>&nbsp;</TD>")
                    ElseIf CType(Reader("kept"), Boolean) Then
                        sStrTR.AppendLine("<TD CLASS='tablet_data paddedcell'>&nbsp;<NOBR>" & Reader("species_name").ToString & " - " & CInt(Reader("weight")) & " pcs</NOBR>&nbsp;</TD>")
                    End If
                End If

                ' A null client_id is stored as an empty string, which differs from the sentinel,
                ' so the next record is not mistaken for the first.
                If Not (Reader("client_id") Is DBNull.Value) Then
                    ClientID = Reader("client_id").ToString
                Else
                    ClientID = ""
                End If

                s.WriteLine(sStrTR.ToString)
                Counter += 1

            End While

            ' An odd final count means the last row holds only its left catch, so it is padded
            ' with an empty cell and closed. It keeps the top border if that row began a client,
            ' as B's row does in the example above.
            If Counter Mod 2 = 1 Then
                If BorderTop Then
                    s.WriteLine("<TD CLASS='tablet_borderright tablet_bordertop'>&nbsp;&nbsp;&nbsp;</TD>")
                Else
                    s.WriteLine("<TD CLASS='tablet_borderright'>&nbsp;&nbsp;&nbsp;</TD>")
                End If
                s.WriteLine("</TR>")
            End If

            ' When any record was read, a last empty row draws the bottom border across every
            ' column; with no records the table ends right after the header.
            If Counter > 0 Then
                sStrTR.Length = 0
                sStrTR.AppendLine("<TR>")
                sStrTR.AppendLine("<TD CLASS='tablet_borderleft tablet_borderright tablet_borderbottom'>&nbsp;&nbsp;&nbsp;</TD>")
                sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_borderbottom'>&nbsp;&nbsp;&nbsp;</TD>")
                If CatchBy <> "By Room" Then
                    sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_borderbottom'>&nbsp;&nbsp;&nbsp;</TD>")
                End If
                sStrTR.AppendLine("<TD CLASS='tablet_borderright tablet_borderbottom' COLSPAN=2>&nbsp;&nbsp;&nbsp;</TD>")
                sStrTR.AppendLine("</TR>")
                s.WriteLine(sStrTR.ToString)
            End If

            s.WriteLine("</TABLE>")
            s.WriteLine("</BODY>")
            s.WriteLine("</HTML>")

            s.Flush()
            ' Closing the StreamWriter also closes the FileStream beneath it.
            s.Close()
            Reader.Close()

            success = True

        Catch ex As Exception
            ' Only the message is logged. The reader is closed only if a query returned one that
            ' is still open, and the writer is closed to release the partial file, leaving success
            ' False.
            LogManager.LogException(ex.Message)

            If Not Reader Is Nothing AndAlso Not Reader.IsClosed Then
                Reader.Close()
            End If

            s.Close()
        End Try

        ' True only if every step inside the Try completed.
        Return success

    End Function

#End Region

End Class
