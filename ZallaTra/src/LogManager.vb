' Writes text to Logs\error_log.txt under the application path, creating the Logs folder first
' when it is absent. Both functions append, so earlier entries are never overwritten. Each returns
' True on success and False on failure instead of throwing.
Imports System.IO

Public Module LogManager
    ''' <summary>
    ''' Writes one line made of the current date and time, " - " and the message. Failures here are
    ''' swallowed, because this function is itself the error sink.
    ''' </summary>
    Public Function LogException(ByVal ExMessage As String)
        Dim LogPath As String = GetApplicationPath() & "Logs\error_log.txt"
        Try

            If Not Directory.Exists(GetApplicationPath() & "Logs") Then
                Call Directory.CreateDirectory(GetApplicationPath() & "Logs")
            End If

            ' FileMode.Append creates the file if it does not exist and positions writes at its
            ' end. Close flushes the writer and releases the file.
            Dim FS As New FileStream(LogPath, FileMode.Append)
            Dim SW As New StreamWriter(FS)
            SW.WriteLine(Now.ToString() & " - " & ExMessage)
            SW.Close()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the message exactly as given, with no timestamp and no newline, so callers must
    ''' supply their own line breaks.
    ''' </summary>
    Public Function AppendToLog(ByVal Message As String)
        Dim LogPath As String = GetApplicationPath() & "Logs\error_log.txt"
        Try

            If Not Directory.Exists(GetApplicationPath() & "Logs") Then
                Call Directory.CreateDirectory(GetApplicationPath() & "Logs")
            End If

            Dim FS As New FileStream(LogPath, FileMode.Append)
            Dim SW As New StreamWriter(FS)
            SW.Write(Message)
            SW.Close()

            Return True
        Catch ex As Exception
            ' A failure is reported through LogException, which targets the same file.
            LogException(ex.Message)
            Return False
        End Try
    End Function

End Module
