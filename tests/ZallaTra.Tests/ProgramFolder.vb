Imports System.Data.SQLite
Imports Microsoft.Win32

''' <summary>
''' A fresh program folder for one test: Database\Rec_ELog.S3DB made from the shipped schema with
''' the program's own connection string, and the registry entries the installer writes: Path, the
''' program folder, and Version, which the start-up compares with the database.
''' </summary>
Public Class ProgramFolder
    Implements IDisposable

    Public ReadOnly Path As String

    Public Sub New()
        Path = IO.Path.Combine(IO.Path.GetTempPath(), "zallatra-" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        Directory.CreateDirectory(Path & "Database")
        Directory.CreateDirectory(IO.Path.Combine(Path, "Scripts", "Updates"))
        Dim schema As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "Rec_ELog.sql")
        Using connection As SQLiteConnection = RelationalBroker.GetConnection(Path & "Database" & IO.Path.DirectorySeparatorChar & "Rec_ELog.S3DB")
            connection.Open()
            Using command As New SQLiteCommand(File.ReadAllText(schema), connection)
                command.ExecuteNonQuery()
            End Using
        End Using
        Const Key As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Fisheries and Oceans Canada\BRAVETRA Rec ELog"
        Registry.SetValue(Key, "Path", Path)
        Registry.SetValue(Key, "Version", Diagnostics.FileVersionInfo.GetVersionInfo(GetType(HomePageForm).Assembly.Location).FileVersion)
        Directory.SetCurrentDirectory(Path)
        ' Each test starts with the stand-ins' default folders, under this program folder.
        Environment.SetEnvironmentVariable("OutlookOutbox", Nothing)
    End Sub

    ''' <summary>What the program logged into Logs\error_log.txt, or "" when nothing.</summary>
    Public Function LoggedErrors() As String
        Dim log As String = IO.Path.Combine(Path, "Logs", "error_log.txt")
        Return If(File.Exists(log), File.ReadAllText(log), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(IO.Path.GetTempPath())
        SQLiteConnection.ClearAllPools()
    End Sub
End Class
