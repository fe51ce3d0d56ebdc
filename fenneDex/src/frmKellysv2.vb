''' <summary>
''' Manages one survey project as two parallel folder trees, a raw root and a processed root, each
''' laid out as project, road, data set (CatsEye, Reflectivity or MX7), section and lane. The setup
''' tab creates the raw lane folders. Each of the other three tabs scans the raw tree, checks every
''' lane against its twin under the processed root, and shows a row of tick boxes per lane. Context
''' menus on those rows run per-lane steps that read raw files and write JPGs and JFL record files
''' into the processed twin. The cats-eye steps place each image by interpolating GPS log points at
''' the image's time. Finished JFL files reach the host as a path raised through eLoadJFL.
''' </summary>
Public Class frmKellysv2


    ''' <summary>
    ''' Raised with the full path of a JFL file: one lane's cats-eye, reflectivity or MX7 file, or
    ''' the combined file built from the whole processed tree. For the cats-eye file only the lane
    ''' folder is checked to exist before raising, not the file itself.
    ''' </summary>
    Public Event eLoadJFL(sJFL As String)


    ''' <summary>
    ''' Roots of the raw and processed trees, filled in the Load handler from config settings, with
    ''' folders under GetMyDaldarixFolder as defaults. Per-lane paths are built by appending
    ''' project, road, data set, section and lane to either root, so the two trees must keep the
    ''' same layout for a lane's raw and processed folders to pair up.
    ''' </summary>
    Dim _sRootRAW As String = ""
    Dim _sRootPROCESSED As String = ""

    ''' <summary>
    ''' Climbs iLevel parent folders from sKML and returns that folder's name. For a lane path
    ''' root\Proj\A1\CatsEye\MainLine\EB Edge, level 0 gives "EB Edge", level 1 "MainLine", 2
    ''' "CatsEye" and 3 "A1". Level 0 returns the last path part unchanged.
    ''' </summary>
    Private Function GetFolderLevel(iLevel As Integer, sKML As String) As String
        Dim sThis As String = sKML
        For i = 1 To iLevel
            sThis = System.IO.Path.GetDirectoryName(sThis)
        Next
        Return System.IO.Path.GetFileName(sThis)
    End Function


    ''' <summary>
    ''' Each subfolder directly under the raw root becomes one project entry in the combo box. Files
    ''' in the root are ignored, and the list is cleared first so that repeated calls do not
    ''' duplicate entries.
    ''' </summary>
    Private Sub LoadProjects()
        Dim sDirs() As String = System.IO.Directory.GetDirectories(_sRootRAW)

        cboProjects.Items.Clear()


        For Each sDir In sDirs
            cboProjects.Items.Add(System.IO.Path.GetFileName(sDir))
        Next
    End Sub
    ''' <summary>
    ''' Only iType 1 does anything. It stacks all four panels at Panel1's position so that the tab
    ''' labels can switch between them by visibility alone, sizes the window to fit, and fills the
    ''' project list.
    ''' </summary>
    Public Sub myInit(iType As Integer)
        If iType = 1 Then
            Panel1.Left = 0
            Panel1.Visible = True

            Panel2.Location = Panel1.Location
            Panel2.Visible = False
            Panel3.Location = Panel1.Location
            Panel3.Visible = False
            Panel4.Location = Panel1.Location
            Panel4.Visible = False

            Me.Width = Panel2.Width + 20
            Me.Height = Panel1.Top + Panel1.Height + 60
            ' LoadProjects reads _sRootRAW, which is set in the Load handler, so the form must
            ' already be loaded when this runs.
            LoadProjects()

        End If
    End Sub

    ''' <summary>
    ''' An empty config setting falls back to the default folder, so both roots are never left empty
    ''' after Load.
    ''' </summary>
    Private Sub frmKellysv2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _sRootRAW = GetConfigSetting("KELLYROOTRAW")
        If _sRootRAW = "" Then
            _sRootRAW = GetMyDaldarixFolder() + "\source\RawData"
        End If
        _sRootPROCESSED = GetConfigSetting("KELLYROOTPROCESSED")
        If _sRootPROCESSED = "" Then
            _sRootPROCESSED = GetMyDaldarixFolder() + "\source\ProcessedData"
        End If

        ' Only the raw root is created here. Processed lane folders are created later by the steps
        ' that write into them.
        System.IO.Directory.CreateDirectory(_sRootRAW)

        ' The box is disabled while its text is filled so that its TextChanged handler does not
        ' write the value it just read back to config.
        txtCamToGPSOffset.Enabled = False
        txtCamToGPSOffset.Text = GetConfigSetting("txtCamToGPSOffset")
        txtCamToGPSOffset.Enabled = True
        ' Opens on the setup panel, which is the one tab that does no disk scan.
        SelectTab(1)
    End Sub
    ''' <summary>
    ''' Builds the raw lane folders for one new road from the form's options. For road "A1",
    ''' east/west, lanes Edge and Centre, it makes MX7\MainLine\EB and \WB, and CatsEye\MainLine\EB
    ''' Edge, EB Centre, WB Edge and WB Centre, with the same four under Reflectivity. The
    ''' "direction lane" folder names are later read back by CoorindateImages to find direction and
    ''' line position.
    ''' </summary>
    Private Sub CreateRawFolders()
        Dim sProject As String = cboProjects.Text
        Dim sRoad As String = txtNewRoad.Text
        Dim sRoads As New List(Of String)
        Dim sDirection As New List(Of String)
        Dim sLanes As New List(Of String)
        sRoads.Add("MainLine")

        If optEW.Checked = True Then
            sDirection.Add("EB")
            sDirection.Add("WB")
        ElseIf optNS.Checked = True Then
            sDirection.Add("NB")
            sDirection.Add("SB")
        Else
            ' With neither option checked, a single "SD" direction is used.
            sDirection.Add("SD")
        End If

        ' The empty first entry lets the MX7 folders be made once per direction even when no lanes
        ' are ticked. CatsEye and Reflectivity folders are made only for real lane names.
        sLanes.Add("")
        For Each vLane In chkLanes.CheckedItems
            sLanes.Add(vLane.ToString)
        Next

        For Each sThisRoad As String In sRoads

            For Each sLane As String In sLanes
                For Each sDir As String In sDirection
                    ' This MX7 path does not depend on the lane, so it is built again for every
                    ' lane entry. Creating a folder that already exists does nothing.
                    Dim sRawMXFolder As String = _sRootRAW & "\" & sProject & "\" & sRoad & "\MX7\" & sThisRoad & "\" & sDir
                    If Me.chkCreateMX.CheckState = CheckState.Checked Then
                        System.IO.Directory.CreateDirectory(sRawMXFolder)
                    End If
                    If sLane <> "" Then
                        Dim sRawCatsEyeFolder As String = _sRootRAW & "\" & sProject & "\" & sRoad & "\CatsEye\" & sThisRoad & "\" & sDir & " " & sLane
                        If Me.chkCreateCatsEye.CheckState = CheckState.Checked Then
                            System.IO.Directory.CreateDirectory(sRawCatsEyeFolder)
                        End If
                        Dim sRawReflectFolder As String = _sRootRAW & "\" & sProject & "\" & sRoad & "\Reflectivity\" & sThisRoad & "\" & sDir & " " & sLane
                        If Me.chkCreateReflect.CheckState = CheckState.Checked Then
                            System.IO.Directory.CreateDirectory(sRawReflectFolder)
                        End If

                    End If
                Next
            Next
        Next

    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        CreateRawFolders()
        MessageBox.Show("Folders Created")
        StartNewApp(_sRootPROCESSED, "", False, False, False)
    End Sub
    ''' <summary>
    ''' Returns every lane folder found under project\road\sDataSet\section for all roads of a
    ''' project. The project root must exist, because listing it is outside the Try. An empty list
    ''' means no lanes were found in any road.
    ''' </summary>
    Private Function GetAllDataSets(sProjectRoot As String, sDataSet As String) As List(Of String)
        Dim sReturns As New List(Of String)

        Dim sRoads() As String = System.IO.Directory.GetDirectories(sProjectRoot)

        For Each sRoad In sRoads
            Try
                Dim sSecs() As String = System.IO.Directory.GetDirectories(sRoad & "\" & sDataSet)
                For Each sSec In sSecs
                    Dim sLanes As String() = System.IO.Directory.GetDirectories(sSec)
                    For Each sLane In sLanes
                        sReturns.Add(sLane)
                    Next
                Next
            Catch ex As Exception
                ' A road without this data set folder, or one that cannot be listed, shows a
                ' message, and the scan moves on to the next road, so one bad road does not empty
                ' the grid.
                MessageBox.Show("Problem in:" & sRoad & " DataSet " & sDataSet)
            End Try
        Next
        Return sReturns
    End Function
    ''' <summary>
    ''' Refills the cats-eye grid with one row per raw lane. The four tick boxes are filled by
    ''' counting files in the raw lane folder and in its processed twin. With no project chosen the
    ''' grid is left as it was.
    ''' </summary>
    Private Sub LoadCatsEysProgress()

        If cboProjects.Text = "" Then
            Return
        End If

        Dim sLanes As List(Of String) = GetAllDataSets(_sRootRAW & "\" & cboProjects.Text, "CatsEye")
        gridCatsEye.Rows.Clear()
        For Each sLane In sLanes

            ' Lane paths end in road\CatsEye\section\lane, so level 3 is the road, 1 the section
            ' and 0 the lane (level 2 is the data set name).
            Dim sRoad As String = GetFolderLevel(3, sLane)
            Dim sSec As String = GetFolderLevel(1, sLane)
            Dim sLan As String = GetFolderLevel(0, sLane)

            Dim bCopied As Boolean = False
            Dim bLoggsCopied As Boolean = False
            Dim bPrepared As Boolean = False
            Dim bGPSCopied As Boolean = False

            ' More than 10 BMPs counts as copied and any LOG file as logs copied. A lane with 10
            ' or fewer images shows as not copied.
            If GetFilesAnyCase(sLane, "*.BMP").Length > 10 Then bCopied = True
            If GetFilesAnyCase(sLane, "*.LOG").Length > 0 Then bLoggsCopied = True


            ' Same road, section and lane under the processed root. The JPGs here come from
            ' ProcessBMPToJPG.
            Dim sProcessedCatsEyeFolder As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSec & "\" & sLan
            If GetFileCount(sProcessedCatsEyeFolder, "*.JPG") > 10 Then bPrepared = True
            If GetFileCount(sProcessedCatsEyeFolder, "CatsEyeRating.MRK") > 0 Then bGPSCopied = True

            gridCatsEye.Rows.Add(sRoad, sSec, sLan, bCopied, bLoggsCopied, bPrepared, bGPSCopied)
        Next

    End Sub
    ''' <summary>
    ''' Reflectivity lanes count as copied when any KMZ is in the raw folder, and as processed when
    ''' any JFL is in the processed twin, which ImportReflectivityKMZ writes.
    ''' </summary>
    Private Sub LoadReflectivityProjectStatus()

        If cboProjects.Text = "" Then
            Return
        End If
        Dim sLanes As List(Of String) = GetAllDataSets(_sRootRAW & "\" & cboProjects.Text, "Reflectivity")
        dgReflectivity.Rows.Clear()
        For Each sLane In sLanes

            Dim sRoad As String = GetFolderLevel(3, sLane)
            Dim sSec As String = GetFolderLevel(1, sLane)
            Dim sLan As String = GetFolderLevel(0, sLane)
            Dim bCopied As Boolean = False
            Dim bProcessed As Boolean = False
            If GetFilesAnyCase(sLane, "*.KMZ").Length > 0 Then bCopied = True

            Dim sProcessedPath As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\" & sSec & "\" & sLan
            If GetFileCount(sProcessedPath, "*.JFL") > 0 Then bProcessed = True

            dgReflectivity.Rows.Add(sRoad, sSec, sLan, bCopied, bProcessed)
        Next
    End Sub

    Private Sub LoadMXProjectStatus()
        If cboProjects.Text = "" Then
            Return
        End If

        Dim sLanes As List(Of String) = GetAllDataSets(_sRootRAW & "\" & cboProjects.Text, "MX7")
        dgMX.Rows.Clear()

        For Each sLane In sLanes

            Dim sRoad As String = GetFolderLevel(3, sLane)
            Dim sSec As String = GetFolderLevel(1, sLane)
            Dim sLan As String = GetFolderLevel(0, sLane)
            Dim bCopied As Boolean = False
            Dim bProcessed As Boolean = False

            ' Copied needs both a JPG and a panorama1.csv in the raw lane, which matches what
            ' ImportMXPanorama first looks for.
            If GetFilesAnyCase(sLane, "*.JPG").Length > 0 And GetFileCount(sLane, "panorama1.csv") > 0 Then bCopied = True

            Dim sProcessedPath As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\MX7\" & sSec & "\" & sLan
            If GetFileCount(sProcessedPath, "*.JPG") > 0 Then bProcessed = True

            dgMX.Rows.Add(sRoad, sSec, sLan, bCopied, bProcessed)
        Next

    End Sub
    ''' <summary>
    ''' Greys all four labels and hides all panels, then shows only the chosen one. Tabs 2 to 4
    ''' rescan the disk every time they are opened, so their grids reflect files changed since the
    ''' last visit.
    ''' </summary>
    Private Sub SelectTab(iTab As Integer)
        lblProcessingMX.ForeColor = Color.LightGray
        lblProecesisingReflectivity.ForeColor = Color.LightGray
        lblProcessing.ForeColor = Color.LightGray
        lblSetup.ForeColor = Color.LightGray

        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False

        Select Case iTab
            Case 1
                lblSetup.ForeColor = Color.Black
                Panel1.Visible = True
            Case 2
                lblProcessing.ForeColor = Color.Black
                Panel2.Visible = True
                LoadCatsEysProgress()
            Case 3
                lblProecesisingReflectivity.ForeColor = Color.Black
                Panel3.Visible = True
                LoadReflectivityProjectStatus()
            Case 4
                lblProcessingMX.ForeColor = Color.Black
                Panel4.Visible = True
                LoadMXProjectStatus()
        End Select
    End Sub

    Private Sub lblSetup_Click(sender As Object, e As EventArgs) Handles lblSetup.Click
        SelectTab(1)
    End Sub

    Private Sub lblProcessing_Click(sender As Object, e As EventArgs) Handles lblProcessing.Click
        SelectTab(2)
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridCatsEye.CellContentClick

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Private Sub ContextMenuStrip1_Opening_1(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles contextCatsPopup.Opening

    End Sub
    ''' <summary>
    ''' Opens the rating form on the lane's processed cats-eye folder and waits. The grid is
    ''' reloaded by the popup handler after it closes.
    ''' </summary>
    Private Sub ShowRateEyes(sRoad As String, sSection As String, sLane As String)
        Dim myRate As New frmRate
        myRate.myInit(_sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane)
        myRate.ShowDialog()
    End Sub

    ''' <summary>
    ''' Walks the codec list that GDI+ reports and returns the first whose FormatID equals the
    ''' format's Guid, or Nothing when none matches.
    ''' </summary>
    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo

        Dim codecs As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As System.Drawing.Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing

    End Function 'GetEncoder
    ''' <summary>
    ''' Writes a scaled copy of one image as a JPEG. It returns False when the source is missing or
    ''' when no target file exists after saving, and True otherwise.
    ''' </summary>
    Private Function ResampleJPG(sSource As String, sTarget As String, dRatio As Double) As Boolean
        If (System.IO.File.Exists(sSource) = False) Then
            Return False
        End If

        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sTarget))
        ' Any old target is removed first, so a False result from the check below cannot be caused
        ' by a file left from an earlier run.
        DeleteFile(sTarget)
        ' GDI+ opens and saves by path without Mono's path mapping, so the files go through streams.
        Dim oldImage As System.Drawing.Bitmap = New System.Drawing.Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(sSource)))
        ' Sizes are scaled by dRatio and converted to Integer by rounding. A 4000 by 3000 image at
        ' 0.5 becomes 2000 by 1500; at ratio 1 it is re-encoded at full size.
        Dim newImage As System.Drawing.Bitmap = New System.Drawing.Bitmap(oldImage, New System.Drawing.Size(oldImage.Width * dRatio, oldImage.Height * dRatio))
        Dim ImageCodecInfo As System.Drawing.Imaging.ImageCodecInfo = GetEncoder(System.Drawing.Imaging.ImageFormat.Jpeg)
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)
        ' Quality 50 on the encoder's 0 to 100 scale, for every image, whatever the ratio.
        Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter = New System.Drawing.Imaging.EncoderParameter(myEncoder, 50L)
        myEncoderParameters.Param(0) = myEncoderParameter
        Using fsTarget As New System.IO.FileStream(sTarget, System.IO.FileMode.Create)
            newImage.Save(fsTarget, ImageCodecInfo, myEncoderParameters)
        End Using
        newImage.Dispose()
        oldImage.Dispose()
        newImage = Nothing
        oldImage = Nothing


        If (System.IO.File.Exists(sTarget) = False) Then
            Return False
        End If
        ' Forces a collection after each image so that large bitmaps do not pile up while a whole
        ' folder is processed.
        GC.Collect()

        Return True
    End Function

    ''' <summary>
    ''' Converts every JPG or BMP directly in sSource (not in subfolders) into a JPG of the same
    ''' base name in sTarget. Extensions are matched in any case. The result of each conversion is
    ''' ignored.
    ''' </summary>
    Private Sub ResampleFolder(sSource As String, sTarget As String, dFactor As Double)
        System.IO.Directory.CreateDirectory(sTarget)
        Dim files() As String = System.IO.Directory.GetFiles(sSource, "*.*")
        For Each sFile In files
            Dim sExt As String = System.IO.Path.GetExtension(sFile).ToUpper
            If sExt = ".JPG" Or sExt = ".BMP" Then
                Dim sTO As String = sTarget & "\" & System.IO.Path.GetFileName(sFile)
                ' Both a.bmp and a.jpg map to a.JPG, so only the first one listed is converted.
                sTO = System.IO.Path.ChangeExtension(sTO, ".JPG")
                ' Existing targets are skipped, so a rerun only converts new images. A changed
                ' source image is not converted again until its target is deleted.
                If System.IO.File.Exists(sTO) = False Then
                    ResampleJPG(sFile, sTO, dFactor)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Converts a lane's raw BMPs to full-size JPGs (ratio 1) in the processed twin, which is what
    ''' the grid's "prepared" column counts.
    ''' </summary>
    Private Sub ProcessBMPToJPG(sRoad As String, sSection As String, sLane As String)

        Dim sInput As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane
        Dim sOutput As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane
        ShowBusy(True)
        ResampleFolder(sInput, sOutput, 1)
        ShowBusy(False)
    End Sub

    ''' <summary>
    ''' Returns the dialog's FileName whatever button closed it. On Cancel that is the value passed
    ''' as sDefault, so callers that pass "" get "" back.
    ''' </summary>
    Private Function SelectFile(d As FileDialog, sTitle As String, sInitFolder As String, sDefault As String, sFilter As String) As String
        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        d.ShowDialog()
        Dim sSelectedFile As String = d.FileName
        Return sSelectedFile
    End Function

    ''' <summary>
    ''' Copies a chosen GPS log, and the JFL beside it with the same base name, into the raw
    ''' cats-eye lane, where LoadAllGPSTracks and the "logs copied" column look for them.
    ''' </summary>
    Private Sub SelectGPSTrack(sRoad As String, sSection As String, sLane As String)

        Dim sInput As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane

        Dim sGPSTrack As String = SelectFile(myOpenFileDialog, "Select GPS Source ", "", "", "K-Mobile Track Log(*.LOG)|*.log")
        If sGPSTrack = "" Then
            Return
        End If
        Dim sCopied As String = sInput & "\" & System.IO.Path.GetFileName(sGPSTrack)
        ' A log that already sits in this lane folder (compared in any case) is not copied onto
        ' itself.
        If sCopied.ToUpper = sGPSTrack.ToUpper Then
            Return
        End If

        CopyFile(sGPSTrack, sCopied)
        CopyFile(System.IO.Path.ChangeExtension(sGPSTrack, ".JFL"), System.IO.Path.ChangeExtension(sCopied, ".JFL"))

    End Sub

    ''' <summary>
    ''' Joins every LOG file in the folder into one list of lines. Each log is preceded by a
    ''' "***LOGSTART***,name" line, which CalcPositionFromTime uses to record which log a point came
    ''' from. Blank lines are dropped.
    ''' </summary>
    Private Function LoadAllGPSTracks(sFolder As String) As List(Of String)
        Dim sReturnLines As New List(Of String)
        Dim sLogs() As String = GetFilesAnyCase(sFolder, "*.LOG")
        For Each sLog In sLogs
            Dim lines() As String = System.IO.File.ReadAllLines(sLog)
            sReturnLines.Add("***LOGSTART***," & System.IO.Path.GetFileNameWithoutExtension(sLog))
            For Each S In lines
                If S <> "" Then sReturnLines.Add(S)

            Next
        Next
        Return sReturnLines
    End Function
    ''' <summary>
    ''' Builds a capture time from an image file name without its extension. One "_"-separated field
    ''' is taken, commas and hyphens become spaces, and the month text, day, hour, minute, second
    ''' and millisecond are read from its space-separated fields.
    ''' </summary>
    Private Function GetImageDateTime(sBMP As String) As Date
        'BMP_09-Dec_12_09_48_54.JPG
        Dim s As String = getCSVField(2, sBMP, "_").Replace(",", "-").Replace("-", " ")
        ' The year is not in the file name, so the current year from the clock is used.
        Dim sYear As String = DateTime.Now.Year

        Dim sDate As String = getCSVField(1, s, " ")
        Dim iDay As Integer = getCSVField(2, s, " ")
        Dim iHour As Integer = getCSVField(3, s, " ")
        Dim iMin As Integer = getCSVField(4, s, " ")
        Dim iSec As Integer = getCSVField(5, s, " ")
        Dim iMillis As Integer = getCSVField(6, s, " ")

        ' Day, month text and year are passed to ToDate as one "dd-month-yyyy" string, and the
        ' time parts are then added as offsets from midnight.
        Dim dtJPG As Date = ToDate(iDay.ToString("00") & "-" & sDate & "-" & sYear)
        dtJPG = dtJPG.AddHours(iHour)
        dtJPG = dtJPG.AddMinutes(iMin)
        dtJPG = dtJPG.AddSeconds(iSec)
        dtJPG = dtJPG.AddMilliseconds(iMillis)

        Return dtJPG

    End Function
    ''' <summary>
    ''' Scans the joined track lines in order and stops at the first point later than dtJPGTime. It
    ''' then interpolates X and Y linearly between that point and the one before it, and returns
    ''' them as WKT. sLOGFile receives the name of the log that was last started before the point
    ''' used. The points must be in time order for the first later point to be the right neighbour.
    ''' </summary>
    Private Function CalcPositionFromTime(dtJPGTime As Date, sGPSTrackLines As List(Of String), ByRef sLOGFile As String) As String

        Dim sLastPTLine As String = ""

        Dim dtLast As Date
        Dim iLine As Integer = 0
        For Each sLine In sGPSTrackLines
            If sLine.StartsWith("***") Then
                ' Marker lines from LoadAllGPSTracks carry only the log name and are not treated
                ' as points.
                sLOGFile = getCSVField(1, sLine, ",")
            Else
                Dim sGPSTime As String = getCSVField(1, sLine, ",")
                ' The first field is read as HHMMSS followed by one separator character and
                ' milliseconds, so "123456.789" gives 12:34:56 and 789 ms.
                Dim gHr As Integer = ToInt(sGPSTime.Substring(0, 2))
                Dim gMin As Integer = ToInt(sGPSTime.Substring(2, 2))
                Dim gSec As Integer = ToInt(sGPSTime.Substring(4, 2))
                Dim gMillis As Integer = ToInt(sGPSTime.Substring(7))

                ' Track points get the image's date, so only the time of day is compared.
                Dim dtLine As New Date(dtJPGTime.Year, dtJPGTime.Month, dtJPGTime.Day, gHr, gMin, gSec, gMillis)

                If dtLine > dtJPGTime Then
                    ' The image is earlier than the first point, so there is nothing to
                    ' interpolate from and "" is returned.
                    If sLastPTLine = "" Then
                        Return ""
                    End If

                    ' Example: last point 10:00:00 at X 100 and this point 10:00:02 at X 110,
                    ' image at 10:00:01.5. dTotalSecs is 2, dJPG is 1.5 and X becomes 100 + 10 ×
                    ' 1.5 / 2 = 107.5. Fields 15 and 16 hold X and Y.
                    Dim dTotalSecs As Double = dtLine.Subtract(dtLast).TotalSeconds
                    Dim dJPG As Double = dtJPGTime.Subtract(dtLast).TotalSeconds

                    Dim dLastX As Double = getCSVFieldN(15, sLastPTLine, ",")
                    Dim dLastY As Double = getCSVFieldN(16, sLastPTLine, ",")
                    Dim dThisX As Double = getCSVFieldN(15, sLine, ",")
                    Dim dThisY As Double = getCSVFieldN(16, sLine, ",")

                    Dim dDiffX As Double = dThisX - dLastX
                    Dim dDiffY As Double = dThisY - dLastY
                    Dim dPropX As Double = dLastX + ((dDiffX * dJPG) / dTotalSecs)
                    Dim dPropY As Double = dLastY + ((dDiffY * dJPG) / dTotalSecs)

                    Return (New dPT3d(dPropX, dPropY, 0)).asWKT

                End If

                ' This carries over log markers, so the previous point for the first point of a
                ' log may come from the log before it.
                sLastPTLine = sLine
                dtLast = dtLine


            End If
            iLine += 1
        Next
        ' No point is later than the image, so the image is not placed.
        Return ""
    End Function

    ''' <summary>
    ''' Hands the lane's CatsEyeRating.JFL, as written by CoorindateImages, to the host. It does
    ''' nothing if the processed lane folder does not exist.
    ''' </summary>
    Private Sub LoadCatsEyes(sRoad As String, sSection As String, sLane As String)
        Dim sInputFolder As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane
        If System.IO.Directory.Exists(sInputFolder) = False Then
            Return
        End If
        Dim sMRK As String = sInputFolder & "\CatsEyeRating.JFL"
        RaiseEvent eLoadJFL(sMRK)

    End Sub
    ''' <summary>
    ''' Returns the first match that Directory.GetFiles lists, or "" when there is none. The order
    ''' of that list is not guaranteed, so with several matches the choice is not fixed.
    ''' </summary>
    Private Function GetFirstFileMatch(sFolder As String, sWild As String) As String
        Dim files() As String = System.IO.Directory.GetFiles(sFolder, sWild)
        If files.Length <= 0 Then
            Return ""
        End If
        Return files(0)
    End Function
    Private Sub LoadReflectivityJFL(sRoad As String, sSection As String, sLane As String)
        Dim sInputFolder As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\" & sSection & "\" & sLane
        If System.IO.Directory.Exists(sInputFolder) = False Then
            Return
        End If
        Dim sJFL As String = GetFirstFileMatch(sInputFolder, "*.JFL")
        If sJFL = "" Then
            Return
        End If
        RaiseEvent eLoadJFL(sJFL)
    End Sub

    ''' <summary>
    ''' Rewrites a reflectivity JFL in place. For each record with a POINT geometry it finds the
    ''' nearest marker post within 100 units whose direction field matches the lane's direction, and
    ''' sets MARKERLOC and MARKERUSRN from that post. Other lines are written back unchanged.
    ''' </summary>
    Private Sub InsertMarkerPostsIntoReflectivity(sReflectivityJFL As String, sMarkerPost As String, sLaneDirection As String)
        'field names = USRN,ROADNAME,EASTING,NORTHING,LINEPOS,LINETYPE,MARKERCLASS,MARKERREF,DISTANCE,LENGTH,WIDTH,COLOUR,
        'ASSETTYPE,DIRECTION,STATUS,LOCATION,CARRIAGEWY,LASTVISDAT,LASTVISIT
        Dim sMarkerLines() As String = System.IO.File.ReadAllLines(sMarkerPost)
        Dim sReflectLines() As String = System.IO.File.ReadAllLines(sReflectivityJFL)
        ' Both files are read fully before the writer opens, because opening it empties the JFL.
        Dim sw As New System.IO.StreamWriter(sReflectivityJFL)
        Dim sDirection As String = ""
        ' Only lane names starting with NB, SB, EB or WB select a direction. Any other name leaves
        ' it empty, and then posts in all directions are compared.
        If sLaneDirection.StartsWith("NB") Then sDirection = "N/B"
        If sLaneDirection.StartsWith("SB") Then sDirection = "S/B"
        If sLaneDirection.StartsWith("EB") Then sDirection = "E/B"
        If sLaneDirection.StartsWith("WB") Then sDirection = "W/B"

        For Each sReflectLine In sReflectLines
            Dim sGeom As String = ExtractJSONfield("_GEOM", sReflectLine)
            If sGeom.StartsWith("POINT") Then
                Dim pThis As New dPT3d(sGeom)
                ' Posts 100 or more units away are never chosen. If none is closer, the record
                ' keeps its old marker fields.
                Dim dClosestDist As Double = 100
                Dim sClosestLine As String = ""
                For Each sMark In sMarkerLines
                    Dim sDir As String = getCSVField(13, sMark, ",")
                    If sDir.Contains(sDirection) Or sDirection = "" Then
                        ' Any failure while reading a post's coordinates or measuring to it skips
                        ' only that post, such as a header row with text where the numbers should
                        ' be.
                        Try
                            Dim pMark As New dPT3d(getCSVFieldN(2, sMark, ","), getCSVFieldN(3, sMark, ","), 0)
                            Dim dDist As Double = GetDist(pThis.X, pThis.Y, pMark.X, pMark.Y)
                            If dDist < dClosestDist Then
                                dClosestDist = dDist
                                sClosestLine = sMark
                            End If
                        Catch
                        End Try
                    End If
                Next
                If sClosestLine <> "" Then
                    ' By the field list above, field 15 is LOCATION and field 0 is USRN.
                    sReflectLine = ReplaceJSONfield("MARKERLOC", getCSVField(15, sClosestLine, ","), sReflectLine)
                    sReflectLine = ReplaceJSONfield("MARKERUSRN", getCSVField(0, sClosestLine, ","), sReflectLine)
                End If
            End If
            sw.WriteLine(sReflectLine)
        Next

        sw.Close()
    End Sub
    ''' <summary>
    ''' Applies marker posts to the first JFL found in the processed reflectivity lane. The posts
    ''' file must sit under the raw road's Reflectivity folder with this exact name; otherwise a
    ''' message names the path that was looked for.
    ''' </summary>
    Private Sub InsertReflectivityMarkrPosts(sRoad As String, sSection As String, sLane As String)
        Dim sInputFolder As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\" & sSection & "\" & sLane
        If System.IO.Directory.Exists(sInputFolder) = False Then
            Return
        End If
        Dim sJFL As String = GetFirstFileMatch(sInputFolder, "*.JFL")
        If sJFL = "" Then
            Return
        End If

        Dim sMarkersCSV As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\Market Post Assets.csv"
        If System.IO.File.Exists(sMarkersCSV) = False Then
            MessageBox.Show("Market Posts not found " & sMarkersCSV)
            Return
        End If

        InsertMarkerPostsIntoReflectivity(sJFL, sMarkersCSV, sLane)
    End Sub
    ''' <summary>
    ''' Raises eLoadJFL with the first JFL in the processed MX7 lane, and does nothing when the
    ''' folder or the file is missing.
    ''' </summary>
    Private Sub LoadMXJFL(sRoad As String, sSection As String, sLane As String)
        Dim sInputFolder As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\MX7\" & sSection & "\" & sLane
        If System.IO.Directory.Exists(sInputFolder) = False Then
            Return
        End If
        Dim sJFL As String = GetFirstFileMatch(sInputFolder, "*.JFL")
        If sJFL = "" Then
            Return
        End If
        RaiseEvent eLoadJFL(sJFL)
    End Sub
    ''' <summary>
    ''' Places every raw BMP of a cats-eye lane on the GPS track and writes one JSON record per
    ''' placed image to CatsEyeRating.JFL in the processed lane. Direction and line position are
    ''' read from the lane folder name, and the section name becomes the line type.
    ''' </summary>
    Private Sub CoorindateImages(sRoad As String, sSection As String, sLane As String)

        Dim sInput As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane
        Dim sOutput As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\CatsEye\" & sSection & "\" & sLane
        Dim sGPSTrac As List(Of String) = LoadAllGPSTracks(sInput)
        System.IO.Directory.CreateDirectory(sOutput)
        Dim sCATSEYEMRK As String = sOutput & "\CatsEyeRating.JFL"
        ' The writer replaces any earlier CatsEyeRating.JFL, so ratings stored in it are lost when
        ' this step is run again.
        Dim sw As New System.IO.StreamWriter(sCATSEYEMRK)

        Dim sLaneLevel As String = sLane.ToUpper
        Dim sRoadSection As String = sSection
        Dim sProject As String = cboProjects.Text

        Dim sDirection As String = ""
        Dim sLinePos As String = ""
        Dim sLineType As String = ""
        '[file path]\ProcessedData\[Project]\[Road][Direction][Lane]\[Cats Eye/MX7]\[Batch]\[Camera Image]
        'cats eye [road] [section] ans mx7 [road] [section] are the same
        'reflectivity [road] [section] is different because multiple cats eyes sections go into one or vv - look at the original road to see whats in it.

        'bmp_09-dec_1239_48_54.jpg

        ShowBusy(True)

        ' Matching is done on the upper-cased lane name, and a later test overrides an earlier
        ' one, so a name containing both EB and NB gets NB.
        If sLaneLevel.Contains("EB") Then sDirection = "EB"
        If sLaneLevel.Contains("WB") Then sDirection = "WB"
        If sLaneLevel.Contains("SB") Then sDirection = "SB"
        If sLaneLevel.Contains("NB") Then sDirection = "NB"

        If sLaneLevel.Contains("CENTRE") Then sLinePos = "Centre"
        If sLaneLevel.Contains("EDGE") Then sLinePos = "Edge"
        If sLaneLevel.Contains("MEDIAN") Then sLinePos = "Median"

        ' The on/off tests come after the centre/edge/median tests and win over them: "EB Edge On
        ' W" gives "On W".
        If sLaneLevel.Contains("OFF W") Then sLinePos = "Off W"
        If sLaneLevel.Contains("ON W") Then sLinePos = "On W"
        If sLaneLevel.Contains("OFF Y") Then sLinePos = "Off Y"
        If sLaneLevel.Contains("ON Y") Then sLinePos = "On Y"

        sLineType = sRoadSection

        Dim idx As Integer = 0
        Dim files() As String = GetFilesAnyCase(sInput, "*.BMP")
        ' Seconds added to each camera time before the track lookup. An offset of -1.5 moves
        ' 12:09:48 to 12:09:46.5.
        Dim dCamToGPSOffset As Double = ToDouble(txtCamToGPSOffset.Text)
        Dim dtNow As Long = DateTime.Now.Ticks
        For Each sBMP As String In files
            Dim dtJPG As Date = GetImageDateTime(System.IO.Path.GetFileNameWithoutExtension(sBMP))

            Dim dtJPGOffset As Date = dtJPG.AddSeconds(dCamToGPSOffset)
            ' The feature id is the tick count of the shifted time, so two images with the same
            ' time get the same id.
            Dim sFOID As String = dtJPGOffset.Ticks.ToString
            Dim sLOGFile As String = ""

            Dim sPTwkt As String = CalcPositionFromTime(dtJPGOffset, sGPSTrac, sLOGFile)

            ' Images with no track point on both sides of their time are left out without any
            ' message.
            If sPTwkt <> "" Then
                Dim sRating As String = "NA"
                Dim sRange As String = getCSVField(2, System.IO.Path.GetFileNameWithoutExtension(sBMP), "_").Replace(",", ".")
                Dim sRec As String = "{"
                sRec &= mkJSONpair("_FOID", sFOID) & ","
                sRec &= mkJSONpair("_GEOM", sPTwkt) & ","
                sRec &= mkJSONpair("_CLASS", "CatsEyeRating") & ","
                sRec &= mkJSONpair("Project", sProject) & ","
                sRec &= mkJSONpair("Road", sRoad) & ","
                sRec &= mkJSONpair("Direction", sDirection) & ","
                sRec &= mkJSONpair("LinePos", sLinePos) & ","
                sRec &= mkJSONpair("LineType", sLineType) & ","
                sRec &= mkJSONpair("RawCapTime", StandardDate(dtJPG, True)) & ","
                sRec &= mkJSONpair("Captured", StandardDate(dtJPGOffset, True)) & ","
                sRec &= mkJSONpair("Image", System.IO.Path.GetFileName(sBMP)) & ","
                sRec &= mkJSONpair("Rating", sRating) & ","
                sRec &= mkJSONpair("FileName", sLOGFile)
                ' Every record ends with "},", including the last one.
                sRec &= "},"
                sw.WriteLine(sRec)
            End If

        Next
        sw.Close()

        ShowBusy(False)
    End Sub
    ''' <summary>
    ''' The action applies to the grid's current row, if there is one, and is chosen by menu item
    ''' name. Progress is reloaded afterwards, even when the action returned early.
    ''' </summary>
    Private Sub contextCatsPopup_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles contextCatsPopup.ItemClicked
        If gridCatsEye.CurrentRow Is Nothing Then Return
        ' Columns 0 to 2 hold road, section and lane in the order LoadCatsEysProgress adds them.
        Dim sRoad As String = gridCatsEye.CurrentRow.Cells(0).Value.ToString
        Dim sSection As String = gridCatsEye.CurrentRow.Cells(1).Value.ToString
        Dim sLane As String = gridCatsEye.CurrentRow.Cells(2).Value.ToString
        If e.ClickedItem.Name = "mnuProcessBMP" Then
            ProcessBMPToJPG(sRoad, sSection, sLane)
        ElseIf e.ClickedItem.Name = "mnuSelectGPS" Then
            SelectGPSTrack(sRoad, sSection, sLane)
        ElseIf e.ClickedItem.Name = "mnuCoordinate" Then
            CoorindateImages(sRoad, sSection, sLane)
        ElseIf e.ClickedItem.Name = "mnuRateEyes" Then
            ShowRateEyes(sRoad, sSection, sLane)
        ElseIf e.ClickedItem.Name = "mnuLoadCatsEyeJob" Then
            LoadCatsEyes(sRoad, sSection, sLane)
        End If
        LoadCatsEysProgress()
    End Sub

    Private Sub lblProecesisingReflectivity_Click(sender As Object, e As EventArgs) Handles lblProecesisingReflectivity.Click
        SelectTab(3)
    End Sub

    Private Sub lblProcessingMX_Click(sender As Object, e As EventArgs) Handles lblProcessingMX.Click
        SelectTab(4)
    End Sub

    Private Sub contextReflect_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles contextReflect.Opening

    End Sub

    ''' <summary>
    ''' Converts each KMZ in the raw reflectivity lane (any case) into a JFL of the same base name
    ''' in the processed twin, which the status grid then counts as processed.
    ''' </summary>
    Private Sub ImportReflectivityKMZ(sRoad As String, sSection As String, sLane As String)
        Dim sRawFolder As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\" & sSection & "\" & sLane
        Dim sProcessedPath As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\Reflectivity\" & sSection & "\" & sLane
        Dim files() As String = GetFilesAnyCase(sRawFolder, "*.kmz")
        Dim J As New JFLtoASCII
        For Each sRawKMZ In files
            Dim sJFLPath As String = sProcessedPath & "\" & System.IO.Path.GetFileNameWithoutExtension(sRawKMZ) & ".JFL"
            J.ConvertKMLtoJFL(sRawKMZ, sJFLPath, "")
        Next
    End Sub
    ''' <summary>
    ''' Prefixes a part folder's images and CSV image references with the folder name, so that they
    ''' do not clash with the main lane's files when resampled into the same processed folder.
    ''' Returns the rewritten CSV, saved as "&lt;folder&gt;.CSV" beside the part folder; the
    ''' original panorama1.csv is left in place.
    ''' </summary>
    Private Function RenameMXParts(sPartfolder As String) As String
        Dim sPanoCSVTemp As String = sPartfolder & "\panorama1.csv"
        Dim sMXFolder As String = System.IO.Path.GetFileName(sPartfolder)
        Dim sPanoCSV As String = System.IO.Path.GetDirectoryName(sPartfolder) & "\" & sMXFolder & ".CSV"
        Dim sCSV As String = System.IO.File.ReadAllText(sPanoCSVTemp)
        ' Only references written as "\pano_" are changed.
        sCSV = sCSV.Replace("\pano_", "\" & sMXFolder & "_")
        System.IO.File.WriteAllText(sPanoCSV, sCSV)
        Dim files() As String = System.IO.Directory.GetFiles(sPartfolder, "pano_*.jpg")
        For Each sImg In files
            ' Substring(5) drops "pano_", so in part folder P2 the file pano_0001.jpg becomes
            ' P2_0001.jpg. On a rerun no pano_*.jpg files remain, so nothing is renamed again.
            Dim sImgNew As String = sPartfolder & "\" & sMXFolder & "_" & System.IO.Path.GetFileName(sImg).Substring(5)
            RenameFile(sImg, sImgNew)
        Next
        Return sPanoCSV

    End Function
    ''' <summary>
    ''' Appends the part file's text to the end of the main JFL, which must already exist.
    ''' </summary>
    Private Sub AppendJFLS(sJFL As String, sPartJFL As String)
        Dim s1 As String = System.IO.File.ReadAllText(sJFL)
        Dim s2 As String = System.IO.File.ReadAllText(sPartJFL)
        System.IO.File.WriteAllText(sJFL, s1 & s2)
    End Sub
    ''' <summary>
    ''' Fallback for a lane without panorama1.csv: the first CSV whose name contains "pano", or ""
    ''' if there is none.
    ''' </summary>
    Private Function FindFirstPanoCSV(sSource As String) As String
        Dim files() As String = System.IO.Directory.GetFiles(sSource, "*pano*.csv")
        If files.Length <= 0 Then
            Return ""
        Else
            Return files(0)
        End If
    End Function
    ''' <summary>
    ''' Builds one JFL named after the lane from the main panorama CSV and adds the records of every
    ''' part subfolder that has its own panorama1.csv. Images from the lane folder and from each
    ''' part are halved in size into the single processed lane folder.
    ''' </summary>
    Private Sub ImportMXPanorama(sRoad As String, sSection As String, sLane As String)
        Dim sRawFolder As String = _sRootRAW & "\" & cboProjects.Text & "\" & sRoad & "\MX7\" & sSection & "\" & sLane
        Dim sProcessedPath As String = _sRootPROCESSED & "\" & cboProjects.Text & "\" & sRoad & "\MX7\" & sSection & "\" & sLane
        Dim sPanoCSV As String = sRawFolder & "\panorama1.csv" 'this seems to be the new standard.
        If System.IO.File.Exists(sPanoCSV) = False Then
            sPanoCSV = FindFirstPanoCSV(sRawFolder)
            If sPanoCSV = "" Then
                MessageBox.Show("No Pano File in " & sRawFolder)
                Return
            End If
        End If

        ' The main file is written first, because each part's records are appended to it.
        Dim sJFLPath As String = sProcessedPath & "\" & sLane & ".JFL"
        Dim J As New JFLtoASCII
        J.ConvertMX7toJFL(sPanoCSV, sJFLPath, "", True)

        ResampleFolder(sRawFolder, sProcessedPath, 0.5)

        Dim sParts() As String = System.IO.Directory.GetDirectories(sRawFolder)
        For Each sPartFolder In sParts
            Dim sPanoPartCSV As String = sPartFolder & "\panorama1.csv"
            If Not System.IO.File.Exists(sPanoPartCSV) Then
                Continue For
            End If

            Dim sJFLPart As String = System.IO.Path.ChangeExtension(sPanoPartCSV, ".JFL")
            Dim sCSVRenamed As String = RenameMXParts(sPartFolder)

            J.ConvertMX7toJFL(sCSVRenamed, sJFLPart, "", True)
            ' Parts are resampled into the same folder as the main images, which is why
            ' RenameMXParts gives their images distinct names first.
            ResampleFolder(sPartFolder, sProcessedPath, 0.5)
            AppendJFLS(sJFLPath, sJFLPart)
        Next

    End Sub
    ''' <summary>
    ''' Runs the KMZ import for each selected reflectivity row, refreshing the grid after each one.
    ''' </summary>
    Private Sub mnuProcessKML_Click(sender As Object, e As EventArgs) Handles mnuProcessKML.Click
        For Each row In dgReflectivity.SelectedRows
            Dim sRoad As String = row.Cells(0).Value.ToString
            Dim sSection As String = row.Cells(1).Value.ToString
            Dim sLane As String = row.Cells(2).Value.ToString
            ShowBusy(True)
            ImportReflectivityKMZ(sRoad, sSection, sLane)
            LoadReflectivityProjectStatus()
            ShowBusy(False)
            pauseForMilliSecs(100)

        Next
    End Sub

    ''' <summary>
    ''' Runs the panorama import for each selected MX7 row, refreshing the grid after each one.
    ''' </summary>
    Private Sub mnuProcessTraject_Click(sender As Object, e As EventArgs) Handles mnuProcessTraject.Click
        For Each row In dgMX.SelectedRows
            Dim sRoad As String = row.Cells(0).Value.ToString
            Dim sSection As String = row.Cells(1).Value.ToString
            Dim sLane As String = row.Cells(2).Value.ToString
            ShowBusy(True)
            ImportMXPanorama(sRoad, sSection, sLane)
            LoadMXProjectStatus()
            ShowBusy(False)
            pauseForMilliSecs(100)

        Next
    End Sub

    Private Sub dgReflectivity_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgReflectivity.CellContentClick

    End Sub

    Private Sub mnuCoordinate_Click(sender As Object, e As EventArgs) Handles mnuCoordinate.Click

    End Sub

    ''' <summary>
    ''' Visits subfolders first, depth first, and then appends every JFL in this folder to
    ''' sCombinedJFL, so the combined file grows in that order.
    ''' </summary>
    Private Sub LoadAllProjects(sFolder As String, sCombinedJFL As String)
        Dim sSubs() As String = System.IO.Directory.GetDirectories(sFolder)
        For Each sSub In sSubs
            LoadAllProjects(sSub, sCombinedJFL)
        Next

        Dim files() As String = System.IO.Directory.GetFiles(sFolder, "*.JFL")
        For Each sJFL In files
            ' The combined file sits in the root that is scanned; it is not read into itself.
            If sJFL.Replace("\", "/") = sCombinedJFL.Replace("\", "/") Then Continue For
            Dim sREAD As String = System.IO.File.ReadAllText(sJFL)
            System.IO.File.AppendAllText(sCombinedJFL, sREAD)
        Next

    End Sub
    Private Sub lnkLoadALL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLoadALL.LinkClicked

        Dim sCombinedJFL As String = _sRootPROCESSED & "\Combined.JFL"
        ' The old combined file is deleted first. Otherwise its content would stay and each run
        ' would add to it.
        DeleteFile(sCombinedJFL)
        LoadAllProjects(_sRootPROCESSED, sCombinedJFL)
        RaiseEvent eLoadJFL(sCombinedJFL)

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Saves the offset on every change, except while Load is filling the box with the box
    ''' disabled.
    ''' </summary>
    Private Sub txtCamToGPSOffset_TextChanged(sender As Object, e As EventArgs) Handles txtCamToGPSOffset.TextChanged
        If txtCamToGPSOffset.Enabled = False Then Return
        SetConfigSetting("txtCamToGPSOffset", txtCamToGPSOffset.Text)
    End Sub

    Private Sub contextMX_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles contextMX.Opening

    End Sub

    Private Sub mnuLoadCatsEyeJob_Click(sender As Object, e As EventArgs) Handles mnuLoadCatsEyeJob.Click

    End Sub

    ''' <summary>
    ''' Loads the current reflectivity row's JFL. The row cells are read in the same road, section,
    ''' lane order as the other grids.
    ''' </summary>
    Private Sub mnuLoadReflectivity_Click(sender As Object, e As EventArgs) Handles mnuLoadReflectivity.Click
        If dgReflectivity.CurrentRow Is Nothing Then Return
        Dim sRoad As String = dgReflectivity.CurrentRow.Cells(0).Value.ToString
        Dim sSection As String = dgReflectivity.CurrentRow.Cells(1).Value.ToString
        Dim sLane As String = dgReflectivity.CurrentRow.Cells(2).Value.ToString
        LoadReflectivityJFL(sRoad, sSection, sLane)
    End Sub

    Private Sub mnuLoadTrajectoryJFL_Click(sender As Object, e As EventArgs) Handles mnuLoadTrajectoryJFL.Click
        Dim row As DataGridViewRow = dgMX.CurrentRow
        If row Is Nothing Then Return
        Dim sRoad As String = row.Cells(0).Value.ToString
        Dim sSection As String = row.Cells(1).Value.ToString
        Dim sLane As String = row.Cells(2).Value.ToString
        LoadMXJFL(sRoad, sSection, sLane)
    End Sub
    ''' <summary>
    ''' Shows or hides the busy label, then pauses briefly before the long steps that run on the
    ''' same thread.
    ''' </summary>
    Private Sub ShowBusy(bVis As Boolean)
        lblBusy.Visible = bVis
        pauseForMilliSecs(100)
    End Sub

    ''' <summary>
    ''' Applies marker posts lane by lane for each selected reflectivity row.
    ''' </summary>
    Private Sub mnuInsertMarkerPostRefeferences_Click(sender As Object, e As EventArgs) Handles mnuInsertMarkerPostRefeferences.Click
        For Each row In dgReflectivity.SelectedRows
            Dim sRoad As String = row.Cells(0).Value.ToString
            Dim sSection As String = row.Cells(1).Value.ToString
            Dim sLane As String = row.Cells(2).Value.ToString
            ShowBusy(True)
            InsertReflectivityMarkrPosts(sRoad, sSection, sLane)
            ShowBusy(False)
            pauseForMilliSecs(100)
        Next
    End Sub

    Private Sub mnuProcessBMP_Click(sender As Object, e As EventArgs) Handles mnuProcessBMP.Click

    End Sub
End Class
