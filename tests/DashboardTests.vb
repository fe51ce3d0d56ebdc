Imports System.Windows.Forms.DataVisualization.Charting

' D1, D2: the dashboard's charts and reports from a K-DB filled as the sync view fills it.
Public Class DashboardTests

    ' Job1 (ann, 4 sent, still coming in): 2 Lights on dtDay, 1 Sign the day before.
    ' Job2 (bob, 1 sent, finished): 1 Light on dtDay.
    Private Sub MakeJobs(dtDay As Date)
        NewDataRoot()
        For Each sForm As String In {"Light", "Sign", "JOBCARD"}
            ' Each of the three forms gets an empty form file before any job is recorded.
            File.WriteAllText(pelritoUtils.GetFormFilePath(sForm), "")
        Next
        Dim db As New pelritoDBaccess("")
        ' False gives the date part only; each feature's _EDITTED value appends a time after it,
        ' e.g. " 00:00:01".
        Dim sDay As String = pelritoUtils.StandardDate(dtDay, False)
        Dim sBefore As String = pelritoUtils.StandardDate(dtDay.AddDays(-1), False)
        ' Each array holds the job name, user, assigned count and final status, followed from
        ' index 4 by the JFL feature lines.
        For Each j In {({"Job1", "ann", "4", "Received", "{_CLASS:""Light"",_FOID:""L1"",_EDITTED:""" & sDay & " 00:00:01""},",
                         "{_CLASS:""Light"",_FOID:""L2"",_EDITTED:""" & sDay & " 00:00:02""},",
                         "{_CLASS:""Sign"",_FOID:""S1"",_EDITTED:""" & sBefore & " 10:00:00""},"}),
                       ({"Job2", "bob", "1", "Finished", "{_CLASS:""Light"",_FOID:""L3"",_EDITTED:""" & sDay & " 00:00:03""},"})}
            Dim sJFL As String = pelritoUtils.GetTempFolder() & "/" & j(0) & ".JFL"
            File.WriteAllLines(sJFL, j.Skip(4))
            ' The steps follow the sync order: register the user, mark the job Sent, store its
            ' assigned count, insert its features, then set the final status. Job1 is assigned 4
            ' and receives 3, which leaves 1 outstanding on the ongoing chart.
            db.UpdateUserDetails("", j(1), "", "", True)
            db.UpdateJobStatus(sJFL, j(1), "Sent")
            db.UpdateJobCount(sJFL, "AssignedCount", j(2), j(1))
            db.InsertJFLintoDB(sJFL, j(1))
            db.UpdateJobStatus(sJFL, j(1), j(3))
        Next
    End Sub

    ''' <summary>
    ''' Returns each point of a series as "label=value", with the point's own Label after a space
    ''' when it has one. A point with axis label "Light" and value 3 gives "Light=3".
    ''' </summary>
    Private Function Points(v As DashboardView, sChart As String, Optional iSeries As Integer = 0) As String()
        Return CType(v.Controls.Find(sChart, True)(0), Chart).Series(iSeries).Points.Select(Function(p) p.AxisLabel & "=" & p.YValues(0) & If(p.Label = "", "", " " & p.Label)).ToArray
    End Function

    ' A click as the user gives it (the view is not on screen, so PerformClick would not fire).
    Private Sub Click(c As Control)
        ' Calls the protected OnLinkClicked or OnClick by reflection. A LinkLabel's handler needs
        ' its first Link in the event arguments.
        Dim f = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        If TypeOf c Is LinkLabel Then
            GetType(LinkLabel).GetMethod("OnLinkClicked", f).Invoke(c, {New LinkLabelLinkClickedEventArgs(CType(c, LinkLabel).Links(0))})
        Else
            GetType(Control).GetMethod("OnClick", f).Invoke(c, {EventArgs.Empty})
        End If
    End Sub

    <Fact>
    Public Sub D1_ChartsFromKDBForTheChosenDayFeatureUserAndStatus()
        Dim dtDay As Date = #3/10/2025#
        MakeJobs(dtDay)
        Dim v As New DashboardView
        v.myInit()
        ' The totals page opens on the latest day recorded.
        Assert.Equal(dtDay, v.dtpickerFeatureFilter.Value.Date)
        ' The latest day holds the three Lights: 2 for Job1's user and 1 for Job2's.
        Assert.Equal({"Light=3"}, Points(v, "chartLocal"))
        Assert.Equal({"ann=2", "bob=1"}, Points(v, "chartLocal2"))

        ' One day earlier, only the Sign was edited.
        v.dtpickerFeatureFilter.Value = dtDay.AddDays(-1)
        Assert.Equal({"Sign=1"}, Points(v, "chartLocal"))
        ' With index 0, features from both days count, so each user's total includes all their
        ' features. Choosing Sign then narrows the per-user chart to the one user who edited it.
        v.cboFeatureFilter.SelectedIndex = 0
        Assert.Equal({"Light=3", "Sign=1"}, Points(v, "chartLocal"))
        Assert.Equal({"ann=3", "bob=1"}, Points(v, "chartLocal2"))
        v.cboFrontFilterFeature.SelectedItem = "Sign"
        Assert.Equal({"ann=1"}, Points(v, "chartLocal2"))

        ' Ongoing jobs: received and outstanding per job, filtered by status and user.
        Click(v.lnkOngoingReport)
        ' With index 3 both jobs show, and a finished job's label reads "Received & Finished". The
        ' second series holds outstanding counts: Job1 has 4 assigned minus 3 received, which is
        ' 1, and Job2 has 1 minus 1, which is 0.
        v.cboTaskStatusFilter.SelectedIndex = 3
        Assert.Equal({"Job1 (ann)=3 3 Received", "Job2 (bob)=1 1 Received & Finished"}, Points(v, "chartLocal3"))
        Assert.Equal({"=1 1 Outstanding", "=0"}, Points(v, "chartLocal3", 1))
        ' Index 2 keeps only the job whose status is still Received.
        v.cboTaskStatusFilter.SelectedIndex = 2
        Assert.Equal({"Job1 (ann)=3 3 Received"}, Points(v, "chartLocal3"))
        v.cboTaskStatusFilter.SelectedIndex = 3
        ' The user filter is applied on top of the status filter, which was restored to index 3
        ' first.
        v.cboUserFilter.SelectedItem = "bob"
        Assert.Equal({"Job2 (bob)=1 1 Received & Finished"}, Points(v, "chartLocal3"))
        ' A feature of interest counts that class only.
        v.cboUserFilter.SelectedIndex = 0
        ' With Sign as the feature of interest, Job1's received and outstanding counts drop from 3
        ' to 1.
        v.cboFilterFeature.SelectedItem = "Sign"
        Assert.Equal("Job1 (ann)=1 1 Received", Points(v, "chartLocal3")(0))
    End Sub

    <Fact>
    Public Sub D2_TodayReportAndDayLabelsWriteTheDaysTable()
        ' The jobs are dated today, so today's rows are marked Current True.
        MakeJobs(Date.Today)
        Dim v As New DashboardView
        v.myInit()
        Click(v.lnkTodayReport)
        Dim sToday As String = pelritoUtils.StandardDate(Date.Today, False)
        Dim sTemp As String = pelritoUtils.GetTempFolder()
        ' There is one row per user: the first and last edit times of the day, then a count per
        ' class in the header's column order. Job1's user has Lights edited at 00:00:01 and
        ' 00:00:02, so Start, End and Light read 00:00:01, 00:00:02 and 2.
        Assert.Equal({"Date,Current,User,Start,End,Light,Sign,",
                      sToday & ",True,ann,00:00:01,00:00:02,2,0,",
                      sToday & ",True,bob,00:00:03,00:00:03,1,0,"}, File.ReadAllLines(sTemp & "/TodaySummary.txt"))
        Assert.Contains("<tr><td>" & sToday & "</td><td>True</td><td>ann</td>", File.ReadAllText(sTemp & "/TodaySummary.html"))

        ' A day label picks that day from the same metrics.
        Click(v.lblDay1)
        Dim sYesterday As String = pelritoUtils.StandardDate(Date.Today.AddDays(-1), False)
        Assert.Equal({"Date,Current,User,Start,End,Light,Sign,",
                      sYesterday & ",False,ann,10:00:00,10:00:00,0,1,",
                      sYesterday & ",False,bob,,,0,0,"}, File.ReadAllLines(sTemp & "/TodaySummary.txt"))

        ' The progress report over a range: a page of chart images a day, the period and the totals.
        Click(v.btnTotals)
        v.cboFeatureFilter.SelectedIndex = 1
        v.dtpickerFeatureFilter.Value = Date.Today.AddDays(-1)
        v.dtpickerFeatureFilter2.Value = Date.Today
        Click(v.lnkReport)
        Dim sReports As String = sTemp & "/Reports/"
        Dim sPage As String = sReports & "Features-Progress" & pelritoUtils.ShortReadableDate(Date.Today.AddDays(-1)) & "-" & pelritoUtils.ShortReadableDate(Date.Today) & ".html"
        ' Each img line's first quoted value is a file name relative to the Reports folder, and
        ' each named file must exist.
        Dim sImages() As String = File.ReadAllLines(sPage).Where(Function(s) s.StartsWith("<img")).ToArray
        Assert.Equal(4, sImages.Length)
        For Each sImg As String In sImages
            Assert.True(File.Exists(sReports & sImg.Split(""""c)(1)), sImg)
        Next
    End Sub

    <Fact>
    Public Sub D4_RetrieveLatestDBUnpacksTheCloudsDBsZipIntoTheDesktopDataFolder()
        NewDataRoot()
        ' UseTestServers returns a folder path; DBs.zip is placed in its Cloud/public subfolder
        ' for DownloadZips to fetch.
        Dim sCloud As String = UseTestServers() & "/Cloud/public"
        Directory.CreateDirectory(sCloud)
        ' The office's latest K-DB, holding one feature, and another DB beside it.
        Dim sOffice As String = pelritoUtils.GetTempFolder() & "/office"
        Directory.CreateDirectory(sOffice)
        ' The office DB starts as a copy of the desktop K-DB, and the one inserted feature makes
        ' it differ from the desktop copy.
        File.Copy(pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/K-DB.sqlite", sOffice & "/K-DB.sqlite")
        File.WriteAllLines(sOffice & "/Job9.JFL", {"{_CLASS:""Light"",_FOID:""L9"",_EDITTED:""01/02/2025 10:00:00""},"})
        Assert.Equal(1, New pelritoDBaccess(sOffice & "/K-DB.sqlite").InsertJFLintoDB(sOffice & "/Job9.JFL", "ann"))
        File.WriteAllText(sOffice & "/Assets.sqlite", "assets")
        Using z As New Ionic.Zip.ZipFile
            ' An empty directory argument puts each file at the root of the zip.
            z.AddFile(sOffice & "/K-DB.sqlite", "")
            z.AddFile(sOffice & "/Assets.sqlite", "")
            z.Save(sCloud & "/DBs.zip")
        End Using

        Dim v As New DashboardView
        Dim f = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Both methods are private, so they are called by reflection; each returns a Boolean.
        Assert.True(GetType(DashboardView).GetMethod("DownloadZips", f).Invoke(v, Nothing))
        Assert.True(GetType(DashboardView).GetMethod("UnzipDownloadDBs", f).Invoke(v, Nothing))
        Dim sData As String = pelritoUtils.GetMyDaldarixDesktopDataFolder()
        ' The default DB now holds the office feature, so the unzip replaced the desktop K-DB with
        ' the zipped one.
        Assert.Contains("foid:L9", New pelritoDBaccess("").Query("SELECT foid FROM tblFeatures"))
        Assert.Equal("assets", File.ReadAllText(sData & "/DBs/Assets.sqlite"))
        ' With the cloud out of reach, the download fails.
        pelritoUtils.SetConfigSetting("FTPPORT", "1")
        Assert.False(GetType(DashboardView).GetMethod("DownloadZips", f).Invoke(v, Nothing))
    End Sub

End Class
