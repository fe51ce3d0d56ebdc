''' <summary>
''' Wraps one of two transfer clients, a secure kmtSFTP or a plain kmtFTP, behind a single interface
''' so callers need not know which protocol is in use. The constructor reads the SECUREFTP setting
''' once, creates only the matching client and forwards that client's progress and error events as
''' this class's own events. Every public method then checks the secure flag and passes its
''' arguments, and any ByRef or list output, straight to the client that exists. The other client
''' field stays Nothing for the object's lifetime.
''' </summary>
Public Class kmtIFTP
    Public Event eErrorMessage(ByVal sMsg As String)
    Public Event eProgressMessage(ByVal sMsg As String)
    ''' <summary>
    ''' Its initial True is always overwritten by the constructor. It is never changed afterwards,
    ''' so every dispatch reaches the client that was created.
    ''' </summary>
    Private _bIsSecure As Boolean = True
    ''' <summary>
    ''' Set only when SECUREFTP is not "1"; otherwise it stays Nothing.
    ''' </summary>
    Private _myFTP As kmtFTP
    ''' <summary>
    ''' Set only when SECUREFTP is "1"; otherwise it stays Nothing.
    ''' </summary>
    Private _mySFTP As kmtSFTP

    Public Function isConnected() As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.isConnected()
        End If
        Return _myFTP.isConnected()
    End Function

    Public Function connect(ByVal bConnect As Boolean) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.connect(bConnect)
        End If
        Return _myFTP.connect(bConnect)
    End Function

    Public Function SendToFTP(ByVal sSourceName As String, ByVal sTargetName As String, ByVal bDeletLocalOnSuccess As Boolean) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.SendToFTP(sSourceName, sTargetName, bDeletLocalOnSuccess)
        End If
        Return _myFTP.SendToFTP(sSourceName, sTargetName, bDeletLocalOnSuccess)
    End Function

    Public Function RenameFolder(ByVal sOriginalFolder As String, ByVal sNewFolder As String) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.RenameFolder(sOriginalFolder, sNewFolder)
        End If
        Return _myFTP.RenameFolder(sOriginalFolder, sNewFolder)
    End Function

    Public Function oldGetFileList(ByVal sFolder As String) As List(Of String)
        If _bIsSecure = True Then
            Return _mySFTP.oldGetFileList(sFolder)
        End If
        Return _myFTP.oldGetFileList(sFolder)
    End Function

    Public Function GetFileList(ByVal sFolder As String) As List(Of String)
        If _bIsSecure = True Then
            Return _mySFTP.GetFileList(sFolder)
        End If
        Return _myFTP.GetFileList(sFolder)
    End Function

    ''' <summary>
    ''' The caller supplies r, and the chosen client fills it. The Boolean result is the client's
    ''' own status.
    ''' </summary>
    Public Function GetRecursiveFileList(ByVal sFolder As String, ByVal r As List(Of String)) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.GetRecursiveFileList(sFolder, r)
        End If
        Return _myFTP.GetRecursiveFileList(sFolder, r)
    End Function

    Public Function RetrieveFromFTP(ByVal sRemoteFile As String, ByVal sLocalFile As String, ByVal bDeleteafterSuccess As Boolean) As Boolean

        If _bIsSecure = True Then
            Return _mySFTP.RetrieveFromFTP(sRemoteFile, sLocalFile, bDeleteafterSuccess)
        End If
        Return _myFTP.RetrieveFromFTP(sRemoteFile, sLocalFile, bDeleteafterSuccess)
    End Function

    ''' <summary>
    ''' Declared without an As clause, so the client's result comes back typed as Object.
    ''' </summary>
    Public Function RetryedRetrieve(ByVal sfile As String, ByVal sLocalFile As String, ByVal bDelAfterSucess As Boolean)
        If _bIsSecure Then
            Return _mySFTP.RetryedRetrieve(sfile, sLocalFile, bDelAfterSucess)
        End If
        Return _myFTP.RetryedRetrieve(sfile, sLocalFile, bDelAfterSucess)
    End Function

    Public Function RetryedSend(ByVal sLocalFile As String, ByVal sRemoteFile As String, ByVal bDelLocalOnSuccess As Boolean)

        If _bIsSecure Then
            Return _mySFTP.RetryedSend(sLocalFile, sRemoteFile, bDelLocalOnSuccess)
        End If
        Return _myFTP.RetryedSend(sLocalFile, sRemoteFile, bDelLocalOnSuccess)
    End Function

    ''' <summary>
    ''' Attached in the constructor to the created client's progress event, so its messages reach
    ''' subscribers of this wrapper.
    ''' </summary>
    Private Sub UpdateProgress(ByVal sMsg As String)
        RaiseEvent eProgressMessage(sMsg)
    End Sub

    ''' <summary>
    ''' Attached in the constructor to the created client's error event. It re-raises the message
    ''' unchanged.
    ''' </summary>
    Private Sub UpdateErrProgress(ByVal sMsg As String)
        RaiseEvent eErrorMessage(sMsg)
    End Sub

    Public Sub New()
        ' Only the exact string "1" selects the secure client. Any other returned value, such as
        ' "0" or "true", selects the plain client.
        If kmtUtils.GetConfigSetting("SECUREFTP") = "1" Then
            _bIsSecure = True
        Else
            _bIsSecure = False
        End If

        ' Handlers are attached only to the client created here. Events from a client built
        ' elsewhere would not pass through this wrapper.
        If _bIsSecure = True Then
            _mySFTP = New kmtSFTP()
            AddHandler _mySFTP.eProgressMessage, AddressOf UpdateProgress
            AddHandler _mySFTP.eErrorMessage, AddressOf UpdateErrProgress
        Else
            _myFTP = New kmtFTP()
            AddHandler _myFTP.eProgressMessage, AddressOf UpdateProgress
            AddHandler _myFTP.eErrorMessage, AddressOf UpdateErrProgress
        End If

    End Sub

    ''' <summary>
    ''' Host, user, password and port are passed to whichever client exists, as an alternative to
    ''' ReadConfigFromSettings.
    ''' </summary>
    Public Sub Configure(ByVal sHostname As String, ByVal sUser As String, ByVal sPassword As String, ByVal iPort As Integer)
        If _bIsSecure = True Then
            _mySFTP.Configure(sHostname, sUser, sPassword, iPort)
        Else
            _myFTP.Configure(sHostname, sUser, sPassword, iPort)
        End If
    End Sub

    Public Sub ReadConfigFromSettings()
        If _bIsSecure = True Then
            _mySFTP.ReadConfigFromSettings()
        Else
            _myFTP.ReadConfigFromSettings()
        End If
    End Sub

    Public Function DeleteFromFTP(ByVal sFile As String) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.DeleteFromFTP(sFile)
        End If

        Return _myFTP.DeleteFromFTP(sFile)
    End Function

    ''' <summary>
    ''' dtDate is passed on by reference, so the client writes the file time directly into the
    ''' caller's variable.
    ''' </summary>
    Public Function GetFTPFileTime(ByVal sFile As String, ByRef dtDate As Date) As Boolean
        If _bIsSecure = True Then
            Return _mySFTP.GetFTPFileTime(sFile, dtDate)
        End If

        Return _myFTP.GetFTPFileTime(sFile, dtDate)
    End Function

    Public Function MoveFile(ByVal sSourceFile As String, ByVal sTargetFolder As String) As Boolean
        ' This progress message is raised by the wrapper itself before delegating, so subscribers
        ' receive it for both protocols and before any client messages.
        RaiseEvent eProgressMessage("#Moving clouds")
        If _bIsSecure = True Then
            Return _mySFTP.MoveFile(sSourceFile, sTargetFolder)
        End If
        Return _myFTP.MoveFile(sSourceFile, sTargetFolder)
    End Function

    Public Function RenameFile(ByVal sSourceFile As String, ByVal sNewFileName As String) As Boolean
        If _bIsSecure Then
            Return _mySFTP.RenameFile(sSourceFile, sNewFileName)
        End If
        Return _myFTP.RenameFile(sSourceFile, sNewFileName)
    End Function

    ''' <summary>
    ''' The length is returned as whatever Integer the chosen client produces. No conversion or
    ''' check happens here.
    ''' </summary>
    Public Function GetFileLength(ByVal sRemoteFile As String) As Integer
        If _bIsSecure Then
            Return _mySFTP.GetFileLength(sRemoteFile)
        End If
        Return _myFTP.GetFileLength(sRemoteFile)
    End Function
End Class
