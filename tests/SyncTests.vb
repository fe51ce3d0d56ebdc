Imports System.Data.SQLite
Imports System.Reflection

' Y1-Y7: the sync view as frmMain hosts it, ticked by hand, with a folder standing for the device
' (DEVICEFOLDER) and the local FTP and tracker servers of stubs/servers.sh.
Public Class SyncTests

    ''' <summary>
    ''' These fields are set by ShowSync, so each test calls it before using the other helpers.
    ''' </summary>
    Private _sRoot As String
    Private _sDevice As String
    Private _sData As String
    Private _sServers As String

    ' A fresh data root with the settings ("KEY=value") and the local servers, a device of user
    ' bob, and the main window showing its sync view (its timer stopped, so that only the test
    ' ticks it).
    Private Function ShowSync(ParamArray aSettings() As String) As viewDeskTopSync
        _sRoot = NewDataRoot()
        _sServers = UseTestServers()
        For Each s As String In aSettings
            ' Each argument is "KEY=value"; for example "FTPCHECKINTERVAL=0.4" stores 0.4 under
            ' FTPCHECKINTERVAL.
            pelritoUtils.SetConfigSetting(s.Split("="c)(0), s.Split("="c)(1))
        Next
        ' The desktop data folder is read after the settings are written, under the fresh root.
        _sData = pelritoUtils.GetMyDaldarixDesktopDataFolder()
        _sDevice = _sRoot & "/Device"
        ' The device folder gets the layout the sync looks for: an OutBox, a Forms folder and a
        ' K-Config naming the device's user, whose name picks the per-user Inbox, Outbox and Sent
        ' folders.
        Directory.CreateDirectory(_sDevice & "/My Documents/K-Matic/OutBox")
        Directory.CreateDirectory(_sDevice & "/My Documents/K-Matic/Forms")
        File.WriteAllText(_sDevice & "/My Documents/K-Matic/K-Config.txt", "USERNAME:""bob"",")
        ' DEVICEFOLDER points the sync at this folder as the connected device.
        Environment.SetEnvironmentVariable("DEVICEFOLDER", _sDevice)
        Dim f As New frmMain
        f.Show()
        ' The sync page is selected and shown before its timer is stopped, so no pass runs except
        ' those the test calls.
        f.tabViews.SelectedTab = f.viewSync.Parent
        Application.DoEvents()
        f.viewSync.TimerAutoMate.Enabled = False
        Return f.viewSync
    End Function

    Private Function WriteJob(sFile As String, sUser As String, ParamArray aLines() As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        ' The first line is the job header, named after the file; the given feature lines follow.
        File.WriteAllLines(sFile, {ExportHelper.mkJobHeader(Path.GetFileNameWithoutExtension(sFile), sUser)}.Concat(aLines))
        Return sFile
    End Function

    Private Function Feature(sFOID As String, sEdited As String, Optional sMore As String = "") As String
        ' sMore goes just before _EDITTED, so it must end with its own comma. An empty sFOID
        ' writes an empty _FOID, as Y5 needs.
        Return "{_CLASS:""Sign"",_FOID:""" & sFOID & """,_GEOM:""POINT(100 200)"",_STYLE:""Red,2""," & sMore & "_EDITTED:""" & sEdited & """},"
    End Function

    Private Function KDB(sSQL As String) As String
        Using cn As New SQLiteConnection("Data Source=" & _sData & "/K-DB.sqlite")
            cn.Open()
            Using cmd As New SQLiteCommand(sSQL, cn)
                ' ExecuteScalar gives the first column of the first row. Convert.ToString turns a
                ' missing row or a NULL into "", so a missing job compares as an empty string.
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ' Every message the tracker stand-in holds for sTo.
    Private Function Mail(sTo As String) As String
        ' A mail matches when its text contains "To: " followed by the address; the matches are
        ' joined with line feeds.
        Return String.Join(vbLf, Directory.GetFiles(_sServers & "/Mailbox").Select(Function(s) File.ReadAllText(s)).Where(Function(s) s.Contains("To: " & sTo)))
    End Function

    Private Sub ClickLink(view As viewDeskTopSync, sHandler As String)
        ' Link handlers are invoked with no sender and no event arguments.
        GetType(viewDeskTopSync).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view, {Nothing, Nothing})
    End Sub

    <Fact>
    Public Sub Y1_OutboxJobsAndFormsGoToANewlyConnectedDevice()
        ' ACTIVESYNC=1 turns on the exchange with the device folder.
        Dim view As viewDeskTopSync = ShowSync("ACTIVESYNC=1")
        WriteJob(_sData & "/Outbox/bob/Job1.JFL", "bob", Feature("S1", "10/12/2026 09:00:00"))
        File.WriteAllText(_sData & "/Outbox/bob/Job2.ZFL", "zipped")
        Dim sForms As String = pelritoUtils.GetMyDaldarixFormsFolder()
        File.WriteAllText(sForms & "/Sign.JSN", "{FeatureType:""Point""},")
        File.WriteAllText(sForms & "/Audit.txt", "v1")
        Dim sDeviceForms As String = _sDevice & "/My Documents/K-Matic/Forms"
        ' The device's audit file matches the desktop's, so the first pass must send no forms.
        File.WriteAllText(sDeviceForms & "/Audit.TXT", "v1")
        ' A newly connected device brings the sync page forward.
        Dim f As frmMain = view.TopLevelControl
        ' Another tab is selected first, so that the sync page coming forward can be seen.
        f.tabViews.SelectedIndex = 0

        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.Same(view.Parent, f.tabViews.SelectedTab)
        ' A .JFL goes into MobileData under a folder named after the job, and a .ZFL into the
        ' device Inbox. Both then move from the Outbox to Sent.
        Assert.True(File.Exists(_sDevice & "/My Documents/K-Matic/MobileData/Job1/Job1.JFL"))
        Assert.True(File.Exists(_sDevice & "/My Documents/K-Matic/Inbox/Job2.ZFL"))
        Assert.Equal({"Job1.JFL", "Job2.ZFL"}, Directory.GetFiles(_sData & "/Sent/bob").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Empty(Directory.GetFiles(_sData & "/Outbox/bob"))
        Assert.Contains("Job1 (Sent to bob)", view.lstSent.Items.Cast(Of String))
        ' The audits match, so no form was sent.
        Assert.False(File.Exists(sDeviceForms & "/Sign.JSN"))

        ' The same device is not synced again on the next tick; once it has been away and comes
        ' back, the forms whose audit differs are sent.
        File.WriteAllText(sForms & "/Audit.txt", "v2")
        WriteJob(_sData & "/Outbox/bob/Job3.JFL", "bob", Feature("S3", "10/12/2026 09:00:00"))
        ' The device is still connected from the last pass, so Job3 stays in the Outbox.
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.True(File.Exists(_sData & "/Outbox/bob/Job3.JFL"))
        ' One pass with the device folder moved away counts as a disconnect, so the pass after it
        ' treats the device as newly connected.
        Directory.Move(_sDevice, _sDevice & "-away")
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Directory.Move(_sDevice & "-away", _sDevice)
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.False(File.Exists(_sData & "/Outbox/bob/Job3.JFL"))
        ' The audits now differ, so the forms are sent and the device's audit file is overwritten
        ' with the desktop's.
        Assert.True(File.Exists(sDeviceForms & "/Sign.JSN"))
        Assert.Equal("v2", File.ReadAllText(sDeviceForms & "/Audit.TXT"))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y3_JobsPhotosAndSessionsComeFromTheDeviceWithTheirToDoMarkers()
        ' FEATUREAUTOEXPORT adds feature-export markers; MAINTAINDB=0 means no .inxreq markers
        ' appear.
        Dim view As viewDeskTopSync = ShowSync("ACTIVESYNC=1", "FEATUREAUTOEXPORT=1", "MAINTAINDB=0")
        Dim sOutBox As String = _sDevice & "/My Documents/K-Matic/OutBox"
        ' Survey1's header carries a JobType and its feature references a photo.
        File.WriteAllLines(sOutBox & "/Survey1.JFL", {"{Name:""Survey1"",User:""bob"",JobType:""Road Survey""},", Feature("S1", "10/12/2026 09:00:00", "Photo:""P1.JPG"",")})
        WriteJob(sOutBox & "/Job2.JFL", "bob", Feature("S2", "10/12/2026 09:00:00"))
        File.WriteAllText(sOutBox & "/P1.JPG", "jpeg")
        File.WriteAllText(sOutBox & "/Base1.SSF", "gps")

        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' The whole device OutBox is taken: photos go to the image library, .SSF files to the
        ' post-processing folder, and jobs to the user's Inbox.
        Assert.Empty(Directory.GetFiles(sOutBox))
        Assert.True(File.Exists(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/P1.JPG"))
        Assert.True(File.Exists(pelritoUtils.GetMyDaldarixDesktopPostProFolder() & "/Base1.SSF"))
        ' A survey job is marked for export whatever AUTOEXPORT says; MAINTAINDB "0" marks none
        ' for the DB.
        Assert.Equal({"Job2.featureexporeq", "Job2.JFL", "Survey1.exporeq", "Survey1.featureexporeq", "Survey1.JFL"},
                     Directory.GetFiles(_sData & "/Inbox/bob").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.OrdinalIgnoreCase))
        ' Both sides are sorted, so the order jobs are received in does not matter.
        Assert.Equal({"Survey1 (Retrieved from bob)", "Job2 (Retrieved from bob)"}.OrderBy(Function(s) s), view.lstReceived.Items.Cast(Of String).OrderBy(Function(s) s))
        ' Three export markers wait: Survey1.exporeq and the two .featureexporeq files. The one
        ' .SSF waits for post-processing.
        Assert.Contains("To export: 3", view.lblQueueStatus.Text)
        Assert.Contains("To post-process: 1", view.lblQueueStatus.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y2_OutboxJobsAndGlobalFilesGoToTheCloudWithStatusAndMessage()
        ' FTPCHECKINTERVAL=0 checks the cloud on every pass.
        Dim view As viewDeskTopSync = ShowSync("CLOUDSYNC=1", "FTPCHECKINTERVAL=0")
        ' A GUID-based user name gives the run cloud and mailbox entries of its own.
        Dim sUser As String = "u" & Guid.NewGuid.ToString("N")
        WriteJob(_sData & "/Outbox/" & sUser & "/JobA.JFL", sUser, Feature("A1", "10/12/2026 09:00:00"), Feature("A2", "10/12/2026 09:05:00"))
        ' A file that is not a job stays out of the cloud.
        File.WriteAllText(_sData & "/Outbox/" & sUser & "/notes.txt", "not a job")
        ' Files in Outbox/GlobalSync go to the cloud's GlobalSync unchanged.
        File.WriteAllText(_sData & "/Outbox/GlobalSync/K-FormMatrix.txt", "Job|Sign|" & sUser & "=True")

        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.True(File.Exists(_sServers & "/Cloud/" & sUser & "/JobA.JFL"))
        Assert.False(File.Exists(_sServers & "/Cloud/" & sUser & "/notes.txt"))
        Assert.Equal("Job|Sign|" & sUser & "=True", File.ReadAllText(_sServers & "/Cloud/GlobalSync/K-FormMatrix.txt"))
        Assert.True(File.Exists(_sData & "/Sent/" & sUser & "/JobA.JFL"))
        Assert.True(File.Exists(_sData & "/Sent/GlobalSync/K-FormMatrix.txt"))
        ' The job is recorded as Sent with an assigned count of 2, one per feature in JobA.
        Assert.Equal("Sent|2", KDB("SELECT jobstatus || '|' || AssignedCount FROM tblJobs WHERE jobname='JobA'"))
        Assert.Contains("A job has been allocated", Mail(sUser))
        ' The Cache folder must be empty once the pass ends.
        Assert.Empty(Directory.GetFiles(pelritoUtils.GetMyDaldarixFolder() & "/Cache"))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y4_FieldUploadsComeFromTheCloudAndLoadAsReceived()
        Dim view As viewDeskTopSync = ShowSync("CLOUDSYNC=1", "FTPCHECKINTERVAL=0", "MAINTAINDB=1")
        Dim sUser As String = "u" & Guid.NewGuid.ToString("N")
        ' The cloud holds each user's uploads under Inbox/<user>.
        Dim sRemote As String = _sServers & "/Cloud/Inbox/" & sUser
        WriteJob(sRemote & "/JobB.JFL", sUser, Feature("B1", "10/12/2026 09:00:00", "Photo:""PB.JPG"","))
        File.WriteAllText(sRemote & "/PB.JPG", "jpeg")

        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' The remote folder is emptied; the job goes to the local Inbox and its photo to the image
        ' library.
        Assert.Empty(Directory.GetFiles(sRemote))
        Assert.True(File.Exists(_sData & "/Inbox/" & sUser & "/JobB.JFL"))
        Assert.True(File.Exists(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/PB.JPG"))
        Assert.Contains("JobB (Retrieved from " & sUser & "'s cloud)", view.lstReceived.Items.Cast(Of String))
        ' With MAINTAINDB=1 the job is loaded into K-DB as Received, and its features are tagged
        ' with the user they came from.
        Assert.Equal("Received", KDB("SELECT jobstatus FROM tblJobs WHERE jobname='JobB'"))
        Assert.Equal(sUser, KDB("SELECT username FROM tblFeatures WHERE foid='B1'"))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y5_OutboxFilesBecomeJobsAndReceivedJobsAreExported()
        ' VALIDATEFOIDFIELD names the attribute that fills an empty FOID, SERVERMODE with IISROOT
        ' makes server download copies, and ADMINEMAIL with SENDARRIVALNOTIFICATION mails a link
        ' under IISSERVERURL.
        Dim view As viewDeskTopSync = ShowSync("AUTOEXPORT=1", "MAINTAINDB=1", "FEATUREAUTOEXPORT=1", "VALIDATEFOIDFIELD=AssetID", "SERVERMODE=1",
                                               "ADMINEMAIL=admin@example.org", "SENDARRIVALNOTIFICATION=1", "IISSERVERURL=http://portal")
        pelritoUtils.SetConfigSetting("IISROOT", _sRoot & "/iis")
        Directory.CreateDirectory(_sData & "/Outbox/bob")
        ' A CSV in a user's Outbox becomes a job named after the file plus today's date as ddMMM,
        ' and the CSV moves to Recycle.
        File.WriteAllLines(_sData & "/Outbox/bob/poles.csv", {"Easting,Northing,Height", "10,20,9"})
        File.WriteAllText(pelritoUtils.GetFormFilePath("Sign"), "{FeatureType:""Point"",FeatureStyling:""Red,2"",AutoExportList:""KML+TAB""},")
        Dim sInbox As String = _sData & "/Inbox/bob"
        ' Job6 holds a Sign with an empty FOID and AssetID "A6", plus a Pole, with all three
        ' request markers.
        WriteJob(sInbox & "/Job6.JFL", "bob", Feature("", "10/12/2026 09:00:00", "AssetID:""A6"","), "{_CLASS:""Pole"",_FOID:""P6"",_GEOM:""POINT(1 2)"",Height:""9""},")
        File.WriteAllText(sInbox & "/Job6.exporeq", "")
        File.WriteAllText(sInbox & "/Job6.featureexporeq", "")
        File.WriteAllText(sInbox & "/Job6.inxreq", "")

        view.TimerAutoMate_Tick(Nothing, Nothing)
        Dim sJob As String = Directory.GetFiles(_sData & "/Outbox/bob", "*.JFL").Single()
        Assert.Equal("poles_" & Date.Now.ToString("ddMMM"), Path.GetFileNameWithoutExtension(sJob))
        Assert.Contains("Height:""9""", File.ReadAllText(sJob))
        Assert.True(File.Exists(_sData & "/Recycle/bob/poles.csv"))

        ' The job export: CSV, the job kept as .exported with its empty FOID filled, the request
        ' gone, a copy for the server download and the administrator told where it is.
        Dim sExports As String = ExportHelper.GetExportFolder()
        Assert.Contains("A6", File.ReadAllLines(sExports & "/Job6.CSV")(1))
        Assert.False(File.Exists(sInbox & "/Job6.JFL"))
        Assert.Contains("_FOID:""A6""", File.ReadAllText(sInbox & "/Job6.exported"))
        ' The "*req" pattern matches all three marker kinds, so none may remain.
        Assert.Empty(Directory.GetFiles(sInbox, "*req"))
        Assert.Contains("Job6 (Converted for bob)", view.lstReceived.Items.Cast(Of String))
        ' The job was loaded into K-DB before the export, which marked its features.
        Assert.Equal("1", KDB("SELECT exported FROM tblFeatures WHERE foid='P6'"))
        ' Each download copy goes into one new folder under IISROOT, and the folder's name forms
        ' the link mailed to the administrator.
        Dim sKey As String = Path.GetFileName(Directory.GetDirectories(_sRoot & "/iis").Single())
        Assert.True(File.Exists(_sRoot & "/iis/" & sKey & "/Job6.CSV"))
        Assert.Contains("http://portal/" & sKey, Mail("admin@example.org"))
        ' The feature export: the signs alone, from the exported job, as KML and TAB.
        Dim sKML As String = File.ReadAllText(sExports & "/Sign.KML")
        Assert.Contains("A6", sKML)
        Assert.DoesNotContain("P6", sKML)
        Assert.True(File.Exists(sExports & "/Sign.TAB"))

        ' A DOCX export takes each feature's map from the main window.
        pelritoUtils.SetConfigSetting("AUTOEXPORT", "5")
        WriteJob(sInbox & "/Job9.JFL", "bob", Feature("S9", "10/12/2026 09:00:00"))
        File.WriteAllText(sInbox & "/Job9.exporeq", "")
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Using doc As DocumentFormat.OpenXml.Packaging.WordprocessingDocument = DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(sExports & "/S9.docx", False)
            Assert.Single(doc.MainDocumentPart.ImageParts)
        End Using
        Assert.True(File.Exists(sInbox & "/Job9.exported"))
        CloseAllForms()
    End Sub

    ' Files from other programs have lower-case or upper-case extensions: each set is found, read
    ' and moved whole.
    <Fact>
    Public Sub Y5_LowerCaseShapefileAndMapInfoSetsAreConvertedOnceAndLeaveTheOutbox()
        Dim view As viewDeskTopSync = ShowSync()
        Dim sOutbox As String = _sData & "/Outbox/bob"
        Directory.CreateDirectory(sOutbox & "/Road1")
        Dim pt As New NetTopologySuite.Geometries.Point(5, 6)
        ' The shapefile set is written with lower-case names; copying it with upper-cased names
        ' gives a second set.
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures({New NetTopologySuite.Features.Feature(pt, New NetTopologySuite.Features.AttributesTable From {{"Kind", "Valve"}})}, sOutbox & "/Road1/pipes.shp", Nothing, Nothing)
        Directory.CreateDirectory(sOutbox & "/Road2")
        For Each sFile As String In Directory.GetFiles(sOutbox & "/Road1")
            File.Copy(sFile, sOutbox & "/Road2/" & Path.GetFileName(sFile).ToUpper)
        Next
        File.WriteAllLines(sOutbox & "/parks.mif", {"Version 300", "Delimiter "",""", "Columns 1", "  Name Char(10)", "Data", "Point 1 2"})
        File.WriteAllLines(sOutbox & "/parks.mid", {"""Oak"""})

        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' Three sets are converted: the Road1 folder, the Road2 folder and the parks MIF/MID pair.
        Assert.Contains("3 File(s) Converted in bob's Outbox", view.textProgress.Text)
        Assert.Contains("Valve", File.ReadAllText(sOutbox & "/Road1.JFL"))
        Assert.Contains("PIPES", File.ReadAllText(sOutbox & "/Road2.JFL"))
        ' The MIF job's name starts with the file name, followed by a suffix.
        Assert.Contains("Oak", File.ReadAllText(Directory.GetFiles(sOutbox, "parks_*.JFL").Single()))
        ' The pair moves to Recycle, and the Road1 folder moves there with all three of its files.
        Assert.Equal({"parks.mid", "parks.mif"}, Directory.GetFiles(_sData & "/Recycle/bob").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.Equal(3, Directory.GetFiles(_sData & "/Recycle/bob/Road1").Length)
        Assert.False(File.Exists(sOutbox & "/Road1/pipes.shp"))
        ' The converted sources have left the Outbox, so a second pass converts nothing.
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.DoesNotContain("Converted", view.textProgress.Text)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y5_TheServerDownloadHoldsTheJobsShapefileAndMapInfoExports()
        Dim view As viewDeskTopSync = ShowSync("SERVERMODE=1")
        pelritoUtils.SetConfigSetting("IISROOT", _sRoot & "/iis")
        ' AUTOEXPORT 3 gives the shapefile export and 4 the MapInfo export, each run on its own
        ' pass.
        For Each sFormat As String In {"3", "4"}
            pelritoUtils.SetConfigSetting("AUTOEXPORT", sFormat)
            WriteJob(_sData & "/Inbox/bob/Job" & sFormat & ".JFL", "bob", Feature("S" & sFormat, "10/12/2026 09:00:00"))
            File.WriteAllText(_sData & "/Inbox/bob/Job" & sFormat & ".exporeq", "")
            view.TimerAutoMate_Tick(Nothing, Nothing)
        Next
        ' Each download holds its job and what its export wrote, named after the class.
        Dim lstCopies As List(Of String) = Directory.GetDirectories(_sRoot & "/iis").Select(Function(d) String.Join(",", Directory.GetFiles(d).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))).OrderBy(Function(s) s).ToList()
        Assert.Equal({"Job3.JFL,Sign.cpg,Sign.dbf,Sign.shp,Sign.shx", "Job4.JFL,Sign.MID,Sign.MIF"}, lstCopies)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub E2_ACommittedAutoPublishClassIsPublishedToTheCloud()
        Dim view As viewDeskTopSync = ShowSync("MAINTAINDB=1", "COMPANY=acme")
        Using cn As New SQLiteConnection("Data Source=" & _sData & "/Poles.sqlite")
            cn.Open()
            Call New SQLiteCommand("CREATE TABLE poles(foid TEXT, geom TEXT, Height TEXT)", cn).ExecuteNonQuery()
        End Using
        ' These details differ from the Y7 sources only in the ninth argument, True here.
        Call New DesktopExternalDataSource().SaveConnectionDetails("AutoPole", "SQLITE", "<DESKTOPDATA>\Poles.sqlite", "poles", "foid", "geom", "", "", True, False, "", False)
        WriteJob(_sData & "/Inbox/bob/JobP.JFL", "bob", "{_CLASS:""AutoPole"",_FOID:""P1"",_GEOM:""POINT(5 5)"",Height:""9"",_EDITTED:""10/12/2026 09:00:00""},")
        File.WriteAllText(_sData & "/Inbox/bob/JobP.inxreq", "")
        Dim sZip As String = _sServers & "/Cloud/public/AutoPole-Package.ZIP"
        ' Any package left by an earlier run is removed, so the zip read below was made by this
        ' pass.
        File.Delete(sZip)
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sZip)
            ' The package's file names start with the COMPANY setting in upper case: "acme" gives
            ' "ACME-AutoPole.shp".
            Assert.Contains("ACME-AutoPole.shp", z.EntryFileNames.Select(Function(s) Path.GetFileName(s)))
        End Using
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y6_ReceivedJobsLoadOldestFirstAsReceivedOrFinished()
        Dim view As viewDeskTopSync = ShowSync("MAINTAINDB=1", "JOBBASEDIMAGES=1", "AUTOEXPORT=1")
        Dim sInbox As String = _sData & "/Inbox/bob"
        Directory.CreateDirectory(sInbox)
        ' Job7 carries an emailto, a photo, and a closing FinishedTime record.
        File.WriteAllLines(sInbox & "/Job7.JFL", {"{Name:""Job7"",User:""bob"",emailto:""office@example.org""},",
                           Feature("S7", "11/12/2026 09:00:00", "Photo:""P7.JPG"","), "{FinishedTime:""11/12/2026 10:00:00""},"})
        ' The same feature edited earlier in another job: the newer edit is loaded last and wins.
        WriteJob(sInbox & "/Job8.JFL", "bob", Feature("S7", "10/12/2026 09:00:00"))
        File.WriteAllText(sInbox & "/Job7.inxreq", "")
        File.WriteAllText(sInbox & "/Job8.inxreq", "")
        ' The photo sits at the image library's root; with JOBBASEDIMAGES it ends up under a
        ' folder named after its job.
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/P7.JPG", "jpeg")
        ' A job exported first (Convert Now) is loaded from its exported copy.
        WriteJob(sInbox & "/Job10.JFL", "bob", Feature("S10", "09/12/2026 09:00:00"))
        File.WriteAllText(sInbox & "/Job10.exporeq", "")
        File.WriteAllText(sInbox & "/Job10.inxreq", "")
        ' Convert Now runs the export at once, leaving Job10.exported, which the pass then loads.
        ClickLink(view, "lnkConvert_LinkClicked")
        Assert.True(File.Exists(sInbox & "/Job10.exported"))

        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' A FinishedTime record makes a job Finished; the others are Received.
        Assert.Equal("Finished", KDB("SELECT jobstatus FROM tblJobs WHERE jobname='Job7'"))
        Assert.Equal("Received", KDB("SELECT jobstatus FROM tblJobs WHERE jobname='Job8'"))
        Assert.Equal("Received", KDB("SELECT jobstatus FROM tblJobs WHERE jobname='Job10'"))
        ' S7 ends up in Job7, whose edit is later, so loading oldest first leaves the newest edit.
        Assert.Equal("Job7", KDB("SELECT job FROM tblFeatures WHERE foid='S7'"))
        Assert.True(File.Exists(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder() & "/Job7/P7.JPG"))
        Assert.Empty(Directory.GetFiles(sInbox, "*.inxreq"))
        ' The job's emailto gets the job as a TAB table.
        Assert.Contains("S7" & vbTab, Mail("office@example.org"))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub Y7_OneTickRunsOnlyTheStepsItsSettingsEnable()
        ' The cloud is checked every second tick (0.4 minutes of 10 s ticks) once switched on.
        Dim view As viewDeskTopSync = ShowSync("FTPCHECKINTERVAL=0.4")
        Dim sUser As String = "u" & Guid.NewGuid.ToString("N")
        ' The device job must stay put, since ACTIVESYNC is never set here.
        WriteJob(_sDevice & "/My Documents/K-Matic/OutBox/JobD.JFL", "bob", Feature("D1", "10/12/2026 09:00:00"))
        WriteJob(_sData & "/Outbox/" & sUser & "/JobC.JFL", sUser, Feature("C1", "10/12/2026 09:00:00"))
        WriteJob(_sData & "/Inbox/bob/JobE.JFL", "bob", Feature("E1", "10/12/2026 09:00:00"), "{_CLASS:""Pole"",_FOID:""P1"",_GEOM:""POINT(5 5)"",Condition:""Bad"",_EDITTED:""10/12/2026 09:00:00""},")
        File.WriteAllText(_sData & "/Inbox/bob/JobE.inxreq", "")
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopPostProFolder() & "/Base1.SSF", "gps")
        pelritoUtils.SetConfigSetting("PPIN", _sRoot & "/PPIN")
        ' This CSV in the Outbox is converted on the first pass, with nothing else enabled.
        File.WriteAllLines(_sData & "/Outbox/" & sUser & "/points.csv", {"Easting,Northing,Type", "1,2,Stop"})
        ' An assignment source whose next job goes to dave's outbox, and a source of poles.
        Using cn As New SQLiteConnection("Data Source=" & _sData & "/Jobs.sqlite")
            cn.Open()
            ' One SQLite file holds both sources: an unsent job row assigned by its Inspector
            ' column, and the pole JobE reports as "Bad".
            Using cmd As New SQLiteCommand("CREATE TABLE jobs(id INTEGER, geom TEXT, Inspector TEXT, Sent TEXT); INSERT INTO jobs VALUES(7,'POINT(1 2)','dave',NULL);" &
                                           "CREATE TABLE poles(foid TEXT, geom TEXT, Condition TEXT); INSERT INTO poles VALUES('P1','POINT(5 5)','Good')", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim ds As New DesktopExternalDataSource
        ds.SaveConnectionDetails("Jobs", "SQLITE", "<DESKTOPDATA>\Jobs.sqlite", "jobs", "id", "geom", "", "", False, False, "", False)
        ds.SaveConnectionDetails("Pole", "SQLITE", "<DESKTOPDATA>\Jobs.sqlite", "poles", "foid", "geom", "", "", False, False, "", False)
        ' The queries file is replaced by a single query; AUTOASSIGNMENTQUERY selects it by NAME.
        File.WriteAllText(pelritoUtils.GetMyDesktopQueriesFile(), "{" & vbCrLf & "NAME:""Next job"",DATASOURCE:""Jobs"",QUERY:""SELECT id,geom,Inspector FROM jobs WHERE Sent IS NULL"",},")
        pelritoUtils.SetConfigSetting("AUTOASSIGNMENTQUERY", "Next job")

        ' Nothing switched on: only the outbox conversion runs, and the queue is counted.
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.True(File.Exists(_sDevice & "/My Documents/K-Matic/OutBox/JobD.JFL"))
        Assert.True(File.Exists(_sData & "/Outbox/" & sUser & "/JobC.JFL"))
        Assert.True(File.Exists(_sData & "/Inbox/bob/JobE.inxreq"))
        Assert.False(Directory.Exists(_sData & "/Outbox/dave"))
        ' The converted CSV is the only file in the user's Recycle folder, and the .SSF stays,
        ' because post-processing is off.
        Assert.Single(Directory.GetFiles(_sData & "/Recycle/" & sUser))
        Assert.Single(Directory.GetFiles(pelritoUtils.GetMyDaldarixDesktopPostProFolder()))
        Assert.Equal("2", view.lblWaitingCount.Text)
        ' JobE's .inxreq is the one job waiting to load.
        Assert.Contains("To load: 1", view.lblQueueStatus.Text)

        ' The cloud, the DB load with the commit to the sources, auto-assign and post-processing
        ' on; the device stays off.
        pelritoUtils.SetConfigSetting("CLOUDSYNC", "1")
        pelritoUtils.SetConfigSetting("MAINTAINDB", "1")
        ClickLink(view, "lnkAutoImport_LinkClicked")
        ClickLink(view, "lnkPostrPro_LinkClicked")
        ' The auto-import link toggles auto-assignment and shows its state in its text.
        Assert.Equal("AutoAssign: Active", view.lnkAutoImport.Text)
        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' Post-processing copies the .SSF into the PPIN folder.
        Assert.True(File.Exists(_sRoot & "/PPIN/Base1.SSF"))
        Using cn As New SQLiteConnection("Data Source=" & _sData & "/Jobs.sqlite")
            cn.Open()
            ' Committing JobE writes its Pole's Condition back to the source, replacing "Good".
            Assert.Equal("Bad", New SQLiteCommand("SELECT Condition FROM poles", cn).ExecuteScalar())
        End Using
        Assert.True(view.lnkViewQA.Visible)
        Assert.True(File.Exists(_sServers & "/Cloud/" & sUser & "/JobC.JFL"))
        Assert.Empty(Directory.GetFiles(_sData & "/Outbox/" & sUser))
        Assert.Equal("Received", KDB("SELECT jobstatus FROM tblJobs WHERE jobname='JobE'"))
        Assert.True(File.Exists(_sDevice & "/My Documents/K-Matic/OutBox/JobD.JFL"))
        ' The assigned job is named after the source and the row's id, "Jobs-7", in the
        ' Inspector's Outbox.
        Assert.True(File.Exists(_sData & "/Outbox/dave/Jobs-7.JFL"))
        ' This pass is not a cloud pass, so the new job is not uploaded yet.
        view.TimerAutoMate_Tick(Nothing, Nothing)
        Assert.True(File.Exists(_sData & "/Outbox/dave/Jobs-7.JFL"))
        ' dave's job goes on the next cloud tick, and no second assignment is made.
        view.TimerAutoMate_Tick(Nothing, Nothing)
        ' The next cloud pass uploads it, and no second job file appears for the same row.
        Assert.Empty(Directory.GetFiles(_sData & "/Outbox/dave"))
        ' With nothing waiting, the waiting count is hidden.
        Assert.False(view.lblWaitingCount.Visible)
        CloseAllForms()
    End Sub

End Class
