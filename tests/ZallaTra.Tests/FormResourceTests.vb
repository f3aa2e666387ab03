Imports System.Reflection
Imports System.Resources
Imports Xunit.Abstractions

Public Class FormResourceTests
    Private ReadOnly output As ITestOutputHelper
    Private ReadOnly made As New Dictionary(Of Type, Object)

    Public Sub New(ByVal output As ITestOutputHelper)
        Me.output = output
    End Sub

    ''' <summary>An argument: "" for a string, the default of a value, an empty array, else an object
    ''' made once a type by Create, or Nothing when that fails.</summary>
    Private Function Make(ByVal type As Type) As Object
        If type Is GetType(String) Then Return ""
        If type.IsValueType Then Return Activator.CreateInstance(type)
        If type.IsArray Then Return Array.CreateInstance(type.GetElementType(), 0)
        If Not made.ContainsKey(type) Then
            Try
                made(type) = Create(type)
            Catch ex As TargetInvocationException
                made(type) = Nothing
            End Try
        End If
        Return made(type)
    End Function

    ''' <summary>Calls the constructor with the fewest parameters.</summary>
    Private Function Create(ByVal type As Type) As Object
        Dim constructor As ConstructorInfo = type.GetConstructors(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).OrderBy(Function(c) c.GetParameters().Length).FirstOrDefault()
        Return If(constructor Is Nothing OrElse type.IsAbstract, Nothing, constructor.Invoke(constructor.GetParameters().Select(Function(p) Make(p.ParameterType)).ToArray()))
    End Function

    ''' <summary>
    ''' Every Form and UserControl of the program is made (InitializeComponent reads its resources)
    ''' and shown, a control on a form of its own; an error of a Load handler reaches
    ''' Application.ThreadException. Other errors, from the empty data and arguments, are only
    ''' written to the test output.
    ''' </summary>
    <Fact>
    Public Sub EveryFormAndControlOpensWithItsResources()
        Dim missing As New List(Of String), loadError As Exception = Nothing
        Dim onLoadError As Threading.ThreadExceptionEventHandler = Sub(sender, e) loadError = e.Exception
        AddHandler Application.ThreadException, onLoadError
        Try
            Using folder As New ProgramFolder
                ' UpdateForm reads the update address while it is made; the program opens it only then.
                Call New SoftwareUpdateBroker().InsertRecord("http://127.0.0.1/")
                For Each type As Type In GetType(HomePageForm).Assembly.GetTypes().Where(Function(t) t.IsSubclassOf(GetType(Form)) OrElse t.IsSubclassOf(GetType(UserControl)))
                    Dim shown As Form = Nothing
                    Try
                        RunUntil(Function()
                                     loadError = Nothing
                                     Dim control As Control = Create(type)
                                     shown = If(TryCast(control, Form), New Form)
                                     If shown IsNot control Then shown.Controls.Add(control)
                                     shown.Show()
                                     Application.DoEvents()
                                     If loadError IsNot Nothing Then Throw New InvalidOperationException("Load", loadError)
                                     Return True
                                 End Function)
                    Catch ex As Exception
                        Do While ex.InnerException IsNot Nothing AndAlso Not TypeOf ex Is MissingManifestResourceException
                            ex = ex.InnerException
                        Loop
                        If TypeOf ex Is MissingManifestResourceException Then missing.Add(type.Name & ": " & ex.Message)
                        output.WriteLine(type.Name & ": " & ex.GetType().Name & " " & ex.Message)
                    Finally
                        If shown IsNot Nothing Then shown.Dispose()
                    End Try
                Next
            End Using
        Finally
            RemoveHandler Application.ThreadException, onLoadError
        End Try
        Assert.True(missing.Count = 0, String.Join(vbLf, missing))
    End Sub
End Class
