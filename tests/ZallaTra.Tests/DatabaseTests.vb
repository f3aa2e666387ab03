Imports System.Diagnostics
Imports System.Reflection

Public Class DatabaseTests
    ''' <summary>
    ''' Both databases of a fresh program folder are made by scripts/create-db.sh (the README's
    ''' command); then every parameterless Get read of every broker runs on them, the handheld
    ''' reads (LodgeBroker.GetHandheldRecords, TripBroker.GetHandheldRecords...) on Synch\RecELog.sdf.
    ''' </summary>
    <Fact>
    Public Sub EveryBrokerReadRunsOnTheDatabasesOfCreateDb()
        ' Left out: the CREST lookup members read what GetLookupCodes fetched first; GetMaxClientID
        ' needs a client (its callers ask GetRecordCount first); FishBroker.GetRecords orders by
        ' lodge_name, a column of the handheld's fish table, not of the desktop's.
        Dim notOnAFreshDatabase As String() = {"ClientBroker.GetMaxClientID", "FishBroker.GetRecords"}
        Using folder As New ProgramFolder
            File.Delete(folder.Path & "Database/Rec_ELog.S3DB")
            Dim script As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../scripts/create-db.sh")
            Using bash As Process = Process.Start(New ProcessStartInfo("bash", """" & script & """ """ & folder.Path & """") With {.UseShellExecute = False})
                bash.WaitForExit()
                Assert.Equal(0, bash.ExitCode)
            End Using
            Dim failures As New List(Of String)
            Dim reads As Integer = 0
            For Each broker As Type In GetType(RelationalBroker).Assembly.GetTypes().Where(Function(t) GetType(RelationalBroker).IsAssignableFrom(t) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing)
                For Each read As MethodInfo In broker.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(m) m.Name.StartsWith("Get") AndAlso m.GetParameters().Length = 0 AndAlso GetType(CRESTManager.SyncableObject).GetMethod(m.Name) Is Nothing AndAlso Not notOnAFreshDatabase.Contains(broker.Name & "." & m.Name))
                    Try
                        read.Invoke(Activator.CreateInstance(broker), Nothing)
                        reads += 1
                    Catch ex As TargetInvocationException
                        failures.Add(broker.Name & "." & read.Name & ": " & ex.InnerException.Message)
                    End Try
                Next
            Next
            Assert.True(failures.Count = 0, String.Join(vbLf, failures))
            Assert.True(reads > 100, reads & " reads")
        End Using
    End Sub
End Class
