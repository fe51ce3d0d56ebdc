<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DashboardView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim ChartArea21 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series21 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint21 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 10.0R)
        Dim DataPoint22 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 5.0R)
        Dim DataPoint23 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(3.0R, 1500.0R)
        Dim Title21 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea22 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series22 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint24 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 10.0R)
        Dim DataPoint25 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 5.0R)
        Dim DataPoint26 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(3.0R, 1500.0R)
        Dim Title22 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim ChartArea23 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Series23 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint27 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 50.0R)
        Dim DataPoint28 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 50.0R)
        Dim DataPoint29 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(3.0R, 50.0R)
        Dim DataPoint30 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(4.0R, 50.0R)
        Dim Series24 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint31 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(1.0R, 10.0R)
        Dim DataPoint32 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(2.0R, 20.0R)
        Dim DataPoint33 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(3.0R, 30.0R)
        Dim DataPoint34 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(4.0R, 40.0R)
        Dim Title23 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.myWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.chartLocal = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.chartLocal2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.lnkFilter = New System.Windows.Forms.LinkLabel()
        Me.panelFeatureFilter = New System.Windows.Forms.Panel()
        Me.dtpickerFeatureFilter2 = New System.Windows.Forms.DateTimePicker()
        Me.lnkReport = New System.Windows.Forms.LinkLabel()
        Me.dtpickerFeatureFilter = New System.Windows.Forms.DateTimePicker()
        Me.cboFeatureFilter = New System.Windows.Forms.ComboBox()
        Me.lblAccessWarning = New System.Windows.Forms.Label()
        Me.lnkUpdate = New System.Windows.Forms.LinkLabel()
        Me.panelDays = New System.Windows.Forms.Panel()
        Me.lblDay4 = New System.Windows.Forms.Label()
        Me.lblDay3 = New System.Windows.Forms.Label()
        Me.lblDay2 = New System.Windows.Forms.Label()
        Me.lblDay1 = New System.Windows.Forms.Label()
        Me.lblDay0 = New System.Windows.Forms.Label()
        Me.lnkTodayReport = New System.Windows.Forms.LinkLabel()
        Me.lnkOngoingReport = New System.Windows.Forms.LinkLabel()
        Me.btnTotals = New System.Windows.Forms.Button()
        Me.btnAssets = New System.Windows.Forms.Button()
        Me.btnActivity = New System.Windows.Forms.Button()
        Me.btnLocations = New System.Windows.Forms.Button()
        Me.chartLocal3 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.PanelTaskProgress = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboUserFilter = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboTaskStatusFilter = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboFilterFeature = New System.Windows.Forms.ComboBox()
        Me.cboFrontFilterFeature = New System.Windows.Forms.ComboBox()
        CType(Me.chartLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartLocal2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFeatureFilter.SuspendLayout()
        Me.panelDays.SuspendLayout()
        CType(Me.chartLocal3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTaskProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'myWebBrowser
        '
        Me.myWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myWebBrowser.Location = New System.Drawing.Point(124, 14)
        Me.myWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.myWebBrowser.Name = "myWebBrowser"
        Me.myWebBrowser.ScriptErrorsSuppressed = True
        Me.myWebBrowser.Size = New System.Drawing.Size(951, 635)
        Me.myWebBrowser.TabIndex = 0
        Me.myWebBrowser.Visible = False
        '
        'chartLocal
        '
        Me.chartLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chartLocal.BackColor = System.Drawing.Color.Gray
        Me.chartLocal.BorderlineColor = System.Drawing.Color.Black
        ChartArea21.AxisX.Interval = 1.0R
        ChartArea21.AxisX.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea21.AxisX.LineColor = System.Drawing.Color.White
        ChartArea21.AxisX.MajorGrid.Enabled = False
        ChartArea21.AxisX.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea21.AxisY.IsLogarithmic = True
        ChartArea21.AxisY.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea21.AxisY.LineColor = System.Drawing.Color.White
        ChartArea21.AxisY.MajorGrid.LineColor = System.Drawing.Color.White
        ChartArea21.AxisY.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea21.BackColor = System.Drawing.Color.Gray
        ChartArea21.Name = "ChartArea1"
        Me.chartLocal.ChartAreas.Add(ChartArea21)
        Me.chartLocal.Location = New System.Drawing.Point(125, 14)
        Me.chartLocal.Name = "chartLocal"
        Me.chartLocal.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Excel
        Me.chartLocal.PaletteCustomColors = New System.Drawing.Color() {System.Drawing.Color.DarkOrange, System.Drawing.Color.DarkOrange}
        Series21.ChartArea = "ChartArea1"
        Series21.IsValueShownAsLabel = True
        Series21.LabelBorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series21.LabelForeColor = System.Drawing.Color.DarkOrange
        Series21.Name = "Series1"
        Series21.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.EarthTones
        DataPoint21.AxisLabel = "Street Lighting"
        DataPoint21.IsValueShownAsLabel = False
        DataPoint21.Label = ""
        DataPoint21.LabelAngle = 0
        DataPoint21.LabelFormat = ""
        DataPoint22.AxisLabel = "Man Hole"
        DataPoint22.IsValueShownAsLabel = False
        DataPoint22.Label = ""
        DataPoint22.LabelAngle = 0
        DataPoint23.AxisLabel = "Kerb"
        DataPoint23.Label = ""
        DataPoint23.LabelAngle = 0
        Series21.Points.Add(DataPoint21)
        Series21.Points.Add(DataPoint22)
        Series21.Points.Add(DataPoint23)
        Series21.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.Yes
        Series21.SmartLabelStyle.Enabled = False
        Series21.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Me.chartLocal.Series.Add(Series21)
        Me.chartLocal.Size = New System.Drawing.Size(938, 238)
        Me.chartLocal.TabIndex = 11
        Me.chartLocal.Text = "chart2"
        Title21.Alignment = System.Drawing.ContentAlignment.TopLeft
        Title21.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(12.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title21.ForeColor = System.Drawing.Color.DarkOrange
        Title21.Name = "Title1"
        Title21.Text = "Totals by Feature"
        Me.chartLocal.Titles.Add(Title21)
        Me.chartLocal.Visible = False
        '
        'chartLocal2
        '
        Me.chartLocal2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chartLocal2.BackColor = System.Drawing.Color.Gray
        Me.chartLocal2.BorderlineColor = System.Drawing.Color.Black
        ChartArea22.AxisX.Interval = 1.0R
        ChartArea22.AxisX.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea22.AxisX.LineColor = System.Drawing.Color.White
        ChartArea22.AxisX.MajorGrid.Enabled = False
        ChartArea22.AxisX.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea22.AxisY.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea22.AxisY.LineColor = System.Drawing.Color.White
        ChartArea22.AxisY.MajorGrid.LineColor = System.Drawing.Color.White
        ChartArea22.AxisY.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea22.BackColor = System.Drawing.Color.Gray
        ChartArea22.Name = "ChartArea1"
        Me.chartLocal2.ChartAreas.Add(ChartArea22)
        Me.chartLocal2.Location = New System.Drawing.Point(125, 304)
        Me.chartLocal2.Name = "chartLocal2"
        Me.chartLocal2.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.Excel
        Me.chartLocal2.PaletteCustomColors = New System.Drawing.Color() {System.Drawing.Color.DarkOrange, System.Drawing.Color.DarkOrange}
        Series22.ChartArea = "ChartArea1"
        Series22.IsValueShownAsLabel = True
        Series22.LabelBorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series22.LabelForeColor = System.Drawing.Color.DarkOrange
        Series22.Name = "Series1"
        Series22.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.EarthTones
        DataPoint24.AxisLabel = "Street Lighting"
        DataPoint24.IsValueShownAsLabel = False
        DataPoint24.Label = ""
        DataPoint24.LabelAngle = 0
        DataPoint24.LabelFormat = ""
        DataPoint25.AxisLabel = "Man Hole"
        DataPoint25.IsValueShownAsLabel = False
        DataPoint25.Label = ""
        DataPoint25.LabelAngle = 0
        DataPoint26.AxisLabel = "Kerb"
        DataPoint26.Label = ""
        DataPoint26.LabelAngle = 0
        Series22.Points.Add(DataPoint24)
        Series22.Points.Add(DataPoint25)
        Series22.Points.Add(DataPoint26)
        Series22.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.Yes
        Series22.SmartLabelStyle.Enabled = False
        Series22.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Me.chartLocal2.Series.Add(Series22)
        Me.chartLocal2.Size = New System.Drawing.Size(938, 238)
        Me.chartLocal2.TabIndex = 12
        Me.chartLocal2.Text = "chart2"
        Title22.Alignment = System.Drawing.ContentAlignment.TopLeft
        Title22.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(12.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title22.ForeColor = System.Drawing.Color.DarkOrange
        Title22.Name = "Title1"
        Title22.Text = "Totals by Feature"
        Me.chartLocal2.Titles.Add(Title22)
        Me.chartLocal2.Visible = False
        '
        'lnkFilter
        '
        Me.lnkFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkFilter.AutoSize = True
        Me.lnkFilter.Location = New System.Drawing.Point(1022, 27)
        Me.lnkFilter.Name = "lnkFilter"
        Me.lnkFilter.Size = New System.Drawing.Size(29, 13)
        Me.lnkFilter.TabIndex = 13
        Me.lnkFilter.TabStop = True
        Me.lnkFilter.Text = "Filter"
        '
        'panelFeatureFilter
        '
        Me.panelFeatureFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelFeatureFilter.Controls.Add(Me.cboFrontFilterFeature)
        Me.panelFeatureFilter.Controls.Add(Me.dtpickerFeatureFilter2)
        Me.panelFeatureFilter.Controls.Add(Me.lnkReport)
        Me.panelFeatureFilter.Controls.Add(Me.dtpickerFeatureFilter)
        Me.panelFeatureFilter.Controls.Add(Me.cboFeatureFilter)
        Me.panelFeatureFilter.Location = New System.Drawing.Point(424, 17)
        Me.panelFeatureFilter.Name = "panelFeatureFilter"
        Me.panelFeatureFilter.Size = New System.Drawing.Size(592, 34)
        Me.panelFeatureFilter.TabIndex = 14
        Me.panelFeatureFilter.Visible = False
        '
        'dtpickerFeatureFilter2
        '
        Me.dtpickerFeatureFilter2.Location = New System.Drawing.Point(426, 7)
        Me.dtpickerFeatureFilter2.Name = "dtpickerFeatureFilter2"
        Me.dtpickerFeatureFilter2.Size = New System.Drawing.Size(120, 20)
        Me.dtpickerFeatureFilter2.TabIndex = 16
        '
        'lnkReport
        '
        Me.lnkReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkReport.AutoSize = True
        Me.lnkReport.Location = New System.Drawing.Point(550, 10)
        Me.lnkReport.Name = "lnkReport"
        Me.lnkReport.Size = New System.Drawing.Size(39, 13)
        Me.lnkReport.TabIndex = 15
        Me.lnkReport.TabStop = True
        Me.lnkReport.Text = "Report"
        '
        'dtpickerFeatureFilter
        '
        Me.dtpickerFeatureFilter.Location = New System.Drawing.Point(298, 7)
        Me.dtpickerFeatureFilter.Name = "dtpickerFeatureFilter"
        Me.dtpickerFeatureFilter.Size = New System.Drawing.Size(120, 20)
        Me.dtpickerFeatureFilter.TabIndex = 1
        '
        'cboFeatureFilter
        '
        Me.cboFeatureFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeatureFilter.Enabled = False
        Me.cboFeatureFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFeatureFilter.FormattingEnabled = True
        Me.cboFeatureFilter.Items.AddRange(New Object() {"All", "Date Range", "Specific Day"})
        Me.cboFeatureFilter.Location = New System.Drawing.Point(190, 6)
        Me.cboFeatureFilter.Name = "cboFeatureFilter"
        Me.cboFeatureFilter.Size = New System.Drawing.Size(98, 21)
        Me.cboFeatureFilter.TabIndex = 0
        '
        'lblAccessWarning
        '
        Me.lblAccessWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAccessWarning.AutoSize = True
        Me.lblAccessWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccessWarning.ForeColor = System.Drawing.Color.Yellow
        Me.lblAccessWarning.Location = New System.Drawing.Point(164, 649)
        Me.lblAccessWarning.Name = "lblAccessWarning"
        Me.lblAccessWarning.Size = New System.Drawing.Size(522, 24)
        Me.lblAccessWarning.TabIndex = 18
        Me.lblAccessWarning.Text = "Warning Microsoft Access Drivers not installed - Click to install"
        Me.lblAccessWarning.Visible = False
        '
        'lnkUpdate
        '
        Me.lnkUpdate.AutoSize = True
        Me.lnkUpdate.Location = New System.Drawing.Point(17, 455)
        Me.lnkUpdate.Name = "lnkUpdate"
        Me.lnkUpdate.Size = New System.Drawing.Size(97, 13)
        Me.lnkUpdate.TabIndex = 26
        Me.lnkUpdate.TabStop = True
        Me.lnkUpdate.Text = "Retrieve Latest DB"
        Me.lnkUpdate.Visible = False
        '
        'panelDays
        '
        Me.panelDays.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.panelDays.BackColor = System.Drawing.Color.Gray
        Me.panelDays.Controls.Add(Me.lblDay4)
        Me.panelDays.Controls.Add(Me.lblDay3)
        Me.panelDays.Controls.Add(Me.lblDay2)
        Me.panelDays.Controls.Add(Me.lblDay1)
        Me.panelDays.Controls.Add(Me.lblDay0)
        Me.panelDays.ForeColor = System.Drawing.Color.White
        Me.panelDays.Location = New System.Drawing.Point(475, 548)
        Me.panelDays.Name = "panelDays"
        Me.panelDays.Size = New System.Drawing.Size(588, 54)
        Me.panelDays.TabIndex = 27
        Me.panelDays.Visible = False
        '
        'lblDay4
        '
        Me.lblDay4.AutoSize = True
        Me.lblDay4.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay4.Location = New System.Drawing.Point(42, 12)
        Me.lblDay4.Name = "lblDay4"
        Me.lblDay4.Size = New System.Drawing.Size(117, 29)
        Me.lblDay4.TabIndex = 4
        Me.lblDay4.Text = "Wednesday"
        '
        'lblDay3
        '
        Me.lblDay3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDay3.AutoSize = True
        Me.lblDay3.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay3.Location = New System.Drawing.Point(165, 12)
        Me.lblDay3.Name = "lblDay3"
        Me.lblDay3.Size = New System.Drawing.Size(117, 29)
        Me.lblDay3.TabIndex = 3
        Me.lblDay3.Text = "Wednesday"
        '
        'lblDay2
        '
        Me.lblDay2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDay2.AutoSize = True
        Me.lblDay2.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay2.Location = New System.Drawing.Point(288, 12)
        Me.lblDay2.Name = "lblDay2"
        Me.lblDay2.Size = New System.Drawing.Size(117, 29)
        Me.lblDay2.TabIndex = 2
        Me.lblDay2.Text = "Wednesday"
        '
        'lblDay1
        '
        Me.lblDay1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDay1.AutoSize = True
        Me.lblDay1.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay1.Location = New System.Drawing.Point(411, 12)
        Me.lblDay1.Name = "lblDay1"
        Me.lblDay1.Size = New System.Drawing.Size(101, 29)
        Me.lblDay1.TabIndex = 1
        Me.lblDay1.Text = "Yesterday"
        '
        'lblDay0
        '
        Me.lblDay0.AutoSize = True
        Me.lblDay0.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay0.Location = New System.Drawing.Point(514, 12)
        Me.lblDay0.Name = "lblDay0"
        Me.lblDay0.Size = New System.Drawing.Size(67, 29)
        Me.lblDay0.TabIndex = 0
        Me.lblDay0.Text = "Today"
        '
        'lnkTodayReport
        '
        Me.lnkTodayReport.AutoSize = True
        Me.lnkTodayReport.Location = New System.Drawing.Point(17, 471)
        Me.lnkTodayReport.Name = "lnkTodayReport"
        Me.lnkTodayReport.Size = New System.Drawing.Size(72, 13)
        Me.lnkTodayReport.TabIndex = 28
        Me.lnkTodayReport.TabStop = True
        Me.lnkTodayReport.Text = "Today Report"
        '
        'lnkOngoingReport
        '
        Me.lnkOngoingReport.AutoSize = True
        Me.lnkOngoingReport.Location = New System.Drawing.Point(17, 488)
        Me.lnkOngoingReport.Name = "lnkOngoingReport"
        Me.lnkOngoingReport.Size = New System.Drawing.Size(100, 13)
        Me.lnkOngoingReport.TabIndex = 29
        Me.lnkOngoingReport.TabStop = True
        Me.lnkOngoingReport.Text = "Ongoing Job Status"
        '
        'btnTotals
        '
        Me.btnTotals.BackColor = System.Drawing.Color.DarkOrange
        Me.btnTotals.BackgroundImage = My.Resources.Resources.Bar_Chart_32
        Me.btnTotals.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnTotals.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTotals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnTotals.ForeColor = System.Drawing.Color.White
        Me.btnTotals.Location = New System.Drawing.Point(14, 347)
        Me.btnTotals.Name = "btnTotals"
        Me.btnTotals.Size = New System.Drawing.Size(105, 105)
        Me.btnTotals.TabIndex = 10
        Me.btnTotals.Text = "Totals"
        Me.btnTotals.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnTotals.UseVisualStyleBackColor = False
        Me.btnTotals.Visible = False
        '
        'btnAssets
        '
        Me.btnAssets.BackColor = System.Drawing.Color.DarkOrange
        Me.btnAssets.BackgroundImage = My.Resources.Resources.Dialog_Box_About_32
        Me.btnAssets.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAssets.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnAssets.ForeColor = System.Drawing.Color.White
        Me.btnAssets.Location = New System.Drawing.Point(14, 236)
        Me.btnAssets.Name = "btnAssets"
        Me.btnAssets.Size = New System.Drawing.Size(105, 105)
        Me.btnAssets.TabIndex = 9
        Me.btnAssets.Text = "Assets"
        Me.btnAssets.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnAssets.UseVisualStyleBackColor = False
        Me.btnAssets.Visible = False
        '
        'btnActivity
        '
        Me.btnActivity.BackColor = System.Drawing.Color.DarkOrange
        Me.btnActivity.BackgroundImage = My.Resources.Resources.Pie_Chart_32
        Me.btnActivity.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnActivity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnActivity.ForeColor = System.Drawing.Color.White
        Me.btnActivity.Location = New System.Drawing.Point(14, 125)
        Me.btnActivity.Name = "btnActivity"
        Me.btnActivity.Size = New System.Drawing.Size(105, 105)
        Me.btnActivity.TabIndex = 8
        Me.btnActivity.Text = "Activity"
        Me.btnActivity.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnActivity.UseVisualStyleBackColor = False
        Me.btnActivity.Visible = False
        '
        'btnLocations
        '
        Me.btnLocations.BackColor = System.Drawing.Color.DarkOrange
        Me.btnLocations.BackgroundImage = My.Resources.Resources.Maps_32
        Me.btnLocations.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnLocations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLocations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnLocations.ForeColor = System.Drawing.Color.White
        Me.btnLocations.Location = New System.Drawing.Point(14, 14)
        Me.btnLocations.Name = "btnLocations"
        Me.btnLocations.Size = New System.Drawing.Size(105, 105)
        Me.btnLocations.TabIndex = 7
        Me.btnLocations.Text = "Locations"
        Me.btnLocations.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnLocations.UseVisualStyleBackColor = False
        Me.btnLocations.Visible = False
        '
        'chartLocal3
        '
        Me.chartLocal3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chartLocal3.BackColor = System.Drawing.Color.Gray
        Me.chartLocal3.BorderlineColor = System.Drawing.Color.Black
        ChartArea23.AlignmentOrientation = System.Windows.Forms.DataVisualization.Charting.AreaAlignmentOrientations.Horizontal
        ChartArea23.AxisX.Interval = 1.0R
        ChartArea23.AxisX.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea23.AxisX.LineColor = System.Drawing.Color.White
        ChartArea23.AxisX.MajorGrid.Enabled = False
        ChartArea23.AxisX.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea23.AxisY.LabelStyle.ForeColor = System.Drawing.Color.White
        ChartArea23.AxisY.LineColor = System.Drawing.Color.White
        ChartArea23.AxisY.MajorGrid.LineColor = System.Drawing.Color.White
        ChartArea23.AxisY.MajorTickMark.LineColor = System.Drawing.Color.White
        ChartArea23.BackColor = System.Drawing.Color.Gray
        ChartArea23.Name = "ChartArea1"
        Me.chartLocal3.ChartAreas.Add(ChartArea23)
        Me.chartLocal3.Location = New System.Drawing.Point(7, 45)
        Me.chartLocal3.Name = "chartLocal3"
        Me.chartLocal3.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.SeaGreen
        Series23.ChartArea = "ChartArea1"
        Series23.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series23.IsValueShownAsLabel = True
        Series23.LabelBorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series23.Name = "Assigned"
        Series23.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.EarthTones
        DataPoint27.AxisLabel = "Job 1"
        DataPoint27.IsValueShownAsLabel = True
        DataPoint27.Label = ""
        DataPoint27.LabelAngle = 0
        DataPoint27.LabelFormat = ""
        DataPoint28.AxisLabel = "Job 2"
        DataPoint28.IsValueShownAsLabel = True
        DataPoint28.Label = ""
        DataPoint28.LabelAngle = 0
        DataPoint29.AxisLabel = "Job 3"
        DataPoint29.Label = ""
        DataPoint29.LabelAngle = 0
        DataPoint30.AxisLabel = "Job 4"
        Series23.Points.Add(DataPoint27)
        Series23.Points.Add(DataPoint28)
        Series23.Points.Add(DataPoint29)
        Series23.Points.Add(DataPoint30)
        Series23.SmartLabelStyle.AllowOutsidePlotArea = System.Windows.Forms.DataVisualization.Charting.LabelOutsidePlotAreaStyle.Yes
        Series23.SmartLabelStyle.Enabled = False
        Series23.XValueMember = "JobName"
        Series23.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series23.YValueMembers = "Count"
        Series24.ChartArea = "ChartArea1"
        Series24.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.StackedBar
        Series24.Name = "Received"
        DataPoint31.AxisLabel = "Job 1"
        DataPoint31.IsValueShownAsLabel = True
        DataPoint32.AxisLabel = "Job 2"
        DataPoint32.IsValueShownAsLabel = True
        DataPoint33.AxisLabel = "Job 3"
        DataPoint33.IsValueShownAsLabel = True
        DataPoint34.AxisLabel = "Job 4"
        DataPoint34.IsValueShownAsLabel = True
        Series24.Points.Add(DataPoint31)
        Series24.Points.Add(DataPoint32)
        Series24.Points.Add(DataPoint33)
        Series24.Points.Add(DataPoint34)
        Series24.XValueMember = "JobName"
        Series24.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.String
        Series24.YValueMembers = "Count"
        Me.chartLocal3.Series.Add(Series23)
        Me.chartLocal3.Series.Add(Series24)
        Me.chartLocal3.Size = New System.Drawing.Size(902, 147)
        Me.chartLocal3.TabIndex = 30
        Me.chartLocal3.Text = "chart2"
        Title23.Alignment = System.Drawing.ContentAlignment.TopLeft
        Title23.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(12.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Title23.ForeColor = System.Drawing.Color.DarkOrange
        Title23.Name = "Title1"
        Title23.Text = "Totals by Feature"
        Me.chartLocal3.Titles.Add(Title23)
        '
        'PanelTaskProgress
        '
        Me.PanelTaskProgress.Controls.Add(Me.Label3)
        Me.PanelTaskProgress.Controls.Add(Me.cboUserFilter)
        Me.PanelTaskProgress.Controls.Add(Me.Label2)
        Me.PanelTaskProgress.Controls.Add(Me.cboTaskStatusFilter)
        Me.PanelTaskProgress.Controls.Add(Me.Label1)
        Me.PanelTaskProgress.Controls.Add(Me.cboFilterFeature)
        Me.PanelTaskProgress.Controls.Add(Me.chartLocal3)
        Me.PanelTaskProgress.Location = New System.Drawing.Point(133, 125)
        Me.PanelTaskProgress.Name = "PanelTaskProgress"
        Me.PanelTaskProgress.Size = New System.Drawing.Size(918, 201)
        Me.PanelTaskProgress.TabIndex = 31
        Me.PanelTaskProgress.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(759, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 24)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "User Filter"
        '
        'cboUserFilter
        '
        Me.cboUserFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboUserFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUserFilter.FormattingEnabled = True
        Me.cboUserFilter.Items.AddRange(New Object() {"Jobs Active within 1week", "Jobs Active within 1month", "All On going Jobs", "All Jobs"})
        Me.cboUserFilter.Location = New System.Drawing.Point(861, 7)
        Me.cboUserFilter.Name = "cboUserFilter"
        Me.cboUserFilter.Size = New System.Drawing.Size(238, 32)
        Me.cboUserFilter.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(384, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 24)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Task Filter"
        '
        'cboTaskStatusFilter
        '
        Me.cboTaskStatusFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaskStatusFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTaskStatusFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaskStatusFilter.FormattingEnabled = True
        Me.cboTaskStatusFilter.Items.AddRange(New Object() {"Jobs Active within 1week", "Jobs Active within 1month", "All On going Jobs", "All Jobs"})
        Me.cboTaskStatusFilter.Location = New System.Drawing.Point(486, 7)
        Me.cboTaskStatusFilter.Name = "cboTaskStatusFilter"
        Me.cboTaskStatusFilter.Size = New System.Drawing.Size(238, 32)
        Me.cboTaskStatusFilter.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 24)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Feature of Interest"
        '
        'cboFilterFeature
        '
        Me.cboFilterFeature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilterFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFilterFeature.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilterFeature.FormattingEnabled = True
        Me.cboFilterFeature.Items.AddRange(New Object() {"All", "Date Range", "Specific Day"})
        Me.cboFilterFeature.Location = New System.Drawing.Point(169, 7)
        Me.cboFilterFeature.Name = "cboFilterFeature"
        Me.cboFilterFeature.Size = New System.Drawing.Size(192, 32)
        Me.cboFilterFeature.TabIndex = 31
        '
        'cboFrontFilterFeature
        '
        Me.cboFrontFilterFeature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrontFilterFeature.Enabled = False
        Me.cboFrontFilterFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFrontFilterFeature.FormattingEnabled = True
        Me.cboFrontFilterFeature.Items.AddRange(New Object() {"All", "Date Range", "Specific Day"})
        Me.cboFrontFilterFeature.Location = New System.Drawing.Point(17, 6)
        Me.cboFrontFilterFeature.Name = "cboFrontFilterFeature"
        Me.cboFrontFilterFeature.Size = New System.Drawing.Size(167, 21)
        Me.cboFrontFilterFeature.TabIndex = 17
        '
        'DashboardView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelTaskProgress)
        Me.Controls.Add(Me.lnkOngoingReport)
        Me.Controls.Add(Me.lnkTodayReport)
        Me.Controls.Add(Me.panelDays)
        Me.Controls.Add(Me.lnkUpdate)
        Me.Controls.Add(Me.lblAccessWarning)
        Me.Controls.Add(Me.panelFeatureFilter)
        Me.Controls.Add(Me.lnkFilter)
        Me.Controls.Add(Me.chartLocal2)
        Me.Controls.Add(Me.chartLocal)
        Me.Controls.Add(Me.btnTotals)
        Me.Controls.Add(Me.btnAssets)
        Me.Controls.Add(Me.btnActivity)
        Me.Controls.Add(Me.btnLocations)
        Me.Controls.Add(Me.myWebBrowser)
        Me.Name = "DashboardView"
        Me.Size = New System.Drawing.Size(1100, 673)
        CType(Me.chartLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartLocal2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFeatureFilter.ResumeLayout(False)
        Me.panelFeatureFilter.PerformLayout()
        Me.panelDays.ResumeLayout(False)
        Me.panelDays.PerformLayout()
        CType(Me.chartLocal3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTaskProgress.ResumeLayout(False)
        Me.PanelTaskProgress.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents myWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents btnLocations As System.Windows.Forms.Button
    Friend WithEvents btnActivity As System.Windows.Forms.Button
    Friend WithEvents btnAssets As System.Windows.Forms.Button
    Friend WithEvents btnTotals As System.Windows.Forms.Button
    Private WithEvents chartLocal As System.Windows.Forms.DataVisualization.Charting.Chart
    Private WithEvents chartLocal2 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents lnkFilter As System.Windows.Forms.LinkLabel
    Friend WithEvents panelFeatureFilter As System.Windows.Forms.Panel
    Friend WithEvents dtpickerFeatureFilter As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboFeatureFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lnkReport As System.Windows.Forms.LinkLabel
    Friend WithEvents dtpickerFeatureFilter2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblAccessWarning As System.Windows.Forms.Label
    Friend WithEvents lnkUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents panelDays As System.Windows.Forms.Panel
    Friend WithEvents lblDay4 As System.Windows.Forms.Label
    Friend WithEvents lblDay3 As System.Windows.Forms.Label
    Friend WithEvents lblDay2 As System.Windows.Forms.Label
    Friend WithEvents lblDay1 As System.Windows.Forms.Label
    Friend WithEvents lblDay0 As System.Windows.Forms.Label
    Friend WithEvents lnkTodayReport As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkOngoingReport As System.Windows.Forms.LinkLabel
    Private WithEvents chartLocal3 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents PanelTaskProgress As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFilterFeature As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboTaskStatusFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboUserFilter As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrontFilterFeature As System.Windows.Forms.ComboBox

End Class
