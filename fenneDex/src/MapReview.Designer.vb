Partial Class MapReview
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MapReview))
        Me.myOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.mySaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.myFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.btnAnnoOn = New System.Windows.Forms.Button()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.panelLegend = New System.Windows.Forms.Panel()
        Me.lblDesc3 = New System.Windows.Forms.Label()
        Me.lblDesc2 = New System.Windows.Forms.Label()
        Me.lblDesc1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblLegIcon3 = New System.Windows.Forms.Label()
        Me.lblLegIcon2 = New System.Windows.Forms.Label()
        Me.lblLegIcon1 = New System.Windows.Forms.Label()
        Me.lblCloseLegend = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.picFullScreenStreetView = New System.Windows.Forms.PictureBox()
        Me.myStreetViewBrowser = New System.Windows.Forms.WebBrowser()
        Me.picWMS = New System.Windows.Forms.PictureBox()
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.picOrbit = New System.Windows.Forms.PictureBox()
        Me.myDataEntry = New fenneDex.DataEntry()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.picFullScreenPicture = New System.Windows.Forms.PictureBox()
        Me.lblLoadingImage = New System.Windows.Forms.Label()
        Me.lblclass = New System.Windows.Forms.Label()
        Me.lblSelectedFoid = New System.Windows.Forms.Label()
        Me.cboFeatures = New System.Windows.Forms.ComboBox()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.panelQuery = New System.Windows.Forms.Panel()
        Me.lnkOpenJob = New System.Windows.Forms.LinkLabel()
        Me.chkDateRange = New System.Windows.Forms.CheckBox()
        Me.btnQueryNow = New System.Windows.Forms.Button()
        Me.chkOnlyNonExported = New System.Windows.Forms.CheckBox()
        Me.dtpickerUpper = New System.Windows.Forms.DateTimePicker()
        Me.dtpickerLower = New System.Windows.Forms.DateTimePicker()
        Me.cboClass = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerClipboardMonitor = New System.Windows.Forms.Timer(Me.components)
        Me.lnkConvert = New System.Windows.Forms.LinkLabel()
        Me.panelJobOpen = New System.Windows.Forms.Panel()
        Me.lblClear = New System.Windows.Forms.LinkLabel()
        Me.lnkQuery = New System.Windows.Forms.LinkLabel()
        Me.btnJobBrowse = New System.Windows.Forms.Button()
        Me.lstJobs = New System.Windows.Forms.ListBox()
        Me.btnOpenJob = New System.Windows.Forms.Button()
        Me.cboJobFilters = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lnkRecentHiLight = New System.Windows.Forms.LinkLabel()
        Me.PanelRecentHilight = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.cboHighLightingOption = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TimerRedrawInASecond = New System.Windows.Forms.Timer(Me.components)
        Me.lnkCreate = New System.Windows.Forms.LinkLabel()
        Me.lnkVideoPlayer = New System.Windows.Forms.LinkLabel()
        Me.lnkSnap = New System.Windows.Forms.LinkLabel()
        Me.lnkAddVideo = New System.Windows.Forms.LinkLabel()
        Me.lnkPublish = New System.Windows.Forms.LinkLabel()
        Me.panelTelbera = New System.Windows.Forms.Panel()
        Me.lnkRateReflect = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.lnkMopUp = New System.Windows.Forms.LinkLabel()
        Me.lnkMkAlign = New System.Windows.Forms.LinkLabel()
        Me.lnkHMD = New System.Windows.Forms.LinkLabel()
        Me.TimerCheckWMS = New System.Windows.Forms.Timer(Me.components)
        Me.chkWMS = New System.Windows.Forms.CheckBox()
        Me.picZoom = New System.Windows.Forms.PictureBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnQuery = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnAssign = New System.Windows.Forms.Button()
        Me.lnkLiveTracker = New System.Windows.Forms.LinkLabel()
        Me.lnkHoleRotate = New System.Windows.Forms.LinkLabel()
        Me.lnkGenCache = New System.Windows.Forms.LinkLabel()
        Me.panelMoreUtils = New System.Windows.Forms.Panel()
        Me.lnkRasterise = New System.Windows.Forms.LinkLabel()
        Me.lnkReColor = New System.Windows.Forms.LinkLabel()
        Me.lnkMeasure = New System.Windows.Forms.LinkLabel()
        Me.lnkMXProcess = New System.Windows.Forms.LinkLabel()
        Me.lnkFormatDownload = New System.Windows.Forms.LinkLabel()
        Me.lnkMoreMapUtils = New System.Windows.Forms.LinkLabel()
        Me.lnkSaveToQueue = New System.Windows.Forms.LinkLabel()
        Me.lblMapStatusPrompt = New System.Windows.Forms.Label()
        Me.panelExternalQuery = New fenneDex.ExternalQuery()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.panelLegend.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFullScreenStreetView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWMS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOrbit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFullScreenPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelQuery.SuspendLayout()
        Me.panelJobOpen.SuspendLayout()
        Me.PanelRecentHilight.SuspendLayout()
        Me.panelTelbera.SuspendLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelMoreUtils.SuspendLayout()
        Me.SuspendLayout()
        '
        'myOpenFileDialog
        '
        Me.myOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'SplitContainer
        '
        Me.SplitContainer.Location = New System.Drawing.Point(125, 14)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.btnAnnoOn)
        Me.SplitContainer.Panel1.Controls.Add(Me.lblLoading)
        Me.SplitContainer.Panel1.Controls.Add(Me.panelLegend)
        Me.SplitContainer.Panel1.Controls.Add(Me.Button1)
        Me.SplitContainer.Panel1.Controls.Add(Me.picMap)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.picFullScreenStreetView)
        Me.SplitContainer.Panel2.Controls.Add(Me.myStreetViewBrowser)
        Me.SplitContainer.Panel2.Controls.Add(Me.picWMS)
        Me.SplitContainer.Panel2.Controls.Add(Me.picClose)
        Me.SplitContainer.Panel2.Controls.Add(Me.picOrbit)
        Me.SplitContainer.Panel2.Controls.Add(Me.myDataEntry)
        Me.SplitContainer.Panel2.Controls.Add(Me.Button2)
        Me.SplitContainer.Panel2.Controls.Add(Me.picFullScreenPicture)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblLoadingImage)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblclass)
        Me.SplitContainer.Panel2.Controls.Add(Me.lblSelectedFoid)
        Me.SplitContainer.Panel2.Controls.Add(Me.cboFeatures)
        Me.SplitContainer.Panel2.Controls.Add(Me.picPreview)
        Me.SplitContainer.Panel2MinSize = 0
        Me.SplitContainer.Size = New System.Drawing.Size(443, 567)
        Me.SplitContainer.SplitterDistance = 199
        Me.SplitContainer.TabIndex = 16
        '
        'btnAnnoOn
        '
        Me.btnAnnoOn.BackColor = System.Drawing.Color.Black
        Me.btnAnnoOn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnnoOn.ForeColor = System.Drawing.Color.White
        Me.btnAnnoOn.Location = New System.Drawing.Point(64, 118)
        Me.btnAnnoOn.Name = "btnAnnoOn"
        Me.btnAnnoOn.Size = New System.Drawing.Size(52, 29)
        Me.btnAnnoOn.TabIndex = 20
        Me.btnAnnoOn.Text = "ABC"
        Me.btnAnnoOn.UseVisualStyleBackColor = False
        Me.btnAnnoOn.Visible = False
        '
        'lblLoading
        '
        Me.lblLoading.AutoSize = True
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.ForeColor = System.Drawing.Color.White
        Me.lblLoading.Location = New System.Drawing.Point(80, 1)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(101, 25)
        Me.lblLoading.TabIndex = 19
        Me.lblLoading.Text = "Loading.."
        Me.lblLoading.Visible = False
        '
        'panelLegend
        '
        Me.panelLegend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelLegend.Controls.Add(Me.lblDesc3)
        Me.panelLegend.Controls.Add(Me.lblDesc2)
        Me.panelLegend.Controls.Add(Me.lblDesc1)
        Me.panelLegend.Controls.Add(Me.Label7)
        Me.panelLegend.Controls.Add(Me.lblLegIcon3)
        Me.panelLegend.Controls.Add(Me.lblLegIcon2)
        Me.panelLegend.Controls.Add(Me.lblLegIcon1)
        Me.panelLegend.Controls.Add(Me.lblCloseLegend)
        Me.panelLegend.Location = New System.Drawing.Point(53, 443)
        Me.panelLegend.Name = "panelLegend"
        Me.panelLegend.Size = New System.Drawing.Size(97, 75)
        Me.panelLegend.TabIndex = 18
        Me.panelLegend.Visible = False
        '
        'lblDesc3
        '
        Me.lblDesc3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDesc3.AutoSize = True
        Me.lblDesc3.Location = New System.Drawing.Point(28, 50)
        Me.lblDesc3.Name = "lblDesc3"
        Me.lblDesc3.Size = New System.Drawing.Size(43, 13)
        Me.lblDesc3.TabIndex = 7
        Me.lblDesc3.Text = "Legend"
        '
        'lblDesc2
        '
        Me.lblDesc2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDesc2.AutoSize = True
        Me.lblDesc2.Location = New System.Drawing.Point(28, 37)
        Me.lblDesc2.Name = "lblDesc2"
        Me.lblDesc2.Size = New System.Drawing.Size(43, 13)
        Me.lblDesc2.TabIndex = 6
        Me.lblDesc2.Text = "Legend"
        '
        'lblDesc1
        '
        Me.lblDesc1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDesc1.AutoSize = True
        Me.lblDesc1.Location = New System.Drawing.Point(28, 23)
        Me.lblDesc1.Name = "lblDesc1"
        Me.lblDesc1.Size = New System.Drawing.Size(43, 13)
        Me.lblDesc1.TabIndex = 5
        Me.lblDesc1.Text = "Legend"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Legend"
        '
        'lblLegIcon3
        '
        Me.lblLegIcon3.AutoSize = True
        Me.lblLegIcon3.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblLegIcon3.ForeColor = System.Drawing.Color.Red
        Me.lblLegIcon3.Location = New System.Drawing.Point(7, 51)
        Me.lblLegIcon3.Name = "lblLegIcon3"
        Me.lblLegIcon3.Size = New System.Drawing.Size(15, 12)
        Me.lblLegIcon3.TabIndex = 3
        Me.lblLegIcon3.Text = "z"
        '
        'lblLegIcon2
        '
        Me.lblLegIcon2.AutoSize = True
        Me.lblLegIcon2.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblLegIcon2.ForeColor = System.Drawing.Color.Red
        Me.lblLegIcon2.Location = New System.Drawing.Point(7, 38)
        Me.lblLegIcon2.Name = "lblLegIcon2"
        Me.lblLegIcon2.Size = New System.Drawing.Size(15, 12)
        Me.lblLegIcon2.TabIndex = 2
        Me.lblLegIcon2.Text = "z"
        '
        'lblLegIcon1
        '
        Me.lblLegIcon1.AutoSize = True
        Me.lblLegIcon1.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblLegIcon1.ForeColor = System.Drawing.Color.Red
        Me.lblLegIcon1.Location = New System.Drawing.Point(7, 24)
        Me.lblLegIcon1.Name = "lblLegIcon1"
        Me.lblLegIcon1.Size = New System.Drawing.Size(15, 12)
        Me.lblLegIcon1.TabIndex = 1
        Me.lblLegIcon1.Text = "z"
        '
        'lblCloseLegend
        '
        Me.lblCloseLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCloseLegend.AutoSize = True
        Me.lblCloseLegend.Location = New System.Drawing.Point(79, 4)
        Me.lblCloseLegend.Name = "lblCloseLegend"
        Me.lblCloseLegend.Size = New System.Drawing.Size(14, 13)
        Me.lblCloseLegend.TabIndex = 0
        Me.lblCloseLegend.Text = "X"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(73, 191)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(54, 42)
        Me.Button1.TabIndex = 17
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'picMap
        '
        Me.picMap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picMap.Location = New System.Drawing.Point(43, 40)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(106, 483)
        Me.picMap.TabIndex = 16
        Me.picMap.TabStop = False
        '
        'picFullScreenStreetView
        '
        Me.picFullScreenStreetView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFullScreenStreetView.Image = CType(resources.GetObject("picFullScreenStreetView.Image"), System.Drawing.Image)
        Me.picFullScreenStreetView.Location = New System.Drawing.Point(45, 79)
        Me.picFullScreenStreetView.Name = "picFullScreenStreetView"
        Me.picFullScreenStreetView.Size = New System.Drawing.Size(32, 32)
        Me.picFullScreenStreetView.TabIndex = 16
        Me.picFullScreenStreetView.TabStop = False
        Me.picFullScreenStreetView.Visible = False
        '
        'myStreetViewBrowser
        '
        Me.myStreetViewBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myStreetViewBrowser.Location = New System.Drawing.Point(17, 69)
        Me.myStreetViewBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.myStreetViewBrowser.Name = "myStreetViewBrowser"
        Me.myStreetViewBrowser.Size = New System.Drawing.Size(89, 100)
        Me.myStreetViewBrowser.TabIndex = 10
        Me.myStreetViewBrowser.Visible = False
        '
        'picWMS
        '
        Me.picWMS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picWMS.Image = CType(resources.GetObject("picWMS.Image"), System.Drawing.Image)
        Me.picWMS.Location = New System.Drawing.Point(136, 2)
        Me.picWMS.Name = "picWMS"
        Me.picWMS.Size = New System.Drawing.Size(32, 32)
        Me.picWMS.TabIndex = 14
        Me.picWMS.TabStop = False
        Me.picWMS.Visible = False
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.Image = CType(resources.GetObject("picClose.Image"), System.Drawing.Image)
        Me.picClose.Location = New System.Drawing.Point(200, 2)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(32, 32)
        Me.picClose.TabIndex = 13
        Me.picClose.TabStop = False
        '
        'picOrbit
        '
        Me.picOrbit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picOrbit.Image = CType(resources.GetObject("picOrbit.Image"), System.Drawing.Image)
        Me.picOrbit.Location = New System.Drawing.Point(168, 2)
        Me.picOrbit.Name = "picOrbit"
        Me.picOrbit.Size = New System.Drawing.Size(32, 32)
        Me.picOrbit.TabIndex = 12
        Me.picOrbit.TabStop = False
        '
        'myDataEntry
        '
        Me.myDataEntry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myDataEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.myDataEntry.Location = New System.Drawing.Point(10, 236)
        Me.myDataEntry.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.myDataEntry.Name = "myDataEntry"
        Me.myDataEntry.Size = New System.Drawing.Size(219, 328)
        Me.myDataEntry.TabIndex = 7
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(10, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(44, 49)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'picFullScreenPicture
        '
        Me.picFullScreenPicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFullScreenPicture.Image = CType(resources.GetObject("picFullScreenPicture.Image"), System.Drawing.Image)
        Me.picFullScreenPicture.Location = New System.Drawing.Point(182, 74)
        Me.picFullScreenPicture.Name = "picFullScreenPicture"
        Me.picFullScreenPicture.Size = New System.Drawing.Size(32, 32)
        Me.picFullScreenPicture.TabIndex = 17
        Me.picFullScreenPicture.TabStop = False
        Me.picFullScreenPicture.Visible = False
        '
        'lblLoadingImage
        '
        Me.lblLoadingImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLoadingImage.AutoSize = True
        Me.lblLoadingImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadingImage.ForeColor = System.Drawing.Color.White
        Me.lblLoadingImage.Location = New System.Drawing.Point(128, 33)
        Me.lblLoadingImage.Name = "lblLoadingImage"
        Me.lblLoadingImage.Size = New System.Drawing.Size(107, 25)
        Me.lblLoadingImage.TabIndex = 9
        Me.lblLoadingImage.Text = "Loading..."
        Me.lblLoadingImage.Visible = False
        '
        'lblclass
        '
        Me.lblclass.AutoSize = True
        Me.lblclass.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblclass.ForeColor = System.Drawing.Color.White
        Me.lblclass.Location = New System.Drawing.Point(3, 4)
        Me.lblclass.Name = "lblclass"
        Me.lblclass.Size = New System.Drawing.Size(86, 25)
        Me.lblclass.TabIndex = 2
        Me.lblclass.Text = "<class>"
        '
        'lblSelectedFoid
        '
        Me.lblSelectedFoid.AutoSize = True
        Me.lblSelectedFoid.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedFoid.ForeColor = System.Drawing.Color.White
        Me.lblSelectedFoid.Location = New System.Drawing.Point(6, 33)
        Me.lblSelectedFoid.Name = "lblSelectedFoid"
        Me.lblSelectedFoid.Size = New System.Drawing.Size(71, 25)
        Me.lblSelectedFoid.TabIndex = 1
        Me.lblSelectedFoid.Text = "<foid>"
        '
        'cboFeatures
        '
        Me.cboFeatures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFeatures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeatures.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFeatures.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFeatures.FormattingEnabled = True
        Me.cboFeatures.Location = New System.Drawing.Point(3, 1)
        Me.cboFeatures.Name = "cboFeatures"
        Me.cboFeatures.Size = New System.Drawing.Size(181, 33)
        Me.cboFeatures.TabIndex = 8
        Me.cboFeatures.Visible = False
        '
        'picPreview
        '
        Me.picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview.Location = New System.Drawing.Point(8, 63)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(224, 167)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview.TabIndex = 6
        Me.picPreview.TabStop = False
        '
        'panelQuery
        '
        Me.panelQuery.Controls.Add(Me.lnkOpenJob)
        Me.panelQuery.Controls.Add(Me.chkDateRange)
        Me.panelQuery.Controls.Add(Me.btnQueryNow)
        Me.panelQuery.Controls.Add(Me.chkOnlyNonExported)
        Me.panelQuery.Controls.Add(Me.dtpickerUpper)
        Me.panelQuery.Controls.Add(Me.dtpickerLower)
        Me.panelQuery.Controls.Add(Me.cboClass)
        Me.panelQuery.Controls.Add(Me.Label1)
        Me.panelQuery.Location = New System.Drawing.Point(574, 125)
        Me.panelQuery.Name = "panelQuery"
        Me.panelQuery.Size = New System.Drawing.Size(451, 153)
        Me.panelQuery.TabIndex = 17
        Me.panelQuery.Visible = False
        '
        'lnkOpenJob
        '
        Me.lnkOpenJob.AutoSize = True
        Me.lnkOpenJob.Location = New System.Drawing.Point(370, 7)
        Me.lnkOpenJob.Name = "lnkOpenJob"
        Me.lnkOpenJob.Size = New System.Drawing.Size(53, 13)
        Me.lnkOpenJob.TabIndex = 21
        Me.lnkOpenJob.TabStop = True
        Me.lnkOpenJob.Text = "Open Job"
        '
        'chkDateRange
        '
        Me.chkDateRange.AutoSize = True
        Me.chkDateRange.ForeColor = System.Drawing.Color.White
        Me.chkDateRange.Location = New System.Drawing.Point(106, 31)
        Me.chkDateRange.Name = "chkDateRange"
        Me.chkDateRange.Size = New System.Drawing.Size(300, 17)
        Me.chkDateRange.TabIndex = 7
        Me.chkDateRange.Text = "Select only features collected between the following dates"
        Me.chkDateRange.UseVisualStyleBackColor = True
        '
        'btnQueryNow
        '
        Me.btnQueryNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnQueryNow.ForeColor = System.Drawing.Color.White
        Me.btnQueryNow.Location = New System.Drawing.Point(144, 118)
        Me.btnQueryNow.Name = "btnQueryNow"
        Me.btnQueryNow.Size = New System.Drawing.Size(164, 27)
        Me.btnQueryNow.TabIndex = 6
        Me.btnQueryNow.Text = "Query"
        Me.btnQueryNow.UseVisualStyleBackColor = True
        '
        'chkOnlyNonExported
        '
        Me.chkOnlyNonExported.AutoSize = True
        Me.chkOnlyNonExported.ForeColor = System.Drawing.Color.White
        Me.chkOnlyNonExported.Location = New System.Drawing.Point(106, 80)
        Me.chkOnlyNonExported.Name = "chkOnlyNonExported"
        Me.chkOnlyNonExported.Size = New System.Drawing.Size(306, 17)
        Me.chkOnlyNonExported.TabIndex = 5
        Me.chkOnlyNonExported.Text = "Select only features that have not previously been exported"
        Me.chkOnlyNonExported.UseVisualStyleBackColor = True
        '
        'dtpickerUpper
        '
        Me.dtpickerUpper.Enabled = False
        Me.dtpickerUpper.Location = New System.Drawing.Point(253, 52)
        Me.dtpickerUpper.Name = "dtpickerUpper"
        Me.dtpickerUpper.Size = New System.Drawing.Size(134, 20)
        Me.dtpickerUpper.TabIndex = 4
        '
        'dtpickerLower
        '
        Me.dtpickerLower.Enabled = False
        Me.dtpickerLower.Location = New System.Drawing.Point(106, 52)
        Me.dtpickerLower.Name = "dtpickerLower"
        Me.dtpickerLower.Size = New System.Drawing.Size(134, 20)
        Me.dtpickerLower.TabIndex = 3
        '
        'cboClass
        '
        Me.cboClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClass.FormattingEnabled = True
        Me.cboClass.Location = New System.Drawing.Point(106, 4)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(262, 21)
        Me.cboClass.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Feature type"
        '
        'TimerClipboardMonitor
        '
        Me.TimerClipboardMonitor.Interval = 500
        '
        'lnkConvert
        '
        Me.lnkConvert.AutoSize = True
        Me.lnkConvert.Location = New System.Drawing.Point(17, 628)
        Me.lnkConvert.Name = "lnkConvert"
        Me.lnkConvert.Size = New System.Drawing.Size(104, 13)
        Me.lnkConvert.TabIndex = 19
        Me.lnkConvert.TabStop = True
        Me.lnkConvert.Text = "Background convert"
        '
        'panelJobOpen
        '
        Me.panelJobOpen.Controls.Add(Me.lblClear)
        Me.panelJobOpen.Controls.Add(Me.lnkQuery)
        Me.panelJobOpen.Controls.Add(Me.btnJobBrowse)
        Me.panelJobOpen.Controls.Add(Me.lstJobs)
        Me.panelJobOpen.Controls.Add(Me.btnOpenJob)
        Me.panelJobOpen.Controls.Add(Me.cboJobFilters)
        Me.panelJobOpen.Controls.Add(Me.Label2)
        Me.panelJobOpen.Location = New System.Drawing.Point(574, 284)
        Me.panelJobOpen.Name = "panelJobOpen"
        Me.panelJobOpen.Size = New System.Drawing.Size(451, 193)
        Me.panelJobOpen.TabIndex = 20
        Me.panelJobOpen.Visible = False
        '
        'lblClear
        '
        Me.lblClear.AutoSize = True
        Me.lblClear.Location = New System.Drawing.Point(371, 44)
        Me.lblClear.Name = "lblClear"
        Me.lblClear.Size = New System.Drawing.Size(55, 13)
        Me.lblClear.TabIndex = 21
        Me.lblClear.TabStop = True
        Me.lblClear.Text = "Clear Map"
        '
        'lnkQuery
        '
        Me.lnkQuery.AutoSize = True
        Me.lnkQuery.Location = New System.Drawing.Point(370, 29)
        Me.lnkQuery.Name = "lnkQuery"
        Me.lnkQuery.Size = New System.Drawing.Size(35, 13)
        Me.lnkQuery.TabIndex = 20
        Me.lnkQuery.TabStop = True
        Me.lnkQuery.Text = "Query"
        '
        'btnJobBrowse
        '
        Me.btnJobBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnJobBrowse.ForeColor = System.Drawing.Color.White
        Me.btnJobBrowse.Location = New System.Drawing.Point(373, 4)
        Me.btnJobBrowse.Name = "btnJobBrowse"
        Me.btnJobBrowse.Size = New System.Drawing.Size(30, 22)
        Me.btnJobBrowse.TabIndex = 8
        Me.btnJobBrowse.Text = ".."
        Me.btnJobBrowse.UseVisualStyleBackColor = True
        '
        'lstJobs
        '
        Me.lstJobs.FormattingEnabled = True
        Me.lstJobs.Location = New System.Drawing.Point(107, 29)
        Me.lstJobs.Name = "lstJobs"
        Me.lstJobs.Size = New System.Drawing.Size(261, 121)
        Me.lstJobs.TabIndex = 7
        '
        'btnOpenJob
        '
        Me.btnOpenJob.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpenJob.ForeColor = System.Drawing.Color.White
        Me.btnOpenJob.Location = New System.Drawing.Point(106, 156)
        Me.btnOpenJob.Name = "btnOpenJob"
        Me.btnOpenJob.Size = New System.Drawing.Size(262, 27)
        Me.btnOpenJob.TabIndex = 6
        Me.btnOpenJob.Text = "Open"
        Me.btnOpenJob.UseVisualStyleBackColor = True
        '
        'cboJobFilters
        '
        Me.cboJobFilters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJobFilters.FormattingEnabled = True
        Me.cboJobFilters.Items.AddRange(New Object() {"Recently Received Jobs", "All Received Jobs", "Finished Jobs", "Non Exported Jobs", "Exported Jobs", "All Jobs"})
        Me.cboJobFilters.Location = New System.Drawing.Point(106, 4)
        Me.cboJobFilters.Name = "cboJobFilters"
        Me.cboJobFilters.Size = New System.Drawing.Size(262, 21)
        Me.cboJobFilters.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Job Filter"
        '
        'lnkRecentHiLight
        '
        Me.lnkRecentHiLight.AutoSize = True
        Me.lnkRecentHiLight.Location = New System.Drawing.Point(8, 20)
        Me.lnkRecentHiLight.Name = "lnkRecentHiLight"
        Me.lnkRecentHiLight.Size = New System.Drawing.Size(48, 13)
        Me.lnkRecentHiLight.TabIndex = 22
        Me.lnkRecentHiLight.TabStop = True
        Me.lnkRecentHiLight.Text = "Highlight"
        '
        'PanelRecentHilight
        '
        Me.PanelRecentHilight.Controls.Add(Me.LinkLabel1)
        Me.PanelRecentHilight.Controls.Add(Me.cboHighLightingOption)
        Me.PanelRecentHilight.Controls.Add(Me.Label3)
        Me.PanelRecentHilight.Location = New System.Drawing.Point(582, 15)
        Me.PanelRecentHilight.Name = "PanelRecentHilight"
        Me.PanelRecentHilight.Size = New System.Drawing.Size(411, 66)
        Me.PanelRecentHilight.TabIndex = 23
        Me.PanelRecentHilight.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(360, 15)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(33, 13)
        Me.LinkLabel1.TabIndex = 24
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Apply"
        '
        'cboHighLightingOption
        '
        Me.cboHighLightingOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHighLightingOption.FormattingEnabled = True
        Me.cboHighLightingOption.Items.AddRange(New Object() {"Off", "This Week", "This Month"})
        Me.cboHighLightingOption.Location = New System.Drawing.Point(116, 9)
        Me.cboHighLightingOption.Name = "cboHighLightingOption"
        Me.cboHighLightingOption.Size = New System.Drawing.Size(238, 21)
        Me.cboHighLightingOption.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(4, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Highlight By"
        '
        'TimerRedrawInASecond
        '
        Me.TimerRedrawInASecond.Interval = 500
        '
        'lnkCreate
        '
        Me.lnkCreate.AutoSize = True
        Me.lnkCreate.Location = New System.Drawing.Point(17, 457)
        Me.lnkCreate.Name = "lnkCreate"
        Me.lnkCreate.Size = New System.Drawing.Size(102, 13)
        Me.lnkCreate.TabIndex = 25
        Me.lnkCreate.TabStop = True
        Me.lnkCreate.Text = "Create New Feature"
        Me.lnkCreate.Visible = False
        '
        'lnkVideoPlayer
        '
        Me.lnkVideoPlayer.AutoSize = True
        Me.lnkVideoPlayer.Location = New System.Drawing.Point(8, 35)
        Me.lnkVideoPlayer.Name = "lnkVideoPlayer"
        Me.lnkVideoPlayer.Size = New System.Drawing.Size(66, 13)
        Me.lnkVideoPlayer.TabIndex = 26
        Me.lnkVideoPlayer.TabStop = True
        Me.lnkVideoPlayer.Text = "Video Player"
        Me.lnkVideoPlayer.Visible = False
        '
        'lnkSnap
        '
        Me.lnkSnap.AutoSize = True
        Me.lnkSnap.Location = New System.Drawing.Point(17, 473)
        Me.lnkSnap.Name = "lnkSnap"
        Me.lnkSnap.Size = New System.Drawing.Size(88, 13)
        Me.lnkSnap.TabIndex = 27
        Me.lnkSnap.TabStop = True
        Me.lnkSnap.Text = "Feature Snap:On"
        Me.lnkSnap.Visible = False
        '
        'lnkAddVideo
        '
        Me.lnkAddVideo.AutoSize = True
        Me.lnkAddVideo.Location = New System.Drawing.Point(8, 50)
        Me.lnkAddVideo.Name = "lnkAddVideo"
        Me.lnkAddVideo.Size = New System.Drawing.Size(87, 13)
        Me.lnkAddVideo.TabIndex = 28
        Me.lnkAddVideo.TabStop = True
        Me.lnkAddVideo.Text = "Add Video Track"
        Me.lnkAddVideo.Visible = False
        '
        'lnkPublish
        '
        Me.lnkPublish.AutoSize = True
        Me.lnkPublish.Location = New System.Drawing.Point(8, 65)
        Me.lnkPublish.Name = "lnkPublish"
        Me.lnkPublish.Size = New System.Drawing.Size(41, 13)
        Me.lnkPublish.TabIndex = 29
        Me.lnkPublish.TabStop = True
        Me.lnkPublish.Text = "Publish"
        Me.lnkPublish.Visible = False
        '
        'panelTelbera
        '
        Me.panelTelbera.Controls.Add(Me.lnkRateReflect)
        Me.panelTelbera.Controls.Add(Me.LinkLabel2)
        Me.panelTelbera.Controls.Add(Me.lnkMopUp)
        Me.panelTelbera.Controls.Add(Me.lnkMkAlign)
        Me.panelTelbera.Location = New System.Drawing.Point(582, 496)
        Me.panelTelbera.Name = "panelTelbera"
        Me.panelTelbera.Size = New System.Drawing.Size(128, 85)
        Me.panelTelbera.TabIndex = 31
        Me.panelTelbera.Visible = False
        '
        'lnkRateReflect
        '
        Me.lnkRateReflect.AutoSize = True
        Me.lnkRateReflect.Location = New System.Drawing.Point(17, 43)
        Me.lnkRateReflect.Name = "lnkRateReflect"
        Me.lnkRateReflect.Size = New System.Drawing.Size(110, 13)
        Me.lnkRateReflect.TabIndex = 33
        Me.lnkRateReflect.TabStop = True
        Me.lnkRateReflect.Text = "Auto Rate Reflectivity"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(17, 24)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(108, 13)
        Me.LinkLabel2.TabIndex = 32
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Gen Align(From GEO)"
        '
        'lnkMopUp
        '
        Me.lnkMopUp.AutoSize = True
        Me.lnkMopUp.Location = New System.Drawing.Point(17, 69)
        Me.lnkMopUp.Name = "lnkMopUp"
        Me.lnkMopUp.Size = New System.Drawing.Size(45, 13)
        Me.lnkMopUp.TabIndex = 31
        Me.lnkMopUp.TabStop = True
        Me.lnkMopUp.Text = "Mop Up"
        Me.lnkMopUp.Visible = False
        '
        'lnkMkAlign
        '
        Me.lnkMkAlign.AutoSize = True
        Me.lnkMkAlign.Location = New System.Drawing.Point(17, 6)
        Me.lnkMkAlign.Name = "lnkMkAlign"
        Me.lnkMkAlign.Size = New System.Drawing.Size(108, 13)
        Me.lnkMkAlign.TabIndex = 20
        Me.lnkMkAlign.TabStop = True
        Me.lnkMkAlign.Text = "Gen Align(From KMZ)"
        '
        'lnkHMD
        '
        Me.lnkHMD.AutoSize = True
        Me.lnkHMD.Location = New System.Drawing.Point(8, 80)
        Me.lnkHMD.Name = "lnkHMD"
        Me.lnkHMD.Size = New System.Drawing.Size(97, 13)
        Me.lnkHMD.TabIndex = 32
        Me.lnkHMD.TabStop = True
        Me.lnkHMD.Text = "Manual HMD Entry"
        Me.lnkHMD.Visible = False
        '
        'TimerCheckWMS
        '
        Me.TimerCheckWMS.Interval = 500
        '
        'chkWMS
        '
        Me.chkWMS.AutoSize = True
        Me.chkWMS.ForeColor = System.Drawing.Color.Blue
        Me.chkWMS.Location = New System.Drawing.Point(20, 611)
        Me.chkWMS.Name = "chkWMS"
        Me.chkWMS.Size = New System.Drawing.Size(86, 17)
        Me.chkWMS.TabIndex = 33
        Me.chkWMS.Text = "WMS Active"
        Me.chkWMS.UseVisualStyleBackColor = True
        '
        'picZoom
        '
        Me.picZoom.Image = CType(resources.GetObject("picZoom.Image"), System.Drawing.Image)
        Me.picZoom.Location = New System.Drawing.Point(41, 364)
        Me.picZoom.Name = "picZoom"
        Me.picZoom.Size = New System.Drawing.Size(48, 48)
        Me.picZoom.TabIndex = 12
        Me.picZoom.TabStop = False
        '
        'btnExport
        '
        Me.btnExport.BackColor = System.Drawing.Color.DarkOrange
        Me.btnExport.BackgroundImage = My.Resources.Resources.Export_32
        Me.btnExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnExport.ForeColor = System.Drawing.Color.White
        Me.btnExport.Location = New System.Drawing.Point(14, 236)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(105, 105)
        Me.btnExport.TabIndex = 9
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'btnQuery
        '
        Me.btnQuery.BackColor = System.Drawing.Color.DarkOrange
        Me.btnQuery.BackgroundImage = My.Resources.Resources.Server_01_32
        Me.btnQuery.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnQuery.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnQuery.ForeColor = System.Drawing.Color.White
        Me.btnQuery.Location = New System.Drawing.Point(14, 125)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(105, 105)
        Me.btnQuery.TabIndex = 8
        Me.btnQuery.Text = "Query"
        Me.btnQuery.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnQuery.UseVisualStyleBackColor = False
        '
        'btnOpen
        '
        Me.btnOpen.BackColor = System.Drawing.Color.DarkOrange
        Me.btnOpen.BackgroundImage = My.Resources.Resources.Data_Information_32
        Me.btnOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnOpen.ForeColor = System.Drawing.Color.White
        Me.btnOpen.Location = New System.Drawing.Point(14, 14)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(105, 105)
        Me.btnOpen.TabIndex = 6
        Me.btnOpen.Text = "Open Job"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnOpen.UseVisualStyleBackColor = False
        '
        'btnAssign
        '
        Me.btnAssign.BackColor = System.Drawing.Color.DarkOrange
        Me.btnAssign.BackgroundImage = My.Resources.Resources.User_Message_32
        Me.btnAssign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAssign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAssign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnAssign.ForeColor = System.Drawing.Color.White
        Me.btnAssign.Location = New System.Drawing.Point(14, 347)
        Me.btnAssign.Name = "btnAssign"
        Me.btnAssign.Size = New System.Drawing.Size(105, 105)
        Me.btnAssign.TabIndex = 18
        Me.btnAssign.Text = "Assign"
        Me.btnAssign.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnAssign.UseVisualStyleBackColor = False
        '
        'lnkLiveTracker
        '
        Me.lnkLiveTracker.AutoSize = True
        Me.lnkLiveTracker.Location = New System.Drawing.Point(8, 95)
        Me.lnkLiveTracker.Name = "lnkLiveTracker"
        Me.lnkLiveTracker.Size = New System.Drawing.Size(67, 13)
        Me.lnkLiveTracker.TabIndex = 34
        Me.lnkLiveTracker.TabStop = True
        Me.lnkLiveTracker.Text = "Live Tracker"
        Me.lnkLiveTracker.Visible = False
        '
        'lnkHoleRotate
        '
        Me.lnkHoleRotate.AutoSize = True
        Me.lnkHoleRotate.Location = New System.Drawing.Point(8, 110)
        Me.lnkHoleRotate.Name = "lnkHoleRotate"
        Me.lnkHoleRotate.Size = New System.Drawing.Size(64, 13)
        Me.lnkHoleRotate.TabIndex = 35
        Me.lnkHoleRotate.TabStop = True
        Me.lnkHoleRotate.Text = "Hole Rotate"
        Me.lnkHoleRotate.Visible = False
        '
        'lnkGenCache
        '
        Me.lnkGenCache.AutoSize = True
        Me.lnkGenCache.Location = New System.Drawing.Point(8, 125)
        Me.lnkGenCache.Name = "lnkGenCache"
        Me.lnkGenCache.Size = New System.Drawing.Size(68, 13)
        Me.lnkGenCache.TabIndex = 36
        Me.lnkGenCache.TabStop = True
        Me.lnkGenCache.Text = "WMS Cache"
        Me.lnkGenCache.Visible = False
        '
        'panelMoreUtils
        '
        Me.panelMoreUtils.Controls.Add(Me.lnkRasterise)
        Me.panelMoreUtils.Controls.Add(Me.lnkReColor)
        Me.panelMoreUtils.Controls.Add(Me.lnkMeasure)
        Me.panelMoreUtils.Controls.Add(Me.lnkMXProcess)
        Me.panelMoreUtils.Controls.Add(Me.lnkFormatDownload)
        Me.panelMoreUtils.Controls.Add(Me.lnkRecentHiLight)
        Me.panelMoreUtils.Controls.Add(Me.lnkGenCache)
        Me.panelMoreUtils.Controls.Add(Me.lnkVideoPlayer)
        Me.panelMoreUtils.Controls.Add(Me.lnkHoleRotate)
        Me.panelMoreUtils.Controls.Add(Me.lnkAddVideo)
        Me.panelMoreUtils.Controls.Add(Me.lnkLiveTracker)
        Me.panelMoreUtils.Controls.Add(Me.lnkPublish)
        Me.panelMoreUtils.Controls.Add(Me.lnkHMD)
        Me.panelMoreUtils.Location = New System.Drawing.Point(124, 355)
        Me.panelMoreUtils.Name = "panelMoreUtils"
        Me.panelMoreUtils.Size = New System.Drawing.Size(128, 223)
        Me.panelMoreUtils.TabIndex = 37
        Me.panelMoreUtils.Visible = False
        '
        'lnkRasterise
        '
        Me.lnkRasterise.AutoSize = True
        Me.lnkRasterise.Location = New System.Drawing.Point(8, 187)
        Me.lnkRasterise.Name = "lnkRasterise"
        Me.lnkRasterise.Size = New System.Drawing.Size(75, 13)
        Me.lnkRasterise.TabIndex = 41
        Me.lnkRasterise.TabStop = True
        Me.lnkRasterise.Text = "Rasterize Map"
        '
        'lnkReColor
        '
        Me.lnkReColor.AutoSize = True
        Me.lnkReColor.Location = New System.Drawing.Point(8, 171)
        Me.lnkReColor.Name = "lnkReColor"
        Me.lnkReColor.Size = New System.Drawing.Size(94, 13)
        Me.lnkReColor.TabIndex = 40
        Me.lnkReColor.TabStop = True
        Me.lnkReColor.Text = "Colour on Attribute"
        '
        'lnkMeasure
        '
        Me.lnkMeasure.AutoSize = True
        Me.lnkMeasure.Location = New System.Drawing.Point(8, 5)
        Me.lnkMeasure.Name = "lnkMeasure"
        Me.lnkMeasure.Size = New System.Drawing.Size(48, 13)
        Me.lnkMeasure.TabIndex = 39
        Me.lnkMeasure.TabStop = True
        Me.lnkMeasure.Text = "Measure"
        '
        'lnkMXProcess
        '
        Me.lnkMXProcess.AutoSize = True
        Me.lnkMXProcess.Location = New System.Drawing.Point(8, 155)
        Me.lnkMXProcess.Name = "lnkMXProcess"
        Me.lnkMXProcess.Size = New System.Drawing.Size(78, 13)
        Me.lnkMXProcess.TabIndex = 38
        Me.lnkMXProcess.TabStop = True
        Me.lnkMXProcess.Text = "MX Processing"
        Me.lnkMXProcess.Visible = False
        '
        'lnkFormatDownload
        '
        Me.lnkFormatDownload.AutoSize = True
        Me.lnkFormatDownload.Location = New System.Drawing.Point(8, 140)
        Me.lnkFormatDownload.Name = "lnkFormatDownload"
        Me.lnkFormatDownload.Size = New System.Drawing.Size(111, 13)
        Me.lnkFormatDownload.TabIndex = 37
        Me.lnkFormatDownload.TabStop = True
        Me.lnkFormatDownload.Text = "Download WMS Data"
        Me.lnkFormatDownload.Visible = False
        '
        'lnkMoreMapUtils
        '
        Me.lnkMoreMapUtils.AutoSize = True
        Me.lnkMoreMapUtils.Location = New System.Drawing.Point(17, 490)
        Me.lnkMoreMapUtils.Name = "lnkMoreMapUtils"
        Me.lnkMoreMapUtils.Size = New System.Drawing.Size(67, 13)
        Me.lnkMoreMapUtils.TabIndex = 38
        Me.lnkMoreMapUtils.TabStop = True
        Me.lnkMoreMapUtils.Text = "More Utilities"
        '
        'lnkSaveToQueue
        '
        Me.lnkSaveToQueue.AutoSize = True
        Me.lnkSaveToQueue.Location = New System.Drawing.Point(18, 507)
        Me.lnkSaveToQueue.Name = "lnkSaveToQueue"
        Me.lnkSaveToQueue.Size = New System.Drawing.Size(62, 13)
        Me.lnkSaveToQueue.TabIndex = 39
        Me.lnkSaveToQueue.TabStop = True
        Me.lnkSaveToQueue.Text = "Save to DB"
        '
        'lblMapStatusPrompt
        '
        Me.lblMapStatusPrompt.AutoSize = True
        Me.lblMapStatusPrompt.BackColor = System.Drawing.Color.White
        Me.lblMapStatusPrompt.Location = New System.Drawing.Point(38, 418)
        Me.lblMapStatusPrompt.Name = "lblMapStatusPrompt"
        Me.lblMapStatusPrompt.Size = New System.Drawing.Size(91, 13)
        Me.lblMapStatusPrompt.TabIndex = 21
        Me.lblMapStatusPrompt.Text = "MapStatusPrompt"
        Me.lblMapStatusPrompt.Visible = False
        '
        'panelExternalQuery
        '
        Me.panelExternalQuery.BackColor = System.Drawing.Color.Gray
        Me.panelExternalQuery.ForeColor = System.Drawing.Color.White
        Me.panelExternalQuery.Location = New System.Drawing.Point(582, 487)
        Me.panelExternalQuery.Margin = New System.Windows.Forms.Padding(4)
        Me.panelExternalQuery.Name = "panelExternalQuery"
        Me.panelExternalQuery.Size = New System.Drawing.Size(418, 111)
        Me.panelExternalQuery.TabIndex = 21
        Me.panelExternalQuery.Visible = False
        '
        'MapReview
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.lblMapStatusPrompt)
        Me.Controls.Add(Me.lnkSaveToQueue)
        Me.Controls.Add(Me.lnkMoreMapUtils)
        Me.Controls.Add(Me.panelMoreUtils)
        Me.Controls.Add(Me.chkWMS)
        Me.Controls.Add(Me.panelTelbera)
        Me.Controls.Add(Me.lnkSnap)
        Me.Controls.Add(Me.lnkCreate)
        Me.Controls.Add(Me.PanelRecentHilight)
        Me.Controls.Add(Me.panelExternalQuery)
        Me.Controls.Add(Me.panelJobOpen)
        Me.Controls.Add(Me.lnkConvert)
        Me.Controls.Add(Me.panelQuery)
        Me.Controls.Add(Me.SplitContainer)
        Me.Controls.Add(Me.picZoom)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnQuery)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnAssign)
        Me.Name = "MapReview"
        Me.Size = New System.Drawing.Size(1028, 644)
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel1.PerformLayout()
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.Panel2.PerformLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.panelLegend.ResumeLayout(False)
        Me.panelLegend.PerformLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFullScreenStreetView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWMS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOrbit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFullScreenPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelQuery.ResumeLayout(False)
        Me.panelQuery.PerformLayout()
        Me.panelJobOpen.ResumeLayout(False)
        Me.panelJobOpen.PerformLayout()
        Me.PanelRecentHilight.ResumeLayout(False)
        Me.PanelRecentHilight.PerformLayout()
        Me.panelTelbera.ResumeLayout(False)
        Me.panelTelbera.PerformLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelMoreUtils.ResumeLayout(False)
        Me.panelMoreUtils.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
