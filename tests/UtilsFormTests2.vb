Imports System.Drawing
Imports Ionic.Zip

' U2: the utilities form's links written from their captions, each clicked with its prompts
' answered (UtilsFormTests' helpers), on files the test makes.
Partial Public Class UtilsFormTests

    Private Const SIGN1 As String = "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(1 2)""},"
    Private Const PFO1 As String = "{_CLASS:""PFO"",_FOID:""F1"",_GEOM:""POINT(1 2)"",Type:""Gate""},"

    <Fact>
    Public Sub U2_FormJobs_LookupScheduleExportsTestDataSignsSplitAndLicence()
        Dim sRoot As String = NewDataRoot()
        MakeHeritageSource()
        ' The form file is a header line followed by the SIGN_ROUTE field line, so the field is
        ' read back from index 1.
        Dim sForm As String = Write(pelritoUtils.GetFormFilePath("Heritage"), "{FeatureType:""Point""},", "{FieldName:""SIGN_ROUTE"",FieldType:""List""},")
        Dim f As frmUtils = ShowUtils()

        ' Lookup Refresh: the form's list takes the source's values; the schedule does it once a
        ' day from its time on.
        Assert.Equal({"2 Lookup Values"}, Click(f.LinkLabel1, "Heritage", "SIGN_ROUTE"))
        ' The lookup writes the source's values into ListEntries as one comma-joined string. Its
        ' two entries match the "2 Lookup Values" message.
        Assert.Equal("R12,R13", Field("ListEntries", File.ReadAllLines(sForm)(1)))
        ' Rewriting the form as the bare field line empties ListEntries, so each schedule check
        ' starts from an empty list. From here the field is the only line, which is why
        ' ReadAllText is used.
        File.WriteAllLines(sForm, {"{FieldName:""SIGN_ROUTE"",FieldType:""List""},"})
        ' A schedule definition is the start time, the job name, the form and the field, separated
        ' by commas.
        Dim sDef As String = "17:00,RefreshLookUp,Heritage,SIGN_ROUTE"
        ' At 16:59, a minute before the start time, the job must not fire.
        Work(f, "RunSchedule", sDef, #3/5/2024 4:59:00 PM#)
        Assert.Equal("", Field("ListEntries", File.ReadAllText(sForm)))
        ' At exactly 17:00 it fires and refills the list.
        Work(f, "RunSchedule", sDef, #3/5/2024 5:00:00 PM#)
        Assert.Equal("R12,R13", Field("ListEntries", File.ReadAllText(sForm)))
        File.WriteAllLines(sForm, {"{FieldName:""SIGN_ROUTE"",FieldType:""List""},"})
        ' At 18:00 the time is past the start, yet the list stays empty after the reset. The form
        ' must therefore remember that the job already ran that day.
        Work(f, "RunSchedule", sDef, #3/5/2024 6:00:00 PM#)
        Assert.Equal("", Field("ListEntries", File.ReadAllText(sForm)))
        ' lnkRun toggles its caption between Run and Stop, and two clicks leave it back at Run.
        Click(f.lnkRun)
        Assert.Equal("Stop", f.lnkRun.Text)
        Click(f.lnkRun)
        Assert.Equal("Run", f.lnkRun.Text)

        ' Form Export, Sample PFO export, Dummy Video Images and Test KML Import.
        Assert.Equal({"1 Forms Exported"}, Click(f.lnkFormExport, sRoot & "/FormsOut"))
        ' One .JSN is written per form and named after it. Heritage is the only form, hence the
        ' count of 1.
        Assert.True(File.Exists(sRoot & "/FormsOut/Heritage.JSN"))
        ' The JFL's first line is the job header, followed by one Sign and one PFO feature.
        Dim sJFL As String = Write(sRoot & "/Drag.JFL", "{Name:""Job1""},", SIGN1, PFO1)
        ' The export keeps only features of class PFO, so the Sign is skipped.
        Assert.Equal({"1 PFO Features Exported"}, Click(f.LinkLabel2, sJFL, "PFO", sRoot & "/PFO.CSV"))
        ' X and Y come from the point to three decimals. Edited is empty because the feature has
        ' no such field, and the feature's own Type field follows WKT.
        Assert.Equal({"Class,FOID,Edited,X,Y,WKT,Type", "PFO,F1,,1.000,2.000,POINT(1 2),Gate"}, File.ReadAllLines(sRoot & "/PFO.CSV"))
        Assert.Equal({"2 Images"}, Click(f.lnkGenDummyVideo, sRoot & "/Video/R1", "2"))
        ' The bitmap is built from an in-memory copy of the bytes, so the image file is not held
        ' open.
        Using img As New Bitmap(New MemoryStream(File.ReadAllBytes(sRoot & "/Video/R1/image001.BMP")))
            Assert.Equal(New Size(800, 320), img.Size)
        End Using
        ' KML coordinates are converted to the configured grid. With ITM, the point -8, 53.5 is
        ' the projection origin, which becomes 600000, 750000, as UtilsTests also checks.
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        File.WriteAllText(sRoot & "/h.kml", "<kml><Document><Folder><name>Hydrants</name><Placemark><Point><coordinates>-8,53.5,0</coordinates></Point></Placemark></Folder></Document></kml>")
        Assert.Equal({"1 Features in " & sRoot & "/h.JFL"}, Click(f.lnkKMLImport, sRoot & "/h.kml"))
        Assert.Equal("POINT(600000.000 750000.000)", Field("_GEOM", File.ReadAllLines(sRoot & "/h.JFL")(1)))

        ' Generate Road Gazetter: a point a road, over the extents of all its pieces.
        Dim sRoads As String = Write(sRoot & "/Roads.JFL", "{_CLASS:""Road"",_GEOM:""LINESTRING(0 0,10 0)"",RoadName:""High St""},",
                                     "{_CLASS:""Road"",_GEOM:""LINESTRING(10 0,20 10)"",RoadName:""High St""},", "{_CLASS:""Road"",_GEOM:""POINT(5 5)"",RoadName:""Low Rd""},")
        ' The two High St pieces become one road and Low Rd another, giving 2.
        Assert.Equal({"2 Roads"}, Click(f.LinkLabel3, sRoads, "RoadName", sRoot & "/Gaz/RoadGazetteer.JFL"))
        Dim sHigh As String = File.ReadAllLines(sRoot & "/Gaz/RoadGazetteer.JFL")(0)
        ' The High St pieces together span x 0..20 and y 0..10. _GEOM is the centre of that box
        ' (10, 5), and _FOID carries the road name.
        Assert.Equal({"High St", "POINT(10.000 5.000)", "RECTANGLE(0.000 0.000,20.000 10.000)"}, {"_FOID", "_GEOM", "_EXTENTS"}.Select(Function(s) Field(s, sHigh)))

        ' Reset SignIds numbers the features in place; Split JFL on Field writes a file a value.
        Assert.Equal({"2 SignIds Reset"}, Click(f.lnkFixSignId, sJFL, "SignId", "5"))
        Assert.Equal({"", "5", "6"}, File.ReadAllLines(sJFL).Select(Function(s) Field("SignId", s)))
        ' Splitting on _CLASS gives one file for Sign and one for PFO.
        Assert.Equal({"2 JFLs"}, Click(f.lnkSplit, sJFL, "_CLASS", sRoot & "/Split"))
        ' PFO.JFL holds just the PFO line with its new SignId 6, and no header line.
        Assert.Equal({PFO1.Replace("},", ",SignId:""6""},")}, File.ReadAllLines(sRoot & "/Split/PFO.JFL"))

        ' The licence panel shows; Show Key refuses and makes no key.
        Click(f.lnkLicGen)
        Assert.True(f.panelLiceGen.Visible)
        Assert.StartsWith("Refused: no key is issued here.", Click(f.lnkShowKey).Single)
        ' Closing every form keeps windows from this test out of the next one.
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U2_KellysRouteSources_OpenMergeBestSourceSortAndRate()
        Dim sRoot As String = NewDataRoot()
        ' ITM is set so that the KMZ's longitude/latitude become grid coordinates on opening.
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        Dim sKMZs As String = sRoot & "/KMZ"
        Directory.CreateDirectory(sKMZs)
        Using zip As New ZipFile()
            ' The KMZ is a zip whose doc.kml holds one rated two-point line. The rating is carried
            ' in ExtendedData.
            zip.AddEntry("doc.kml", "<kml><Placemark><ExtendedData><Data name=""Rating""><value>Fair</value></Data></ExtendedData><LineString><coordinates>-8,53.5,0 -8,53.5009,0</coordinates></LineString></Placemark></kml>")
            zip.Save(sKMZs & "/M7 North a.KMZ")
        End Using
        Dim f As frmUtils = ShowUtils()

        ' Open KMZs, then Merge into Routes and Extract Best Source for the routes of the rating folder.
        Assert.StartsWith("1 KMZs Opened", Click(f.LinkLabel5, sKMZs).Single)
        ' Opening writes a JFL beside each KMZ, and the ExtendedData Rating becomes a field.
        Assert.Equal("Fair", Field("Rating", File.ReadAllLines(sKMZs & "/M7 North a.JFL")(1)))
        Dim sPoints As String = Write(sKMZs & "/M7 North b.JFL", "{_GEOM:""POINT(50 0)"",Rating:""Good""},", "{_GEOM:""POINT(150 0)"",Rating:""Poor""},")
        ' The segments are deliberately out of order along x (100–200, 0–100, 200–300). The route
        ' file also repeats segment 2 at the end.
        Dim aSegs() As String = {"{_CLASS:""Reflect"",_FOID:""1"",_GEOM:""LINESTRING(100 0,200 0)"",Road:""M7""},", "{_CLASS:""Reflect"",_FOID:""2"",_GEOM:""LINESTRING(0 0,100 0)"",Road:""M7""},",
                                 "{_CLASS:""Reflect"",_FOID:""3"",_GEOM:""LINESTRING(200 0,300 0)"",Road:""M7""},"}
        Dim sRoute As String = Write(sRoot & "/NRA-Reflect/Source/M7_North.JFL", "{Name:""M7_North""},", aSegs(0), aSegs(1), aSegs(2), aSegs(1))
        ' Both "M7 North a" and "M7 North b" end up in M7_North.JFL. Order is not asserted, so
        ' both sides are sorted before comparing.
        Assert.Equal({"1 Routes Merged"}, Click(f.lnkMergeJFLs, sKMZs, sRoot & "/NRA-Reflect"))
        Assert.Equal(File.ReadAllLines(sKMZs & "/M7 North a.JFL").Concat(File.ReadAllLines(sPoints)).OrderBy(Function(s) s), File.ReadAllLines(sKMZs & "/Merged/M7_North.JFL").OrderBy(Function(s) s))
        Assert.Equal({"1 Best Sources Extracted"}, Click(f.lnkExtractD1, sKMZs, sRoot & "/NRA-Reflect"))
        ' Of the two sources, only b's lines are written, in their original order.
        Assert.Equal(File.ReadAllLines(sPoints), File.ReadAllLines(sKMZs & "/Best/M7_North.JFL"))

        ' Re-Sort: the segments in order along the road, the repeat dropped.
        Dim sSorted As String = sRoot & "/Sorted/M7_North.JFL"
        Assert.Equal({"3 Segments"}, Click(f.lnkResort, sRoute, sSorted))
        ' Segments come out ordered by position along x: 2 (0–100), then 1, then 3. The duplicate
        ' is gone and the header is kept.
        Assert.Equal({"", "2", "1", "3"}, File.ReadAllLines(sSorted).Select(Function(s) Field("_FOID", s)))

        ' Apply Point Rating and Apply Ratings (from the merged sources, into the rating folder).
        Assert.Equal({"2 Rated From Points"}, Click(f.lnkApplyPointRating, sSorted, sPoints, "NA", sRoot & "/M7_North.JFL"))
        Assert.Equal({"", "Good", "Poor", "NA"}, File.ReadAllLines(sRoot & "/M7_North.JFL").Select(Function(s) Field("Rating", s)))
        Assert.Equal({"done!"}, Click(f.lnkApplyRatings, sKMZs, sRoot & "/NRA-Reflect"))
        ' This output follows the Source file's order, repeat included: 1 Poor, 2 Good, 3 empty, 2
        ' Good. An unrated segment stays empty here instead of getting NA.
        Assert.Equal({"", "Poor", "Good", "", "Good"}, File.ReadAllLines(sRoot & "/NRA-Reflect/M7_North.JFL").Select(Function(s) Field("Rating", s)))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U2_KellysRouteJobs_DissolveInsertCountySummariesAndBatchExport()
        Dim sRoot As String = NewDataRoot()
        Dim sRoute As String = Write(sRoot & "/NRA-Reflect/M7_North.JFL", "{Name:""M7_North""},",
            "{_CLASS:""Reflect"",_FOID:""2"",_GEOM:""LINESTRING(0 0,100 0)"",Road:""M7"",Rating:""Good""},",
            "{_CLASS:""Reflect"",_FOID:""1"",_GEOM:""LINESTRING(100 0,200 0)"",Road:""M7"",Rating:""Poor""},",
            "{_CLASS:""Reflect"",_FOID:""3"",_GEOM:""LINESTRING(200 0,300 0)"",Road:""M7"",Rating:""Good""},")
        Dim f As frmUtils = ShowUtils()

        ' Dissolve into a sibling folder named with the length.
        Assert.StartsWith("2 Pieces in", Click(f.lnkDissolve, sRoute, "200", "Road").Single)
        ' Each piece keeps the _FOID of its first segment: 2 for 0–200 and 3 for 200–300.
        Assert.Equal({"", "2", "3"}, File.ReadAllLines(sRoot & "/NRA-Reflect200/M7_North.JFL").Select(Function(s) Field("_FOID", s)))

        ' Insert Roundabouts after the nearest segment, with its Road; a bypass too far is left out.
        Dim sRound As String = Write(sRoot & "/Roundabouts.JFL", "{_CLASS:""Roundabout"",_FOID:""R1"",_GEOM:""POINT(210 5)""},")
        ' R1 at (210, 5) lies by the joint at x 200 and lands between segments 1 and 3.
        Assert.Equal({"1 Roundabouts Inserted"}, Click(f.lnkRoundabouts, sRoute, sRound))
        Dim aRoute() As String = File.ReadAllLines(sRoute)
        Assert.Equal({"", "2", "1", "R1", "3"}, aRoute.Select(Function(s) Field("_FOID", s)))
        Assert.Equal("M7", Field("Road", aRoute(3)))
        ' The bypass point at (150, 80) is 80 units from the route, so nothing is inserted.
        Assert.Equal({"0 ByPass Inserted"}, Click(f.lnkByPass, sRoute, Write(sRoot & "/ByPass.JFL", "{_CLASS:""ByPass"",_GEOM:""POINT(150 80)""},")))

        ' Apply County: the feature whose middle lies in the county polygon.
        Dim sCounties As String = Write(sRoot & "/Counties.JFL", "{_CLASS:""County"",_GEOM:""POLYGON(0 -10,120 -10,120 10,0 10)"",COUNTY:""Kildare""},")
        ' The polygon spans x 0..120. Of the middles at x 50, 150, 210 (R1) and 250, only segment
        ' 2's falls inside. The value is written to a field named County.
        Assert.Equal({"1 Features Given A County"}, Click(f.lnkApplyCounty, sRoute, sCounties, "COUNTY"))
        Assert.Equal({"", "Kildare", "", "", ""}, File.ReadAllLines(sRoute).Select(Function(s) Field("County", s)))

        ' Generate Summaries: rated segments counted per road; Batch Export through the map's export.
        Assert.Equal({"1 Roads"}, Click(f.LinkLabel4, sRoot & "/NRA-Reflect"))
        ' R1 has no Rating and is not counted, leaving Poor 1 and Good 2 for M7.
        Assert.Equal({"Road,NA,Poor,Fair,Good,Very Good", "M7,0,1,0,2,0"}, File.ReadAllLines(sRoot & "/NRA-Reflect/Summary.CSV"))
        ' Batch export goes through the main form's map view, so that view is handed to the
        ' utilities form first.
        f.mySetMapReview(ShowMain().viewMap)
        Assert.Equal({"1 JFLs Exported to " & ExportHelper.GetExportFolder()}, Click(f.lnkBatch, sRoot & "/NRA-Reflect", "1"))
        ' Five lines, as many as the route file holds after the roundabout was inserted.
        Assert.Equal(5, File.ReadAllLines(ExportHelper.GetExportFolder() & "/M7_North.CSV").Length)
        CloseAllForms()
    End Sub

End Class
