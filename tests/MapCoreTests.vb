Imports System.Drawing

' M1-M5: the map view as frmMain hosts it, on jobs the tests write and load into K-DB.
Public Class MapCoreTests

    ''' <summary>
    ''' The _EDITTED stamps are day first: M2 filters 1 to 10 December and M5 compares against a
    ''' dd/MM/yyyy date.
    ''' </summary>
    Private Const SIGN As String = "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(300100.000 250100.000)"",_STYLE:""Red,3"",_EDITTED:""10/12/2026 09:10:00"",SignType:""Stop"",Condition:""Good"",Photo:""S1.JPG""},"
    Private Const KERB As String = "{_CLASS:""Kerb"",_FOID:""K1"",_GEOM:""LINESTRING(300000.000 250000.000,300200.000 250000.000)"",_STYLE:""Blue,1"",_EDITTED:""10/12/2026 09:20:00"",Material:""Granite""},"
    ''' <summary>
    ''' The polygon's four vertices are not closed by a repeated first vertex, and its fill covers
    ''' (300100,250175), which M3 samples.
    ''' </summary>
    Private Const PATCH As String = "{_CLASS:""Patch"",_FOID:""P1"",_GEOM:""POLYGON(300050.000 250150.000,300150.000 250150.000,300150.000 250200.000,300050.000 250200.000)"",_STYLE:""Lime,1"",_EDITTED:""12/12/2026 10:00:00"",Area:""50""},"

    ' Writes <root>\jobs\<job>.JFL (a header line, then the records) and returns its path.
    Private Function WriteJob(sRoot As String, sJob As String, sUser As String, ParamArray aRecords() As String) As String
        Directory.CreateDirectory(sRoot & "/jobs")
        Dim sJFL As String = sRoot & "/jobs/" & sJob & ".JFL"
        File.WriteAllLines(sJFL, {ExportHelper.mkJobHeader(sJob, sUser)}.Concat(aRecords))
        Return sJFL
    End Function

    ' Loads the job into K-DB as a received job, the way the sync view does.
    Private Sub LoadIntoKDB(sJFL As String, sUser As String)
        Dim oDB As New pelritoDBaccess("")
        ' InsertJFLintoDB returns a count that must be positive for the job to count as loaded,
        ' and the Received status is what the job list shows in brackets.
        Assert.True(oDB.InsertJFLintoDB(sJFL, sUser) > 0)
        oDB.UpdateJobStatus(sJFL, sUser, "Received")
    End Sub

    Private Function FOIDs(view As MapReview) As String
        ' FOIDs are sorted before joining, so the load order of features never affects the
        ' comparison.
        Return String.Join(",", view._myMap.lstFeatures.Select(Function(x) x.sFOID).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub M1_AJobOpensFromKDBAndFromAJFLFile()
        Dim sRoot As String = NewDataRoot()
        ' The Kerb's material is given accented letters to check the text's encoding through K-DB.
        Dim sJob1 As String = WriteJob(sRoot, "Job1", "bob", SIGN, KERB.Replace("Granite", "Pórfido"), PATCH)
        LoadIntoKDB(sJob1, "bob")
        LoadIntoKDB(WriteJob(sRoot, "Job2", "bob", SIGN.Replace("S1", "S9")), "bob")
        Dim f As frmMain = ShowMain()
        Dim view As MapReview = f.viewMap

        view.btnOpen.PerformClick()
        view.cboJobFilters.SelectedIndex = 5
        Assert.Equal(2, view.lstJobs.Items.Count)
        ' List items read "user - job (status)".
        view.lstJobs.SelectedItem = "bob - Job1 (Received)"
        view.btnOpenJob.PerformClick()
        Assert.Equal("K1,P1,S1", FOIDs(view))
        ' Opening from K-DB yields a current job named Job1.JFL, but only the file name is
        ' checked. Opening the file directly makes its own path the current job, and the title
        ' then drops the user.
        Assert.Equal("Job1.JFL", Path.GetFileName(kmtDataEngine.GetCurrentJob()))
        Assert.Equal("Daldarix Desktop - bob - Job1", f.Text)
        ' Attributes keep their accented letters through K-DB.
        Assert.Contains("Material:""Pórfido""", File.ReadAllText(kmtDataEngine.GetCurrentJob()))

        view.OpenJobFile(sJob1)
        Assert.Equal("K1,P1,S1", FOIDs(view))
        Assert.Equal(sJob1, kmtDataEngine.GetCurrentJob())
        Assert.Equal("Daldarix Desktop - Job1", f.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M2_AQueryByClassAndDatesTakesTheUpperDateWhole()
        Dim sRoot As String = NewDataRoot()
        LoadIntoKDB(WriteJob(sRoot, "Job1", "bob", SIGN, KERB), "bob")
        ' The second Sign, S9, is stamped 1 November 2026, outside the December range used below.
        LoadIntoKDB(WriteJob(sRoot, "Job2", "ann", SIGN.Replace("S1", "S9").Replace("10/12/2026", "01/11/2026")), "ann")
        Dim view As MapReview = ShowMain().viewMap

        view.btnQuery.PerformClick()
        ' Only classes with loaded records are offered (Patch was not loaded), and they are sorted
        ' because the combo's order is not asserted.
        Assert.Equal({"Kerb", "Sign"}, view.cboClass.Items.Cast(Of String).OrderBy(Function(s) s))
        view.cboClass.SelectedItem = "Sign"
        view.btnQueryNow.PerformClick()
        Assert.Equal("S1,S9", FOIDs(view))

        view.btnQuery.PerformClick()
        view.cboClass.SelectedItem = "Sign"
        view.chkDateRange.Checked = True
        view.dtpickerLower.Value = New Date(2026, 12, 1)
        ' S1 is stamped 10/12/2026 09:10, after midnight on the upper date, and it is still found,
        ' so the upper day counts whole; S9 in November falls out.
        view.dtpickerUpper.Value = New Date(2026, 12, 10)
        view.btnQueryNow.PerformClick()
        Assert.Equal("S1", FOIDs(view))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M3_FeaturesDrawInTheirStyleColourAndSuppressedClassesDoNot()
        Dim sRoot As String = NewDataRoot()
        Dim view As MapReview = ShowMain().viewMap
        view.OpenJobFile(WriteJob(sRoot, "Job1", "bob", SIGN, KERB, PATCH))
        Dim map As kmtMapEngine = view._myMap
        ' Each sample point lies on its feature: the Sign's point, the Kerb's midpoint and a point
        ' inside the Patch's fill.
        Dim ptSign As PointF = map.WorldToScreen(New pelritoMaths.dPT3d(300100, 250100, 0))
        Dim ptKerb As PointF = map.WorldToScreen(New pelritoMaths.dPT3d(300150, 250000, 0))
        Dim ptPatch As PointF = map.WorldToScreen(New pelritoMaths.dPT3d(300100, 250175, 0))
        Using bmp As Bitmap = map.Render()
            Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(ptSign.X, ptSign.Y).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(ptKerb.X, ptKerb.Y).ToArgb)
            Assert.Equal(Color.Lime.ToArgb, bmp.GetPixel(ptPatch.X, ptPatch.Y).ToArgb)
        End Using

        ' Suppressed classes are a comma list. Their pixels show the white background while the
        ' Kerb still draws, and HitTest at the Sign with a 6-pixel tolerance finds nothing, so
        ' suppressed features cannot be picked.
        map.sSuppressedClasses = "Sign,Patch"
        Using bmp As Bitmap = map.Render()
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(ptSign.X, ptSign.Y).ToArgb)
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(ptPatch.X, ptPatch.Y).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(ptKerb.X, ptKerb.Y).ToArgb)
        End Using
        Assert.Empty(map.HitTest(ptSign.X, ptSign.Y, 6))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M3_ZoomCentresOnThePointAndWorldScreenRoundTrips()
        Dim map As New kmtMapEngine
        map.SetViewSize(400, 300)
        Dim pt As pelritoMaths.dPT3d = map.ScreenToWorld(100, 50)
        ' Zooming by 2 at screen (100,50) brings that world point to the centre of the 400x300
        ' view, (200,150).
        map.PanAndZoom(100, 50, 2)
        Dim ptScreen As PointF = map.WorldToScreen(pt)
        Assert.Equal(200.0!, ptScreen.X, 3)
        Assert.Equal(150.0!, ptScreen.Y, 3)
        ' Twice the zoom: a world step is twice as many pixels; y grows upwards in the world.
        Dim ptNE As PointF = map.WorldToScreen(New pelritoMaths.dPT3d(pt.X + 10, pt.Y + 10, 0))
        ' At 2 pixels per world unit, +10 in x is +20 pixels (200 to 220), and +10 in y is 20
        ' pixels up the screen (150 to 130).
        Assert.Equal(220.0!, ptNE.X, 3)
        Assert.Equal(130.0!, ptNE.Y, 3)
        Dim ptBack As pelritoMaths.dPT3d = map.ScreenToWorld(ptNE.X, ptNE.Y)
        Assert.Equal(pt.X + 10, ptBack.X, 6)
        Assert.Equal(pt.Y + 10, ptBack.Y, 6)
        Dim r As pelritoMaths.dRECT3d = map.GetViewRect()
        ' The half-width of 200 pixels at 2 pixels per unit is 100 world units, and the
        ' half-height of 150 pixels is 75.
        Assert.Equal(pt.X - 100, r.pLL.X, 6)
        Assert.Equal(pt.Y + 75, r.pUR.Y, 6)
    End Sub

    <Fact>
    Public Sub M4_AClickSelectsTheFeatureUnderItWithinTheTolerance()
        Dim sRoot As String = NewDataRoot()
        Using bmp As New Bitmap(8, 8)
            ' An 8x8 JPEG named after the Sign's Photo attribute is put in the image library, so
            ' selecting S1 can fill picPreview.
            bmp.Save(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder().Replace("\", "/") & "/S1.JPG", Imaging.ImageFormat.Jpeg)
        End Using
        ' S2 sits at the Kerb's midpoint, so a click there falls on two features.
        Dim sOnKerb As String = SIGN.Replace("S1", "S2").Replace("POINT(300100.000 250100.000)", "POINT(300150.000 250000.000)")
        Dim view As MapReview = ShowMain().viewMap
        view.OpenJobFile(WriteJob(sRoot, "Job1", "bob", SIGN, KERB, PATCH, sOnKerb))
        Dim pt As PointF = view._myMap.WorldToScreen(New pelritoMaths.dPT3d(300100, 250100, 0))

        ' A click 10 pixels off misses, leaving the attribute panel collapsed, and a click 5
        ' pixels off selects S1, so the pick tolerance lies between 5 and 10 pixels.
        view.SelectAt(pt.X + 10, pt.Y)
        Assert.True(view.SplitContainer.Panel2Collapsed)
        view.SelectAt(pt.X + 5, pt.Y)
        Assert.False(view.SplitContainer.Panel2Collapsed)
        Assert.Equal("Sign", view.lblclass.Text)
        Assert.Equal("S1", view.lblSelectedFoid.Text)
        Assert.NotNull(view.picPreview.Image)
        Assert.Contains(view.myDataEntry.panelFields.Controls.Cast(Of Control), Function(c) c.Text = "Good")

        ' A point on the line: both are offered, the point first.
        Dim ptOnKerb As PointF = view._myMap.WorldToScreen(New pelritoMaths.dPT3d(300150, 250000, 0))
        view.SelectAt(ptOnKerb.X, ptOnKerb.Y)
        ' Overlapping hits are listed as "class FOID" with the point ahead of the line, and
        ' choosing an entry makes it the selection.
        Assert.Equal({"Sign S2", "Kerb K1"}, view.cboFeatures.Items.Cast(Of String))
        view.cboFeatures.SelectedIndex = 1
        Assert.Equal("K1", view.lblSelectedFoid.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub M5_AnEditIsStampedAndSavedToKDB()
        Dim sRoot As String = NewDataRoot()
        ' The form gives a List field, a Text field and a read-only Inspector with default N/A.
        ' The SIGN record has no Inspector value, and its Photo attribute is not a form field.
        File.WriteAllLines(pelritoUtils.GetFormFilePath("Sign"), {
            "{FeatureType:""Point"",FeatureStyling:""Red,3"",MapAnno:""1""},",
            "{FieldName:""SignType"",FieldType:""List"",Default:"""",ReadOnly:""0"",ListEntries:""Stop,Yield""},",
            "{FieldName:""Condition"",FieldType:""Text"",Default:"""",ReadOnly:""0"",ListEntries:""""},",
            "{FieldName:""Inspector"",FieldType:""Text"",Default:""N/A"",ReadOnly:""1"",ListEntries:""""},"})
        Dim sJob1 As String = WriteJob(sRoot, "Job1", "bob", SIGN, KERB)
        LoadIntoKDB(sJob1, "bob")
        Dim view As MapReview = ShowMain().viewMap
        view.OpenJobFile(sJob1)
        Dim pt As PointF = view._myMap.WorldToScreen(New pelritoMaths.dPT3d(300100, 250100, 0))
        view.SelectAt(pt.X, pt.Y)

        ' Field editors are the controls whose Tag holds the field name, in form order, so Photo
        ' gets no editor.
        Dim lstFields As List(Of Control) = view.myDataEntry.panelFields.Controls.Cast(Of Control).Where(Function(c) c.Tag IsNot Nothing).ToList
        Assert.Equal({"SignType", "Condition", "Inspector"}, lstFields.Select(Function(c) CStr(c.Tag)))
        Assert.Equal({"Stop", "Yield"}, CType(lstFields(0), ComboBox).Items.Cast(Of String))
        ' A read-only field shows its default and is disabled.
        Assert.Equal("N/A", lstFields(2).Text)
        Assert.False(lstFields(2).Enabled)
        lstFields(1).Text = "Poor"
        ' SaveToDB writes both the job file and K-DB, as the two checks below read.
        view.SaveToDB()

        ' Index 1 is the Sign record, the first line after the header.
        Dim sLine As String = File.ReadAllLines(sJob1)(1)
        Assert.Equal("Poor", pelritoUtils.ExtractJSONfield("Condition", sLine))
        ' The edit re-stamps _EDITTED with today's date in day-first form.
        Assert.StartsWith(Date.Now.ToString("dd/MM/yyyy"), pelritoUtils.ExtractJSONfield("_EDITTED", sLine))
        ' attribs is cast to text so the Condition value can be found in the returned rows.
        Dim sRows As String = New pelritoDBaccess("").Query("SELECT username,job,CAST(attribs AS TEXT) AS a FROM tblFeatures WHERE foid='S1'")
        Assert.Contains("username:bob", sRows)
        Assert.Contains("job:Job1", sRows)
        Assert.Contains("Condition:""Poor""", sRows)
        ' The job still reads whole after the longer line: the next feature is found at its offset.
        Assert.Equal("K1", pelritoUtils.ExtractJSONfield("_FOID", view._myMap.lstFeatures(1).GetFullSourceData()))
        CloseAllForms()
    End Sub

End Class
