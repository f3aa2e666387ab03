' Builds the indented XML document for the handheld under a mobile_config root. It takes the first
' lodge from LodgeBroker and every guide from GuideBroker, and those objects write themselves
' through ToMobileExportXML. It adds the delivery email from ConfigBroker as direct elements. It
' then queries species and locations and streams each result set through WriteXML. This method
' owns the writer: it closes the root, ends the document and flushes before reading the
' StringBuilder, and the finally block closes both the connection and the writer.
Imports System.Data.SQLite
Imports System.Text
Imports System.Xml

Public Class MobileExportBroker
    Inherits RelationalBroker

    Public Function GetMobileExportXML() As String
        ' The XmlWriter writes into this builder; its text is read only after Flush.
        Dim ExportXML As New StringBuilder("")
        Dim XmlSettings As XmlWriterSettings = New XmlWriterSettings()
        XmlSettings.Indent = True

        ' Keeps its empty value if the queries throw, but the exception is rethrown then, so the
        ' empty string is never returned.
        Dim XmlStr As String = ""

        'create the XmlWriter object and write the first node
        Dim XmlWriter As XmlWriter = XmlWriter.Create(ExportXML, XmlSettings)
        XmlWriter.WriteStartDocument()
        XmlWriter.WriteStartElement("mobile_config")

        ' Retrieve lodge record and create XML
        Dim LDB As LodgeBroker = New LodgeBroker()
        Dim LodgeList As List(Of Lodge) = LDB.GetRecords
        Dim CurrentLodge As Lodge = Nothing
        ' Only the first lodge returned is exported; with no lodges the lodge section is left out.
        If LodgeList.Count > 0 Then
            CurrentLodge = LodgeList(0)
            CurrentLodge.ToMobileExportXML(XmlWriter)
        End If

        'do the same thing for guides
        Dim GuideBroker As New GuideBroker
        Dim GuideList As List(Of Guide) = GuideBroker.GetRecords
        Dim i As Integer
        ' The guides wrapper appears only when at least one guide exists, so an empty list
        ' produces no element at all.
        If GuideList.Count > 0 Then
            XmlWriter.WriteStartElement("guides")
            For i = 0 To GuideList.Count - 1
                GuideList(i).ToMobileExportXML(XmlWriter)
            Next
            XmlWriter.WriteEndElement()
        End If

        Dim CB As New ConfigBroker
        Dim Config As Config = CB.GetRecord
        ' An empty BRAVETRAEmail suppresses the whole handheldSettings element.
        If Config.BRAVETRAEmail <> "" Then
            ' save the bravetra email
            XmlWriter.WriteStartElement("handheldSettings")
            XmlWriter.WriteStartElement("delivery_email")
            XmlWriter.WriteString(Config.BRAVETRAEmail())
            XmlWriter.WriteEndElement()
            XmlWriter.WriteEndElement()
        End If

        ' get speciess from database
        ' Create database connection and command
        Dim Connection As SQLiteConnection = RelationalBroker.GetConnection()
        Dim Command As New SQLiteCommand
        Command.Connection = Connection

        Try
            Connection.Open()
            Dim reader As SQLiteDataReader

            ' species_type falls back to species_group when the type is null. species_visible is 1
            ' when a matching setup_species_other row exists and null otherwise, and WriteXML then
            ' omits it. Rows with no code or with code '000' are excluded.
            Command.CommandText = "SELECT species.species_name, species.species_code, COALESCE(species.species_type, species.species_group) AS species_type, CASE WHEN setup_species_other.species_name IS NULL THEN NULL ELSE 1 END AS species_visible " &
                                    "FROM species LEFT JOIN setup_species_other ON species.species_name = setup_species_other.species_name " &
                                    "WHERE species.species_code IS NOT NULL AND species.species_code <> '000' " &
                                    "ORDER BY species.species_name"
            reader = Command.ExecuteReader()
            XmlWriter.WriteStartElement("speciess")
            WriteXML("species", reader, XmlWriter)
            XmlWriter.WriteEndElement()
            reader.Close()

            ' The left join keeps locations that have no area. A location linked only to modules
            ' other than Handheld is dropped entirely. One with no module_location row passes with
            ' location_visible null, and one linked to Handheld gets location_visible 1.
            Command.CommandText = "SELECT area.stat_area, area.sub_area, location.location_name, CASE WHEN module_location.location_name IS NULL THEN NULL ELSE 1 END AS location_visible " &
                                    "FROM location LEFT JOIN area ON area.stat_area = location.stat_area AND area.sub_area = location.sub_area " &
                                    "LEFT JOIN module_location ON module_location.location_name = location.location_name " &
                                    "WHERE module_location.module_name = 'Handheld' OR module_location.module_name IS NULL " &
                                    "ORDER BY location.location_name"
            reader = Command.ExecuteReader()
            XmlWriter.WriteStartElement("locations")
            WriteXML("location", reader, XmlWriter)
            XmlWriter.WriteEndElement()
            reader.Close()

            'write the end node and the end document
            XmlWriter.WriteEndElement()
            XmlWriter.WriteEndDocument()
            ' Pushes any buffered output into ExportXML so the string read next is complete.
            XmlWriter.Flush()
            XmlStr = ExportXML.ToString()

        Catch ex As Exception
            ' Log error
            LogManager.LogException(ex.ToString())
            ' Throw exception
            Throw ex
        Finally
            Connection.Close()
            XmlWriter.Close()
        End Try

        Return XmlStr
    End Function

    ''' <summary>
    ''' Writes one TagName element per remaining row, with one child element per column, named by
    ''' the column or its SQL alias. Null and empty values are skipped. For example, a species row
    ''' whose species_visible is null produces a species element with only species_name,
    ''' species_code and species_type children.
    ''' </summary>
    Private Sub WriteXML(TagName As String, reader As SQLiteDataReader, XmlWriter As XmlWriter)
        ' convert records to xml
        While reader.Read()
            ' write each individual record
            XmlWriter.WriteStartElement(TagName)

            ' write the individual pieces
            For i As Integer = 0 To reader.FieldCount - 1
                If reader(i) IsNot DBNull.Value Then
                    If reader(i).ToString() <> "" Then
                        ' write the raw element name
                        XmlWriter.WriteElementString(reader.GetName(i), reader(i).ToString())
                    End If
                End If
            Next
            XmlWriter.WriteEndElement()
        End While
    End Sub
End Class
