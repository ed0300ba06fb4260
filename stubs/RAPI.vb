' Stand-in for the device link of OpenNETCF.Desktop.Communication (RAPI over ActiveSync): neither
' that package nor a Windows CE device can be had here. The device's file system is the local folder
' that the environment variable RAPI_DEVICE_ROOT names, and the device is present while that folder
' exists: "\My Flash Disk\Programme" is <root>/My Flash Disk/Programme.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Dim root As String = Environment.GetEnvironmentVariable("RAPI_DEVICE_ROOT")
                Return Not String.IsNullOrEmpty(root) AndAlso Directory.Exists(root)
            End Get
        End Property

        Public Sub Connect()
            If Not DevicePresent Then Throw New IOException("No device connected")
        End Sub

        ''' <summary>A folder needs no link to be closed.</summary>
        Public Sub Disconnect()
        End Sub

        Private Function OnDevice(ByVal remotePath As String) As String
            Return Path.Combine(Environment.GetEnvironmentVariable("RAPI_DEVICE_ROOT"), remotePath.TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Public Function DeviceFileExists(ByVal RemoteFileName As String) As Boolean
            Return File.Exists(OnDevice(RemoteFileName))
        End Function

        Public Sub CopyFileFromDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(OnDevice(RemoteFileName), LocalFileName, Overwrite)
        End Sub

        Public Sub CopyFileToDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, ByVal Overwrite As Boolean)
            File.Copy(LocalFileName, OnDevice(RemoteFileName), Overwrite)
        End Sub

        Public Sub DeleteDeviceFile(ByVal FileName As String)
            File.Delete(OnDevice(FileName))
        End Sub

        ''' <summary>Fails where the folder exists or its parent is missing, as on the device.</summary>
        Public Sub CreateDeviceDirectory(ByVal PathName As String)
            Dim folder As String = OnDevice(PathName)
            If Directory.Exists(folder) OrElse Not Directory.Exists(Path.GetDirectoryName(folder)) Then
                Throw New IOException("Cannot create " & PathName)
            End If
            Directory.CreateDirectory(folder)
        End Sub

        ''' <summary>A Windows CE link file: the target's length, "#" and the target.</summary>
        Public Sub CreateDeviceShortcut(ByVal ShortcutName As String, ByVal Target As String)
            File.WriteAllText(OnDevice(ShortcutName), Target.Length & "#" & Target)
        End Sub

    End Class

End Namespace
