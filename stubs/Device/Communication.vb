' Stand-in for OpenNETCF.Desktop.Communication (RAPI and ActiveSync): the link to a handheld
' device. The device's storage is a folder of this machine, named by the environment variable
' AMS_DEVICE_FOLDER (default: the folder "device" under the current folder); the device counts
' as connected while that folder exists.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Private objActiveSync As New ActiveSync
        Private blnConnected As Boolean

        Public ReadOnly Property ActiveSync() As ActiveSync
            Get
                Return objActiveSync
            End Get
        End Property

        ' Opens the link; ActiveSync reports the device as active when it is there.
        Public Sub Connect()
            blnConnected = Directory.Exists(DeviceFolder())
            If blnConnected Then objActiveSync.OnActive()
        End Sub

        Public Sub Disconnect()
            blnConnected = False
        End Sub

        Public Function DeviceFileExists(ByVal strDevicePath As String) As Boolean
            If Not blnConnected Then Throw New InvalidOperationException("The device is not connected.")
            Return File.Exists(LocalPath(strDevicePath))
        End Function

        Public Shared Function DeviceFolder() As String
            Dim strFolder As String = Environment.GetEnvironmentVariable("AMS_DEVICE_FOLDER")
            Return Path.GetFullPath(If(String.IsNullOrEmpty(strFolder), "device", strFolder))
        End Function

        ' Where a device path such as \My Documents\AMS.sdf lies in the device folder.
        Public Shared Function LocalPath(ByVal strDevicePath As String) As String
            Return Path.Combine(DeviceFolder(), strDevicePath.Trim().Replace("\", "/").TrimStart("/"c))
        End Function
    End Class

    Public Class ActiveSync
        Public Event Active()

        Friend Sub OnActive()
            RaiseEvent Active()
        End Sub
    End Class

End Namespace
