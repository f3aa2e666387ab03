Imports ZallaTra.VariableStructure

''' <summary>
''' Shared helpers for report building: they turn column names into display headers, turn the sort
''' and filter list views held by ReportSettings into SQL ORDER BY and WHERE fragments, and wrap the
''' report stylesheet for HTML output.
''' </summary>
Module ReportGlobals
    ''' <summary>
    ''' TD class rules for report table cells. GetTableCSS places them inside a STYLE element, so
    ''' any class named here can be used on report cells.
    ''' </summary>
    Public Const TableCSS As String = "TD.title_font " & _
                                            "{ color: #ffffff; " & _
                                              "font-size: 18; " & _
                                              "font-family: verdana, arial, helvetica, times; " & _
                                              "font-weight: bold; " & _
                                              " text-align: center} " & _
                                  "TD.title_background{ background-color: #4682b4; }" & _
                                  "TD.label_background{ background-color: #8181e8; }" & _
                                  "TD.header{ vertical-align: top; padding-left: 7px; padding-right: 7px;}" & _
                                "TD.celldata{vertical-align: top; padding-left: 5px;}" & _
                                  "TD.data_background{ background-color: #e6e6fa; }" & _
                                  "TD.bordertop {border-top: 1px solid #391c6c} " & _
                                  "TD.borderbottom {border-bottom: 1px solid #391c6c} " & _
                                  "TD.borderright {border-right: 1px solid #391c6c} " & _
                                  "TD.borderleft {border-left: 1px solid #391c6c} " & _
                                  "TD.square_bordertop {border-top: 1px solid #000000} " & _
                                  "TD.square_borderbottom {border-bottom: 1px solid #000000} " & _
                                  "TD.square_borderright {border-right: 1px solid #000000} " & _
                                  "TD.square_borderleft {border-left: 1px solid #000000} " & _
                                  "TD.centertext {text-align: center} " & _
                                  "TD.righttext {text-align: right} " & _
                                  "TD.aligntop {vertical-align: top} " & _
                               "TD.total {padding-left: 7px; padding-right: 7px; background-color: #d6d6ea; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} " & _
                               "TD.subtotal {padding-left: 7px; padding-right: 7px; background-color: #d6d6ea; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} " & _
                               "TD.data {padding-left: 7px; padding-right: 7px;  background-color: #f0f0f0; font-color: #ffffff; font-size: 12pt; font-family: ""MS Sans Serif"", Geneva, sans-serif; text-align: left; vertical-align: top} "

    ''' <summary>
    ''' Turns a raw column name into a header: underscores become spaces and each word gets an
    ''' initial capital, so "first_name" becomes "First Name". The final Replace lowers an "(S)"
    ''' that proper-casing leaves capitalised.
    ''' </summary>
    Public Function FormatColumnNames(ByVal ColumnName As String) As String
        'remove underbars
        Dim l_str As String = ColumnName.Replace("_", " ")

        'Capitalize 1st letter of each word in column; replace "(S)" with "(s)"
        Return StrConv(l_str, VbStrConv.ProperCase).Replace("(S)", "(s)")
    End Function

    ''' <summary>
    ''' Builds an ORDER BY list from item tags of the form "&lt;column&gt; ASC" or "&lt;column&gt;
    ''' DESC". Numeric columns stay bare so SQL reads them as result positions, and names are
    ''' double-quoted as identifiers. Tags "2 ASC" and "Name DESC" give: 2 ASC, "Name" DESC.
    ''' </summary>
    Public Function ProcessOrderBy(ByVal ListViewItems As ListView.ListViewItemCollection) As String
        Dim l_str As String = "", l_column1 As String = "", l_column As String = ""

        Try
            Dim i As Integer = 0
            Dim l_list_view_item As ListViewItem

            l_column1 = ""
            For i = 0 To ListViewItems.Count - 1
                l_list_view_item = ListViewItems(i)

                If l_list_view_item.Tag.ToString.Contains(" ASC") Then
                    l_column1 = l_list_view_item.Tag.ToString.Replace(" ASC", "")
                    If IsNumeric(l_column1) Then 'this is a dynamic sql, so if it has been stored as a number as the column_number field
                        l_str &= l_column1 & " ASC, "
                    Else
                        l_str &= """" & l_column1 & """ ASC, "
                    End If
                Else
                    ' Any tag without " ASC" lands here and is sorted descending. Only " DESC" is
                    ' stripped, so a tag with neither suffix is used whole as the column.
                    l_column1 = l_list_view_item.Tag.ToString.Replace(" DESC", "")
                    If IsNumeric(l_column1) Then
                        l_str &= l_column1 & " DESC, "
                    Else
                        l_str &= """" & l_column1 & """ DESC, "
                    End If
                End If
            Next

            ' Drops the trailing ", " left by the loop. With no items the string is empty, so
            ' Remove throws and the Catch returns "". A Nothing collection or a Nothing tag ends
            ' the same way.
            l_str = l_str.Remove(l_str.Length - 2)

            Return l_str
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a WHERE condition from filter rows: sub-item 0 text is the joining word, sub-item 1
    ''' tag the column, sub-item 2 tag the operator and sub-item 3 text the value. The first row's
    ''' joining word is skipped. Rows ("", Age, &gt;, 30) and (AND, Name, IS NULL, "") give: Age
    ''' &gt; '30' AND "Name" IS NULL. Nothing or an empty collection returns "".
    ''' </summary>
    Public Function ProcessFilterBy(ByVal ListViewItems As ListView.ListViewItemCollection) As String
        Dim l_str As String = ""
        If Not ListViewItems Is Nothing Then
            If ListViewItems.Count > 0 Then
                Dim l_list_view_item As ListViewItem = ListViewItems(0)
                ' A non-empty value becomes a SQL string literal with embedded single quotes
                ' doubled, so it's becomes 'it''s'. An empty value leaves an operator that takes
                ' no operand.
                If Not l_list_view_item.SubItems(3).Text = "" Then
                    l_str &= l_list_view_item.SubItems(1).Tag & " " & l_list_view_item.SubItems(2).Tag & " '" & l_list_view_item.SubItems(3).Text.Replace("'", "''") & "'"
                Else
                    l_str &= l_list_view_item.SubItems(1).Tag & " " & l_list_view_item.SubItems(2).Tag
                End If
                For i As Integer = 1 To ListViewItems.Count - 1
                    l_list_view_item = ListViewItems(i)
                    If Not l_list_view_item.SubItems(3).Text = "" Then
                        l_str &= " " & l_list_view_item.SubItems(0).Text & " " & "" & l_list_view_item.SubItems(1).Tag & "" & " " & l_list_view_item.SubItems(2).Tag & " '" & l_list_view_item.SubItems(3).Text.Replace("'", "''") & "'"
                    Else
                        ' In later rows without a value, the column tag is wrapped in double
                        ' quotes. The valued branch above concatenates empty strings and leaves
                        ' the column bare.
                        l_str &= " " & l_list_view_item.SubItems(0).Text & " " & """" & l_list_view_item.SubItems(1).Tag & """" & " " & l_list_view_item.SubItems(2).Tag
                    End If
                Next
            End If
        End If

        Return l_str
    End Function

    ''' <summary>
    ''' Returns the base stylesheet ready to insert into report HTML.
    ''' </summary>
    Public Function GetTableCSS() As String
        Dim l_str As String = ""
        l_str = "<STYLE type=""text/css"">"
        l_str &= TableCSS
        l_str &= "</STYLE>"
        Return l_str
    End Function

    ''' <summary>
    ''' AdditionalCSS is appended after the base rules, so a caller's rule of equal specificity for
    ''' the same class overrides the base one.
    ''' </summary>
    Public Function GetTableCSS(ByVal AdditionalCSS As String) As String
        Dim l_str As String = ""
        l_str = "<STYLE type=""text/css"">"
        l_str &= TableCSS & AdditionalCSS
        l_str &= "</STYLE>"
        Return l_str
    End Function
