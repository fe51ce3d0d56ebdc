Imports System.IO
Imports System.Net

' The cloud folder over plain FTP (System.Net.FtpWebRequest). The server and account come from
' the settings FTPHOST, FTPPORT, FTPUSER and FTPPASSWORD; remote paths take / or \ and are read
' from the root of the account.
Public Class kmtFTP
    ''' <summary>
    ''' Raised from the catch blocks and from Run whenever a request fails, so callers see the
    ''' failure text while the methods themselves only return False or Nothing.
    ''' </summary>
    Public Event eErrorMessage(ByVal sMsg As String)
    ''' <summary>
    ''' Raised once before each connect, send, retrieve and rename, naming the file or host
    ''' involved.
    ''' </summary>
    Public Event eProgressMessage(ByVal sMsg As String)

    Private _sHost As String = ""
    Private _sUser As String = ""
    Private _sPassword As String = ""
    Private _iPort As Integer = 21
    ''' <summary>
    ''' Set only by connect; the transfer methods do not check it and open a new request each time.
    ''' </summary>
    Private _bConnected As Boolean = False

    Public Sub ReadConfigFromSettings()
        _sHost = kmtUtils.GetConfigSetting("FTPHOST")
        _sUser = kmtUtils.GetConfigSetting("FTPUSER")
        _sPassword = kmtUtils.GetConfigSetting("FTPPASSWORD")
        ' A missing or unreadable port setting reads as 0 here and falls back to the standard FTP
        ' port 21.
        _iPort = kmtUtils.ToInt(kmtUtils.GetConfigSetting("FTPPORT"))
        If _iPort = 0 Then _iPort = 21
    End Sub

    ' Empty values and a port of 0 keep what is configured.
    Public Sub Configure(ByVal sHostname As String, ByVal sUser As String, ByVal sPassword As String, ByVal iPort As Integer)
        If sHostname <> "" Then _sHost = sHostname
        If sUser <> "" Then _sUser = sUser
        If sPassword <> "" Then _sPassword = sPassword
        If iPort <> 0 Then _iPort = iPort
    End Sub

    Public Function isConnected() As Boolean
        Return _bConnected
    End Function

    ' True logs in (a listing of the root proves the account); False ends the session.
    Public Function connect(ByVal bConnect As Boolean) As Boolean
        ' Cleared first, so a failed login and a deliberate disconnect both leave the object
        ' reporting no connection.
        _bConnected = False
        If Not bConnect Then Return True
        RaiseEvent eProgressMessage("Connecting to " & _sHost)
        ' Asking for the working directory of the root is a cheap request that still needs a valid
        ' login, so a Nothing answer means the host, port or account is wrong.
        If Run("/", WebRequestMethods.Ftp.PrintWorkingDirectory) Is Nothing Then Return False
        _bConnected = True
        Return True
    End Function

    Public Function SendToFTP(ByVal sSourceName As String, ByVal sTargetName As String, ByVal bDeletLocalOnSuccess As Boolean) As Boolean
        RaiseEvent eProgressMessage("Sending " & Path.GetFileName(sSourceName))
        ' ParentOf keeps the folder part, so "jobs\a\x.jfl" gives "/jobs/a/" and MakeFolders makes
        ' /jobs and then /jobs/a before the upload needs them.
        MakeFolders(ParentOf(sTargetName))
        Try
            Dim req As FtpWebRequest = NewRequest(sTargetName, WebRequestMethods.Ftp.UploadFile)
            Using s As Stream = req.GetRequestStream()
                Using f As FileStream = File.OpenRead(sSourceName)
                    f.CopyTo(s)
                End Using
            End Using
            ' The upload only completes when the response is read; a server refusal shows up here
            ' and is caught like a stream error.
            req.GetResponse().Close()
        Catch ex As Exception
            RaiseEvent eErrorMessage("Send failed " & sTargetName & ": " & ex.Message)
            Return False
        End Try
        ' The local file is removed only after the server has answered, never after a failed send.
        If bDeletLocalOnSuccess Then kmtUtils.DeleteFile(sSourceName)
        Return True
    End Function

    Public Function RetrieveFromFTP(ByVal sRemoteFile As String, ByVal sLocalFile As String, ByVal bDeleteafterSuccess As Boolean) As Boolean
        RaiseEvent eProgressMessage("Retrieving " & Path.GetFileName(sRemoteFile.Replace("\", "/")))
        Try
            Using resp As FtpWebResponse = NewRequest(sRemoteFile, WebRequestMethods.Ftp.DownloadFile).GetResponse()
                Using f As FileStream = File.Create(sLocalFile)
                    resp.GetResponseStream().CopyTo(f)
                End Using
            End Using
        Catch ex As Exception
            RaiseEvent eErrorMessage("Retrieve failed " & sRemoteFile & ": " & ex.Message)
            ' Removes any partly written local copy so a failed download leaves no truncated file
            ' behind.
            kmtUtils.DeleteFile(sLocalFile)
            Return False
        End Try
        ' The result then depends on the delete, so a file that downloaded but could not be
        ' deleted returns False, and RetryedRetrieve would fetch it again.
        If bDeleteafterSuccess Then Return DeleteFromFTP(sRemoteFile)
        Return True
    End Function

    ' The files of a folder, as remote paths that RetrieveFromFTP takes; Nothing on failure.
    Public Function GetFileList(ByVal sFolder As String) As List(Of String)
        Dim lst As New List(Of String)
        Dim lstFolders As New List(Of String)
        If Not ListFolder(sFolder, lst, lstFolders) Then Return Nothing
        Return lst
    End Function

    ' The names the server gives for a folder (files and folders), as remote paths.
    Public Function oldGetFileList(ByVal sFolder As String) As List(Of String)
        Dim sText As String = Run(sFolder, WebRequestMethods.Ftp.ListDirectory)
        If sText Is Nothing Then Return Nothing
        Dim lst As New List(Of String)
        ' Splitting on both CR and LF with empty entries removed handles CRLF and bare LF answers
        ' alike; GetFileName drops any folder prefix the server adds before the name is joined to
        ' sFolder.
        For Each sName As String In sText.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            lst.Add(Combine(sFolder, Path.GetFileName(sName)))
        Next
        Return lst
    End Function

    ' Adds the files of the folder and of all its sub-folders to r.
    Public Function GetRecursiveFileList(ByVal sFolder As String, ByVal r As List(Of String)) As Boolean
        Dim lstFolders As New List(Of String)
        If Not ListFolder(sFolder, r, lstFolders) Then Return False
        For Each sSub As String In lstFolders
            ' Depth-first; on a failure r keeps the files already found and the walk stops at
            ' once.
            If Not GetRecursiveFileList(sSub, r) Then Return False
        Next
        Return True
    End Function

    Public Function RetryedRetrieve(ByVal sfile As String, ByVal sLocalFile As String, ByVal bDelAfterSucess As Boolean) As Boolean
        ' Three attempts in all, with a one second pause after each failure, including the last.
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
        Return Run(sFile, WebRequestMethods.Ftp.DeleteFile) IsNot Nothing
    End Function

    Public Function GetFTPFileTime(ByVal sFile As String, ByRef dtDate As Date) As Boolean
        Try
            Using resp As FtpWebResponse = NewRequest(sFile, WebRequestMethods.Ftp.GetDateTimestamp).GetResponse()
                dtDate = resp.LastModified
            End Using
            Return True
        Catch ex As Exception
            RaiseEvent eErrorMessage("No time for " & sFile & ": " & ex.Message)
            Return False
        End Try
    End Function

    ' Moves the file into the remote folder, which is made when missing.
    Public Function MoveFile(ByVal sSourceFile As String, ByVal sTargetFolder As String) As Boolean
        MakeFolders(sTargetFolder)
        ' For example MoveFile("in\a.jfl", "done") renames "/in/a.jfl" to "/done/a.jfl".
        Return Rename(sSourceFile, Combine(sTargetFolder, FileNameOf(sSourceFile)))
    End Function

    ' Gives the file a new name in its own folder.
    Public Function RenameFile(ByVal sSourceFile As String, ByVal sNewFileName As String) As Boolean
        ' Any folder part of the new name is dropped, so the file cannot leave its folder this
        ' way.
        Return Rename(sSourceFile, Combine(ParentOf(sSourceFile), FileNameOf(sNewFileName)))
    End Function

    Public Function RenameFolder(ByVal sOriginalFolder As String, ByVal sNewFolder As String) As Boolean
        Return Rename(sOriginalFolder, sNewFolder)
    End Function

    ' The size in bytes, from the file's long listing (FtpWebRequest asks SIZE in ASCII mode, which
    ' servers may refuse); -1 when the file cannot be read.
    Public Function GetFileLength(ByVal sRemoteFile As String) As Integer
        Dim sText As String = Run(sRemoteFile, WebRequestMethods.Ftp.ListDirectoryDetails)
        ' In a Unix style long listing a regular file's line starts with "-"; folders ("d"), links
        ' and failed listings all give -1.
        If sText Is Nothing OrElse Not sText.StartsWith("-") Then Return -1
        ' The fifth field is the size: "-rw-r--r-- 1 u g 1234 Jan 1 10:00 a b.jfl" gives 1234.
        Return CInt(sText.Split({" "c}, 9, StringSplitOptions.RemoveEmptyEntries)(4))
    End Function

#Region "Requests and paths"

    ' "/a/b" from "a\b", "\a\b" or "/a/b".
    Private Shared Function Normal(ByVal sRemote As String) As String
        ' Trim removes every leading and trailing slash, so "" and "/" both become "/".
        Return "/" & sRemote.Replace("\", "/").Trim("/"c)
    End Function

    Private Shared Function ParentOf(ByVal sRemote As String) As String
        Dim s As String = Normal(sRemote)
        ' The result keeps its trailing slash: "/a/b" gives "/a/" and "/b" gives "/".
        Return s.Substring(0, s.LastIndexOf("/"c) + 1)
    End Function

    Private Shared Function FileNameOf(ByVal sRemote As String) As String
        Dim s As String = Normal(sRemote)
        ' "/a/b" gives "b"; a bare "/" gives "".
        Return s.Substring(s.LastIndexOf("/"c) + 1)
    End Function

    Private Shared Function Combine(ByVal sFolder As String, ByVal sName As String) As String
        ' The outer Normal removes doubled slashes at the ends, so Combine("/", "x") gives "/x"
        ' rather than "//x".
        Return Normal(Normal(sFolder) & "/" & sName)
    End Function

    Private Function NewRequest(ByVal sRemote As String, ByVal sMethod As String) As FtpWebRequest
        ' Each segment is escaped on its own so names with spaces or "#" survive in the URI while
        ' the separators stay as they are; the empty first segment keeps the leading "/".
        Dim sPath As String = String.Join("/", Normal(sRemote).Split("/"c).Select(Function(p) Uri.EscapeDataString(p)))
        Dim req As FtpWebRequest = WebRequest.Create("ftp://" & _sHost & ":" & _iPort & sPath)
        req.Method = sMethod
        req.Credentials = New NetworkCredential(_sUser, _sPassword)
        ' Passive mode lets the client open the data connection, and binary mode sends the file
        ' bytes unchanged.
        req.UsePassive = True
        req.UseBinary = True
        Return req
    End Function

    ' Runs a command and returns the text of its answer; Nothing on failure.
    Private Function Run(ByVal sRemote As String, ByVal sMethod As String, Optional ByVal sRenameTo As String = "") As String
        Try
            Dim req As FtpWebRequest = NewRequest(sRemote, sMethod)
            ' RenameTo is set only for a rename; every other command passes the empty default.
            If sRenameTo <> "" Then req.RenameTo = sRenameTo
            Using resp As FtpWebResponse = req.GetResponse()
                Using rd As New StreamReader(resp.GetResponseStream())
                    Return rd.ReadToEnd()
                End Using
            End Using
        Catch ex As Exception
            ' MakeFolders tries every level of a path, including ones that exist, so failed
            ' directory creation is kept out of the error event.
            If sMethod <> WebRequestMethods.Ftp.MakeDirectory Then RaiseEvent eErrorMessage(sMethod & " " & sRemote & " failed: " & ex.Message)
            Return Nothing
        End Try
    End Function

    Private Function Rename(ByVal sFrom As String, ByVal sTo As String) As Boolean
        RaiseEvent eProgressMessage("Renaming " & FileNameOf(sFrom))
        ' The target is sent as a full path from the root, so a rename can also move a file
        ' between folders.
        Return Run(sFrom, WebRequestMethods.Ftp.Rename, Normal(sTo)) IsNot Nothing
    End Function

    ' Makes each folder of the path; one that exists already is no error.
    Private Sub MakeFolders(ByVal sFolder As String)
        Dim sPath As String = ""
        ' Empty entries are dropped, so the root alone makes no folder.
        For Each sPart As String In Normal(sFolder).Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            sPath &= "/" & sPart
            ' The result is ignored; a folder that truly cannot be made shows up as a failure of
            ' the upload or rename that follows.
            Run(sPath, WebRequestMethods.Ftp.MakeDirectory)
        Next
    End Sub

    ' Splits a folder's long (Unix style) listing into files and sub-folders.
    Private Function ListFolder(ByVal sFolder As String, ByVal lstFiles As List(Of String), ByVal lstFolders As List(Of String)) As Boolean
        Dim sText As String = Run(sFolder, WebRequestMethods.Ftp.ListDirectoryDetails)
        If sText Is Nothing Then Return False
        For Each sLine As String In sText.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' A limit of nine parts keeps a file name that contains spaces whole in the last part.
            Dim parts() As String = sLine.Split({" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
            Dim sName As String = parts(parts.Length - 1).Trim()
            If sName = "." Or sName = ".." Then Continue For
            ' Only lines starting with "d" are folders; links and any other entry types are listed
            ' as files.
            If sLine.StartsWith("d") Then
                lstFolders.Add(Combine(sFolder, sName))
            Else
                lstFiles.Add(Combine(sFolder, sName))
            End If
        Next
        Return True
    End Function

#End Region

End Class
