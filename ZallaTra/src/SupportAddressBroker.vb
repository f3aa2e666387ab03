' Reads and updates the contact record kept in the support_address table. GetRecord opens its own
' SQLite connection and maps rows through GetSupportAddress. UpdateRecord builds a parameterised
' command and hands it to ExecuteStatement from the base broker.
Imports System.Data.SQLite


Public Class SupportAddressBroker
    Inherits RelationalBroker

#Region "Getters"
    ''' <summary>
    ''' Load the support address record from a reader
    ''' </summary>
    ''' <param name="reader">The reader to load from</param>
    ''' <returns>The loaded address</returns>
    Private Function GetSupportAddress(ByVal reader As SQLiteDataReader) As SupportAddress

        ' Null columns come back as empty strings because of ToString.
        Dim SupportAddress As New SupportAddress

        With SupportAddress
            .EmailAddress = reader("email_address").ToString
            .PhoneNumber = reader("phone_number").ToString
        End With

        Return SupportAddress

    End Function

    Public Function GetRecord() As SupportAddress

        Dim SupportAddress As SupportAddress = Nothing

        Dim connection As SQLiteConnection = GetConnection()
        Dim command As New SQLiteCommand
        command.Connection = connection

        command.CommandText = "SELECT * FROM support_address"

        Try
            connection.Open()

            Dim reader As SQLiteDataReader = command.ExecuteReader()

            ' Each row overwrites the previous result, so with several rows the last one read
            ' wins, and with none the method returns Nothing.
            While reader.Read()
                SupportAddress = GetSupportAddress(reader)
            End While

            reader.Close()

        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
            Throw ex
        Finally
            connection.Close()
        End Try

        Return SupportAddress
    End Function

#End Region

#Region "Setters"
    Public Function UpdateRecord( _
                        ByVal EmailAddress As String, _
                        ByVal PhoneNumber As String, _
                        ByVal EmailAddressOld As String _
                        ) As Boolean

        Dim command As New SQLiteCommand
        ' The row is found by its current email, so the caller must pass the stored address as
        ' EmailAddressOld even when only the phone number changes; if no row matches, nothing is
        ' updated.
        command.CommandText = "UPDATE support_address SET email_address = @EmailAddress, phone_number = @PhoneNumber WHERE email_address = @EmailAddressOld"

        command.Parameters.Clear()
        command.Parameters.AddWithValue("EmailAddress", EmailAddress)
        command.Parameters.AddWithValue("PhoneNumber", PhoneNumber)
        command.Parameters.AddWithValue("EmailAddressOld", EmailAddressOld)
        Dim bSuccess As Boolean = False

        Try
            bSuccess = ExecuteStatement(command)
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        End Try

        Return bSuccess

    End Function
#End Region

End Class
