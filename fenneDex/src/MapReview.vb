Imports System.ComponentModel
Imports System.IO

' The map view: opens a job (from K-DB or a JFL file) or a K-DB query as the current job, draws
' it with kmtMapEngine, and shows the selected feature's class, photo and attributes (DataEntry),
' whose edits Save to DB stores in K-DB.
Public Class MapReview

    ''' <summary>
    ''' Signature of the caption event: OpenJob raises it with the job's caption and the Clear link
    ''' raises it with an empty string.
    ''' </summary>
    Public Delegate Sub eSetOpenJobCaptionEventHandler(sCaption As String)
    Public Delegate Sub eSyncTimerNowEventHandler()

    Private components As IContainer
    Friend WithEvents panelTelbera As Panel

    ''' <summary>
    ''' Holds the loaded job's features, the view box and the highlights; Redraw renders it into
    ''' _bmpMap and the WMS code reads its view box.
    ''' </summary>
    Friend _myMap As New kmtMapEngine
    ''' <summary>
    ''' The last rendered map, painted unscaled by picMap_Paint; Redraw disposes the old bitmap
    ''' before replacing it.
    ''' </summary>
    Private _bmpMap As Bitmap
    ''' <summary>
    ''' Features under the last successful click, in the order cboFeatures lists them, so the
    ''' combo's index is an index into this list.
    ''' </summary>
    Private _lstHits As New List(Of kmtDataEngine.kmtFeature)
    ''' <summary>
    ''' The feature shown in the pane, or Nothing while the pane is closed; SaveToDB and the WMS and
    ''' street view clicks do nothing without it.
    ''' </summary>
    Private _selFeature As kmtDataEngine.kmtFeature
    ''' <summary>
    ''' Full paths of the selection's photos that exist on disk; _iPhoto indexes it and wraps
    ''' around.
    ''' </summary>
    Private _lstPhotos As New List(Of String)
    Private _iPhoto As Integer
    ' The field user of the open job, under whose name Save to DB stores edits.
    Private _sJobUser As String = ""
    ''' <summary>
    ''' Created on the first full-screen click and reused after that; set back to Nothing when it
    ''' raises eFullScreenClose, so the next click opens a new window.
    ''' </summary>
    Private WithEvents _fFullScreen As frmFullScreen

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The Finally makes the base Dispose run even when disposing the components throws.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Called once by the main window: the map fills the view beside the tool column, and the
    ' feature pane stays closed until a feature is selected.
    Public Sub myInit()
        ' With Panel2 fixed, resizing the form changes only the map's width and the feature pane
        ' keeps its size.
        SplitContainer.FixedPanel = FixedPanel.Panel2
        ' Sized to the client area with an 8-pixel margin at the right and bottom, then anchored
        ' on all sides so it keeps that margin.
        SplitContainer.Size = New Size(ClientSize.Width - SplitContainer.Left - 8, ClientSize.Height - SplitContainer.Top - 8)
        SplitContainer.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        picMap.Dock = DockStyle.Fill
        SplitContainer.Panel2Collapsed = True
        InitTools()
    End Sub

