' Drives a dashboard control that switches between charts drawn from the local database, a web
' page loaded from a configured server, a local HTML table of one day's figures, and a
' job-progress panel. myInit must run first: it reads the company, key, server address and home
' page from configuration, then shows the home page through GotoOnlinePage. GotoOnlinePage hides
' every view, stores the page name in Me.Tag, and reveals only the view it builds. Chart data
' arrives from kmtDBaccess as comma-separated strings that LoadChartStats and LoadJobProgressChart
' turn into data points. Filter combo boxes are disabled while code fills or resets them, and
' their change handlers skip reloading in that state, so one setup step does not trigger several
' database reads.
Imports System.Math
Imports norbelor.GUI
Imports norbelor
Imports System.Windows.Forms.DataVisualization.Charting

Public Class DashboardView

    ''' <summary>
    ''' Holds a job name with a sent count and a returned count.
    ''' </summary>
    Private Class sJobSummary
        Public sJobName As String
        Public sSent As Integer
        Public sReturned As Integer
    End Class

    ''' <summary>
    ''' The key, server address and company are set by myInit and joined into the query string of
    ''' every online page, so myInit has to run before any button navigates.
    ''' </summary>
    Private _sKey As String = ""
    Private _sURL As String = ""
    Private _sCompany As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' GotoOnlinePage hides the browser before each navigation, and it becomes visible again only
    ''' here. If the loaded body holds either browser error text, it stays hidden. If reading the
    ''' document throws, the error is swallowed and the browser is shown anyway.
    ''' </summary>
    Private Sub myWebBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles myWebBrowser.DocumentCompleted
        Try
            If myWebBrowser.Document.Body.InnerText.Contains("Navigation to the webpage was canceled") Then
                Exit Sub
            End If
            If myWebBrowser.Document.Body.InnerText.Contains("This program cannot display the webpage") Then
                Exit Sub
            End If
        Catch
        End Try
        myWebBrowser.Visible = True
    End Sub

    ''' <summary>
    ''' Applies the hero colour to the four page buttons and greys the link labels, but only when
    ''' running as that console; otherwise the designer colours stay.
    ''' </summary>
    Private Sub PersonaliseMe()
        If isELTARELConsole() Then
            btnActivity.BackColor = GetHeroColor()
            btnLocations.BackColor = GetHeroColor()
            btnAssets.BackColor = GetHeroColor()
            btnTotals.BackColor = GetHeroColor()
            lnkFilter.LinkColor = Color.LightGray
            lnkReport.LinkColor = Color.LightGray
            lnkTodayReport.LinkColor = Color.LightGray
            lnkOngoingReport.LinkColor = Color.LightGray
        End If
    End Sub

    ''' <summary>
    ''' Reads configuration, shows the page buttons, fills the front feature filter and opens the
    ''' configured home page. GotoOnlinePage depends on the fields set here.
    ''' </summary>
    Public Sub myInit()
        PersonaliseMe()
        myWebBrowser.Visible = False
        _sCompany = kmtUtils.GetConfigSetting("COMPANY")
        ' The update link appears only when the company setting contains this marker, compared
        ' case-insensitively.
        If _sCompany.ToLower.Contains("brilatec") Then
            lnkUpdate.Visible = True
        End If
        ' A company value such as "abc!xyz" keeps only the text before the first "!", so only
        ' "abc" goes into the query string.
        If _sCompany.Contains("!") Then _sCompany = kmtUtils.getCSVField(0, _sCompany, "!")
        _sKey = kmtUtils.GetConfigSetting("KEY")
        _sURL = kmtUtils.GetConfigSetting("TRACKERSERVER")
        ' With no server configured, the fixed address here is used instead.
        If _sURL = "" Then _sURL = "https://203.0.113.10"
        Dim sHomep As String = kmtUtils.GetConfigSetting("HOMEPAGE")
        ' With no home page configured, the local totals charts are shown.
        If sHomep = "" Then sHomep = "totals"
        btnLocations.Visible = True
        btnActivity.Visible = True
        btnAssets.Visible = True
        btnTotals.Visible = True
        ' False leaves out the "Intelligent" entry, so index 0 of the front filter is "All".
        LoadFeatureFilter(cboFrontFilterFeature, False)
        GotoOnlinePage(sHomep)
    End Sub

    Private Sub DashboardView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolTips.AddToolTIps(sender)
    End Sub

    Private Sub btnActivity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivity.Click
        GotoOnlinePage("activity")
    End Sub


    ''' <summary>
    ''' Replaces the points of the chart's first series. Each string is "name,count": field 0
    ''' becomes the axis label and field 1 is read as an integer and becomes the value. For example,
    ''' "Gate,7" adds a bar of 7 labelled Gate.
    ''' </summary>
    Private Sub LoadChartStats(ByVal c As Chart, ByVal sDataPoints As List(Of String), ByVal sTitle As String)
        c.Series(0).Points.Clear()
        c.Titles(0).Text = sTitle
        c.Titles(0).ForeColor = GetHeroColor()
        c.Series(0).LabelForeColor = GetHeroColor()
        c.Series(0).Palette = DataVisualization.Charting.ChartColorPalette.SeaGreen
        ' An empty list leaves the chart with only its new title and no points.
        For Each sData As String In sDataPoints
            Dim sName As String = kmtUtils.getCSVField(0, sData, ",")
            Dim iCount As Integer = kmtUtils.getCSVFieldI(1, sData, ",")
            Dim dp As DataVisualization.Charting.DataPoint
            dp = c.Series(0).Points.Add(iCount)
            dp.AxisLabel = sName
        Next
    End Sub

    ''' <summary>
    ''' Fills two series per job: series 0 holds the returned count and series 1 the outstanding
    ''' count. Both get the same XValue i, so each job's pair shares one axis position. Fields are 0
    ''' name, 1 status, 2 shown in brackets after the name, 3 total and 4 returned.
    ''' </summary>
    Private Sub LoadJobProgressChart(ByVal c As Chart, ByVal sJobSummaries As List(Of String), ByVal sTitle As String)
        c.SuspendLayout()
        c.Series(0).Points.Clear()
        c.Series(1).Points.Clear()
        c.Titles(0).Text = sTitle
        Dim cArea As ChartArea = c.ChartAreas(0)
        ' Clears any earlier zoom so the zoom applied at the end starts from the full axis.
        cArea.AxisX.ScaleView.ZoomReset()
        Dim i As Integer = 0
        For Each sJobSummary As String In sJobSummaries
            ' Blank lines are skipped and do not use up an x position, so positions stay
            ' consecutive.
            If sJobSummary = "" Then Continue For
            Dim sjobname As String = kmtUtils.getCSVField(0, sJobSummary, ",") & " (" & kmtUtils.getCSVField(2, sJobSummary, ",") & ")"
            Dim sJobstatus As String = kmtUtils.getCSVField(1, sJobSummary, ",")
            Dim iTotalCount As Integer = kmtUtils.getCSVFieldI(3, sJobSummary, ",")
            Dim iReturnedCount As Integer = kmtUtils.getCSVFieldI(4, sJobSummary, ",")
            Dim dp As DataVisualization.Charting.DataPoint
            dp = c.Series(0).Points.Add(iReturnedCount)
            dp.XValue = i
            dp.AxisLabel = sjobname
            ' Only "Ongoing" and "Finished" get a text label. Any other status draws a yellow bar
            ' with no label.
            If sJobstatus = "Ongoing" Then
                dp.Label = iReturnedCount.ToString & " Received"
                dp.Color = Drawing.Color.YellowGreen
            ElseIf sJobstatus = "Finished" Then
                dp.Label = iReturnedCount.ToString & " Received & Finished"
                dp.Color = Drawing.Color.Green
            Else
                dp.Color = Drawing.Color.Yellow
            End If
            ' Outstanding is total minus returned, held at zero or above. For example, total 10
            ' and returned 12 gives -2, which is stored as 0 with no label.
            Dim iOutstanding As Integer = iTotalCount - iReturnedCount
            If iOutstanding < 0 Then iOutstanding = 0
            Dim dp2 As DataVisualization.Charting.DataPoint
            dp2 = c.Series(1).Points.Add(iOutstanding)
            dp2.XValue = i
            dp2.Color = Drawing.Color.DarkOrange
            If iOutstanding > 0 Then
                dp2.Label = iOutstanding & " Outstanding"
            End If
            i = i + 1
        Next
        ' pauseForSecs pauses for one second after all points are added and before the zoom is
        ' applied.
        pauseForSecs(1)
        ' The zoom width is based on the raw list count, blank lines included. For example, 20
        ' summaries zoom to positions 0 to 10. CInt rounds halves to even, so 17 gives 8.5, which
        ' becomes 8. Lists of 15 or fewer show positions 0 to 15.
        If sJobSummaries.Count > 15 Then
            Dim iBlock As Integer = CInt(sJobSummaries.Count / 2)
            Debug.Print("block:" & iBlock)
            cArea.AxisX.ScaleView.Zoom(0, iBlock)
        Else
            cArea.AxisX.ScaleView.Zoom(0, 15)
        End If
        c.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Returns the latest recorded date from the database, or the current time if the lookup
    ''' reports failure. GotoOnlinePage uses it to open the daily chart on a day that has data.
    ''' </summary>
    Private Function GetLastItemDate() As Date
        Dim dbh As New kmtDBaccess("")
        ' This early date is only a starting value; it is replaced either by the lookup or by
        ' Date.Now.
        Dim dtLastDate As Date = #1/1/1899#
        If Not dbh.getLatestRecordedDate(dtLastDate) Then
            dtLastDate = Date.Now
        End If
        Return dtLastDate
    End Function

    ''' <summary>
    ''' Reads feature and patroller totals for the period chosen in cboFeatureFilter and draws them
    ''' in the two local charts. Returns False and shows the access warning if anything throws,
    ''' which GotoOnlinePage uses to keep the charts hidden.
    ''' </summary>
    Private Function LoadCharts() As Boolean
        Try
            Dim dbh As New kmtDBaccess("")
            Dim dtSTart As Date = #1/1/1899#
            Dim dtEnd As Date = Date.Now.AddDays(1)
            Dim sFeature As String = "Totals by Feature"
            Dim sPatroller As String = "Totals by Patroller"
            Dim sDate As String = ""
            ' Index 1 is a range from picker 1 to 23:59 on picker 2's day. Index 2 is the single
            ' day picked. Any other index keeps the fixed early start and an end of tomorrow,
            ' covering all records.
            If cboFeatureFilter.SelectedIndex = 1 Then
                dtSTart = dtpickerFeatureFilter.Value.Date
                ' Adding 23:59 to the end date makes that last day count. For example, 3 to 5
                ' March ends at 5 March 23:59.
                dtEnd = dtpickerFeatureFilter2.Value.Date.AddHours(23).AddMinutes(59)
                sDate = " (" & dtSTart.DayOfWeek.ToString() & " " & dtSTart.ToString("D") & " to " & dtEnd.DayOfWeek.ToString() & " " & dtEnd.ToString("D") & ")"
                sFeature = sFeature & sDate
                sPatroller = sPatroller & sDate
            ElseIf cboFeatureFilter.SelectedIndex = 2 Then
                dtSTart = dtpickerFeatureFilter.Value.Date
                dtEnd = dtSTart.AddDays(1)
                sDate = " (" & dtSTart.DayOfWeek.ToString() & " " & dtSTart.ToString("D") & ")"
                sFeature = sFeature & sDate
                sPatroller = sPatroller & sDate
            End If
            ' Only the patroller summary uses the front filter. "Intelligent" becomes "*" and
            ' "All" becomes "", which kmtDBaccess receives as the user argument.
            Dim sUser As String = cboFrontFilterFeature.Text
            If sUser = "Intelligent" Then sUser = "*"
            If sUser = "All" Then sUser = ""
            Dim myTotals As List(Of String) = dbh.getFeatureSummary(dtSTart, dtEnd)
            LoadChartStats(chartLocal, myTotals, sFeature)
            Dim myPatrollers As List(Of String) = dbh.getPatrollerSummary(dtSTart, dtEnd, sUser)
            LoadChartStats(chartLocal2, myPatrollers, sPatroller)
        Catch ex As Exception
            ' Any database or chart error is shown to the user through this label, whose click
            ' opens a download page.
            lblAccessWarning.Visible = True
            Return False
        End Try
        Return True
    End Function

    Private Sub ValidateInternalTables()
        Dim dbh As New kmtDBaccess("")
        dbh.ValidateSystemTables()
    End Sub

    ''' <summary>
    ''' Shows the named page. "totals" draws the local charts, "todaytable" opens the locally
    ''' generated HTML table, and any other name is sent to the server with company, key and page in
    ''' the query string.
    ''' </summary>
    Private Sub GotoOnlinePage(ByVal sPage As String)
        myWebBrowser.Visible = False
        chartLocal.Visible = False
        chartLocal2.Visible = False
        PanelTaskProgress.Visible = False
        lnkFilter.Visible = False
        panelFeatureFilter.Visible = False
        ' The page name is kept in Me.Tag so the date picker handler knows whether to rebuild the
        ' day table or reload the charts.
        Me.Tag = sPage
        ' ValidateSystemTables runs on the database before the charts read from it.
        If sPage = "totals" Then
            ValidateInternalTables()
            ' On the first visit the filter combo is still disabled, so setting single-day mode
            ' and the last recorded date here only updates picker visibility and highlights,
            ' without a load. Enabling it afterwards lets later user changes reload, and
            ' LoadCharts below runs once.
            If Not cboFeatureFilter.Enabled Then
                cboFeatureFilter.SelectedIndex = 2
                dtpickerFeatureFilter.Value = GetLastItemDate()
                cboFeatureFilter.Enabled = True
            End If
            ' The charts and filter link stay hidden if loading failed, leaving only the access
            ' warning.
            If LoadCharts() Then
                chartLocal.Visible = True
                chartLocal2.Visible = True
                lnkFilter.Visible = True
            End If
        ElseIf sPage = "todaytable" Then
            Dim sLocation As String = GetTempFolder() & "\TodaySummary.html"
            myWebBrowser.Navigate(sLocation)
            myWebBrowser.ScrollBarsEnabled = False
        Else
            myWebBrowser.Navigate(_sURL & "?Company=" & _sCompany & "&Key=" & _sKey & "&page=" & sPage)
            myWebBrowser.ScrollBarsEnabled = False
        End If

    End Sub

    Private Sub btnLocations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLocations.Click
        GotoOnlinePage("map")
    End Sub


    Private Sub btnAssets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssets.Click
        GotoOnlinePage("assets")
    End Sub

    Private Sub btnTotals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTotals.Click
        GotoOnlinePage("totals")
    End Sub

    ''' <summary>
    ''' Asks before saving, so a stray right-click does not change the home page. The new value
    ''' takes effect the next time myInit runs.
    ''' </summary>
    Private Sub SetHomePage(ByVal sPage As String)
        If MessageBox.Show("Set Home page set to " & sPage & "?", "Reset Console Homepage", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            kmtUtils.SetConfigSetting("HOMEPAGE", sPage)
        End If
    End Sub
    ''' <summary>
    ''' A right-click on any page button offers to make that page the home page; a left-click still
    ''' navigates through the Click handler.
    ''' </summary>
    Private Sub btnLocations_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLocations.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then SetHomePage("map")
    End Sub

    Private Sub btnActivity_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnActivity.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then SetHomePage("activity")
    End Sub

    Private Sub btnAssets_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAssets.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then SetHomePage("assets")
    End Sub

    Private Sub btnTotals_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTotals.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then SetHomePage("totals")
    End Sub

    Private Sub myWebBrowser_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myWebBrowser.Resize
    End Sub

    ''' <summary>
    ''' Each chart takes half the control's height, capped at 320 pixels, and the second chart and
    ''' the day panel are stacked under the first. For example, a height of 900 gives 450, which is
    ''' capped to 320; a height of 500 gives 250.
    ''' </summary>
    Private Sub DashboardView_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim iHeight As Integer = Me.Height / 2
        If iHeight > 320 Then iHeight = 320
        chartLocal.Height = iHeight
        chartLocal2.Top = chartLocal.Top + chartLocal.Height
        chartLocal2.Height = iHeight
        panelDays.Top = chartLocal2.Top + chartLocal2.Height + 30
    End Sub

    ''' <summary>
    ''' Toggles the filter panel that holds the period combo and the date pickers.
    ''' </summary>
    Private Sub lnkFilter_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkFilter.LinkClicked
        panelFeatureFilter.Visible = Not panelFeatureFilter.Visible
    End Sub

    ''' <summary>
    ''' Only labels 2 to 4 get weekday names here. Labels 0 and 1 keep their own text.
    ''' </summary>
    Private Sub SetPanelDayNames()
        Dim sDate As Date = Date.Now
        lblDay2.Text = sDate.AddDays(-2).DayOfWeek.ToString("")
        lblDay3.Text = sDate.AddDays(-3).DayOfWeek.ToString("")
        lblDay4.Text = sDate.AddDays(-4).DayOfWeek.ToString("")
    End Sub

    ''' <summary>
    ''' Hides every period control, then shows only those the selected mode uses: both pickers and
    ''' the report link for a range, and one picker with the day shortcuts for a single day.
    ''' </summary>
    Private Sub EnablePickers()
        dtpickerFeatureFilter.Visible = False
        dtpickerFeatureFilter2.Visible = False
        panelDays.Visible = False
        lnkReport.Visible = False
        If cboFeatureFilter.SelectedIndex = 1 Then
            dtpickerFeatureFilter.Visible = True
            dtpickerFeatureFilter2.Visible = True
            lnkReport.Visible = True
        End If
        If cboFeatureFilter.SelectedIndex = 2 Then
            dtpickerFeatureFilter.Visible = True
            panelDays.Visible = True
            SetPanelDayNames()
        End If
    End Sub
    ''' <summary>
    ''' Picker visibility follows the selection even while the combo is disabled. Only the reload is
    ''' skipped in that state.
    ''' </summary>
    Private Sub cboFeatureFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFeatureFilter.SelectedIndexChanged
        EnablePickers()
        If Not cboFeatureFilter.Enabled Then Exit Sub
        LoadCharts()
    End Sub

    ''' <summary>
    ''' When the day table is showing, a new date rebuilds the table from the existing full report
    ''' file without querying the database again. Otherwise it updates the day highlight and reloads
    ''' the charts once the filter is enabled.
    ''' </summary>
    Private Sub dtpickerFeatureFilter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpickerFeatureFilter.ValueChanged
        If Me.Tag = "todaytable" Then
            ' -- Do a load of the report again.
            Dim sFullMetricReportTextFile As String = GetTempFolder() & "\FullMetricSummary.txt"
            Dim sSingleDayReportTextFile As String = GetTempFolder() & "\TodaySummary.txt"
            ' If the full report file does not exist yet, nothing changes and the current table
            ' stays.
            If Not ExtractSingleDay(sFullMetricReportTextFile, sSingleDayReportTextFile, dtpickerFeatureFilter.Value) Then
                Exit Sub
            End If
            If Not ConvertToHTMLtable(sSingleDayReportTextFile) Then
                '-- Failed
                Exit Sub
            End If
            GotoOnlinePage("todaytable")
        Else
            ' The highlight follows the picker only while the day shortcuts are visible.
            If panelDays.Visible Then HilightSelectedDate(dtpickerFeatureFilter.Value)
            If Not cboFeatureFilter.Enabled Then Exit Sub
            LoadCharts()
        End If
    End Sub

    ''' <summary>
    ''' The end-date picker reloads the charts on every change, with no check on the combo's state.
    ''' </summary>
    Private Sub dtpickerFeatureFilter2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpickerFeatureFilter2.ValueChanged
        LoadCharts()
    End Sub

    ''' <summary>
    ''' Writes an HTML report into the temp Reports folder by driving the same filter controls a
    ''' user would. It first saves one image per day from start to end inclusive, skipping days with
    ''' no points, then one for the whole period, then one for all time. The chart is resized for
    ''' the images and restored at the end, and the filter is left in all-time mode.
    ''' </summary>
    Private Sub RunTheChart(ByVal c As Chart, ByVal sTitle As String, ByVal dtStart As Date, ByVal dtEnd As Date, ByVal sSingleFeature As String)
        Dim sReportFolder As String = GetTempFolder() & "\Reports"
        IO.Directory.CreateDirectory(sReportFolder)
        Dim dt As Date = dtStart
        ' The file name joins the title with both dates, so a rerun for the same title and period
        ' overwrites the earlier report.
        Dim oFS As New IO.StreamWriter(sReportFolder & "\" & sTitle & "-Progress" & ShortReadableDate(dtStart) & "-" & ShortReadableDate(dtEnd) & ".html")
        Dim iWidth As Integer = c.Width
        Dim iHeight As Integer = c.Height
        oFS.WriteLine("<!DOCTYPE html><html><head><title>K-Asset</title></head><body bgcolor=""gray"">")
        oFS.WriteLine("<H1>K-Asset " & sTitle & " Progress Report:" & ShortReadableDate(dtStart) & " to " & ShortReadableDate(dtEnd) & "</H1>")
        oFS.WriteLine("<H2>Daily Breakdown</H2>")
        ' The chart is set to a fixed size while images are saved, so every report image has the
        ' same dimensions regardless of the window.
        c.Height = 180
        c.Width = 600
        Dim sPic As String = ""
        ' The loop compares full date values. For example, a start and end on the same day gives
        ' exactly one daily image.
        Do While dt <= dtEnd
            ' Changing these controls can also fire their change handlers, which may load the
            ' charts again before this explicit LoadCharts call.
            cboFeatureFilter.SelectedIndex = 2
            dtpickerFeatureFilter.Value = dt
            LoadCharts()
            '-- Save the image and put a link in.
            If c.Series(0).Points.Count > 0 Then
                sPic = sTitle & "-" & ShortReadableDate(dt) & ".PNG"
                c.SaveImage(sReportFolder & "\" & sPic, ChartImageFormat.Png)
                oFS.WriteLine("<img src=""" & IO.Path.GetFileName(sPic) & """>")
            End If
            dt = dt.AddDays(1)
        Loop
        ' The period and all-time images are drawn wider than the daily ones.
        c.Width = 1200
        oFS.WriteLine("<H2>Period Summary</H2>")
        ' The period summary uses range mode, so the end picker's day is included up to 23:59.
        cboFeatureFilter.SelectedIndex = 1
        dtpickerFeatureFilter.Value = dtStart
        dtpickerFeatureFilter2.Value = dtEnd
        LoadCharts()
        sPic = sReportFolder & "\Period" & sTitle & ".PNG"
        c.SaveImage(sPic, ChartImageFormat.Png)
        oFS.WriteLine("<img src=""" & IO.Path.GetFileName(sPic) & """>")
        oFS.WriteLine("<H2>Totals</H2>")
        ' Index 0 falls into LoadCharts' default branch, which covers every record.
        cboFeatureFilter.SelectedIndex = 0
        LoadCharts()
        sPic = sReportFolder & "\Total" & sTitle & ".PNG"
        c.SaveImage(sPic, ChartImageFormat.Png)
        oFS.WriteLine("<img src=""" & IO.Path.GetFileName(sPic) & """>")

        oFS.WriteLine("</body></html>")
        oFS.Close()
        ' Restores the size saved before the report so the on-screen layout is unchanged.
        c.Height = iHeight
        c.Width = iWidth
    End Sub
    ''' <summary>
    ''' Draws the job summaries straight into the given chart; no report file is written.
    ''' </summary>
    Private Sub RunTheJobChart(ByVal c As Chart, ByVal sTitle As String, ByVal sJobSummaries As List(Of String))
        LoadJobProgressChart(c, sJobSummaries, sTitle)
    End Sub

    ''' <summary>
    ''' Runs the report twice, once per chart, giving separate Features and Patrollers HTML files
    ''' for the same period.
    ''' </summary>
    Private Sub RunTheCharts(ByVal dtStart As Date, ByVal dtEnd As Date, ByVal sSingleFeature As String)
        RunTheChart(chartLocal, "Features", dtStart, dtEnd, sSingleFeature)
        RunTheChart(chartLocal2, "Patrollers", dtStart, dtEnd, sSingleFeature)
    End Sub
    ''' <summary>
    ''' The report uses the day parts of both pickers and is offered only in range mode, where
    ''' EnablePickers shows this link.
    ''' </summary>
    Private Sub lnkReport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkReport.LinkClicked
        RunTheCharts(dtpickerFeatureFilter.Value.Date, dtpickerFeatureFilter2.Value.Date, cboFrontFilterFeature.Text)
    End Sub

    ''' <summary>
    ''' Opens an external download page for the user when the data access warning is clicked.
    ''' </summary>
    Private Sub lblAccessWarning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAccessWarning.Click
        StartNewApp("http://www.microsoft.com/en-gb/download/details.aspx?id=10910", "", False, False, False)
    End Sub

    ''' <summary>
    ''' Progress and error text from the update steps is shown in the update link itself. Refresh
    ''' repaints it straight away, since the work runs on the UI thread.
    ''' </summary>
    Private Sub KAssetUpdateProgress(ByVal sMsg As String)
        lnkUpdate.Text = sMsg
        lnkUpdate.Refresh()
    End Sub

    ''' <summary>
    ''' Connects using the FTP settings, fetches DBs.zip into the temp folder and disconnects.
    ''' Returns False if either the connect or the download fails.
    ''' </summary>
    Private Function DownloadZips() As Boolean
        Dim sFile As String = GetTempFolder() & "\DBs.zip"
        Dim sIFile As String = GetTempFolder() & "\ImageLibrary.zip"
        Dim kFTP As New kmtIFTP
        ' Both progress and error events from the FTP object are routed to the update link text.
        AddHandler kFTP.eProgressMessage, AddressOf KAssetUpdateProgress
        AddHandler kFTP.eErrorMessage, AddressOf KAssetUpdateProgress
        kFTP.ReadConfigFromSettings()
        ' connect(True) opens the connection and connect(False) closes it.
        If Not kFTP.connect(True) Then Return False
        ' A failed download still closes the connection before returning False.
        If Not kFTP.RetrieveFromFTP("\public\DBs.zip", sFile, False) Then
            kFTP.connect(False)
            Return False
        End If
        kFTP.connect(False)
        RemoveHandler kFTP.eProgressMessage, AddressOf KAssetUpdateProgress
        RemoveHandler kFTP.eErrorMessage, AddressOf KAssetUpdateProgress
        Return True
    End Function

    ''' <summary>
    ''' Extracts the downloaded database archive. Entries whose name contains "K-DB" go to the
    ''' desktop data folder itself, and all others go to its DBs subfolder. Existing files are
    ''' overwritten. Returns False only when the archive file is missing.
    ''' </summary>
    Private Function UnzipDownloadDBs() As Boolean
        Dim sZipFile As String = GetTempFolder() & "\DBs.zip"
        If Not IO.File.Exists(sZipFile) Then Return False
        ' Using releases the archive file after extraction, even if an entry fails to extract.
        Using zFolder As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile(sZipFile)
        For Each oFile As Ionic.Zip.ZipEntry In zFolder.Entries
            If oFile.FileName.ToUpper.Contains("K-DB") Then
                KAssetUpdateProgress("Unzip K-DB")
                Dim sPAth As String = GetMyDaldarixDesktopDataFolder()
                ' Entries whose path would resolve outside the target folder are skipped, not
                ' extracted.
                If Not IsEntryInsideFolder(sPAth, oFile.FileName) Then Continue For
                oFile.Extract(sPAth, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            Else
                KAssetUpdateProgress("Unzip " & oFile.FileName)
                ' The DBs subfolder is created before extracting into it.
                Dim sPAth As String = GetMyDaldarixDesktopDataFolder() & "\DBs"
                If Not IsEntryInsideFolder(sPAth, oFile.FileName) Then Continue For
                IO.Directory.CreateDirectory(sPAth)
                oFile.Extract(sPAth, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            End If
        Next
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Returns True when an archive entry name, combined with the base folder, resolves to a path
    ''' inside that folder. Any path error returns False.
    ''' </summary>
    Private Function IsEntryInsideFolder(ByVal sBase As String, ByVal sEntryName As String) As Boolean
        Try
            ' The base is made absolute and given exactly one trailing separator. This keeps a
            ' sibling such as C:\DataOld from passing a prefix test against C:\Data. An empty base
            ' is treated as the current folder.
            Dim sRoot As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(sBase), ".", sBase)).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
            Dim sTarget As String = IO.Path.GetFullPath(IO.Path.Combine(sRoot, sEntryName))
            ' The comparison ignores case, matching how Windows compares paths. For example, base
            ' C:\Data and entry ..\x.db resolve to C:\x.db, which fails the test.
            Return sTarget.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extracts only entries whose name contains ".JPG", ignoring case, into the image library
    ''' folder. Images that already exist are left alone, so local copies are never replaced.
    ''' Returns False only when the archive is missing.
    ''' </summary>
    Private Function UnzipDownloadImages() As Boolean
        Dim sZipFile As String = GetTempFolder() & "\ImageLibrary.zip"
        If Not IO.File.Exists(sZipFile) Then Return False
        Using zFolder As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile(sZipFile)
        Dim sImageFolder As String = GetMyDaldarixDesktopImageLibraryFolder()
        For Each oFile As Ionic.Zip.ZipEntry In zFolder.Entries
            If oFile.FileName.ToUpper.Contains(".JPG") Then
                If Not IsEntryInsideFolder(sImageFolder, oFile.FileName) Then Continue For
                KAssetUpdateProgress("Unzip " & oFile.FileName)
                ' This existence check decides whether an image is written; the overwrite option
                ' only matters if a file appears between the check and the extract.
                If Not IO.File.Exists(sImageFolder & "\" & oFile.FileName) Then
                    oFile.Extract(sImageFolder, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                End If
            End If
        Next
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Runs download and then database unzip, stopping at the first failure and leaving a step
    ''' message in the update link.
    ''' </summary>
    Private Sub RetrieveLatestDB()
        If Not DownloadZips() Then
            KAssetUpdateProgress("Step1 Fail")
            Exit Sub
        End If
        If Not UnzipDownloadDBs() Then
            KAssetUpdateProgress("Step2 Fail")
            Exit Sub
        End If
        KAssetUpdateProgress("Retrieve Latest DB")
        MsgBox("Retrieve Completed Sucessfully")
    End Sub


    ''' <summary>
    ''' The update link is visible only for the company checked in myInit.
    ''' </summary>
    Private Sub lnkUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUpdate.LinkClicked
        RetrieveLatestDB()
    End Sub

    ''' <summary>
    ''' Each day shortcut sets the picker to now minus that many days. Its ValueChanged handler then
    ''' does the highlighting and reloading.
    ''' </summary>
    Private Sub lblDay0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay0.Click
        dtpickerFeatureFilter.Value = Date.Now()
    End Sub

    Private Sub lblDay1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay1.Click
        dtpickerFeatureFilter.Value = Date.Now.AddDays(-1)
    End Sub

    Private Sub lblDay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay2.Click
        dtpickerFeatureFilter.Value = Date.Now.AddDays(-2)
    End Sub

    Private Sub lblDay3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay3.Click
        dtpickerFeatureFilter.Value = Date.Now.AddDays(-3)
    End Sub

    Private Sub lblDay4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDay4.Click
        dtpickerFeatureFilter.Value = Date.Now.AddDays(-4)
    End Sub
    ''' <summary>
    ''' Marks the shortcut label matching how many days ago the date is. The TotalDays value is
    ''' converted to Integer by rounding, so a value a shortcut set moments ago, just over N days
    ''' back, still maps to label N. Dates more than 4 days back leave every label white.
    ''' </summary>
    Private Sub HilightSelectedDate(ByVal dt As Date)
        Dim iDays As Integer
        Dim dtDIff As TimeSpan = Date.Now.Subtract(dt)
        iDays = dtDIff.TotalDays
        lblDay0.ForeColor = Color.White
        lblDay1.ForeColor = Color.White
        lblDay2.ForeColor = Color.White
        lblDay3.ForeColor = Color.White
        lblDay4.ForeColor = Color.White
        If iDays = 0 Then lblDay0.ForeColor = Color.DarkOrange
        If iDays = 1 Then lblDay1.ForeColor = Color.DarkOrange
        If iDays = 2 Then lblDay2.ForeColor = Color.DarkOrange
        If iDays = 3 Then lblDay3.ForeColor = Color.DarkOrange
        If iDays = 4 Then lblDay4.ForeColor = Color.DarkOrange
    End Sub
    ''' <summary>
    ''' Writes the patroller breakdown from a fixed start date up to now into the given file, one
    ''' line per string returned. Always returns True; a write error is raised to the caller
    ''' instead.
    ''' </summary>
    Private Function RefreshFullMetricsReport(ByVal sFullMetricReport As String) As Boolean
        Dim dbh As New kmtDBaccess("")
        Dim dtSTart As Date = #1/1/2016#
        Dim dtEnd As Date = Date.Now
        Dim myTotals As List(Of String) = dbh.getPatrollerBreakdownSummary(dtSTart, dtEnd)
        IO.File.WriteAllLines(sFullMetricReport, myTotals.ToArray)

        Return True
    End Function
    ''' <summary>
    ''' Copies the first line of the full report as the header, then every line whose first field
    ''' equals the given day in StandardDate form. Returns False only if the full report file does
    ''' not exist.
    ''' </summary>
    Private Function ExtractSingleDay(ByVal sFullMetricReport As String, ByVal sSingleDayReport As String, ByVal dtDay As Date) As Boolean
        If Not IO.File.Exists(sFullMetricReport) Then Return False
        Dim mProg() As String = IO.File.ReadAllLines(sFullMetricReport)
        Dim oFile As New IO.StreamWriter(sSingleDayReport)
        ' The header line is written even when no line matches the day, which is how
        ' ConvertToHTMLtable later detects an empty day.
        oFile.WriteLine(mProg(0))
        Dim sDate As String = kmtUtils.StandardDate(dtDay, False)
        For Each sLine As String In mProg
            If kmtUtils.getCSVField(0, sLine, ",") = sDate Then
                oFile.WriteLine(sLine)
            End If
        Next
        oFile.Close()
        Return True
    End Function
    ''' <summary>
    ''' Turns a comma-separated file into an HTML table, with the first line as headings and the
    ''' rest as cells, and writes it under the same name with an .html extension. Returns False
    ''' without writing anything if the file is missing or holds fewer than two lines.
    ''' </summary>
    Private Function ConvertToHTMLtable(ByVal sSingleDayReport As String) As Boolean
        If Not IO.File.Exists(sSingleDayReport) Then Return False
        Dim mCsv() As String = IO.File.ReadAllLines(sSingleDayReport)
        Dim iCount As Integer = 0
        Dim sHTML As String = "<html><head> <style> table, th, td { border: 1px solid black; border-collapse: collapse; } </style></head>"
        sHTML = sHTML & "<body><table style=""width:100%"">" & Environment.NewLine
        For Each sLine As String In mCsv
            ' Leading and trailing commas are trimmed, so trailing empty fields do not become
            ' empty cells.
            sLine = sLine.Trim(","c)
            sHTML = sHTML & "<tr>"
            If iCount = 0 Then
                sHTML = sHTML & "<th>" & sLine.Replace(",", "</th><th>") & "</th>"
            Else
                sHTML = sHTML & "<td>" & sLine.Replace(",", "</td><td>") & "</td>"
            End If

            sHTML = sHTML & "</tr>" & Environment.NewLine
            iCount = iCount + 1
        Next
        ' One line means only the header copied by ExtractSingleDay matched, so there is nothing
        ' to show for that day.
        If iCount < 2 Then Return False '-- No report (here is just the headings)
        sHTML = sHTML & "</table></body></html>"
        Dim sHtmlFile As String = IO.Path.ChangeExtension(sSingleDayReport, ".html")
        kmtUtils.WriteCompleteFile(sHtmlFile, sHTML)
        Return True
    End Function
    ''' <summary>
    ''' Builds today's table from fresh data: the full report is rewritten from the database, cut to
    ''' today, converted to HTML and then opened. Any failing step stops without changing the view.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTodayReport.LinkClicked

        Dim sFullMetricReportTextFile As String = GetTempFolder() & "\FullMetricSummary.txt"
        Dim sSingleDayReportTextFile As String = GetTempFolder() & "\TodaySummary.txt"
        If Not RefreshFullMetricsReport(sFullMetricReportTextFile) Then Exit Sub
        If Not ExtractSingleDay(sFullMetricReportTextFile, sSingleDayReportTextFile, Date.Today) Then
            Exit Sub
        End If
        If Not ConvertToHTMLtable(sSingleDayReportTextFile) Then
            '-- Failed
            Exit Sub
        End If
        GotoOnlinePage("todaytable")

    End Sub

    ''' <summary>
    ''' Reads the job-progress filters, maps them to database arguments and draws the result in the
    ''' job chart.
    ''' </summary>
    Private Sub PrepareSentCount()
        Dim dbs As New kmtDBaccess("")
        Dim iTaskStatus As Integer = 3
        Dim sFeature As String = ""
        sFeature = cboFilterFeature.Text
        If sFeature = "Intelligent" Then
            sFeature = "*"
        End If
        If sFeature = "All" Then
            sFeature = ""
        End If
        ' The status combo index picks the number passed to the query: 0 gives 3, 1 gives 4, 2
        ' gives 2 and 3 gives 1.
        If cboTaskStatusFilter.SelectedIndex = 1 Then
            iTaskStatus = 4
        End If
        If cboTaskStatusFilter.SelectedIndex = 2 Then
            iTaskStatus = 2
        End If
        If cboTaskStatusFilter.SelectedIndex = 3 Then
            iTaskStatus = 1
        End If
        '-- Bring filters in line with other reports
        Dim sUserFilter As String = cboUserFilter.Text
        ' The "<All Users>" entry added by LoadUserFilter starts with "<" and maps to no user
        ' filter.
        If sUserFilter.StartsWith("<") Then sUserFilter = ""

        Dim mProg As List(Of String) = dbs.getJobProgressSummary(iTaskStatus, sFeature, sUserFilter)
        RunTheJobChart(chartLocal3, "Ongoing Job Summary", mProg)
    End Sub


    ''' <summary>
    ''' Fills a feature combo with an optional "Intelligent" entry, then "All", then one entry per
    ''' .JSN file in the forms folder. The file name without extension becomes the entry text.
    ''' </summary>
    Private Sub LoadFeatureFilter(ByVal cbo As ComboBox, ByVal bAddIntelligent As Boolean)
        ' The combo stays disabled while filling and selecting index 0, so its change handler
        ' ignores these changes. Enabling it at the end lets only user changes reload.
        cbo.Enabled = False
        cbo.Items.Clear()
        If bAddIntelligent Then
            cbo.Items.Add("Intelligent")
        End If
        cbo.Items.Add("All")
        Dim sFormFiles() As String = IO.Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder(), "*.JSN")
        For Each sFil As String In sFormFiles
            Dim sFormName As String = IO.Path.GetFileNameWithoutExtension(sFil)
            ' The JOBCARD and SETTINGS form files, matched in any case, are left out of the list.
            If sFormName.ToUpper = "JOBCARD" Or sFormName.ToUpper = "SETTINGS" Then
                Continue For
            End If
            cbo.Items.Add(sFormName)
        Next
        cbo.SelectedIndex = 0
        cbo.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the user combo with "&lt;All Users&gt;" first and then each user name, disabled while
    ''' filling for the same reason as LoadFeatureFilter.
    ''' </summary>
    Private Sub LoadUserFilter()
        Dim dbs As New kmtDBaccess("")
        Dim myUsers As List(Of kmtDBaccess.clsUser) = dbs.GetUserList(False)
        cboUserFilter.Enabled = False
        cboUserFilter.Items.Clear()
        cboUserFilter.Items.Add("<All Users>")
        For Each myUser As kmtDBaccess.clsUser In myUsers
            cboUserFilter.Items.Add(myUser.sName)
        Next
        cboUserFilter.SelectedIndex = 0
        cboUserFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the job-progress panel over the charts area, resets and refills its three filters,
    ''' then draws the chart once.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkOngoingReport.LinkClicked
        PanelTaskProgress.Top = 20
        PanelTaskProgress.Height = Me.Height - 20
        PanelTaskProgress.Left = chartLocal.Left - 2
        PanelTaskProgress.Width = Me.Width - PanelTaskProgress.Left - 10
        PanelTaskProgress.BringToFront()
        PanelTaskProgress.BackColor = Color.Gray
        PanelTaskProgress.Visible = True
        ' Resetting the status filter while it is disabled prevents its handler from drawing the
        ' chart before the other filters are filled.
        cboTaskStatusFilter.Enabled = False
        cboTaskStatusFilter.SelectedIndex = 0
        cboTaskStatusFilter.Enabled = True
        LoadFeatureFilter(cboFilterFeature, True)
        LoadUserFilter()
        PrepareSentCount()
    End Sub

    ''' <summary>
    ''' Each job filter redraws the chart on user changes and ignores changes made while it is
    ''' disabled for refilling.
    ''' </summary>
    Private Sub cboFilterFeature_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilterFeature.SelectedIndexChanged
        If Not cboFilterFeature.Enabled Then Exit Sub
        PrepareSentCount()
    End Sub

    Private Sub cboTaskStatusFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTaskStatusFilter.SelectedIndexChanged
        If Not cboTaskStatusFilter.Enabled Then Exit Sub
        PrepareSentCount()
    End Sub

    Private Sub chartLocal3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chartLocal3.Click

    End Sub

    Private Sub cboUserFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserFilter.SelectedIndexChanged
        If Not cboUserFilter.Enabled Then Exit Sub
        PrepareSentCount()
    End Sub

    ''' <summary>
    ''' Changing the front feature filter reloads both local charts, but only after myInit has
    ''' filled and enabled it.
    ''' </summary>
    Private Sub cboFrontFilterFeature_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFrontFilterFeature.SelectedIndexChanged
        If Not cboFrontFilterFeature.Enabled Then Exit Sub
        LoadCharts()
    End Sub

End Class
