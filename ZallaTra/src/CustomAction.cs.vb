' Runs as an installer custom action that copies the Mode parameter given to the installer into
' the installed program's configuration file when the install is committed. Commit lets the base
' installer finish first, then Process finds the configuration file beside the installed assembly,
' walks down through configuration and appSettings to the entry keyed Mode, and overwrites that
' entry's value. Nothing is written when the parameter is absent or empty or when any of those
' elements is missing.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Xml

<System.ComponentModel.RunInstaller(True)> _
Public Class CustomAction : Inherits Installer

  Public Sub New()
    MyBase.New()

    'This call is required by the Component Designer.
    InitializeComponent()

  End Sub

  'Component overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Component Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Component Designer
  'It can be modified using the Component Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
  End Sub

  Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)
    MyBase.Commit(savedState)

    ' Runs only after the base commit has completed, and Process catches its own errors, so
    ' editing the configuration cannot make the commit fail.
    Process()

  End Sub

  Private Sub Process()
    Try
      Dim Mode As String = Context.Parameters("Mode")
      If Not Mode Is Nothing AndAlso Mode <> "" Then
        ' assemblypath is the installer's path to the installed assembly, so the configuration
        ' file is that path plus .config; for example, App.exe gives App.exe.config.
        Dim AssemblyPath As String = Context.Parameters("assemblypath")

        Dim ConfigurationPath As String = AssemblyPath & ".config"
        Dim ConfigXmlDocument As New XmlDocument
        ConfigXmlDocument.Load(ConfigurationPath)

        Dim ConfigurationNode As XmlNode = Nothing
        ' If several siblings share a name, the last one found wins, and the same holds for the
        ' two loops below.
        For Each Node As XmlNode In ConfigXmlDocument.ChildNodes
          If Node.Name = "configuration" Then
            ConfigurationNode = Node
          End If
        Next

        If Not ConfigurationNode Is Nothing Then
          Dim AppSettingsNode As XmlNode = Nothing
          For Each Node As XmlNode In ConfigurationNode.ChildNodes
            If Node.Name = "appSettings" Then
              AppSettingsNode = Node
            End If
          Next

          If Not AppSettingsNode Is Nothing Then
            Dim ModeNode As XmlNode = Nothing
            For Each Node As XmlNode In AppSettingsNode.ChildNodes
              If (Not Node.Attributes("key") Is Nothing) AndAlso Node.Attributes("key").Value = "Mode" Then
                ModeNode = Node
              End If
            Next

            If Not ModeNode Is Nothing Then
              Dim ValueAttribute As XmlAttribute = ModeNode.Attributes("value")
              ValueAttribute.Value = Mode
              ConfigXmlDocument.Save(ConfigurationPath)
            End If
          End If
        End If
      End If

    Catch ex As Exception
      ' Any failure, such as an unreadable file or a Mode entry without a value attribute, is
      ' shown in a message box instead of reaching the installer.
      MsgBox(ex.Message.ToString)
    End Try
  End Sub

  Private Sub RemoveOldMapFiles()
    Try
      Dim files() As String = System.IO.Directory.GetFiles(GetApplicationPath() & "Map Files")
      For i As Integer = 0 To files.Length - 1
        If files(i).ToLower.StartsWith("creelareas_geographics.") Then
        End If
      Next
    Catch ex As Exception
    End Try
  End Sub

End Class
