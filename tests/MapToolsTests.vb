Imports System.Drawing

' M6, M8, M11-M15, M17, M18, M20, M21, M23, M24: the map's tools as the map view joins them,
' driven through the map (its clicks and links) and the dialogs' own controls.
Public Class MapToolsTests

    ''' <summary>
    ''' SIGN, KERB and PATCH are single job-file records, each ending with the comma the job lines
    ''' carry. Their places are chosen against one another: the sign at (300100, 250100) lies below
    ''' the patch (X 300050 to 300150, Y 250150 to 250200), and the kerb runs along Y 250000 from X
    ''' 300000 to 300200. Tests move or rename them with String.Replace on those exact substrings.
    ''' </summary>
    Private Const SIGN As String = "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(300100.000 250100.000)"",_STYLE:""Red,3,1"",SignType:""Stop""},"
    Private Const KERB As String = "{_CLASS:""Kerb"",_FOID:""K1"",_GEOM:""LINESTRING(300000.000 250000.000,300200.000 250000.000)"",_STYLE:""Blue,1""},"
    Private Const PATCH As String = "{_CLASS:""Patch"",_FOID:""P1"",_GEOM:""POLYGON(300050.000 250150.000,300150.000 250150.000,300150.000 250200.000,300050.000 250200.000)"",_STYLE:""Lime,1""},"

    ''' <summary>
    ''' Writes the header from ExportHelper.mkJobHeader as the first line and the records after it.
    ''' This is why the tests skip one line before reading records back. CreateDirectory does
    ''' nothing if the jobs folder already exists, so several jobs can share one root.
    ''' </summary>
    Private Function WriteJob(sRoot As String, sJob As String, ParamArray aRecords() As String) As String
        Directory.CreateDirectory(sRoot & "/jobs")
        Dim sJFL As String = sRoot & "/jobs/" & sJob & ".JFL"
        File.WriteAllLines(sJFL, {ExportHelper.mkJobHeader(sJob, "bob")}.Concat(aRecords))
        Return sJFL
    End Function

    ' The map view of a new main window, showing the job.
    Private Function ShowJob(sJFL As String) As MapReview
        ' Each call opens a new main window through ShowMain and loads the job into its map view.
        ' The test's CloseAllForms is what closes it again.
        Dim view As MapReview = ShowMain().viewMap
        view.OpenJobFile(sJFL)
        Return view
    End Function

    ''' <summary>
    ''' Maps a world point to pixels through the map's current view, rounded to whole pixels. A
    ''' point taken before a pan or zoom no longer matches the drawing after it.
    ''' </summary>
    Private Function ScreenAt(view As MapReview, dX As Double, dY As Double) As Point
        Return Point.Round(view._myMap.WorldToScreen(New pelritoMaths.dPT3d(dX, dY, 0)))
    End Function

    ''' <summary>
    ''' Gives an order-free comparison string: the FOIDs are extracted, empty results are dropped,
    ''' the rest are sorted and joined. For example, records S1, a line without a FOID, and P1 give
    ''' "P1,S1".
    ''' </summary>
    Private Function FOIDs(lstLines As IEnumerable(Of String)) As String
        Return String.Join(",", lstLines.Select(Function(s) pelritoUtils.ExtractJSONfield("_FOID", s)).Where(Function(s) s <> "").OrderBy(Function(s) s))
    End Function

    ' A link or label clicked as the user clicks it.
    Private Sub ClickOn(c As Control)
        ' Calls the control's protected OnClick, or OnLinkClicked for a LinkLabel, by reflection.
        ' The handlers run as for a user click, without mouse input or the window needing focus. A
        ' LinkLabel is given its first link, so it must have at least one.
        Dim e As EventArgs = EventArgs.Empty
        Dim sMethod As String = "OnClick"
        If TypeOf c Is LinkLabel Then
            e = New LinkLabelLinkClickedEventArgs(CType(c, LinkLabel).Links(0))
            sMethod = "OnLinkClicked"
        End If
        c.GetType().GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Function OpenForm(Of T As Form)() As T
        ' Single throws if no form of type T is open, or more than one is. This is why every test
        ' ends with CloseAllForms: a form left open would break the next lookup.
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    ' A modal dialog blocks the test's click, so the answer is given once the dialog shows.
    Private Sub WhenShown(isDialog As Func(Of Form, Boolean), answer As Action(Of Form))
        ' The Windows Forms timer ticks on the UI thread, and only while a message loop runs, such
        ' as the one inside the dialog's ShowDialog. So it must be armed before the click that
        ' opens the dialog. It stops before calling answer, so each dialog is answered once.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 ' The Visible check keeps a form that exists but is not yet shown
                                 ' from being answered too early.
                                 Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso isDialog(x))
                                 If f Is Nothing Then Exit Sub
                                 tmr.Stop()
                                 answer(f)
                             End Sub
        tmr.Start()
    End Sub

    ' Each prompt and message box is answered with OK (a prompt keeps its default) while act runs.
    Private Sub WithOK(act As Action)
        ' Unlike WhenShown, this timer keeps clicking every button whose text is "OK", on every
        ' open form, at every tick, until act returns. One timer can therefore answer any number
        ' of prompts raised inside act.
        Dim tmr As New Timer With {.Interval = 200}
        ' The buttons are copied to a list before PerformClick, so a click that closes a form does
        ' not alter the sequence being walked.
        AddHandler tmr.Tick, Sub() Application.OpenForms.Cast(Of Form).SelectMany(Function(f) f.Controls.OfType(Of Button)).Where(Function(b) b.Text = "OK").ToList.ForEach(Sub(b) b.PerformClick())
        tmr.Start()
        act()
        tmr.Stop()
    End Sub

    <Fact>
    Public Sub M8_AssignWritesAJobForEachUserWithTheFeaturesInTheDrawnArea()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("DISABLECLOUD", "0")
        ' The job template's second field token lacks its ">"; the first is still filled in.
        Directory.CreateDirectory(pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/outbox")
        ' The template in the outbox carries a parent token and field tokens. After assigning, the
        ' job's TaskOf holds the sign's FOID and SignType holds its "Stop" value.
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/outbox/Templated.JFL", "{_CLASS:""Task"",TaskOf:""<PARENTFOID>"",SignType:""<INSERTFIELD-SignType>"",Note:""<INSERTFIELD-Note""},")
        ' A fourth record is a copy of the sign renamed S9 and moved to (300500, 250500), so the
        ' job holds four features in all.
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", SIGN, KERB, PATCH, SIGN.Replace("S1", "S9").Replace("300100.000 250100.000", "300500.000 250500.000")))
        Dim bSyncNow As Boolean = False
        ' The flag records that the view raised eSyncTimerNow during the assignment.
        AddHandler view.eSyncTimerNow, Sub() bSyncNow = True

        view.btnAssign.PerformClick()
        Dim f As frmAssign = OpenForm(Of frmAssign)()
        ' The kerb runs below the area and S9 lies beyond it.
        For Each a In {(300000, 250050), (300200, 250050), (300200, 250250), (300000, 250250)}
            Dim pt As Point = ScreenAt(view, a.Item1, a.Item2)
            Assert.True(view.ToolClick(pt.X, pt.Y))
        Next
        ' The finished outline is kept as polygon text in the location label's Tag.
        Assert.StartsWith("POLYGON(", CStr(f.lblLocation.Tag))
        ' With this include option, processing leaves only P1 and S1 on the map.
        f.cboIncludeFeatures.SelectedIndex = 3
        ClickOn(f.lnkProcess)
        Assert.Equal("P1,S1", String.Join(",", view._myMap.lstFeatures.Select(Function(x) x.sFOID).OrderBy(Function(s) s)))
        ' Recipients are given as a comma-separated list, and each one gets a job of its own.
        f.lnkRecipients.Text = "bob,ann"
        ' Two answers are armed before Go. A non-message-box dialog with a Yes button is answered
        ' Yes. The frmMsgBox is answered with its second button.
        WhenShown(Function(x) Not TypeOf x Is frmMsgBox AndAlso x.Controls.OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Yes"),
                  Sub(x) x.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())
        WhenShown(Function(x) TypeOf x Is frmMsgBox, Sub(x) CType(x, frmMsgBox).btn2.PerformClick())
        f.btnGo.PerformClick()

        For Each sUser As String In {"bob", "ann"}
            ' Each user's jobs land in a folder named after the user under Outbox, and Single
            ' requires exactly one JFL there.
            Dim sJob As String = Directory.GetFiles(pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/Outbox/" & sUser, "*.JFL").Single
            ' Skip(1) passes over the header that the written job starts with.
            Assert.Equal("P1,S1", FOIDs(File.ReadAllLines(sJob).Skip(1)))
            Assert.Contains("TaskOf:""S1"",SignType:""Stop""", File.ReadAllText(sJob))
        Next
        Assert.True(bSyncNow)
        ' Closing leaves assign mode: the whole job is back and a click selects again.
        Assert.Equal(4, view._myMap.lstFeatures.Count)
        Assert.False(view.ToolClick(10, 10))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M8_TheAssignMailListsNoRecordsValuesForAJobOfSeveralFeatures()
        Dim sRoot As String = NewDataRoot()
        Dim sMailbox As String = UseTestServers() & "/Mailbox"
        pelritoUtils.SetConfigSetting("SENDASSIGNMENTEMAIL", "1")
        ' A random address lets the test find its own mail among all the files in the shared test
        ' mailbox.
        Dim sTo As String = Guid.NewGuid.ToString("N") & "@example.org"
        ' Stores the address against the user, so the assignment mail has somewhere to go.
        Call New pelritoDBaccess("").UpdateUserDetails("", "bob", sTo, "", True)
        ShowJob(WriteJob(sRoot, "Job1", SIGN, KERB, PATCH)).btnAssign.PerformClick()
        Dim f As frmAssign = OpenForm(Of frmAssign)()
        f.lnkRecipients.Text = "bob"
        ' This run answers the message box with its first button, where the previous test used the
        ' second.
        WhenShown(Function(x) TypeOf x Is frmMsgBox, Sub(x) CType(x, frmMsgBox).btn1.PerformClick())
        f.btnGo.PerformClick()
        ' Single requires exactly one mail to hold the random address.
        Dim sMail As String = Directory.GetFiles(sMailbox).Select(Function(s) File.ReadAllText(s)).Single(Function(s) s.Contains(sTo))
        Assert.Contains("assigned a job", sMail)
        ' For a job of three features, the mail body carries no record field names such as
        ' SignType.
        Assert.DoesNotContain("SignType", sMail)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M11_MeasureTotalsTheClickedDistancesInMapUnits()
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", KERB))
        ClickOn(view.lnkMeasure)
        Dim f As frmMeasure = OpenForm(Of frmMeasure)()
        ' The path runs (100,100) to (130,140), which is 50 pixels (a 30-40-50 triangle), then to
        ' (130,100), which is 40 pixels. That makes 90 pixels in total, with 40 pixels in the last
        ' segment.
        For Each pt As Point In {New Point(100, 100), New Point(130, 140), New Point(130, 100)}
            Assert.True(view.ToolClick(pt.X, pt.Y))
        Next
        Dim r As pelritoMaths.dRECT3d = view._myMap.GetViewRect()
        ' World units per pixel are taken across the view's width. The expected values are pixel
        ' lengths times this scale, shown to three decimals.
        Dim dScale As Double = (r.pUR.X - r.pLL.X) / view.picMap.Width
        Assert.Equal((90 * dScale).ToString("0.000"), f.lblTotDist.Text)
        Assert.Equal((40 * dScale).ToString("0.000"), f.lblSegDist.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M12_HighlightTakesOnlyTheEditsOfThisWeek()
        Dim sToday As String = pelritoUtils.StandardDate(Date.Today, True)
        ' Edit dates are set relative to today: the sign today, the kerb eight days back, and the
        ' patch seven days ahead. Only S1 is expected to count as this week.
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN.Replace("},", ",_EDITTED:""" & sToday & """},"),
            KERB.Replace("},", ",_EDITTED:""" & pelritoUtils.StandardDate(Date.Today.AddDays(-8), True) & """},"),
            PATCH.Replace("},", ",_EDITTED:""" & pelritoUtils.StandardDate(Date.Today.AddDays(7), True) & """},")))
        ClickOn(view.lnkRecentHiLight)
        Assert.True(view.PanelRecentHilight.Visible)
        ' Option 1 plus the LinkLabel1 click applies the highlight and fills the legend with a
        ' count.
        view.cboHighLightingOption.SelectedIndex = 1
        ClickOn(view.LinkLabel1)
        Assert.Equal("S1", String.Join(",", view._myMap.lstHighlights.Select(Function(x) x.sFOID)))
        Assert.True(view.panelLegend.Visible)
        Assert.Equal("Edited this week (1)", view.lblDesc1.Text)

        ' Setting option 0 alone, without clicking the link, clears the highlights and hides the
        ' legend.
        view.cboHighLightingOption.SelectedIndex = 0
        Assert.Empty(view._myMap.lstHighlights)
        Assert.False(view.panelLegend.Visible)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M13_ColourOnAttributeRewritesTheStyleFromTheFormsColours()
        Dim sRoot As String = NewDataRoot()
        ' The Watermain form styles by its Diameter field. Its list entries give 300 the colour
        ' Red and 900 the colour Lime.
        File.WriteAllLines(pelritoUtils.GetFormFilePath("Watermain"), {"{FeatureType:""Linear"",FeatureStyling:""Blue,1"",StyleOnAttribute:""Diameter""},",
                                                                      "{FieldName:""Diameter"",FieldType:""List"",ListEntries:""300[Red],900[Lime]""},"})
        ' Replacing "}," inserts Diameter "300" just before the record closes.
        Dim sMain As String = KERB.Replace("Kerb", "Watermain").Replace("},", ",Diameter:""300""},")
        ' Replacing "300" followed by a quote changes only the Diameter value: coordinates such as
        ' 300000.000 are never followed by a quote. K2 therefore gets diameter 900.
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", sMain, sMain.Replace("K1", "K2").Replace("300""", "900"""), SIGN))
        ClickOn(view.lnkReColor)
        Dim lstLines() As String = File.ReadAllLines(kmtDataEngine.GetCurrentJob())
        ' The colour follows the attribute while the width "1" stays, so the watermains become
        ' Red,1 and Lime,1. The sign's style is untouched, and record order is kept.
        Assert.Equal({"Red,1", "Lime,1", "Red,3,1"}, lstLines.Skip(1).Select(Function(s) pelritoUtils.ExtractJSONfield("_STYLE", s)))
        ' The style in memory is rewritten as well as the file.
        Assert.Equal("Lime,1", view._myMap.lstFeatures.Single(Function(x) x.sFOID = "K2").sSTYLE)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M14_TheLayerControlSuppressesAClassInTheDrawing()
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN, KERB))
        Dim ptSign As Point = ScreenAt(view, 300100, 250100)
        ' Selecting the sign puts its class on the class label, and the layer control then opens
        ' with Sign already selected.
        view.SelectAt(ptSign.X, ptSign.Y)
        ClickOn(view.lblclass)
        Dim f As frmLocalLayerControl = OpenForm(Of frmLocalLayerControl)()
        Assert.Equal("Sign", f.chklstActiveLocalLayers.SelectedItem)
        f.chklstActiveLocalLayers.SetItemChecked(f.chklstActiveLocalLayers.SelectedIndex, False)
        Dim dtEnd As Date = Date.Now.AddSeconds(5)
        ' Unticking reaches the map's suppressed classes later, so the test polls for up to 5
        ' seconds instead of reading the value at once.
        Do While view._myMap.sSuppressedClasses = "" AndAlso Date.Now < dtEnd
            pelritoUtils.pauseForMilliSecs(100)
        Loop
        Assert.Equal("Sign", view._myMap.sSuppressedClasses)
        Using bmp As Bitmap = view._myMap.Render()
            ' With Sign suppressed, nothing is drawn at the sign's own pixel, which stays white.
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(ptSign.X, ptSign.Y).ToArgb)
        End Using
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M6_ANewFeatureOfTheChosenFormSnapsToANodeWhileSnapIsOn()
        Dim sRoot As String = NewDataRoot()
        ' The Bollard form is a point feature with its own styling. A new feature takes that style
        ' rather than any existing one.
        File.WriteAllLines(pelritoUtils.GetFormFilePath("Bollard"), {"{FeatureType:""Point"",FeatureStyling:""Purple,2""},", "{FieldName:""Material"",FieldType:""Text"",Default:""Steel""},"})
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", SIGN, KERB))
        Dim pt As Point = ScreenAt(view, 300100, 250100)
        ' The same placement runs twice, first with snapping left on and then after toggling it
        ' off.
        For Each bSnap As Boolean In {True, False}
            ' Feature selection is modal, so the pick of Bollard is armed before the create link
            ' is clicked.
            WhenShown(Function(x) TypeOf x Is frmFeatureSelect, Sub(x)
                                                                     Dim f As frmFeatureSelect = x
                                                                     f.lstFeatures.SelectedItem = "Bollard"
                                                                     f.Button1.PerformClick()
                                                                 End Sub)
            ClickOn(view.lnkCreate)
            Assert.True(view.lnkSnap.Visible)
            If Not bSnap Then ClickOn(view.lnkSnap)
            ' The click lands 4 pixels right of the sign's node. With snapping on, the new point
            ' takes the sign's exact coordinates; with it off, the point stays offset and the
            ' geometry differs.
            Assert.True(view.ToolClick(pt.X + 4, pt.Y))
            ' The new record is appended, so it is the last line of the current job file.
            Dim sRecord As String = File.ReadAllLines(kmtDataEngine.GetCurrentJob()).Last
            Assert.Equal("Bollard", pelritoUtils.ExtractJSONfield("_CLASS", sRecord))
            Assert.Equal("Purple,2", pelritoUtils.ExtractJSONfield("_STYLE", sRecord))
            Assert.Equal(bSnap, pelritoUtils.ExtractJSONfield("_GEOM", sRecord) = "POINT(300100.000 250100.000)")
            Assert.Equal("Bollard", view.lblclass.Text)
            ' Placing the feature ends create mode, so the snap link is hidden again and the next
            ' pass must create afresh.
            Assert.False(view.lnkSnap.Visible)
        Next
        ' Two original features plus two bollards give 4.
        Assert.Equal(4, view._myMap.lstFeatures.Count)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M15_M17_ARasterisedMapConvertsBackToABackgroundUnderTheFeatures()
        Dim sRoot As String = NewDataRoot()
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", SIGN, PATCH))
        Directory.CreateDirectory(sRoot & "/raster")
        view.RasteriseMap(sRoot & "/raster/Map.JPG")
        Dim dX, dY, dWidth, dHeight As Double
        ' The world file beside the image gives its origin and size in map units through the ByRef
        ' arguments.
        Assert.True(gtmkMapUtils.GetWorldFileCoords(sRoot & "/raster/Map.JPG", dX, dY, dWidth, dHeight))
        Dim r As pelritoMaths.dRECT3d = view._myMap.GetViewRect()
        Dim dPixel As Double = (r.pUR.X - r.pLL.X) / view.picMap.Width
        ' The raster's left edge lies within one pixel's width of the view's lower-left X.
        Assert.InRange(dX - r.pLL.X, 0, dPixel)
        Assert.Equal(r.pUR.X - r.pLL.X, dWidth, 3)

        ' The folder holds one raster, so one background is converted.
        Assert.Equal(1, view.ConvertBackground(sRoot & "/raster"))
        ' Clearing the features leaves only the background to draw. The green tested at (300100,
        ' 250175), inside the Lime patch, must come from the raster. The loose thresholds allow
        ' for JPEG loss.
        view._myMap.Clear()
        Dim pt As Point = ScreenAt(view, 300100, 250175)
        Using bmp As Bitmap = view._myMap.Render()
            Dim c As Color = bmp.GetPixel(pt.X, pt.Y)
            Assert.True(c.G > 200 AndAlso c.R < 80 AndAlso c.B < 80, c.ToString)
        End Using
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M18_TheLabelsButtonTurnsTheLabelsOff()
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN))
        Dim pt As Point = ScreenAt(view, 300100, 250100)
        Dim countInk As Func(Of Integer) = Function()
                                               Using bmp As Bitmap = view._myMap.Render()
                                                   ' Counts dark pixels (brightness under 0.5) in a 30
                                                   ' by 12 pixel box starting 8 pixels right of the
                                                   ' sign and centred on its height. This is where its
                                                   ' label is drawn.
                                                   Return Enumerable.Range(pt.X + 8, 30).Sum(Function(x) Enumerable.Range(pt.Y - 6, 12).Count(Function(y) bmp.GetPixel(x, y).GetBrightness < 0.5))
                                               End Using
                                           End Function
        Assert.True(countInk() > 0)
        view.btnAnnoOn.PerformClick()
        Assert.Equal(0, countInk())
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M20_TheManualHMDGridLoadsAsAJob()
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN))
        ClickOn(view.lnkHMD)
        Dim f As frmManualHMDentry = OpenForm(Of frmManualHMDentry)()
        ' Four grid rows, all at chainage values: a point defect at 10, a start at 20 and end at
        ' 50 of one defect, and a width row at 60. The start and end rows make a single feature,
        ' so three features result.
        f.dgRaw.Rows.Add("P| Point", "10", "BCRW|Wheel Track Major Cracking", "", "", "L1", "3.5", "", "", "")
        f.dgRaw.Rows.Add("S| Start", "20", "BCRN|Whole Carriageway Minor Cracking", "", "", "L1", "3.5", "", "", "")
        f.dgRaw.Rows.Add("E| End", "50", "BCRN|Whole Carriageway Minor Cracking", "", "", "L1", "3.5", "", "", "")
        f.dgRaw.Rows.Add("P| Point", "60", "CW|Carriageway Width", "", "", "L1", "7.3", "", "", "")
        ClickOn(f.lnkLoadOnMap)
        ' Loading replaces the open job with one named ManualHMD.JFL. Backslashes are turned to
        ' slashes so GetFileName works on either separator.
        Assert.Equal("ManualHMD.JFL", Path.GetFileName(kmtDataEngine.GetCurrentJob().Replace("\", "/")))
        Assert.Equal({"Defect_Point", "Defect_Polygon", "Carriageway_Polygon"}, view._myMap.lstFeatures.Select(Function(x) x.sCLASS))
        ' An inventory row at a point spans no chainage.
        Assert.Equal({200060.0}, view._myMap.lstFeatures(2).NodeList.Select(Function(p) p.Y).Distinct())
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M21_TheTrackersDayLoadsAsAJob()
        NewDataRoot()
        Dim sPositions As String = UseTestServers() & "/positions.csv"
        pelritoUtils.SetConfigSetting("COMPANY", "ACME")
        pelritoUtils.SetConfigSetting("TRACKINGDEVICE", "van7")
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        Dim sDay As String = pelritoUtils.StandardDate(Date.Today, False)
        ' Two of the three positions belong to the configured device van7 on today's date. The
        ' van8 row is not loaded, which leaves two Tracker features.
        File.WriteAllLines(sPositions, {"ACME,van7," & sDay & " 09:00:00,53.5,-8", "ACME,van7," & sDay & " 09:10:00,53.6,-7.9", "ACME,van8," & sDay & " 09:20:00,52,-6"})
        Dim view As MapReview = ShowJob(WriteJob(pelritoUtils.GetMyDaldarixFolder(), "Job1", SIGN))
        ClickOn(view.lnkLiveTracker)
        Dim f As frmLiveTracker = OpenForm(Of frmLiveTracker)()
        ' The tracker asks for confirmation before loading, so a Yes answer is armed first.
        WhenShown(Function(x) x.Controls.OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Yes"),
                  Sub(x) x.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())
        ClickOn(f.lnkRequestFullHistory)
        Assert.StartsWith("Tracker", Path.GetFileName(kmtDataEngine.GetCurrentJob().Replace("\", "/")))
        Assert.Equal({"Tracker", "Tracker"}, view._myMap.lstFeatures.Select(Function(x) x.sCLASS))
        ' Under the Irish Transverse Mercator set in GPSCOORDSYS, longitude -8 is the central
        ' meridian, so the first fix's easting comes out as the false easting 600000.
        Assert.Equal(600000, view._myMap.lstFeatures(0).NodeList(0).X, 3)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M22_PublishSendsTheTickedClassesAsZippedShapefilesToTheCloud()
        Dim sRoot As String = NewDataRoot()
        Dim sCloud As String = UseTestServers() & "/Cloud/public"
        pelritoUtils.SetConfigSetting("COMPANY", "acme")
        ' A random job name keeps this run's classes and packages apart from other runs against
        ' the same test cloud.
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Pub" & Guid.NewGuid.ToString("N"), SIGN.Replace("Sign", "PubSign"), KERB.Replace("Kerb", "PubKerb")))
        ClickOn(view.lnkPublish)
        Dim f As frmPublish2 = OpenForm(Of frmPublish2)()
        ' Only PubSign is ticked, so only its package is uploaded and no PubKerb package appears.
        f.chkedFeatures.SetItemChecked(f.chkedFeatures.Items.IndexOf("PubSign"), True)
        f.btnProcess.PerformClick()
        Assert.Equal("Publishing Complete", f.lstProgress.Items(f.lstProgress.Items.Count - 1))
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sCloud & "/PubSign-Package.ZIP")
            ' The package's shapefile name is prefixed with the company setting in upper case.
            Assert.Contains("ACME-PubSign.shp", z.EntryFileNames.Select(Function(s) Path.GetFileName(s)))
        End Using
        Assert.False(File.Exists(sCloud & "/PubKerb-Package.ZIP"))
        ' With the cloud out of reach, the publish says it failed.
        pelritoUtils.SetConfigSetting("FTPPORT", "1")
        f.btnProcess.PerformClick()
        Assert.Equal("Publishing failed", f.lstProgress.Items(f.lstProgress.Items.Count - 1))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M22_TheCustomersPublishSendsTheStagedVideosToTheCloud()
        NewDataRoot()
        Dim sCloud As String = UseTestServers() & "/Cloud/public/videos/"
        ' With this company setting, the publish link opens frmPublish rather than frmPublish2.
        pelritoUtils.SetConfigSetting("COMPANY", "TELBERA Roads")
        Dim sStaging As String = pelritoUtils.GetMyDaldarixDesktopDataFolder().Replace("\", "/") & "/OutboxStagingArea/"
        Dim sVideo As String = "Route" & Guid.NewGuid.ToString("N") & ".mp4"
        Directory.CreateDirectory(sStaging)
        File.WriteAllText(sStaging & sVideo, "video")
        ' The upload copies the staged video byte for byte into the cloud's videos folder under
        ' its own name.
        ClickOn(ShowMain().viewMap.lnkPublish)
        Dim f As frmPublish = OpenForm(Of frmPublish)()
        f.chkPublishVideos.Checked = True
        f.btnProcess.PerformClick()
        Assert.Equal("video", File.ReadAllText(sCloud & sVideo))
        ' With the cloud out of reach, the edge data is not said to be finished.
        Dim sEdge As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/SELNONO-Edge"
        Directory.CreateDirectory(sEdge)
        ' KERB has one closing brace, so the Replace adds Rating inside the record, and the class
        ' becomes CL.
        File.WriteAllText(sEdge & "/Edge1.JFL", KERB.Replace("Kerb", "CL").Replace("}", ",Rating:""Good""}"))
        pelritoUtils.SetConfigSetting("FTPPORT", "1")
        f.chkPublishVideos.Checked = False
        f.chkPublishEdge.Checked = True
        f.btnProcess.PerformClick()
        ' With the port unreachable, no progress line may claim that the edge data finished.
        Assert.DoesNotContain("Edge data finished", f.lstProgress.Items.Cast(Of String))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M23_MXProcessingLoadsTheProcessedProjectsAsAJob()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("KELLYROOTPROCESSED", sRoot & "/processed")
        Directory.CreateDirectory(sRoot & "/processed/Proj1/A1")
        ' Two records, S1 and S2, sit under the processed root at Proj1/A1.
        File.WriteAllLines(sRoot & "/processed/Proj1/A1/Reflect.JFL", {SIGN.Replace("Sign", "Reflect"), SIGN.Replace("Sign", "Reflect").Replace("S1", "S2")})
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", KERB))
        ClickOn(view.lnkMXProcess)
        ClickOn(OpenForm(Of frmKellysv2)().lnkLoadALL)
        ' Loading all replaces the kerb job, leaving exactly S1 and S2 in file order.
        Assert.Equal("S1,S2", String.Join(",", view._myMap.lstFeatures.Select(Function(x) x.sFOID)))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M23_ProcessTrajectoryHalvesThePanoramasAndKeepsEachPartsUnderItsNewNames()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("KELLYROOTRAW", sRoot & "/raw")
        pelritoUtils.SetConfigSetting("KELLYROOTPROCESSED", sRoot & "/processed")
        Dim sLane As String = sRoot & "/raw/Proj1/A1/MX7/MainLine/EB"
        For Each sFolder As String In {sLane, sLane & "/P2"}
            Directory.CreateDirectory(sFolder)
            ' Each CSV row points to an image in the folder's own subfolder name (EB or P2), at 40
            ' by 20 pixels.
            File.WriteAllLines(sFolder & "/panorama1.csv", {"ID,File,X,Y", "1," & Path.GetFileName(sFolder) & "\pano_000001.jpg,300000,250000"})
            Using bmp As New Bitmap(40, 20)
                bmp.Save(sFolder & "/pano_000001.jpg", Imaging.ImageFormat.Jpeg)
            End Using
        Next
        ClickOn(ShowJob(WriteJob(sRoot, "Job1", KERB)).lnkMXProcess)
        Dim f As frmKellysv2 = OpenForm(Of frmKellysv2)()
        f.cboProjects.Text = "Proj1"
        ClickOn(f.lblProcessingMX)
        ' Selecting the first row sets which pass the trajectory menu item processes.
        f.dgMX.Rows(0).Selected = True
        f.mnuProcessTraject.PerformClick()
        For Each sName As String In {"pano_000001.JPG", "P2_000001.JPG"}
            Using img As Image = pelritoUtils.LoadImageFromFileNoLocking(sRoot & "/processed/Proj1/A1/MX7/MainLine/EB/" & sName)
                ' Both images reach the one processed EB folder, each halved from 40 by 20 to 20
                ' by 10. The P2 image is kept under the name P2_000001 so it does not clash with
                ' the EB one.
                Assert.Equal(New Size(20, 10), img.Size)
            End Using
        Next
        ' The raw P2 image is also kept under its new name beside the original.
        Assert.True(File.Exists(sLane & "/P2/P2_000001.jpg"))
        CloseAllForms()
    End Sub

    ' Rate Cats Eyes opens on the lane's first photo by name and plays in name order, so a 100 m
    ' section spans the photos captured along it.
    <Fact>
    Public Sub M23_RateCatsEyesShowsTheLanesPhotosInNameOrder()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("KELLYROOTRAW", sRoot & "/raw")
        pelritoUtils.SetConfigSetting("KELLYROOTPROCESSED", sRoot & "/processed")
        Directory.CreateDirectory(sRoot & "/raw/Proj1/A1/CatsEye/MainLine/EB Centre")
        Dim sLane As String = sRoot & "/processed/Proj1/A1/CatsEye/MainLine/EB Centre"
        Directory.CreateDirectory(sLane)
        ' Twelve ratings are placed 40 m apart along X (300040 to 300480), each naming image
        ' CE_0001 to CE_0012.
        File.WriteAllLines(sLane & "/CatsEyeRating.JFL", Enumerable.Range(1, 12).Select(Function(i) "{_CLASS:""CatsEyeRating"",_GEOM:""POINT(" & (300000 + 40 * i) & " 250000)"",Image:""CE_" & i.ToString("0000") & ".JPG""},"))
        ' The images are written in shuffled order, so creation order cannot pass for name order.
        For Each i As Integer In {7, 2, 11, 4, 1, 9, 12, 3, 6, 10, 5, 8}
            Using bmp As New Bitmap(8, 8)
                bmp.Save(sLane & "/CE_" & i.ToString("0000") & ".JPG", Imaging.ImageFormat.Jpeg)
            End Using
        Next
        ClickOn(ShowJob(WriteJob(sRoot, "Job1", KERB)).lnkMXProcess)
        Dim f As frmKellysv2 = OpenForm(Of frmKellysv2)()
        f.cboProjects.Text = "Proj1"
        ClickOn(f.lblProcessing)
        f.gridCatsEye.CurrentCell = f.gridCatsEye.Rows(0).Cells(0)
        Dim sFirst As String = "", sSection As String = ""
        ' The rating form is modal, so the whole session runs inside this answer once the form
        ' shows.
        WhenShown(Function(x) TypeOf x Is frmRate, Sub(x)
                                                       Dim r As frmRate = x
                                                       sFirst = r.lblCount.Text & " " & r.lblPhoto.Text
                                                       ' A rating given while paused is saved for the photo shown.
                                                       r.btnR4.PerformClick()
                                                       ' The message that follows Save is answered by a
                                                       ' second watcher armed inside the first. It excludes
                                                       ' the rating form itself, which has its own buttons.
                                                       WhenShown(Function(m) m IsNot r AndAlso m.Controls.OfType(Of Button).Any(Function(b) b.Text = "OK"), Sub(m) m.Controls.OfType(Of Button).First().PerformClick())
                                                       r.btnSave.PerformClick()
                                                       r.chkSections.Checked = True
                                                       r.btnPlay.PerformClick()
                                                       ' DoEvents keeps playback moving on this thread
                                                       ' until the rate-now panel appears or the last of
                                                       ' the 12 photos is shown.
                                                       Do While Not r.panelRateNow.Visible AndAlso r.lblCount.Text <> "12/12"
                                                           Application.DoEvents()
                                                       Loop
                                                       sSection = r.lblRateNow.Text & " at " & r.lblPhoto.Text
                                                       r.Close()
                                                   End Sub)
        ' ToolStrip.OnItemClicked is invoked by reflection, as if the Rate menu item were clicked
        ' on the context menu.
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.contextCatsPopup, {New ToolStripItemClickedEventArgs(f.mnuRateEyes)})
        Assert.Equal("1/12 CE_0001.JPG", sFirst)
        Assert.Equal("Rate Images 0 to 4 Now at CE_0005.JPG", sSection)
        ' The rating given through btnR4 is saved as "Poor" on the first photo's record.
        Assert.Equal("Poor", pelritoUtils.ExtractJSONfield("Rating", File.ReadAllLines(sLane & "/CatsEyeRating.JFL")(0)))
        CloseAllForms()
    End Sub

    ' Marker posts go to each chosen reflectivity lane from the nearest post in its direction; a
    ' lane not yet processed is passed over, and a menu item with no lane chosen does nothing.
    <Fact>
    Public Sub M23_InsertMarkerPostsTakesTheNearestPostInTheLanesDirection()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("KELLYROOTRAW", sRoot & "/raw")
        pelritoUtils.SetConfigSetting("KELLYROOTPROCESSED", sRoot & "/processed")
        For Each sLane As String In {"NB Left", "SB Left"}
            Directory.CreateDirectory(sRoot & "/raw/Proj1/A1/Reflectivity/MainLine/" & sLane)
            Directory.CreateDirectory(sRoot & "/processed/Proj1/A1/Reflectivity/MainLine/" & sLane)
        Next
        Dim sJFL As String = sRoot & "/processed/Proj1/A1/Reflectivity/MainLine/NB Left/Reflect.JFL"
        ' Only the NB Left lane gets a processed file, with the sign moved to (300000, 250000). SB
        ' Left has folders but no data.
        File.WriteAllLines(sJFL, {SIGN.Replace("300100.000 250100.000", "300000 250000")})
        File.WriteAllLines(sRoot & "/raw/Proj1/A1/Reflectivity/Market Post Assets.csv",
                           {"USRN,ROADNAME,EASTING,NORTHING,LINEPOS,LINETYPE,MARKERCLASS,MARKERREF,DISTANCE,LENGTH,WIDTH,COLOUR,ASSETTYPE,DIRECTION,STATUS,LOCATION,CARRIAGEWY,LASTVISDAT,LASTVISIT",
                            "U100,Main St,300010,250000,,,,,,,,,,N/B,Live,MP 1.2,,,", "U200,Main St,300002,250000,,,,,,,,,,S/B,Live,MP 9.9,,,"})
        ClickOn(ShowJob(WriteJob(sRoot, "Job1", KERB)).lnkMXProcess)
        Dim f As frmKellysv2 = OpenForm(Of frmKellysv2)()
        f.cboProjects.Text = "Proj1"
        ' This menu click comes before any cats-eye lane is chosen, and it leaves the job
        ' unchanged.
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.contextCatsPopup, {New ToolStripItemClickedEventArgs(f.mnuRateEyes)})
        ClickOn(f.lblProecesisingReflectivity)
        ' Every reflectivity lane is selected, including SB Left, which has no processed file.
        For Each row As DataGridViewRow In f.dgReflectivity.Rows
            row.Selected = True
        Next
        f.mnuInsertMarkerPostRefeferences.PerformClick()
        Dim sLine As String = File.ReadAllLines(sJFL)(0)
        Assert.Equal("MP 1.2", pelritoUtils.ExtractJSONfield("MARKERLOC", sLine))
        Assert.Equal("U100", pelritoUtils.ExtractJSONfield("MARKERUSRN", sLine))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M24_HoleRotateReadsTheOrientationOfABigEndianExif()
        Dim sPhoto As String = NewDataRoot() & "/MM.JPG"
        Using bmp As New Bitmap(40, 20), ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            ' An APP1 Exif segment in the "MM" byte order: one IFD entry, orientation 6 (turned right).
            Dim aExif() As Byte = {&HFF, &HE1, 0, 34, &H45, &H78, &H69, &H66, 0, 0, &H4D, &H4D, 0, &H2A, 0, 0, 0, 8,
                                   0, 1, 1, &H12, 0, 3, 0, 0, 0, 1, 0, 6, 0, 0, 0, 0, 0, 0}
            ' The Exif segment is spliced in straight after the file's first two bytes, ahead of
            ' the rest of the encoded image.
            File.WriteAllBytes(sPhoto, ms.ToArray.Take(2).Concat(aExif).Concat(ms.ToArray.Skip(2)).ToArray)
        End Using
        ' The upright copy is written to a new file, so 40 by 20 must read back as 20 by 40.
        Assert.True(New clsImageRotate().RotateImageByExifOrientationData(sPhoto, sPhoto & "-up.JPG"))
        Using img As Image = pelritoUtils.LoadImageFromFileNoLocking(sPhoto & "-up.JPG")
            Assert.Equal(New Size(20, 40), img.Size)
        End Using
    End Sub

    <Fact>
    Public Sub M23_ASegmentsConditionIsPickedInTheFeaturePane()
        Dim sSegment As String = KERB.Replace("Kerb", "ReflectRating").Replace("K1", "M7-1")
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN, sSegment))
        Dim pt As Point = ScreenAt(view, 300100, 250100)
        view.SelectAt(pt.X, pt.Y)
        ' The condition button stays hidden for a selected feature that is not a ReflectRating
        ' segment.
        Assert.False(view.Button2.Visible)
        ' (300150, 250000) lies on the segment's line, which runs along Y 250000.
        pt = ScreenAt(view, 300150, 250000)
        view.SelectAt(pt.X, pt.Y)
        Assert.True(view.Button2.Visible)
        ' Button3 on the status dialog sets the segment's Rating to "Fair" in the job's last
        ' record, and the segment stays selected.
        WhenShown(Function(x) TypeOf x Is frmSegementStatus, Sub(x) CType(x, frmSegementStatus).Button3.PerformClick())
        view.Button2.PerformClick()
        Assert.Equal("Fair", pelritoUtils.ExtractJSONfield("Rating", File.ReadAllLines(kmtDataEngine.GetCurrentJob()).Last))
        Assert.Equal("M7-1", view.lblSelectedFoid.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M25_M26_TheCustomersPanelAndTheUtilitiesButtonReachTheUtilitiesForm()
        NewDataRoot()
        pelritoUtils.SetConfigSetting("COMPANY", "TELBERA Roads")
        Dim view As MapReview = ShowJob(WriteJob(pelritoUtils.GetMyDaldarixFolder(), "Job1", SIGN))
        Assert.True(view.panelTelbera.Visible)
        ' The link's job asks for the KMZ folder first; the prompt is left unanswered.
        Dim sPrompt As String = ""
        ' The alignment link's first prompt is captured by its title. Joining the texts of its
        ' controls lets the test check the wording before closing it unanswered.
        WhenShown(Function(x) x.Text = "K-Console", Sub(x)
                                                        sPrompt = String.Join("|", x.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                        x.Close()
                                                    End Sub)
        ClickOn(view.lnkMkAlign)
        Assert.Contains("Select KML Route  Folder", sPrompt)

        Assert.False(view.Button1.Visible)
        ' lnkMoreMapUtils toggles Button1: the first click shows it beside lnkMXProcess, the
        ' second hides it again.
        ClickOn(view.lnkMoreMapUtils)
        Assert.True(view.Button1.Visible)
        Assert.True(view.lnkMXProcess.Visible)
        view.Button1.PerformClick()
        ' Button1 opens exactly one utilities form.
        Assert.Single(Application.OpenForms.OfType(Of frmUtils))
        ClickOn(view.lnkMoreMapUtils)
        Assert.False(view.Button1.Visible)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M25_GenAlignFromGeoMakesEachAlignmentFromTheJFLBesideTheLog()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("COMPANY", "TELBERA Roads")
        Dim sData As String = pelritoUtils.GetMyDaldarixDesktopDataFolder().Replace("\", "/")
        Directory.CreateDirectory(sData & "/inbox")
        File.WriteAllText(sData & "/inbox/M7 North.LOG", "10:00:01,53.1,-6.1")
        ' The M7 North log has a JFL of the same base name holding two points. The second point is
        ' the sign moved 150 units along X.
        File.WriteAllLines(sData & "/inbox/M7 North.JFL", {SIGN, SIGN.Replace("300100.000", "300250.000")})
        ' A LOG without its JFL has no points: it is passed over.
        File.WriteAllText(sData & "/inbox/A1 South.LOG", "10:00:01,53.1,-6.1")
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", KERB))
        ' Every prompt raised by the alignment link is answered OK while it runs.
        WithOK(Sub() ClickOn(view.LinkLabel2))
        For Each sRating As String In {"Reflect", "CatsEye"}
            ' An output is made for each rating kind in its own NRA folder, with the space in the
            ' base name turned into an underscore.
            Dim sLines() As String = File.ReadAllLines(sData & "/NRA-" & sRating & "/M7_North.JFL")
            Assert.Equal({sRating & "Rating", sRating & "Rating"}, sLines.Select(Function(s) pelritoUtils.ExtractJSONfield("_CLASS", s)))
            ' The line starts at the first point of the paired JFL.
            Assert.StartsWith("LINESTRING(300100.000 250100.000,", pelritoUtils.ExtractJSONfield("_GEOM", sLines(0)))
            Assert.False(File.Exists(sData & "/NRA-" & sRating & "/A1_South.JFL"))
        Next
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M24_ALocationCopiedToTheClipboardCentresTheMap()
        Dim view As MapReview = ShowJob(WriteJob(NewDataRoot(), "Job1", SIGN, KERB))
        ' Only the clipboard changes here. The view picks up the POINT in the copied record by
        ' itself.
        Clipboard.SetText(SIGN.Replace("300100.000 250100.000", "300500.000 250600.000"))
        Dim dtEnd As Date = Date.Now.AddSeconds(5)
        ' The map's recentring is not immediate, so the test polls the view centre for up to 5
        ' seconds.
        Do While view._myMap.ScreenToWorld(view.picMap.Width / 2, view.picMap.Height / 2).X < 300499 AndAlso Date.Now < dtEnd
            pelritoUtils.pauseForMilliSecs(100)
        Loop
        Dim pt As pelritoMaths.dPT3d = view._myMap.ScreenToWorld(view.picMap.Width / 2, view.picMap.Height / 2)
        Assert.Equal(300500, pt.X, 0)
        Assert.Equal(250600, pt.Y, 0)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M24_HoleRotateTurnsTheJobsPhotosUprightByTheirExifOrientation()
        Dim sRoot As String = NewDataRoot()
        ' The photo goes in the image library, where the job's Photo field is looked up by name.
        Dim sPhoto As String = pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder().Replace("\", "/") & "/H1.JPG"
        Using bmp As New Bitmap(40, 20), ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            ' An APP1 Exif segment after the start marker: one IFD entry, orientation 6 (turned right).
            Dim aExif() As Byte = {&HFF, &HE1, 0, 34, &H45, &H78, &H69, &H66, 0, 0, &H49, &H49, &H2A, 0, 8, 0, 0, 0,
                                   1, 0, &H12, 1, 3, 0, 1, 0, 0, 0, 6, 0, 0, 0, 0, 0, 0, 0}
            File.WriteAllBytes(sPhoto, ms.ToArray.Take(2).Concat(aExif).Concat(ms.ToArray.Skip(2)).ToArray)
        End Using
        Dim view As MapReview = ShowJob(WriteJob(sRoot, "Job1", SIGN.Replace("},", ",Photo:""H1.JPG""},")))
        ' One record names a photo, so exactly one photo is turned.
        Assert.Equal(1, view.RotateJobPhotos())
        ' The photo is replaced in place, now 20 by 40.
        Using img As Image = pelritoUtils.LoadImageFromFileNoLocking(sPhoto)
            Assert.Equal(New Size(20, 40), img.Size)
        End Using
        ' The unturned image is kept beside it, with "-original" added to its name.
        Assert.True(File.Exists(sPhoto.Replace("H1.JPG", "H1-original.JPG")))
        CloseAllForms()
    End Sub

End Class
