Imports System.IO
Imports Ionic.Zip
Imports System.Drawing.Imaging

Public Class frmPublish

    Private Sub panelTelberio_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles panelTelberio.Paint

    End Sub
    Private Function TelberioFullFolderImport(sRenameClass As String, sFolder As String, bIgnoreNotRated As Boolean) As String
        '---------------------------------------------------------------------
        ' import all JFL files of the given folder into a combined JFL file
        '--------------------------------------------------------------------
        Dim sFiles() As String
        Dim sLine As String
        Dim sTargetJFLFile As String
        Dim sLines As List(Of String)
        Dim w As StreamWriter
        Dim nSegs As Integer

        ' get all JFL files of sFolder
        sFiles = Directory.GetFiles(sFolder, "*.JFL")

        ' establish the work JFL file name
        sTargetJFLFile = GetTempFolder() & "\Combined.JFL"

        ' open the combined JFL file
        w = New StreamWriter(sTargetJFLFile)

        ' loop each file
        nSegs = 0
        For Each _File In sFiles

            ' read the JFL file
            sLines = ReadAllLines(_File)

            ' import all non blank lines to the combined file
            For Each _line In sLines
                ' Lines without a _CLASS field, blank lines included, are skipped.
                If ExtractJSONfield("_CLASS", _line) <> "" Then
                    Dim bIgnoreLine As Boolean = False
                    ' When bIgnoreNotRated is set, lines with an empty Rating are dropped.
                    If bIgnoreNotRated And ExtractJSONfield("Rating", _line) = "" Then bIgnoreLine = True
                    If Not bIgnoreLine Then
                        ' Only the exact text _CLASS:"CL" is renamed. Lines with any other class
                        ' or spacing keep their class.
                        _line = _line.Replace("_CLASS:""CL""", "_CLASS:""" & sRenameClass & """")
                        ' This replaces every "N/A" anywhere in the line, not just in one field.
                        _line = _line.Replace("N/A", "NA")
                        w.WriteLine(_line)
                        nSegs += 1
                    End If
                End If
            Next
        Next

        ' tidy up
        w.Close()

        ' When no line is written this returns "", and PublishData stops. Both importers write the
        ' same Combined.JFL, so each call overwrites the last.
        If nSegs = 0 Then
            TelberioFullFolderImport = ""
        Else
            AddProgressMsg(nSegs & " " & sRenameClass & " Segments loaded")
            TelberioFullFolderImport = sTargetJFLFile
        End If

    End Function
    Private Function TelberioFullKMZFolderImport(sRenameClass As String, sFolder As String) As String
        '---------------------------------------------------------------------
        ' convert all KMZ files of the given folder to JFL
        ' and import them into a combined JFL file
        '--------------------------------------------------------------------
        Dim sFiles() As String
        Dim sLine As String
        Dim sTargetJFLFile As String
        Dim sLines As List(Of String)
        Dim w As StreamWriter
        Dim nSegs As Integer
        Dim sJFLFile As String
        Dim sConvJFLFile As String
        Dim sDisJFLFile As String
        Dim c1 As New JFLtoASCII
        Dim f1 As New frmUtils
        Dim sWarning As String

        ' get all KMZ files of sFolder
        sFiles = Directory.GetFiles(sFolder, "*.KMZ")

        ' establish the work JFL file name
        sTargetJFLFile = GetTempFolder() & "\Combined.JFL"

        ' open the combined JFL file
        w = New StreamWriter(sTargetJFLFile)

        ' loop each file
        nSegs = 0
        For Each _File In sFiles

            ' determine the file names
            sWarning = ""
            ' The intermediate JFL is written beside its KMZ in the source folder.
            sJFLFile = sFolder & "\" & Path.GetFileNameWithoutExtension(_File) & ".JFL"
            ' The dissolved copy goes to a sibling folder with "100" appended to the name. For
            ' example, "D:\Reflect" gives "D:\Reflect100\Road1.JFL".
            sConvJFLFile = sFolder & "100\" & Path.GetFileNameWithoutExtension(_File) & ".JFL"

            ' convert the KML to JFL
            c1.ConvertKMLtoJFL(_File, sJFLFile, sWarning)

            ' dissolve it to 100m
            f1.DissolveJFL(sJFLFile, sConvJFLFile, 100, "Road")

            AddProgressMsg("Converting " & Path.GetFileNameWithoutExtension(_File))

            ' read the JFL file
            sLines = ReadAllLines(sConvJFLFile)

            ' import all rated lines to the combined file
            For Each _line In sLines
                If ExtractJSONfield("_CLASS", _line) <> "" Then
                    Dim bIgnoreLine As Boolean = False
                    ' KMZ imports always drop unrated lines, whatever the caller wants.
                    If ExtractJSONfield("Rating", _line) = "" Then bIgnoreLine = True
                    If Not bIgnoreLine Then
                        ' KMZ segments arrive with class "Reflect" and are renamed here.
                        _line = _line.Replace("_CLASS:""Reflect""", "_CLASS:""" & sRenameClass & """")
                        w.WriteLine(_line)
                        nSegs += 1
                    End If
                End If
            Next

            ' pause for seconds
            pauseForSecs(0.1)
        Next

        ' tidy up
        w.Close()

        If nSegs = 0 Then
            TelberioFullKMZFolderImport = ""
        Else
            AddProgressMsg(nSegs & " " & sRenameClass & " Segments loaded")
            TelberioFullKMZFolderImport = sTargetJFLFile
        End If

    End Function
    Private Sub FTPprogress(sMsg As String)
        AddProgressMsg(sMsg)
    End Sub
    ''' <summary>
    ''' This returns False when nothing is imported, zipping fails, or the FTP connect or send
    ''' fails. It returns True only after the upload and cleanup.
    ''' </summary>
    Private Function PublishData(sFeature As String, sSourceDataFolder As String, bIgnoreNotRated As Boolean) As Boolean
        '-----------------------------------------------------------------------
        ' For the given feature
        '----------------------------------------------------------------------
        Dim sImportedJFLFile As String
        Dim sShapeFileFolder As String
        Dim nSegsCount As Integer
        Dim kSHP As JFLtoSHP
        Dim sZipFile As String

        sImportedJFLFile = ""
        sImportedJFLFile = TelberioFullFolderImport(sFeature, sSourceDataFolder, bIgnoreNotRated)
        If sImportedJFLFile = "" Then Return False

        ' do the conversion to shape files
        AddProgressMsg("Preparing " & sFeature)
        kSHP = New JFLtoSHP
        sShapeFileFolder = GetMyDaldarixDesktopDataFolder() & "\OutboxStagingArea\DataPackages"
        Directory.CreateDirectory(sShapeFileFolder)
        ' The staging folder is emptied before conversion, so the zip holds only this feature's
        ' shape files. This also means the zip cannot list itself at 433.
        DeleteFiles(sShapeFileFolder, "*.*")
        nSegsCount = kSHP.ConvertJFLtoSHP(sImportedJFLFile, sShapeFileFolder, True)
        kSHP = Nothing

        ' zip the shape files
        AddProgressMsg("Zipping " & sFeature)
        ' The remote name is fixed per feature, for example "/public/EDGE-Package.ZIP", so every
        ' run targets the same remote file.
        sZipFile = sShapeFileFolder & "\" & sFeature & "-Package.ZIP"
        Try
            Dim zip As New ZipFile(sZipFile)
            Dim aFiles() As String
            aFiles = Directory.GetFiles(sShapeFileFolder)
            For Each _file In aFiles
                zip.AddFile(_file, "\")
            Next
            zip.Save()
            zip = Nothing
        Catch ex As Exception
            ' On a zip or FTP failure the staging files are left in place. The next PublishData
            ' call clears them.
            AddProgressMsg(ex.Message)
            Return False
        End Try

        ' FTP to web site
        AddProgressMsg("Transferring " & sFeature)
        Try
            Dim kFTP As pelritoIFTP
            Dim nFiles As Integer
            kFTP = New pelritoIFTP

            ' add event handler for progress messages
            AddHandler kFTP.eProgressMessage, AddressOf FTPprogress
            ' Error messages go to the same progress list as normal messages.
            AddHandler kFTP.eErrorMessage, AddressOf FTPprogress

            ' initialise
            nFiles = 0
            kFTP.ReadConfigFromSettings()
            If Not kFTP.connect(True) Then Return False
            If Not kFTP.SendToFTP(sZipFile, "/public/" & Path.GetFileName(sZipFile), True) Then
                Return False
            End If
        Catch ex As Exception
            AddProgressMsg(ex.Message)
            Return False
        End Try

        ' tidy up
        DeleteFiles(sShapeFileFolder, "*.*")

        ' done
        Return True

    End Function
    Private Function PublishVideos()
        '------------------------------------
        ' Upload all mp4 files
        '------------------------------------
        Dim sOutboxVideos As String
        Dim aFiles() As String

        ' initialise
        sOutboxVideos = GetMyDaldarixDesktopDataFolder() & "\OutboxStagingArea"

        ' publish the videos
        AddProgressMsg("Transferring Videos")
        Try
            Dim kFTP As pelritoIFTP
            Dim nFiles As Integer
            kFTP = New pelritoIFTP

            ' add event handler for progress messages
            AddHandler kFTP.eProgressMessage, AddressOf FTPprogress
            AddHandler kFTP.eErrorMessage, AddressOf FTPprogress

            ' initialise
            nFiles = 0
            kFTP.ReadConfigFromSettings()
            If Not kFTP.connect(True) Then Return False
            ' Only top-level MP4s (any case) are sent. GenerateVideoFromFolder writes each route's video as
            ' <route folder>.MP4, which lands here.
            aFiles = GetFilesAnyCase(sOutboxVideos, "*.MP4")
            ' Upload stops at the first failure. Files sent before it stay on the site.
            For Each _file In aFiles
                If Not kFTP.SendToFTP(_file, "/public/videos/" & System.IO.Path.GetFileName(_file), True) Then
                    Return False
                End If
            Next
        Catch ex As Exception
            AddProgressMsg(ex.Message)
            Return False
        End Try

        ' done
        Return True

    End Function
    Private Sub AddProgressMsg(sMsg As String)
        ' The "*" message clears the list and starts a new run instead of being shown.
        If sMsg = "*" Then
            lstProgress.Items.Clear()
            lstProgress.Items.Add("Starting Publish process...")
        Else
            lstProgress.Items.Add(sMsg)
            lstProgress.TopIndex = lstProgress.Items.Count - 1
        End If
        ' The work runs on the UI thread, so a forced repaint is the only way progress shows
        ' before the click handler returns.
        lstProgress.Refresh()
    End Sub
    Private Function GenerateVideoFromFolder(sFolder As String) As Boolean
        ' Use FFMPEG to create the MP4 files if bmp files exist in sFolder
        '-----------------------------------------------------------------
        Dim sFFMPEG As String
        Dim sMp4Video As String
        Dim sJpgFolder As String
        Dim sBmpFiles() As String
        Dim bitImage As Bitmap
        Dim bitCropImage As Bitmap
        Dim sOutFile As String
        Dim sParams As String
        Dim bitG As Graphics

        ' check ffmpeg application
        sFFMPEG = "c:\ffmpeg\bin\ffmpeg.exe"
        ' If c: has no ffmpeg, the e: path is tried, although the message names only c:.
        If Not File.Exists(sFFMPEG) Then sFFMPEG = "e:\ffmpeg\bin\ffmpeg.exe"
        If Not File.Exists(sFFMPEG) Then
            MsgBox("FFMPEG App not located in c:\ffmpeg folder")
            GenerateVideoFromFolder = False
            Exit Function
        End If

        ' create the MP4 file
        sMp4Video = sFolder & ".MP4"
        AddProgressMsg("Building " & Path.GetFileName(sMp4Video))

        ' crop and save each BMP as a JPG image to a temp folder
        sJpgFolder = "c:\temp\ffmpeg"
        Directory.CreateDirectory(sJpgFolder)
        ' This clears frames from the previous route and any old output.mp4. Without it, a stale
        ' output over 1k would be copied as this folder's video when ffmpeg writes nothing.
        DeleteFiles(sJpgFolder, "*.*")
        sBmpFiles = Directory.GetFiles(sFolder, "*.BMP")
        For Each _file In sBmpFiles
            ' BMPs of 1024 bytes or less are skipped and leave a gap in the frame sequence.
            If GetFileLength(_file) > 1024 Then  ' if file is not corrupt (less than 1k is the issue)
                ' GDI+ opens and saves by path without Mono's path mapping, so the files go through streams.
                bitImage = New Bitmap(New MemoryStream(File.ReadAllBytes(_file)))
                bitCropImage = New Bitmap(800, 320)
                bitG = Graphics.FromImage(bitCropImage)
                ' The whole source image is scaled into 800x320 rather than cut. Any source that
                ' is not 2.5:1 is stretched.
                bitG.DrawImage(bitImage, New Rectangle(0, 0, bitCropImage.Width, bitCropImage.Height), New Rectangle(0, 0, bitImage.Width, bitImage.Height), GraphicsUnit.Pixel)
                bitG.Dispose()
                Using fsJpg As New FileStream(sJpgFolder & "\" & Path.GetFileNameWithoutExtension(_file) & ".JPG", FileMode.Create)
                    bitCropImage.Save(fsJpg, ImageFormat.Jpeg)
                End Using
            End If
        Next

        ' use FFMPEG
        sOutFile = sJpgFolder & "\output.mp4"
        ' ffmpeg's image%03d pattern reads only frames named image000.jpg, image001.jpg and so on,
        ' and stops at the first gap in the numbering. The JPG names come from the BMP names, so
        ' BMPs with other names never reach the video. At -framerate 1 each image lasts one
        ' second, so 12 frames give a 12 second video. The paths here are hard-coded and must stay
        ' in step with sJpgFolder and sOutFile.
        sParams = "-framerate 1 -i c:\temp\ffmpeg\image%03d.jpg -vcodec libx264 -pix_fmt yuv420p c:\temp\ffmpeg\output.mp4"
        StartNewApp(sFFMPEG, sParams, True, True, True)

        ' copy the output to the final MP4 file
        If GetFileLength(sOutFile) > 1024 Then CopyFile(sOutFile, sMp4Video)
        ' This returns True even when no MP4 was copied, so GenerateVideos still writes the done
        ' marker for the folder.
        Return True

    End Function
    Private Sub GenerateVideos()
        '------------------------------------------
        ' look in the route folders in the Outbox
        '------------------------------------------
        Dim sOutFolder As String
        Dim sRouteFolders() As String

        ' get the route folders in the outbox
        sOutFolder = GetMyDaldarixDesktopDataFolder() & "\OutboxStagingArea"
        sRouteFolders = Directory.GetDirectories(sOutFolder)

        ' loop route folders
        For Each _rF In sRouteFolders
            ' Route folders without BMPs, such as DataPackages, are skipped.
            If GetFileCount(_rF, "*.BMP") > 0 Then
                Dim sMP4DoneFile As String = _rF & "\100m.done"
                ' A route with 100m.done is never rebuilt. Delete the marker to rebuild its video.
                If Not File.Exists(sMP4DoneFile) Then
                    If GenerateVideoFromFolder(_rF) Then
                        WriteCompleteFile(sMP4DoneFile, "Processed At:" & StandardDate(Date.Now, True))
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' "finished" is shown only for a publish that succeeded.
    ''' </summary>
    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click

        AddProgressMsg("*")

        ' publish the edge shape file zip
        If chkPublishEdge.Checked Then
            If PublishData("EDGE", GetMyDaldarixDesktopDataFolder() & "\SELNONO-Edge", True) Then AddProgressMsg("Edge data finished")
        End If

        ' publish the centre shape zip
        If chkPublishCentre.Checked Then
            If PublishData("CENTRE", GetMyDaldarixDesktopDataFolder() & "\SELNONO-Centre", True) Then AddProgressMsg("Centre data finished")
        End If

        ' publish the centre reflect shape zip
        If chkCentreReflect.Checked Then
            If PublishData("CENTREREFLECT", GetMyDaldarixDesktopDataFolder() & "\SELNONO-CentreReflect", True) Then AddProgressMsg("Centre Reflect data finished")
        End If

        ' publish the edge reflect shape zip
        If chkEdgeReflect.Checked Then
            If PublishData("EDGEREFLECT", GetMyDaldarixDesktopDataFolder() & "\SELNONO-EdgeReflect", True) Then AddProgressMsg("Edge Reflect data finished")
        End If

        ' generate the videos
        If chkVideos.Checked Then
            GenerateVideos()
            AddProgressMsg("Video generation finished")
        End If

        ' publish the videos
        If chkPublishVideos.Checked Then
            If PublishVideos() Then AddProgressMsg("Video publishing finished")
        End If

        ' publish the CatsEye shape file zip
        If chkPubCatsEye.Checked Then
            ' CatsEye and Reflect keep unrated lines.
            If PublishData("CATSEYE", GetMyDaldarixDesktopDataFolder() & "\SELNONO-CATSEYE", False) Then AddProgressMsg("CatsEye data finished")
        End If

        ' publish the Reflect shape file zip
        If chkPubReflect.Checked Then
            If PublishData("REFLECT", GetMyDaldarixDesktopDataFolder() & "\SELNONO-REFLECT", False) Then AddProgressMsg("Reflect data finished")
        End If

        ' generate the CATSEYE videos
        If chkCompileCatsEyeVid.Checked Then
            ' This scans the same route folders as the plain video option. If both are checked,
            ' the done markers make the second pass skip everything.
            GenerateVideos()
            AddProgressMsg("CatsEye Video generation finished")
        End If

        ' publish the CatsEye videos
        If chkPubCatsEyeVid.Checked Then
            If PublishVideos() Then AddProgressMsg("CatsEye Video publishing finished")
        End If

        AddProgressMsg("Publishing Complete")

    End Sub

    Private Sub chkPublishVideos_CheckedChanged(sender As Object, e As EventArgs) Handles chkPublishVideos.CheckedChanged

    End Sub

    Private Sub chkPublishEdge_CheckedChanged(sender As Object, e As EventArgs) Handles chkPublishEdge.CheckedChanged

    End Sub

    Private Sub chkEdgeReflect_CheckedChanged(sender As Object, e As EventArgs) Handles chkEdgeReflect.CheckedChanged

    End Sub

    Private Sub chkPublishCentre_CheckedChanged(sender As Object, e As EventArgs) Handles chkPublishCentre.CheckedChanged

    End Sub
End Class
