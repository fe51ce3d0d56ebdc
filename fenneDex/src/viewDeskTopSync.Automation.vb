Imports System.IO
Imports OpenNETCF.Desktop.Communication

' The sync view's start, its automation tick and the members the other parts call.
Partial Public Class viewDeskTopSync
    Inherits System.Windows.Forms.UserControl

#Region "Init and automation"

    ' Called by the main window once the view is in place.
    Public Sub Init()
        _sDataArea = kmtUtils.GetMyDaldarixDesktopDataFolder()
        ' The folders the transfers read and write (Temp takes the device's K-Config.txt).
        Directory.CreateDirectory(_sDataArea & "\Inbox")
        Directory.CreateDirectory(_sDataArea & "\Outbox\GlobalSync")
        Directory.CreateDirectory(kmtUtils.GetMyDaldarixFolder() & "\Cache")
        kmtUtils.GetTempFolder()
        Try
            _myrapi = New RAPI
        Catch ex As Exception
            AddProgress("ERROR:" & ex.Message)
            lblNoAsyncWarning.Visible = True
            timerWarningFlash.Enabled = True
        End Try
        ' The cloud is checked every FTPCHECKINTERVAL minutes (5 when not set) of ticks.
        Dim sMins As String = kmtUtils.GetConfigSetting("FTPCHECKINTERVAL")
        If sMins = "" Then sMins = "5"
        _FTPTickLimit = Math.Max(1, CInt(kmtUtils.ToDouble(sMins) * 60000 / TimerAutoMate.Interval))
        myNotifyIcon.ContextMenu = New ContextMenu({New MenuItem("Open", Sub() RaiseEvent eMaximiseApp()), New MenuItem("Exit", Sub() RaiseEvent eAppExit())})
        TimerAutoMate.Enabled = True
    End Sub

    ' One pass of the automation: each step runs when its setting or switch is on.
    Friend Sub TimerAutoMate_Tick(sender As Object, e As EventArgs) Handles TimerAutoMate.Tick
        If _bBusy Or bPaused Or Not bLicensed Then Exit Sub
        _bBusy = True
        Dim bTimerWasEnabled As Boolean = TimerAutoMate.Enabled
        TimerAutoMate.Enabled = False
        RaiseEvent eShowBusy(True)
        Try
            If kmtUtils.GetConfigSetting("ACTIVESYNC") = "1" Then
                Dim sUser As String = GetConnectedDevicesUser()
                ' A device is synced once when it is connected, not on every tick.
                If sUser <> "" And sUser <> _sConnectedDevice Then
                    RaiseEvent eMaximiseTab()
                    SendAnyDataToConnectedDevice()
                    SendFormsToConnectedDevice()
                    RecieveAnyDataFromConnectedDevice()
                End If
                _sConnectedDevice = sUser
            End If
            _iTicksSinceFTPcheck += 1
            If _iTicksSinceFTPcheck >= _FTPTickLimit And kmtUtils.GetConfigSetting("CLOUDSYNC") = "1" And kmtUtils.GetConfigSetting("DISABLECLOUD") <> "1" Then
                _iTicksSinceFTPcheck = 0
                If RetrieveAnyDataFromCloud() = -1 Then _iTicksSinceFTPcheck = _FTPTickLimit
                SendAnyDataToCloud()
            End If
            SendQueuedMessages()
            ' Jobs are loaded before they are exported, so the export marks their features.
            LoadNewDataintoDBForAllUsers()
            ConvertNow()
            Dim sAssignmentQuery As String = kmtUtils.GetConfigSetting("AUTOASSIGNMENTQUERY")
            If _bAutoAssignActive And sAssignmentQuery <> "" Then
                Dim sJob As String = New DesktopExternalDataSource().BuildNextAssignment(sAssignmentQuery)
                If sJob <> "" Then AddProgress("Assigned " & sJob)
            End If
            If _bPostProcessingActive Then PostProcessSessions()
            If kmtUtils.GetConfigSetting("MAINTAINDB") = "1" Then CommitToExternalSources()
        Catch ex As Exception
            AddProgress("ERROR:" & ex.Message)
        End Try
        UpdateQueueStatus()
        RaiseEvent eShowBusy(False)
        _bBusy = False
        If bTimerWasEnabled Then TimerAutoMate.Enabled = True
    End Sub

    Private Sub CommitToExternalSources()
        Dim oSources As New DesktopExternalDataSource
        AddHandler oSources.eProgress, AddressOf FTPProgrss
        AddHandler oSources.eAutoPublishMe, Sub(sClass) If Not _sListOfFeatureNeedingPublishing.Contains(sClass) Then _sListOfFeatureNeedingPublishing.Add(sClass)
        Dim iCommitted As Integer = oSources.CommitAll()
        If iCommitted > 0 Then
            AddProgress(CStr(iCommitted) & " Feature(s) committed to external sources")
            lnkViewQA.Visible = True
            lnkViewQA.ForeColor = If(oSources.AnyErrors(), Color.Yellow, Color.White)
        End If
        ' Each auto-publish class goes, with all its K-DB features, the way the Publish dialog sends a class.
        For Each sClass As String In _sListOfFeatureNeedingPublishing
            AddProgress("Publishing " & sClass)
            Dim sJFL As String = kmtUtils.GetTempFolder() & "\AutoPublish.JFL"
            Call New kmtDBaccess("").RebuildJFLfromDB(sJFL, sClass, DateSerial(1970, 1, 1), DateSerial(1970, 1, 1), "", "", False)
            Using f As New frmPublish2
                f.chkedFeatures.Items.Add(sClass, True)
                f.PublishJob(sJFL)
            End Using
        Next
        _sListOfFeatureNeedingPublishing.Clear()
    End Sub

    ' Hands the GPS sessions (SSF) waiting in the PostPro folder to the post-processing server's
    ' incoming folder (PPIN).
    Private Sub PostProcessSessions()
        Dim sIncoming As String = kmtUtils.GetConfigSetting("PPIN")
        If sIncoming = "" Then Exit Sub
        Dim iCount As Integer = 0
        For Each sSSF As String In Directory.GetFiles(kmtUtils.GetMyDaldarixDesktopPostProFolder())
            If Path.GetExtension(sSSF).ToUpper = ".SSF" AndAlso kmtUtils.MoveFile(sSSF, sIncoming) Then iCount += 1
        Next
        If iCount > 0 Then AddProgress(CStr(iCount) & " Session(s) sent for post-processing")
    End Sub

    ' Outbox jobs waiting to be sent (the badge on Send) and the work queued in the inboxes.
    Private Sub UpdateQueueStatus()
        Dim iWaiting As Integer = 0
        For Each sFolder As String In Directory.GetDirectories(_sDataArea & "\Outbox")
            iWaiting += kmtUtils.GetFileCount(sFolder, "*.?FL")
        Next
        lblWaitingCount.Text = CStr(iWaiting)
        lblWaitingCount.Visible = iWaiting > 0
        lblWaitingDesc.Visible = iWaiting > 0
        Dim iExports As Integer = 0
        Dim iLoads As Integer = 0
        For Each sFolder As String In Directory.GetDirectories(_sDataArea & "\Inbox")
            iExports += kmtUtils.GetFileCount(sFolder, "*.exporeq") + kmtUtils.GetFileCount(sFolder, "*.featureexporeq")
            iLoads += kmtUtils.GetFileCount(sFolder, "*.inxreq")
        Next
        lblQueueStatus.Text = "To export: " & iExports & vbCrLf & "To load: " & iLoads & vbCrLf & "To post-process: " & kmtUtils.GetFileCount(kmtUtils.GetMyDaldarixDesktopPostProFolder(), "*.SSF")
        lblQueueStatus.Visible = True
        timerWarningFlash.Enabled = lblNoAsyncWarning.Visible Or lblAccessWarning.Visible
    End Sub

