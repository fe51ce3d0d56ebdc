Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading.Tasks

' The map view's web parts: the WMS background and its cache, the selection's WMS view and street
' view, and the external query panel with the GIS data view.
' WMSSERVER names the WMS service's GetMap address with its fixed parameters (such as LAYERS and
' SRS); PREMIUMWMS ("Enable MasterMap Service", stored as "True") shows the WMS controls.
Partial Class MapReview

    Private Const STREETVIEWPAGE As String = "https://www.google.com/maps/@?api=1&map_action=pano&viewpoint="
    Private Const WMSTILE As Integer = 256

    ' The WMS answer asked for last: its task, cache file and box.
    Private _taskWMS As Task
    Private _sWMSFile As String = ""
    Private _rectWMS As kmtMaths.dRECT3d
    Private _sStreetViewURL As String = ""

    Private Sub MapReview_Web_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim bWMS As Boolean = kmtUtils.GetConfigSetting("PREMIUMWMS") = "True"
        chkWMS.Visible = bWMS
        picWMS.Visible = bWMS
        lnkGenCache.Visible = bWMS
        lnkFormatDownload.Visible = bWMS
    End Sub

    ' Called by Redraw: the external queries take the view's box, and the WMS background is asked
    ' for it.
    Private Sub ViewChanged()
        panelExternalQuery.SetCurrentScreen(_myMap.GetViewRect())
        If chkWMS.Checked Then RequestWMS()
    End Sub

    Private Sub ShowMapStatus(sMsg As String)
        lblMapStatusPrompt.Text = sMsg
        lblMapStatusPrompt.Visible = sMsg <> ""
        lblMapStatusPrompt.BringToFront()
        lblMapStatusPrompt.Refresh()
    End Sub

#Region "WMS"

    Private Function WMSBox(r As kmtMaths.dRECT3d) As String
        Return String.Join(",", {r.pLL.X, r.pLL.Y, r.pUR.X, r.pUR.Y}.Select(Function(d) d.ToString("0.###", CultureInfo.InvariantCulture)))
    End Function

    Friend Function WMSRequest(r As kmtMaths.dRECT3d, iWidth As Integer, iHeight As Integer) As String
        Dim sServer As String = kmtUtils.GetConfigSetting("WMSSERVER")
        Return sServer & If(sServer.Contains("?"), "&", "?") & "SERVICE=WMS&VERSION=1.1.1&REQUEST=GetMap&STYLES=&FORMAT=image/png&BBOX=" & WMSBox(r) & "&WIDTH=" & iWidth & "&HEIGHT=" & iHeight
    End Function

    ' The cache keeps each answer as <data root>\Cache\WMS\<box>_<width>x<height>.png with its world
    ' file (.pgw); a box held there is not asked for again.
    Friend Function WMSCacheFile(r As kmtMaths.dRECT3d, iWidth As Integer, iHeight As Integer) As String
        Dim sFolder As String = kmtUtils.GetMyDaldarixFolder() & "\Cache\WMS"
        Directory.CreateDirectory(sFolder)
        Return sFolder & "\" & WMSBox(r).Replace(",", "_") & "_" & iWidth & "x" & iHeight & ".png"
    End Function

    Friend Function GetWMS(r As kmtMaths.dRECT3d, iWidth As Integer, iHeight As Integer) As String
        Dim sFile As String = WMSCacheFile(r, iWidth, iHeight)
        If File.Exists(sFile) Then Return sFile
        Dim aBytes() As Byte
        Using wc As New WebClient
            aBytes = wc.DownloadData(WMSRequest(r, iWidth, iHeight))
        End Using
        ' The answer must be an image (a service exception comes as XML).
        Image.FromStream(New MemoryStream(aBytes)).Dispose()
        File.WriteAllBytes(sFile, aBytes)
        Dim dX As Double = (r.pUR.X - r.pLL.X) / iWidth, dY As Double = (r.pUR.Y - r.pLL.Y) / iHeight
        File.WriteAllLines(Path.ChangeExtension(sFile, ".pgw"), {dX, 0, 0, -dY, r.pLL.X + dX / 2, r.pUR.Y - dY / 2}.Select(Function(d) d.ToString("0.######", CultureInfo.InvariantCulture)))
        Return sFile
    End Function

    ' Asks for the view's box unless it is the one drawn or asked for; TimerCheckWMS draws the answer
    ' once it has arrived.
    Private Sub RequestWMS()
        Dim r As kmtMaths.dRECT3d = _myMap.GetViewRect()
        Dim iWidth As Integer = picMap.Width, iHeight As Integer = picMap.Height
        Dim sFile As String = WMSCacheFile(r, iWidth, iHeight)
        If sFile = _sWMSFile Then Exit Sub
        _sWMSFile = sFile
        _rectWMS = r
        _taskWMS = Task.Run(Function() GetWMS(r, iWidth, iHeight))
        TimerCheckWMS.Start()
    End Sub

    Private Sub TimerCheckWMS_Tick(sender As Object, e As EventArgs) Handles TimerCheckWMS.Tick
        If Not _taskWMS.IsCompleted Then Exit Sub
        TimerCheckWMS.Stop()
        If _taskWMS.IsFaulted Then
            _sWMSFile = ""
            ShowMapStatus("WMS: " & _taskWMS.Exception.InnerException.Message)
            Exit Sub
        End If
        If _myMap.imgWMS IsNot Nothing Then _myMap.imgWMS.Dispose()
        _myMap.imgWMS = kmtUtils.LoadImageFromFileNoLocking(_sWMSFile)
        _myMap.rectWMS = _rectWMS
        Redraw()
    End Sub

    Private Sub chkWMS_CheckedChanged(sender As Object, e As EventArgs) Handles chkWMS.CheckedChanged
        _sWMSFile = ""
        If Not chkWMS.Checked Then
            TimerCheckWMS.Stop()
            _myMap.imgWMS = Nothing
        End If
        Redraw()
    End Sub

    ' The WMS links and picWMS ask the service while the user waits; a failure shows in the status.
    Private Sub TryWMS(a As Action)
        Try
            a()
        Catch ex As Exception
            ShowMapStatus("WMS: " & ex.Message)
        End Try
    End Sub

    Private Sub lnkGenCache_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkGenCache.LinkClicked
        TryWMS(Sub() ShowMapStatus(CacheWMSTiles(_myMap.GetViewRect(), picMap.Width).Count & " WMS tiles cached"))
    End Sub

    ' WMS Cache: the view's area as tiles of WMSTILE pixels at the view's scale, on a grid fixed in
    ' the world, so that each tile is asked for once.
    Friend Function CacheWMSTiles(r As kmtMaths.dRECT3d, iWidth As Integer) As List(Of String)
        Dim dSize As Double = (r.pUR.X - r.pLL.X) / iWidth * WMSTILE
        Dim lst As New List(Of String)
        For i As Integer = CInt(Math.Floor(r.pLL.X / dSize)) To CInt(Math.Ceiling(r.pUR.X / dSize)) - 1
            For j As Integer = CInt(Math.Floor(r.pLL.Y / dSize)) To CInt(Math.Ceiling(r.pUR.Y / dSize)) - 1
                Dim rTile As New kmtMaths.dRECT3d(New kmtMaths.dPT3d(i * dSize, j * dSize, 0), New kmtMaths.dPT3d((i + 1) * dSize, (j + 1) * dSize, 0))
                ShowMapStatus("WMS Cache " & (lst.Count + 1))
                lst.Add(GetWMS(rTile, WMSTILE, WMSTILE))
            Next
        Next
        Return lst
    End Function

    Private Sub lnkFormatDownload_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFormatDownload.LinkClicked
        mySaveFileDialog.Filter = "PNG image (*.png)|*.png"
        mySaveFileDialog.FileName = "WMS.png"
        If mySaveFileDialog.ShowDialog() = DialogResult.OK Then TryWMS(Sub() DownloadWMSData(mySaveFileDialog.FileName))
    End Sub

    ' Download WMS Data: the view's WMS image and its world file, saved as sFile.
    Friend Sub DownloadWMSData(sFile As String)
        Dim sCached As String = GetWMS(_myMap.GetViewRect(), picMap.Width, picMap.Height)
        File.Copy(sCached, sFile, True)
        File.Copy(Path.ChangeExtension(sCached, ".pgw"), Path.ChangeExtension(sFile, ".pgw"), True)
        ShowMapStatus("WMS data saved as " & sFile)
    End Sub

    ' The WMS view of the selection in the photo's place: its box and at least 25 units around its
    ' centre, in the preview's shape.
    Private Sub picWMS_Click(sender As Object, e As EventArgs) Handles picWMS.Click
        If _selFeature Is Nothing Then Exit Sub
        Dim r As kmtMaths.dRECT3d = kmtMaths.GetNodeListRectangle(_selFeature.NodeList)
        Dim dHalfX As Double = Math.Max(25, Math.Max(r.pUR.X - r.pLL.X, r.pUR.Y - r.pLL.Y) * 0.6)
        Dim dHalfY As Double = dHalfX * picPreview.Height / picPreview.Width
        Dim dX As Double = (r.pLL.X + r.pUR.X) / 2, dY As Double = (r.pLL.Y + r.pUR.Y) / 2
        Dim rView As New kmtMaths.dRECT3d(New kmtMaths.dPT3d(dX - dHalfX, dY - dHalfY, 0), New kmtMaths.dPT3d(dX + dHalfX, dY + dHalfY, 0))
        HideStreetView()
        TryWMS(Sub()
                   Dim img As Image = kmtUtils.LoadImageFromFileNoLocking(GetWMS(rView, picPreview.Width, picPreview.Height))
                   If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
                   picPreview.Image = img
               End Sub)
    End Sub

#End Region

#Region "Street view"

    ' The street view page of a grid point, back in WGS84 by the GPSCOORDSYS grid.
    Friend Function StreetViewURL(dE As Double, dN As Double) As String
        Dim conv As New DesktopCoordSysConverter(kmtUtils.GetMyDaldarixFolder() & "\Resources\" & kmtUtils.GetConfigSetting("GPSCOORDSYS") & ".DAT")
        Dim dLat, dLng, dAlt As Double
        conv.ENZtoLatLngAlt(dE, dN, 0, dLat, dLng, dAlt)
        Return STREETVIEWPAGE & dLat.ToString("0.000000", CultureInfo.InvariantCulture) & "," & dLng.ToString("0.000000", CultureInfo.InvariantCulture)
    End Function

    ' The selection's street view (at its first node) loads in the browser, shown once it has loaded.
    Private Sub picOrbit_Click(sender As Object, e As EventArgs) Handles picOrbit.Click
        If _selFeature Is Nothing OrElse _selFeature.NodeList.Count = 0 Then Exit Sub
        _sStreetViewURL = StreetViewURL(_selFeature.NodeList(0).X, _selFeature.NodeList(0).Y)
        lblLoadingImage.Visible = True
        lblLoadingImage.BringToFront()
        myStreetViewBrowser.ScriptErrorsSuppressed = True
        myStreetViewBrowser.Navigate(_sStreetViewURL)
    End Sub

    Private Sub myStreetViewBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles myStreetViewBrowser.DocumentCompleted
        lblLoadingImage.Visible = False
        myStreetViewBrowser.Visible = True
        myStreetViewBrowser.BringToFront()
        picFullScreenStreetView.Visible = True
        picFullScreenStreetView.BringToFront()
    End Sub

    ' A photo or the WMS view takes the street view's place.
    Private Sub HideStreetView()
        myStreetViewBrowser.Visible = False
        picFullScreenStreetView.Visible = False
    End Sub

    Private Sub picFullScreenStreetView_Click(sender As Object, e As EventArgs) Handles picFullScreenStreetView.Click
        If _fFullScreen Is Nothing Then
            _fFullScreen = New frmFullScreen
            _fFullScreen.Show()
        End If
        _fFullScreen.ShowPage(_sStreetViewURL)
    End Sub

#End Region

#Region "External query and GIS data view"

    ' Opened with the K-DB query panel (btnQuery), below it.
    Private Sub ShowExternalQuery()
        panelExternalQuery.Location = New Point(panelQuery.Left, panelQuery.Bottom + 8)
        panelExternalQuery.myInit()
        panelExternalQuery.SetCurrentScreen(_myMap.GetViewRect())
        panelExternalQuery.BringToFront()
    End Sub

    ' A query's result, or the GIS data view's, becomes the current job; a query named "Highlight..."
    ' gives no file: its matches among the drawn features are highlighted.
    Private Sub panelExternalQuery_eLoadQueryResults(sJFL As String) Handles panelExternalQuery.eLoadQueryResults
        If sJFL = "" Then HighlightQuery() Else OpenJobFile(sJFL)
    End Sub

    Private Sub panelExternalQuery_eProgress(sMsg As String) Handles panelExternalQuery.eProgress
        ShowMapStatus(sMsg)
    End Sub

    ' Runs the panel's query with its parameters on the view's box and highlights the drawn features
    ' with the FOIDs it finds.
    Private Sub HighlightQuery()
        Dim lsParams As New List(Of String)
        If panelExternalQuery.groupParamaters.Visible Then panelExternalQuery.AppendSpecifiedParamaters(lsParams)
        Dim r As kmtMaths.dRECT3d = _myMap.GetViewRect()
        Dim ds As New DesktopExternalDataSource
        ds.SetScreenParameters(r.pLL.X, r.pLL.Y, r.pUR.X, r.pUR.Y)
        Dim sJFL As String = kmtUtils.GetTempFolder() & "\Highlight.JFL"
        kmtUtils.DeleteFile(sJFL)
        ds.PerformQuery(panelExternalQuery.cboQueries.Text, lsParams, sJFL)
        Dim lstFOIDs As List(Of String) = kmtUtils.ReadAllLines(sJFL).Select(Function(s) kmtUtils.ExtractJSONfield("_FOID", s)).ToList
        _myMap.lstHighlights.Clear()
        _myMap.lstHighlights.AddRange(_myMap.lstFeatures.Where(Function(f) lstFOIDs.Contains(f.sFOID)))
        ShowMapStatus(_myMap.lstHighlights.Count & " features highlighted")
        Redraw()
    End Sub

    Friend Function GISViewFile() As String
        Return kmtUtils.GetMyDaldarixFolder() & "\K-GISVIEW.TXT"
    End Function

    ' Ctrl and a right click on the map open the GIS data view.
    Private Sub picMap_GISView(sender As Object, e As MouseEventArgs) Handles picMap.MouseUp
        If e.Button <> MouseButtons.Right OrElse Control.ModifierKeys <> Keys.Control Then Exit Sub
        Using f As New frmGISOverMan
            f.myInit(GISViewFile())
            f.ShowDialog()
            GISViewClosed(f)
        End Using
    End Sub

    ' The accepted sources and filter refresh the external view (as frmUtils' location descriptions do).
    Friend Sub GISViewClosed(f As frmGISOverMan)
        If f.myAccepted() Then panelExternalQuery.FullExternalQueryRefresh(GISViewFile())
    End Sub

#End Region

End Class
