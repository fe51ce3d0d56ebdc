' Matches assets from an external data source against a confirm file by distance, copies ratings
' or other fields from the nearest reference record, finds close duplicates and field matches,
' builds and dissolves alignment polylines from points or KMZ routes, resizes images, and runs
' report SQL picked from a definition file. Link-click handlers gather paths with InputBox and
' call private workers, which read whole files or stream them one record per line and write
' results to the temp folder or to named outputs. The report controls tie three handlers together:
' ShowPanel fills cboReports, a selection copies its SQL into txtReportSQL, and LinkLabel11 runs
' that text. Alignment building chains KMZ conversion into mkNewAlignmentFromJFL, which writes one
' polyline record and has JFLtoASCII cut it into segments. Every distance test passes only X and Y
' to GetDist.
Imports System.IO
Imports welsaRio

Partial Public Class frmUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the SQL that LinkLabel11 runs; cboReports_SelectedIndexChanged fills it from the
    ''' chosen entry, and the user may edit it before running.
    ''' </summary>
    Friend WithEvents txtReportSQL As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each item is a comment line with 128 spaces put before its colon, followed by the SQL line,
    ''' so the SQL sits past the visible width of the box but still follows the colon.
    ''' </summary>
    Friend WithEvents cboReports As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Queries one source for one subtype, then for each returned feature scans the whole confirm
    ''' file for records with a central_asset_id inside 10 units. It writes one tab-separated line
    ''' per matched feature to sReport and one summary row beside it. The confirm file is read once
    ''' but scanned once per feature, so the cost grows with features times confirm lines.
    ''' </summary>
    Private Sub AssetMatch(ByVal sConfirmAssetJFL As String, ByVal sSource As String, ByVal sSubTypeField As String, ByVal sSubtype As String, ByVal sReport As String)
        ' The query writes its rows here, and the loop below reads them back line by line.
        Dim sJFL As String = GetTempFolder() & "\AssetMatch.JFL"
        Dim dsData As New DesktopExternalDataSource
        Dim sSourceName, sTable, sKey, sEast, sNorth As String
        sSourceName = "" : sTable = "" : sKey = "" : sEast = "" : sNorth = ""
        Dim bLeading, bActive, bWriteLog As Boolean
        Dim iMatches As Integer = 0
        ' On success the ByRef strings receive the source's table, key and coordinate column
        ' names. On failure iMatches stays 0 and the sub ends at the "No SubType Matches" box.
        If dsData.GetIndividualSourceDetails(sSource, sSourceName, sTable, sKey, sEast, sNorth, bLeading, bActive, bWriteLog) Then
            ' The east and north columns come first, ahead of all the other columns.
            Dim sSQL As String = "SELECT " & sEast & "," & sNorth & ",* FROM " & sKey
            ' A comma turns the filter into an IN list. Quotes are doubled before the commas are
            ' expanded, so the quotes added around items are not doubled; e.g. A,B'C becomes in
            ' ('A','B''C').
            If Not (sSubtype.Contains(",")) Then
                sSQL &= " WHERE " & sSubTypeField & "='" & sSubtype.Replace("'", "''") & "'"
            Else
                sSQL &= " WHERE " & sSubTypeField & " in ('" & sSubtype.Replace("'", "''").Replace(",", "','") & "')"
            End If
            ' The row count from the query decides the rest: zero or less stops the sub before the
            ' confirm file is opened.
            iMatches = dsData.PerformQueryOnDataSource(sSource, sSQL, sJFL)
        End If
        If iMatches <= 0 Then
            MessageBox.Show("No SubType Matches")
            Exit Sub
        End If

        If Not (File.Exists(sConfirmAssetJFL)) Then
            MessageBox.Show("No Confirm Data")
            Exit Sub
        End If
        Dim sConfirmAssetLines As List(Of String) = ReadAllLines(sConfirmAssetJFL)
        Dim srJFL As New StreamReader(sJFL)
        Dim iTotal, i2m, iClosest, iMany As Integer : iTotal = 0 : i2m = 0 : iClosest = 0 : iMany = 0
        While Not srJFL.EndOfStream
            Dim sLine As String = srJFL.ReadLine()
            ' Lines without a _FOID are skipped and not counted in iTotal.
            Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
            Dim sGeom As String = ExtractJSONfield("_GEOM", sLine)
            If sFOID <> "" Then

                Dim dPT As New dPT3d(sGeom)
                Dim dTol As Double = 10
                ' Starts far above the 10-unit tolerance, so the first valid confirm point within
                ' 100000 becomes the current closest one.
                Dim dClosest As Double = 100000
                Dim iCount As Integer = 0
                Dim sConfirmID As String = ""
                For Each sConfirmLine As String In sConfirmAssetLines
                    Dim sCentralID As String = ExtractJSONfield("central_asset_id", sConfirmLine)
                    ' Confirm records with an empty or "0" central_asset_id count neither toward
                    ' iCount nor as the closest.
                    If sCentralID <> "" And sCentralID <> "0" Then
                        Dim cgeom As String = ExtractJSONfield("_GEOM", sConfirmLine)
                        Dim cdPT As New dPT3d(cgeom)
                        Dim dist As Double = GetDist(dPT.X, dPT.Y, cdPT.X, cdPT.Y)
                        If dist < dTol Then
                            iCount += 1
                        End If
                        ' Ties keep the earlier confirm record, because the test is strict.
                        If dist < dClosest Then
                            dClosest = dist
                            sConfirmID = sCentralID
                        End If
                    End If
                Next
                If dClosest > dTol Then
                    iCount = 0
                End If
                ' Buckets: iClosest counts features with nothing inside 10, i2m those with exactly
                ' one, and iMany those with two or more. For distances 3, 7 and 40, iCount is 2,
                ' the feature goes to iMany, and sConfirmID is the record at 3.
                If iCount = 0 Then
                    iClosest += 1
                ElseIf iCount = 1 Then
                    i2m += 1
                Else
                    iMany += 1
                End If
                ' Only features with a near record get a line, and it names the nearest confirm ID
                ' even when several lie inside the tolerance.
                If iCount > 0 Then
                    Dim sMatch As String = "SFU" & ControlChars.Tab & sSource & ControlChars.Tab & sFOID & ControlChars.Tab & "ConfirmID" & ControlChars.Tab & sConfirmID
                    AddtoReport(sReport, sMatch)
                End If
                iTotal += 1
                Debug.Print(iTotal)
            End If
        End While
        srJFL.Close()
        ' The summary sits beside the report, e.g. Report.txt becomes Report.summary. Its row
        ' holds the confirm file name, the features processed, the query count, and the none, one
        ' and many counts.
        Dim sSummaryFile As String = Path.ChangeExtension(sReport, ".summary")
        Dim sSFUname As String = Path.GetFileNameWithoutExtension(sConfirmAssetJFL)
        AddtoReport(sSummaryFile, sSFUname & ControlChars.Tab & iTotal & ControlChars.Tab & iMatches & ControlChars.Tab & iClosest & ControlChars.Tab & i2m & ControlChars.Tab & iMany)
    End Sub

    ''' <summary>
    ''' Reads tab-separated control lines (confirm name, source, subtype) from the temp folder and
    ''' runs AssetMatch for each one. The confirm file is the name plus .JFL in the fixed base
    ''' folder, and every run shares one report file.
    ''' </summary>
    Private Sub LinkLabel8_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel8.LinkClicked
        Dim sConfirmAssetBase As String = "C:\Users\jdoe\Documents\K-matic\CUSTOMERSETUPS\SAMPLECC K-matic\Dec2016fixes\ConfirmAssets"
        Dim sReport As String = GetTempFolder() & "\AssetMatchChangeCmds.txt"
        Dim sAssetMatchControl As String = GetTempFolder() & "\AssetMatchControl.txt"
        Dim sControlLines As List(Of String) = ReadAllLines(sAssetMatchControl)
        ' A lone "*" line goes into the report ahead of this run's match lines.
        AddtoReport(sReport, "*")
        For Each sControl As String In sControlLines
            Dim sFields As String() = sControl.Split(vbTab)
            ' Lines with fewer than three fields are skipped, and fields after the third are
            ' ignored.
            If sFields.Length < 3 Then
                Continue For
            End If
            Dim sSFUname As String = sFields(0)
            Dim sAssetSource As String = sFields(1)
            ' The subtype column comes from GuessSubTypeField for the source, not from the control
            ' line.
            Dim sSubTypeField As String = GuessSubTypeField(sAssetSource)
            Dim sSubtype As String = sFields(2)
            ' A line with an empty source does no matching but still beeps, so each control line
            ' gives one beep.
            If sAssetSource <> "" Then
                Dim sConfirmAssetJFL As String = sConfirmAssetBase & "\" & sSFUname & ".JFL"
                AssetMatch(sConfirmAssetJFL, sAssetSource, sSubTypeField, sSubtype, sReport)
            End If
            Beep()
        Next
        MsgBox("done")
    End Sub

    ''' <summary>
    ''' Cancel or an empty entry returns "", which ends the sub. Otherwise MultiSourceSelect runs
    ''' the statement with the "ADDUID" command, and its return value is shown as the rows affected.
    ''' </summary>
    Private Sub LinkLabel9_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel9.LinkClicked
        Dim dsData As New DesktopExternalDataSource
        Dim sSQL As String
        sSQL = InputBox("Enter Initial Search SQL statement", "K-Util", "SELECT DISTINCT(<SUBTYPE>) FROM <TABLE>")
        If sSQL = "" Then Exit Sub
        Dim sCmdSQL As String = "ADDUID"
        MessageBox.Show(dsData.MultiSourceSelect(sSQL, sCmdSQL).ToString & " Rows Affected")
    End Sub

    ''' <summary>
    ''' Runs the text in txtReportSQL with the "REPORT" command, then passes MultiSQLReport.txt from
    ''' the temp folder to StartNewApp.
    ''' </summary>
    Private Sub LinkLabel11_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked
        Dim dsData As New DesktopExternalDataSource
        Dim sSQL As String = txtReportSQL.Text
        If sSQL = "" Then Exit Sub
        Dim sCmdSQL As String = "REPORT"
        Dim i As Integer = dsData.MultiSourceSelect(sSQL, "REPORT")
        StartNewApp(GetTempFolder() & "\MultiSQLReport.txt", "", False, False, False)
    End Sub

    ''' <summary>
    ''' The definition file pairs a comment line ending in ":" with the SQL line after it. For "Open
    ''' jobs:" then "SELECT ...", the item is "Open jobs", 128 spaces, ":" and the SQL. A non-colon
    ''' line with no pending comment is dropped, and a second comment line replaces an unpaired
    ''' first one.
    ''' </summary>
    Private Sub LoadSupportReports(ByVal sDEFfile As String)
        If Not (File.Exists(sDEFfile)) Then
            MsgBox("No Def File")
            Exit Sub
        End If
        Dim sLines() As String = System.IO.File.ReadAllLines(sDEFfile)
        Dim sComment As String = ""
        Dim sReport As String = ""
        ' The list is cleared only after the file check, so a missing file leaves the previous
        ' entries in place.
        cboReports.Items.Clear()
        For Each sLine In sLines
            If sLine.EndsWith(":") Then
                ' Replace pads every colon in the comment line, not just the trailing one.
                sComment = sLine.Replace(":", New String(" "c, 128) & ":")
            Else
                If sComment <> "" Then
                    sReport = sLine
                    cboReports.Items.Add(sComment & sReport)
                    sComment = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' "ShowReports" brings up the Support Reports panel, its list loaded from K-Reports.TXT.
    ''' </summary>
    Private Sub ShowPanel(ByVal sPanel As String)
        ' Any other panel name does nothing.
        If sPanel = "ShowReports" Then
            Panel3.Visible = True
            Panel3.BringToFront()
            ' The list is reloaded from disk each time the panel is shown, so edits made through
            ' LinkLabel12 appear on the next show.
            LoadSupportReports(GetMyDaldarixFolder() & "\K-Reports.TXT")
        End If
    End Sub

    Private Sub LinkLabel10_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel10.LinkClicked
        ShowPanel("ShowReports")
    End Sub

    ''' <summary>
    ''' Field 1 on ":" is the text after the comment's colon, which is the SQL line, while the
    ''' padding stays in field 0.
    ''' </summary>
    Private Sub cboReports_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboReports.SelectedIndexChanged
        Dim sSQL As String = getCSVField(1, cboReports.Text, ":")
        txtReportSQL.Text = sSQL
    End Sub

    Private Sub LinkLabel12_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel12.LinkClicked
        ' Hands the same definition file that ShowPanel loads to StartNewApp.
        kmtUtils.StartNewApp(GetMyDaldarixFolder() & "\K-Reports.TXT", "", False, False, False)
    End Sub

    Private Sub LinkLabel13_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel13.LinkClicked
        ' Records streamed from the first file are kept when their Photo value equals a whole line
        ' of the second file. The result goes to MissingPhotoJob.JFL in the temp folder.
        Dim sConfirmedJFL As String = InputBox("JFL Containing ALL Current Data", "K-Util", GetTempFolder() & "\ExternalQuery.JFL")
        Dim sAllPointsJFL As String = InputBox("Property JFL", "K-Util", GetMyDocsFolder() & "\Missing Photo Report GEO.TXT")
        If sConfirmedJFL = "" Then Exit Sub
        ' The second file is held whole in memory. Contains compares whole lines with exact,
        ' case-sensitive equality and scans the list once per record.
        Dim sConfirmedFeats As List(Of String) = File.ReadAllLines(sAllPointsJFL).ToList
        Dim srJFL As New StreamReader(sConfirmedJFL)
        Dim swJFL As New StreamWriter(GetTempFolder() & "\MissingPhotoJob.JFL")
        While Not srJFL.EndOfStream
            Dim sLine As String = srJFL.ReadLine()
            Dim sJobPhoto As String = ExtractJSONfield("Photo", sLine)
            ' Records with an empty Photo are never copied.
            If sJobPhoto <> "" And sConfirmedFeats.Contains(sJobPhoto) Then
                swJFL.WriteLine(sLine)
            End If
            Dim bupdate As Boolean = True
        End While
        srJFL.Close()
        swJFL.Close()
        MessageBox.Show("Done")
    End Sub

    ''' <summary>
    ''' Joins every POINT geometry of the source, in file order, into one polyline record in
    ''' SingleSegment.JFL. It then has ConvertJFLtoSegments write sNewJFL from that record with 100
    ''' as its third argument. The record's fields come from the output file name.
    ''' </summary>
    Private Sub mkNewAlignmentFromJFL(ByVal sSourceJFL As String, ByVal sNewJFL As String, ByVal sNewFeature As String)
        Dim sLines() As String = File.ReadAllLines(sSourceJFL)
        Dim sTempJFL As String = GetTempFolder() & "\SingleSegment.JFL"
        ' CreateDirectory makes the whole output path and does nothing when it already exists, so
        ' the converter can write there.
        Directory.CreateDirectory(Path.GetDirectoryName(sNewJFL))
        Dim dptList As New List(Of dPT3d)
        For Each sLine In sLines
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            ' Points are taken in the order they appear, with no sorting, so the line follows the
            ' file's order.
            If sGEOM.StartsWith("POINT") Then
                Dim dPT As New dPT3d(sGEOM)
                dptList.Add(dPT)
            End If
        Next
        Dim sw As New StreamWriter(sTempJFL)
        Dim sNewGEOM As String = PolyLinetoWKT(dptList, False)
        Dim sFOID As String = Path.GetFileNameWithoutExtension(sNewJFL)

        Dim sjFL As String = "{" & mkJSONpair("_CLASS", sNewFeature) & "," & mkJSONpair("_FOID", sFOID) & "," & mkJSONpair("_GEOM", sNewGEOM) & "," & mkJSONpair("_STYLE", "Lime,6")
        Dim sSubCode As String = Path.GetFileNameWithoutExtension(sNewJFL)
        ' ROAD, DIR and MTYPE are getCSVField fields 0, 1 and 2 of the name split on underscores;
        ' e.g. M1_NB_CAT gives M1, NB and CAT.
        sjFL &= "," & mkJSONpair("ROAD", getCSVField(0, sSubCode, "_")) & "," & mkJSONpair("DIR", getCSVField(1, sSubCode, "_")) & "," & mkJSONpair("MTYPE", getCSVField(2, sSubCode, "_"))
        sjFL &= "}"
        sw.WriteLine(sjFL)
        sw.Close()
        Dim jConv As New JFLtoASCII
        jConv.ConvertJFLtoSegments(sTempJFL, sNewJFL, 100)
    End Sub

    Private Sub mkNewAlignmentFromKMZ(ByVal sKMZ As String, ByVal sJFL As String, ByVal sNewFeature As String)
        Dim jConv As New JFLtoASCII
        Dim sWarnings As String = ""
        Dim sKMlJFL As String = Path.ChangeExtension(sKMZ, ".JFL")
        ' The converted file is written beside the KMZ under the same name, and the warnings are
        ' not used. Each call converts again, so a KMZ with both ratings is converted twice.
        jConv.ConvertKMLtoJFL(sKMZ, sKMlJFL, sWarnings)
        mkNewAlignmentFromJFL(sKMlJFL, sJFL, sNewFeature)
    End Sub

    ''' <summary>
    ''' For each .LOG in the chosen folder, builds an alignment from the JFL of the same name into
    ''' each rating folder given.
    ''' </summary>
    Public Sub mkAlignFromGeoLOGS(ByVal sJFL As String)
        Dim sUserFolder As String = InputBox("Select JFL User Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\inbox")
        ' An empty rating folder skips that kind of rating, while an empty user folder ends the
        ' sub.
        If sUserFolder = "" Then Exit Sub
        Dim sRatingsReflect As String = InputBox("Enter New Reflectivity Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        Dim sRatingsCats As String = InputBox("Enter New CatsEye Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-CatsEye")
        Dim sGeoLogFiles() As String = Directory.GetFiles(sUserFolder, "*.LOG")


        For Each sGeoLogFile As String In sGeoLogFiles
            ' A K-Mobile track log travels with the JFL of its points under the same name; a LOG
            ' without it has no points to align.
            If Not File.Exists(Path.ChangeExtension(sGeoLogFile, ".JFL")) Then Continue For
            ' Spaces become underscores so the name splits into ROAD, DIR and MTYPE; e.g. "M1 NB
            ' CAT.LOG" gives M1_NB_CAT.
            Dim sNewName As String = Path.GetFileNameWithoutExtension(sGeoLogFile).Replace(" ", "_")
            If sRatingsReflect <> "" Then
                sJFL = sRatingsReflect & "\" & sNewName & ".JFL"
                mkNewAlignmentFromJFL(Path.ChangeExtension(sGeoLogFile, ".JFL"), sJFL, "ReflectRating")
            End If
            If sRatingsCats <> "" Then
                sJFL = sRatingsCats & "\" & sNewName & ".JFL"
                mkNewAlignmentFromJFL(Path.ChangeExtension(sGeoLogFile, ".JFL"), sJFL, "CatsEyeRating")
            End If
        Next
        MessageBox.Show("done!")
    End Sub

    ''' <summary>
    ''' Like mkAlignFromGeoLOGS, but takes KMZ routes and converts each one before building.
    ''' </summary>
    Public Sub mkAlignAndLogFromKML(ByVal sJFL As String)
        Dim sKMZfolder As String = InputBox("Select KML Route  Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\RAW REFLECTIVITY\M7 Google Earth Files")
        If sKMZfolder = "" Then Exit Sub
        Dim sRatingsReflect As String = InputBox("Enter New Reflectivity Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        Dim sRatingsCats As String = InputBox("Enter New CatsEye Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-CatsEye")
        Dim sKMZfiles() As String = Directory.GetFiles(sKMZfolder, "*.KMZ")


        For Each sKMZfile As String In sKMZfiles
            ' "M7 North_ 50m.KMZ" loses "_ 50m", is trimmed to "M7 North", and becomes M7_North.
            Dim sNewName As String = Path.GetFileNameWithoutExtension(sKMZfile).Replace("_ 50m", "").Trim.Replace(" ", "_")
            If sRatingsReflect <> "" Then
                sJFL = sRatingsReflect & "\" & sNewName & ".JFL"
                mkNewAlignmentFromKMZ(sKMZfile, sJFL, "ReflectRating")
            End If
            If sRatingsCats <> "" Then
                sJFL = sRatingsCats & "\" & sNewName & ".JFL"
                mkNewAlignmentFromKMZ(sKMZfile, sJFL, "CatsEyeRating")
            End If
        Next
        MessageBox.Show("done!")
    End Sub

    ''' <summary>
    ''' Scans only the lines after iRow, so a pair found from the earlier line is not found again
    ''' from the later one. It returns every record strictly inside dTol, each followed by a
    ''' newline, or "" when there are none. Lines without geometry are passed over.
    ''' </summary>
    Private Function FindCloseFeatures(ByVal sLines() As String, ByVal dPT As dPT3d, ByVal iRow As Integer, ByVal dTol As Double) As String
        Dim sDupFeatures As String = ""
        For ll As Integer = iRow + 1 To sLines.Count - 1
            Dim sComLine As String = sLines(ll)
            Dim sComGEOM As String = ExtractJSONfield("_GEOM", sComLine)
            If sComGEOM <> "" Then
                Dim dPT2 As New dPT3d(sComGEOM)
                If GetDist(dPT2.X, dPT2.Y, dPT.X, dPT.Y) < dTol Then
                    sDupFeatures &= sComLine & Environment.NewLine
                End If
            End If
        Next
        Return sDupFeatures
    End Function

    ''' <summary>
    ''' Uses the same forward scan but keeps only the nearest record strictly inside dTol. Ties keep
    ''' the earlier line, and "" means none was in range.
    ''' </summary>
    Private Function FindClosestFeature(ByVal sLines() As String, ByVal dPT As dPT3d, ByVal iRow As Integer, ByVal dTol As Double) As String
        Dim dClose As Double = dTol
        Dim sClose As String = ""
        For ll As Integer = iRow + 1 To sLines.Count - 1
            Dim sComLine As String = sLines(ll)
            Dim sComGEOM As String = ExtractJSONfield("_GEOM", sComLine)
            If sComGEOM <> "" Then
                Dim dPT2 As New dPT3d(sComGEOM)
                Dim dDist As Double = GetDist(dPT2.X, dPT2.Y, dPT.X, dPT.Y)
                If dDist < dClose Then
                    sClose = sComLine
                    dClose = dDist
                End If
            End If
        Next
        Return sClose
    End Function

    ''' <summary>
    ''' Writes each record followed by the later records within 2 units to PossDuplicates.JFL in the
    ''' temp folder. The count is of records with at least one later neighbour, not of pairs: three
    ''' points all within 2 give 2, from the first and the second.
    ''' </summary>
    Private Function CheckForDuplicates(ByVal sjFL As String) As Integer
        Dim sLines() As String = File.ReadAllLines(sjFL)
        Dim swPD As New StreamWriter(GetTempFolder() & "\PossDuplicates.JFL")
        Dim iFeatures, iDupPairs As Integer
        iFeatures = 0 : iDupPairs = 0
        For Each sLine In sLines
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            If sGEOM <> "" Then
                Dim dPT1 As New dPT3d(sGEOM)
                Dim sCommon As String = FindCloseFeatures(sLines, dPT1, iFeatures, 2.0)
                If sCommon <> "" Then
                    ' sCommon already ends with a newline, so WriteLine leaves a blank line
                    ' between groups.
                    swPD.WriteLine(sLine & Environment.NewLine & sCommon)
                    iDupPairs += 1
                End If
            End If
            ' Counted for every line, with or without geometry, so it stays the array index passed
            ' as iRow.
            iFeatures += 1
        Next
        swPD.Close()
        Return iDupPairs
    End Function

    Private Sub lnkDups_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkDups.LinkClicked
        Dim sjFL As String = InputBox("Enter JFL Path", "JFL To Check ", GetTempFolder() & "\ExternalQuery.JFL")
        If sjFL = "" Then Exit Sub
        Dim iFeatures As Integer = CheckForDuplicates(sjFL)
        MessageBox.Show("done:" & iFeatures)
    End Sub

    ''' <summary>
    ''' Tests the field of each non-empty line against every entry of the list. Exact mode needs
    ''' equality; otherwise the value must start with the entry or contain it right after a space. A
    ''' line is written once per matching entry, and iCount counts writes: "Old Main St" with
    ''' entries Old and Main in loose mode is written twice. An empty entry matches every line in
    ''' loose mode.
    ''' </summary>
    Private Function CheckForFieldContaining(ByVal sJFL As String, ByVal sFieldToCheck As String, ByVal sListOfMatchesFile As String, ByVal sNewJFL As String, ByVal bExactMatch As Boolean) As Integer
        Dim sMatches As List(Of String) = ReadAllLines(sListOfMatchesFile)
        Dim srJFL As New StreamReader(sJFL)
        Dim swJFL As New StreamWriter(sNewJFL)
        ' VB gives an Integer a starting value of 0.
        Dim iCount As Integer

        While Not srJFL.EndOfStream
            Dim sLine As String = srJFL.ReadLine()
            If sLine <> "" Then
                Dim sCheck As String = ExtractJSONfield(sFieldToCheck, sLine)
                For Each sMatch In sMatches
                    If Not (bExactMatch) Then
                        If sCheck.StartsWith(sMatch) Or sCheck.Contains(" " & sMatch) Then
                            swJFL.WriteLine(sLine)
                            iCount += 1
                        End If
                    ElseIf bExactMatch Then
                        If sCheck = sMatch Then
                            swJFL.WriteLine(sLine)
                            iCount += 1
                        End If
                    End If
                Next
            End If
            Dim bupdate As Boolean = True
        End While
        srJFL.Close()
        swJFL.Close()
        Return iCount
    End Function

    ''' <summary>
    ''' Always uses exact matching and writes to ContainingMatches.JFL in the temp folder.
    ''' </summary>
    Private Sub lnkFindContaining_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFindContaining.LinkClicked
        Dim sjFL As String = InputBox("Enter JFL Path", "JFL To Check ", GetTempFolder() & "\ExternalQuery.JFL")
        If sjFL = "" Then Exit Sub
        Dim sFieldToCheck As String = InputBox("Enter Field To Check", "JFL To Check ", "LocationDesc")
        If sFieldToCheck = "" Then Exit Sub
        Dim slistOfMatches As String = InputBox("Enter Field To Check", "JFL To Check ", GetTempFolder() & "\DescToFind.txt")
        If slistOfMatches = "" Then Exit Sub
        Dim sNewJFL As String = GetTempFolder() & "\ContainingMatches.JFL"
        Dim iFeatures As Integer = CheckForFieldContaining(sjFL, sFieldToCheck, slistOfMatches, sNewJFL, True)
        MessageBox.Show("done:" & iFeatures)
    End Sub

    ''' <summary>
    ''' Appends the raw text of every JFL directly in sKMLFolder whose name starts with sName, with
    ''' underscores turned to spaces, into Merged\sName.JFL. For example, M7_North picks up "M7
    ''' North_ 50m.JFL", the file mkNewAlignmentFromKMZ leaves beside its KMZ.
    ''' </summary>
    Private Function MergeAllKMLS(ByVal sKMLFolder As String, ByVal sName As String) As String
        Dim sMergedFolder As String = sKMLFolder & "\Merged"
        System.IO.Directory.CreateDirectory(sMergedFolder)
        Dim sNewKML As String = sMergedFolder & "\" & sName & ".JFL"
        ' The old merged file is deleted first, so a rerun does not append the same data twice.
        DeleteFile(sNewKML)
        Dim sKMLMatch As String = sName.Replace("_", " ") & "*.JFL"
        Dim sKMLs As List(Of String) = Directory.GetFiles(sKMLFolder, sKMLMatch).ToList
        If sKMLs.Count > 0 Then
            For Each sKML In sKMLs
                Dim sKMlTxt As String = File.ReadAllText(sKML)
                File.AppendAllText(sNewKML, sKMlTxt)
            Next
        Else
            MessageBox.Show("No KMZ data for " & sName)
        End If
        ' The path comes back even when nothing matched, so callers test File.Exists.
        Return sNewKML
    End Function

    ''' <summary>
    ''' Each alignment in the Source subfolder of the rating folder is rated from the merged route
    ''' files that match its name. The result is written under the same file name in the rating
    ''' folder itself.
    ''' </summary>
    Public Sub RateAlignDirectlyFromKML(ByVal sJFL As String)
        Dim sKMZfolder As String = InputBox("Select KML Route  Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\RAW REFLECTIVITY\M7 Google Earth Files")
        If sKMZfolder = "" Then Exit Sub
        Dim sRatingsFolder As String = InputBox("Enter Reflectivity Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        Dim sNewRatingsFolder As String = sRatingsFolder
        sRatingsFolder &= "\Source"
        Dim sOldJFLs() As String = Directory.GetFiles(sRatingsFolder, "*.JFL")
        For Each sOldJFL In sOldJFLs
            Dim sKML As String = MergeAllKMLS(sKMZfolder, Path.GetFileNameWithoutExtension(sOldJFL))
            If File.Exists(sKML) Then
                Dim sNewJFL As String = sNewRatingsFolder & "\" & Path.GetFileName(sOldJFL)
                ' Passing "" as the no-match rating lets unmatched features keep their own Rating.
                ApplyRatingFromReferencePointJFL(sOldJFL, sKML, "", sNewJFL)
            End If
        Next
        MessageBox.Show("done!")
    End Sub

    ''' <summary>
    ''' Rates the features of a route from the reference features that hold a Rating (points, or
    ''' the middle of lines): a feature takes the Rating of the reference nearest to its middle,
    ''' strictly within 50. One with no reference in range gets sNoMatchRating, or keeps its own
    ''' Rating when that is "". The route is read whole first, so sNewJFL may be the route itself.
    ''' Returns the number of features rated from a reference.
    ''' </summary>
    Public Function ApplyRatingFromReferencePointJFL(ByVal sRouteJFL As String, ByVal sRefPointJFL As String, ByVal sNoMatchRating As String, ByVal sNewJFL As String) As Integer
        Dim sRouteLines() As String = File.ReadAllLines(sRouteJFL)
        Dim lRefPTs As New List(Of dPT3d)
        Dim lRefRatings As New List(Of String)
        For Each sRefLine As String In File.ReadAllLines(sRefPointJFL)
            Dim sRefGEOM As String = ExtractJSONfield("_GEOM", sRefLine)
            Dim sRefRating As String = ExtractJSONfield("Rating", sRefLine)
            ' References without geometry or Rating are dropped together, so the two lists stay
            ' index-aligned.
            If sRefGEOM <> "" And sRefRating <> "" Then
                lRefPTs.Add(BestAssetLocation(sRefGEOM))
                lRefRatings.Add(sRefRating)
            End If
        Next
        Dim iRated As Integer = 0
        ' Both inputs are fully read before this opens, so sNewJFL may also name the reference
        ' file.
        Dim swNewJFL As New StreamWriter(sNewJFL)
        For Each sLine As String In sRouteLines
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            If sGEOM <> "" Then
                Dim dPT As dPT3d = BestAssetLocation(sGEOM)
                Dim sRating As String = sNoMatchRating
                ' The tolerance shrinks to each closer distance, so the nearest reference wins.
                ' With references at 30, 12 and 20, it takes 30, then 12, and 20 is not below 12.
                Dim dTol As Double = 50
                For i As Integer = 0 To lRefPTs.Count - 1
                    Dim dDist As Double = GetDist(dPT.X, dPT.Y, lRefPTs(i).X, lRefPTs(i).Y)
                    If dDist < dTol Then
                        sRating = lRefRatings(i)
                        dTol = dDist
                    End If
                Next
                ' dTol ends below 50 only when some reference was in range.
                If dTol < 50 Then iRated += 1
                ' A reference Rating is never "", so only an unmatched feature with an empty
                ' sNoMatchRating is left unchanged. Lines without geometry are copied as they are.
                If sRating <> "" Then sLine = ReplaceJSONfield("Rating", sRating, sLine)
            End If
            swNewJFL.WriteLine(sLine)
        Next
        swNewJFL.Close()
        Return iRated
    End Function

    ''' <summary>
    ''' Joins the consecutive lines of a JFL that share the value of sGroupField into pieces of
    ''' dLength or more (a group's last piece takes what is left), e.g. 10 m survey segments of a
    ''' Road into 100 m pieces. A piece keeps its first line's record with the joined _GEOM and
    ''' the Rating that covers most of its length. Other records are copied as they are. The
    ''' output folder is made when missing. Returns the number of pieces.
    ''' </summary>
    Public Function DissolveJFL(ByVal sJFL As String, ByVal sNewJFL As String, ByVal dLength As Double, ByVal sGroupField As String) As Integer
        Directory.CreateDirectory(Path.GetDirectoryName(sNewJFL))
        Dim swNewJFL As New StreamWriter(sNewJFL)
        Dim iPieces As Integer = 0
        Dim sPiece As String = ""
        Dim lPiecePTs As New List(Of dPT3d)
        Dim dRatingLengths As New Dictionary(Of String, Double)
        ' The lambda shares sPiece, lPiecePTs, dRatingLengths and iPieces with the loop and clears
        ' sPiece so the next line starts a new piece. The call after the loop writes nothing when
        ' no piece was started.
        Dim WritePiece = Sub()
                             If sPiece = "" Then Exit Sub
                             sPiece = ReplaceJSONfield("_GEOM", PolyLinetoWKT(lPiecePTs, False), sPiece)
                             ' The rating with the longest total length wins, and the stable sort
                             ' gives a tie to the rating seen first. A 30, B 50, A 40 gives A at
                             ' 70 over B at 50. An empty key can win, which leaves the first
                             ' line's Rating.
                             Dim sRating As String = dRatingLengths.OrderByDescending(Function(r) r.Value).First.Key
                             If sRating <> "" Then sPiece = ReplaceJSONfield("Rating", sRating, sPiece)
                             swNewJFL.WriteLine(sPiece)
                             iPieces += 1
                             sPiece = ""
                         End Sub
        For Each sLine As String In File.ReadAllLines(sJFL)
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            ' Non-line records are written at once, so they can come out ahead of the piece still
            ' being built.
            If Not sGEOM.StartsWith("LINESTRING") Then
                swNewJFL.WriteLine(sLine)
                Continue For
            End If
            ' The length is tested before the segment is added, so a piece reaches dLength and can
            ' pass it by up to one segment. With dLength 100 and 30 m segments, pieces hold four
            ' segments and 120 m. The group is compared with the piece's first line.
            If sPiece <> "" AndAlso (ExtractJSONfield(sGroupField, sLine) <> ExtractJSONfield(sGroupField, sPiece) Or CalcTotalLength(lPiecePTs, False) >= dLength) Then WritePiece()
            If sPiece = "" Then
                sPiece = sLine
                ' A fresh list and tally keep nothing from the previous piece.
                lPiecePTs = New List(Of dPT3d)
                dRatingLengths = New Dictionary(Of String, Double)
            End If
            Dim lPTs As New List(Of dPT3d)
            WKTtoPTS(sGEOM, lPTs)
            Dim sRating As String = ExtractJSONfield("Rating", sLine)
            ' Lines without a Rating add their length under the key "".
            If Not dRatingLengths.ContainsKey(sRating) Then dRatingLengths(sRating) = 0
            ' Measured on the whole segment before any shared node is dropped, so joining does not
            ' change its share.
            dRatingLengths(sRating) += CalcTotalLength(lPTs, False)
            ' A segment that starts where the piece ends does not repeat that node.
            If lPiecePTs.Count > 0 AndAlso GetDist(lPiecePTs.Last.X, lPiecePTs.Last.Y, lPTs(0).X, lPTs(0).Y) < 0.001 Then lPTs.RemoveAt(0)
            lPiecePTs.AddRange(lPTs)
        Next
        WritePiece()
        swNewJFL.Close()
        Return iPieces
    End Function

    Private Function GetEncoder(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        ' Returns the first installed codec whose FormatID equals the format's Guid, or Nothing
        ' when none does.
        Dim codecs As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()
        Dim codec As System.Drawing.Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next codec
        Return Nothing
    End Function

    ''' <summary>
    ''' Scales both sides by dRatio and saves a JPEG at quality 50. CInt rounds half to even, so
    ''' 4000x3000 at 0.5 gives 2000x1500 and a width of 1001 gives 500. Returns False when the
    ''' source is missing or no target exists afterwards.
    ''' </summary>
    Private Function ResampleJPG(ByVal sSource As String, ByVal sTarget As String, ByVal dRatio As Double) As Boolean
        If Not File.Exists(sSource) Then Return False
        Directory.CreateDirectory(Path.GetDirectoryName(sTarget))
        ' Deleting first means the File.Exists check at the end reflects this save alone.
        DeleteFile(sTarget)
        ' GDI+ opens and saves by path without Mono's path mapping, so the files go through streams.
        Dim bitsource As New Bitmap(New MemoryStream(File.ReadAllBytes(sSource)))
        ' This constructor draws the source scaled into a new bitmap of the given size.
        Dim bitTarget As Bitmap = New Bitmap(bitsource, New Size(CInt(bitsource.Width * dRatio), CInt(bitsource.Height * dRatio)))
        Dim encoderJ As System.Drawing.Imaging.ImageCodecInfo = GetEncoder(System.Drawing.Imaging.ImageFormat.Jpeg)
        Dim myEncoder2 As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
        Dim myEncoderParametersJ As New System.Drawing.Imaging.EncoderParameters(1)
        ' The quality value is a Long, as the 50& suffix makes it.
        Dim myEncoderParameterJ As New System.Drawing.Imaging.EncoderParameter(myEncoder2, 50&)
        myEncoderParametersJ.Param(0) = myEncoderParameterJ
        Using fsTarget As New FileStream(sTarget, FileMode.Create)
            bitTarget.Save(fsTarget, encoderJ, myEncoderParametersJ)
        End Using
        ' Disposing releases both bitmaps.
        bitTarget.Dispose() : bitsource.Dispose()
        bitTarget = Nothing : bitsource = Nothing
        If Not File.Exists(sTarget) Then Return False
        GC.Collect()
        Return True
    End Function

    ''' <summary>
    ''' Resizes each .JPG or .BMP (any case) in the folder into the target folder, always with a
    ''' .JPG extension. Targets that already exist are skipped, so a rerun picks up where it
    ''' stopped; photo.jpg and photo.bmp map to one target, and only the first is made.
    ''' </summary>
    Private Sub lnkResample_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkResample.LinkClicked
        Dim sSourceFolder As String = InputBox("Select JPG Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\panoimages")
        If sSourceFolder = "" Then Exit Sub
        ' The suggested target swaps \RawData\ for \ProcessedData\ when the path holds it.
        Dim sTargetFolder As String = InputBox("Select target JPG Folder", "K-Console", sSourceFolder.Replace("\RawData\", "\ProcessedData\"))
        If sTargetFolder = "" Then Exit Sub
        Dim sRatio As String = InputBox("Resize Factor", "K-Console", "0.5")
        If sRatio = "" Then Exit Sub
        Directory.CreateDirectory(sTargetFolder)
        Dim sJPGs() As String = Directory.GetFiles(sSourceFolder, "*.*")
        For Each JPG In sJPGs
            Dim sExt As String = Path.GetExtension(JPG).ToUpper
            If sExt = ".JPG" Or sExt = ".BMP" Then
                Dim sResampled As String = sTargetFolder & "\" & Path.GetFileName(JPG)
                sResampled = Path.ChangeExtension(sResampled, ".JPG")
                If Not File.Exists(sResampled) Then
                    ResampleJPG(JPG, sResampled, ToDouble(sRatio))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies sFieldToCopy from the nearest reference strictly within 50 units into each record and
    ''' keeps the record's value when none is in range. References without the field are ignored.
    ''' Records without geometry are left out of the output, because the loop continues before
    ''' writing.
    ''' </summary>
    Private Sub FindClosest(ByVal sjFL As String, ByVal sRefjFL As String, ByVal sFieldToCopy As String, ByVal sNewJFL As String)
        Dim sLines() As String = File.ReadAllLines(sjFL)
        Dim sRefLines() As String = File.ReadAllLines(sRefjFL)
        Dim swNewJFL As New StreamWriter(sNewJFL)
        For Each sLine As String In sLines
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            Dim dPT As New dPT3d(sGEOM)
            If sGEOM = "" Then
                Continue For
            End If
            Dim sRefval As String = ""
            Dim dTol As Double = 50
            For Each sRefLine In sRefLines
                Dim sRefGeom As String = ExtractJSONfield("_GEOM", sRefLine)
                Dim sRefMatch As String = ExtractJSONfield(sFieldToCopy, sRefLine)
                If sRefMatch = "" Then
                    Continue For
                End If
                Dim radPT As New dPT3d(sRefGeom)
                Dim dstDist As Double = GetDist(dPT.X, dPT.Y, radPT.X, radPT.Y)
                ' The tolerance shrinks as closer references turn up, so the nearest one wins.
                If dstDist < dTol Then
                    sRefval = sRefMatch
                    dTol = dstDist
                End If
            Next
            If sRefval <> "" Then
                sLine = ReplaceJSONfield(sFieldToCopy, sRefval, sLine)
            End If
            swNewJFL.WriteLine(sLine)
        Next
        swNewJFL.Close()
    End Sub

    Private Sub LinkLabel14_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel14.LinkClicked
        Dim sjFL As String = InputBox("Current JFL Folder", "K-Console", GetTempFolder() & "\drag.jfl")
        If sjFL = "" Then Exit Sub
        Dim sRefjFL As String = InputBox("Select Pano JFL", "K-Console", GetMyDaldarixFolder() & "\Source\Run 5\Run5.JFL")
        If sRefjFL = "" Then Exit Sub
        Dim sNewJFL As String = GetTempFolder() & "\Matched.JFL"

        ' PanoNum is the field copied, and the result goes to Matched.JFL in the temp folder.
        FindClosest(sjFL, sRefjFL, "PanoNum", sNewJFL)
        MessageBox.Show("done!")
    End Sub

    Private Sub LinkLabel15_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel15.LinkClicked
        ' Each click opens another modeless tracker window.
        Dim kmtTracker As New frmLiveTracker
        kmtTracker.Show()
    End Sub

    ''' <summary>
    ''' Keeps only letters, including non-ASCII ones, and whitespace, then trims the ends. "  Main
    ''' St. 12 " becomes "Main St", and an empty name gives "".
    ''' </summary>
    Private Function CleanName(ByVal sName As String) As String
        Dim sCleaned As String = ""
        For iChar As Int32 = 0 To sName.Length - 1
            Dim cThisChar As Char = Convert.ToChar(sName.Substring(iChar, 1))
            If Char.IsLetter(cThisChar) Or Char.IsWhiteSpace(cThisChar) Then
                sCleaned &= cThisChar.ToString
            End If
        Next
        Return sCleaned.Trim
    End Function

End Class