#End Region

#Region "Cloud and mail"

    ' Field users upload to the cloud folder Inbox\<user>; each file comes to the user's inbox
    ' (photos to the image library, SSF sessions to the PostPro folder) and is deleted remotely.
    Private Function RetrieveAnyDataFromCloud() As Integer
        Dim oKFTP As New kmtIFTP
        oKFTP.ReadConfigFromSettings()
        AddHandler oKFTP.eProgressMessage, AddressOf FTPProgrss
        AddHandler oKFTP.eErrorMessage, AddressOf FTPProgrss
        If Not oKFTP.connect(True) Then Return -1
        Me.AddProgress("Starting Cloud Retrieve")
        Dim lstFiles As New List(Of String)
        oKFTP.GetRecursiveFileList("/Inbox", lstFiles)
        Dim iCount As Integer = 0
        For Each sRemote As String In lstFiles
            Dim sUser As String = Path.GetFileName(Path.GetDirectoryName(sRemote.Replace("\", "/")))
            Dim sName As String = Path.GetFileName(sRemote.Replace("\", "/"))
            Dim sTargetFolder As String = _sDataArea & "\Inbox\" & sUser
            If Path.GetExtension(sName).ToUpper = ".JPG" Then sTargetFolder = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder()
            If Path.GetExtension(sName).ToUpper = ".SSF" Then sTargetFolder = kmtUtils.GetMyDaldarixDesktopPostProFolder()
            Directory.CreateDirectory(sTargetFolder)
            Dim sLocal As String = sTargetFolder & "\" & sName
            If Not oKFTP.RetrieveFromFTP(sRemote, sLocal, True) Then Continue For
            iCount += 1
            If Path.GetExtension(sName).ToUpper = ".JFL" Then
                AddMessage(lstReceived, Path.GetFileNameWithoutExtension(sName), "Retrieved from " & sUser & "'s cloud")
                AddToDoMarkers(sLocal)
            End If
            DeleteBabySitActivityFile()
        Next
        oKFTP.connect(False)
        Me.AddProgress(CStr(iCount) & " File(s) retrieved from cloud")
        Return iCount
    End Function

    ' The job allocation messages queued in Cache (msgId=&sCompany=&sUser=&sMsg=) go to their
    ' users through the tracker service; a message that cannot be sent stays queued.
    Private Sub SendQueuedMessages()
        For Each sMsgFile As String In Directory.GetFiles(kmtUtils.GetMyDaldarixFolder() & "\Cache", "*.msg")
            Dim sContent As String = kmtUtils.ReadCompleteFile(sMsgFile)
            Dim sUser As String = System.Web.HttpUtility.ParseQueryString(sContent)("sUser")
            Dim sMsg As String = System.Web.HttpUtility.ParseQueryString(sContent)("sMsg")
            If kmtUtils.SendTrackerEmail(sUser, "K-Portal Notification", sMsg) Then kmtUtils.DeleteFile(sMsgFile)
        Next
    End Sub

    Private Sub SendEmail(sTo As String, sSubject As String, sBody As String, sAttachment As String)
        ' The tracker service takes text only, so the attachment's text follows the body.
        kmtUtils.SendTrackerEmail(sTo, sSubject, sBody & vbCrLf & vbCrLf & Path.GetFileName(sAttachment) & ":" & vbCrLf & kmtUtils.ReadCompleteFile(sAttachment))
    End Sub

    Private Sub SendAdminEmailNotificationOfConversion(sJobName As String, sExportedFile As String, sKey As String)
        Dim sAdmin As String = kmtUtils.GetConfigSetting("ADMINEMAIL")
        If sAdmin = "" Then Exit Sub
        Dim bFinished As Boolean = isJFLFinished(sExportedFile)
        If Not (kmtUtils.GetConfigSetting("SENDARRIVALNOTIFICATION") = "1" Or (bFinished And kmtUtils.GetConfigSetting("SENDCOMPLETEDNOTIFICATION") = "1")) Then Exit Sub
        Dim sBody As String = "Job " & sJobName & If(bFinished, " (completed)", "") & " has been received and converted."
        If sKey <> "" Then sBody &= vbCrLf & "Download: " & kmtUtils.GetConfigSetting("IISSERVERURL") & "/" & sKey
        kmtUtils.SendTrackerEmail(sAdmin, "K-Portal Notification", sBody)
    End Sub

    ' In IIS mode (SERVERMODE) the job and its exports (the export folder's files that are not in
    ' lstBefore, its files before the export) are copied to IISROOT\<key>, and the key is
    ' returned; otherwise "".
    Private Function CopyFilesToServerDownload(sJobName As String, sExportedFile As String, lstBefore As List(Of String)) As String
        Dim sRoot As String = kmtUtils.GetConfigSetting("IISROOT")
        If kmtUtils.GetConfigSetting("SERVERMODE") <> "1" Or sRoot = "" Then Return ""
        Dim sKey As String = Guid.NewGuid.ToString("N")
        Dim sTarget As String = sRoot & "\" & sKey
        Directory.CreateDirectory(sTarget)
        kmtUtils.CopyFile(sExportedFile, sTarget & "\" & sJobName & ".JFL")
        For Each sFile As String In ExportFolderFiles().Except(lstBefore)
            sFile = sFile.Split("|"c)(0)
            kmtUtils.CopyFile(sFile, sTarget & "\" & Path.GetFileName(sFile))
        Next
        Return sKey
    End Function

    ' Each file of the export folder as <path>|<last write time>.
    Private Function ExportFolderFiles() As List(Of String)
        Return Directory.GetFiles(ExportHelper.GetExportFolder()).Select(Function(s) s & "|" & File.GetLastWriteTime(s).Ticks).ToList()
    End Function

    ' A watchdog may watch this file: deleting it shows the program is still at work.
    Private Sub DeleteBabySitActivityFile()
        kmtUtils.DeleteFile(kmtUtils.GetTempFolder() & "\BabySitActivity.txt")
    End Sub

#End Region

#Region "Conversion"

    ' CSV, DXF, MID/MIF files in each user's outbox, and shapefiles in job folders there
    ' (Outbox\<user>\<job>\*.SHP), become jobs; the sources go to Recycle\<user>.
    Private Function ConvertAnyOutboxKnownFilesForAllUsers() As Integer
        Dim iTotal As Integer = 0
        For Each sUserOutbox As String In Directory.GetDirectories(_sDataArea & "\Outbox")
            Dim sUser As String = Path.GetFileName(sUserOutbox)
            Dim sRecycle As String = _sDataArea & "\Recycle\" & sUser
            Dim iCount As Integer = 0
            For Each sFile As String In Directory.GetFiles(sUserOutbox)
                Dim sJFL As String = sUserOutbox & "\" & Path.GetFileNameWithoutExtension(sFile) & "_" & JobSufix() & ".JFL"
                Select Case Path.GetExtension(sFile).ToUpper
                    Case ".CSV"
                        ConvertCSVtoJFL(sFile, sJFL, sUser)
                        kmtUtils.MoveFile(sFile, sRecycle)
                    Case ".DXF"
                        ConvertDXFtoJFL(sFile, sJFL, sUser)
                        kmtUtils.MoveFile(sFile, sRecycle)
                    Case ".MID"
                        ConvertMIDtoJFL(sFile, sJFL, sUser)
                        MoveMAPINFOFiles(sFile, sRecycle)
                    Case Else
                        Continue For
                End Select
                iCount += 1
            Next
            ' All the shapefiles of a job folder make one job named after the folder.
            For Each sJobFolder As String In Directory.GetDirectories(sUserOutbox)
                Dim sJFL As String = ""
                Dim lstLines As New List(Of String)
                For Each sSHP As String In Directory.GetFiles(sJobFolder).Where(Function(s) Path.GetExtension(s).ToUpper = ".SHP")
                    sJFL = CalcJFLNameforSHPfile(sSHP)
                    ConvertSHPtoJFL(sSHP, sJFL, sUser)
                    Dim lstJob As List(Of String) = kmtUtils.ReadAllLines(sJFL)
                    If lstLines.Count = 0 Then lstLines.AddRange(lstJob) Else lstLines.AddRange(lstJob.Skip(1))
                    MoveESRIFiles(sSHP, sRecycle & "\" & Path.GetFileName(sJobFolder))
                    iCount += 1
                Next
                If lstLines.Count > 0 Then File.WriteAllLines(sJFL, lstLines)
            Next
            If iCount > 0 Then AddProgress(CStr(iCount) & " File(s) Converted in " & sUser & "'s Outbox")
            iTotal += iCount
        Next
        Return iTotal
    End Function

    ' Each form whose header has an AutoExportList, as <form>:"<formats>".
    Private Function CompileListOfExportableFeatures() As List(Of String)
        Dim lst As New List(Of String)
        For Each sForm As String In Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder(), "*.JSN")
            For Each sLine As String In kmtUtils.ReadAllLines(sForm)
                If Not sLine.Contains("FeatureType:") Then Continue For
                Dim sList As String = kmtUtils.ExtractJSONfield("AutoExportList", sLine)
                If sList <> "" Then lst.Add(kmtUtils.mkJSONpair(Path.GetFileNameWithoutExtension(sForm), sList))
            Next
        Next
        Return lst
    End Function

    ' The job's header and its features of one class go to sTempJFL; the count of features.
    ' A job already exported is read from its .exported copy.
    Private Function ExtractSingleFeature(sJFL As String, sFeatureTypeID As String, sTempJFL As String) As Integer
        If Not File.Exists(sJFL) Then sJFL = Path.ChangeExtension(sJFL, ".exported")
        Dim lstLines As List(Of String) = kmtUtils.ReadAllLines(sJFL)
        If lstLines.Count = 0 Then Return 0
        Dim lstFeatures As List(Of String) = lstLines.Skip(1).Where(Function(s) kmtUtils.ExtractJSONfield("_CLASS", s) = sFeatureTypeID).ToList()
        If lstFeatures.Count = 0 Then Return 0
        lstFeatures.Insert(0, lstLines(0))
        File.WriteAllLines(sTempJFL, lstFeatures)
        Return lstFeatures.Count - 1
    End Function

    ' Empty _FOIDs take the value of the field that VALIDATEFOIDFIELD names.
    Private Sub ValidateJFLPriorToExport(sJFL As String)
        Dim sField As String = kmtUtils.GetConfigSetting("VALIDATEFOIDFIELD")
        If sField = "" Then Exit Sub
        Dim lstLines As List(Of String) = kmtUtils.ReadAllLines(sJFL)
        Dim bChanged As Boolean = False
        For i As Integer = 1 To lstLines.Count - 1
            If kmtUtils.ExtractJSONfield("_CLASS", lstLines(i)) = "" Or kmtUtils.ExtractJSONfield("_FOID", lstLines(i)) <> "" Then Continue For
            lstLines(i) = kmtUtils.ReplaceJSONfield("_FOID", kmtUtils.ExtractJSONfield(sField, lstLines(i)), lstLines(i))
            bChanged = True
        Next
        If bChanged Then File.WriteAllLines(sJFL, lstLines)
    End Sub

    ' The job's photos move from the image library into a sub-folder named after the job.
    Private Sub MovePhotosToJOBSubFolder(sJFL As String)
        Dim sLibrary As String = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder()
        Dim sJobFolder As String = sLibrary & "\" & Path.GetFileNameWithoutExtension(sJFL)
        For Each sLine As String In kmtUtils.ReadAllLines(sJFL)
            For Each sPhoto As String In kmtUtils.ExtractJSONListOfPhotos(sLine)
                If File.Exists(sLibrary & "\" & sPhoto) Then kmtUtils.MoveFile(sLibrary & "\" & sPhoto, sJobFolder)
            Next
        Next
    End Sub

#End Region

#Region "Exports"

    ' The exports go to the export folder under free names; sName (the job or the feature type)
    ' names the CSV and TAB files.
    Private Function ConvertJFLtoCSV(sJFL As String, bTab As Boolean, sName As String) As Boolean
        Return New JFLtoASCII().ConvertJFLtoCSV(sJFL, kmtUtils.MkUnique(ExportHelper.GetExportFolder() & "\" & sName & If(bTab, ".TAB", ".CSV")), bTab, False, True, "")
    End Function

    Private Function ConvertJFLtoSHP(sJFL As String, sUser As String) As Boolean
        Return New JFLtoSHP().ConvertJFLtoSHP(sJFL, ExportHelper.GetExportFolder(), False) > 0
    End Function

    Private Function ConvertJFLtoMID(sJFL As String) As Boolean
        Return New JFLtoASCII().ConvertJFLtoMIDMIF(sJFL, ExportHelper.GetExportFolder())
    End Function

    Private Function ConvertJFLtoXLSX2(sJFL As String) As Boolean
        Return New JFLtoASCII().ConvertJFLtoXLSX(sJFL, kmtUtils.MkUnique(ExportHelper.GetExportFolder() & "\" & Path.GetFileNameWithoutExtension(sJFL) & ".XLSX"))
    End Function

    Private Sub ConvertJFLtoSingleFeatureXLSX(sJFL As String, sFeatureTypeID As String)
        Call New JFLtoASCII().ConvertJFLtoXLSX(sJFL, kmtUtils.MkUnique(ExportHelper.GetExportFolder() & "\" & sFeatureTypeID & ".XLSX"))
    End Sub

    Private Sub ConvertJFLtoKML(sJFL As String, sFeatureTypeID As String)
        Call New JFLtoASCII().ConvertJFLtoKML(sJFL, kmtUtils.MkUnique(ExportHelper.GetExportFolder() & "\" & sFeatureTypeID & ".KML"))
    End Sub

    ' The DOCX export asks for each feature's map, and the view passes the request on.
    Private Function ConvertJFLtoDOCX(sJFL As String) As Boolean
        AddHandler kmtJFLtoIceDOCX.ICEDOCX.eRequestMap, AddressOf DOCXRequestMap
        Dim bDone As Boolean = kmtJFLtoIceDOCX.ICEDOCX.ConvertJFLtoDOCX(sJFL)
        RemoveHandler kmtJFLtoIceDOCX.ICEDOCX.eRequestMap, AddressOf DOCXRequestMap
        Return bDone
    End Function

    Private Sub DOCXRequestMap(sJFL As String, sFOID As String, sImageFile As String)
        RaiseEvent eDOCXRequestMapEx(sJFL, sFOID, sImageFile)
    End Sub

#End Region

#Region "Handlers"

    ' The progress column takes the width and height left of the view.
    Private Sub viewDeskTopSync_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        textProgress.Width = Math.Max(50, Me.ClientSize.Width - textProgress.Left - 15)
        textProgress.Height = Math.Max(50, Me.ClientSize.Height - textProgress.Top - 98)
        lblProgress.Width = textProgress.Width
        lnkRunNow.Location = New Point(textProgress.Left, textProgress.Bottom + 4)
        lnkViewQA.Location = New Point(textProgress.Left, lnkRunNow.Bottom + 4)
    End Sub

    Private Sub lblQueueStatus_Click(sender As Object, e As EventArgs) Handles lblQueueStatus.Click
        UpdateQueueStatus()
    End Sub

    ' The waiting-jobs badge sits on the Send button.
    Private Sub lblWaitingDesc_Click(sender As Object, e As EventArgs) Handles lblWaitingDesc.Click, lblWaitingCount.Click
        btnSend_Click(sender, e)
    End Sub

    Private Sub lnkAutoImport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAutoImport.LinkClicked
        _bAutoAssignActive = Not _bAutoAssignActive
        lnkAutoImport.Text = "AutoAssign: " & If(_bAutoAssignActive, "Active", "Suspended")
    End Sub

    Private Sub lnkPostrPro_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPostrPro.LinkClicked
        _bPostProcessingActive = Not _bPostProcessingActive
        lnkPostrPro.Text = "PostPro: " & If(_bPostProcessingActive, "Active", "Suspended")
    End Sub

    Private Sub lnkConvert_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkConvert.LinkClicked
        ConvertNow()
    End Sub

    Private Sub lnkRunNow_Click(sender As Object, e As EventArgs) Handles lnkRunNow.Click
        TimerAutoMate_Tick(Nothing, Nothing)
    End Sub

    ' The commit log of the day (DesktopExternalDataSource writes it).
    Private Sub lnkViewQA_Click(sender As Object, e As EventArgs) Handles lnkViewQA.Click
        kmtUtils.StartNewApp(kmtUtils.GetTempFolder() & "\" & Date.Now.ToString("ddMMMyy") & ".log", "", True, False, False)
    End Sub

    ' The lists only show what went and came; a selection acts on nothing.
    Private Sub lstSent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSent.SelectedIndexChanged, lstReceived.SelectedIndexChanged
    End Sub

    ' Nothing in the view navigates its browser; messages go through the tracker service.
    Private Sub myWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles myWebBrowser.DocumentCompleted
    End Sub

    ' The pictures are the lists' backgrounds: a double-click opens the folder behind the list.
    Private Sub picSent_Click(sender As Object, e As EventArgs) Handles picSent.Click, picReceived.Click
    End Sub

    Private Sub picSent_DoubleClick(sender As Object, e As EventArgs) Handles picSent.DoubleClick
        kmtUtils.StartNewApp(_sDataArea & "\Sent", "", True, False, False)
    End Sub

    Private Sub picReceived_DoubleClick(sender As Object, e As EventArgs) Handles picReceived.DoubleClick
        kmtUtils.StartNewApp(_sDataArea & "\Inbox", "", True, False, False)
    End Sub

    ' AppendText keeps the end of the log in view.
    Private Sub textProgress_TextChanged(sender As Object, e As EventArgs) Handles textProgress.TextChanged
    End Sub

    Private Sub timerWarningFlash_Tick(sender As Object, e As EventArgs) Handles timerWarningFlash.Tick
        For Each lbl As Label In {lblNoAsyncWarning, lblAccessWarning}
            lbl.ForeColor = If(lbl.ForeColor = Color.Yellow, Me.BackColor, Color.Yellow)
        Next
    End Sub

    Private Sub myNotifyIcon_DoubleClick(sender As Object, e As EventArgs) Handles myNotifyIcon.DoubleClick
        RaiseEvent eMaximiseApp()
    End Sub

#End Region

End Class
