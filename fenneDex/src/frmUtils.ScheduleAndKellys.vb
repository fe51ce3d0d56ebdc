Imports System.IO
Imports welsaRio

' The form's first links (lookups, schedule, exports, test imports, sign and split jobs, the
' licence panel) and the rest of its "Kellys" group (NRA reflectivity routes).
Partial Public Class frmUtils
    Inherits System.Windows.Forms.Form

#Region "Lookups and schedule"

    Private WithEvents tmrSchedule As New Timer With {.Interval = 30000}
    Private _dtScheduleRun As Date

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sSource As String = InputBox("Data Source", "K-Util", getCSVField(2, txtScheduleDef.Text, ","))
        If sSource = "" Then Exit Sub
        Dim sField As String = InputBox("Lookup Field", "K-Util", getCSVField(3, txtScheduleDef.Text, ","))
        If sField = "" Then Exit Sub
        MessageBox.Show(RefreshLookUp(sSource, sField) & " Lookup Values")
    End Sub

    ''' <summary>
    ''' The list entries of the field in the source's form become the distinct values the field
    ''' holds in the source, sorted. Returns their number, -1 when the form has no such field.
    ''' </summary>
    Private Function RefreshLookUp(sSource As String, sField As String) As Integer
        Dim oSource As New DesktopExternalDataSource
        Dim sRes As String = oSource.SimpleQueryWithResults(sSource, "SELECT DISTINCT """ & sField & """ FROM <TABLE>")
        ' Each result line is "field:value".
        Dim lValues As List(Of String) = sRes.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Substring(s.IndexOf(":") + 1).Trim).Where(Function(s) s <> "").OrderBy(Function(s) s).ToList
        Dim sForm As String = GetFormFilePath(sSource)
        Dim lLines As List(Of String) = ReadAllLines(sForm)
        Dim iField As Integer = lLines.FindIndex(Function(s) ExtractJSONfield("FieldName", s) = sField)
        If iField < 0 Then Return -1
        lLines(iField) = ReplaceJSONfield("ListEntries", String.Join(",", lValues), lLines(iField))
        File.WriteAllLines(sForm, lLines)
        Return lValues.Count
    End Function

    ' Run starts the schedule of txtScheduleDef (the link then reads Stop), Stop ends it.
    Private Sub lnkRun_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRun.LinkClicked
        tmrSchedule.Enabled = Not tmrSchedule.Enabled
        lnkRun.Text = If(tmrSchedule.Enabled, "Stop", "Run")
    End Sub

    Private Sub tmrSchedule_Tick(sender As Object, e As EventArgs) Handles tmrSchedule.Tick
        RunSchedule(txtScheduleDef.Text, Date.Now)
    End Sub

    Private Sub frmUtils_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        tmrSchedule.Stop()
    End Sub

    ''' <summary>
    ''' A definition is "HH:mm,job,arguments", e.g. "17:00,RefreshLookUp,source,field". The job runs
    ''' once a day, at the first tick from its time on, and its result goes to the log. Returns
    ''' True when it ran.
    ''' </summary>
    Private Function RunSchedule(sDef As String, dtNow As Date) As Boolean
        Dim tsAt As TimeSpan
        If Not TimeSpan.TryParse(getCSVField(0, sDef, ","), tsAt) OrElse dtNow < dtNow.Date + tsAt OrElse _dtScheduleRun = dtNow.Date Then Return False
        If getCSVField(1, sDef, ",") <> "RefreshLookUp" Then Return False
        _dtScheduleRun = dtNow.Date
        logtofile("Schedule " & sDef & ": " & RefreshLookUp(getCSVField(2, sDef, ","), getCSVField(3, sDef, ",")) & " Lookup Values")
        Return True
    End Function

#End Region

#Region "Exports and test data"

    Private Sub lnkFormExport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFormExport.LinkClicked
        Dim sFolder As String = InputBox("Export Forms To Folder", "K-Util", GetMyDocsFolder() & "\Forms Export")
        If sFolder = "" Then Exit Sub
        Directory.CreateDirectory(sFolder)
        ' The form definitions, as the form designer's Import reads them.
        Dim sForms() As String = Directory.GetFiles(GetMyDaldarixFormsFolder(), "*.JSN")
        For Each sForm As String In sForms
            CopyFile(sForm, sFolder & "\" & Path.GetFileName(sForm))
        Next
        MessageBox.Show(sForms.Length & " Forms Exported")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim sJFL As String = InputBox("JFL Containing PFO Data", "K-Util", GetTempFolder() & "\Drag.JFL")
        If sJFL = "" Then Exit Sub
        Dim sClass As String = InputBox("Feature To Export", "K-Util", "PFO")
        If sClass = "" Then Exit Sub
        Dim sCSV As String = InputBox("Sample Export CSV", "K-Util", GetTempFolder() & "\" & sClass & ".CSV")
        If sCSV = "" Then Exit Sub
        ' The features of the class alone go through the CSV export, with a header row.
        Dim sClassJFL As String = GetTempFolder() & "\SampleExport.JFL"
        Dim lFeatures As List(Of String) = ReadAllLines(sJFL).Where(Function(s) ExtractJSONfield("_CLASS", s) = sClass).ToList
        File.WriteAllLines(sClassJFL, lFeatures)
        Dim oConv As New JFLtoASCII
        oConv.ConvertJFLtoCSV(sClassJFL, sCSV, False, False, True, "")
        MessageBox.Show(lFeatures.Count & " " & sClass & " Features Exported")
    End Sub

    Private Sub lnkGenDummyVideo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkGenDummyVideo.LinkClicked
        Dim sFolder As String = InputBox("Route Folder For Video Images", "K-Util", GetMyDaldarixDesktopDataFolder() & "\OutboxStagingArea\Dummy")
        If sFolder = "" Then Exit Sub
        Dim sCount As String = InputBox("Number Of Images", "K-Util", "10")
        If sCount = "" Then Exit Sub
        MessageBox.Show(GenerateDummyVideoImages(sFolder, ToInt(sCount)) & " Images")
    End Sub

    ''' <summary>
    ''' Frames image000.BMP, image001.BMP ... of 800x320, the names and size the video publishing
    ''' reads, each showing its own name.
    ''' </summary>
    Private Function GenerateDummyVideoImages(sFolder As String, iCount As Integer) As Integer
        Directory.CreateDirectory(sFolder)
        For i As Integer = 0 To iCount - 1
            Dim sName As String = "image" & i.ToString("000")
            Using bmp As New Bitmap(800, 320), g As Graphics = Graphics.FromImage(bmp), fnt As New Font(FontFamily.GenericSansSerif, 40)
                g.Clear(Color.DimGray)
                g.DrawString(sName, fnt, Brushes.White, 20, 120)
                ' GDI+ saves by path without Mono's path mapping, so the file goes through a stream.
                Using fs As New FileStream(sFolder & "\" & sName & ".BMP", FileMode.Create)
                    bmp.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp)
                End Using
            End Using
        Next
        Return iCount
    End Function

    Private Sub lnkKMLImport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkKMLImport.LinkClicked
        Dim sKML As String = InputBox("KML or KMZ To Import", "K-Util", GetTempFolder() & "\Test.KMZ")
        If sKML = "" Then Exit Sub
        Dim sJFL As String = Path.ChangeExtension(sKML, ".JFL")
        Dim sWarnings As String = ""
        Dim oConv As New JFLtoASCII
        ' The job header is the first line.
        If oConv.ConvertKMLtoJFL(sKML, sJFL, sWarnings) Then sWarnings &= (ReadAllLines(sJFL).Count - 1) & " Features in " & sJFL
        MessageBox.Show(sWarnings)
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim sRoads As String = InputBox("JFL Containing Roads", "K-Util", GetMyDaldarixFolder() & "\Source\Roadnetwork\RoadPolysOptimised.JFL")
        If sRoads = "" Then Exit Sub
        Dim sNameField As String = InputBox("Road Name Field", "K-Util", "RoadName")
        If sNameField = "" Then Exit Sub
        Dim sGazetteer As String = InputBox("New Road Gazetteer JFL", "K-Util", GetMyDaldarixFolder() & "\Source\RoadGazetteer.JFL")
        If sGazetteer = "" Then Exit Sub
        MessageBox.Show(GenerateRoadGazetteer(sRoads, sNameField, sGazetteer) & " Roads")
    End Sub

    ''' <summary>
    ''' One point a road name, in name order, at the middle of the extents of all the road's
    ''' pieces, with those extents as _EXTENTS and the name as FOID and name field.
    ''' </summary>
    Private Function GenerateRoadGazetteer(sRoadJFL As String, sNameField As String, sGazetteerJFL As String) As Integer
        Dim dExtents As New SortedDictionary(Of String, dRECT3d)
        For Each sLine As String In ReadAllLines(sRoadJFL)
            Dim sName As String = ExtractJSONfield(sNameField, sLine)
            Dim lPTs As New List(Of dPT3d)
            If sName = "" OrElse WKTtoPTS(ExtractJSONfield("_GEOM", sLine), lPTs) = 0 Then Continue For
            Dim rRoad As dRECT3d = GetNodeListRectangle(lPTs)
            dExtents(sName) = If(dExtents.ContainsKey(sName), GetRectUnion(dExtents(sName), rRoad), rRoad)
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(sGazetteerJFL))
        Dim swGazetteer As New StreamWriter(sGazetteerJFL)
        For Each kv As KeyValuePair(Of String, dRECT3d) In dExtents
            Dim ptMid As New dPT3d((kv.Value.pLL.X + kv.Value.pUR.X) / 2, (kv.Value.pLL.Y + kv.Value.pUR.Y) / 2, 0)
            Dim sLine As String = "{" & mkJSONpair("_CLASS", "RoadGazetteer") & "," & mkJSONpair("_FOID", kv.Key) & "," & mkJSONpair("_GEOM", ptMid.asWKT) & "," & mkJSONpair(sNameField, kv.Key) & "},"
            swGazetteer.WriteLine(InsertExtentsGeom(sLine, "RECTANGLE(" & kv.Value.pLL.asXY & "," & kv.Value.pUR.asXY & ")"))
        Next
        swGazetteer.Close()
        Return dExtents.Count
    End Function

#End Region

#Region "Signs and splits"

    Private Sub lnkFixSignId_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFixSignId.LinkClicked
        Dim sJFL As String = InputBox("JFL Containing Signs", "K-Util", GetTempFolder() & "\Drag.JFL")
        If sJFL = "" Then Exit Sub
        Dim sField As String = InputBox("SignId Field", "K-Util", "SignId")
        If sField = "" Then Exit Sub
        Dim sFirst As String = InputBox("First SignId", "K-Util", "1")
        If sFirst = "" Then Exit Sub
        ' The file is read whole before it is rewritten in place.
        Dim lLines As List(Of String) = ReadAllLines(sJFL)
        Dim iNext As Integer = ToInt(sFirst)
        For i As Integer = 0 To lLines.Count - 1
            If ExtractJSONfield("_CLASS", lLines(i)) = "" Then Continue For
            lLines(i) = ReplaceJSONfield(sField, iNext.ToString, lLines(i))
            iNext += 1
        Next
        File.WriteAllLines(sJFL, lLines)
        MessageBox.Show(iNext - ToInt(sFirst) & " SignIds Reset")
    End Sub

    Private Sub lnkSplit_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSplit.LinkClicked
        Dim sJFL As String = InputBox("JFL To Split", "K-Util", GetTempFolder() & "\Drag.JFL")
        If sJFL = "" Then Exit Sub
        Dim sField As String = InputBox("Field To Split On", "K-Util", "_CLASS")
        If sField = "" Then Exit Sub
        Dim sFolder As String = InputBox("Folder For The Split JFLs", "K-Util", Path.GetDirectoryName(sJFL) & "\Split")
        If sFolder = "" Then Exit Sub
        MessageBox.Show(SplitJFLOnField(sJFL, sField, sFolder) & " JFLs")
    End Sub

    ''' <summary>
    ''' Each line goes to "&lt;value&gt;.JFL" in the folder, for its value of the field (characters a
    ''' file name cannot hold become "_"); lines without the field go nowhere. Earlier files of
    ''' those names are replaced. Returns the number of files.
    ''' </summary>
    Private Function SplitJFLOnField(sJFL As String, sField As String, sFolder As String) As Integer
        Directory.CreateDirectory(sFolder)
        Dim lGroups = ReadAllLines(sJFL).GroupBy(Function(s) ExtractJSONfield(sField, s)).Where(Function(g) g.Key <> "").ToList
        For Each g In lGroups
            File.WriteAllLines(sFolder & "\" & String.Join("_", g.Key.Split(Path.GetInvalidFileNameChars)) & ".JFL", g)
        Next
        Return lGroups.Count
    End Function

#End Region

#Region "Licence panel"

    Private Sub lnkLicGen_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLicGen.LinkClicked
        panelLiceGen.Visible = Not panelLiceGen.Visible
    End Sub

    ' Keys come from the licence server alone: none is made, shown or checked here.
    Private Sub lnkShowKey_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowKey.LinkClicked
        MessageBox.Show("Refused: no key is issued here. Keys come from the licence server (Settings, Request Key).")
    End Sub

#End Region

#Region "Kellys (NRA reflectivity routes)"

    Private Sub LinkLabel5_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        Dim sKMZfolder As String = InputBox("Select KMZ Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\RAW REFLECTIVITY\M7 Google Earth Files")
        If sKMZfolder = "" Then Exit Sub
        ' Each KMZ becomes a JFL beside it, which Merge into Routes and Apply Ratings read.
        Dim jConv As New JFLtoASCII
        Dim sWarnings As String = ""
        Dim iOpened As Integer = 0
        For Each sKMZ As String In Directory.GetFiles(sKMZfolder, "*.KMZ")
            If jConv.ConvertKMLtoJFL(sKMZ, Path.ChangeExtension(sKMZ, ".JFL"), sWarnings) Then iOpened += 1
        Next
        MessageBox.Show(iOpened & " KMZs Opened" & vbCrLf & sWarnings)
    End Sub

    Private Sub lnkMergeJFLs_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMergeJFLs.LinkClicked
        Dim sKMZfolder As String = InputBox("Select KML Route  Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\RAW REFLECTIVITY\M7 Google Earth Files")
        If sKMZfolder = "" Then Exit Sub
        Dim sRatingsFolder As String = InputBox("Enter Reflectivity Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        If sRatingsFolder = "" Then Exit Sub
        ' The routes are those of the rating folder's Source subfolder, as Apply Ratings takes them.
        Dim iMerged As Integer = 0
        For Each sRoute As String In Directory.GetFiles(sRatingsFolder & "\Source", "*.JFL")
            If File.Exists(MergeAllKMLS(sKMZfolder, Path.GetFileNameWithoutExtension(sRoute))) Then iMerged += 1
        Next
        MessageBox.Show(iMerged & " Routes Merged")
    End Sub

    Private Sub lnkExtractD1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExtractD1.LinkClicked
        Dim sKMZfolder As String = InputBox("Select KML Route  Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\RAW REFLECTIVITY\M7 Google Earth Files")
        If sKMZfolder = "" Then Exit Sub
        Dim sRatingsFolder As String = InputBox("Enter Reflectivity Rating Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        If sRatingsFolder = "" Then Exit Sub
        Dim iExtracted As Integer = 0
        For Each sRoute As String In Directory.GetFiles(sRatingsFolder & "\Source", "*.JFL")
            Dim sName As String = Path.GetFileNameWithoutExtension(sRoute)
            If ExtractBestSource(sKMZfolder, sName, sKMZfolder & "\Best\" & sName & ".JFL") <> "" Then iExtracted += 1
        Next
        MessageBox.Show(iExtracted & " Best Sources Extracted")
    End Sub

    ''' <summary>
    ''' Of a route's sources in the folder (the "&lt;name&gt;*.JFL" that MergeAllKMLS merges), the one
    ''' with the most rated features (a Rating other than NA) is copied to sBestJFL. Returns the
    ''' source taken, "" when the route has none.
    ''' </summary>
    Private Function ExtractBestSource(sKMLFolder As String, sName As String, sBestJFL As String) As String
        Dim sBest As String = Directory.GetFiles(sKMLFolder, sName.Replace("_", " ") & "*.JFL").OrderByDescending(
            Function(s) File.ReadAllLines(s).Count(Function(sLine) ExtractJSONfield("Rating", sLine) <> "" And ExtractJSONfield("Rating", sLine) <> "NA")).FirstOrDefault
        If sBest Is Nothing Then Return ""
        Directory.CreateDirectory(Path.GetDirectoryName(sBestJFL))
        CopyFile(sBest, sBestJFL)
        Return sBest
    End Function

    Private Sub lnkResort_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkResort.LinkClicked
        Dim sJFL As String = InputBox("Route JFL To Re-Sort", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect\Source\M7.JFL")
        If sJFL = "" Then Exit Sub
        Dim sNewJFL As String = InputBox("New Sorted JFL", "K-Console", Path.GetDirectoryName(sJFL) & "\Sorted\" & Path.GetFileName(sJFL))
        If sNewJFL = "" Then Exit Sub
        MessageBox.Show(ResortJFL(sJFL, sNewJFL) & " Segments")
    End Sub

    ''' <summary>
    ''' Puts the line segments of a route in order along it: from the segment no other one ends
    ''' at, each next is the one starting nearest where the last ends. A segment whose geometry
    ''' was already taken (a repeat from merged sources) is dropped. Other records come first, as
    ''' they are. Returns the number of segments written.
    ''' </summary>
    Private Function ResortJFL(sJFL As String, sNewJFL As String) As Integer
        Directory.CreateDirectory(Path.GetDirectoryName(sNewJFL))
        Dim swNewJFL As New StreamWriter(sNewJFL)
        Dim hGeoms As New HashSet(Of String)
        Dim lSegLines As New List(Of String)
        Dim lSegs As New List(Of List(Of dPT3d))
        For Each sLine As String In ReadAllLines(sJFL)
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sLine)
            If Not sGEOM.StartsWith("LINESTRING") Then
                swNewJFL.WriteLine(sLine)
            ElseIf hGeoms.Add(sGEOM) Then
                Dim lPTs As New List(Of dPT3d)
                WKTtoPTS(sGEOM, lPTs)
                lSegLines.Add(sLine)
                lSegs.Add(lPTs)
            End If
        Next
        Dim iSegs As Integer = lSegs.Count
        Dim iNext As Integer = Math.Max(0, lSegs.FindIndex(Function(a) Not lSegs.Any(Function(b) GetDist(b.Last.X, b.Last.Y, a(0).X, a(0).Y) < 0.001)))
        While lSegs.Count > 0
            Dim ptEnd As dPT3d = lSegs(iNext).Last
            swNewJFL.WriteLine(lSegLines(iNext))
            lSegLines.RemoveAt(iNext)
            lSegs.RemoveAt(iNext)
            If lSegs.Count > 0 Then iNext = Enumerable.Range(0, lSegs.Count).OrderBy(Function(i) GetDist(ptEnd.X, ptEnd.Y, lSegs(i)(0).X, lSegs(i)(0).Y)).First
        End While
        swNewJFL.Close()
        Return iSegs
    End Function

    Private Sub lnkDissolve_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDissolve.LinkClicked
        Dim sJFL As String = InputBox("JFL To Dissolve", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect\Source\M7.JFL")
        If sJFL = "" Then Exit Sub
        Dim sLength As String = InputBox("Dissolve Length", "K-Console", "100")
        If sLength = "" Then Exit Sub
        Dim sGroupField As String = InputBox("Group Field", "K-Console", "Road")
        If sGroupField = "" Then Exit Sub
        ' As the publishing does: "...\Reflect\M7.JFL" at 100 goes to "...\Reflect100\M7.JFL".
        Dim sNewJFL As String = Path.GetDirectoryName(sJFL) & sLength & "\" & Path.GetFileName(sJFL)
        MessageBox.Show(DissolveJFL(sJFL, sNewJFL, ToDouble(sLength), sGroupField) & " Pieces in " & sNewJFL)
    End Sub

    Private Sub lnkRoundabouts_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRoundabouts.LinkClicked
        InsertIntoRoutePrompted("Roundabouts")
    End Sub

    Private Sub lnkByPass_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkByPass.LinkClicked
        InsertIntoRoutePrompted("ByPass")
    End Sub

    Private Sub InsertIntoRoutePrompted(sWhat As String)
        Dim sRoute As String = InputBox("Route JFL", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect\Source\M7.JFL")
        If sRoute = "" Then Exit Sub
        Dim sInsert As String = InputBox("JFL Containing " & sWhat, "K-Console", GetMyDaldarixFolder() & "\Source\" & sWhat & ".JFL")
        If sInsert = "" Then Exit Sub
        MessageBox.Show(InsertIntoRoute(sRoute, sInsert) & " " & sWhat & " Inserted")
    End Sub

    ''' <summary>
    ''' Each feature of sInsertJFL with its middle strictly within 50 of a node of the route goes
    ''' into the route after the segment of that nearest node, and takes its Road. The route is
    ''' read whole, then rewritten in place. Returns the number inserted.
    ''' </summary>
    Private Function InsertIntoRoute(sRouteJFL As String, sInsertJFL As String) As Integer
        Dim lRoute As List(Of String) = ReadAllLines(sRouteJFL)
        Dim iInserted As Integer = 0
        For Each sInsert As String In ReadAllLines(sInsertJFL)
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sInsert)
            If sGEOM = "" Then Continue For
            Dim pt As dPT3d = BestAssetLocation(sGEOM)
            Dim iNearest As Integer = -1
            Dim dNearest As Double = 50
            For i As Integer = 0 To lRoute.Count - 1
                Dim lPTs As New List(Of dPT3d)
                WKTtoPTS(ExtractJSONfield("_GEOM", lRoute(i)), lPTs)
                For Each p As dPT3d In lPTs
                    Dim dDist As Double = GetDist(p.X, p.Y, pt.X, pt.Y)
                    If dDist < dNearest Then dNearest = dDist : iNearest = i
                Next
            Next
            If iNearest < 0 Then Continue For
            lRoute.Insert(iNearest + 1, ReplaceJSONfield("Road", ExtractJSONfield("Road", lRoute(iNearest)), sInsert))
            iInserted += 1
        Next
        File.WriteAllLines(sRouteJFL, lRoute)
        Return iInserted
    End Function

    Private Sub lnkApplyCounty_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkApplyCounty.LinkClicked
        Dim sJFL As String = InputBox("Route JFL", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect\Source\M7.JFL")
        If sJFL = "" Then Exit Sub
        Dim sCounties As String = InputBox("JFL Containing County Polygons", "K-Console", GetMyDaldarixFolder() & "\Source\Counties.JFL")
        If sCounties = "" Then Exit Sub
        Dim sNameField As String = InputBox("County Name Field", "K-Console", "COUNTY")
        If sNameField = "" Then Exit Sub
        MessageBox.Show(ApplyCounty(sJFL, sCounties, sNameField) & " Features Given A County")
    End Sub

    ''' <summary>
    ''' Each feature of the JFL whose middle lies in a county polygon takes that polygon's name
    ''' field as County (the first polygon when they overlap); the file is rewritten in place.
    ''' Returns the number given a county.
    ''' </summary>
    Private Function ApplyCounty(sJFL As String, sCountyJFL As String, sNameField As String) As Integer
        Dim lLines As List(Of String) = ReadAllLines(sJFL)
        Dim iDone As Integer = 0
        For i As Integer = 0 To lLines.Count - 1
            Dim sGEOM As String = ExtractJSONfield("_GEOM", lLines(i))
            If sGEOM = "" Then Continue For
            Dim sCounty As String = ExtractJSONfield(sNameField, PointInPolygon(sCountyJFL, BestAssetLocation(sGEOM)))
            If sCounty = "" Then Continue For
            lLines(i) = ReplaceJSONfield("County", sCounty, lLines(i))
            iDone += 1
        Next
        File.WriteAllLines(sJFL, lLines)
        Return iDone
    End Function

    Private Sub lnkApplyPointRating_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkApplyPointRating.LinkClicked
        Dim sRoute As String = InputBox("Route JFL", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect\Source\M7.JFL")
        If sRoute = "" Then Exit Sub
        Dim sPoints As String = InputBox("Reference Point JFL", "K-Console", GetTempFolder() & "\drag.JFL")
        If sPoints = "" Then Exit Sub
        ' An empty answer leaves a feature no point reaches with its own Rating.
        Dim sNoMatch As String = InputBox("Rating Where No Point Is Near", "K-Console", "NA")
        ' Rated copies go to the folder above the route's, as Apply Ratings writes them.
        Dim sNewJFL As String = InputBox("New Rated JFL", "K-Console", Path.GetDirectoryName(Path.GetDirectoryName(sRoute)) & "\" & Path.GetFileName(sRoute))
        If sNewJFL = "" Then Exit Sub
        MessageBox.Show(ApplyRatingFromReferencePointJFL(sRoute, sPoints, sNoMatch, sNewJFL) & " Rated From Points")
    End Sub

    Private Sub lnkApplyRatings_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkApplyRatings.LinkClicked
        RateAlignDirectlyFromKML("")
    End Sub

    Private Sub LinkLabel4_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        Dim sFolder As String = InputBox("Rated Route Folder", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        If sFolder = "" Then Exit Sub
        MessageBox.Show(GenerateSummaries(sFolder, sFolder & "\Summary.CSV") & " Roads")
    End Sub

    ''' <summary>
    ''' Counts the segments of each Road over the folder's JFLs by Rating (NA, Poor, Fair, Good,
    ''' Very Good, as frmSegementStatus sets them), one CSV row a road in name order. Returns the
    ''' number of roads.
    ''' </summary>
    Private Function GenerateSummaries(sFolder As String, sCSV As String) As Integer
        Dim dRoads As New SortedDictionary(Of String, cRoadStatus)
        For Each sJFL As String In Directory.GetFiles(sFolder, "*.JFL")
            For Each sLine As String In File.ReadAllLines(sJFL)
                Dim sRoad As String = ExtractJSONfield("Road", sLine)
                If sRoad = "" Then Continue For
                If Not dRoads.ContainsKey(sRoad) Then dRoads(sRoad) = New cRoadStatus With {.sName = sRoad}
                Dim c As cRoadStatus = dRoads(sRoad)
                Select Case ExtractJSONfield("Rating", sLine)
                    Case "NA" : c.iNA += 1
                    Case "Poor" : c.iPoor += 1
                    Case "Fair" : c.iFair += 1
                    Case "Good" : c.iGood += 1
                    Case "Very Good" : c.iVgood += 1
                End Select
            Next
        Next
        Dim lRows As New List(Of String) From {"Road,NA,Poor,Fair,Good,Very Good"}
        lRows.AddRange(dRoads.Values.Select(Function(c) String.Join(",", c.sName, c.iNA, c.iPoor, c.iFair, c.iGood, c.iVgood)))
        File.WriteAllLines(sCSV, lRows)
        Return dRoads.Count
    End Function

    Private Sub lnkBatch_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkBatch.LinkClicked
        Dim sFolder As String = InputBox("Folder Of JFLs To Export", "K-Console", GetMyDaldarixDesktopDataFolder() & "\NRA-Reflect")
        If sFolder = "" Then Exit Sub
        Dim sFormat As String = InputBox("Export Format (1 CSV, 2 TAB, 3 SHP, 4 MID/MIF, 5 DOCX, 6 XLSX, 0 All)", "K-Console", ToInt(GetConfigSetting("AUTOEXPORT")).ToString)
        If sFormat = "" Then Exit Sub
        ' Each JFL goes through the map's export into the export folder.
        Dim iExported As Integer = 0
        For Each sJFL As String In Directory.GetFiles(sFolder, "*.JFL")
            If _cMapReview.ExportJob(sJFL, ToInt(sFormat)) Then iExported += 1
        Next
        MessageBox.Show(iExported & " JFLs Exported to " & ExportHelper.GetExportFolder())
    End Sub

#End Region

End Class
