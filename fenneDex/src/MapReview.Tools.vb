Imports System.Globalization
Imports System.IO

' The map's tools: the dialogs that the tool column, the More Utilities panel, the customer's
' panel and the feature pane open, the map clicks they take and the marks they leave on the map.
Partial Class MapReview

    Private WithEvents _fAssign As frmAssign
    Private WithEvents _fMeasure As frmMeasure
    Private WithEvents _fLayers As frmLocalLayerControl
    Private WithEvents _fHMD As frmManualHMDentry
    Private WithEvents _fTracker As frmLiveTracker
    Private WithEvents _fMX As frmKellysv2
    ' Map clicks in map units: the assignment area, the measured line, the feature being made.
    Private _lstAssignArea As New List(Of kmtMaths.dPT3d)
    Private _lstMeasure As New List(Of kmtMaths.dPT3d)
    Private _lstCreate As New List(Of kmtMaths.dPT3d)
    ' The class of the feature being made ("" when not making one) and its standard size ("2x3").
    Private _sCreateClass As String = ""
    Private _sCreateShape As String = ""
    Private _bSnap As Boolean = True
    ' The live tracker's device: its latest position, name and recorded trail.
    Private _ptTracker As kmtMaths.dPT3d
    Private _sTrackerName As String = ""
    Private _lstTrail As New List(Of kmtMaths.dPT3d)
    Private _sLastClipboard As String = ""

    ' The links that the settings (or the customer, as other screens do) switch on.
    Private Sub InitTools()
        picZoom.Location = New Point(btnAssign.Left + (btnAssign.Width - picZoom.Width) \ 2, lnkSaveToQueue.Bottom + 20)
        btnAnnoOn.Visible = True
        Button2.Text = "Rate"
        Button2.Location = New Point(picOrbit.Left - Button2.Width - 4, picOrbit.Top)
        lnkCreate.Visible = kmtUtils.GetConfigSetting("DESKTOPVIEWER") <> "1"
        lnkPublish.Visible = kmtUtils.GetConfigSetting("PUBLISHUI") = "1"
        lnkLiveTracker.Visible = kmtUtils.GetConfigSetting("TRACKERSERVER") <> ""
        Dim bTelbera As Boolean = kmtUtils.GetConfigSetting("COMPANY").ToUpper.StartsWith("TELBERA")
        For Each lnk As LinkLabel In {lnkHMD, lnkMXProcess, lnkHoleRotate, lnkVideoPlayer, lnkAddVideo}
            lnk.Visible = bTelbera
        Next
        ' The customer's three links go below Save to DB, and the zoom picture below them.
        panelTelbera.Location = New Point(0, lnkSaveToQueue.Bottom)
        panelTelbera.Height = lnkRateReflect.Bottom + 4
        panelTelbera.Visible = bTelbera
        If bTelbera Then picZoom.Top = panelTelbera.Bottom
        TimerClipboardMonitor.Start()
    End Sub

    Private Sub ShowPrompt(sPrompt As String)
        lblMapStatusPrompt.Text = sPrompt
        lblMapStatusPrompt.Visible = sPrompt <> ""
        lblMapStatusPrompt.BringToFront()
    End Sub

    ' The tool's window, shown anew when it is not open.
    Private Function ShowTool(Of T As {Form, New})(f As T) As T
        If f Is Nothing OrElse f.IsDisposed Then
            f = New T
            f.Show()
        End If
        f.BringToFront()
        Return f
    End Function

    ' Reads the current job again after a tool rewrote or filtered it; the view stays.
    Private Sub ReloadJob()
        ClosePane()
        Dim sJFL As String = kmtDataEngine.GetCurrentJob()
        If File.Exists(sJFL) Then _myMap.LoadJFL(sJFL) Else _myMap.Clear()
        Redraw()
    End Sub

