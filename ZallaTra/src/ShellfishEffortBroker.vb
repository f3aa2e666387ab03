' Reads shellfish effort rows, keyed by lodge name, device and start time, from SQLite. Also
' builds the commands used for XML import and for the handheld table. Both readers handle nulls
' the same way: a NULL end_time becomes Date.MinValue and a NULL percent_complete becomes NullInt.
' Callers therefore test for those values rather than DBNull.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe

Public Class ShellfishEffortBroker
    Inherits RelationalBroker

#Region " Brokers "

    ''' <summary>
    ''' Never returns Nothing: if no row matches the three keys, the new ShellfishEffort comes back
    ''' with its properties at their defaults. If several rows match, the last one read wins.
    ''' </summary>
    Public Function GetRecord(ByVal LodgeName As String, Device As String, ByVal StartTime As Date) As ShellfishEffort
        Dim effort As New ShellfishEffort
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        cm.CommandText = "SELECT * FROM shellfish_effort WHERE lodge_name = @LodgeName AND start_time = @StartTime AND device = @Device"
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("LodgeName", LodgeName)
        cm.Parameters.AddWithValue("StartTime", StartTime)
        cm.Parameters.AddWithValue("Device", Device)
        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()
            With effort
                While dr.Read()
                    ' lodge_name and start_time are assigned from the Object column values and
                    ' converted implicitly to the property types.
                    .LodgeName = dr.Item("lodge_name")
                    .Device = dr.Item("device").ToString
                    .StartTime = dr.Item("start_time")
                    If dr.Item("end_time") Is DBNull.Value Then
                        .EndTime = Date.MinValue
                    Else
                        .EndTime = dr.Item("end_time")
                    End If
                    If dr.Item("percent_complete") Is DBNull.Value Then
                        .PercentComplete = NullInt
                    Else
                        .PercentComplete = dr.Item("percent_complete")
                    End If
                End While
            End With
            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try

        Return effort
    End Function

    Public Function GetRecords() As List(Of ShellfishEffort)
        Dim efforts As New List(Of ShellfishEffort)
        Dim c As SQLiteConnection = GetConnection()
        Dim cm As New SQLiteCommand
        cm.Connection = c
        ' Sorted by lodge, device and start time, the same order GetImportRecordsForXML uses.
        cm.CommandText = "SELECT * FROM shellfish_effort ORDER BY lodge_name, device, start_time"
        Try
            c.Open()
            Dim dr As SQLiteDataReader
            dr = cm.ExecuteReader()


            While dr.Read()
                Dim effort As New ShellfishEffort
                With effort
                    .LodgeName = dr.Item("lodge_name")
                    .Device = dr.Item("device").ToString
                    .StartTime = dr.Item("start_time")
                    If dr.Item("end_time") Is DBNull.Value Then
                        .EndTime = Date.MinValue
                    Else
                        .EndTime = dr.Item("end_time")
                    End If
                    If dr.Item("percent_complete") Is DBNull.Value Then
                        .PercentComplete = NullInt
                    Else
                        .PercentComplete = dr.Item("percent_complete")
                    End If
                End With
                efforts.Add(effort)
            End While

            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            c.Close()
        End Try

        Return efforts
    End Function

    Public Function GetImportRecordsForXML() As SQLiteCommand

        Dim c As New SQLiteCommand
        c.CommandText = _
           "SELECT * FROM shellfish_effort ORDER BY lodge_name, device, start_time"

        Return c
    End Function

    ''' <summary>
    ''' A SQL Server Compact command for the handheld table, with no ORDER BY and no connection set.
    ''' </summary>
    Public Function GetHandheldXML() As SqlCeCommand
        Dim c As New SqlCeCommand
        c.CommandText = "SELECT * FROM shellfish_effort"

        Return c
    End Function

#End Region

End Class
