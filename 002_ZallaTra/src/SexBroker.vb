Imports System.Data.SQLite
Imports System.Data.SqlServerCe


Public Class SexBroker
    Inherits RelationalBroker

#Region " Hydrators "

    ''' <summary>
    ''' Maps the code column to Code and the sex column to Value.
    ''' </summary>
    Private Function GetSex(ByVal reader As SQLiteDataReader) As Sex
        Dim i As New Sex
        With i
            .Code = reader.Item("code").ToString
            .Value = reader.Item("sex").ToString
        End With
        Return i
    End Function

#End Region

#Region " Brokers "


#End Region

End Class
