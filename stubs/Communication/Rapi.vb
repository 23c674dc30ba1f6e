' Stand-in for the device link library (OpenNETCF.Desktop.Communication), which no package serves,
' and for the device itself. A folder of this machine, named by the environment variable
' SIGNALHAWK_DEVICE, plays the device's file system: "\FlashFX Disk\My Traces\a.shf" is
' "FlashFX Disk/My Traces/a.shf" under it. Its file registry.txt holds the registry values, one a
' line: "CurrentUser\Key\Name=Value" or "LocalMachine\Key\Name=Value". CreateProcess cannot run a
' device program: it adds the program's path as a line to the folder's file processes.txt.
' With no such folder, Connect fails as with no device.
Imports System.Collections.Generic
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI
        Implements IDisposable

        Public Enum RAPIFileTime
            CreateTime
            LastAccessTime
            LastModifiedTime
        End Enum

        Private _Connected As Boolean

        Public ReadOnly Property Connected As Boolean
            Get
                Return _Connected
            End Get
        End Property

        ''' <summary>The folder that plays the device, or "" when none is set.</summary>
        Friend Shared Function DeviceRoot() As String
            Return If(Environment.GetEnvironmentVariable("SIGNALHAWK_DEVICE"), "")
        End Function

        Friend Shared Function LocalPath(ByVal DevicePath As String) As String
            Return Path.Combine(DeviceRoot(), DevicePath.Replace("\", Path.DirectorySeparatorChar).TrimStart(Path.DirectorySeparatorChar))
        End Function

        Public Sub Connect(Optional ByVal WaitForInit As Boolean = True, Optional ByVal TimeoutSeconds As Integer = -1)
            _Connected = DeviceRoot() <> "" AndAlso Directory.Exists(DeviceRoot())
        End Sub

        Public Sub Disconnect()
            _Connected = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _Connected = False
        End Sub

        Public Sub CopyFileFromDevice(ByVal LocalFile As String, ByVal RemoteFile As String, Optional ByVal Overwrite As Boolean = False)
            File.Copy(LocalPath(RemoteFile), LocalFile, Overwrite)
        End Sub

        Public Sub CopyFileToDevice(ByVal LocalFile As String, ByVal RemoteFile As String, Optional ByVal Overwrite As Boolean = False)
            File.Copy(LocalFile, LocalPath(RemoteFile), Overwrite)
        End Sub

        Public Sub CopyFileOnDevice(ByVal ExistingFile As String, ByVal NewFile As String, Optional ByVal Overwrite As Boolean = False)
            If Not Overwrite AndAlso File.Exists(LocalPath(NewFile)) Then Throw New Exception("Cannot copy file ")
            File.Copy(LocalPath(ExistingFile), LocalPath(NewFile), Overwrite)
        End Sub

        Public Sub CreateDeviceDirectory(ByVal PathName As String)
            Directory.CreateDirectory(LocalPath(PathName))
        End Sub

        Public Function DeviceFileExists(ByVal RemoteFileName As String) As Boolean
            Return File.Exists(LocalPath(RemoteFileName)) OrElse Directory.Exists(LocalPath(RemoteFileName))
        End Function

        Public Sub DeleteDeviceFile(ByVal FileName As String)
            If Not File.Exists(LocalPath(FileName)) Then Throw New FileNotFoundException("Cannot delete file ", FileName)
            File.Delete(LocalPath(FileName))
        End Sub

        Public Sub RemoveDeviceDirectory(ByVal PathName As String, Optional ByVal Recurse As Boolean = False)
            Directory.Delete(LocalPath(PathName), Recurse)
        End Sub

        Public Sub MoveDeviceFile(ByVal ExistingFileName As String, ByVal NewFileName As String)
            If Directory.Exists(LocalPath(ExistingFileName)) Then
                Directory.Move(LocalPath(ExistingFileName), LocalPath(NewFileName))
            Else
                File.Move(LocalPath(ExistingFileName), LocalPath(NewFileName))
            End If
        End Sub

        ''' <summary>Only the read-only bit (1) is kept by the stand-in.</summary>
        Public Sub SetDeviceFileAttributes(ByVal FileName As String, ByVal Attributes As Integer)
            Dim Info As New FileInfo(LocalPath(FileName))
            Info.IsReadOnly = (Attributes And 1) = 1
        End Sub

        Public Function GetDeviceFileTime(ByVal FileName As String, ByVal TimeType As RAPIFileTime) As Date
            Select Case TimeType
                Case RAPIFileTime.CreateTime
                    Return File.GetCreationTime(LocalPath(FileName))
                Case RAPIFileTime.LastAccessTime
                    Return File.GetLastAccessTime(LocalPath(FileName))
            End Select
            Return File.GetLastWriteTime(LocalPath(FileName))
        End Function

        ''' <summary>FileSpec is a folder followed by a name or a pattern such as "*"; a missing folder gives an empty list.</summary>
        Public Function EnumFiles(ByVal FileSpec As String) As FileList
            Dim Result As New FileList
            Dim Cut As Integer = FileSpec.LastIndexOf("\"c)
            Dim Folder As String = LocalPath(FileSpec.Substring(0, Math.Max(Cut, 0)))
            If Not Directory.Exists(Folder) Then Return Result
            For Each Entry As String In Directory.GetFileSystemEntries(Folder, FileSpec.Substring(Cut + 1))
                Result.Add(New FileInformation(Entry))
            Next
            Return Result
        End Function

        Public Sub CreateProcess(ByVal ApplicationName As String, Optional ByVal CommandLine As String = "")
            File.AppendAllText(Path.Combine(DeviceRoot(), "processes.txt"), (ApplicationName & " " & CommandLine).Trim() & Environment.NewLine)
        End Sub
    End Class

    Public Class FileList
        Inherits List(Of FileInformation)
    End Class

    Public Class FileInformation
        Public ReadOnly FileName As String
        ''' <summary>16 for a folder, plus 1 when read-only.</summary>
        Public ReadOnly FileAttributes As Integer

        Friend Sub New(ByVal LocalEntry As String)
            FileName = Path.GetFileName(LocalEntry)
            If Directory.Exists(LocalEntry) Then
                FileAttributes = 16
            ElseIf New FileInfo(LocalEntry).IsReadOnly Then
                FileAttributes = 1
            End If
        End Sub
    End Class

    Public Class CERegistry
        Public Shared ReadOnly Property CurrentUser As New CERegistryKey("CurrentUser")
        Public Shared ReadOnly Property LocalMachine As New CERegistryKey("LocalMachine")
    End Class

    ''' <summary>A key of the device's registry, read from registry.txt in the device folder.</summary>
    Public Class CERegistryKey
        Private ReadOnly Name As String

        Friend Sub New(ByVal Name As String)
            Me.Name = Name
        End Sub

        Public Function OpenSubKey(ByVal SubKey As String) As CERegistryKey
            Return New CERegistryKey(Name & "\" & SubKey)
        End Function

        ''' <summary>The value, or Nothing when the file, the key or the value is missing.</summary>
        Public Function GetValue(ByVal ValueName As String) As Object
            Dim RegFile As String = Path.Combine(RAPI.DeviceRoot(), "registry.txt")
            If RAPI.DeviceRoot() = "" OrElse Not File.Exists(RegFile) Then Return Nothing
            For Each Line As String In File.ReadAllLines(RegFile)
                Dim Eq As Integer = Line.IndexOf("="c)
                If Eq > 0 AndAlso String.Equals(Line.Substring(0, Eq).Trim(), Name & "\" & ValueName, StringComparison.OrdinalIgnoreCase) Then Return Line.Substring(Eq + 1).Trim()
            Next
            Return Nothing
        End Function
    End Class
End Namespace