#Region "Map clicks and marks"

    ' A map click for the open tool: a node of the feature being made, a measured point or a
    ' corner of the assignment area. False when no tool takes it, and the click selects.
    Friend Function ToolClick(iX As Integer, iY As Integer) As Boolean
        Dim pt As kmtMaths.dPT3d = _myMap.ScreenToWorld(iX, iY)
        If _sCreateClass <> "" Then
            AddCreateNode(SnapPoint(iX, iY, pt))
        ElseIf _fMeasure IsNot Nothing Then
            _fMeasure.AddClick(pt.X, pt.Y)
            _lstMeasure.Add(pt)
        ElseIf _fAssign IsNot Nothing Then
            _lstAssignArea.Add(pt)
            If _lstAssignArea.Count > 2 Then _fAssign.SetLocationDesc("Assignment area", kmtMaths.PolyLinetoWKT(_lstAssignArea, True), False)
        Else
            Return False
        End If
        picMap.Invalidate()
        Return True
    End Function

    ' A double click ends the line or area being made.
    Friend Function ToolDoubleClick() As Boolean
        If _sCreateClass = "" Then Return False
        Dim bArea As Boolean = kmtUtils.GetGeomType(_sCreateClass) = "Area"
        If _lstCreate.Count >= If(bArea, 3, 2) Then CreateFeature(kmtMaths.PolyLinetoWKT(_lstCreate, bArea))
        Return True
    End Function

    Private Sub PaintTools(g As Graphics)
        Using pen As New Pen(Color.Orange, 2)
            DrawMark(g, pen, _lstAssignArea, True)
            pen.Color = Color.Magenta
            DrawMark(g, pen, _lstMeasure, False)
            pen.Color = Color.Green
            DrawMark(g, pen, _lstCreate, False)
            pen.Color = Color.Red
            DrawMark(g, pen, _lstTrail, False)
        End Using
        If _ptTracker Is Nothing Then Exit Sub
        Dim p As PointF = _myMap.WorldToScreen(_ptTracker)
        g.FillEllipse(Brushes.Red, p.X - 6, p.Y - 6, 12, 12)
        g.DrawString(_sTrackerName, SystemFonts.DefaultFont, Brushes.Red, p.X + 8, p.Y - 8)
    End Sub

    Private Sub DrawMark(g As Graphics, pen As Pen, lst As List(Of kmtMaths.dPT3d), bClosed As Boolean)
        Dim a() As PointF = lst.Select(Function(p) _myMap.WorldToScreen(p)).ToArray
        For Each p As PointF In a
            g.DrawRectangle(pen, p.X - 3, p.Y - 3, 6, 6)
        Next
        If a.Length > 2 AndAlso bClosed Then
            g.DrawPolygon(pen, a)
        ElseIf a.Length > 1 Then
            g.DrawLines(pen, a)
        End If
    End Sub

    ' A copied location (a WKT, or a job record's _GEOM) centres the map on it.
    Private Sub TimerClipboardMonitor_Tick(sender As Object, e As EventArgs) Handles TimerClipboardMonitor.Tick
        Dim sText As String = ""
        Try
            sText = Clipboard.GetText().Trim
        Catch
        End Try
        If sText = _sLastClipboard Then Exit Sub
        _sLastClipboard = sText
        If sText.Contains("_GEOM:") Then sText = kmtUtils.ExtractJSONfield("_GEOM", sText)
        Dim lst As New List(Of kmtMaths.dPT3d)
        If Not sText.Contains("(") OrElse kmtMaths.WKTtoPTS(sText, lst) = 0 Then Exit Sub
        Dim r As kmtMaths.dRECT3d = kmtMaths.GetNodeListRectangle(lst)
        Dim p As PointF = _myMap.WorldToScreen(New kmtMaths.dPT3d((r.pLL.X + r.pUR.X) / 2, (r.pLL.Y + r.pUR.Y) / 2, 0))
        _myMap.PanAndZoom(CInt(p.X), CInt(p.Y), 1)
        Redraw()
    End Sub

#End Region

#Region "Assign"

    Private Sub btnAssign_Click(sender As Object, e As EventArgs) Handles btnAssign.Click
        If _fAssign Is Nothing Then
            _fAssign = New frmAssign
            _fAssign.SetJobFeatureList(_myMap.lstFeatures, _myMap)
            _fAssign.SetLocalMaps(_myMap.sBackgroundFolder)
            _fAssign.LookForSpecificJobName()
            _lstAssignArea.Clear()
            ShowPrompt("Click the map to draw the assignment area")
        End If
        _fAssign.Show()
        _fAssign.BringToFront()
    End Sub

    Private Sub _fAssign_eStartFilterByScreen() Handles _fAssign.eStartFilterByScreen
        _fAssign.FilterByScreen(_myMap.GetViewRect())
    End Sub

    Private Sub _fAssign_eResetAssignmentLocation() Handles _fAssign.eResetAssignmentLocation
        _lstAssignArea.Clear()
        picMap.Invalidate()
    End Sub

    ' The filters take features off the engine's list, so the map shows what is being assigned.
    Private Sub _fAssign_eFilterComplete() Handles _fAssign.eFilterComplete
        Redraw()
    End Sub

    Private Sub _fAssign_eSendNow() Handles _fAssign.eSendNow
        RaiseEvent eSyncTimerNow()
    End Sub

    Private Sub _fAssign_eClosed() Handles _fAssign.eClosed
        _fAssign = Nothing
        ShowPrompt("")
        ReloadJob()
    End Sub