#Region "Open job and query"

    ' Shows one of the job and query panels over the map's top left corner.
    Private Sub ShowPanel(p As Panel)
        ' Only one of the two panels is visible at a time, and the external query panel follows
        ' panelQuery.
        panelJobOpen.Visible = p Is panelJobOpen
        panelQuery.Visible = p Is panelQuery
        panelExternalQuery.Visible = p Is panelQuery
        p.Location = New Point(SplitContainer.Left + 8, SplitContainer.Top + 8)
        p.BringToFront()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click, lnkOpenJob.LinkClicked
        ShowPanel(panelJobOpen)
        ' On the first opening, setting the index raises SelectedIndexChanged, which fills the
        ' list; later openings leave the index unchanged, so the handler is called directly to
        ' reload the jobs.
        If cboJobFilters.SelectedIndex < 0 Then cboJobFilters.SelectedIndex = 0 Else cboJobFilters_SelectedIndexChanged(cboJobFilters, e)
    End Sub

    ' The six filters are GetJobList's 0 to 5; a row reads "user - job (status)".
    Private Sub cboJobFilters_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboJobFilters.SelectedIndexChanged
        lstJobs.Items.Clear()
        ' The combo's index goes straight to GetJobList, so the filters' order must match its
        ' numbering.
        lstJobs.Items.AddRange(New kmtDBaccess("").GetJobList(cboJobFilters.SelectedIndex).ToArray)
    End Sub

    Private Sub btnOpenJob_Click(sender As Object, e As EventArgs) Handles btnOpenJob.Click
        If lstJobs.SelectedItem Is Nothing Then Exit Sub
        Dim sRow As String = lstJobs.SelectedItem.ToString
        ' The user ends at the first " - " and the job at the last " (", so a job name may itself
        ' contain " - " or " (". For "u1 - J12 (Open)": iDash is 2, the user is "u1", and the job
        ' starts at 5 with length 8 - 2 - 3 = 3, giving "J12".
        Dim iDash As Integer = sRow.IndexOf(" - ")
        Dim sUser As String = sRow.Substring(0, iDash)
        Dim sJob As String = sRow.Substring(iDash + 3, sRow.LastIndexOf(" (") - iDash - 3)
        ' The temporary JFL is named after the job, so reopening the same job overwrites it.
        Dim sJFL As String = kmtUtils.GetTempFolder() & "\" & sJob & ".JFL"
        Dim oDB As New kmtDBaccess("")
        ' Both dates are 1/1/1900, so no date bound applies and only user and job select the
        ' records; a result below zero leaves the current job open.
        If oDB.RebuildJFLfromDB(sJFL, "", #1/1/1900#, #1/1/1900#, sUser, sJob, False) < 0 Then Exit Sub
        OpenJob(sJFL, sUser, sUser & " - " & sJob)
    End Sub

    Private Sub btnJobBrowse_Click(sender As Object, e As EventArgs) Handles btnJobBrowse.Click
        myOpenFileDialog.Filter = "Jobs (*.JFL)|*.JFL;*.jfl|All files (*.*)|*.*"
        myOpenFileDialog.FileName = ""
        If myOpenFileDialog.ShowDialog() = DialogResult.OK Then OpenJobFile(myOpenFileDialog.FileName)
    End Sub

    Friend Sub OpenJobFile(sJFL As String)
        ' The field user comes from the "User" field of the job's header; the caption is the file
        ' name.
        Dim sUser As String = kmtUtils.ExtractJSONfield("User", kmtDataEngine.GetSpecificJobHeader(sJFL))
        OpenJob(sJFL, sUser, Path.GetFileNameWithoutExtension(sJFL))
    End Sub

    ' Makes the JFL the current job (CURRENTJOB), draws all of it and raises the caption.
    Private Sub OpenJob(sJFL As String, sUser As String, sCaption As String)
        ' The old selection is closed first, and the view is sized before loading so that
        ' ZoomToExtents fits the picture box as it is now.
        ClosePane()
        _myMap.SetViewSize(picMap.Width, picMap.Height)
        _myMap.LoadJFL(sJFL)
        _myMap.ZoomToExtents()
        ' Empty for query results, which hold several users' records; SaveToDB stores under this
        ' name.
        _sJobUser = sUser
        panelJobOpen.Visible = False
        panelQuery.Visible = False
        panelExternalQuery.Visible = False
        lblMapStatusPrompt.Visible = False
        Redraw()
        RaiseEvent eSetOpenJobCaption(sCaption)
    End Sub

    Private Sub lblClear_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblClear.LinkClicked
        ClosePane()
        ' The engine is emptied and CURRENTJOB blanked, so the cleared job is no longer the
        ' current job.
        _myMap.Clear()
        kmtUtils.SetConfigSetting("CURRENTJOB", "")
        Redraw()
        RaiseEvent eSetOpenJobCaption("")
    End Sub

    Private Sub btnQuery_Click(sender As Object, e As EventArgs) Handles btnQuery.Click, lnkQuery.LinkClicked
        ShowPanel(panelQuery)
        ' The class list is read from K-DB each time the panel opens, and the first class is
        ' selected when there is any.
        cboClass.Items.Clear()
        cboClass.Items.AddRange(New kmtDBaccess("").GetClassList().ToArray)
        If cboClass.Items.Count > 0 Then cboClass.SelectedIndex = 0
        ShowExternalQuery()
    End Sub

    Private Sub chkDateRange_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateRange.CheckedChanged
        ' The pickers are used only while the range is checked.
        dtpickerLower.Enabled = chkDateRange.Checked
        dtpickerUpper.Enabled = chkDateRange.Checked
    End Sub

    ' Dates up to 1970 mean no bound to RebuildJFLfromDB; the upper date is taken whole.
    Private Sub btnQueryNow_Click(sender As Object, e As EventArgs) Handles btnQueryNow.Click
        ' Without a range both bounds stay at 1900, which means no bound. With a range from day D1
        ' to day D2 the bounds are D1 at midnight and the midnight after D2, so records from all
        ' of D2 are included.
        Dim dtLower As Date = #1/1/1900#
        Dim dtUpper As Date = #1/1/1900#
        If chkDateRange.Checked Then
            dtLower = dtpickerLower.Value.Date
            dtUpper = dtpickerUpper.Value.Date.AddDays(1)
        End If
        ' Each query overwrites the same Query.JFL.
        Dim sJFL As String = kmtUtils.GetTempFolder() & "\Query.JFL"
        Dim oDB As New kmtDBaccess("")
        ' Empty user and job select records of any user and job in the chosen class.
        If oDB.RebuildJFLfromDB(sJFL, cboClass.Text, dtLower, dtUpper, "", "", chkOnlyNonExported.Checked) < 0 Then Exit Sub
        OpenJob(sJFL, "", "Query: " & cboClass.Text)
    End Sub

    Private Sub Panels_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer.Paint, panelJobOpen.Paint, panelQuery.Paint, PanelRecentHilight.Paint
        ControlPaint.DrawBorder(e.Graphics, CType(sender, Control).ClientRectangle, Color.Silver, ButtonBorderStyle.Solid)
    End Sub

    Private Sub lnkMoreMapUtils_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMoreMapUtils.LinkClicked
        ' The panel opens right of the link with its bottom level with the link's bottom; a second
        ' click hides it.
        panelMoreUtils.Location = New Point(lnkMoreMapUtils.Right + 4, lnkMoreMapUtils.Bottom - panelMoreUtils.Height)
        panelMoreUtils.Visible = Not panelMoreUtils.Visible
        panelMoreUtils.BringToFront()
    End Sub

#End Region

#Region "Export"

    ' M7: exports the open job to the export folder in the format AUTOEXPORT picks (1 CSV, 2 TAB,
    ' 3 SHP, 4 MID/MIF, 5 DOCX, 6 XLSX, as the sync view's conversion does), or in all of them
    ' when none is set.
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim sJFL As String = kmtDataEngine.GetCurrentJob()
        ' Without an existing current job file the export does nothing.
        If Not File.Exists(sJFL) Then Exit Sub
        ' An AUTOEXPORT value of 0 runs all six formats.
        Dim bDone As Boolean = ExportJob(sJFL, kmtUtils.ToInt(kmtUtils.GetConfigSetting("AUTOEXPORT")))
        lblMapStatusPrompt.Text = If(bDone, "Exported to " & ExportHelper.GetExportFolder(), "Export failed")
        lblMapStatusPrompt.Visible = True
        lblMapStatusPrompt.BringToFront()
    End Sub

    ' The DOCX pages take their maps from this view. Class-named sets (SHP, MID/MIF) take free
    ' names, so that other jobs' exports stay.
    Friend Function ExportJob(sJFL As String, iFormat As Integer) As Boolean
        Dim sFolder As String = ExportHelper.GetExportFolder()
        ' Used for the CSV, TAB and XLSX files; the SHP, MID/MIF and DOCX converters take only the
        ' folder.
        Dim sName As String = sFolder & "\" & Path.GetFileNameWithoutExtension(sJFL)
        Dim oASCII As New JFLtoASCII
        Dim bDone As Boolean = True
        ' The DOCX converter asks this view for each feature's map. The handler is removed in the
        ' Finally, so a failed export leaves none attached; a second attached handler would draw
        ' each map twice.
        AddHandler kmtJFLtoIceDOCX.ICEDOCX.eRequestMap, AddressOf DrawFeatureMap
        Try
            For i As Integer = 1 To 6
                ' Any iFormat from 1 to 6 runs only that format; a value outside 0 to 6 runs none
                ' and returns True.
                If iFormat <> 0 AndAlso iFormat <> i Then Continue For
                Select Case i
                    Case 1, 2
                        ' The conversion is on the left of the non-short-circuit And, so it always
                        ' runs; one failure makes the result False while the later formats still
                        ' run.
                        bDone = oASCII.ConvertJFLtoCSV(sJFL, sName & If(i = 2, ".TAB", ".CSV"), i = 2, False, True, "") And bDone
                    Case 3
                        ' The SHP conversion counts as done when it returns a count above zero.
                        bDone = New JFLtoSHP().ConvertJFLtoSHP(sJFL, sFolder, False) > 0 And bDone
                    Case 4
                        bDone = oASCII.ConvertJFLtoMIDMIF(sJFL, sFolder) And bDone
                    Case 5
                        bDone = kmtJFLtoIceDOCX.ICEDOCX.ConvertJFLtoDOCX(sJFL, sFolder) And bDone
                    Case 6
                        bDone = oASCII.ConvertJFLtoXLSX(sJFL, sName & ".XLSX") And bDone
                End Select
            Next
        Finally
            RemoveHandler kmtJFLtoIceDOCX.ICEDOCX.eRequestMap, AddressOf DrawFeatureMap
        End Try
        Return bDone
    End Function

    ' Draws the open job around the feature, highlighted, into the image file: twice the feature's
    ' extent, or 80 units across a point.
    Private Sub DrawFeatureMap(sJFL As String, sFOID As String, sImageFile As String)
        ' The feature is looked up by FOID among the open job's features; when none matches, no
        ' image file is written.
        Dim oMap As New kmtMapEngine With {.lstFeatures = _myMap.lstFeatures.Where(Function(f) f.sFOID = sFOID).ToList}
        If oMap.lstFeatures.Count = 0 Then Exit Sub
        oMap.SetViewSize(640, 480)
        oMap.ZoomToExtents()
        ' Zooming about the centre pixel (320, 240) keeps the fitted view centred; feature type 1
        ' uses 8 and every other type 0.5.
        oMap.PanAndZoom(320, 240, If(oMap.lstFeatures(0).iFeaturetype = 1, 8, 0.5))
        ' The highlight is taken from the one-feature list before all of the job's features are
        ' put back, so all features are drawn and only this one is highlighted.
        oMap.lstHighlights.AddRange(oMap.lstFeatures)
        oMap.lstFeatures = _myMap.lstFeatures
        oMap.sSuppressedClasses = _myMap.sSuppressedClasses
        oMap.RenderToFile(sImageFile)
    End Sub

