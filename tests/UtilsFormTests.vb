Imports System.Data.SQLite
Imports System.Drawing
Imports System.Net
Imports System.Reflection

' U1: the utilities form's linked jobs, each run by a click on its link with its prompts answered
' as a user would; where the link names a folder of its author's machine, through the worker it
' calls. The tests make their own files in a fresh data root.
Public Class UtilsFormTests

    ''' <summary>
    ''' Showing the form and pumping messages once lets it finish loading before a test clicks a
    ''' link or reads whether a panel is visible.
    ''' </summary>
    Private Function ShowUtils() As frmUtils
        Dim f As New frmUtils
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Runs act while each prompt (InputBox) gets the next of aAnswers and OK, and each message box
    ' its OK or Yes; returns the texts of the message boxes.
    Private Function Answer(aAnswers() As String, act As Action) As List(Of String)
        ' The answers are used in the order given, one per prompt: Click(lnk, "a", "b") puts "a"
        ' in the first prompt and "b" in the second.
        Dim qAnswers As New Queue(Of String)(aAnswers)
        Dim lstShown As New List(Of String)
        ' The tick is handled on the UI thread, so it still fires while act is blocked inside a
        ' modal prompt or message box, and every 50 ms it answers whatever dialog is open.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to a list first, because pressing a
                               ' dialog's button closes it and changes Application.OpenForms
                               ' during the loop.
                               For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Any form whose type has a non-public instance field
                                   ' msgbox_text counts as a message box, and its text is recorded
                                   ' before it is closed.
                                   Dim fiText As FieldInfo = fm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   If fiText IsNot Nothing Then
                                       lstShown.Add(CStr(fiText.GetValue(fm)))
                                       ' For a Yes/No question this chooses Yes. First throws if
                                       ' the box has neither an OK nor a Yes button.
                                       fm.Controls.OfType(Of Button).First(Function(b) b.Text = "OK" Or b.Text = "Yes").PerformClick()
                                   ElseIf fm.GetType Is GetType(Form) AndAlso qAnswers.Count > 0 Then
                                       ' A prompt is taken to be a form of exactly type Form, not
                                       ' a subclass. While answers remain, its first text box gets
                                       ' the next one and its OK button is pressed. When none
                                       ' remain, such a form is left open.
                                       fm.Controls.OfType(Of TextBox).First.Text = qAnswers.Dequeue()
                                       fm.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                   End If
                               Next
                           End Sub
        ' The timer must already be running before act starts, because act only returns once its
        ' prompts have been answered.
        t.Start()
        Try
            act()
        Finally
            ' Stopping the timer in Finally means an exception from act cannot leave the timer
            ' running and pressing buttons on dialogs of later steps.
            t.Stop()
        End Try
        ' Every answer must have been used, so the test fails if a link asked fewer prompts than
        ' the test supplied.
        Assert.Empty(qAnswers)
        ' The message texts come back in the order the boxes appeared, and the tests compare them
        ' as arrays.
        Return lstShown
    End Function

    ' A click on the link, its prompts answered.
    Private Function Click(lnk As LinkLabel, ParamArray aAnswers() As String) As List(Of String)
        ' The protected OnLinkClicked is called through reflection with the link's first Link.
        ' This raises LinkClicked just as a mouse click would, on the UI thread, so the handler's
        ' prompts are answered by the timer inside Answer.
        Return Answer(aAnswers, Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(lnk.Links(0))}))
    End Function

    ' A call of the form's own worker, as its link makes it.
    Private Function Work(f As frmUtils, sWorker As String, ParamArray aArgs() As Object) As List(Of String)
        ' The named non-public instance method of frmUtils is invoked with aArgs. No answers are
        ' supplied, but message boxes are still confirmed. An exception thrown by the worker
        ' arrives wrapped in a TargetInvocationException.
        Return Answer({}, Sub() GetType(frmUtils).GetMethod(sWorker, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, aArgs))
    End Function

    ''' <summary>
    ''' This reads one field of a JFL line through the same parser the program uses, so the
    ''' assertions compare field values rather than the exact text of the line.
    ''' </summary>
    Private Function Field(sField As String, sLine As String) As String
        Return pelritoUtils.ExtractJSONfield(sField, sLine)
    End Function

    ''' <summary>
    ''' The parent folder is created first so that deep paths such as Inbox or Rail can be written.
    ''' The path is returned so a call can be passed inline as a prompt answer. With no lines, the
    ''' file is left empty.
    ''' </summary>
    Private Function Write(sFile As String, ParamArray aLines() As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllLines(sFile, aLines)
        Return sFile
    End Function

    ''' <summary>
    ''' These are two Sign features, one JFL line each, ending in a comma. S2 lies 1.5 east of S1,
    ''' which is the gap Find Duplicates must catch. Only S1's photo is put in the image library.
    ''' </summary>
    Private Const S1 As String = "{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(10 20)"",_EDITTED:""01/02/2024 10:00:00"",Photo:""A.JPG"",CaptureDate:""01/02/2024"",LocationDesc:""High St""},"
    Private Const S2 As String = "{_CLASS:""Sign"",_FOID:""S2"",_GEOM:""POINT(11.5 20)"",_EDITTED:""01/02/2024 10:05:00"",Photo:""B.JPG"",CaptureDate:""02/02/2024"",LocationDesc:""Low Rd""},"

    <Fact>
    Public Sub U1_JobsOnAJFL_ReportTheirFindingsInNewJFLs()
        ' Each test gets its own data root, so files written by earlier tests cannot affect the
        ' counts asserted here.
        Dim sRoot As String = NewDataRoot()
        Dim sTemp As String = pelritoUtils.GetTempFolder()
        Dim sJFL As String = Write(sRoot & "/Drag.JFL", S1, S2)
        ' An empty A.JPG in the library makes the Photo Report count 2 photos in the database, 1
        ' in the library and 1 missing.
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/A.JPG", "")
        Dim f As frmUtils = ShowUtils()

        ' Photo Report: B.JPG is not in the image library.
        Assert.Equal({"1/2"}, Click(f.lnkPhotoReport, sJFL))
        ' The missing photo is listed with its capture date and a tab between them, followed by a
        ' blank line and the three totals.
        Assert.Equal({"B.JPG" & vbTab & "02/02/2024", "", "Photos in Database:2", "Photos in Library:1", "Photos Missing:1"}, File.ReadAllLines(sTemp & "/MissingPhotos.TXT"))
        Assert.Equal({S2}, File.ReadAllLines(sTemp & "/MissingPhotos.JFL"))
        ' Find Missing DB entries: the features without the header.
        Assert.Equal({"2 Missing Records located"}, Click(f.lblLocationDescs, sJFL, sRoot & "/Missing.JFL"))
        ' The source has no header line, so both features are copied unchanged.
        Assert.Equal({S1, S2}, File.ReadAllLines(sRoot & "/Missing.JFL"))
        ' mkJob: the features whose Photo is in the list.
        Assert.Equal({"Done"}, Click(f.LinkLabel13, sJFL, Write(sRoot & "/Photos.TXT", "B.JPG")))
        ' Photos.TXT lists only B.JPG, so only S2, whose Photo is B.JPG, goes into the job.
        Assert.Equal({S2}, File.ReadAllLines(sTemp & "/MissingPhotoJob.JFL"))
        ' Find Duplicates: S2 is 1.5 from S1.
        Assert.Equal({"done:1"}, Click(f.lnkDups, sJFL))
        ' The pair within range is written one after the other, followed by an empty line.
        Assert.Equal({S1, S2, ""}, File.ReadAllLines(sTemp & "/PossDuplicates.JFL"))
        ' Find Containing: LocationDesc exactly in the list.
        Assert.Equal({"done:1"}, Click(f.lnkFindContaining, sJFL, "LocationDesc", Write(sRoot & "/DescToFind.txt", "Low Rd")))
        Assert.Equal({S2}, File.ReadAllLines(sTemp & "/ContainingMatches.JFL"))
        ' Find Closest Pano: PanoNum of the nearest pano within 50.
        Dim sPano As String = Write(sRoot & "/Run5.JFL", "{_CLASS:""MX7"",_FOID:""P7"",_GEOM:""POINT(10 60)"",PanoNum:""7""},", "{_CLASS:""MX7"",_FOID:""P8"",_GEOM:""POINT(12 30)"",PanoNum:""8""},")
        ' For S1 at (10 20), P8 at (12 30) is about 10.2 away and P7 at (10 60) is 40 away. For S2
        ' at (11.5 20), the distances are about 10.0 and 40.03. Both pans are within 50, so both
        ' features take P8.
        Assert.Equal({"done!"}, Click(f.LinkLabel14, sJFL, sPano))
        Assert.Equal({"8", "8"}, File.ReadAllLines(sTemp & "/Matched.JFL").Select(Function(s) Field("PanoNum", s)))
        ' Segmentate: a 50 long line in pieces of 20.
        Dim sLine As String = Write(sRoot & "/Kerb.JFL", "{_CLASS:""Kerb"",_FOID:""K1"",_GEOM:""LINESTRING(0 0,50 0)""},")
        ' Segmentate shows no message. Its prompts are the input file, the piece length and the
        ' output file.
        Assert.Empty(Click(f.lnkSegmentate, sLine, "20", sTemp & "/Segments.JFL"))
        ' The 50 long line is cut at 20 and 40, so the last piece is the 10 long remainder from 40
        ' to 50. Coordinates are written with three decimals.
        Assert.Equal({"LINESTRING(0.000 0.000,20.000 0.000)", "LINESTRING(20.000 0.000,40.000 0.000)", "LINESTRING(40.000 0.000,50.000 0.000)"}, File.ReadAllLines(sTemp & "/Segments.JFL").Select(Function(s) Field("_GEOM", s)))
        ' Force Unique FOID: the line number joins each FOID, in place.
        pelritoUtils.SetConfigSetting("DROPPEDSOURCE", sJFL)
        Assert.Equal({"done"}, Click(f.LinkLabel22, sJFL))
        Assert.Equal({"S1-1", "S2-2"}, File.ReadAllLines(sJFL).Select(Function(s) Field("_FOID", s)))
        ' Closing every form leaves no window or dialog open for the next test. Tests run one at a
        ' time, as set in TestData.
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U1_GeometryJobs_TilePolygonsMatchPropertiesInspectionsAndFormsAndResetFiles()
        Dim sRoot As String = NewDataRoot()
        Dim f As frmUtils = ShowUtils()

        ' Gen Point in Poly: 100 km tiles with their extents and an index.
        Dim sPolys As String = Write(sRoot & "/Areas.JFL", "{_CLASS:""Area"",_FOID:""1"",_GEOM:""POLYGON(523000 181000,524000 181000,524000 182000)"",AREANAME:""E1""},")
        ' The second answer names the attribute that identifies each polygon. Here it is AREANAME,
        ' so the tile's feature takes E1 as its FOID.
        Assert.Equal({"1 Features Complete"}, Click(f.lnkGenPointInPoly, sPolys, "AREANAME"))
        ' The tile name 5x1 matches the polygon's minimum corner divided by 100000: 523000 gives 5
        ' and 181000 gives 1.
        Dim sTile As String = File.ReadAllText(pelritoUtils.GetMyMappingDeskTopFolder() & "/PostCode/5x1.JFL")
        Assert.Equal("E1", Field("_FOID", sTile))
        ' The extents are the minimum and maximum of the polygon's vertices: x from 523000 to
        ' 524000 and y from 181000 to 182000.
        Assert.Equal("RECTANGLE(523000 181000,524000 182000)", Field("_EXTENTS", sTile))
        ' An index line holds the tile name, then min x, max y, max x and min y, in that order.
        Assert.Equal("5x1,523000,182000,524000,181000", File.ReadAllText(pelritoUtils.GetMyMappingDeskTopFolder() & "/PostCode/index.inx").Trim)

        ' Update Location Descs: the property gazetteer near the assets, and each asset's new text.
        Dim sAssets As String = Write(sRoot & "/Assets/ExternalQuery.JFL", "{_CLASS:""Sign"",_FOID:""A1"",_GEOM:""POINT(100 100)"",SiteName:""High Street"",LocationDesc:""old""},")
        ' P1 lies 10 from asset A1, while P2 is far from it, so only P1 should be counted as near
        ' the asset.
        Dim sGaz As String = Write(sRoot & "/Source/PropertyGaz.JFL", "{_CLASS:""LLPG"",_FOID:""P1"",_GEOM:""POINT(110 100)"",Classification:""Residential"",Postal_Address:""12 High Street, London, E1""},",
                                   "{_CLASS:""LLPG"",_FOID:""P2"",_GEOM:""POINT(900 900)"",Classification:""Residential"",Postal_Address:""1 Far Lane""},")
        ' The prompts are the asset file and the gazetteer. The message reports one property
        ' found.
        Assert.Equal({"1 Properties", "Complete"}, Click(f.LinkLabel6, sAssets, sGaz))
        ' Combined.JFL, written beside the assets, holds the gazetteer feature that was found, P1.
        Assert.Equal("P1", Field("_FOID", File.ReadAllText(sRoot & "/Assets/Combined.JFL")))
        ' Each report row is the asset FOID, its old LocationDesc and its new text, separated by
        ' commas.
        Assert.Equal({"A1,old,OU 12"}, File.ReadAllLines(pelritoUtils.GetTempFolder() & "/LocationDescReport.CSV"))

        ' Inspect To Asset Match: each inspection gets the nearest asset (within 25) as its parent.
        Dim sInspect As String = Write(sRoot & "/Inbox/anGullyInspect.jfl", "{_CLASS:""GullyInspect"",_FOID:""I1"",_GEOM:""POINT(10 10)""},", "{_CLASS:""GullyInspect"",_FOID:""I2"",_GEOM:""POINT(500 500)""},")
        ' The asset file starts with a header line, which must not be taken for an asset.
        Dim sGullies As String = Write(sRoot & "/Inbox/anGully.jfl", "{Name:""Gullies""},", "{_CLASS:""Gully"",_FOID:""G1"",_GEOM:""POINT(12 10)""},")
        ' I1 at (10 10) is 2 from G1 and gets it as parent. I2 at (500 500) is beyond 25, so the
        ' count of unmatched inspections is 1. The third answer names the parent-ID field.
        Assert.Equal({"Done: 1nomatches"}, Click(f.LinkLabel21, sInspect, sGullies, "anGullyID"))
        Dim aMatched() As String = File.ReadAllLines(sRoot & "/Inbox/AssetInspection.JFL")
        ' In the matched output, the parent asset G1 is written before its inspection I1.
        Assert.Equal({"G1", "I1"}, aMatched.Select(Function(s) Field("_FOID", s)))
        ' The inspection line carries its parent's FOID in the field named by the third prompt.
        Assert.Equal("G1", Field("anGullyID", aMatched(1)))
        ' Inspections with no asset in range go to MoMatch.JFL.
        Assert.Equal("I2", Field("_FOID", File.ReadAllText(sRoot & "/Inbox/MoMatch.JFL")))

        ' CatsEye To JFL: one rating point a track point, named from the folders, images in turn.
        Dim sLane As String = sRoot & "/Tellevex 2017/M4/CatsEye/MainLine/EB Centre"
        ' An empty image file is enough here. Only its name is used, and the time in it gives the
        ' Captured value.
        Write(sLane & "/Pics/bmp_09-dec_12,39.JPG")
        ' Each track point becomes one rating point with the same geometry.
        Dim sTrack As String = Write(sLane & "/EB Centre.JFL", "{_GEOM:""POINT(1 1)""},", "{_GEOM:""POINT(2 2)""},")
        ' The prompts are the picture folder and the track JFL. No message is shown.
        Assert.Empty(Click(f.LinkLabel20, sLane & "/Pics", sTrack))
        Dim aRated() As String = File.ReadAllLines(sLane & "/EB Centre-CatsEyeRating.JFL")
        Assert.Equal({"POINT(1 1)", "POINT(2 2)"}, aRated.Select(Function(s) Field("_GEOM", s)))
        ' The Project, Road and LineType values come from the folder path. The lane folder "EB
        ' Centre" is split into Direction EB and LinePos Centre. "12,39" in the image name becomes
        ' Captured 12.39.
        Assert.Equal({"CatsEyeRating", "Tellevex 2017", "M4", "EB", "Centre", "MainLine", "12.39", "bmp_09-dec_12,39.JPG", "Good"},
                     {"_CLASS", "Project", "Road", "Direction", "LinePos", "LineType", "Captured", "Image", "Rating"}.Select(Function(s) Field(s, aRated(1))))

        ' Gen Rail Forms (its link names a folder of its author's machine): six forms every 500-750
        ' along a 1000 long centreline, after the centreline.
        Dim sCL As String = sRoot & "/Rail/CL.JFL"
        Write(sCL)
        File.WriteAllText(sCL, "{_CLASS:""CL"",_FOID:""CL1"",_GEOM:""LINESTRING(0 0,1000 0)""},")
        ' The worker is called directly, with the centreline file and the output file as its
        ' arguments.
        Assert.Equal({"done"}, Work(f, "GenerateRailForms2", sCL, sRoot & "/Rail/Reports.JFL"))
        Dim aForms() As String = File.ReadAllLines(sRoot & "/Rail/Reports.JFL")
        ' The first output line is the centreline itself, before any form.
        Assert.Equal(File.ReadAllText(sCL).Trim, aForms(0))
        ' Twelve forms follow: the types A to F in order, twice along the 1000 length.
        Assert.Equal("FORM A,FORM B,FORM C,FORM D,FORM E,FORM F,FORM A,FORM B,FORM C,FORM D,FORM E,FORM F", String.Join(",", aForms.Skip(1).Select(Function(s) Field("FormType", s))))
        Assert.All(aForms.Skip(1), Sub(s) Assert.StartsWith("LINESTRING(", Field("_GEOM", s)))

        ' Reset Geom: ESRI features of the inbox get back the class and geometry they were sent with.
        Dim sData As String = pelritoUtils.GetMyDaldarixDesktopDataFolder()
        ' The inbox job's header names the job and its user, and the sent copy is looked for under
        ' Sent/<user>.
        Write(sData & "/Inbox/Job1.JFL", "{Name:""Job1"",User:""ann""},", "{_CLASS:""Gully"",_FOID:""ESRI1"",FeatureID:""7"",_GEOM:""POINT(5 5)"",Depth:""3""},", "{_CLASS:""Gully"",_FOID:""N1"",_GEOM:""POINT(6 6)""},")
        ' The sent copy holds ESRI1 with the class and geometry it was sent with. N1 has no sent
        ' copy.
        Write(sData & "/Sent/ann/Job1.JFL", "{_CLASS:""Gullies"",_FOID:""ESRI1"",FeatureID:""7"",_GEOM:""POINT(1 1)""},")
        Assert.Equal({"Reset Inbox to Originally assigned Gemetries"}, Click(f.LinkLabel18))
        ' ESRI1 takes back its sent class and geometry but keeps Depth from the inbox. N1 is
        ' copied unchanged. The result goes to the Fixed folder, not back into the inbox.
        Assert.Equal({"{_CLASS:""Gullies"",_FOID:""ESRI1"",FeatureID:""7"",_GEOM:""POINT(1 1)"",Depth:""3""},", "{_CLASS:""Gully"",_FOID:""N1"",_GEOM:""POINT(6 6)""},"},
                     File.ReadAllLines(sData & "/Fixed/Job1.JFL"))

        ' Reset Exports: each .exported file as reset\<name before "(">.JFL.
        Write(sRoot & "/replay/Job12(2).exported", "{Name:""Job12""},")
        ' The reset subfolder is created by the test, and the output is written into it.
        Directory.CreateDirectory(sRoot & "/replay/reset")
        Assert.Empty(Click(f.LinkLabel19, sRoot & "/replay"))
        ' The name is cut at "(", so Job12(2).exported becomes Job12.JFL, with its content
        ' unchanged.
        Assert.Equal("{Name:""Job12""},", File.ReadAllText(sRoot & "/replay/reset/Job12.JFL").Trim)
        CloseAllForms()
    End Sub

    ' A SpatiaLite-free SQLite source "Heritage" (WKT in a text column), as K-Sources.TXT names it.
    Private Function MakeHeritageSource() As String
        ' The database sits in the desktop data folder, which is what <DESKTOPDATA> in the saved
        ' connection refers to.
        Dim sDB As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/Heritage.sqlite"
        Using cn As New SQLiteConnection("Data Source=" & sDB)
            cn.Open()
            ' H1 has deleteflag 'no' and H2 has 'YES'. H1 also carries the photo, route and
            ' inspection date used by Photo Rename. SRVbtms is a second table for Fastmap Export.
            For Each sSQL As String In {"CREATE TABLE heritage(foid TEXT, geom TEXT, HeritageType TEXT, UniqueID TEXT, ConfirmID TEXT, SITENAME TEXT, sign_photo TEXT, SIGN_ROUTE TEXT, LatestInspectionDateStamp TEXT, deleteflag TEXT)",
                                        "INSERT INTO heritage VALUES('H1','POINT(100 200)','Listed',NULL,NULL,'Old Rd','Velrezo1.jpg','R12','05/03/2024 10:00','no')",
                                        "INSERT INTO heritage VALUES('H2','POINT(900 900)','Listed',NULL,NULL,'Old Rd','x.jpg','R13','05/03/2024 10:00','YES')",
                                        "CREATE TABLE SRVbtms(foid TEXT, geom TEXT, Name TEXT)", "INSERT INTO SRVbtms VALUES('B1','POINT(3 4)','Green 1')"}
                Using cmd As New SQLiteCommand(sSQL, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim ds As New DesktopExternalDataSource
        ' This registers the source under the name Heritage, which later prompts and the Photo
        ' Rename box refer to: table heritage, key foid, geometry column geom.
        ds.SaveConnectionDetails("Heritage", "SQLITE", "<DESKTOPDATA>\Heritage.sqlite", "heritage", "foid", "geom", "", "", False, False, "", False)
        Return sDB
    End Function

    ''' <summary>
    ''' This returns "foid=value" pairs for every row, ordered by foid and joined by commas, with
    ''' NULL shown as empty, for example "H1=no". The column name is inserted into the SQL text, so
    ''' it must be a column of heritage.
    ''' </summary>
    Private Function HeritageRows(sDB As String, sColumn As String) As String
        Using cn As New SQLiteConnection("Data Source=" & sDB)
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT group_concat(foid || '=' || ifnull(" & sColumn & ",''), ',') FROM (SELECT * FROM heritage ORDER BY foid)", cn)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub U1_SourceJobs_ReportRenameMatchAndUpdateAnExternalSource()
        Dim sRoot As String = NewDataRoot()
        Dim sDB As String = MakeHeritageSource()
        Dim sTemp As String = pelritoUtils.GetTempFolder()
        Dim f As frmUtils = ShowUtils()

        ' Remove Deleteflags: H2 is flagged.
        Assert.Empty(Click(f.LinkLabel17, "Heritage"))
        ' Only H1 remains, so the flagged row H2 was deleted rather than just cleared.
        Assert.Equal("H1=no", HeritageRows(sDB, "deleteflag"))
        ' Multi Source SQL, then Update UniqueIDs from the subtype prefixes in the temp folder.
        Assert.Equal({"0 Rows Affected"}, Click(f.lblMultiSource, "SELECT foid,SITENAME FROM <TABLE>", "REPORT"))
        ' Each report row lists column:value pairs separated by tabs, in the order the SELECT
        ' gives them.
        Assert.Equal("foid:H1" & vbTab & "SITENAME:Old Rd", File.ReadAllText(sTemp & "/MultiSQLReport.txt").Trim)
        ' The subtype file names a source on a line ending in a colon, then gives "subtype,prefix"
        ' pairs for that source.
        Write(sTemp & "/AsignUniqueIDsubfields.txt", "Heritage:", "Listed,HER")
        Assert.Equal({"0 Rows Affected"}, Click(f.LinkLabel9, "SELECT DISTINCT(<SUBTYPE>) FROM <TABLE>"))
        ' The new UniqueID is the prefix HER followed by a seven-digit counter starting at 1.
        Assert.Equal("H1=HER0000001", HeritageRows(sDB, "UniqueID"))

        ' Support Reports: the panel lists K-Reports.TXT; a report's SQL runs over the sources.
        Write(sRoot & "/K-Reports.TXT", "Listed Heritage:", "SELECT foid,HeritageType FROM <TABLE> WHERE HeritageType='Listed'")
        ' Support Reports only opens Panel3 and fills the list from K-Reports.TXT in the data
        ' root. Its result is not checked.
        Click(f.LinkLabel10)
        Assert.True(f.Panel3.Visible)
        ' Selecting the report copies the SQL from the line below its name into txtReportSQL.
        f.cboReports.SelectedIndex = 0
        Assert.Equal("SELECT foid,HeritageType FROM <TABLE> WHERE HeritageType='Listed'", f.txtReportSQL.Text)
        ' This runs the SQL from the text box over the sources and overwrites MultiSQLReport.txt.
        Click(f.LinkLabel11)
        Assert.Equal("foid:H1" & vbTab & "HeritageType:Listed", File.ReadAllText(sTemp & "/MultiSQLReport.txt").Trim)

        ' Photo Rename: Velrezo photos take the route and inspection date as their name.
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/Velrezo1.jpg", "jpg")
        ' Photo Rename only shows Panel2. The source is then typed into its box, and a second link
        ' runs the rename.
        Click(f.lnkPhotoRenaming)
        Assert.True(f.Panel2.Visible)
        f.txtPhotoUpdateSource.Text = "Heritage"
        Assert.Empty(Click(f.lnkRunPhotoNameChange))
        ' The new name is SIGN_ROUTE, a dash, the photo column's name and the inspection date with
        ' dots, plus .JPG: R12-sign_photo05.03.2024.JPG. The row's sign_photo is updated to match.
        Assert.Equal("H1=R12-sign_photo05.03.2024.JPG", HeritageRows(sDB, "sign_photo"))
        ' The library file is renamed rather than rewritten, so its content "jpg" is kept.
        Assert.Equal("jpg", File.ReadAllText(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/R12-sign_photo05.03.2024.JPG"))
        Assert.False(File.Exists(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/Velrezo1.jpg"))

        ' CoveringPolygon (the smallest polygon holding the point) and Positional Matching (its link
        ' names a folder of its author's machine) write change commands; Batch Update runs them.
        Dim sPoints As String = Write(sRoot & "/drag.JFL", "{_CLASS:""Heritage"",_FOID:""H1"",_GEOM:""POINT(100 200)"",SITENAME:""Old Rd""},")
        ' Both polygons hold H1 at (100 200). R2, with area 10000, is smaller than R1, with area
        ' 1000000, so the High St name is chosen.
        Dim sPolys As String = Write(sRoot & "/RoadPolys.JFL", "{_CLASS:""Road"",_FOID:""R1"",_GEOM:""POLYGON(0 0,1000 0,1000 1000,0 1000)"",RoadName:""Ring Rd""},",
                                     "{_CLASS:""Road"",_FOID:""R2"",_GEOM:""POLYGON(50 150,150 150,150 250,50 250)"",RoadName:""High St""},")
        Assert.Empty(Click(f.lnkFindCoveringPolygon, sPoints, sPolys))
        ' A change command is SFU, then the source, FOID, field and new value, separated by tabs.
        Assert.Equal({"SFU" & vbTab & "Heritage" & vbTab & "H1" & vbTab & "SITENAME" & vbTab & "High St"}, File.ReadAllLines(sTemp & "/PointinPolyReport.RPT"))
        ' The confirm point is 3 from H1, and its central_asset_id becomes H1's ConfirmID.
        Dim sConfirm As String = Write(sRoot & "/ConfirmAssets/Walk1.JFL", "{_CLASS:""Confirm"",_GEOM:""POINT(103 200)"",central_asset_id:""C9""},")
        Work(f, "AssetMatch", sConfirm, "Heritage", "HeritageType", "Listed", sTemp & "/AssetMatchChangeCmds.txt")
        Assert.Equal({"SFU" & vbTab & "Heritage" & vbTab & "H1" & vbTab & "ConfirmID" & vbTab & "C9"}, File.ReadAllLines(sTemp & "/AssetMatchChangeCmds.txt"))
        Assert.Equal("Walk1" & vbTab & "1" & vbTab & "1" & vbTab & "0" & vbTab & "1" & vbTab & "0", File.ReadAllText(sTemp & "/AssetMatchChangeCmds.summary").Trim)
        ' Appending the asset-match commands to the polygon report lets one Batch Update apply
        ' both changes.
        File.AppendAllLines(sTemp & "/PointinPolyReport.RPT", File.ReadAllLines(sTemp & "/AssetMatchChangeCmds.txt"))
        Assert.Equal({"done"}, Click(f.lnkBatchUpdate, sTemp & "/PointinPolyReport.RPT"))
        ' Both commands were applied to H1: SITENAME from the covering polygon and ConfirmID from
        ' the asset match.
        Assert.Equal("H1=High St", HeritageRows(sDB, "SITENAME"))
        Assert.Equal("H1=C9", HeritageRows(sDB, "ConfirmID"))

        ' Fastmap Export: a table of the database as a JFL.
        Assert.Equal({"done"}, Click(f.LinkLabel23, sDB, sRoot))
        ' The table is written to the chosen folder as <table name>.JFL.
        Dim sBtm As String = File.ReadAllText(sRoot & "/SRVbtms.JFL")
        Assert.Equal({"B1", "POINT(3 4)", "Green 1"}, {"_FOID", "_GEOM", "Name"}.Select(Function(s) Field(s, sBtm)))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U1_NRAJobs_RegradeDissolveAndRateRoutes()
        Dim sRoot As String = NewDataRoot()
        Dim f As frmUtils = ShowUtils()
        ' The NRA link shows GroupBox1 and moves it to the place of Panel1.
        Click(f.lnkNRAshow)
        Assert.True(f.GroupBox1.Visible)
        Assert.Equal(f.Panel1.Location, f.GroupBox1.Location)

        ' Regrade: the route takes back the ratings of its saved copy; the far segment keeps its own.
        Dim sHead As String = "{Name:""n03"",User:""ann""},"
        Dim sSeg1 As String = "{_CLASS:""Reflect"",_FOID:""1"",_GEOM:""LINESTRING(0 0,100 0)"",Road:""N03""},"
        Dim sSeg2 As String = "{_CLASS:""Reflect"",_FOID:""2"",_GEOM:""LINESTRING(100 0,200 0)"",Road:""N03""},"
        Dim sSeg3 As String = "{_CLASS:""Reflect"",_FOID:""3"",_GEOM:""LINESTRING(900 0,1000 0)"",Road:""N03"",Rating:""Fair""},"
        ' The route has a header line and three segments. Only the third has its own Rating.
        Dim sRoute As String = Write(sRoot & "/RAWROUTES/n03.jfl", sHead, sSeg1, sSeg2, sSeg3)
        ' The saved copy gives segment 1 Good and segment 2 Poor, and has no segment 3.
        Write(sRoot & "/RAWROUTES/preReGrade/n03.jfl", sHead, sSeg1.Replace("},", ",Rating:""Good""},"), sSeg2.Replace("},", ",Rating:""Poor""},"))
        ' The prompts are the saved folder, the routes folder and an empty third answer. The route
        ' file is rewritten in place.
        Assert.Equal({"done"}, Click(f.lnkReGrade, sRoot & "/RAWROUTES/preReGrade", sRoot & "/RAWROUTES", ""))
        ' The header gets no Rating. Segment 3, far from any saved segment, keeps Fair.
        Assert.Equal({"", "Good", "Poor", "Fair"}, File.ReadAllLines(sRoute).Select(Function(s) Field("Rating", s)))
        ' Applied with a rating for what no reference point reaches.
        Assert.Equal(2, f.ApplyRatingFromReferencePointJFL(sRoute, sRoot & "/RAWROUTES/preReGrade/n03.jfl", "NA", sRoot & "/Rated.JFL"))
        Assert.Equal({"", "Good", "Poor", "NA"}, File.ReadAllLines(sRoot & "/Rated.JFL").Select(Function(s) Field("Rating", s)))

        ' Dissolve: 40 long segments into pieces of 100 or more per Road, rated by most length.
        Dim sKMZJFL As String = Write(sRoot & "/Reflect/M7.JFL", sHead,
            "{_CLASS:""Reflect"",_FOID:""a"",_GEOM:""LINESTRING(0 0,40 0)"",Road:""M7"",Rating:""Good""},",
            "{_CLASS:""Reflect"",_FOID:""b"",_GEOM:""LINESTRING(40 0,80 0)"",Road:""M7"",Rating:""Poor""},",
            "{_CLASS:""Reflect"",_FOID:""c"",_GEOM:""LINESTRING(80 0,120 0)"",Road:""M7"",Rating:""Poor""},",
            "{_CLASS:""Reflect"",_FOID:""d"",_GEOM:""LINESTRING(120 0,160 0)"",Road:""M7"",Rating:""Good""},",
            "{_CLASS:""Reflect"",_FOID:""e"",_GEOM:""LINESTRING(160 0,200 0)"",Road:""N4"",Rating:""Good""},")
        ' The M7 segments a, b and c reach 120, which is at least 100, so they form one piece.
        ' Poor covers 80 of it and Good 40, so the piece is rated Poor. d ends M7 at only 40 and
        ' stands alone. e is on N4 and forms its own piece. That makes 3 pieces.
        Assert.Equal(3, f.DissolveJFL(sKMZJFL, sRoot & "/Reflect100/M7.JFL", 100, "Road"))
        ' A merged piece keeps the first segment's FOID and the joined vertices. The header line
        ' is copied first.
        Assert.Equal({sHead,
            "{_CLASS:""Reflect"",_FOID:""a"",_GEOM:""LINESTRING(0.000 0.000,40.000 0.000,80.000 0.000,120.000 0.000)"",Road:""M7"",Rating:""Poor""},",
            "{_CLASS:""Reflect"",_FOID:""d"",_GEOM:""LINESTRING(120.000 0.000,160.000 0.000)"",Road:""M7"",Rating:""Good""},",
            "{_CLASS:""Reflect"",_FOID:""e"",_GEOM:""LINESTRING(160.000 0.000,200.000 0.000)"",Road:""N4"",Rating:""Good""},"}, File.ReadAllLines(sRoot & "/Reflect100/M7.JFL"))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U1_GenPatrollerList_WritesUserAndManagerFiles()
        Dim sRoot As String = NewDataRoot()
        Dim f As frmUtils = ShowUtils()
        ' The header has two supervisor groups. The second is left empty, so only one manager file
        ' is expected.
        Dim sCSV As String = Write(sRoot & "/BRIRERAPatrollers.csv", "Area,Depot,Code,Super/1,Email,Tel,x,Super/2,Email,Tel,x,x,x,Patroller,Tel",
                                   "North,Depot1,N1,Jane Boss,jane@brirera.ie,0123,,,,,,,,Pat Smith 2,0456")
        Directory.CreateDirectory(sRoot & "/K-users")
        ' The prompts are the CSV file and the users folder. No message is shown.
        Assert.Empty(Click(f.LinkLabel16, sCSV, sRoot & "/K-users"))
        ' The user file is named after the Patroller column with its trailing number dropped.
        Dim sUser As String = sRoot & "/K-users/Pat Smith.TXT"
        ' The patroller's file holds the Field role, the first supervisor as manager, and the
        ' patroller's own phone number.
        Assert.Equal({"Field", "Jane Boss", "BRIRERA", "0456"}, {"ROLE", "MANAGERNAME", "DEPT", "TELNUM"}.Select(Function(s) pelritoUtils.GetSetting(s, sUser, -1)))
        Dim sBoss As String = sRoot & "/K-users/Jane Boss.TXT"
        Assert.Equal({"Office", "jane@brirera.ie", "0123"}, {"ROLE", "EMAIL", "TELNUM"}.Select(Function(s) pelritoUtils.GetSetting(s, sBoss, -1)))
        ' Only two files are written: one for the patroller and one for the supervisor.
        Assert.Equal(2, Directory.GetFiles(sRoot & "/K-users").Length)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub U1_ResampleImages_WritesSmallerJPGsOfJPGsAndBMPs()
        Dim sRoot As String = NewDataRoot()
        Directory.CreateDirectory(sRoot & "/RawData")
        ' One 40 by 20 image is saved as a JPG and as a BMP, and a text file is added to check
        ' that files other than images are skipped.
        Using bmp As New Bitmap(40, 20)
            bmp.Save(sRoot & "/RawData/p1.JPG", Imaging.ImageFormat.Jpeg)
            bmp.Save(sRoot & "/RawData/p2.bmp", Imaging.ImageFormat.Bmp)
        End Using
        File.WriteAllText(sRoot & "/RawData/notes.txt", "")
        Dim f As frmUtils = ShowUtils()
        ' The prompts are the source folder, the output folder and the scale 0.5.
        Assert.Empty(Click(f.lnkResample, sRoot & "/RawData", sRoot & "/ProcessedData", "0.5"))
        ' The BMP comes out as p2.JPG, and notes.txt produces nothing.
        Assert.Equal({"p1.JPG", "p2.JPG"}, Directory.GetFiles(sRoot & "/ProcessedData").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Using img As Image = Image.FromFile(sRoot & "/ProcessedData/p2.JPG")
            ' A scale of 0.5 turns 40 by 20 into 20 by 10, and the output is a real JPEG, not a
            ' renamed BMP.
            Assert.Equal(New Size(20, 10), img.Size)
            Assert.Equal(Imaging.ImageFormat.Jpeg, img.RawFormat)
        End Using
        CloseAllForms()
    End Sub

    ' The web form HTTP post answers with this, in place of the form service.
    Private Class FormService
        Inherits WebRequest
        Implements IWebRequestCreate
        ''' <summary>
        ''' This holds the URI of the last request created, which the test checks after the post.
        ''' </summary>
        Public Shared sAsked As String
        ''' <summary>
        ''' After RegisterPrefix, every request for a URI under the registered prefix is created
        ''' here instead of going out to the network.
        ''' </summary>
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            sAsked = uri.ToString
            Return New FormService
        End Function
        ''' <summary>
        ''' Every request gets the same reply, whatever it sent.
        ''' </summary>
        Public Overrides Function GetResponse() As WebResponse
            Return New Reply
        End Function
        Private Class Reply
            Inherits WebResponse
            Public Overrides Function GetResponseStream() As Stream
                Return New MemoryStream(System.Text.Encoding.UTF8.GetBytes("Your response has been recorded."))
            End Function
        End Class
    End Class

    <Fact>
    Public Sub U1_LinksThatOpenFormsOrPost_BulkEditLiveTrackerBulkTransferAndHTTPPost()
        Dim sRoot As String = NewDataRoot()
        Dim sServers As String = UseTestServers()
        Dim f As frmUtils = ShowUtils()
        ' Bulk Edit and the live-tracker link are only checked to open exactly one window of their
        ' form.
        Click(f.lnkBulkEdit)
        Assert.Single(Application.OpenForms.OfType(Of frmBulkUpdate))
        Click(f.LinkLabel15)
        Assert.Single(Application.OpenForms.OfType(Of frmLiveTracker))

        ' HTTP post: the web form's answer is shown.
        WebRequest.RegisterPrefix("https://docs.google.com/", New FormService)
        ' The reply body is shown as a message, and the test checks that message.
        Assert.Equal({"Your response has been recorded."}, Click(f.LinkLabel7))
        ' Only the start of the requested URI is checked.
        Assert.StartsWith("https://docs.google.com/forms/d/YOUR_FORM_ID/formResponse?entry.562665062=XYZ", FormService.sAsked)

        ' Bulk Transfer: every file but .tmp comes down from the cloud folder and leaves it. The
        ' target must be a drive path (hold a colon).
        Dim sJob As String = Guid.NewGuid.ToString("N")
        ' A fresh job folder on the shared test servers keeps runs from seeing each other's files.
        Write(sServers & "/Cloud/" & sJob & "/Job1.JFL", "{Name:""Job1""},")
        Write(sServers & "/Cloud/" & sJob & "/Job2.tmp", "")
        ' The colon here is part of a folder name inside the data root.
        Dim sTarget As String = sRoot & "/C:/Transfer"
        Directory.CreateDirectory(sTarget)
        Click(f.lnkTransfer)
        ' The link opens exactly one transfer form, which is then filled in and started as a user
        ' would.
        Dim t As frmTransfer = Application.OpenForms.OfType(Of frmTransfer).Single
        t.txtAccount.Text = "fenne"
        t.txtSource.Text = "/" & sJob
        t.txtTarget.Text = sTarget
        t.btnTransferFromCloud.PerformClick()
        ' Status is polled every 100 ms for up to 20 seconds. If it never reads "Cloud Retrieval
        ' Complete", the assertions below report what was left behind.
        Dim dtEnd As Date = Date.Now.AddSeconds(20)
        Do While t.lblStatus.Text <> "Cloud Retrieval Complete" And Date.Now < dtEnd
            pelritoUtils.pauseForMilliSecs(100)
        Loop
        Assert.Equal("{Name:""Job1""},", File.ReadAllText(sTarget & "/Job1.JFL").Trim)
        ' After the transfer, only the .tmp file remains in the cloud folder.
        Assert.Equal({"Job2.tmp"}, Directory.GetFiles(sServers & "/Cloud/" & sJob).Select(Function(s) Path.GetFileName(s)))
        ' Only Job1.JFL arrives, so the .tmp file was not copied down.
        Assert.Single(Directory.GetFiles(sTarget))
        CloseAllForms()
    End Sub

End Class
