' Stand-in for the Windows Mobile device reached over ActiveSync (OpenNETCF.Desktop.Communication),
' a device that is not here. The device's file system is a folder named by the environment
' variable DEVICEFOLDER: the device is present when that folder exists, and without the variable
' ActiveSync counts as not installed (New RAPI throws). Device paths take "\" and match names
' without regard to case. The file calls work whether or not Connect was called, as ActiveSync's do.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class FileInformation
        Public Property FileName As String
        Public Property FileSize As Long
    End Class

    Public Class FileList
        Inherits List(Of FileInformation)
    End Class

    Public Class RAPI

        Private ReadOnly _sRoot As String
        Private _bConnected As Boolean = False

        Public Sub New()
            _sRoot = Environment.GetEnvironmentVariable("DEVICEFOLDER")
            If String.IsNullOrEmpty(_sRoot) Then Throw New InvalidOperationException("ActiveSync is not installed (DEVICEFOLDER is not set)")
        End Sub

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return Directory.Exists(_sRoot)
            End Get
        End Property

        Public ReadOnly Property Connected As Boolean
            Get
                Return _bConnected
            End Get
        End Property

        Public Sub Connect()
            _bConnected = DevicePresent
        End Sub

        Public Sub Disconnect()
            _bConnected = False
        End Sub

        ' The local path of a device path: each name that exists is taken in its own case.
        Private Function LocalPath(sDevicePath As String) As String
            Dim sPath As String = _sRoot
            For Each sName As String In sDevicePath.Split({"\"c, "/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim sFound As String = Nothing
                If Directory.Exists(sPath) Then
                    sFound = Directory.GetFileSystemEntries(sPath).FirstOrDefault(Function(s) String.Equals(Path.GetFileName(s), sName, StringComparison.OrdinalIgnoreCase))
                End If
                sPath = If(sFound, Path.Combine(sPath, sName))
            Next
            Return sPath
        End Function

        Public Sub CopyFileFromDevice(sLocalFile As String, sDeviceFile As String, bOverwrite As Boolean)
            File.Copy(LocalPath(sDeviceFile), sLocalFile, bOverwrite)
        End Sub

        Public Sub CopyFileToDevice(sLocalFile As String, sDeviceFile As String, bOverwrite As Boolean)
            File.Copy(sLocalFile, LocalPath(sDeviceFile), bOverwrite)
        End Sub

        Public Sub CreateDeviceDirectory(sDevicePath As String)
            Directory.CreateDirectory(LocalPath(sDevicePath))
        End Sub

        Public Sub DeleteDeviceFile(sDeviceFile As String)
            File.Delete(LocalPath(sDeviceFile))
        End Sub

        Public Function DeviceFileExists(sDeviceFile As String) As Boolean
            Return File.Exists(LocalPath(sDeviceFile))
        End Function

        ' The files (not folders) of "<folder>\<wildcard>".
        Public Function EnumFiles(sPattern As String) As FileList
            Dim lst As New FileList
            Dim sFolder As String = LocalPath(Path.GetDirectoryName(sPattern.Replace("\", "/")))
            If Not Directory.Exists(sFolder) Then Return lst
            For Each sFile As String In Directory.GetFiles(sFolder, Path.GetFileName(sPattern.Replace("\", "/")))
                lst.Add(New FileInformation With {.FileName = Path.GetFileName(sFile), .FileSize = New FileInfo(sFile).Length})
            Next
            Return lst
        End Function

    End Class

End Namespace
