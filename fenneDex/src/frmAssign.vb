' A dialog that builds job assignment files for one or more recipients and drops them into
' per-user outbox folders. The host passes in the loaded features with SetJobFeatureList and a
' location with SetLocationDesc. That feature list is held by reference, so FilterByScreen,
' FilterByPolygon and FilterByEditted trim the caller's list in place. One checked list box and
' its OK button serve three pickers, and chklst.Tag tells btnOK_Click which link to fill.
' btnGo_Click writes the files, then optionally zips, emails and queues them, and closing the form
' raises the reset, filter and closed events.
Imports System.Drawing.Imaging

Public Class frmAssign
    Public Event eResetAssignmentLocation()
    Public Event eFilterComplete()
    Public Event eStartFilterByScreen()
    Public Event eSendNow()
    Public Event eClosed()

    ''' <summary>
    ''' Features the host handed over in SetJobFeatureList. This is the same list object the caller
    ''' holds, so removals made by the filter methods show on both sides. BuildJobFeatues reads each
    ''' feature's line from the job file at its fpos.
    ''' </summary>
    Dim _jobFeatures As List(Of kmtDataEngine.kmtFeature) 'Used for process by screen
    ''' <summary>
    ''' Map engine from SetJobFeatureList. It is asked whether a feature's class is suppressed
    ''' before that feature is written out.
    ''' </summary>
    Dim _mEngine As kmtMapEngine
    ''' <summary>
    ''' Set by SetLocationDesc. When True, btnGo_Click takes the location lines from the current job
    ''' file by the road name in lblLocation, instead of building one record from the geometry.
    ''' </summary>
    Dim _bSetFromRoadname As Boolean = False

    ''' <summary>
    ''' Builds the first line of an assignment file by filling the placeholders of a fixed one-line
    ''' template. Commas in the feature and auditor lists become "+", so "Pole,Cable" is stored as
    ''' "Pole+Cable" inside one quoted value. The other values are inserted as given. The line ends
    ''' in a comma, like the other records in the file.
    ''' </summary>
    Private Function mkExtendedJobHeader(sJobName As String, sDesc As String, sUser As String, sFeatureList As String, sAuditorList As String) As String
        Dim sRec As String = "{Name:""!JOB"",JobDesc:""!DESC"",User:""!USER"",DateCreated:""!DATE"",TimeCreated:""!TIME"",FeatureList:""!FEATURES"",AuditorList:""!AUDITORLIST""},"
        sRec = sRec.Replace("!JOB", sJobName)
        sRec = sRec.Replace("!USER", sUser)
        sRec = sRec.Replace("!DESC", sDesc)
        sRec = sRec.Replace("!DATE", kmtUtils.StandardDate(Date.Now, False))
        sRec = sRec.Replace("!TIME", Date.Now.ToString("HH:mm"))
        sRec = sRec.Replace("!FEATURES", sFeatureList.Replace(",", "+"))
        sRec = sRec.Replace("!AUDITORLIST", sAuditorList.Replace(",", "+"))
        Return sRec
    End Function

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles txtJob.TextChanged

    End Sub

    ''' <summary>
    ''' Gives a four-digit suffix that tells apart files carrying the same job name. NextDouble is
    ''' below 1, so Int gives 0 to 9998. For example, 0.0421 times 9999 is 420.96, which becomes 420
    ''' and is formatted as "0420".
    ''' </summary>
    Private Function GetJobIDSuffix()
        Dim iValue As Integer = 0
        Dim r As Random

        r = New Random()
        iValue = Int(r.NextDouble() * 9999)
        Return iValue.ToString("0000")
    End Function

    ''' <summary>
    ''' Builds a JobLocation marker record whose _FOID is the job name and whose _GEOM is the
    ''' location's WKT text. Polygons get style "Yellow,3" and any other geometry gets "Yellow,109".
    ''' </summary>
    Private Function mkLocationRecord(sLocation As String, sJobName As String) As String
        Dim sFOID As String
        Dim sSTYLE As String

        sFOID = sJobName
        sSTYLE = "Yellow,109"
        If sLocation.StartsWith("POLYGON") Then sSTYLE = "Yellow,3"
        Dim sRec As String = "{" &
            ExportHelper.mkJSONpair("_CLASS", "JobLocation") & "," &
            ExportHelper.mkJSONpair("_FOID", sFOID) & "," &
            ExportHelper.mkJSONpair("_GEOM", sLocation) & "," &
            ExportHelper.mkJSONpair("_STYLE", sSTYLE) &
            "},"
        Return sRec
    End Function


    ''' <summary>
    ''' Returns every line of the current job file whose RoadName field equals the given road name,
    ''' joined with newlines. Line-break characters are trimmed from both ends, so no match gives
    ''' "".
    ''' </summary>
    Private Function mkLocationRecordFromRoadName(sRoadName As String) As String
        Dim sResult As String = ""

        Dim sJobFile As String = kmtUtils.GetConfigSetting("CURRENTJOB")
        Dim rdr As New IO.StreamReader(sJobFile)
        Do While Not rdr.EndOfStream
            Dim sRec As String = rdr.ReadLine
            If kmtUtils.ExtractJSONfield("RoadName", sRec) = sRoadName Then
                sResult &= sRec & Environment.NewLine
            End If
        Loop
        rdr.Close()
        Return sResult.Trim(Environment.NewLine.ToCharArray())
    End Function

    ''' <summary>
    ''' Returns "" while lnkProcess is hidden, which is the state when no usable feature list was
    ''' loaded or the include choice is at index 0. Otherwise it returns one source line per
    ''' feature, each ending in a newline, and skips features whose class the map engine suppresses.
    ''' </summary>
    Private Function BuildJobFeatues() As String
        Dim sFeatures As String = ""

        If Not lnkProcess.Visible Then Return ""
        Dim sJobFile As String = kmtDataEngine.GetCurrentJob
        Dim sb As New Text.StringBuilder()
        For Each feat In _jobFeatures
            Dim bDontSave As Boolean = False
            If _mEngine.isClassSuppressed(feat.sCLASS) Then
                bDontSave = True
            End If
            If Not bDontSave Then
                ' Each line is read by opening the job file afresh and seeking to the feature's
                ' byte offset, so the offsets must still match the file on disk.
                Dim rdr As New IO.StreamReader(sJobFile)
                rdr.BaseStream.Seek(feat.fpos, IO.SeekOrigin.Begin)
                Dim sRec As String = rdr.ReadLine
                rdr.Close()
                ' A line containing the text :"Nodes: has that text rewritten to NodeCnt:" before
                ' it is copied. Other lines that merely contain "Nodes" are copied as read.
                If sRec.Contains("Nodes") Then
                    sRec = sRec.Replace(":""Nodes:", "NodeCnt:""")
                End If
                sb.AppendLine(sRec)
            End If
        Next
        sFeatures = sb.ToString()
        Return sFeatures
    End Function

    ''' <summary>
    ''' Opens April2014.XLSX from the job file's folder through StartNewApp when that file exists;
    ''' otherwise nothing happens.
    ''' </summary>
    Private Sub CreateContractorJobSheet(sJFL As String)
        Dim sSpreadsheet = IO.Path.GetDirectoryName(sJFL) & "\April2014.XLSX"
        If IO.File.Exists(sSpreadsheet) Then kmtUtils.StartNewApp(sSpreadsheet, "", True, False, False)
        Return
    End Sub

    ''' <summary>
    ''' Looks up a codec by format GUID in the list from GetImageDecoders and returns Nothing when
    ''' none matches. ResampleJPG passes the result to Image.Save as the JPEG codec.
    ''' </summary>
    Private Function GetEncoder(ByVal format As Imaging.ImageFormat) As Imaging.ImageCodecInfo

        Dim codecs As Imaging.ImageCodecInfo() = Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Re-encodes a photo as JPEG at quality 50 into sTarget. Returns False when the source is
    ''' missing or when no target file exists after the save. The target is deleted first, so the
    ''' final existence check reflects this save and not an older copy.
    ''' </summary>
    Private Function ResampleJPG(sSource As String, sTarget As String) As Boolean
        If Not IO.File.Exists(sSource) Then Return False
        kmtUtils.DeleteFile(sTarget)
        ' GDI+ opens and saves by path without Mono's path mapping, so the files go through streams.
        Dim img As Bitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(sSource)))
        Dim myImageCodecInfo As Imaging.ImageCodecInfo
        Dim myEncoder As Imaging.Encoder
        Dim myEncoderParameter As Imaging.EncoderParameter
        Dim myEncoderParameters As Imaging.EncoderParameters
        myImageCodecInfo = GetEncoder(ImageFormat.Jpeg)

        myEncoder = Imaging.Encoder.Quality
        myEncoderParameters = New Imaging.EncoderParameters(1)

        myEncoderParameter = New Imaging.EncoderParameter(myEncoder, 50)
        myEncoderParameters.Param(0) = myEncoderParameter
        Using fsTarget As New IO.FileStream(sTarget, IO.FileMode.Create)
            img.Save(fsTarget, myImageCodecInfo, myEncoderParameters)
        End Using
        If Not IO.File.Exists(sTarget) Then Return False
        Return True
    End Function


    ''' <summary>
    ''' For each job-file line that mentions ".JPG" in any case, every field value containing ".JPG"
    ''' is taken as a file name in the desktop image library. A quality-50 copy is written beside
    ''' the job file and added at the zip root. Returns the number of photos added, or -1 when
    ''' anything throws; mkZipAssignment does not use the count.
    ''' </summary>
    Private Function ScanJobForPhotos(z As Ionic.Zip.ZipFile, sJobFile As String) As Integer
        Dim rdr As New IO.StreamReader(sJobFile)
        Dim iPhotoCount As Integer = 0
        Try
            Do While Not rdr.EndOfStream
                Dim sRec As String = rdr.ReadLine
                If sRec.IndexOf(".JPG", 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                    Dim lstFields As List(Of String) = kmtUtils.ExtractJSONFieldNames(sRec)
                    For Each fld In lstFields
                        Dim sValue As String = kmtUtils.ExtractJSONfield(fld, sRec)
                        If sValue.IndexOf(".JPG", 0, StringComparison.CurrentCultureIgnoreCase) > -1 Then
                            Dim sSource As String = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder & "\" & sValue
                            Dim sTarget As String = IO.Path.GetDirectoryName(sJobFile) & "\" & IO.Path.GetFileName(sSource)
                            If ResampleJPG(sSource, sTarget) Then
                                z.AddFile(sTarget, "\")
                                iPhotoCount += 1
                            End If
                        End If
                    Next
                End If
            Loop
            rdr.Close()
        Catch ex As Exception
            Return -1
        End Try
        Return iPhotoCount
    End Function

    ''' <summary>
    ''' Packs the job file into a .ZFL with the same path and name, so Job~0420.JFL becomes
    ''' Job~0420.ZFL. Any old zip is removed first. On any failure the partial zip is deleted and
    ''' False is returned; btnGo_Click keeps the .JFL only in that case.
    ''' </summary>
    Private Function mkZipAssignment(sJobFile As String, bIncludePhotos As Boolean) As Boolean
        Dim sJobZip As String = IO.Path.ChangeExtension(sJobFile, ".ZFL")
        Try
            kmtUtils.DeleteFile(sJobZip)
            Dim z As New Ionic.Zip.ZipFile(sJobZip)
            z.AddFile(sJobFile, "\")
            If bIncludePhotos Then ScanJobForPhotos(z, sJobFile)
            z.Save()
            ' The resampled copies from ScanJobForPhotos sit in the job's folder. Once the zip is
            ' saved, every .jpg in that folder is removed.
            If bIncludePhotos Then kmtUtils.DeleteFiles(IO.Path.GetDirectoryName(sJobFile), "*.jpg")
        Catch ex As Exception
            kmtUtils.DeleteFile(sJobZip)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Zips each comma-separated map folder into the given outbox folder. The zip name joins the
    ''' parent folder's name and the folder's name with hyphens made underscores, so
    ''' C:\Maps\Town\North-East gives Town-North_East.ZIP. Entries containing "BingMapTiles-" are
    ''' named after themselves, and a .GRP ending is dropped to reach the folder. The first failure
    ''' returns False and skips later entries.
    ''' </summary>
    Private Function ZipMapToOutbox(sMapFoldersList As String, sOutfolder As String)
        Dim sMapList() = sMapFoldersList.Split(",")
        For Each sMapFolderGRP In sMapList
            Dim sMapZipPath As String = sOutfolder & "\" & IO.Path.GetFileNameWithoutExtension(IO.Path.GetDirectoryName(sMapFolderGRP)) & "-" & IO.Path.GetFileNameWithoutExtension(sMapFolderGRP).Replace("-", "_") & ".ZIP"
            If sMapFolderGRP.Contains("BingMapTiles-") Then
                sMapZipPath = sOutfolder & "\" & IO.Path.GetFileNameWithoutExtension(sMapFolderGRP) & ".ZIP"
                If sMapFolderGRP.ToUpper.Contains(".GRP") Then sMapFolderGRP = IO.Path.GetDirectoryName(sMapFolderGRP) & "\" & IO.Path.GetFileNameWithoutExtension(sMapFolderGRP)
            End If
            kmtUtils.DeleteFile(sMapZipPath)
            Try
                Dim z As New Ionic.Zip.ZipFile(sMapZipPath)
                ' Top-level files go to the zip root. Files one folder down go under that folder's
                ' name, and deeper folders are not walked.
                Dim sChildList() As String = IO.Directory.GetFiles(sMapFolderGRP, "*.*")
                For Each sChild In sChildList
                    z.AddFile(sChild, "\")
                Next
                Dim sChildFolderList As String() = IO.Directory.GetDirectories(sMapFolderGRP)
                For Each sChildFolder In sChildFolderList
                    Dim sFiles() As String = IO.Directory.GetFiles(sChildFolder, "*.*")
                    For Each sFile In sFiles
                        z.AddFile(sFile, "\" & IO.Path.GetFileName(sChildFolder))
                    Next
                Next
                z.Save()
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Shows frmMsgBox modally at this form's position with up to five button captions, and returns
    ''' its GetAnswer value. btnGo_Click treats 2 as the second caption.
    ''' </summary>
    Private Function AskQuestion(sQuestion As String, b1 As String, b2 As String, b3 As String, b4 As String, b5 As String) As Integer
        Dim frmResp As New frmMsgBox
        frmResp.myConfigure(sQuestion, b1, b2, b3, b4, b5, "")
        frmResp.Location = Me.Location
        frmResp.ShowDialog()
        Dim iResponse As Integer = frmResp.GetAnswer
        frmResp = Nothing
        Return iResponse
    End Function

    ''' <summary>
    ''' Finds the first "&lt;INSERTFIELD-name&gt;" token and returns its name. A token with no
    ''' closing "&gt;" returns "".
    ''' </summary>
    Private Function GetIDFieldFromTemplate(sFullTemplateContents As String) As String
        Dim iPos As Integer = sFullTemplateContents.IndexOf("<INSERTFIELD-")
        If iPos < 0 Then Return ""
        ' 13 is the length of "<INSERTFIELD-", so iPos moves to the name's first character. For
        ' "x<INSERTFIELD-SiteName>y" the prefix starts at 1, the name at 14 and ">" at 22, giving
        ' "SiteName".
        iPos += 13
        ' The search starts one past the name's first character, so a ">" directly after the
        ' prefix is not taken as the end.
        Dim iEndPos As Integer = sFullTemplateContents.IndexOf(">", iPos + 1)
        If iEndPos <= 0 Then Return ""

        Dim sIDfield As String = sFullTemplateContents.Substring(iPos, iEndPos - iPos)
        Return sIDfield
    End Function

    ''' <summary>
    ''' Runs when Templated.JFL exists in the outbox and the user answers Yes; otherwise it returns
    ''' "". It makes one filled copy of the template for each piece of the body that has a _FOID.
    ''' &lt;PARENTFOID&gt; and &lt;PARENTGEOM&gt; take that record's _FOID and _GEOM. The copies are
    ''' joined with newlines and trimmed.
    ''' </summary>
    Private Function AddTemplatedOptions(sbody As String) As String
        Dim sTemplatePath As String = kmtUtils.GetMyDaldarixDesktopDataFolder() & "\outbox\Templated.JFL"
        If Not IO.File.Exists(sTemplatePath) Then Return ""
        If Not MessageBox.Show("Include JOB template in task assignment", "Console", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Return ""
        End If

        Dim sArr() As String = sbody.Split(Environment.NewLine)
        Dim sResult As String = ""

        For Each sRec In sArr
            Dim sPARENTFOID As String = kmtUtils.ExtractJSONfield("_FOID", sRec)
            Dim sPARENTGEOM As String = kmtUtils.ExtractJSONfield("_GEOM", sRec)
            If sPARENTFOID = "" Then Continue For
            ' The template is read again for each record, so each copy starts from the unfilled
            ' text.
            Dim sTemplateContents As String = IO.File.ReadAllText(sTemplatePath)
            sTemplateContents = sTemplateContents.Trim(Environment.NewLine.ToCharArray())
            sTemplateContents = sTemplateContents.Replace("<PARENTFOID>", sPARENTFOID)
            sTemplateContents = sTemplateContents.Replace("<PARENTGEOM>", sPARENTGEOM)

            ' Each pass replaces one token name with that field's value from the parent record; a
            ' field missing from the record gives whatever ExtractJSONfield returns for it. A token
            ' with no closing ">" ends the passes and stays as written.
            Do While sTemplateContents.Contains("<INSERTFIELD-")
                Dim sInsertField As String = GetIDFieldFromTemplate(sTemplateContents)
                If sInsertField = "" Then Exit Do
                Dim sValue As String = kmtUtils.ExtractJSONfield(sInsertField, sRec)
                sTemplateContents = sTemplateContents.Replace("<INSERTFIELD-" & sInsertField & ">", sValue)
            Loop
            sResult &= sTemplateContents & Environment.NewLine
        Next
        sResult = sResult.Trim(Environment.NewLine.ToCharArray())
        Return sResult
    End Function

    ''' <summary>
    ''' Lists every field whose name does not start with "_" as "name: value". Each entry is
    ''' followed by the two characters backslash and n, because VB string literals have no escapes.
    ''' For example, {_CLASS:"Pole",Height:"9"} gives \nHeight: 9\n.
    ''' </summary>
    Private Function GenSingleRecordDetails(sBody As String) As String
        Dim sResult As String = "\n"
        Dim lst As List(Of String) = kmtUtils.ExtractJSONFieldNames(sBody)
        For Each sfld In lst
            If sfld.StartsWith("_") Then Continue For
            sResult &= sfld & ": " & kmtUtils.ExtractJSONfield(sfld, sBody) & "\n"
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Popup option to "Send Edits Only" par 3.1.0.8
    ''' </summary>
    Private Sub RemoveNonEditted()
        ' A Yes answer narrows _jobFeatures to edited features through FilterByEditted, which also
        ' shrinks the caller's list. Any other answer leaves the list unchanged.
        If Not MessageBox.Show(Me, "Send Edits Only", "Console", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Return
        End If
        FilterByEditted()

    End Sub

    ''' <summary>
    ''' Checks that recipients and a finished feature selection exist. It then writes one job file
    ''' per recipient in that recipient's outbox folder and applies the zip, map, email and
    ''' inbox-copy settings. Each file is marked Queued, and finally the user may choose to send at
    ''' once.
    ''' </summary>
    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        ' An open pick list means a selection has not yet been confirmed with OK, so the click is
        ' ignored.
        If chklst.Visible Then Return
        ' All placeholder texts start with "<", so that prefix means nothing has been chosen.
        If lnkRecipients.Text = "" Or lnkRecipients.Text.StartsWith("<") Then
            MsgBox("At least one recipient must be selected")
            Return
        End If

        ' "<Process>" stays on the link after an include option is picked, until lnkProcess is
        ' clicked and the filter runs.
        If lnkProcess.Visible And lnkProcess.Text.StartsWith("<") Then
            MsgBox("Feature selection not completed")
            Return
        End If

        ' This runs before BuildJobFeatues, so a Yes answer means only edited features are
        ' written.
        If lnkRecipients.Text.Contains("MobileSends") Then RemoveNonEditted() 'Added Feb 2019


        Dim sFeatures As String = lnkFeatures.Text
        If sFeatures.StartsWith("<") Then sFeatures = ""
        Dim sAuditors As String = lnkAuditors.Text
        If sAuditors.StartsWith("<") Then sAuditors = ""

        ' Saved here and read back by the constructor as the next default feature set.
        kmtUtils.SetConfigSetting("LASTFEATURESET", sFeatures)
        Dim sLocation As String = lblLocation.Tag
        Dim sJobFeatures As String = BuildJobFeatues()

        'We can now add this stage add features from a "template"

        sJobFeatures &= AddTemplatedOptions(sJobFeatures)

        Dim sUsers() As String = lnkRecipients.Text.Split(",")
        Dim sOutbox As String = kmtUtils.GetMyDaldarixDesktopDataFolder & "\Outbox"

        Dim sLocationRecord As String = ""
        Dim bAddPhotos As Boolean = False
        Dim bZippedJobs As Boolean = False
        Dim bSendEmail As Boolean = False
        If sJobFeatures.Length > 16 Then sLocation = "" 'Was > 20 if a location is selected then there should be minimum featureset!This suppresses the location marker entry if a featureset is selected
        If sLocation <> "" Then
            ' The road-name route can add several lines from the job file, one for each record
            ' with that road name.
            If _bSetFromRoadname Then
                sLocationRecord = mkLocationRecordFromRoadName(lblLocation.Text)
            Else
                sLocationRecord = mkLocationRecord(sLocation, txtJob.Text)
            End If

        End If

        ' Each of these settings is switched on only by the exact value "1".
        If kmtUtils.GetConfigSetting("ZIPPEDASSIGNMENTS") = "1" Then bZippedJobs = True
        If kmtUtils.GetConfigSetting("ASSIGNMENTPHOTOS") = "1" Then bAddPhotos = True
        If kmtUtils.GetConfigSetting("SENDASSIGNMENTEMAIL") = "1" Then bSendEmail = True

        Dim DB As New kmtDBaccess("")
        For Each sUser In sUsers
            ' Each recipient gets its own suffix, so job name "Survey" might give Survey~0420 and
            ' the file Outbox\<user>\Survey~0420.JFL.
            Dim sJobID As String = txtJob.Text & "~" & GetJobIDSuffix()
            Dim sJobName As String = sOutbox & "\" & sUser & "\" & sJobID & ".JFL"
            Dim sLead As String = mkExtendedJobHeader(txtJob.Text, txtDesc.Text, sUser, sFeatures, sAuditors)
            ' The file holds the header, then the optional location record, then the feature
            ' lines, and ends with one newline.
            If Not sLocationRecord = "" Then sLead = sLead & Environment.NewLine & sLocationRecord
            If Not sJobFeatures = "" Then sLead = sLead & Environment.NewLine & sJobFeatures
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sJobName))
            kmtUtils.WriteCompleteFile(sJobName, sLead & Environment.NewLine)
            If sUser = "External Contractor" Then
                'Return user and location must be copied as well (copy as excel sheet?
                CreateContractorJobSheet(sJobName)
            End If
            ' On success only the .ZFL remains in the outbox. On failure the .JFL stays and a
            ' message is shown.
            If bZippedJobs Then
                If mkZipAssignment(sJobName, bAddPhotos) Then
                    kmtUtils.DeleteFile(sJobName)
                Else
                    Windows.Forms.MessageBox.Show("Problem Compressing Assignment")
                End If

            End If
            ' The map zips are rebuilt for each recipient and land in that recipient's outbox
            ' folder.
            If chkSendMap.CheckState = CheckState.Checked Then
                ZipMapToOutbox(lblMapsToSend.Tag, sOutbox & "\" & sUser)
            End If
            If bSendEmail Then
                Dim db2 As New kmtDBaccess("")

                Dim sAssignment As String
                Dim user As kmtDBaccess.clsUser = db2.GetUserDetails(sUser)
                ' Nothing is emailed when the user has no record or no email address.
                If Not user Is Nothing Then
                    sAssignment = sUser & ", you have been assigned a job '" & sJobID & "'. Please use your device to retrieve and continue."
                    ' At most one line feed (each record ends with one) means at most one feature
                    ' record, so its fields are listed in the email.
                    If kmtUtils.getCharCount(sJobFeatures, vbLf) <= 1 Then
                        sAssignment &= GenSingleRecordDetails(sJobFeatures)
                    End If
                    If Not user.sEmail = "" Then
                        kmtUtils.CreateEmailMessage(user.sEmail, "K-Matic Job Assignment Notification", sAssignment)
                    End If
                End If
            End If
            If kmtUtils.GetConfigSetting("COPYASSIGNMENTSTOINBOX") = "1" Then kmtUtils.CopyFile(sJobName, kmtUtils.GetMyDaldarixDesktopDataFolder & "\inbox\" & IO.Path.GetFileName(sJobName))
            ' The status is recorded against the .JFL path, even when that file was replaced by a
            ' zip.
            DB.UpdateJobStatus(sJobName, sUser, "Queued")
        Next
        ' The form is hidden before the modal question is shown.
        Me.Hide() 'Be pre-emptive

        Dim sCloudOption As String = ""

        ' The second caption is "Send Now" only when DISABLECLOUD is exactly "0"; otherwise it is
        ' empty.
        If kmtUtils.GetConfigSetting("DISABLECLOUD") = "0" Then sCloudOption = "Send Now"

        Dim iResponse As Integer = AskQuestion("Assignment '" & txtJob.Text & "' Queued for transfer", "OK", sCloudOption, "", "", "")
        If iResponse = 2 Then
            RaiseEvent eSendNow()
        End If
        ' Closing raises FormClosing, which fires eResetAssignmentLocation, eFilterComplete and
        ' eClosed.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sets the starting values. The job name comes from the current day, month and time in
    ''' ddMMM-HHmm form. The link texts get placeholders beginning with "&lt;", and the feature set
    ''' comes from LASTFEATURESET. The auditor controls show only when AUDITEDASSIGNMENTS is "1".
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtJob.Text = Date.Now.ToString("ddMMM") & "-" & Date.Now.ToString("HHmm")
        txtDesc.Text = "Office assigned job"
        SetLocationDesc("<No location>", "", False)
        lnkFeatures.Text = kmtUtils.GetConfigSetting("LASTFEATURESET")
        If lnkFeatures.Text = "" Then lnkFeatures.Text = "<User controlled>"
        lnkRecipients.Text = "<No recipients>"
        lnkAuditors.Text = "<No auditor required>"
        lnkIncludeFeatures.Text = "<No features>"
        If kmtUtils.GetConfigSetting("AUDITEDASSIGNMENTS") = "1" Then
            lnkAuditors.Visible = True
            Label6.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Looks at no more than the first ten features and uses the first non-empty RefCode as the job
    ''' name. If none has one, txtJob is left unchanged.
    ''' </summary>
    Sub LookForSpecificJobName()
        Dim i As Integer = 0
        Dim iTop As Integer = _jobFeatures.Count
        If iTop > 10 Then iTop = 10
        Dim sJobID As String = ""
        Do While i < iTop
            Dim feat As kmtDataEngine.kmtFeature = _jobFeatures(i)
            Dim sDat As String = feat.GetFullSourceData
            Dim sRef As String = kmtUtils.ExtractJSONfield("RefCode", sDat)
            If Not sRef = "" Then
                sJobID = sRef
                Exit Do
            End If
            i += 1
        Loop
        If sJobID = "" Then Return
        txtJob.Text = sJobID
    End Sub

    ''' <summary>
    ''' Ticks each named item found in chklst. Names not in the list are ignored, and ticks already
    ''' set are kept.
    ''' </summary>
    Private Sub SelectDefaults(sDefaults As String)
        Dim sList() As String = sDefaults.Split(",")
        For Each sItem In sList
            Dim i As Integer = chklst.Items.IndexOf(sItem)
            If i > -1 Then chklst.SetItemChecked(i, True)
        Next

    End Sub

    ''' <summary>
    ''' Fills chklst with user names and shows it along with the OK button. Tag records which link
    ''' asked, "2" for recipients and "3" for auditors, so btnOK_Click knows where the result goes.
    ''' The list is widened to end at btnGo's right edge. Exceptions are swallowed, so a failure
    ''' before the list is shown means nothing appears.
    ''' </summary>
    Private Sub loadUserList(sFunction As String, sDefault As String)
        chklst.Items.Clear()
        Try
            chklst.Tag = sFunction
            Dim DB As New kmtDBaccess("")
            Dim lstDetails As List(Of kmtDBaccess.clsUser) = DB.GetUserList(False)
            For Each user In lstDetails
                chklst.Items.Add(user.sName)
            Next
            chklst.Width = btnGo.Left + btnGo.Width - chklst.Left
            btnOK.Width = chklst.Width
            chklst.BringToFront()
            chklst.Visible = True
            btnOK.Visible = True
            ' Re-ticks the names already on the link unless it still shows its placeholder.
            If Not sDefault.StartsWith("<") Then SelectDefaults(sDefault)
            Return

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lists the files in the forms folder by name without extension, skipping JOBCARD and SETTINGS
    ''' in any letter case. Tag "1" marks the list as the feature-set picker.
    ''' </summary>
    Private Sub LoadFeatureList()
        chklst.Items.Clear()
        chklst.Tag = "1"
        Dim files() As String = IO.Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder())
        For Each sFile In files
            sFile = System.IO.Path.GetFileNameWithoutExtension(sFile)
            If sFile.ToUpper <> "JOBCARD" And sFile.ToUpper <> "SETTINGS" Then chklst.Items.Add(sFile)
        Next
        chklst.BringToFront()
        chklst.Visible = True
        btnOK.Visible = True
        If lnkFeatures.Text.StartsWith("<") Then Return
        SelectDefaults(lnkFeatures.Text)
    End Sub

    Private Sub lnkFeatures_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFeatures.LinkClicked
        LoadFeatureList()
    End Sub

    ''' <summary>
    ''' Joins the ticked items in list order with commas and drops the trailing comma. Ticking A and
    ''' C gives "A,C", and ticking none gives "".
    ''' </summary>
    Private Function CompileSelectedList() As String
        Dim sList As String = ""
        For i = 0 To chklst.Items.Count - 1
            If chklst.GetItemChecked(i) Then
                sList &= chklst.Items(i).ToString & ","
            End If
        Next
        If Not sList = "" Then sList = sList.Substring(0, sList.Length - 1)
        Return sList
    End Function

    ''' <summary>
    ''' Copies the ticked names to the link chosen by chklst.Tag, falling back to that link's "&lt;"
    ''' placeholder when nothing is ticked, then hides the list. lnkSave appears once a feature set
    ''' has been confirmed.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click


        If chklst.Tag = "1" Then
            lnkFeatures.Text = CompileSelectedList()
            If lnkFeatures.Text = "" Then lnkFeatures.Text = "<User controlled>"
            lnkSave.Visible = True
        ElseIf chklst.Tag = "2" Then
            lnkRecipients.Text = CompileSelectedList()
            If lnkRecipients.Text = "" Then lnkRecipients.Text = "<No recipients>"
        ElseIf chklst.Tag = "3" Then
            lnkAuditors.Text = CompileSelectedList()
            If lnkAuditors.Text = "" Then lnkAuditors.Text = "<No auditor required>"
        End If
        chklst.Visible = False
        btnOK.Visible = False


    End Sub

    Private Sub lnkRecipients_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRecipients.LinkClicked
        loadUserList("2", lnkRecipients.Text)
    End Sub

    Private Sub SelectAll()
        For i = 0 To chklst.Items.Count - 1
            chklst.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Ctrl+A ticks every item in the open list.
    ''' </summary>
    Private Sub chklst_KeyDown(sender As Object, e As KeyEventArgs) Handles chklst.KeyDown
        If e.Control Then
            If e.KeyCode = Keys.A Then
                SelectAll()
            End If
        End If

    End Sub

    Private Sub chklst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chklst.SelectedIndexChanged

    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub lnkAuditors_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAuditors.LinkClicked
        loadUserList("3", lnkAuditors.Text)

    End Sub

    ''' <summary>
    ''' lblLocation.Tag carries the geometry text read by btnGo_Click and FilterByPolygon. When the
    ''' road-name flag is set, the description also becomes the job name.
    ''' </summary>
    Sub SetLocationDesc(sDesc As String, sGEOM As String, bSetFromRoadname As Boolean)
        lblLocation.Text = sDesc
        lblLocation.Tag = sGEOM
        _bSetFromRoadname = bSetFromRoadname
        If bSetFromRoadname Then txtJob.Text = sDesc
    End Sub

    ''' <summary>
    ''' Raises the three events in this order both after sending and when the form is simply
    ''' dismissed.
    ''' </summary>
    Private Sub frmAssign_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing 'Used when the assignment form is just reset par 3.1.0.4
        RaiseEvent eResetAssignmentLocation()
        RaiseEvent eFilterComplete()
        RaiseEvent eClosed()
    End Sub

    Private Sub PersonaliseMe()
        ' The two buttons are recoloured only when isELTARELConsole returns True.
        If kmtUtils.isELTARELConsole Then
            btnGo.BackColor = kmtUtils.GetHeroColor
            btnOK.BackColor = kmtUtils.GetHeroColor
        End If
    End Sub

    Private Sub frmAssign_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolTips.AddToolTIps(sender)
        PersonaliseMe()
    End Sub

    Private Sub lnkReset_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReset.LinkClicked
        SetLocationDesc("<No location>", "", False)
        RaiseEvent eResetAssignmentLocation()
    End Sub

    Private Sub lnkIncludeFeatures_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkIncludeFeatures.LinkClicked
        ' The combo box is lined up with lnkFeatures and stays visible until a choice is made.
        cboIncludeFeatures.Left = lnkFeatures.Left
        cboIncludeFeatures.Visible = True

    End Sub

    ''' <summary>
    ''' Will extract those features in transfer stated in base layer screen at time of etxraction
    ''' </summary>
    ''' <param name="dptWindow"></param>
    Sub FilterByScreen(dptWindow As kmtMaths.dRECT3d)
        ' A manual index is used so removals do not skip items; the index advances only when a
        ' feature is kept. Only type-1 features are tested, by whether their first node lies
        ' between the window's lower-left and upper-right corners. Every other type is kept.
        Dim i As Integer = 0
        Do While i < _jobFeatures.Count
            Dim feat As kmtDataEngine.kmtFeature = _jobFeatures(i)
            Dim bInclude As Boolean = False
            If feat.iFeaturetype = 1 Then
                Dim pt As kmtMaths.dPT3d = feat.NodeList(0)
                If kmtMaths.is_between(pt, dptWindow.pLL, dptWindow.pUR) Then bInclude = True
            Else
                bInclude = True
            End If

            If bInclude Then
                i += 1
            Else
                _jobFeatures.RemoveAt(i)
            End If
        Loop
        lnkProcess.Text = _jobFeatures.Count & " Features selected"
        RaiseEvent eFilterComplete()
    End Sub

    ''' <summary>
    ''' Keeps features inside the polygon held in lblLocation.Tag, using the bounding rectangle as a
    ''' quick pre-test before the exact polygon test. Type 1 is tested by its first node, types 2
    ''' and 3 are kept when any node is inside, and other types are kept. A missing polygon or fewer
    ''' than 3 nodes returns Nothing, which is 0 here, with the list untouched.
    ''' </summary>
    Private Function FilterByPolygon() As Integer
        Dim sJobPoly As String = lblLocation.Tag
        If Not sJobPoly.StartsWith("POLYGON") Then
            MsgBox("Assignment area not defined")
            Return Nothing
        End If
        Dim lstNodes As New List(Of kmtMaths.dPT3d)
        kmtMaths.WKTtoPTS(sJobPoly, lstNodes)
        If lstNodes.Count < 3 Then
            MsgBox("Assignment area not fully defined")
            Return Nothing
        End If
        Dim dRect As kmtMaths.dRECT3d = kmtMaths.GetNodeListRectangle(lstNodes)
        Dim i As Integer = 0
        Do While i < _jobFeatures.Count
            Dim feat As kmtDataEngine.kmtFeature = _jobFeatures(i)
            Dim bInclude As Boolean = False
            If feat.iFeaturetype = 1 Then
                Dim pt As kmtMaths.dPT3d = feat.NodeList(0)
                If kmtMaths.is_between(pt, dRect.pLL, dRect.pUR) Then
                    If kmtMaths.PointInActualPolygon(pt, lstNodes) Then bInclude = True
                End If
            ElseIf feat.iFeaturetype = 2 Or feat.iFeaturetype = 3 Then
                For Each pt In feat.NodeList
                    If kmtMaths.is_between(pt, dRect.pLL, dRect.pUR) Then
                        If kmtMaths.PointInActualPolygon(pt, lstNodes) Then bInclude = True
                    End If
                Next

            Else
                bInclude = True
            End If
            If bInclude Then
                i += 1
            Else
                _jobFeatures.RemoveAt(i)
            End If
        Loop
        RaiseEvent eFilterComplete()
        Return _jobFeatures.Count
    End Function

    ''' <summary>
    ''' Keeps only features whose source data has a non-empty _EDITTED value, using the same
    ''' in-place removal as the other filters.
    ''' </summary>
    Public Sub FilterByEditted() 'par 3.1.0.8 remove non editted fromn transmit list
        Dim i As Integer = 0
        Do While i < _jobFeatures.Count
            Dim feat As kmtDataEngine.kmtFeature = _jobFeatures(i)
            Dim bInclude As Boolean = False
            Dim sDAT As String = feat.GetFullSourceData
            If Not kmtUtils.ExtractJSONfield("_EDITTED", sDAT) = "" Then
                bInclude = True
            End If

            If bInclude Then
                i += 1
            Else
                _jobFeatures.RemoveAt(i)
            End If
        Loop
        lnkProcess.Text = _jobFeatures.Count & " Features selected"
        RaiseEvent eFilterComplete()
    End Sub

    ''' <summary>
    ''' Index 0 hides lnkProcess, so BuildJobFeatues returns "" and no features are written. Any
    ''' other choice shows "&lt;Process&gt;", which blocks sending until lnkProcess is clicked.
    ''' </summary>
    Private Sub cboIncludeFeatures_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIncludeFeatures.SelectedIndexChanged
        lnkIncludeFeatures.Text = cboIncludeFeatures.SelectedItem
        cboIncludeFeatures.Visible = False
        If cboIncludeFeatures.SelectedIndex > 0 Then
            lnkProcess.Text = "<Process>"
            lnkProcess.Visible = True
        Else
            lnkProcess.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps a reference to the given list rather than a copy. The process link shows only when the
    ''' count is between 1 and 4999; otherwise it keeps its earlier state.
    ''' </summary>
    Public Sub SetJobFeatureList(DataEngineJobFeatures As List(Of kmtDataEngine.kmtFeature), mEngine As kmtMapEngine)
        _jobFeatures = DataEngineJobFeatures
        _mEngine = mEngine
        If _jobFeatures.Count > 0 And _jobFeatures.Count < 5000 Then
            lnkProcess.Text = _jobFeatures.Count & " Features selected"
            lnkProcess.Visible = True
            lnkIncludeFeatures.Text = "All loaded features"
        End If

    End Sub

    ''' <summary>
    ''' Offers the given map for sending only if its index file exists and was written within the
    ''' last 8 hours. A .GRP ending is removed and \index.inx is added unless the path already
    ''' contains "index", so C:\Maps\Town.GRP is checked as C:\Maps\Town\index.inx. When the map
    ''' passes, Tag holds the path as given and chkSendMap is ticked; otherwise both are cleared.
    ''' </summary>
    Public Sub SetLocalMaps(sLocalMap As String)
        lblMapsToSend.Visible = True
        chkSendMap.Visible = True

        If Not sLocalMap = "" Then
            Dim sCurrentMap As String = sLocalMap
            If sCurrentMap.ToUpper.Contains(".GRP") Then sCurrentMap = sCurrentMap.Replace(".GRP", "") 'Becuase of case warning
            If Not sCurrentMap.Contains("index") Then sCurrentMap = sCurrentMap & "\index.inx"
            If Not IO.File.Exists(sCurrentMap) Then
                sLocalMap = ""
            Else
                If FileAgeInHours(sCurrentMap) > 8 Then sLocalMap = "" 'Only include maps < 8 hours old
            End If
        End If

        If Not sLocalMap = "" Then
            lblMapsToSend.Text = IO.Path.GetFileName(sLocalMap)
            lblMapsToSend.Tag = sLocalMap
            chkSendMap.CheckState = CheckState.Checked
            lblAddAnotherMap.Visible = True
        Else
            chkSendMap.CheckState = CheckState.Unchecked
            lblMapsToSend.Text = "<Click to Select>"
            lblMapsToSend.Tag = ""
        End If 'par 3.3.0.4 allow a local map to be added to the assignment (I expect a **.GRP to be sent)
    End Sub

    ''' <summary>
    ''' Returns the hours since the file's last write, for example 9.5 for a file written nine and a
    ''' half hours earlier. Returns -1 when the file is missing; both callers check that the file
    ''' exists first.
    ''' </summary>
    Private Function FileAgeInHours(sFile As String) As Double 'Par 3.1.0.7
        If Not IO.File.Exists(sFile) Then Return -1
        Dim dtCreated As Date = IO.File.GetLastWriteTime(sFile)
        Return Date.Now.Subtract(dtCreated).TotalHours
    End Function

    ''' <summary>
    ''' Adds a map's folder to Tag and its file name to the label, comma separated, when the file
    ''' exists and is at most 8 hours old. The comma is added only when Tag already holds something.
    ''' </summary>
    Public Sub AddLocalMaps(sLocalMap As String)
        Dim sDelim As String = ""

        If Not IO.File.Exists(sLocalMap) Then Return
        If FileAgeInHours(sLocalMap) > 8 Then Return
        If Not lblMapsToSend.Tag = "" Then sDelim = ","

        lblMapsToSend.Tag += sDelim & IO.Path.GetDirectoryName(sLocalMap)
        lblMapsToSend.Text &= sDelim & IO.Path.GetFileName(sLocalMap)
    End Sub

    ''' <summary>
    ''' Runs the filter named by words in the include text: "within" runs the polygon filter, "all"
    ''' keeps the list as it is, and "screen" raises eStartFilterByScreen, leaving the count to
    ''' FilterByScreen. "within" is checked before "all", so text containing both takes the polygon
    ''' filter.
    ''' </summary>
    Private Sub lnkProcess_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProcess.LinkClicked
        Dim iCount As Integer = 0
        If lnkIncludeFeatures.Text.ToLower.Contains("within") Then
            iCount = FilterByPolygon()
        ElseIf lnkIncludeFeatures.Text.ToLower.Contains("all") Then
            iCount = _jobFeatures.Count
        ElseIf lnkIncludeFeatures.Text.ToLower.Contains("screen") Then
            RaiseEvent eStartFilterByScreen()
            Return
        Else
            Return
        End If
        lnkProcess.Text = iCount & " Features selected"
    End Sub

    ''' <summary>
    ''' After a Yes answer, saves the feature-set text under AUTOASSIGNFEATURELIST with its commas
    ''' turned into "+".
    ''' </summary>
    Private Sub lnkSave_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSave.LinkClicked
        Dim sList As String = lnkFeatures.Text
        If lnkFeatures.Text.StartsWith("<") Then sList = ""
        Dim bAnswer As MsgBoxResult = MsgBox("Save this feature set '" & lnkFeatures.Text & "'for use with AutoAssignments", MsgBoxStyle.YesNo)
        If bAnswer = MsgBoxResult.Yes Then kmtUtils.SetConfigSetting("AUTOASSIGNFEATURELIST", lnkFeatures.Text.Replace(",", "+"))
    End Sub

    ''' <summary>
    ''' Asks for a route name and a route field name, defaulting to SiteName; leaving either empty
    ''' stops. Each feature becomes a record with its class, FOID, WKT geometry, _EDITTED set to now
    ''' and the route field. The records are written to an inbox file named by MkUnique from
    ''' AssignRoutes.JFL.
    ''' </summary>
    Private Sub lnkSetRoute_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSetRoute.LinkClicked
        Dim sRoute As String = InputBox("Enter New Assignment Route Name", "Set InspectionRoute Field", "")
        If sRoute = "" Then Return
        Dim sRouteFieldName As String = InputBox("Enter Route Field Name", "Set Route Field Name", "SiteName")
        If sRouteFieldName = "" Then Return
        Dim sb As New Text.StringBuilder()
        For Each F As kmtDataEngine.kmtFeature In _jobFeatures
            Dim sWKT As String = F.GetWKT
            Dim sRec = "{_CLASS:""" & F.sCLASS & """,_FOID:""" & F.sFOID & """,_GEOM:""" & sWKT & """,_EDITTED:""" &
                kmtUtils.StandardDate(Date.Now, True) & """," & sRouteFieldName & ":""" & sRoute & """},"
            sb.AppendLine(sRec)

        Next
        Dim sFilename As String = kmtUtils.MkUnique(kmtUtils.GetMyDaldarixDesktopDataFolder & "\inbox\AssignRoutes.JFL")
        IO.File.WriteAllText(sFilename, sb.ToString())


    End Sub

    ''' <summary>
    ''' Configures and shows the dialog, then returns FileName as it stands afterwards without
    ''' checking the dialog result. SelectGRPToSend passes an empty default and treats "" as no
    ''' choice.
    ''' </summary>
    Private Function SelectFile(d As FileDialog, sTitle As String, sInitFolder As String, sDefault As String, sFilter As String) As String
        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        Dim okyn As DialogResult = d.ShowDialog()
        Dim sChosenFilename As String = d.FileName
        Return sChosenFilename
    End Function

    ''' <summary>
    ''' Stores the chosen map's folder in Tag, which is the list ZipMapToOutbox later zips, and its
    ''' file name in the label. Append mode adds both after a comma; otherwise they replace what was
    ''' there.
    ''' </summary>
    Private Sub SelectGRPToSend(bAppend As Boolean)
        Dim sGRPToSend As String = SelectFile(myOpenFileDialog, "Select Background Map", "", "", "Vector Background *.GRP|*.GRP|Raster Background *.INX|*.INX")
        If sGRPToSend = "" Then Return
        If Not bAppend Then

            lblMapsToSend.Tag = IO.Path.GetDirectoryName(sGRPToSend)
            lblMapsToSend.Text = IO.Path.GetFileName(sGRPToSend)
        Else

            lblMapsToSend.Tag += "," & IO.Path.GetDirectoryName(sGRPToSend)
            lblMapsToSend.Text &= "," & IO.Path.GetFileName(sGRPToSend)
        End If
        lblAddAnotherMap.Visible = True

    End Sub

    Private Sub lblMapsToSend_Click(sender As Object, e As EventArgs) Handles lblMapsToSend.Click
        SelectGRPToSend(False)
    End Sub

    Private Sub lblAddAnotherMap_Click(sender As Object, e As EventArgs) Handles lblAddAnotherMap.Click
        SelectGRPToSend(True)

    End Sub

    Private Sub ChkSendMap_CheckedChanged(sender As Object, e As EventArgs) Handles chkSendMap.CheckedChanged

    End Sub
End Class