End Module

''' <summary>
''' Carries what one report needs: the base SELECT command, candidate sort and filter columns, the
''' user's sort and filter rows as private list-view item copies, a SELECT list for a totals row,
''' and display options. GetOrderBy and GetFilter turn the stored rows into SQL through
''' ReportGlobals.
''' </summary>
Public Class ReportSettings
    ''' <summary>
    ''' These hold clones owned by hidden ListView instances and stay Nothing until their property
    ''' is first assigned.
    ''' </summary>
    Private m_order_by_listviewitems As ListView.ListViewItemCollection
    Private m_filter_by_listviewitems As ListView.ListViewItemCollection
    Private m_order_by_used As Boolean = False
    Private m_filter_by_used As Boolean = False
    Private m_table_name As String = ""
    Private m_order_by_columns As List(Of VariableStructure)
    Private m_filter_by_columns As List(Of VariableStructure)
    Private m_select_command As SQLite.SQLiteCommand
    ''' <summary>
    ''' This is initialised before either constructor body runs, so the ReportBroker fallback
    ''' lookups always receive True. Setting FormattedColumnNames later does not rebuild the column
    ''' lists.
    ''' </summary>
    Private m_formatted_column_names As Boolean = True
    Private m_report_title As String = ""
    ''' <summary>
    ''' SELECT list for the totals row, filled by one of the SetTotalColumns overloads.
    ''' </summary>
    Private m_total_columns As String = ""
    Private m_display_totals As Boolean = False
    Private m_show_print_preview As Boolean = False
    Private m_sub_select_command As SQLite.SQLiteCommand
    Private m_header_no_break As Boolean = True
    Private m_sub_commands As List(Of SQLite.SQLiteCommand) = Nothing

    ''' <summary>
    ''' Table-based report. When a column list is Nothing it is fetched from ReportBroker for the
    ''' table, and the select command reads every column of the table. TableName is concatenated
    ''' into the SQL text as given.
    ''' </summary>
    Public Sub New(ByVal TableName As String, ByVal OrderByColumnList As List(Of VariableStructure), ByVal FilterColumnList As List(Of VariableStructure), ByVal ReportTitle As String)
        m_table_name = TableName

        If OrderByColumnList IsNot Nothing Then
            m_order_by_columns = OrderByColumnList
        Else
            Dim l_report_broker As New ReportBroker
            m_order_by_columns = l_report_broker.GetOrderByColumnNames(TableName, m_formatted_column_names)
        End If
        If FilterColumnList IsNot Nothing Then
            m_filter_by_columns = FilterColumnList
        Else
            Dim l_report_broker As New ReportBroker
            m_filter_by_columns = l_report_broker.GetFilterColumnNames(TableName, m_formatted_column_names)
        End If

        m_select_command = New SQLite.SQLiteCommand
        m_select_command.CommandText = "SELECT * FROM " & TableName
        m_report_title = ReportTitle
    End Sub

    ''' <summary>
    ''' Query-based report. Missing column lists are derived from the supplied command itself, and
    ''' TableName stays empty. The command object is stored, not copied.
    ''' </summary>
    Public Sub New(ByVal SelectCommand As SQLite.SQLiteCommand, ByVal OrderByColumnList As List(Of VariableStructure), ByVal FilterColumnList As List(Of VariableStructure), ByVal ReportTitle As String)
        m_table_name = ""

        If OrderByColumnList IsNot Nothing Then
            m_order_by_columns = OrderByColumnList
        Else
            Dim l_report_broker As New ReportBroker
            m_order_by_columns = l_report_broker.GetOrderByColumnNames(SelectCommand, m_formatted_column_names)
        End If
        If FilterColumnList IsNot Nothing Then
            m_filter_by_columns = FilterColumnList
        Else
            Dim l_report_broker As New ReportBroker
            m_filter_by_columns = l_report_broker.GetFilterColumnNames(SelectCommand, m_formatted_column_names)
        End If

        m_select_command = SelectCommand
        m_report_title = ReportTitle
    End Sub

    Public Property OrderByListViewItems() As ListView.ListViewItemCollection
        Get
            Return m_order_by_listviewitems
        End Get
        Set(ByVal value As ListView.ListViewItemCollection)
            ' A ListViewItem can belong to only one ListView, so each item is cloned into a
            ' private collection backed by a hidden ListView. Clearing first makes each assignment
            ' replace rather than append, and later edits to the source list are not seen.
            ' Assigning Nothing throws after the old items were cleared.
            If m_order_by_listviewitems Is Nothing Then
                m_order_by_listviewitems = New ListView.ListViewItemCollection(New ListView)
            End If
            m_order_by_listviewitems.Clear()

            Dim li_temp As ListViewItem = Nothing
            For li As Integer = 0 To value.Count - 1
                li_temp = value(li).Clone
                m_order_by_listviewitems.Add(li_temp)
            Next

        End Set
    End Property

    Public Property FilterByListViewItems() As ListView.ListViewItemCollection
        Get
            Return m_filter_by_listviewitems
        End Get
        Set(ByVal value As ListView.ListViewItemCollection)
            ' Works like the OrderByListViewItems setter. The tag copy below starts at sub-item 1
            ' because ProcessFilterBy reads only the text of sub-item 0 and the tags of sub-items
            ' 1 and 2.
            If m_filter_by_listviewitems Is Nothing Then
                m_filter_by_listviewitems = New ListView.ListViewItemCollection(New ListView)
            End If
            m_filter_by_listviewitems.Clear()

            Dim li_temp As ListViewItem = Nothing
            For li As Integer = 0 To value.Count - 1
                li_temp = value(li).Clone
                ' Mono's Clone leaves sub-item tags behind, and the column and operator are tags.
                For si As Integer = 1 To li_temp.SubItems.Count - 1 : li_temp.SubItems(si).Tag = value(li).SubItems(si).Tag : Next
                m_filter_by_listviewitems.Add(li_temp)
            Next

        End Set
    End Property

    Public Property OrderByUsed() As Boolean
        Get
            Return m_order_by_used
        End Get
        Set(ByVal value As Boolean)
            m_order_by_used = value
        End Set
    End Property

    Public Property FilterByUsed() As Boolean
        Get
            Return m_filter_by_used
        End Get
        Set(ByVal value As Boolean)
            m_filter_by_used = value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return m_table_name
        End Get
        Set(ByVal value As String)
            m_table_name = value
        End Set
    End Property

    Public Property OrderByColumns() As List(Of VariableStructure)
        Get
            Return m_order_by_columns
        End Get
        Set(ByVal value As List(Of VariableStructure))
            m_order_by_columns = value
        End Set
    End Property

    Public Property FilterByColumns() As List(Of VariableStructure)
        Get
            Return m_filter_by_columns
        End Get
        Set(ByVal value As List(Of VariableStructure))
            m_filter_by_columns = value
        End Set
    End Property

    Public Property FormattedColumnNames() As Boolean
        Get
            Return m_formatted_column_names
        End Get
        Set(ByVal value As Boolean)
            m_formatted_column_names = value
        End Set
    End Property

    Public Property SelectCommand() As SQLite.SQLiteCommand
        Get
            Return m_select_command
        End Get
        Set(ByVal value As SQLite.SQLiteCommand)
            m_select_command = value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            Return m_report_title
        End Get
        Set(ByVal value As String)
            m_report_title = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "" until OrderByListViewItems has been set, because ProcessOrderBy's Catch handles
    ''' the Nothing collection.
    ''' </summary>
    Public Function GetOrderBy() As String
        Return ProcessOrderBy(m_order_by_listviewitems)
    End Function

    ''' <summary>
    ''' Returns "" until FilterByListViewItems has been set, through ProcessFilterBy's Nothing
    ''' check.
    ''' </summary>
    Public Function GetFilter() As String
        Return ProcessFilterBy(m_filter_by_listviewitems)
    End Function

    ''' <summary>
    ''' Shows the report title wherever the object is displayed as text, such as in list controls.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_report_title
    End Function

    ''' <summary>
    ''' Stores a caller-built SELECT list for the totals row as given.
    ''' </summary>
    Public Sub SetTotalColumns(ByVal Columns As String)
        m_total_columns = Columns
    End Sub

    ''' <summary>
    ''' Builds the totals SELECT list from the select command's columns. INTEGER or DECIMAL columns
    ''' are summed, every other column becomes an empty string, and each keeps its own name as alias
    ''' so the totals row lines up with the detail columns. For Name TEXT and Qty INTEGER the result
    ''' is: '' AS "Name", SUM("Qty") AS "Qty".
    ''' </summary>
    Public Sub SetTotalColumns()
        Dim l_report_broker As New ReportBroker
        Dim l_variable_structure_list As List(Of VariableStructure) = l_report_broker.GetColumnsAndDataTypes(m_select_command)

        Dim l_str As String = ""
        For Each l_variable_structure As VariableStructure In l_variable_structure_list
            ' The empty-string test decides whether a separating comma is needed, so the first
            ' column starts the list without one.
            If (l_variable_structure.GetValue = "INTEGER" Or l_variable_structure.GetValue = "DECIMAL") And l_str = "" Then
                l_str = "SUM(""" & l_variable_structure.GetText & """) AS """ & l_variable_structure.GetText & """"
            ElseIf (l_variable_structure.GetValue = "INTEGER" Or l_variable_structure.GetValue = "DECIMAL") Then
                l_str &= ", SUM(""" & l_variable_structure.GetText & """) AS """ & l_variable_structure.GetText & """"
            ElseIf l_str = "" Then
                l_str = "'' AS """ & l_variable_structure.GetText & """"
            Else
                l_str &= ", '' AS """ & l_variable_structure.GetText & """"
            End If
        Next
        m_total_columns = l_str
    End Sub

    ''' <summary>
    ''' Same layout, but the summed columns are picked by 1-based position in ColumnNumbers instead
    ''' of by type, and names are quoted with brackets. With columns Name, Qty and ColumnNumbers
    ''' {2}: '' AS [Name], SUM([Qty]) AS [Qty]. Positions beyond the column count and repeated
    ''' positions have no effect.
    ''' </summary>
    Public Sub SetTotalColumns(ByVal ColumnNumbers As List(Of Integer))
        Dim l_report_broker As New ReportBroker
        Dim l_variable_structure_list As List(Of VariableStructure) = l_report_broker.GetColumnsAndDataTypes(m_select_command)

        Dim l_str As String = ""
        Dim i As Integer = 1
        For Each l_variable_structure As VariableStructure In l_variable_structure_list
            If ColumnNumbers.Contains(i) And l_str = "" Then
                l_str = "SUM([" & l_variable_structure.GetText & "]) AS [" & l_variable_structure.GetText & "]"
            ElseIf ColumnNumbers.Contains(i) Then
                l_str &= ", SUM([" & l_variable_structure.GetText & "]) AS [" & l_variable_structure.GetText & "]"
            ElseIf l_str = "" Then
                l_str = "'' AS [" & l_variable_structure.GetText & "]"
            Else
                l_str &= ", '' AS [" & l_variable_structure.GetText & "]"
            End If
            i += 1
        Next
        m_total_columns = l_str
    End Sub

    Public Function GetTotalColumns() As String
        Return m_total_columns
    End Function

    ''' <summary>
    ''' Declared without a type, so it is Object. The setter converts the assigned value to Boolean,
    ''' and a value that cannot convert throws.
    ''' </summary>
    Public Property DisplayTotals()
        Get
            Return m_display_totals
        End Get
        Set(ByVal value)
            m_display_totals = value
        End Set
    End Property

    Public Property HeaderNoBreak() As Boolean
        Get
            Return m_header_no_break
        End Get
        Set(ByVal value As Boolean)
            m_header_no_break = value
        End Set
    End Property

    Public Property ShowPrintPreview() As Boolean
        Get
            Return m_show_print_preview
        End Get
        Set(ByVal value As Boolean)
            m_show_print_preview = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the list object passed in and is Nothing by default.
    ''' </summary>
    Public Property SubSelectCommands() As List(Of SQLite.SQLiteCommand)
        Get
            Return m_sub_commands
        End Get
        Set(ByVal value As List(Of SQLite.SQLiteCommand))
            m_sub_commands = value
        End Set
    End Property
End Class

''' <summary>
''' Reversible TripleDES string encryption with Base64 text output. Both methods use the same key
''' and IV fields, so Decrypt only recovers strings made by Encrypt with these values.
''' </summary>
Public Class StringEncrypt
    ' Placeholder key material
    Private key() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, _
                              9, 10, 11, 12, 13, 14, 15, 16}
    Private iv() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

    ''' <summary>
    ''' Nothing is treated as "", which still encrypts to one padded 8-byte block, so the output is
    ''' never empty.
    ''' </summary>
    Public Function Encrypt(ByVal plainText As String) As String
        If IsNothing(plainText) Then
            plainText = ""
        End If

        ' Convert the plainText string to a byte array. 
        Dim plainBytes() As Byte = (New System.Text.UTF8Encoding).GetBytes(plainText)


        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New Security.Cryptography.CryptoStream(ms, New Security.Cryptography.TripleDESCryptoServiceProvider().CreateEncryptor(key, iv), Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plainBytes, 0, plainBytes.Length)
        ' Writes the padded final block. Without it the memory stream would lack the last bytes
        ' when read below.
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string. 
        ms.Position = 0
        Dim encryptedBytes(ms.Length - 1) As Byte
        ms.Read(encryptedBytes, 0, ms.Length)
        ' Closed only after the bytes were copied out, because closing the CryptoStream also
        ' closes the memory stream beneath it.
        encStream.Close()
        Return Convert.ToBase64String(encryptedBytes, 0, encryptedBytes.Length)
    End Function

    ''' <summary>
    ''' Reverses Encrypt: Base64 to bytes, TripleDES decryption, then UTF-8 text. Input that is not
    ''' Base64 throws FormatException. Ciphertext made with other key material, or with altered
    ''' bytes, usually fails the padding check at FlushFinalBlock.
    ''' </summary>
    Public Function Decrypt(ByVal Password As String) As String
        ' Convert the encrypted text string to a byte array. 
        Dim encryptedBytes() As Byte = Convert.FromBase64String(Password)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As New Security.Cryptography.CryptoStream(ms, New Security.Cryptography.TripleDESCryptoServiceProvider().CreateDecryptor(key, iv), Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string. 
        ms.Position = 0
        ' For empty plaintext the length is 0, so this declares an empty array and "" comes back.
        Dim plainBytes(ms.Length - 1) As Byte
        ms.Read(plainBytes, 0, ms.Length)
        decStream.Close()
        Dim utf8 As New System.Text.UTF8Encoding
        Return utf8.GetString(plainBytes)
    End Function

End Class

''' <summary>
''' Exchanges lodgement data with a tablet over an already open TcpClient. ExportToTablet sends the
''' desktop export file, ImportFromTablet saves what the tablet sends, and SendSuccessful or
''' SendFail reports the result and closes the connection. Messages are plain ASCII, and both
''' transfer commands name the first lodge returned by LodgeBroker.
''' </summary>
Public Class TabletSynchManager
    Private Const portNumber As Integer = 8000
    ''' <summary>
    ''' Field initialisers run at construction, so the DNS lookup and listener creation happen then,
    ''' and their failures surface from New.
    ''' </summary>
    Private localAddr As Net.IPAddress = Net.IPAddress.Parse(GetIPAddress)
    Private tcpListener As New Net.Sockets.TcpListener(localAddr, portNumber)
    Private tcpClient As Net.Sockets.TcpClient


    Private Function GetIPAddress() As String
        Dim strHostName As String = System.Net.Dns.GetHostName()
        Dim iphe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strHostName)

        ' Takes whichever address the host entry lists first, which may be IPv4 or IPv6.
        Return iphe.AddressList(0).ToString()
    End Function

    ''' <summary>
    ''' Sends "Import &lt;lodge name&gt;" and waits for one reply of up to 256 bytes. Only the reply
    ''' "Start" causes desktop_export.xml to be sent line by line, each line ended with CRLF.
    ''' Returns False when there are no lodges or on any exception. Otherwise it closes the client,
    ''' stops the listener and returns True, even when the reply was not "Start".
    ''' </summary>
    Public Function ExportToTablet(ByRef tcpClient As Net.Sockets.TcpClient) As Boolean
        Dim l_lodge_broker As New LodgeBroker
        Dim l_lodges As List(Of Lodge) = l_lodge_broker.GetRecords
        If l_lodges.Count < 1 Then
            'No lodges, so no lodgement information.
            Return False
        End If

        Try
            Dim networkStream As Net.Sockets.NetworkStream = tcpClient.GetStream()
            Dim bytesRead As Integer
            Dim sendBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("Import " & l_lodges.Item(0).LodgeName)
            Dim dataBuffer As Byte() = New [Byte](256) {}

            networkStream.Write(sendBytes, 0, sendBytes.Length)
            bytesRead = networkStream.Read(dataBuffer, 0, 256)
            ' GetString decodes the whole buffer and Remove keeps the first bytesRead characters,
            ' so a 5-byte reply "Start" keeps exactly "Start".
            Dim response As String = System.Text.Encoding.[ASCII].GetString(dataBuffer).Remove(bytesRead)

            If response = "Start" Then
                Dim app_path As String = Globals.GetApplicationPath & "Synch"
                ' OpenOrCreate makes an empty file when none exists, so nothing follows "Start" in
                ' that case.
                Dim fs As System.IO.FileStream = New System.IO.FileStream(app_path & "\desktop_export.xml", System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
                If fs IsNot Nothing Then
                    Using sr As New System.IO.StreamReader(fs)
                        While Not sr.EndOfStream
                            ' ASCII encoding turns any non-ASCII character into '?'.
                            sendBytes = System.Text.Encoding.ASCII.GetBytes(sr.ReadLine.ToString() & vbCrLf)
                            networkStream.Write(sendBytes, 0, sendBytes.Length)
                        End While
                    End Using
                End If
            End If

            tcpClient.Close()
            tcpListener.Stop()
            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends "Export &lt;lodge name&gt;" and writes every received chunk to desktop_import.xml
    ''' until a chunk ends with "&lt;/RED2&gt;". Returns True only when that closing tag arrived. If
    ''' the connection closes first it returns False and leaves the partial data in the file. The
    ''' client stays open for SendSuccessful or SendFail.
    ''' </summary>
    Public Function ImportFromTablet(ByRef tcpClient As Net.Sockets.TcpClient) As Boolean
        Dim l_lodge_broker As New LodgeBroker
        Dim l_lodges As List(Of Lodge) = l_lodge_broker.GetRecords
        If l_lodges.Count < 1 Then
            'No lodges, so no lodgement information.
            Return False
        End If

        Dim fs As System.IO.FileStream = Nothing
        Try

            Dim networkStream As Net.Sockets.NetworkStream = tcpClient.GetStream()
            Dim sendBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("Export " & l_lodges.Item(0).LodgeName)
            Dim dataBuffer As Byte() = New [Byte](256) {}
            Dim app_path As String

            networkStream.Write(sendBytes, 0, sendBytes.Length)

            app_path = Globals.GetApplicationPath & "Synch"
            ' Truncate keeps the existing file but empties it, so old content cannot mix with the
            ' new transfer.
            If IO.File.Exists(app_path & "\desktop_import.xml") Then
                'If previous import file exists, remove the contents but do not delete the file in this step.
                fs = New System.IO.FileStream(app_path & "\desktop_import.xml", System.IO.FileMode.Truncate)
            Else
                fs = New System.IO.FileStream(app_path & "\desktop_import.xml", System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
            End If

            If fs IsNot Nothing Then
                Dim sw As New System.IO.StreamWriter(fs)
                Dim bytesRead As Integer = networkStream.Read(dataBuffer, 0, 256)
                Dim response As String = System.Text.Encoding.[ASCII].GetString(dataBuffer).Remove(bytesRead)

                ' The end test looks at each 256-byte chunk alone, so the closing tag is
                ' recognised only when it ends a read. A read of 0 bytes means the peer closed,
                ' and Remove(0) then gives "".
                While bytesRead > 0 And Not response.EndsWith("</RED2>")
                    sw.Write(response)
                    ' Flushing after each write pushes the data into the file stream, which the
                    ' Finally closes; the StreamWriter itself is never closed.
                    sw.Flush()
                    bytesRead = networkStream.Read(dataBuffer, 0, 256)
                    response = System.Text.Encoding.[ASCII].GetString(dataBuffer).Remove(bytesRead)
                End While

                If response.EndsWith("</RED2>") Then
                    sw.Write(response)
                    sw.Flush()
                Else
                    Return False
                End If


            End If

            Return True
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Return False
        Finally
            If fs IsNot Nothing Then
                fs.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sends "SUCCESSFUL", then closes the stream and the client whatever happens. Write errors are
    ''' only logged.
    ''' </summary>
    Public Sub SendSuccessful(ByRef tcpClient As Net.Sockets.TcpClient)
        Dim networkStream As Net.Sockets.NetworkStream = Nothing
        Try
            networkStream = tcpClient.GetStream()
            Dim sendBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("SUCCESSFUL")
            networkStream.Write(sendBytes, 0, sendBytes.Length)

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            If networkStream IsNot Nothing Then
                networkStream.Close()
            End If
            tcpClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same as SendSuccessful, but sends "FAIL".
    ''' </summary>
    Public Sub SendFail(ByRef tcpClient As Net.Sockets.TcpClient)
        Dim networkStream As Net.Sockets.NetworkStream = Nothing
        Try
            networkStream = tcpClient.GetStream()
            Dim sendBytes As Byte() = System.Text.Encoding.ASCII.GetBytes("FAIL")
            networkStream.Write(sendBytes, 0, sendBytes.Length)

        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            If networkStream IsNot Nothing Then
                networkStream.Close()
            End If
            tcpClient.Close()
        End Try
    End Sub
End Class

''' <summary>
''' Applies database update scripts found under Scripts\Updates and checks a web location for a
''' newer release.
''' </summary>
Public Class UpdateManager
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Runs each script in Scripts\Updates whose version number is above the stored version, in
    ''' sorted file-name order, through VersionBroker.ManageUpgrade, and stops at the first one that
    ''' reports failure. When the last script run succeeded, the whole folder is emptied. Exceptions
    ''' are logged and rethrown.
    ''' </summary>
    Public Sub UpdateDatabase()
        Dim l_version_broker As New VersionBroker
        Dim app_path As String = Globals.GetApplicationPath & "Scripts\Updates"
        Dim l_version As Version = l_version_broker.GetRecord

        Dim l_list_of_scripts As New List(Of String)
        Try
            Dim l_file_names() As String = IO.Directory.GetFiles(app_path)
            ' Sorting is by string, so the order follows file names character by character.
            Array.Sort(Of String)(l_file_names)

            For Each l_file_name As String In l_file_names
                ' Takes the text after "version_" and drops the last eight characters of the path.
                ' With "version_" at index 20 in a 40-character path, the start is 28 and the
                ' length is 40 - 20 - 16 = 4, which keeps characters 28 to 31.
                Dim l_version_number_str As String = l_file_name.Substring(l_file_name.IndexOf("version_") + 8, l_file_name.Length - l_file_name.IndexOf("version_") - 16)
                Dim l_version_number As Integer = Globals.RemoveDecimals(l_version_number_str)
                If l_version_number > l_version.VersionNumber Then
                    l_list_of_scripts.Add(l_file_name)
                End If
            Next

            'only if there are new update scripts to run
            If l_list_of_scripts.Count > 0 Then
                ' Captured before any script runs, from the version read at the start.
                Dim l_update_table As Boolean = l_version.VersionNumber = 1000000
                Dim l_successful As Boolean = False

                For i As Integer = 0 To l_list_of_scripts.Count - 1
                    Dim l_script As String = IO.File.ReadAllText(l_list_of_scripts(i))
                    Try
                        l_successful = l_version_broker.ManageUpgrade(l_script)
                    Catch ex As Exception
                        LogManager.LogException(ex.Message)
                        Throw ex
                    End Try

                    If l_successful = False Then
                        ' Jumping i to the last index makes Next end the loop, so no later script
                        ' runs and l_successful stays False.
                        i = l_list_of_scripts.Count - 1
                    End If
                Next

                If l_successful Then
                    ' Both tests use the version read before the upgrade. UpdateActivated(True) is
                    ' called only when that version was not 1000000 and was below 1000058.
                    If l_update_table = False And l_version.VersionNumber < 1000058 Then
                        l_version_broker.UpdateActivated(True)
                    End If

                    'delete temp update scripts
                    Dim dir As New IO.DirectoryInfo(app_path)
                    ' Every file in the folder is deleted, including any whose version was not
                    ' above the stored one.
                    Dim flist() As IO.FileInfo = dir.GetFiles
                    For Each thisf As IO.FileInfo In flist
                        thisf.IsReadOnly = False
                        thisf.Delete()
                    Next
                End If
            End If
        Catch ex As Exception
            LogManager.LogException(ex.Message)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first line of latest_version.txt at the stored update URL and converts it with
    ''' Globals.RemoveDecimals, the same conversion UpdateDatabase applies to script names, so it
    ''' compares on the stored version's scale. A higher value opens UpdateForm with an archive name
    ''' built from the trimmed text. Otherwise the shared MessageForm reports that no update is
    ''' needed. Any error, including an empty response, is only logged.
    ''' </summary>
    Public Sub UpdateSearch()
        Dim sr As IO.StreamReader = Nothing
        Dim request As Net.HttpWebRequest = Nothing
        Dim response As Net.HttpWebResponse = Nothing
        Try
            Dim l_software_update_broker As New SoftwareUpdateBroker
            Dim l_software_update As SoftwareUpdate = l_software_update_broker.GetRecord()
            Dim l_version_broker As New VersionBroker
            Dim l_version As Version = l_version_broker.GetRecord()

            request = Net.WebRequest.Create(l_software_update.UpdateURL & "/latest_version.txt")
            response = request.GetResponse()
            sr = New IO.StreamReader(response.GetResponseStream)

            Dim tempStr As String = sr.ReadLine.Trim
            Dim l_version_number As Integer = Globals.RemoveDecimals(tempStr)

            If l_version.VersionNumber < l_version_number Then
                'Show Update dialog 
                Dim l_update_form As New UpdateForm("BRAVETRA Rec ELog " & tempStr & ".zip")
                l_update_form.ShowDialog()
            Else
                'BRAVETRA Rec ELog is up to date. No need for an update.
                Globals.MessageForm.Message = "BRAVETRA Rec ELog is up to date."
                Globals.MessageForm.Details = ""
                Globals.MessageForm.Icon = System.Drawing.SystemIcons.Information
                Globals.MessageForm.ShowDialog()
            End If


        Catch ex As Exception
            LogManager.LogException(ex.Message)
        Finally
            ' The reader and the response are closed here, so the connection is released whether
            ' the check succeeded or failed.
            If Not IsNothing(sr) Then
                sr.Close()
            End If
            If Not IsNothing(response) Then
                response.Close()
            End If
            sr = Nothing
            request = Nothing
            response = Nothing
        End Try
    End Sub
End Class
