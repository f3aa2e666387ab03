Imports System.Data.SQLite
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Data.Common

''' <summary>
''' Represents the Import/Export manager for the database.
''' </summary>
''' <remarks></remarks>
Public Class DatabaseManager
    Inherits RelationalBroker

    ''' <summary>
    ''' Home form whose Enabled state and ProgressBar are driven during import and export; it is set
    ''' only by the constructor.
    ''' </summary>
    Private m_HomeForm As HomePageForm = Nothing

#Region "Public Methods"
    ''' <summary>
    ''' Constructor for the DatabaseManager class
    ''' </summary>
    ''' <param name="HomeForm">The HomeForm object to which this class belongs.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal HomeForm As HomePageForm)
        m_HomeForm = HomeForm
    End Sub

    ''' <summary>
    ''' This method will support the exports of the database by creating a copy at an requested user defined location.
    ''' </summary>
    ''' <returns>A bool indicating success or failure</returns>
    ''' <remarks></remarks>
    Public Function ExportDatabase() As Boolean
        Dim bSuccess As Boolean = False
        Try
            ' The form is disabled so nothing else can be started while the file is copied; the
            ' Finally block always re-enables it.
            m_HomeForm.Enabled = False
            m_HomeForm.ProgressBar.Minimum = 0
            m_HomeForm.ProgressBar.Maximum = 100
            m_HomeForm.ProgressBar.Value = 0
            m_HomeForm.ProgressBar.Visible = True
            m_HomeForm.ProgressBar.BringToFront()

            'Fake the progress
            m_HomeForm.ProgressBar.Value = 15
            ' These progress values and pauses are not tied to any work done, and each Sleep
            ' blocks the UI thread for 200 ms.
            System.Threading.Thread.Sleep(200)

            'Select the new location
            Dim dlgSave As New SaveFileDialog
            dlgSave.DefaultExt = "*.S3DB"
            dlgSave.Filter = "SQLite Format (*.S3DB)|*.S3DB"
            dlgSave.FileName = "Rec_ELog.S3DB"
            ' Cancelling the dialog skips the copy and returns False, but the Finally block still
            ' hides the bar.
            If dlgSave.ShowDialog(m_HomeForm) = DialogResult.OK And dlgSave.FileName.Length > 0 Then
                'Now copy the database file to the selected location
                Dim DatabaseFile As New FileInfo(Globals.GetApplicationPath() & "Database\Rec_ELog.S3DB")
                ' Overwrite is True, so an existing file at the chosen path is replaced without
                ' asking.
                DatabaseFile.CopyTo(dlgSave.FileName, True)

                ' Repaints the form before the following sleeps block the UI thread.
                m_HomeForm.Refresh()

                'Finish progress bar
                m_HomeForm.ProgressBar.Value = 30
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 40
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 50
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 70
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 80
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 100
                System.Threading.Thread.Sleep(200)

                ' Set only after CopyTo returned without throwing.
                bSuccess = True
            End If

        Catch ex As Exception
            'An error occured exporting the database.
            Globals.MessageForm.Message = "There was an error exporting the database."
            ' MessageForm is a shared instance, so Details is cleared to drop text left from an
            ' earlier message.
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(m_HomeForm)

            'Log the exception message
            LogManager.LogException(ex.Message)

        Finally
            ' Runs on success, cancel and error alike, so the bar always ends hidden.
            m_HomeForm.ProgressBar.Value = 100
            System.Threading.Thread.Sleep(200)
            m_HomeForm.ProgressBar.Visible = False
            m_HomeForm.Enabled = True
        End Try

        'Return success
        Return bSuccess

    End Function

    ''' <summary>
    ''' This method will support the imports of the database by overwriting the current database file.
    ''' </summary>
    ''' <returns>A bool indicating success or failure</returns>
    ''' <remarks></remarks>
    Public Function ImportDatabase() As Boolean
        Dim bSuccess As Boolean = False
        Try
            m_HomeForm.Enabled = False
            m_HomeForm.ProgressBar.Minimum = 0
            m_HomeForm.ProgressBar.Maximum = 100
            m_HomeForm.ProgressBar.Value = 0
            m_HomeForm.ProgressBar.Visible = True
            m_HomeForm.ProgressBar.BringToFront()

            'Fake the progress
            m_HomeForm.ProgressBar.Value = 15
            System.Threading.Thread.Sleep(200)

            'Select the new location
            Dim dlgOpen As New OpenFileDialog
            dlgOpen.DefaultExt = "*.S3DB"
            dlgOpen.Filter = "SQLite Format (*.S3DB)|*.S3DB"
            ' Cancelling skips the version check and copy, so the method returns False.
            If dlgOpen.ShowDialog(m_HomeForm) = DialogResult.OK And dlgOpen.FileName.Length > 0 Then
                'Check the version of the database by first getting the current version of the application
                Dim ImportVersion As Version
                Dim oVersionBroker As New VersionBroker
                ' Version of the database currently in use, which the import file must match.
                Dim oVersion As Version = oVersionBroker.GetRecord 'gets the current version
                ' Nothing means the file could not be read as SQLite or has no readable version
                ' table.
                ImportVersion = GetVersion(dlgOpen.FileName) 'gets the version of the import file

                If ImportVersion Is Nothing Then
                    'The file is not a valid database.
                    Globals.MessageForm.Message = "The file is not a valid BRAVETRA Recreational ELog database."
                    Globals.MessageForm.Details = ""
                    Globals.MessageForm.Icon = SystemIcons.Error
                    Globals.MessageForm.ShowDialog(m_HomeForm)
                Else
                    ' Only VersionNumber is compared; Label is used just for the message text.
                    If oVersion.VersionNumber <> ImportVersion.VersionNumber Then
                        'The imported database version does not match. Please try again with a backup database created by version X.X
                        Globals.MessageForm.Message = RecMessages.Msg_VersionsNotEqual(oVersion.Label, _
                            ImportVersion.Label)
                        Globals.MessageForm.Details = ""
                        Globals.MessageForm.Icon = SystemIcons.Error
                        Globals.MessageForm.ShowDialog(m_HomeForm)
                    Else
                        'Now copy the database file to the selected location
                        Dim DatabaseFile As New FileInfo(dlgOpen.FileName)
                        ' Overwrites the live database, and is reached only after the versions
                        ' match; if the copy throws, bSuccess stays False.
                        DatabaseFile.CopyTo(Globals.GetApplicationPath() & "Database\Rec_ELog.S3DB", True)
                        bSuccess = True
                    End If
                End If

                ' Runs whether the import succeeded or a message was shown.
                m_HomeForm.Refresh()

                'Finish progress bar
                m_HomeForm.ProgressBar.Value = 30
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 40
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 50
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 70
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 80
                System.Threading.Thread.Sleep(200)
                m_HomeForm.ProgressBar.Value = 100
                System.Threading.Thread.Sleep(200)
            End If

        Catch ex As Exception
            'An error occured importing the database.
            Globals.MessageForm.Message = "There was an error importing the database."
            Globals.MessageForm.Details = ""
            Globals.MessageForm.Icon = SystemIcons.Error
            Globals.MessageForm.ShowDialog(m_HomeForm)

            'Log the exception message
            LogManager.LogException(ex.Message)

        Finally
            m_HomeForm.ProgressBar.Value = 100
            System.Threading.Thread.Sleep(200)
            m_HomeForm.ProgressBar.Visible = False
            m_HomeForm.Enabled = True
        End Try

        'Return success
        Return bSuccess
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Opens the file at Path as SQLite and reads the version table; if it has several rows, the
    ''' last one read wins. A SQLiteException is logged and Nothing is returned, while other
    ''' exceptions propagate to the caller's Catch.
    ''' </summary>
    Private Function GetVersion(ByVal Path As String) As Version
        Dim oVersion As Version = Nothing
        Dim oConn As SQLiteConnection = RelationalBroker.GetConnection(Path)
        Dim oCMD As New SQLiteCommand
        oCMD.Connection = oConn

        oCMD.CommandText = "SELECT * FROM version"
        Try
            oConn.Open()
            Dim dr As SQLiteDataReader = oCMD.ExecuteReader()

            While dr.Read
                oVersion = VersionBroker.GetVersion(dr)
            End While

            dr.Close()
        Catch ex As SQLiteException
            LogManager.LogException(ex.Message)
        Finally
            ' Closing here means the selected file is not left open before ImportDatabase copies
            ' it.
            oConn.Close()
        End Try

        Return oVersion
    End Function

#End Region


End Class