#End Region

#Region "Create a feature"

    ' The feature type is chosen in frmFeatureSelect (no choice ends the making of a feature).
    Private Sub lnkCreate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCreate.LinkClicked
        Using f As New frmFeatureSelect
            f.ShowDialog()
            _sCreateClass = f.GetAcceptedFeature()
            _sCreateShape = f.GetAcceptedFeatureStandardShape()
        End Using
        _lstCreate.Clear()
        lnkSnap.Visible = _sCreateClass <> ""
        Dim sType As String = kmtUtils.GetGeomType(_sCreateClass)
        Dim bNodes As Boolean = sType = "Linear" OrElse (sType = "Area" AndAlso Not _sCreateShape.Contains("x"))
        ShowPrompt(If(_sCreateClass = "", "", "Click the map to place the new " & _sCreateClass & If(bNodes, ", double click to end it", "")))
        picMap.Invalidate()
    End Sub

    Private Sub lnkSnap_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSnap.LinkClicked
        _bSnap = Not _bSnap
        lnkSnap.Text = "Feature Snap:" & If(_bSnap, "On", "Off")
    End Sub

    ' With snap on, a click within 6 pixels of a node of a drawn feature takes that node.
    Private Function SnapPoint(iX As Integer, iY As Integer, pt As kmtMaths.dPT3d) As kmtMaths.dPT3d
        If Not _bSnap Then Return pt
        For Each f As kmtDataEngine.kmtFeature In _myMap.HitTest(iX, iY, 6)
            For Each n As kmtMaths.dPT3d In f.NodeList
                Dim p As PointF = _myMap.WorldToScreen(n)
                If kmtMaths.GetDist(p.X, p.Y, iX, iY) <= 6 Then Return New kmtMaths.dPT3d(n.X, n.Y, n.Z)
            Next
        Next
        Return pt
    End Function

    ' A point is made at once, an area of a standard size (width x height) centred on the click.
    Private Sub AddCreateNode(pt As kmtMaths.dPT3d)
        Dim sType As String = kmtUtils.GetGeomType(_sCreateClass)
        _lstCreate.Add(pt)
        If sType = "Area" AndAlso _sCreateShape.Contains("x") Then
            Dim dW As Double = kmtUtils.ToDouble(kmtUtils.getCSVField(0, _sCreateShape, "x")) / 2
            Dim dH As Double = kmtUtils.ToDouble(kmtUtils.getCSVField(1, _sCreateShape, "x")) / 2
            _lstCreate = New List(Of kmtMaths.dPT3d) From {New kmtMaths.dPT3d(pt.X - dW, pt.Y - dH, 0), New kmtMaths.dPT3d(pt.X + dW, pt.Y - dH, 0),
                                                          New kmtMaths.dPT3d(pt.X + dW, pt.Y + dH, 0), New kmtMaths.dPT3d(pt.X - dW, pt.Y + dH, 0)}
            CreateFeature(kmtMaths.PolyLinetoWKT(_lstCreate, True))
        ElseIf sType <> "Linear" AndAlso sType <> "Area" Then
            CreateFeature(pt.asWKT())
        End If
    End Sub

    ' Adds the feature, styled for its class and stamped as an edit, to the current job (a new
    ' job when none is open) and shows it in the feature pane for its attributes.
    Private Sub CreateFeature(sWKT As String)
        Dim sJFL As String = kmtDataEngine.GetCurrentJob()
        If Not File.Exists(sJFL) Then
            sJFL = kmtUtils.GetTempFolder() & "\New Features.JFL"
            kmtUtils.WriteCompleteFile(sJFL, ExportHelper.mkJobHeader("New Features", "") & Environment.NewLine)
        End If
        Dim sRecord As String = "{" & kmtUtils.mkJSONpair("_CLASS", _sCreateClass) & "," & kmtUtils.mkJSONpair("_FOID", Date.Now.ToString("yyyyMMddHHmmssfff")) & "," &
            kmtUtils.mkJSONpair("_GEOM", sWKT) & "," & kmtUtils.mkJSONpair("_STYLE", ExportHelper.FindAppropiateStyle(_sCreateClass)) & "," &
            kmtUtils.mkJSONpair("_EDITTED", kmtUtils.StandardDate(Date.Now, True)) & "},"
        If Not kmtUtils.ReadCompleteFile(sJFL).EndsWith(vbLf) Then sRecord = Environment.NewLine & sRecord
        kmtUtils.AppendToFile(sJFL, sRecord)
        _sCreateClass = ""
        _lstCreate.Clear()
        lnkSnap.Visible = False
        ShowPrompt("")
        _myMap.LoadJFL(sJFL)
        ShowFeature(_myMap.lstFeatures.Last)
    End Sub