#End Region

#Region "Map"

    Friend Sub Redraw()
        ' The size is set before ViewChanged, so the external query panel and the WMS request get
        ' the box of the current picture size.
        _myMap.SetViewSize(picMap.Width, picMap.Height)
        ViewChanged()
        If _bmpMap IsNot Nothing Then _bmpMap.Dispose()
        _bmpMap = _myMap.Render()
        picMap.Invalidate()
    End Sub

    Private Sub picMap_Paint(sender As Object, e As PaintEventArgs) Handles picMap.Paint
        ' Tool graphics are painted over the map bitmap.
        If _bmpMap IsNot Nothing Then e.Graphics.DrawImageUnscaled(_bmpMap, 0, 0)
        PaintTools(e.Graphics)
    End Sub

    Private Sub picMap_Resize(sender As Object, e As EventArgs) Handles picMap.Resize
        ' Restarting the timer on each resize means a burst of resizes redraws once, after the
        ' last one.
        TimerRedrawInASecond.Stop()
        TimerRedrawInASecond.Start()
    End Sub

    Private Sub TimerRedrawInASecond_Tick(sender As Object, e As EventArgs) Handles TimerRedrawInASecond.Tick
        ' Stopping the timer makes it fire only once per burst.
        TimerRedrawInASecond.Stop()
        Redraw()
    End Sub

    Private Sub picMap_Click(sender As Object, e As EventArgs) Handles picMap.Click
        ' A click without mouse arguments takes the cursor's position; right and middle clicks are
        ' left to MouseUp.
        Dim mouse As MouseEventArgs = TryCast(e, MouseEventArgs)
        If mouse IsNot Nothing AndAlso mouse.Button <> MouseButtons.Left Then Exit Sub
        Dim pt As Point = picMap.PointToClient(Control.MousePosition)
        If mouse IsNot Nothing Then pt = mouse.Location
        ' The active tool takes the click first; selection happens only when the tool does not use
        ' it.
        If ToolClick(pt.X, pt.Y) Then Exit Sub
        SelectAt(pt.X, pt.Y)
    End Sub

    ' A double click ends the line or area being made, else zooms in on the point.
    Private Sub picMap_DoubleClick(sender As Object, e As EventArgs) Handles picMap.DoubleClick
        If ToolDoubleClick() Then Exit Sub
        Dim pt As Point = picMap.PointToClient(Control.MousePosition)
        ' Factor 2 zooms in about the cursor.
        _myMap.PanAndZoom(pt.X, pt.Y, 2)
        Redraw()
    End Sub

    ' A right click centres the map on the point (pans); with Shift it zooms out there.
    Private Sub picMap_MouseUp(sender As Object, e As MouseEventArgs) Handles picMap.MouseUp
        If e.Button <> MouseButtons.Right Then Exit Sub
        ' Factor 1 only pans. A Ctrl right click also reaches picMap_GISView, which opens the GIS
        ' data view, and this handler still pans the map.
        _myMap.PanAndZoom(e.X, e.Y, If(Control.ModifierKeys = Keys.Shift, 0.5, 1))
        Redraw()
    End Sub

