' Maps the code and sex columns of a SQLite reader row onto a Sex object; this private hydrator is
' all the class declares.
Imports System.Data.SQLite
Imports System.Data.SqlServerCe


Public Class SexBroker
    Inherits RelationalBroker

#Region " Hydrators "

    Private Function GetSex(ByVal reader As SQLiteDataReader) As Sex
        Dim sex As New Sex
        With sex
            .Code = reader.Item("code").ToString
            .Value = reader.Item("sex").ToString
        End With
        Return sex
    End Function

#End Region

#Region " Brokers "


#End Region

End Class