#End Region

#Region "More Utilities"

    Private Sub lnkMeasure_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMeasure.LinkClicked
        _fMeasure = ShowTool(_fMeasure)
        ShowPrompt("Click the map to measure")
    End Sub

    Private Sub _fMeasure_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fMeasure.FormClosed
        _fMeasure = Nothing
        _lstMeasure.Clear()
        ShowPrompt("")
        picMap.Invalidate()
    End Sub

    Private Sub lnkRecentHiLight_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRecentHiLight.LinkClicked
        PanelRecentHilight.Location = New Point(SplitContainer.Left + 8, SplitContainer.Top + 8)
        PanelRecentHilight.Visible = Not PanelRecentHilight.Visible
        PanelRecentHilight.BringToFront()
    End Sub

    Private Sub HighLighting_Changed(sender As Object, e As EventArgs) Handles cboHighLightingOption.SelectedIndexChanged, LinkLabel1.LinkClicked
        HighlightRecentEdits()
    End Sub

    ' Highlights the features whose _EDITTED falls in this week (from Monday) or this month, with
    ' their count in the legend; Off clears them.
    Private Sub HighlightRecentEdits()
        _myMap.lstHighlights.Clear()
        panelLegend.Visible = cboHighLightingOption.SelectedIndex > 0
        If panelLegend.Visible Then
            Dim dtFrom As Date = Date.Today.AddDays(-((Date.Today.DayOfWeek + 6) Mod 7))
            Dim dtTo As Date = dtFrom.AddDays(7)
            If cboHighLightingOption.SelectedIndex = 2 Then
                dtFrom = New Date(Date.Today.Year, Date.Today.Month, 1)
                dtTo = dtFrom.AddMonths(1)
            End If
            For Each f As kmtDataEngine.kmtFeature In _myMap.lstFeatures
                Dim sEditted As String = kmtUtils.ExtractJSONfield("_EDITTED", f.GetFullSourceData())
                If sEditted = "" Then Continue For
                Dim dt As Date = kmtUtils.ToDate(sEditted)
                If dt >= dtFrom AndAlso dt < dtTo Then _myMap.lstHighlights.Add(f)
            Next
            lblLegIcon1.ForeColor = Color.Cyan
            lblDesc1.Text = "Edited " & cboHighLightingOption.Text.ToLower & " (" & _myMap.lstHighlights.Count & ")"
            For Each c As Control In {lblLegIcon2, lblLegIcon3, lblDesc2, lblDesc3}
                c.Visible = False
            Next
            ' The legend widens to its text, in the map's bottom right corner.
            Label7.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            lblDesc1.Anchor = Label7.Anchor
            lblDesc1.AutoSize = True
            panelLegend.Width = Math.Max(97, lblDesc1.Right + 8)
            panelLegend.Location = New Point(SplitContainer.Panel1.Width - panelLegend.Width - 8, SplitContainer.Panel1.Height - panelLegend.Height - 8)
            panelLegend.BringToFront()
        End If
        Redraw()
    End Sub

    Private Sub lblCloseLegend_Click(sender As Object, e As EventArgs) Handles lblCloseLegend.Click
        panelLegend.Visible = False
    End Sub

    ' Colours each feature of a class whose form styles on an attribute (StyleOnAttribute) by its
    ' value, rewrites the current job and reloads it.
    Private Sub lnkReColor_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReColor.LinkClicked
        Dim sJFL As String = kmtDataEngine.GetCurrentJob()
        If Not File.Exists(sJFL) Then Exit Sub
        Dim lstLines As List(Of String) = kmtUtils.ReadAllLines(sJFL)
        For i As Integer = 0 To lstLines.Count - 1
            Dim sLine As String = lstLines(i)
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", sLine)
            Dim sAttribute As String = ""
            If sClass <> "" Then ExportHelper.FindAppropiateStyle(sClass, sAttribute)
            If sAttribute = "" Then Continue For
            ExportHelper.RestyleOnAttribute(sLine, sAttribute, sClass)
            lstLines(i) = sLine
        Next
        File.WriteAllLines(sJFL, lstLines)
        ReloadJob()
    End Sub

    ' Saves the view as a JPEG with its world file (.jgw: the pixel size, no rotation, the centre
    ' of the top left pixel), which Background convert reads back.
    Private Sub lnkRasterise_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRasterise.LinkClicked
        mySaveFileDialog.Filter = "JPEG with world file (*.JPG)|*.JPG"
        mySaveFileDialog.FileName = "Map.JPG"
        If mySaveFileDialog.ShowDialog() = DialogResult.OK Then RasteriseMap(mySaveFileDialog.FileName)
    End Sub

    Friend Sub RasteriseMap(sJPG As String)
        _myMap.SetViewSize(picMap.Width, picMap.Height)
        _myMap.RenderToFile(sJPG)
        Dim r As kmtMaths.dRECT3d = _myMap.GetViewRect()
        Dim dPixel As Double = (r.pUR.X - r.pLL.X) / picMap.Width
        Dim aWorld() As Double = {dPixel, 0, 0, -dPixel, r.pLL.X + dPixel / 2, r.pUR.Y - dPixel / 2}
        File.WriteAllLines(Path.ChangeExtension(sJPG, ".jgw"), aWorld.Select(Function(d) d.ToString(CultureInfo.InvariantCulture)))
    End Sub

    Private Sub lnkHMD_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkHMD.LinkClicked
        _fHMD = ShowTool(_fHMD)
    End Sub

    ' The jobs that the tools make: the HMD grid as a map, the tracker's day, the MX results.
    Private Sub LoadToolJob(sJFL As String) Handles _fHMD.eLoadJFL, _fTracker.eNewtrackerHistoryFile, _fMX.eLoadJFL
        OpenJobFile(sJFL)
    End Sub

    Private Sub lnkLiveTracker_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLiveTracker.LinkClicked
        _fTracker = ShowTool(_fTracker)
    End Sub

    ' The marker moves to each position; a recorded one joins the trail.
    Private Sub _fTracker_eNewtrackerPos(sName As String, dX As Double, dY As Double, sTime As String, bRecord As Boolean) Handles _fTracker.eNewtrackerPos
        _ptTracker = New kmtMaths.dPT3d(dX, dY, 0)
        _sTrackerName = sName
        If bRecord Then _lstTrail.Add(_ptTracker)
        picMap.Invalidate()
    End Sub

    Private Sub _fTracker_FormClosed(sender As Object, e As FormClosedEventArgs) Handles _fTracker.FormClosed
        _ptTracker = Nothing
        _lstTrail.Clear()
        picMap.Invalidate()
    End Sub

    ' The customer (TELBERA) publishes its survey folders and route videos (frmPublish).
    Private Sub lnkPublish_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPublish.LinkClicked
        If kmtUtils.GetConfigSetting("COMPANY").ToUpper.StartsWith("TELBERA") Then ShowTool(Of frmPublish)(Nothing) Else ShowTool(Of frmPublish2)(Nothing)
    End Sub

    ' myInit lists the projects of the folder that the form's Load reads, so it follows Show.
    Private Sub lnkMXProcess_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMXProcess.LinkClicked
        Dim bNew As Boolean = _fMX Is Nothing OrElse _fMX.IsDisposed
        _fMX = ShowTool(_fMX)
        If bNew Then _fMX.myInit(1)
    End Sub

    ' Turns the current job's photos upright by their EXIF orientation (each original is kept as
    ' <name>-original.JPG).
    Private Sub lnkHoleRotate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkHoleRotate.LinkClicked
        ShowPrompt(RotateJobPhotos() & " photos upright")
    End Sub

    Friend Function RotateJobPhotos() As Integer
        Dim sLibrary As String = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder()
        Dim oRotate As New clsImageRotate
        Dim iCount As Integer = 0
        For Each f As kmtDataEngine.kmtFeature In _myMap.lstFeatures
            For Each sPhoto As String In kmtUtils.ExtractJSONListOfPhotos(f.GetFullSourceData())
                If File.Exists(sLibrary & "\" & sPhoto) AndAlso oRotate.PermantantlyRotateImageByExifOrientationData(sLibrary & "\" & sPhoto) Then iCount += 1
            Next
        Next
        Return iCount
    End Function

    ' The route videos that Publish makes and sends are the MP4 files of OutboxStagingArea.
    Private Function SelectVideo(sFolder As String) As String
        myOpenFileDialog.Filter = "Videos (*.MP4)|*.MP4;*.mp4"
        myOpenFileDialog.InitialDirectory = sFolder
        myOpenFileDialog.FileName = ""
        If myOpenFileDialog.ShowDialog() <> DialogResult.OK Then Return ""
        Return myOpenFileDialog.FileName
    End Function

    Private Function GetVideoFolder() As String
        Dim sFolder As String = kmtUtils.GetMyDaldarixDesktopDataFolder() & "\OutboxStagingArea"
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    Private Sub lnkVideoPlayer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkVideoPlayer.LinkClicked
        Dim sVideo As String = SelectVideo(GetVideoFolder())
        If sVideo <> "" Then kmtUtils.StartNewApp(sVideo, "", True, False, False)
    End Sub

    ' A video track joins the route videos that Publish sends.
    Private Sub lnkAddVideo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAddVideo.LinkClicked
        Dim sVideo As String = SelectVideo("")
        If sVideo <> "" Then kmtUtils.CopyFile(sVideo, GetVideoFolder() & "\" & Path.GetFileName(sVideo))
    End Sub

#End Region

#Region "Display, layers and backgrounds"

    Private Sub btnAnnoOn_Click(sender As Object, e As EventArgs) Handles btnAnnoOn.Click
        _myMap.bLabelsOn = Not _myMap.bLabelsOn
        btnAnnoOn.BackColor = If(_myMap.bLabelsOn, Color.Black, Color.Gray)
        Redraw()
    End Sub

    ' The feature display control opens on the selected feature's class.
    Private Sub lblclass_Click(sender As Object, e As EventArgs) Handles lblclass.Click
        Dim bNew As Boolean = _fLayers Is Nothing OrElse _fLayers.IsDisposed
        _fLayers = ShowTool(_fLayers)
        If bNew Then _fLayers.SetSuppressedCheckboxes(_myMap.sSuppressedClasses)
        _fLayers.SelectFeature(lblclass.Text)
    End Sub

    Private Sub _fLayers_eRedrawNow(sSuppressedList As String) Handles _fLayers.eRedrawNow
        _myMap.sSuppressedClasses = sSuppressedList
        Redraw()
    End Sub

    Private Sub _fLayers_eReload(sJFL As String) Handles _fLayers.eReload
        ReloadJob()
    End Sub

    ' The Overlay Manager; the overlay it zooms to becomes the current background.
    Private Sub picZoom_Click(sender As Object, e As EventArgs) Handles picZoom.Click
        Dim sZoom As String
        Using f As New frmOverMan
            f.initOverMap(_myMap.GetZoomLevel())
            f.ShowDialog()
            sZoom = f.sZoomOverlay
        End Using
        If sZoom <> "" Then SetBackground(kmtMapEngine.GetBackgroundFolder(sZoom))
        Redraw()
    End Sub

    Private Sub SetBackground(sFolder As String)
        _myMap.sBackgroundFolder = sFolder
        If kmtMapEngine.ReadBackgroundIndex(sFolder).Count > 0 Then _myMap.ZoomToRect(kmtMapEngine.GetBackgroundExtents(sFolder))
    End Sub

    Private Sub lnkConvert_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkConvert.LinkClicked
        myFolderBrowserDialog.Description = "Folder of rasters with world files or OS tile names"
        If myFolderBrowserDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        ShowPrompt(ConvertBackground(myFolderBrowserDialog.SelectedPath) & " background tiles")
        Redraw()
    End Sub

    ' Writes the folder's index.inx, each image placed by its world file (.tfw, .jgw, .tab ...)
    ' or else by its OS tile name, and makes the folder the current background. Returns the
    ' number of tiles.
    Friend Function ConvertBackground(sFolder As String) As Integer
        Dim lstIndex As New List(Of String)
        For Each sImage As String In Directory.GetFiles(sFolder).Where(AddressOf kmtMapEngine.isImageFile)
            Dim dX, dY, dWidth, dHeight As Double
            If gtmkMapUtils.GetWorldFileCoords(sImage, dX, dY, dWidth, dHeight) OrElse gtmkMapUtils.GetOStileCooords(sImage, dX, dY, dWidth, dHeight) Then
                Dim aTile() As Double = {dX, dY + dHeight, dX + dWidth, dY}
                lstIndex.Add(Path.GetFileNameWithoutExtension(sImage) & "," & String.Join(",", aTile.Select(Function(d) d.ToString(CultureInfo.InvariantCulture))))
            End If
        Next
        File.WriteAllLines(sFolder & "\index.inx", lstIndex)
        If lstIndex.Count > 0 Then SetBackground(sFolder)
        Return lstIndex.Count
    End Function

#End Region

#Region "Utilities"

    ' The developer utilities (frmUtils), which refresh this map's external query panel.
    Private Function NewUtils() As frmUtils
        Dim f As New frmUtils
        f.mySetMapReview(Me)
        Return f
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        NewUtils().Show()
    End Sub

    Private Sub panelMoreUtils_VisibleChanged(sender As Object, e As EventArgs) Handles panelMoreUtils.VisibleChanged
        Button1.Visible = panelMoreUtils.Visible
        Button1.BringToFront()
    End Sub

    ' The customer's panel; each job asks for its folders.
    Private Sub lnkMkAlign_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMkAlign.LinkClicked
        Using f As frmUtils = NewUtils()
            f.mkAlignAndLogFromKML(kmtDataEngine.GetCurrentJob())
        End Using
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Using f As frmUtils = NewUtils()
            f.mkAlignFromGeoLOGS(kmtDataEngine.GetCurrentJob())
        End Using
    End Sub

    Private Sub lnkRateReflect_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRateReflect.LinkClicked
        Using f As frmUtils = NewUtils()
            f.RateAlignDirectlyFromKML(kmtDataEngine.GetCurrentJob())
        End Using
    End Sub

#End Region

#Region "Segment condition"

    ' A segment is a line with a Rating, or of a rating class (ReflectRating, CatsEyeRating).
    Private Function isRatingSegment(f As kmtDataEngine.kmtFeature) As Boolean
        Return f.iFeaturetype = 2 AndAlso (f.sCLASS.EndsWith("Rating") OrElse kmtUtils.ExtractJSONFieldNames(f.GetFullSourceData()).Contains("Rating"))
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If _selFeature Is Nothing Then Exit Sub
        Dim sStatus As String
        Using f As New frmSegementStatus
            f.myInit()
            f.ShowDialog()
            sStatus = f._sStatus
        End Using
        If sStatus <> "" Then SetSegmentCondition(_selFeature, sStatus)
    End Sub

    ' Writes the condition as the segment's Rating in its job and shows it again.
    Friend Sub SetSegmentCondition(feat As kmtDataEngine.kmtFeature, sStatus As String)
        Dim lstLines As List(Of String) = kmtUtils.ReadAllLines(feat.sJFL)
        Dim isSegment As Func(Of String, Boolean) = Function(s) kmtUtils.ExtractJSONfield("_CLASS", s) = feat.sCLASS AndAlso kmtUtils.ExtractJSONfield("_FOID", s) = feat.sFOID
        File.WriteAllLines(feat.sJFL, lstLines.Select(Function(s) If(isSegment(s), kmtUtils.ReplaceJSONfield("Rating", sStatus, s), s)))
        _myMap.LoadJFL(feat.sJFL)
        ShowFeature(_myMap.lstFeatures.First(Function(f) f.sCLASS = feat.sCLASS AndAlso f.sFOID = feat.sFOID))
    End Sub

#End Region

End Class