#End Region

#Region "Selected feature"

    ' Several features under the point are offered in cboFeatures, the topmost shown first.
    Friend Sub SelectAt(iX As Integer, iY As Integer)
        ' A miss keeps the current selection and pane.
        Dim lstHits As List(Of kmtDataEngine.kmtFeature) = _myMap.HitTest(iX, iY, 6)
        If lstHits.Count = 0 Then Exit Sub
        _lstHits = lstHits
        lblMapStatusPrompt.Visible = False
        cboFeatures.Items.Clear()
        ' Rows read "class FOID" in hit order, keeping combo index and list index equal.
        cboFeatures.Items.AddRange(_lstHits.Select(Function(f) f.sCLASS & " " & f.sFOID).ToArray)
        cboFeatures.Visible = _lstHits.Count > 1
        lblclass.Visible = Not cboFeatures.Visible
        ' Clearing the items set the index to -1, so setting it to 0 always raises
        ' SelectedIndexChanged, which shows the first hit.
        cboFeatures.SelectedIndex = 0
    End Sub

    Private Sub cboFeatures_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeatures.SelectedIndexChanged
        ' Skips the -1 left by clearing the items.
        If cboFeatures.SelectedIndex >= 0 Then ShowFeature(_lstHits(cboFeatures.SelectedIndex))
    End Sub

    Private Sub ShowFeature(f As kmtDataEngine.kmtFeature)
        _selFeature = f
        SplitContainer.Panel2Collapsed = False
        lblclass.Text = f.sCLASS
        lblSelectedFoid.Text = f.sFOID
        Button2.Visible = isRatingSegment(f)
        Dim sRecord As String = f.GetFullSourceData()
        myDataEntry.ShowFeature(f.sCLASS, sRecord)
        Dim sLibrary As String = kmtUtils.GetMyDaldarixDesktopImageLibraryFolder()
        ' Photo names from the record are joined to the image library folder, and names whose file
        ' is missing are dropped.
        _lstPhotos = kmtUtils.ExtractJSONListOfPhotos(sRecord).Select(Function(s) sLibrary & "\" & s).Where(AddressOf File.Exists).ToList
        _iPhoto = 0
        ShowPhoto()
        ' Only the selected feature is highlighted.
        _myMap.lstHighlights.Clear()
        _myMap.lstHighlights.Add(f)
        Redraw()
    End Sub

    Private Sub ShowPhoto()
        ' The photo takes the street view's place; the old image is disposed before being
        ' replaced.
        HideStreetView()
        picFullScreenPicture.Visible = _lstPhotos.Count > 0
        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
        picPreview.Image = Nothing
        If _lstPhotos.Count = 0 Then Exit Sub
        lblLoadingImage.Visible = True
        ' Refresh paints the label before the blocking image load.
        lblLoadingImage.Refresh()
        picPreview.Image = kmtUtils.LoadImageFromFileNoLocking(_lstPhotos(_iPhoto))
        lblLoadingImage.Visible = False
    End Sub

    ' A click on the photo shows the feature's next photo.
    Private Sub picPreview_Click(sender As Object, e As EventArgs) Handles picPreview.Click
        If _lstPhotos.Count < 2 Then Exit Sub
        ' With three photos, clicks show 0, 1, 2, then 0 again.
        _iPhoto = (_iPhoto + 1) Mod _lstPhotos.Count
        ShowPhoto()
    End Sub

    Private Sub lblLoadingImage_Click(sender As Object, e As EventArgs) Handles lblLoadingImage.Click
        ' Lets the user dismiss the label, which otherwise stays until a photo loads or the
        ' browser completes its page.
        lblLoadingImage.Visible = False
    End Sub

    Private Sub picFullScreenPicture_Click(sender As Object, e As EventArgs) Handles picFullScreenPicture.Click
        If _lstPhotos.Count = 0 Then Exit Sub
        If _fFullScreen Is Nothing Then
            _fFullScreen = New frmFullScreen
            _fFullScreen.Show()
        End If
        _fFullScreen.ShowPic(_lstPhotos(_iPhoto))
    End Sub

    Private Sub _fFullScreen_eFullScreenClose() Handles _fFullScreen.eFullScreenClose
        ' Cleared on close, so the next full-screen click creates a new window.
        _fFullScreen = Nothing
    End Sub

    Private Sub picClose_Click(sender As Object, e As EventArgs) Handles picClose.Click
        ClosePane()
        ' The redraw removes the highlight that ClosePane cleared.
        Redraw()
    End Sub

    Private Sub ClosePane()
        SplitContainer.Panel2Collapsed = True
        cboFeatures.Visible = False
        lblclass.Visible = True
        _selFeature = Nothing
        _myMap.lstHighlights.Clear()
        myDataEntry.Clear()
    End Sub

    Private Sub myDataEntry_Load(sender As Object, e As EventArgs) Handles myDataEntry.Load
        myDataEntry.Clear()
    End Sub

    Private Sub lnkSaveToQueue_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSaveToQueue.LinkClicked
        SaveToDB()
    End Sub

    ' Writes the edited record over the feature's line in the current job, reloads the job as it
    ' is shown, and stores the record in K-DB under the job's name and field user.
    Friend Sub SaveToDB()
        ' Nothing is written without a selection or unsaved edits.
        If _selFeature Is Nothing OrElse Not myDataEntry.bEditted Then Exit Sub
        Dim sRecord As String = myDataEntry.GetRecord()
        Dim sJFL As String = kmtDataEngine.GetCurrentJob()
        ' fpos is the record's byte offset in the JFL, and the old record's length is its UTF-8
        ' byte count. For a 60-byte record at offset 100 replaced by 70 bytes, bytes 0 to 99 are
        ' kept, the 70 new bytes follow, then the rest from byte 160, and the file grows by 10
        ' bytes.
        Dim lPos As Long = _selFeature.fpos
        Dim aBytes() As Byte = File.ReadAllBytes(sJFL)
        Dim iEnd As Integer = CInt(lPos) + System.Text.Encoding.UTF8.GetByteCount(_selFeature.GetFullSourceData())
        Dim aRecord() As Byte = System.Text.Encoding.UTF8.GetBytes(sRecord)
        File.WriteAllBytes(sJFL, aBytes.Take(CInt(lPos)).Concat(aRecord).Concat(aBytes.Skip(iEnd)).ToArray)
        ' The offsets of the records after this one shift whenever the lengths differ, so the job
        ' is reloaded from the new file.
        _myMap.LoadJFL(sJFL)
        cboFeatures.Visible = False
        lblclass.Visible = True
        ' The bytes before the record are unchanged, so the edited feature keeps its offset and is
        ' found again by it.
        ShowFeature(_myMap.lstFeatures.First(Function(f) f.fpos = lPos))

        Dim sSaveFolder As String = kmtUtils.GetTempFolder() & "\Save"
        Directory.CreateDirectory(sSaveFolder)
        Dim sSaveJFL As String = sSaveFolder & "\" & Path.GetFileName(sJFL)
        ' K-DB receives a one-record JFL with the job's file name, overwritten by each save.
        File.WriteAllText(sSaveJFL, sRecord & vbCrLf)
        Dim iCount As Integer = New kmtDBaccess("").InsertJFLintoDB(sSaveJFL, _sJobUser)
        ' A count above zero counts as saved.
        lblMapStatusPrompt.Text = If(iCount > 0, "Saved to DB", "Save to DB failed")
        lblMapStatusPrompt.Visible = True
        lblMapStatusPrompt.BringToFront()
    End Sub

#End Region

End Class
