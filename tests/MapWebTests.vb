Imports System.Drawing
Imports System.Globalization

' M16 (WMS), M19 (street view) and the map's external query panel and GIS data view (M9, M10), in
' the map view as frmMain hosts it; the WMS service is the tracker stand-in of stubs/servers.sh.
Public Class MapWebTests

    ''' <summary>
    ''' One Sign record in the job-file format: FOID S1 at (100, 200), styled red, with RoadName
    ''' "Main St", ending in a comma like every record line. M16 draws it over the WMS image. M9
    ''' also writes a copy renamed S2 and moved to x 300.
    ''' </summary>
    Private Const SIGN As String = "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(100.000 200.000)"",_STYLE:""Red,3"",RoadName:""Main St""},"

    ''' <summary>
    ''' The tests work on the MapReview hosted by the shown main window, so frmMain's own setup of
    ''' the view is part of what they exercise.
    ''' </summary>
    Private Function ShowMap() As MapReview
        Return ShowMain().viewMap
    End Function

    ''' <summary>
    ''' FOIDs are sorted before they are joined, so the expected text does not depend on load order;
    ''' loading G1 and S1 in either order gives "G1,S1".
    ''' </summary>
    Private Function FOIDs(view As MapReview) As String
        Return String.Join(",", view._myMap.lstFeatures.Select(Function(x) x.sFOID).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub M16_TheViewsBoxIsAskedOfTheWMSServiceDrawnUnderTheFeaturesAndCached()
        Dim sRoot As String = NewDataRoot()
        ' The WMS requests go to the local servers. PREMIUMWMS is set before the view is created,
        ' and only after that is the WMS box expected to be visible.
        UseTestServers()
        pelritoUtils.SetConfigSetting("PREMIUMWMS", "True")
        File.WriteAllLines(sRoot & "/Job1.JFL", {"{Name:""Job1"",User:""bob""},", SIGN})
        Dim view As MapReview = ShowMap()
        view.OpenJobFile(sRoot & "/Job1.JFL")
        Assert.True(view.chkWMS.Visible)

        ' Ticking the box starts TimerCheckWMS. The loop pumps messages until the timer turns
        ' itself off or 20 seconds pass. The 50 ms sleep keeps the loop from spinning. On a
        ' timeout the checks below fail rather than hang.
        view.chkWMS.Checked = True
        Dim dtEnd As Date = Date.Now.AddSeconds(20)
        Do While view.TimerCheckWMS.Enabled AndAlso Date.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Dim r As pelritoMaths.dRECT3d = view._myMap.GetViewRect()
        ' The cache path is derived from the view's rectangle and the picture box size, so a
        ' different view or window size names a different file. Backslashes become forward slashes
        ' to match the test's other paths.
        Dim sCached As String = view.WMSCacheFile(r, view.picMap.Width, view.picMap.Height).Replace("\", "/")
        Using img As Image = pelritoUtils.LoadImageFromFileNoLocking(sCached)
            Assert.Equal(view.picMap.Size, img.Size)
        End Using
        ' The world file beside the cached image holds the pixel size on its first line and the X
        ' of the centre of the first pixel column on its fifth. For example, a view 1000 units
        ' wide in a 500-pixel box gives 2 per pixel, and line five is the left edge plus 1.
        Dim aWorld() As String = File.ReadAllLines(Path.ChangeExtension(sCached, ".pgw"))
        Dim dPixel As Double = (r.pUR.X - r.pLL.X) / view.picMap.Width
        Assert.Equal(dPixel, Double.Parse(aWorld(0), CultureInfo.InvariantCulture), 6)
        Assert.Equal(r.pLL.X + dPixel / 2, Double.Parse(aWorld(4), CultureInfo.InvariantCulture), 3)
        ' The stand-in's light background under the features, the sign drawn on it.
        Dim ptSign As PointF = view._myMap.WorldToScreen(New pelritoMaths.dPT3d(100, 200, 0))
        ' Render composes the cached WMS image under the features. Pixel (25, 75) is expected to
        ' show the background colour there, and the sign's own screen point is expected to be red.
        Using bmp As Bitmap = view._myMap.Render()
            Assert.Equal(Color.WhiteSmoke.ToArgb, bmp.GetPixel(25, 75).ToArgb)
            Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(ptSign.X, ptSign.Y).ToArgb)
        End Using

        ' Downloading the view writes a world file identical to the cached one, because both are
        ' built for the same rectangle and size.
        view.DownloadWMSData(sRoot & "/View.png")
        Assert.Equal(aWorld, File.ReadAllLines(sRoot & "/View.pgw"))
        ' Each cached tile is expected to come with its own .pgw beside it; an empty list would
        ' pass Assert.All, so NotEmpty is checked first.
        Dim lstTiles As List(Of String) = view.CacheWMSTiles(r, view.picMap.Width)
        Assert.NotEmpty(lstTiles)
        Assert.All(lstTiles, Sub(s) Assert.True(File.Exists(Path.ChangeExtension(s.Replace("\", "/"), ".pgw"))))
        ' The main window and its map are closed so the next test starts from a fresh frmMain.
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M19_TheStreetViewPageOfAGridPointIsAtItsWGS84Position()
        NewDataRoot()
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated UK OSTN02")
        ' The URL is built from a grid easting and northing, read in the coordinate system named
        ' by GPSCOORDSYS.
        Dim sURL As String = New MapReview().StreetViewURL(651409.903, 313177.27)
        Assert.StartsWith("https://www.google.com/maps/@?api=1&map_action=pano&viewpoint=52.6", sURL)
        ' The latitude and longitude are the comma-separated text after the URL's last "=", parsed
        ' with the invariant culture so a decimal comma in the machine's culture cannot break
        ' them.
        Dim aLatLng() As Double = sURL.Split("="c).Last.Split(","c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray
        Dim dE, dN, dZ As Double
        ' Converting the URL's position back with the same system must land on the starting grid
        ' point; precision 0 compares the two values rounded to whole units.
        Call New pelritoDesktopCoordSys.DesktopCoordSysConverter("Integrated UK OSTN02.DAT").LatLngAlttoENZ(aLatLng(0), aLatLng(1), 0, dE, dN, dZ)
        Assert.Equal(651409.903, dE, 0)
        Assert.Equal(313177.27, dN, 0)
    End Sub

    ' The Ordnance Survey's published worked example of the inverse projection (OSGB36, no shift).
    <Fact>
    Public Sub GridToLatitudeLongitudeMatchesThePublishedExample()
        ' This converter file holds only ellipsoid axes and projection constants, with no shift
        ' data, so the conversion is the plain projection inverse.
        Dim sDat As String = Path.Combine(NewDataRoot(), "OSGB36.DAT")
        File.WriteAllLines(sDat, {"ELLIPSOIDA:""6377563.396"",", "ELLIPSOIDB:""6356256.909"",", "ORIGINLAT:""49"",", "ORIGINLNG:""-2"",",
                                  "SCALE:""0.9996012717"",", "FALSEEASTING:""400000"",", "FALSENORTHING:""-100000"","})
        Dim dLat, dLng, dAlt As Double
        Call New pelritoDesktopCoordSys.DesktopCoordSysConverter(sDat).ENZtoLatLngAlt(651409.903, 313177.27, 10, dLat, dLng, dAlt)
        ' Degrees, minutes and seconds become decimal degrees: 52 + 39/60 + 27.2531/3600, compared
        ' to 7 decimal places.
        Assert.Equal(52 + 39 / 60 + 27.2531 / 3600, dLat, 7)
        Assert.Equal(1 + 43 / 60 + 4.5177 / 3600, dLng, 7)
        ' The height passes through the conversion unchanged.
        Assert.Equal(10.0, dAlt)
    End Sub

    <Fact>
    Public Sub M9_ASavedQueryWithAParameterRunFromThePanelDrawsItsFeatures()
        ' Each query record in the queries file is a "{" line followed by a record line ending in
        ' "},". <DATASOURCE> and the <name> placeholders of PARAMnNAME are filled in when the
        ' query runs.
        Call New ExternalDataTests().MakeSources()
        File.AppendAllText(pelritoUtils.GetMyDesktopQueriesFile(),
            vbCrLf & "{" & vbCrLf & "NAME:""Highlight Main St"",DATASOURCE:""Sign"",QUERY:""SELECT foid,AsText(geom) FROM <DATASOURCE> WHERE RoadName='Main St'"",}," &
            vbCrLf & "{" & vbCrLf & "NAME:""Signs by road and flag"",DATASOURCE:""Sign"",PARAM1NAME:""RoadName"",PARAM2NAME:""deleteflag"",QUERY:""SELECT foid,AsText(geom) FROM <DATASOURCE> WHERE RoadName=<RoadName> AND deleteflag=<deleteflag>"",},")
        Dim view As MapReview = ShowMap()
        Dim q As ExternalQuery = view.panelExternalQuery

        ' The query button opens the external query panel.
        view.btnQuery.PerformClick()
        Assert.True(q.Visible)
        ' A query of two parameters, then one of one: the second parameter goes.
        q.cboQueries.SelectedItem = "Signs by road and flag"
        ' A parameter's value is the text of its button; "no" is left on the second button before
        ' the query is switched.
        q.btnParam2.Text = "no"
        q.cboQueries.SelectedItem = "Signs on road"
        Assert.False(q.btnParam2.Visible)
        q.btnParam1.Text = "Main St"
        q.btnRun.PerformClick()
        ' Before anything loads, the load button reports how many records the run matched.
        Assert.Equal("Load 1 matching records?", q.btnLoadResults.Text)
        q.btnLoadResults.PerformClick()
        Assert.Equal("S1", FOIDs(view))
        ' Loaded results become a job named ExternalQuery.JFL, which is made the current job.
        Assert.Equal("ExternalQuery.JFL", Path.GetFileName(kmtDataEngine.GetCurrentJob()))
        Dim pt As PointF = view._myMap.WorldToScreen(New pelritoMaths.dPT3d(100, 200, 0))
        Using bmp As Bitmap = view._myMap.Render()
            Assert.NotEqual(Color.White.ToArgb, bmp.GetPixel(pt.X, pt.Y).ToArgb)
        End Using

        ' A highlight query marks its matches among the drawn features.
        Dim sJFL As String = pelritoUtils.GetTempFolder() & "/Two.JFL"
        ' Both features of this job carry RoadName "Main St", yet only S1 is expected among the
        ' highlights, so the highlight follows the query's results rather than the job's own
        ' attributes.
        File.WriteAllLines(sJFL, {SIGN, SIGN.Replace("S1", "S2").Replace("100.000", "300.000")})
        view.OpenJobFile(sJFL)
        view.btnQuery.PerformClick()
        q.cboQueries.SelectedItem = "Highlight Main St"
        q.btnRun.PerformClick()
        Assert.Equal({"S1"}, view._myMap.lstHighlights.Select(Function(f) f.sFOID))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M10_TheGISViewsAcceptedSourcesAndFilterRefreshTheExternalView()
        Call New ExternalDataTests().MakeSources()
        Dim view As MapReview = ShowMap()
        ' The dialog edits the view's GIS view file. GISViewClosed is called by hand while the
        ' dialog still exists, standing in for its close event, so the view reads the accepted
        ' choices before disposal.
        Using f As New frmGISOverMan
            f.myInit(view.GISViewFile())
            f.Show()
            Assert.Equal({"Sign", "Gully", "Light"}, f.chklstActiveDataSources.Items.Cast(Of String))
            f.chklstActiveDataSources.SetItemChecked(0, True)
            f.chklstActiveDataSources.SetItemChecked(1, True)
            f.txtFilterField.Text = "RoadName"
            f.txtFilterValue.Text = "Main St"
            f.btnAccept.PerformClick()
            view.GISViewClosed(f)
        End Using
        ' Only the two ticked sources load, filtered to RoadName "Main St"; the unticked Light
        ' source contributes nothing.
        Assert.Equal("G1,S1", FOIDs(view))
        ' The accepted sources are saved one per line, in list order.
        Assert.Equal({"Sign", "Gully"}, File.ReadAllLines(view.GISViewFile().Replace("\", "/")))
        CloseAllForms()
    End Sub

End Class
