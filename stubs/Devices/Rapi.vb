' Stand-in for OpenNETCF.Desktop.Communication (RAPI, the desktop side of ActiveSync to a Windows Mobile
' handheld). A replacement, not the library: the "device" is a local folder named by the environment
' variable RapiDeviceFolder (default: folder "Device" under the working directory). The device is present
' while that folder exists, and device paths such as "\Program Files\..." map to files under it.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Private m_Connected As Boolean

        Private Shared Function DeviceFolder() As String
            Dim Folder As String = Environment.GetEnvironmentVariable("RapiDeviceFolder")
            Return If(String.IsNullOrEmpty(Folder), Path.Combine(Environment.CurrentDirectory, "Device"), Folder)
        End Function

        Private Shared Function DevicePath(ByVal RemoteFileName As String) As String
            Return Path.Combine(DeviceFolder(), RemoteFileName.TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return Directory.Exists(DeviceFolder())
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                Return m_Connected
            End Get
        End Property

        ''' <summary>Connects when the device folder is there; otherwise Connected stays False.</summary>
        Public Sub Connect(ByVal WaitForInit As Boolean, ByVal TimeoutSeconds As Integer)
            m_Connected = DevicePresent
        End Sub

        Public Sub Disconnect()
            m_Connected = False
        End Sub

        Public Sub CopyFileFromDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(DevicePath(RemoteFileName), LocalFileName, Overwrite)
        End Sub

        Public Sub CopyFileToDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(LocalFileName, DevicePath(RemoteFileName), Overwrite)
        End Sub
    End Class

End Namespace
