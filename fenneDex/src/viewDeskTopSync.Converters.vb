' Moves job files between the desktop and a connected handheld device over RAPI, and reports each
' step to a progress box and to two list boxes. Outgoing .JFL and .ZFL files are copied to device
' folders and may then be moved aside locally. Incoming files are sorted into desktop folders by
' extension, and each one is deleted from the device only after its size checks out. Each received
' .JFL also gets marker files that request later export or indexing. GetConnectedDevicesUser finds
' out who owns the device by reading USERNAME from a copy of the device's K-Config.txt. The
' converter wrappers and companion-file movers handle CSV, DXF, SHP and MID/MIF imports.
Imports kmtDataEngine.kmtDataEngine
Imports kmtTracker.kmtTracker
Imports Rebex.Net
Imports System.Deployment.Application
Imports System.IO
Imports System.Security.Cryptography
Imports Ionic.Zip
Imports kmtFTP
Imports OpenNETCF.Desktop.Communication

Partial Public Class viewDeskTopSync
    Inherits System.Windows.Forms.UserControl

#Region "Events"
#End Region

#Region "Private Subs"
    ''' <summary>
    ''' Every message is logged, including the "*" reset signal, which clears the box and calls
    ''' DeleteBabySitActivityFile instead of printing anything. Lines that do not start with "&gt;"
    ''' are indented by two spaces, so "&gt;" marks a heading; for example "Copying" is shown as "
    ''' Copying".
    ''' </summary>
    Private Sub AddProgress(sMsg As String)
        kmtUtils.logtofile(sMsg)
        'record to file
        If sMsg = "*" Then
            textProgress.Text = ""
            DeleteBabySitActivityFile()
            Exit Sub
        End If
        If Not sMsg.StartsWith(">") Then sMsg = "  " & sMsg
        textProgress.AppendText(sMsg & Environment.NewLine)
        textProgress.Refresh()
    End Sub

    ''' <summary>
    ''' Builds one list entry from a name and an optional note, e.g. "Job1" and "Sent to U" become
    ''' "Job1 (Sent to U)".
    ''' </summary>
    Private Sub AddMessage(lst As ListBox, s1 As String, s2 As String)
        Dim s As String = s1
        If s2 <> "" Then s &= " (" & s2 & ")"
        lst.Items.Add(s)
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, so callers can ask for a folder that may already exist without
    ''' checking first.
    ''' </summary>
    Private Sub SafeCreateDeviceDirectory(sJobFolder As String)
        Try
            _myrapi.CreateDeviceDirectory(sJobFolder)
        Catch ex As Exception 'doesnt like making existing directory... but must check first

        End Try
    End Sub

    ''' <summary>
    ''' Only .JFL and .ZFL files are sent, compared without regard to case; other files in sSource
    ''' are ignored. A .JFL goes into its own device subfolder named after the file, so C:\out\A.JFL
    ''' lands at sTarget\A\A.JFL. A .ZFL always goes to the fixed device Inbox, whatever sTarget is.
    ''' </summary>
    Private Function CopyMultipleFilesToDevice(sSource As String, sTarget As String, _
                                                       sMoveToFolder As String, sUser As String) As Integer
        'distribute to users
        Dim nCount As Integer = 0
        Dim sFiles() As String = Directory.GetFiles(sSource)
        For Each sJFLName As String In sFiles
            Try
                If Path.GetExtension(sJFLName).ToUpper = ".JFL" Then
                    Dim sjobSubFolder = sTarget & "\" & Path.GetFileNameWithoutExtension(sJFLName)
                    SafeCreateDeviceDirectory(sjobSubFolder)
                    _myrapi.CopyFileToDevice(sJFLName, sjobSubFolder & "\" & Path.GetFileName(sJFLName), True)
                    ' The local file is moved only after the device copy has not thrown, so a
                    ' failed send leaves it in sSource for another attempt.
                    If sMoveToFolder <> "" Then
                        kmtUtils.MoveFile(sJFLName, sMoveToFolder)
                    End If
                    AddMessage(lstSent, Path.GetFileNameWithoutExtension(sJFLName), "Sent to " & sUser)
                    nCount += 1
                ElseIf Path.GetExtension(sJFLName).ToUpper = ".ZFL" Then
                    Dim sTargetfolder = "\My Documents\K-Matic\Inbox"
                    SafeCreateDeviceDirectory(sTargetfolder)
                    _myrapi.CopyFileToDevice(sJFLName, sTargetfolder & "\" & Path.GetFileName(sJFLName), True)
                    If sMoveToFolder <> "" Then
                        kmtUtils.MoveFile(sJFLName, sMoveToFolder)
                    End If
                    AddMessage(lstSent, Path.GetFileNameWithoutExtension(sJFLName), "Sent to " & sUser)
                    nCount += 1
                End If
            Catch ex As Exception
                lstSent.Items.Add("ERROR copying" & sJFLName)
            End Try
        Next
        Return nCount
    End Function

    ''' <summary>
    ''' Writes marker files beside the received .JFL, e.g. X.JFL gets X.exporeq. Export is requested
    ''' when AUTOEXPORT is positive and the name has no ")", or whenever the header's JobType
    ''' contains "Survey", even if AUTOEXPORT is off. A feature export needs FEATUREAUTOEXPORT to be
    ''' exactly "1". An index request is written unless MAINTAINDB is "0".
    ''' </summary>
    Private Sub AddToDoMarkers(sNewJFL As String)
        'Pre 11-Oct-21: always slap .exporeq in place if autoexport is ON and LongTerm file
        Dim bDoExport = False
        Dim bDoFeature = False
        If kmtUtils.ToInt(kmtUtils.GetConfigSetting("AUTOEXPORT")) > 0 Then
            If Not sNewJFL.Contains(")") Then bDoExport = True
        End If
        If kmtUtils.GetConfigSetting("FEATUREAUTOEXPORT") = "1" Then bDoFeature = True
        Dim sHdr = kmtDataEngine.GetSpecificJobHeader(sNewJFL)
        If kmtUtils.ExtractJSONfield("JobType", sHdr).Contains("Survey") Then bDoExport = True
        If bDoExport Then kmtUtils.WriteCompleteFile(Path.ChangeExtension(sNewJFL, ".exporeq"), "File received @ " & kmtUtils.StandardDate(Now, True))
        If bDoFeature Then kmtUtils.WriteCompleteFile(Path.ChangeExtension(sNewJFL, ".featureexporeq"), "File received @ " & kmtUtils.StandardDate(Now, True))
        If kmtUtils.GetConfigSetting("MAINTAINDB") <> "0" Then kmtUtils.WriteCompleteFile(Path.ChangeExtension(sNewJFL, ".inxreq"), "File received @ " & kmtUtils.StandardDate(Now, True))
    End Sub

    ''' <summary>
    ''' Files are routed by extension: .JPG to the image library, .SSF to the post-processing
    ''' folder, and everything else to sTarget.
    ''' </summary>
    Private Function CopyMultipleFilesFromDevice(sSource As String, sTarget As String, sUser As String) As Integer
        'collect from users
        Dim nCount As Integer = 0
        Try
            Dim filesOnWM As FileList = _myrapi.EnumFiles(sSource & "\*.*")
            For Each fi As FileInformation In filesOnWM
                Dim sFilePathOnWM As String = sSource & "\" & fi.FileName
                Dim desktopFilePath As String = sTarget
                If Path.GetExtension(sFilePathOnWM).ToUpper = ".JPG" Then
                    desktopFilePath = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder
                End If
                If Path.GetExtension(sFilePathOnWM).ToUpper = ".SSF" Then
                    desktopFilePath = kmtUtils.GetMyDaldarixDesktopPostProFolder
                End If
                Dim sCopyFilepath As String = desktopFilePath & "\" & fi.FileName

                _myrapi.CopyFileFromDevice(sCopyFilepath, sFilePathOnWM, True)
                ' The device copy is deleted only when the desktop file has the same length, so a
                ' short copy stays on the device to be fetched again and is not counted.
                If (fi.FileSize = kmtUtils.GetFileLength(sCopyFilepath)) Then
                    _myrapi.DeleteDeviceFile(sFilePathOnWM)
                    nCount += 1
                    ' Only .JFL files get a list entry and marker files; other retrieved files are
                    ' counted silently.
                    If Path.GetExtension(sCopyFilepath).ToUpper = ".JFL" Then
                        AddMessage(lstReceived, Path.GetFileNameWithoutExtension(sCopyFilepath), "Retrieved from " & sUser)
                        AddToDoMarkers(sCopyFilepath)
                    End If
                End If
            Next
        Catch ex As Exception
            Return -1
        End Try
        Return nCount
    End Function

    ''' <summary>
    ''' Returns an empty name when there is no RAPI object, no device, no connection or a failed
    ''' config copy. The session is disconnected before returning, so later transfers must connect
    ''' again.
    ''' </summary>
    Private Function GetConnectedDevicesUser() As String
        If _myrapi Is Nothing Then Return ""
        If Not _myrapi.DevicePresent Then
            AddProgress("No Device Connected")
            Return ""
        End If
        _myrapi.Connect()
        If Not _myrapi.Connected Then Return ""
        Dim sLocalConfig As String = kmtUtils.GetMyDaldarixFolder & "\Temp\K-Config.txt"
        Try
            ' The stale local copy is removed first so that an old USERNAME cannot be read if the
            ' copy does not overwrite it.
            If File.Exists(sLocalConfig) Then File.Delete(sLocalConfig)
            _myrapi.CopyFileFromDevice(sLocalConfig, "\My Documents\K-Matic\K-Config.txt", True)
        Catch ex As Exception
            AddProgress("ERROR:" & ex.Message)
            ' After a failed copy the RAPI object is discarded and rebuilt after a one-second
            ' pause, so the next call starts with a fresh object.
            If _myrapi IsNot Nothing Then
                _myrapi = Nothing
                kmtUtils.pauseForSecs(1)
                _myrapi = New OpenNETCF.Desktop.Communication.RAPI
            End If
            Return ""
        End Try
        Dim sCurrentUser As String = kmtUtils.GetSetting("USERNAME", sLocalConfig, -1)
        AddProgress(sCurrentUser & "'s Device Connected")
        _myrapi.Disconnect()
        Return sCurrentUser
    End Function

    ''' <summary>
    ''' Returns True whatever the engine reports; a failure only adds a progress line. The DXF, SHP
    ''' and MID wrappers below follow the same pattern.
    ''' </summary>
    Private Function ConvertCSVtoJFL(sCSV As String, sJFL As String, sUser As String)
        Dim sMsg As String = ""
        Dim myEngine As New JFLtoASCII
        Dim bRes As Boolean = myEngine.ConvertCSVtoJFL(sCSV, sJFL, sUser)
        myEngine = Nothing
        If Not bRes Then AddProgress(sMsg)
        Return True
    End Function

    Private Function ConvertDXFtoJFL(sDXF As String, sJFL As String, sUser As String)
        Dim sMsg As String = ""
        Dim myEngine As New JFLtoASCII
        Dim bRes As Boolean = myEngine.ConvertDXFtoJFL(sDXF, sJFL, sUser)
        myEngine = Nothing
        If Not bRes Then AddProgress(sMsg)
        Return True
    End Function

    ''' <summary>
    ''' Names the .JFL after the folder that holds the shapefile and puts it one level up:
    ''' C:\Jobs\Job1\roads.shp gives C:\Jobs\Job1.JFL.
    ''' </summary>
    Private Function CalcJFLNameforSHPfile(sSHP As String) As String
        Dim sJFLfoldername As String = Path.GetDirectoryName(sSHP)
        Dim sJobName As String = Path.GetFileNameWithoutExtension(sJFLfoldername)
        Dim sParentFolder As String = Path.GetDirectoryName(sJFLfoldername)
        Dim sJFL As String = sParentFolder & "\" & sJobName & ".JFL"
        Return sJFL
    End Function

    Private Function ConvertSHPtoJFL(sSHP As String, sJFL As String, sUser As String)
        Dim sMsg As String = ""
        Dim myEngine As New JFLtoSHP
        Dim bRes As Boolean = myEngine.ConvertSHPtoJFL(sSHP, sJFL, sUser)
        myEngine = Nothing
        If Not bRes Then AddProgress(sMsg)
        Return True
    End Function


    Private Function ConvertMIDtoJFL(sMID As String, sJFL As String, sUser As String)
        Dim sMsg As String = ""
        Dim myEngine As New JFLtoASCII
        Dim bRes As Boolean = myEngine.ConvertMIDMIFtoJFL(sMID, sJFL, sUser)
        myEngine = Nothing
        If Not bRes Then AddProgress(sMsg)
        Return True
    End Function

    Private Sub MoveESRIFiles(sfile As String, smoveToFolder As String)
        ' The companion files are found by extension, whatever its case, so any member of the set
        ' can be passed.
        For Each sFound As String In kmtUtils.GetFilesAnyCase(Path.GetDirectoryName(sfile), Path.GetFileNameWithoutExtension(sfile) & ".*")
            ' Only these four shapefile parts are moved; other files that share the base name stay
            ' where they are.
            If {".SHP", ".SHX", ".DBF", ".PRJ"}.Contains(Path.GetExtension(sFound).ToUpper) Then kmtUtils.MoveFile(sFound, smoveToFolder)
        Next
    End Sub

    ''' <summary>
    ''' Moves the .MID/.MIF pair that shares the given file's base name, matching extensions in any
    ''' case.
    ''' </summary>
    Private Sub MoveMAPINFOFiles(sfile As String, smoveToFolder As String)
        For Each sFound As String In kmtUtils.GetFilesAnyCase(Path.GetDirectoryName(sfile), Path.GetFileNameWithoutExtension(sfile) & ".*")
            If {".MID", ".MIF"}.Contains(Path.GetExtension(sFound).ToUpper) Then kmtUtils.MoveFile(sFound, smoveToFolder)
        Next
    End Sub

    ''' <summary>
    ''' Two-digit day followed by the current culture's abbreviated month name, with no year, so the
    ''' same suffix comes round again each year.
    ''' </summary>
    Private Function JobSufix() As String
        Return Date.Now.ToString("ddMMM")
    End Function

#End Region


End Class
