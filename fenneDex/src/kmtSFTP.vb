Imports System.IO
Imports Renci.SshNet

' The cloud folder over SFTP (SSH.NET). The server and account come from the settings SFTPHOST,
' SFTPPORT, SFTPUSER and SFTPPASSWORD; remote paths take / or \ and are read from the account's
' own folder.
Public Class kmtSFTP
    ''' <summary>
    ''' Each failure is reported here with the operation, its remote path and the exception message,
    ''' while eProgressMessage announces connects, sends and retrievals.
    ''' </summary>
    Public Event eErrorMessage(ByVal sMsg As String)
    Public Event eProgressMessage(ByVal sMsg As String)

    Private _sHost As String = ""
    Private _sUser As String = ""
    Private _sPassword As String = ""
    Private _iPort As Integer = 22
    ''' <summary>
    ''' Nothing whenever there is no session; each remote call goes through Attempt, which refuses
    ''' to run without it.
    ''' </summary>
    Private _client As SftpClient

    Public Sub ReadConfigFromSettings()
        _sHost = kmtUtils.GetConfigSetting("SFTPHOST")
        _sUser = kmtUtils.GetConfigSetting("SFTPUSER")
        _sPassword = kmtUtils.GetConfigSetting("SFTPPASSWORD")
        _iPort = kmtUtils.ToInt(kmtUtils.GetConfigSetting("SFTPPORT"))
        ' An SFTPPORT that reads as 0 falls back to the standard SSH port 22.
        If _iPort = 0 Then _iPort = 22
    End Sub

    ' Empty values and a port of 0 keep what is configured.
    Public Sub Configure(ByVal sHostname As String, ByVal sUser As String, ByVal sPassword As String, ByVal iPort As Integer)
        If sHostname <> "" Then _sHost = sHostname
        If sUser <> "" Then _sUser = sUser
        If sPassword <> "" Then _sPassword = sPassword
        If iPort <> 0 Then _iPort = iPort
    End Sub

    Public Function isConnected() As Boolean
        Return _client IsNot Nothing AndAlso _client.IsConnected
    End Function

    ' True opens the session; False closes it.
    Public Function connect(ByVal bConnect As Boolean) As Boolean
        ' Any old session is disposed first, so connect(True) always builds a fresh client and
        ' connect(False) always returns True.
        If _client IsNot Nothing Then _client.Dispose()
        _client = Nothing
        If Not bConnect Then Return True
        RaiseEvent eProgressMessage("Connecting to " & _sHost)
        Try
            _client = New SftpClient(_sHost, _iPort, _sUser, _sPassword)
            _client.Connect()
            Return True
        Catch ex As Exception
            RaiseEvent eErrorMessage("Connect failed: " & ex.Message)
            ' Reset so that isConnected and Attempt see no session after a failed connect.
            _client = Nothing
            Return False
        End Try
    End Function

    Public Function SendToFTP(ByVal sSourceName As String, ByVal sTargetName As String, ByVal bDeletLocalOnSuccess As Boolean) As Boolean
        RaiseEvent eProgressMessage("Sending " & Path.GetFileName(sSourceName))
        ' The remote parent folders are made before the upload, and UploadFile's True overwrites
        ' an existing remote file.
        If Not Attempt(Sub()
                        MakeFolders(ParentOf(sTargetName))
                        Using f As FileStream = File.OpenRead(sSourceName)
                            _client.UploadFile(f, Normal(sTargetName), True)
                        End Using
                    End Sub, "Send failed " & sTargetName) Then Return False
        ' The local file is deleted only after the upload has succeeded.
        If bDeletLocalOnSuccess Then kmtUtils.DeleteFile(sSourceName)
        Return True
    End Function

    Public Function RetrieveFromFTP(ByVal sRemoteFile As String, ByVal sLocalFile As String, ByVal bDeleteafterSuccess As Boolean) As Boolean
        RaiseEvent eProgressMessage("Retrieving " & FileNameOf(sRemoteFile))
        If Not Attempt(Sub()
                        ' File.Create makes or empties the local file before the download.
                        Using f As FileStream = File.Create(sLocalFile)
                            _client.DownloadFile(Normal(sRemoteFile), f)
                        End Using
                    End Sub, "Retrieve failed " & sRemoteFile) Then
            ' A failed download leaves no partial local file behind.
            kmtUtils.DeleteFile(sLocalFile)
            Return False
        End If
        ' With deletion asked, the result is the remote delete's, so a retrieved file whose remote
        ' delete fails gives False while the local copy stays.
        If bDeleteafterSuccess Then Return DeleteFromFTP(sRemoteFile)
        Return True
    End Function

    ' The files of a folder, as remote paths that RetrieveFromFTP takes; Nothing on failure.
    Public Function GetFileList(ByVal sFolder As String) As List(Of String)
        Dim lst As New List(Of String)
        ' Only regular files are kept; each name is joined to the folder as given, e.g.
        ' "\Inbox\bob" and "a.JFL" give "Inbox/bob/a.JFL".
        If Not Attempt(Sub() lst.AddRange(From f In _client.ListDirectory(Normal(sFolder)) Where f.IsRegularFile Select Combine(sFolder, f.Name)), "List failed " & sFolder) Then Return Nothing
        Return lst
    End Function

    ' The names in a folder (files and folders), as remote paths.
    Public Function oldGetFileList(ByVal sFolder As String) As List(Of String)
        Dim lst As New List(Of String)
        ' Unlike GetFileList, folders and other entries are kept; only "." and ".." are dropped.
        If Not Attempt(Sub() lst.AddRange(From f In _client.ListDirectory(Normal(sFolder)) Where f.Name <> "." And f.Name <> ".." Select Combine(sFolder, f.Name)), "List failed " & sFolder) Then Return Nothing
        Return lst
    End Function

    ' Adds the files of the folder and of all its sub-folders to r.
    Public Function GetRecursiveFileList(ByVal sFolder As String, ByVal r As List(Of String)) As Boolean
        Dim lstEntries As New List(Of Sftp.SftpFile)
        ' The listing is gathered before recursing, and a failed listing at any depth returns
        ' False with the files found so far left in r.
        If Not Attempt(Sub() lstEntries.AddRange(_client.ListDirectory(Normal(sFolder))), "List failed " & sFolder) Then Return False
        For Each f As Sftp.SftpFile In lstEntries
            If f.IsRegularFile Then r.Add(Combine(sFolder, f.Name))
            ' Skipping "." and ".." keeps the walk from revisiting the folder or climbing to its
            ' parent.
            If f.IsDirectory And f.Name <> "." And f.Name <> ".." Then
                If Not GetRecursiveFileList(Combine(sFolder, f.Name), r) Then Return False
            End If
        Next
        Return True
    End Function

    Public Function RetryedRetrieve(ByVal sfile As String, ByVal sLocalFile As String, ByVal bDelAfterSucess As Boolean) As Boolean
        ' Up to three tries one second apart, with a pause after the last failure too.
        For i As Integer = 1 To 3
            If RetrieveFromFTP(sfile, sLocalFile, bDelAfterSucess) Then Return True
            kmtUtils.pauseForSecs(1)
        Next
        Return False
    End Function

    Public Function RetryedSend(ByVal sLocalFile As String, ByVal sRemoteFile As String, ByVal bDelLocalOnSuccess As Boolean) As Boolean
        For i As Integer = 1 To 3
            If SendToFTP(sLocalFile, sRemoteFile, bDelLocalOnSuccess) Then Return True
            kmtUtils.pauseForSecs(1)
        Next
        Return False
    End Function

    Public Function DeleteFromFTP(ByVal sFile As String) As Boolean
        Return Attempt(Sub() _client.DeleteFile(Normal(sFile)), "Delete failed " & sFile)
    End Function

    Public Function GetFTPFileTime(ByVal sFile As String, ByRef dtDate As Date) As Boolean
        Dim dt As Date
        ' A local is needed because a lambda cannot use a ByRef parameter; dtDate is changed only
        ' on success.
        If Not Attempt(Sub() dt = _client.GetLastWriteTime(Normal(sFile)), "No time for " & sFile) Then Return False
        dtDate = dt
        Return True
    End Function

    ' Moves the file into the remote folder, which is made when missing.
    Public Function MoveFile(ByVal sSourceFile As String, ByVal sTargetFolder As String) As Boolean
        Return Attempt(Sub()
                        MakeFolders(sTargetFolder)
                        ' The file keeps its name, so moving "\Out\a.JFL" into "Done" renames it
                        ' to "Done/a.JFL".
                        _client.RenameFile(Normal(sSourceFile), Combine(sTargetFolder, FileNameOf(sSourceFile)))
                    End Sub, "Move failed " & sSourceFile)
    End Function

    ' Gives the file a new name in its own folder.
    Public Function RenameFile(ByVal sSourceFile As String, ByVal sNewFileName As String) As Boolean
        ' Only the name part of sNewFileName counts: "x/b.JFL" renames "Out/a.JFL" to "Out/b.JFL".
        Return Attempt(Sub() _client.RenameFile(Normal(sSourceFile), Combine(ParentOf(sSourceFile), FileNameOf(sNewFileName))), "Rename failed " & sSourceFile)
    End Function

    Public Function RenameFolder(ByVal sOriginalFolder As String, ByVal sNewFolder As String) As Boolean
        ' Both paths are normalised; no parent folders are made for the new one.
        Return Attempt(Sub() _client.RenameFile(Normal(sOriginalFolder), Normal(sNewFolder)), "Rename failed " & sOriginalFolder)
    End Function

    ' The size in bytes; -1 when the file cannot be read.
    Public Function GetFileLength(ByVal sRemoteFile As String) As Integer
        Dim iLength As Integer = -1
        ' A size above Integer.MaxValue makes CInt throw, which Attempt reports, leaving -1.
        Attempt(Sub() iLength = CInt(_client.GetAttributes(Normal(sRemoteFile)).Size), "No size for " & sRemoteFile)
        Return iLength
    End Function

