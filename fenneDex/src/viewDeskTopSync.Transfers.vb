' Moves field job files (JFL) between the desktop data area, a device reached through _myrapi, and
' a cloud FTP server, and turns them into export formats or database rows. Each user has a
' subfolder under Inbox, Outbox and Sent, and the folder name is used as the user name. In an
' Inbox, a request file (.exporeq, .featureexporeq or .inxreq) sits beside the JFL that shares its
' base name; the handler for that request type converts, exports or imports the JFL and deletes
' the request when its work succeeds. Outbox files are sent to the device or the cloud and then
' moved to the matching Sent folder. The button handlers set _bBusy and pause TimerAutoMate, and
' restore both in a Finally block.
Imports System.IO
Imports welsaRio
Imports OpenNETCF.Desktop.Communication

Partial Public Class viewDeskTopSync
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' For each .featureexporeq request, every configured exportable feature type is copied on its
    ''' own into a temporary JFL, and that copy is converted to each format listed for the type.
    ''' </summary>
    Private Function FeatureExportFilesForSingleUser(ByVal sSourceFolder As String, ByVal sMoveToFolder As String, ByVal sUser As String) As Integer
        Dim iConvertCount As Integer = 0
        Dim sFiles() As String = Directory.GetFiles(sSourceFolder, "*.featureexporeq")
        ' Built once per call and reused for every request file in the folder.
        Dim FeautreList As List(Of String) = CompileListOfExportableFeatures()

        If _bExtendedLogging = True Then Me.AddProgress("AutoExportFeatureTypeCount:" & CStr(FeautreList.Count))
        'New feature based exports

        ' determines if JFL's with features in a specific relationship need to be exported
        ' the reason for this is in order to export a review that contains drawings (different featuretypes)
        ' it has to be exported as a DOCCX, this way the drawings are in the document, NOT IN the review features
        ' that drawing would be empty. So one exports then for a REVIEW)There is quite a bit of logic on the JFL needs to be checked
        ' then exported and then the drawings removed
        ' here we only deal with the JFL with the featureexporreq attached

        Dim iCombineRelationCheck As Integer = kmtUtils.ToInt(kmtUtils.GetConfigSetting("DOCXCOMBINERELATIONS"))
        For Each sFile In sFiles
            ' The job is found by replacing the request's extension, so the two files must share a
            ' base name.
            Dim sJFL As String = Path.ChangeExtension(sFile, ".JFL")
            '   there is a valid JFL convert logic
            Dim sFeatureTypeID As String
            'foreach Feature required
            For Each sExportableFeature In FeautreList
                ' The text before the first colon of an entry is the feature type ID; the same ID
                ' is then the JSON key whose value lists the formats for that type.
                sFeatureTypeID = kmtUtils.getCSVField(0, sExportableFeature, ":")
                Dim sExportList As String = kmtUtils.ExtractJSONfield(sFeatureTypeID, sExportableFeature)
                ' first step it to extract that one featureset
                Dim sTempFolder = kmtUtils.GetTempFolder()
                ' All feature types share this temp path in turn, so each pass overwrites the
                ' previous extraction.
                Dim sTempJFL As String = sTempFolder & "\" & Path.GetFileNameWithoutExtension(sJFL) & ".JFL"
                Dim iSingle As Integer = ExtractSingleFeature(sJFL, sFeatureTypeID, sTempJFL)
                ' Conversions run only when the extraction produced a positive count; a type that
                ' is absent from the job is skipped.
                If iSingle > 0 Then
                    ' The checks are substring tests, so one list can ask for several formats at
                    ' once; CSV and TAB go through the same converter, and the Boolean selects the
                    ' TAB form.
                    If sExportList.Contains("CSV") Then ConvertJFLtoCSV(sTempJFL, False, sFeatureTypeID)
                    If sExportList.Contains("TAB") Then ConvertJFLtoCSV(sTempJFL, True, sFeatureTypeID)
                    If sExportList.Contains("SHP") Then ConvertJFLtoSHP(sTempJFL, sUser)
                    If sExportList.Contains("MID") Then ConvertJFLtoMID(sTempJFL)
                    If sExportList.Contains("DOCX") Then ConvertJFLtoDOCX(sTempJFL)
                    If sExportList.Contains("XLSX") Then ConvertJFLtoSingleFeatureXLSX(sTempJFL, sFeatureTypeID)
                    If sExportList.Contains("KML") Then ConvertJFLtoKML(sTempJFL, sFeatureTypeID)
                End If
                ' Removed after every feature type, whether or not anything was extracted.
                kmtUtils.DeleteFile(sTempJFL)

            Next

            ' The request is deleted once all feature types have been tried, so it is processed a
            ' single time whatever the converters returned.
            kmtUtils.DeleteFile(sFile)
        Next

        Return iConvertCount
    End Function


    ''' <summary>
    ''' Converts each job that has an .exporeq request into the one format chosen by the AUTOEXPORT
    ''' setting; the request is removed only after a conversion succeeds, so a failed job is retried
    ''' on the next pass.
    ''' </summary>
    Private Function ConvertJFLFilesForSingleUser(ByVal sSourceFolder As String, ByVal sMoveToFolder As String, ByVal sUser As String) As Integer
        Dim iConvertCount As Integer = 0
        Dim sFiles() As String = Directory.GetFiles(sSourceFolder, "*.exporeq")

        ' Values 1 to 6 select CSV, TAB, SHP, MID, DOCX and XLSX in that order; any other value
        ' matches no Case, so nothing is converted and the request stays.
        Dim iExportType As Integer = kmtUtils.ToInt(kmtUtils.GetConfigSetting("AUTOEXPORT"))

        For Each sFile In sFiles
            Dim sJFL As String = Path.ChangeExtension(sFile, ".JFL")
            ' The archive name is fixed before conversion and made unique so that an earlier
            ' export of the same job is not overwritten.
            Dim sExportedFileName As String = kmtUtils.MkUnique(Path.ChangeExtension(sJFL, ".exported"))
            ' if there is no JFL there is no export to be done
            If Not File.Exists(sJFL) Then
            Else
                ' A request without its JFL falls into the empty branch and is kept unchanged.
                Me.ValidateJFLPriorToExport(sJFL)

                Dim bWasConverted As Boolean = False
                ' The export folder's files with their times, so that the server download takes
                ' what this export writes (SHP and MID/MIF files are named after the classes).
                Dim lstBefore As List(Of String) = ExportFolderFiles()
                '   there is a valid JFL convert logic
                Select Case iExportType
                    Case 1
                        bWasConverted = ConvertJFLtoCSV(sJFL, False, Path.GetFileNameWithoutExtension(sJFL))
                    Case 2
                        bWasConverted = ConvertJFLtoCSV(sJFL, True, Path.GetFileNameWithoutExtension(sJFL))
                    Case 3
                        bWasConverted = ConvertJFLtoSHP(sJFL, sUser)
                    Case 4
                        bWasConverted = ConvertJFLtoMID(sJFL)
                    Case 5
                        bWasConverted = ConvertJFLtoDOCX(sJFL)
                    Case 6
                        bWasConverted = ConvertJFLtoXLSX2(sJFL)
                End Select
                ' if a conversion was done it is mopved to the exported dir and the export req is cleared
                If bWasConverted = True Then
                    ' The JFL is deleted only after the copy succeeds, so a failed copy leaves the
                    ' job in the inbox.
                    If kmtUtils.CopyFile(sJFL, sExportedFileName) Then
                        kmtUtils.DeleteFile(sJFL)
                    End If
                    iConvertCount += 1
                    Me.AddMessage(Me.lstReceived, Path.GetFileNameWithoutExtension(sJFL), "Converted for " & sUser)
                    If kmtUtils.GetConfigSetting("MAINTAINDB") = "1" Then
                        Dim oKDB As New kmtDBaccess("")
                        ' The database is keyed by the .exported name, because that is where the
                        ' job now lives.
                        oKDB.MarkAllExportedFeaturesAsExported(sExportedFileName)
                    End If
                    ' lstBefore lets the download step pick out the files this conversion wrote;
                    ' the returned key is passed on to the admin notification.
                    Dim sDownLoadKey As String = CopyFilesToServerDownload(Path.GetFileNameWithoutExtension(sJFL), sExportedFileName, lstBefore)
                    SendAdminEmailNotificationOfConversion(Path.GetFileNameWithoutExtension(sJFL), sExportedFileName, sDownLoadKey)
                    kmtUtils.DeleteFile(sFile)
                End If
            End If
        Next
        Return iConvertCount
    End Function

    ''' <summary>
    ''' Runs whole-job conversion and then per-feature export for every user subfolder of Inbox.
    ''' </summary>
    Private Function ConvertAnyInboxFilesForAllUsers() As Integer

        Dim sInBox As String = _sDataArea & "\Inbox"
        Dim sUserInboxes() As String = Directory.GetDirectories(sInBox)
        Dim iTotalCount As Integer
        For Each sUserInbox In sUserInboxes
            If _bExtendedLogging = True Then Me.AddProgress("Checking:" & sUserInbox)

            Dim sUser As String = Path.GetFileName(sUserInbox)
            Dim sMoveToFolder As String = _sDataArea & "\Recycle\" & sUser
            ' The count is reassigned for each user, so the progress line reports that user's
            ' conversions only.
            iTotalCount = ConvertJFLFilesForSingleUser(sUserInbox, sMoveToFolder, sUser)
            iTotalCount = iTotalCount + FeatureExportFilesForSingleUser(sUserInbox, sMoveToFolder, sUser)
            If iTotalCount > 0 Then Me.AddProgress(CStr(iTotalCount) & " File(s) Converted in " & Path.GetFileName(sUserInbox) & "'s Inbox")
        Next
        Me.AddProgress("Inbox Convert Complete")
    End Function

    ''' <summary>
    ''' A job counts as finished when its last line carries a non-empty FinishedTime field.
    ''' </summary>
    Private Function isJFLFinished(ByVal sJFL As String) As Boolean
        Dim sLastLine As String = GetJobLastLine(sJFL)
        If kmtUtils.ExtractJSONfield("FinishedTime", sLastLine) <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sends the job as a TAB attachment to the address in the header's emailto field; with no
    ''' address, or when no TAB file was produced, no mail is sent.
    ''' </summary>
    Private Sub EmailToAnyOne(ByVal sJFL As String)
        Dim sHeader = kmtDataEngine.GetSpecificJobHeader(sJFL)
        Dim sToEmail = kmtUtils.ExtractJSONfield("emailto", sHeader)
        Dim sFieldUser = kmtUtils.ExtractJSONfield("User", sHeader)

        If sToEmail = "" Then Exit Sub
        ' Written into the configuration before converting and not restored afterwards, so later
        ' conversions read "0" as well.
        kmtUtils.SetConfigSetting("SEPARATECSV", "0")
        Dim oConverter As New JFLtoASCII
        Dim sAttachment As String = ""
        Dim sCSVname As String = kmtUtils.GetTempFolder() & "\" & Path.GetFileNameWithoutExtension(sJFL) & ".TAB"
        oConverter.ConvertJFLtoCSV(sJFL, sCSVname, True, False, True, sAttachment)
        If Not File.Exists(sCSVname) Then Exit Sub
        SendEmail(sToEmail, "K-Portal Notification", "You have received a K-Mobile job from field user:" & sFieldUser, sCSVname)
    End Sub

    ''' <summary>
    ''' Imports one .inxreq job into the database and returns the number of rows inserted, or -1
    ''' when the job is missing or any step fails; the request file is deleted only on success, so
    ''' failures are retried.
    ''' </summary>
    Private Function LoadNewDataintoDBForSingleFile(ByVal sFile As String, ByVal sUser As String) As Integer
        Dim sJFL As String = Path.ChangeExtension(sFile, ".JFL")
        If Not File.Exists(sJFL) Then
            ' A job that has already been exported is read from its .exported copy.
            sJFL = Path.ChangeExtension(sFile, ".exported")
        End If
        If Not File.Exists(sJFL) Then Return -1

        Me.AddProgress("Importing " & Path.GetFileName(sJFL))
        Dim iCount As Integer = 0
        Try
            Dim oDB As New kmtDBaccess("")
            iCount = oDB.InsertJFLintoDB(sJFL, sUser)
            If kmtUtils.GetConfigSetting("JOBBASEDIMAGES") = "1" Then
                Me.MovePhotosToJOBSubFolder(sJFL)
            End If
            ' update job status in DB for this JOB
            Dim sStatus As String = "Received"
            If isJFLFinished(sJFL) = True Then sStatus = "Finished"
            ' The status row is keyed by the request file path, not by the path of the job that
            ' was read.
            oDB.UpdateJobStatus(sFile, sUser, sStatus)
            EmailToAnyOne(sJFL)
        Catch
            ' Any exception from the insert, photo move, status update or email gives -1, and the
            ' access warning label is shown.
            iCount = -1
        End Try
        If iCount = -1 Then
            Me.lblAccessWarning.Visible = True
            Return -1
        Else
            File.Delete(sFile)
            Return iCount
        End If

    End Function

    ''' <summary>
    ''' Returns request files sorted by the edit time found in their jobs; requests with no job file
    ''' are left out.
    ''' </summary>
    Private Function GetOrderedList(ByVal sFolder As String, ByVal sWild As String) As List(Of String)
        Dim sRet As New List(Of String)

        Dim sFiles() As String = Directory.GetFiles(sFolder, sWild)
        Dim sl As New List(Of KeyValuePair(Of String, Date))
        For Each sFile In sFiles
            Dim sJFL As String = Path.ChangeExtension(sFile, ".JFL")
            ' An exported job is loaded from its .exported copy, as LoadNewDataintoDBForSingleFile
            ' does; a request with neither is left out of the list entirely.
            If Not File.Exists(sJFL) Then sJFL = Path.ChangeExtension(sFile, ".exported")
            If Not File.Exists(sJFL) Then Continue For
            Dim sContent As String = File.ReadAllText(sJFL)

            ' The last _EDITTED marker is used, so the most recent edit decides the order.
            Dim i As Integer = sContent.LastIndexOf("_EDITTED:")
            Dim dReal As Date
            If (i > -1) Then
                ' Skips the nine-character marker plus one more character and reads 19 characters:
                ' a marker at index 100 gives the text from index 110 to 128; fewer than 20
                ' characters after the marker make Substring throw out of this method.
                Dim sValue As String = sContent.Substring(i + 10, 19)
                dReal = kmtUtils.ToDate(sValue)
            Else
                ' Jobs without the marker get the current time, so they sort after every job whose
                ' marker holds a past date.
                dReal = Date.Now
            End If
            Dim kv As New KeyValuePair(Of String, Date)(sFile, dReal)
            sl.Add(kv)

        Next
        ' Fixed to "incr", so the ascending sort is the one used and the oldest edit comes first.
        Dim sOrder As String = "incr"
        If sOrder.ToLower.Contains("desc") Then
            sl = (From f In sl Order By f.Value Descending).ToList()
        Else
            sl = (From f In sl Order By f.Value).ToList()
        End If
        For Each kv In sl
            sRet.Add(kv.Key)
        Next
        Return sRet
    End Function

    Private Function LoadNewDataintoDBForSingleUser(ByVal sFolder As String, ByVal sUser As String) As Integer
        Dim iTotal As Integer = 0
        ' *.inxreq sorted..oldest first
        Dim sFiles As List(Of String) = Me.GetOrderedList(sFolder, "*.inxreq")
        For Each sFile In sFiles
            ' A -1 from a missing or failed file is added in as it stands; a file giving 5 rows
            ' and one giving -1 make 4.
            iTotal = iTotal + LoadNewDataintoDBForSingleFile(sFile, sUser)
        Next
        Return iTotal
    End Function
    ''' <summary>
    ''' Does nothing and returns -1 unless MAINTAINDB is "1"; otherwise imports every user's inbox
    ''' and reports the summed count.
    ''' </summary>
    Private Function LoadNewDataintoDBForAllUsers() As Integer
        Dim iTotal As Integer = 0
        Dim sInBox As String = _sDataArea & "\Inbox"
        If kmtUtils.GetConfigSetting("MAINTAINDB") <> "1" Then Return -1
        Me.AddProgress("Checking for any internal DB updates")
        Dim sUserInboxes() As String = Directory.GetDirectories(sInBox)

        For Each sUserInbox In sUserInboxes
            Dim sUser As String = Path.GetFileName(sUserInbox)
            iTotal = iTotal + LoadNewDataintoDBForSingleUser(sUserInbox, sUser)

        Next
        If iTotal > 0 Then
            Me.AddProgress(CStr(iTotal) & " Records loaded into internal DB")
        Else
            Me.AddProgress("Check complete")
        End If
        Return iTotal

    End Function

    ''' <summary>
    ''' Copies every file in the local folder to the device folder, overwriting existing files; the
    ''' RAPI connection must already be open, which the callers ensure. A file that fails is logged
    ''' to lstSent and skipped, and the return value counts only successful copies.
    ''' </summary>
    Private Function CopyFolderToDevice(ByVal sLocalPath As String, ByVal sRemoteFolder As String) As Integer
        Dim iCount As Integer = 0
        Dim sPhotoList() As String = Directory.GetFiles(sLocalPath)
        For Each sPhotoFile In sPhotoList

            Try
                _myrapi.CopyFileToDevice(sPhotoFile, sRemoteFolder & "\" & Path.GetFileName(sPhotoFile), True)
                iCount += 1
            Catch ex As Exception
                lstSent.Items.Add("ERROR copying" & sPhotoFile)
            End Try
        Next
        Return iCount
    End Function

    ''' <summary>
    ''' Forms are up to date when the device's audit file has the same text as the desktop forms
    ''' folder's Audit.txt; a device without the file always needs forms.
    ''' </summary>
    Private Function FormsUptoDate() As Boolean
        Dim bRet As Boolean = False
        Dim sTempAuditFile As String = kmtUtils.GetMyKmaticFolder & "\Temp\LocalCopyAudit.txt"

        Dim sDeviceAuditFile As String = "\My Documents\K-matic\Forms\Audit.TXT"

        If Not _myrapi.DeviceFileExists(sDeviceAuditFile) Then Return False

        Try
            ' A failed fetch is only printed to debug output, and the comparison below then reads
            ' whatever the temp path holds.
            _myrapi.CopyFileFromDevice(sTempAuditFile, sDeviceAuditFile, True)
        Catch ex As Exception
            System.Diagnostics.Debug.Print(ex.Message)
        End Try


        Dim sDeviceAudit As String = kmtUtils.ReadCompleteFile(kmtUtils.GetMyKmaticFormsFolder() & "\Audit.txt")
        Dim sLocalAudit As String = kmtUtils.ReadCompleteFile(sTempAuditFile)

        If sLocalAudit = sDeviceAudit Then
            bRet = True
        End If
        ' The fetched copy is removed so that the next check starts without a stale file.
        If File.Exists(sTempAuditFile) Then File.Delete(sTempAuditFile)
        Return bRet
    End Function

    ''' <summary>
    ''' When the audit files differ, the whole forms folder is pushed to the device.
    ''' </summary>
    Private Sub SendFormsToConnectedDevice()
        Me.AddProgress("Validating forms")
        Dim sDeviceFolder As String = "\My Documents\K-matic\Forms"
        Dim sUser As String = GetConnectedDevicesUser()

        If sUser = "" Then
            Exit Sub
        End If
        If FormsUptoDate() = True Then
            Me.AddProgress("Forms OK")
            Exit Sub
        End If
        Dim sFormsFolder As String = kmtUtils.GetMyKmaticFormsFolder()
        Dim iExisting As Integer = kmtUtils.GetFileCount(sFormsFolder, "*.*")
        ' The folder copy includes the desktop Audit.txt, so after a complete copy the next audit
        ' comparison finds the two equal.
        Dim iPhotosSent = Me.CopyFolderToDevice(sFormsFolder, sDeviceFolder)
        If iPhotosSent > 0 Then
            Me.AddProgress(CStr(iPhotosSent) & " Forms(s) Sent")
        End If
    End Sub

    ''' <summary>
    ''' Reads STORAGE from the local K-Config.txt; "Internal" or an empty value gives the My
    ''' Documents path, and any other value becomes a root folder, e.g. "Card" gives
    ''' "\Card\K-Matic\MobileData".
    ''' </summary>
    Private Function GetConnectedDevicesJobFolder()
        Dim sLocalFile As String = kmtUtils.GetMyKmaticFolder() & "\Temp\K-Config.txt"
        Dim sStorage As String = kmtUtils.GetSetting("STORAGE", sLocalFile, -1)
        If sStorage = "Internal" Or sStorage = "" Then Return "\My Documents\K-matic\MobileData"
        Return "\" & sStorage & "\K-Matic\MobileData"

    End Function
    Private Sub SendAnyDataToConnectedDevice()
        Dim sUser As String = GetConnectedDevicesUser()
        If sUser = "" Then
            Exit Sub
        End If
        Dim sDeviceFolder As String = GetConnectedDevicesJobFolder()
        Dim sOutBoxFolder As String = _sDataArea & "\Outbox\" & sUser
        Dim sMvoeToFolder As String = _sDataArea & "\Sent\" & sUser
        ' The pattern matches extensions such as .JFL and .ZFL; the count only decides whether
        ' copying starts at all.
        Dim iCount As Integer = kmtUtils.GetFileCount(sOutBoxFolder, "*.?FL")
        If iCount <= 0 Then
            Me.AddProgress("No Files to Send")
            Exit Sub
        End If
        ' The helper copies the files to the device and moves them into the user's Sent folder.
        Dim iFilesSent = Me.CopyMultipleFilesToDevice(sOutBoxFolder, sDeviceFolder, sMvoeToFolder, sUser)
        If iFilesSent > 0 Then
            Me.AddProgress(CStr(iFilesSent) & "File(s) Sent")
            lstSent.Items.Add(CStr(iFilesSent) & "File(s) Sent")
        End If

    End Sub

    Private Sub RecieveAnyDataFromConnectedDevice()
        ' The DISABLERETRIEVE setting blocks device retrieval before any connection is made.
        If kmtUtils.GetConfigSetting("DISABLERETRIEVE") = "1" Then
            Me.AddProgress("Device Retrieval Prevented2")
            Exit Sub
        End If
        Dim sDeviceFolder As String = "\My Documents\K-matic\OutBox"
        Dim sUser As String = GetConnectedDevicesUser()
        If sUser = "" Then
            Exit Sub
        End If

        Dim sInboxFolder As String = _sDataArea & "\Inbox\" & sUser
        ' Created first so that a user's first retrieval has an inbox to write into.
        System.IO.Directory.CreateDirectory(sInboxFolder)
        Dim iRet As Integer = CopyMultipleFilesFromDevice(sDeviceFolder, sInboxFolder, sUser)

        Me.AddProgress(CStr(iRet) & " File(s) retrieved")

    End Sub

    ''' <summary>
    ''' Sends outbox jobs to the connected device and/or the cloud after separate confirmations.
    ''' </summary>
    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        ' _bBusy stops a second click, or the timer, from starting a transfer while one is
        ' running.
        If _bBusy Then Exit Sub
        Dim bTimerIsEnabled As Boolean = False
        ' The timer is re-enabled at the end only when it was running here, so a timer that was
        ' already stopped stays off.
        If TimerAutoMate.Enabled = True Then
            bTimerIsEnabled = True
            TimerAutoMate.Enabled = False
        End If
        _bBusy = True
        Try
        Dim sUser As String = GetConnectedDevicesUser()
        If sUser <> "" Then
            If MessageBox.Show("Send any outbox jobs to " & sUser & "'s connected device?", "VelvoLix", MessageBoxButtons.YesNo) = DialogResult.Yes Then

                Me.AddProgress("*")
                ' The device send and the form check both use _myrapi, so they run between Connect
                ' and Disconnect.
                _myrapi.Connect()
                SendAnyDataToConnectedDevice()
                SendFormsToConnectedDevice()
                _myrapi.Disconnect()

            End If
        End If
        If kmtUtils.GetConfigSetting("DISABLECLOUD") <> "1" Then
            If MessageBox.Show("Send any outbox jobs to cloud server?", "VelvoLix", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Me.AddProgress("*")
                SendAnyDataToCloud()

            End If
        End If
        Finally
        ' The Finally block clears the busy flag and restores the timer even when a transfer
        ' throws.
        _bBusy = False
        If bTimerIsEnabled Then TimerAutoMate.Enabled = True
        End Try

    End Sub


    Private Sub DeskTopSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolTips.AddToolTIps(sender)
    End Sub


    ''' <summary>
    ''' Pulls jobs from the device and/or the cloud after separate confirmations, with the same
    ''' busy-flag and timer handling as the send button.
    ''' </summary>
    Private Sub btnRetrieve_Click(sender As Object, e As EventArgs) Handles btnRetrieve.Click
        If _bBusy Then Exit Sub
        Dim bRetrievedSomething As Boolean = False
        _bBusy = True
        Dim bTimerWasEnabled As Boolean = False
        If TimerAutoMate.Enabled = True Then
            bTimerWasEnabled = True
            TimerAutoMate.Enabled = False
        End If
        Try
        Me.AddProgress("*")
        Me.AddProgress(">Starting manual retrieval")
        Dim sUser As String = GetConnectedDevicesUser()

        If sUser <> "" Then
            If MessageBox.Show("Retrieve jobs from connected device?", "VelvoLix", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                _myrapi.Connect()
                RecieveAnyDataFromConnectedDevice()
                _myrapi.Disconnect()
            End If
        End If
        If kmtUtils.GetConfigSetting("DISABLECLOUD") <> "1" Then
            If MessageBox.Show("Retrieve jobs from cloud server?", "VelvoLix", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim iFTPcount = RetrieveAnyDataFromCloud()
                ' When the cloud retrieval returns -1, _iTicksSinceFTPcheck is set to
                ' _FTPTickLimit.
                If iFTPcount = -1 Then _iTicksSinceFTPcheck = _FTPTickLimit
                If iFTPcount > 0 Then
                    bRetrievedSomething = True
                End If
            End If
        End If


        Finally
        _bBusy = False
        If bTimerWasEnabled Then TimerAutoMate.Enabled = True
        End Try
        Me.AddProgress(">Manual retrieval complete")
        AddProgress(">")
        ' taskless without needing to wait until the next TICK event
        If bRetrievedSomething Then TimerAutoMate_Tick(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Outbox conversion always runs; inbox exports run only when AUTOEXPORT is above zero.
    ''' </summary>
    Private Sub ConvertNow()

        ' Convert any outbox data to CSV unless specified otherwise
        Me.AddProgress("*")

        ' Convert any outbox data to CSV unless specified otherwise
        Me.ConvertAnyOutboxKnownFilesForAllUsers()
        'export inbox (export feature)
        If kmtUtils.ToInt(kmtUtils.GetConfigSetting("AUTOEXPORT")) > 0 Then
            Me.ConvertAnyInboxFilesForAllUsers()
        End If

    End Sub

    Private Sub btnConvert_Click(sender As Object, e As EventArgs) Handles btnConvert.Click
        ConvertNow()
    End Sub

    Private Sub txtProgress_DoubleClick(sender As Object, e As EventArgs) Handles lblProgress.DoubleClick
        If _bBusy Then Exit Sub
        ' Double-clicking the progress label runs one automation pass by hand, unless a transfer
        ' is in progress.
        TimerAutoMate_Tick(Nothing, Nothing)

    End Sub


    Private Sub txtProgress_TextChanged(sender As Object, e As EventArgs) Handles lblProgress.TextChanged

    End Sub

    ''' <summary>
    ''' Adapter that routes both progress and error events from the FTP client into the progress
    ''' display.
    ''' </summary>
    Private Sub FTPProgrss(ByVal sMsg As String)
        AddProgress(sMsg)
    End Sub

    Private Sub AddJobAllocationMessage(ByVal sFile As String, ByVal sUser As String)
        ' The same tick value names the .msg file and fills msgId, so the file name and the
        ' message ID match.
        Dim sTicks As String = DateTime.Now.Ticks.ToString()
        Dim sTicksFile As String = kmtUtils.GetMyKmaticFolder() & "\Cache\" & sTicks & ".msg"
        Dim sMsg As String = "A job has been allocated. Sync to retrieve"
        ' The message is built as key=value pairs joined by "&", carrying the company, user and
        ' text.
        Dim sContent As String = "msgId=" & sTicks & "&sCompany=" & kmtUtils.GetConfigSetting("COMPANY") & "&sUser=" & sUser & "&sMsg=" & sMsg
        kmtUtils.WriteCompleteFile(sTicksFile, sContent)

    End Sub

    ''' <summary>
    ''' Marks the job as Sent in the database and stores as AssignedCount the number of lines that
    ''' have a non-empty _CLASS field; a header plus three such lines gives "3".
    ''' </summary>
    Private Sub UpdateJobStatusToSent(ByVal sJFL As String, ByVal sUser As String)
        ' update the job status to sent for the company cloud
        Dim oKDB As New kmtDBaccess("")
        ' The status is updated before the file check, so it is written even when the job file no
        ' longer exists.
        oKDB.UpdateJobStatus(sJFL, sUser, "Sent")
        If Not File.Exists(sJFL) Then Exit Sub
        Dim iRowCount As Integer
        Dim sLines() As String = File.ReadAllLines(sJFL)
        For Each sLine In sLines
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", sLine)
            If sClass <> "" Then iRowCount = iRowCount + 1
        Next
        oKDB.UpdateJobCount(sJFL, "AssignedCount", CStr(iRowCount), sUser)

    End Sub

    ' needs to accomedate some form data element into every data Job
    Private Sub ValidateFormList(ByVal sFile As String)
        ' Acts only when the file contains an empty FeatureList entry.
        Dim sContents As String = kmtUtils.ReadCompleteFile(sFile)
        If Not sContents.Contains("FeatureList:""""") Then Exit Sub
        Dim sFormName As String = Path.GetFileNameWithoutExtension(sFile)
        ' The project type is the file name up to its first space; "Survey North" gives "Survey",
        ' which is looked up as "Survey-Features".
        Dim sProjectType As String = kmtUtils.getCSVField(0, sFormName, " ")
        If sProjectType = "" Then Exit Sub
        Dim sProjectFeatures As String = kmtUtils.GetConfigSetting(sProjectType & "-Features")
        If sProjectFeatures = "" Then Exit Sub
        ' Replace fills every empty FeatureList entry in the file, and the file is rewritten only
        ' when a feature list was found.
        sContents = sContents.Replace("FeatureList:""""", "FeatureList:""" & sProjectFeatures & """")

        kmtUtils.WriteCompleteFile(sFile, sContents)
    End Sub

    ''' <summary>
    ''' Uploads each file to the user's folder on the FTP server and returns the number sent, or -1
    ''' when the connection fails or an upload fails; files uploaded before a failure are already
    ''' moved to Sent.
    ''' </summary>
    Private Function SendFileListToCloud(ByVal sFilesToSend() As String, ByVal sMoveToFolder As String, ByVal sUser As String) As Integer
        Dim oKFTP As New kmtIFTP
        Dim bSendForm As Boolean = False
        oKFTP.ReadConfigFromSettings()
        AddHandler oKFTP.eProgressMessage, AddressOf FTPProgrss
        AddHandler oKFTP.eErrorMessage, AddressOf FTPProgrss
        If Not oKFTP.connect(True) Then
            Return -1
        End If
        ' Decided once per call from the prefix of the COMPANY setting.
        If kmtUtils.GetConfigSetting("COMPANY").ToUpper.StartsWith("ESB") Then bSendForm = True
        Dim iCount As Integer = 0

        For Each sFileToSend In sFilesToSend
            ' if the file is a form and the company requires it, it needs to contain a form element
            If bSendForm Then ValidateFormList(sFileToSend)

            If Not oKFTP.SendToFTP(sFileToSend, sUser & "\" & Path.GetFileName(sFileToSend), False) Then
                Return -1
            End If
            ' update Jobstatus and send message
            If Path.GetExtension(sFileToSend).ToUpper = ".JFL" Then UpdateJobStatusToSent(sFileToSend, sUser)
            If sUser <> "GlobalSync" Then AddJobAllocationMessage(sFileToSend, sUser)
            ' move to sent
            If sMoveToFolder <> "" Then kmtUtils.MoveFile(sFileToSend, sMoveToFolder)
            Me.AddMessage(Me.lstSent, Path.GetFileNameWithoutExtension(sFileToSend), "Sent to " & sUser & "'s cloud")
            iCount += 1
            DeleteBabySitActivityFile()
        Next

        RemoveHandler oKFTP.eProgressMessage, AddressOf FTPProgrss
        RemoveHandler oKFTP.eErrorMessage, AddressOf FTPProgrss
        Return iCount

    End Function

    ''' <summary>
    ''' Sends every file in the GlobalSync outbox, whatever its extension; returns True when there
    ''' was nothing to send or all files went, and False otherwise, including when the helper
    ''' returns -1.
    ''' </summary>
    Private Function SendAnyGlobalFilesToCloud() As Boolean
        Dim sOutboxFiles As String() = Directory.GetFiles(_sDataArea & "\Outbox\GlobalSync", "*.*")
        If sOutboxFiles.Count <= 0 Then Return True
        Dim sMoveToFolder As String = _sDataArea & "\Sent\GlobalSync"
        Dim iSentCount As Integer = SendFileListToCloud(sOutboxFiles, sMoveToFolder, "GlobalSync")
        If iSentCount <> sOutboxFiles.Count Then Return False
        Return True
    End Function

    ' assumes you have to look under every clients outbox  subfolder
    Private Function SendAnyDataToCloud() As Integer
        Dim sOutboxClientFolder As String = _sDataArea & "\Outbox"
        Dim sClientOutBoxes() As String = Directory.GetDirectories(sOutboxClientFolder)
        Dim TotalSent As Integer = 0
        If kmtUtils.GetConfigSetting("DISABLECLOUD") = "1" Then
            Me.AddProgress("Cloud Send Prevented")
            Return -1
        End If
        Me.AddProgress("Starting Cloud Send")
        ' GlobalSync is itself an Outbox subfolder, so its job files go in this loop and its
        ' remaining files go through SendAnyGlobalFilesToCloud.
        For Each sClientFolder In sClientOutBoxes
            Dim sUser As String = Path.GetFileName(sClientFolder)
            Dim sOutboxFiles As String() = Directory.GetFiles(sClientFolder)
            Dim sFilesToSend As New List(Of String)

            For Each sfile In sOutboxFiles
                Select Case Path.GetExtension(sfile).ToUpper
                    Case ".JFL", ".ZFL", ".ZIP"
                        sFilesToSend.Add(sfile)
                End Select
            Next
            If sFilesToSend.Count > 0 Then

                Dim sMoveToFolder As String = _sDataArea & "\Sent\" & sUser
                Dim iSentCount As Integer = SendFileListToCloud(sFilesToSend.ToArray, sMoveToFolder, sUser)
                If iSentCount = -1 Then Return -1
                TotalSent = TotalSent + iSentCount

            End If
        Next
        ' send any messages for 'GlobalSync"
        SendAnyGlobalFilesToCloud()
        Me.AddProgress("Cloud Send Complete")
        Return TotalSent
    End Function

    ''' <summary>
    ''' Returns the first non-empty User field found when reading line by line, or "" when no line
    ''' has one.
    ''' </summary>
    Private Function FindJOBUser(ByVal sFile As String) As String
        Dim sRet As String = ""

        Dim objReader As New System.IO.StreamReader(sFile)
        Dim sLine As String
        Do
            sLine = objReader.ReadLine()
            If sLine Is Nothing Then Exit Do
            sRet = kmtUtils.ExtractJSONfield("User", sLine)

        Loop Until sRet <> ""
        objReader.Close()
        Return sRet

    End Function

    ''' <summary>
    ''' Copies a job into the target folder, then moves each photo that any of its lines names;
    ''' photos that are not found are listed in MissingPhotos.txt in the target folder.
    ''' </summary>
    Private Function MoveCompleteJOB(ByVal sSourceJOB As String, ByVal sTargetFolder As String) As Boolean
        Dim sLine As String = ""
        Dim sSourceDir As String = Path.GetDirectoryName(sSourceJOB)
        Dim sOutboxFile As String = sTargetFolder & "\" & Path.GetFileName(sSourceJOB)
        Dim sMissingPhotoList As String = ""
        System.IO.Directory.CreateDirectory(sTargetFolder)
        System.IO.File.Copy(sSourceJOB, sOutboxFile, True)
        If File.Exists(sOutboxFile) Then
            Dim objReader As New System.IO.StreamReader(sOutboxFile)
            Do
                sLine = objReader.ReadLine()
                If sLine Is Nothing Then Exit Do
                Dim sPhotoFiles As List(Of String) = kmtUtils.ExtractJSONListOfPhotos(sLine)
                For Each sPhotoFile As String In sPhotoFiles
                    Dim sPhotoSourceName As String = sSourceDir & "\" & sPhotoFile
                    Dim sPhotoTargetName As String = sTargetFolder & "\" & sPhotoFile
                    ' A photo name that would resolve outside either folder, such as one starting
                    ' with "..\", is skipped.
                    If Not IsPathInsideFolder(sSourceDir, sPhotoSourceName) OrElse Not IsPathInsideFolder(sTargetFolder, sPhotoTargetName) Then Continue For
                    If File.Exists(sPhotoSourceName) Then
                        File.Copy(sPhotoSourceName, sPhotoTargetName, True)
                        ' The source photo is deleted only when its copy exists in the target
                        ' folder.
                        If File.Exists(sPhotoTargetName) Then File.Delete(sPhotoSourceName)
                    Else
                        sMissingPhotoList = sMissingPhotoList & sPhotoFile & Environment.NewLine
                    End If
                Next

            Loop Until sLine Is Nothing
            objReader.Close()
            ' The source job is deleted only after every line has been read from the copy.
            File.Delete(sSourceJOB)
        End If
        If sMissingPhotoList <> "" Then kmtUtils.WriteCompleteFile(sTargetFolder & "\MissingPhotos.txt", sMissingPhotoList)
        ' Returns True whenever it completes; errors from the file operations surface as
        ' exceptions.
        Return True

    End Function

    ''' <summary>
    ''' Compares full paths case-insensitively after giving the folder a single trailing separator,
    ''' so "C:\Data" matches "C:\Data\a.jpg" but not "C:\DataOld\a.jpg".
    ''' </summary>
    Private Shared Function IsPathInsideFolder(ByVal sFolder As String, ByVal sPath As String) As Boolean
        Try
            ' An empty folder stands for the current directory.
            If String.IsNullOrEmpty(sFolder) Then sFolder = "."
            Dim sBase As String = Path.GetFullPath(sFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Return Path.GetFullPath(sPath).StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch
            ' Paths that GetFullPath rejects count as outside the folder.
            Return False
        End Try
    End Function

End Class