#Region "Paths and errors"

    ' "a/b" from "a\b", "\a\b" or "/a/b": paths start in the account's own folder.
    Private Shared Function Normal(ByVal sRemote As String) As String
        ' "\Inbox\bob\" becomes "Inbox/bob"; an empty or root-only path becomes ".", the account's
        ' starting folder.
        Dim s As String = sRemote.Replace("\", "/").Trim("/"c)
        If s = "" Then Return "."
        Return s
    End Function

    Private Shared Function ParentOf(ByVal sRemote As String) As String
        Dim s As String = Normal(sRemote)
        ' "Inbox/bob/a.JFL" gives "Inbox/bob"; with no slash, -1 is clamped to 0 and the parent is
        ' "", the account folder.
        Return s.Substring(0, Math.Max(s.LastIndexOf("/"c), 0))
    End Function

    Private Shared Function FileNameOf(ByVal sRemote As String) As String
        Dim s As String = Normal(sRemote)
        ' With no slash LastIndexOf gives -1, so the whole name is returned.
        Return s.Substring(s.LastIndexOf("/"c) + 1)
    End Function

    Private Shared Function Combine(ByVal sFolder As String, ByVal sName As String) As String
        ' Normal folds an empty or root folder away: Combine("", "a") and Combine("/", "a") both
        ' give "a".
        Return Normal(sFolder.Replace("\", "/").Trim("/"c) & "/" & sName)
    End Function

    ' Makes each folder of the path that is missing.
    Private Sub MakeFolders(ByVal sFolder As String)
        Dim sPath As String = ""
        ' Each prefix is checked in turn, so "Inbox/bob" checks "Inbox" then "Inbox/bob"; doubled
        ' slashes add no empty segment, and an empty path makes nothing.
        For Each sPart As String In sFolder.Replace("\", "/").Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            sPath &= If(sPath = "", "", "/") & sPart
            If Not _client.Exists(sPath) Then _client.CreateDirectory(sPath)
        Next
    End Sub

    ' Runs an SFTP call; a failure (or no session) is reported and gives False.
    Private Function Attempt(ByVal a As Action, ByVal sFailure As String) As Boolean
        Try
            ' A missing session goes through the same report as any failure, so each caller gets
            ' its failure value rather than a null reference exception.
            If _client Is Nothing Then Throw New InvalidOperationException("not connected")
            a()
            Return True
        Catch ex As Exception
            RaiseEvent eErrorMessage(sFailure & ": " & ex.Message)
            Return False
        End Try
    End Function

#End Region

End Class
