<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class viewSettings
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk100 = New System.Windows.Forms.CheckBox()
        Me.chkLoginReq = New System.Windows.Forms.CheckBox()
        Me.chkMGISS = New System.Windows.Forms.CheckBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.txtLicenseEmailAddress = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.chkDisableCloud = New System.Windows.Forms.CheckBox()
        Me.chkDisableRetrieve = New System.Windows.Forms.CheckBox()
        Me.chkViewMode = New System.Windows.Forms.CheckBox()
        Me.chkAutoStart = New System.Windows.Forms.CheckBox()
        Me.chkKeepMDB = New System.Windows.Forms.CheckBox()
        Me.txtFTPinterval = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkActiveSync = New System.Windows.Forms.CheckBox()
        Me.chkCloudSync = New System.Windows.Forms.CheckBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lnkAppFolder = New System.Windows.Forms.LinkLabel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkFeatureControlledExport = New System.Windows.Forms.CheckBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ChkCommitGPSTracks = New System.Windows.Forms.CheckBox()
        Me.txtPhotoOnlinePath = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.chkDateTimes = New System.Windows.Forms.CheckBox()
        Me.chkFindPhotosOnline = New System.Windows.Forms.CheckBox()
        Me.chkPhotoFullPath = New System.Windows.Forms.CheckBox()
        Me.optPhotoInbox = New System.Windows.Forms.RadioButton()
        Me.txtPhotoSpecific = New System.Windows.Forms.TextBox()
        Me.optPhotoCopySpecific = New System.Windows.Forms.RadioButton()
        Me.optPhotoCopy = New System.Windows.Forms.RadioButton()
        Me.lblPhotos = New System.Windows.Forms.Label()
        Me.cboExportFormat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtExportFolder = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkQUICKJFLDRAG = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtSHPFEATUREFIELD = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtAutoBkgnd = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCSVFOID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCSVfeature = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkOSMM = New System.Windows.Forms.CheckBox()
        Me.lnkMessage = New System.Windows.Forms.LinkLabel()
        Me.lnkBackroundManagement = New System.Windows.Forms.LinkLabel()
        Me.LinkSaveUser = New System.Windows.Forms.LinkLabel()
        Me.chkUserActive = New System.Windows.Forms.CheckBox()
        Me.txtUserFolder = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtUserEmail = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnShowPin = New System.Windows.Forms.Button()
        Me.cboUsers = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblBrowserErr = New System.Windows.Forms.Label()
        Me.cboProjectionsMapinfo = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboSRID = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtMidMifHeader = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboProjections = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cboCaptureCoordSys = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chkHostPhotos = New System.Windows.Forms.CheckBox()
        Me.chkPublishUI = New System.Windows.Forms.CheckBox()
        Me.txtMapping = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtImageLibrary = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtFormsFolder = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkPackagedFormPublish = New System.Windows.Forms.CheckBox()
        Me.chkSFTP = New System.Windows.Forms.CheckBox()
        Me.txtProxyPass = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtProxyUser = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtProxyServer = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboProxy = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblNoAccessWarning = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.lnkAppDownload = New System.Windows.Forms.LinkLabel()
        Me.chkOSK = New System.Windows.Forms.CheckBox()
        Me.lnkAdditionalBackGrounds = New System.Windows.Forms.LinkLabel()
        Me.lnkAccessEngine = New System.Windows.Forms.LinkLabel()
        Me.lnkPFToolkit = New System.Windows.Forms.LinkLabel()
        Me.lnkSampleData = New System.Windows.Forms.LinkLabel()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkLogVerbose = New System.Windows.Forms.CheckBox()
        Me.chkSkipReadonly = New System.Windows.Forms.CheckBox()
        Me.chkCommitOnlyEdits = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtValidateFoid = New System.Windows.Forms.TextBox()
        Me.txtAutoAssignment = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lnkExternalQueries = New System.Windows.Forms.LinkLabel()
        Me.lnkAutomatedQuery = New System.Windows.Forms.LinkLabel()
        Me.lnkExternalSourceManager = New System.Windows.Forms.LinkLabel()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.chkDXFAppendGeomType = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.chkDXFBatch = New System.Windows.Forms.CheckBox()
        Me.lnkAttributes = New System.Windows.Forms.LinkLabel()
        Me.txtDXFTextHeight = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboTextLayering = New System.Windows.Forms.ComboBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.chkSeparateCSV = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.cboDOCXCombineRelations = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.chkDOCXOverwriteWarning = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtSingleDOCX = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtPrintRes = New System.Windows.Forms.TextBox()
        Me.lnkDOCXFolders = New System.Windows.Forms.LinkLabel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtDOCXFileNameField = New System.Windows.Forms.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.chkAddAssignmentsToInbox = New System.Windows.Forms.CheckBox()
        Me.chkEmailAssignments = New System.Windows.Forms.CheckBox()
        Me.chkZipAssignments = New System.Windows.Forms.CheckBox()
        Me.chkAudited = New System.Windows.Forms.CheckBox()
        Me.chkAssignmentPhotos = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.chkMapServer = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtWebMetrics = New System.Windows.Forms.TextBox()
        Me.chkAutomatedServer = New System.Windows.Forms.CheckBox()
        Me.chkEmailOnReceiveComplete = New System.Windows.Forms.CheckBox()
        Me.chkEmailOnReceive = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtServerURL = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtIIS = New System.Windows.Forms.TextBox()
        Me.chkServerMode = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtAdminEmail = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.txtPPout = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtPPin = New System.Windows.Forms.TextBox()
        Me.chkDedicatedPP = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.myWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.groupLicenseReset = New System.Windows.Forms.GroupBox()
        Me.lnkCloseLicReset = New System.Windows.Forms.LinkLabel()
        Me.lnkResetLic = New System.Windows.Forms.LinkLabel()
        Me.txtResetPassword = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtResetCount = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.btnGPS = New System.Windows.Forms.Button()
        Me.btnGeneral = New System.Windows.Forms.Button()
        Me.btnExchange = New System.Windows.Forms.Button()
        Me.btnUsers = New System.Windows.Forms.Button()
        Me.lnkDeleteInactiveUsers = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.groupLicenseReset.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk100)
        Me.GroupBox1.Controls.Add(Me.chkLoginReq)
        Me.GroupBox1.Controls.Add(Me.chkMGISS)
        Me.GroupBox1.Controls.Add(Me.LinkLabel2)
        Me.GroupBox1.Controls.Add(Me.txtLicenseEmailAddress)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.chkDisableCloud)
        Me.GroupBox1.Controls.Add(Me.chkDisableRetrieve)
        Me.GroupBox1.Controls.Add(Me.chkViewMode)
        Me.GroupBox1.Controls.Add(Me.chkAutoStart)
        Me.GroupBox1.Controls.Add(Me.chkKeepMDB)
        Me.GroupBox1.Controls.Add(Me.txtFTPinterval)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtServer)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.txtKey)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.chkActiveSync)
        Me.GroupBox1.Controls.Add(Me.chkCloudSync)
        Me.GroupBox1.Controls.Add(Me.txtCompany)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(188, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 276)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General"
        Me.GroupBox1.Visible = False
        '
        'chk100
        '
        Me.chk100.AutoSize = True
        Me.chk100.Location = New System.Drawing.Point(315, 147)
        Me.chk100.Name = "chk100"
        Me.chk100.Size = New System.Drawing.Size(94, 20)
        Me.chk100.TabIndex = 23
        Me.chk100.Text = "Full Screen"
        Me.chk100.UseVisualStyleBackColor = True
        '
        'chkLoginReq
        '
        Me.chkLoginReq.AutoSize = True
        Me.chkLoginReq.Location = New System.Drawing.Point(135, 147)
        Me.chkLoginReq.Name = "chkLoginReq"
        Me.chkLoginReq.Size = New System.Drawing.Size(174, 20)
        Me.chkLoginReq.TabIndex = 22
        Me.chkLoginReq.Text = "K-Console login required"
        Me.chkLoginReq.UseVisualStyleBackColor = True
        '
        'chkMGISS
        '
        Me.chkMGISS.AutoSize = True
        Me.chkMGISS.Location = New System.Drawing.Point(12, 218)
        Me.chkMGISS.Name = "chkMGISS"
        Me.chkMGISS.Size = New System.Drawing.Size(120, 20)
        Me.chkMGISS.TabIndex = 21
        Me.chkMGISS.Text = "MGISS Account"
        Me.chkMGISS.UseVisualStyleBackColor = True
        Me.chkMGISS.Visible = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.LinkColor = System.Drawing.Color.White
        Me.LinkLabel2.Location = New System.Drawing.Point(363, 50)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(85, 16)
        Me.LinkLabel2.TabIndex = 20
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Request Key"
        '
        'txtLicenseEmailAddress
        '
        Me.txtLicenseEmailAddress.Location = New System.Drawing.Point(135, 73)
        Me.txtLicenseEmailAddress.Name = "txtLicenseEmailAddress"
        Me.txtLicenseEmailAddress.Size = New System.Drawing.Size(313, 22)
        Me.txtLicenseEmailAddress.TabIndex = 19
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(10, 76)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(122, 16)
        Me.Label36.TabIndex = 18
        Me.Label36.Text = "Administrator email"
        '
        'chkDisableCloud
        '
        Me.chkDisableCloud.AutoSize = True
        Me.chkDisableCloud.Location = New System.Drawing.Point(284, 244)
        Me.chkDisableCloud.Name = "chkDisableCloud"
        Me.chkDisableCloud.Size = New System.Drawing.Size(164, 20)
        Me.chkDisableCloud.TabIndex = 17
        Me.chkDisableCloud.Text = "Disable cloud services"
        Me.chkDisableCloud.UseVisualStyleBackColor = True
        '
        'chkDisableRetrieve
        '
        Me.chkDisableRetrieve.AutoSize = True
        Me.chkDisableRetrieve.Location = New System.Drawing.Point(135, 244)
        Me.chkDisableRetrieve.Name = "chkDisableRetrieve"
        Me.chkDisableRetrieve.Size = New System.Drawing.Size(128, 20)
        Me.chkDisableRetrieve.TabIndex = 16
        Me.chkDisableRetrieve.Text = "Disable Retrieve"
        Me.chkDisableRetrieve.UseVisualStyleBackColor = True
        '
        'chkViewMode
        '
        Me.chkViewMode.AutoSize = True
        Me.chkViewMode.Location = New System.Drawing.Point(13, 244)
        Me.chkViewMode.Name = "chkViewMode"
        Me.chkViewMode.Size = New System.Drawing.Size(106, 20)
        Me.chkViewMode.TabIndex = 15
        Me.chkViewMode.Text = "Viewer Mode"
        Me.chkViewMode.UseVisualStyleBackColor = True
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(394, 184)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(263, 20)
        Me.chkAutoStart.TabIndex = 6
        Me.chkAutoStart.Text = "Auto start application on machine restart"
        Me.chkAutoStart.UseVisualStyleBackColor = True
        Me.chkAutoStart.Visible = False
        '
        'chkKeepMDB
        '
        Me.chkKeepMDB.AutoSize = True
        Me.chkKeepMDB.Location = New System.Drawing.Point(394, 165)
        Me.chkKeepMDB.Name = "chkKeepMDB"
        Me.chkKeepMDB.Size = New System.Drawing.Size(220, 20)
        Me.chkKeepMDB.TabIndex = 14
        Me.chkKeepMDB.Text = "Maintain internal asset database"
        Me.chkKeepMDB.UseVisualStyleBackColor = True
        Me.chkKeepMDB.Visible = False
        '
        'txtFTPinterval
        '
        Me.txtFTPinterval.Location = New System.Drawing.Point(286, 193)
        Me.txtFTPinterval.Name = "txtFTPinterval"
        Me.txtFTPinterval.Size = New System.Drawing.Size(51, 22)
        Me.txtFTPinterval.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(152, 195)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(131, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Check interval (mins)"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(135, 116)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(313, 22)
        Me.txtServer.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(122, 39)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Alternative tracking server"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(135, 47)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(187, 22)
        Me.txtKey.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Private Key"
        '
        'chkActiveSync
        '
        Me.chkActiveSync.AutoSize = True
        Me.chkActiveSync.Location = New System.Drawing.Point(135, 219)
        Me.chkActiveSync.Name = "chkActiveSync"
        Me.chkActiveSync.Size = New System.Drawing.Size(234, 20)
        Me.chkActiveSync.TabIndex = 7
        Me.chkActiveSync.Text = "Use Active Sync for Syncronisation"
        Me.chkActiveSync.UseVisualStyleBackColor = True
        '
        'chkCloudSync
        '
        Me.chkCloudSync.AutoSize = True
        Me.chkCloudSync.Location = New System.Drawing.Point(135, 173)
        Me.chkCloudSync.Name = "chkCloudSync"
        Me.chkCloudSync.Size = New System.Drawing.Size(211, 20)
        Me.chkCloudSync.TabIndex = 5
        Me.chkCloudSync.Text = "Use K-Cloud for Syncronisation"
        Me.chkCloudSync.UseVisualStyleBackColor = True
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(135, 21)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(187, 22)
        Me.txtCompany.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Company"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(136, 25)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(309, 22)
        Me.txtDataFolder.TabIndex = 18
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(125, 16)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "DesktopData folder"
        '
        'lnkAppFolder
        '
        Me.lnkAppFolder.AutoSize = True
        Me.lnkAppFolder.LinkColor = System.Drawing.Color.White
        Me.lnkAppFolder.Location = New System.Drawing.Point(132, 165)
        Me.lnkAppFolder.Name = "lnkAppFolder"
        Me.lnkAppFolder.Size = New System.Drawing.Size(56, 16)
        Me.lnkAppFolder.TabIndex = 16
        Me.lnkAppFolder.TabStop = True
        Me.lnkAppFolder.Text = "<folder>"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 165)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(113, 16)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "Installation Folder"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkFeatureControlledExport)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Controls.Add(Me.ChkCommitGPSTracks)
        Me.GroupBox2.Controls.Add(Me.txtPhotoOnlinePath)
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.chkDateTimes)
        Me.GroupBox2.Controls.Add(Me.chkFindPhotosOnline)
        Me.GroupBox2.Controls.Add(Me.chkPhotoFullPath)
        Me.GroupBox2.Controls.Add(Me.optPhotoInbox)
        Me.GroupBox2.Controls.Add(Me.txtPhotoSpecific)
        Me.GroupBox2.Controls.Add(Me.optPhotoCopySpecific)
        Me.GroupBox2.Controls.Add(Me.optPhotoCopy)
        Me.GroupBox2.Controls.Add(Me.lblPhotos)
        Me.GroupBox2.Controls.Add(Me.cboExportFormat)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(673, 187)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(458, 263)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "General Export Settings"
        Me.GroupBox2.Visible = False
        '
        'chkFeatureControlledExport
        '
        Me.chkFeatureControlledExport.AutoSize = True
        Me.chkFeatureControlledExport.Location = New System.Drawing.Point(320, 24)
        Me.chkFeatureControlledExport.Name = "chkFeatureControlledExport"
        Me.chkFeatureControlledExport.Size = New System.Drawing.Size(137, 20)
        Me.chkFeatureControlledExport.TabIndex = 19
        Me.chkFeatureControlledExport.Text = "Feature Controlled"
        Me.chkFeatureControlledExport.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(10, 233)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(81, 16)
        Me.Label43.TabIndex = 18
        Me.Label43.Text = "GPS Tracks"
        '
        'ChkCommitGPSTracks
        '
        Me.ChkCommitGPSTracks.AutoSize = True
        Me.ChkCommitGPSTracks.Location = New System.Drawing.Point(138, 232)
        Me.ChkCommitGPSTracks.Name = "ChkCommitGPSTracks"
        Me.ChkCommitGPSTracks.Size = New System.Drawing.Size(183, 20)
        Me.ChkCommitGPSTracks.TabIndex = 17
        Me.ChkCommitGPSTracks.Text = "Commit to External Source"
        Me.ChkCommitGPSTracks.UseVisualStyleBackColor = True
        '
        'txtPhotoOnlinePath
        '
        Me.txtPhotoOnlinePath.Location = New System.Drawing.Point(272, 178)
        Me.txtPhotoOnlinePath.Name = "txtPhotoOnlinePath"
        Me.txtPhotoOnlinePath.Size = New System.Drawing.Size(179, 22)
        Me.txtPhotoOnlinePath.TabIndex = 16
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(10, 207)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(79, 16)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Date/Times"
        '
        'chkDateTimes
        '
        Me.chkDateTimes.AutoSize = True
        Me.chkDateTimes.Location = New System.Drawing.Point(138, 206)
        Me.chkDateTimes.Name = "chkDateTimes"
        Me.chkDateTimes.Size = New System.Drawing.Size(192, 20)
        Me.chkDateTimes.TabIndex = 14
        Me.chkDateTimes.Text = "Export DateTimes as Dates"
        Me.chkDateTimes.UseVisualStyleBackColor = True
        '
        'chkFindPhotosOnline
        '
        Me.chkFindPhotosOnline.AutoSize = True
        Me.chkFindPhotosOnline.Location = New System.Drawing.Point(138, 180)
        Me.chkFindPhotosOnline.Name = "chkFindPhotosOnline"
        Me.chkFindPhotosOnline.Size = New System.Drawing.Size(136, 20)
        Me.chkFindPhotosOnline.TabIndex = 13
        Me.chkFindPhotosOnline.Text = "Find photos online"
        Me.chkFindPhotosOnline.UseVisualStyleBackColor = True
        '
        'chkPhotoFullPath
        '
        Me.chkPhotoFullPath.AutoSize = True
        Me.chkPhotoFullPath.Location = New System.Drawing.Point(138, 157)
        Me.chkPhotoFullPath.Name = "chkPhotoFullPath"
        Me.chkPhotoFullPath.Size = New System.Drawing.Size(236, 20)
        Me.chkPhotoFullPath.TabIndex = 12
        Me.chkPhotoFullPath.Text = "Include full path to photos in exports"
        Me.chkPhotoFullPath.UseVisualStyleBackColor = True
        '
        'optPhotoInbox
        '
        Me.optPhotoInbox.AutoSize = True
        Me.optPhotoInbox.Location = New System.Drawing.Point(138, 56)
        Me.optPhotoInbox.Name = "optPhotoInbox"
        Me.optPhotoInbox.Size = New System.Drawing.Size(203, 20)
        Me.optPhotoInbox.TabIndex = 11
        Me.optPhotoInbox.TabStop = True
        Me.optPhotoInbox.Text = "Leave photos in ImageLibrary"
        Me.optPhotoInbox.UseVisualStyleBackColor = True
        '
        'txtPhotoSpecific
        '
        Me.txtPhotoSpecific.Location = New System.Drawing.Point(138, 132)
        Me.txtPhotoSpecific.Name = "txtPhotoSpecific"
        Me.txtPhotoSpecific.Size = New System.Drawing.Size(313, 22)
        Me.txtPhotoSpecific.TabIndex = 10
        '
        'optPhotoCopySpecific
        '
        Me.optPhotoCopySpecific.AutoSize = True
        Me.optPhotoCopySpecific.Location = New System.Drawing.Point(138, 108)
        Me.optPhotoCopySpecific.Name = "optPhotoCopySpecific"
        Me.optPhotoCopySpecific.Size = New System.Drawing.Size(202, 20)
        Me.optPhotoCopySpecific.TabIndex = 9
        Me.optPhotoCopySpecific.TabStop = True
        Me.optPhotoCopySpecific.Text = "Copy photos to specific folder"
        Me.optPhotoCopySpecific.UseVisualStyleBackColor = True
        '
        'optPhotoCopy
        '
        Me.optPhotoCopy.AutoSize = True
        Me.optPhotoCopy.Location = New System.Drawing.Point(138, 82)
        Me.optPhotoCopy.Name = "optPhotoCopy"
        Me.optPhotoCopy.Size = New System.Drawing.Size(205, 20)
        Me.optPhotoCopy.TabIndex = 8
        Me.optPhotoCopy.TabStop = True
        Me.optPhotoCopy.Text = "Keep photos with exported job"
        Me.optPhotoCopy.UseVisualStyleBackColor = True
        '
        'lblPhotos
        '
        Me.lblPhotos.AutoSize = True
        Me.lblPhotos.Location = New System.Drawing.Point(10, 58)
        Me.lblPhotos.Name = "lblPhotos"
        Me.lblPhotos.Size = New System.Drawing.Size(50, 16)
        Me.lblPhotos.TabIndex = 7
        Me.lblPhotos.Text = "Photos"
        '
        'cboExportFormat
        '
        Me.cboExportFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExportFormat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboExportFormat.FormattingEnabled = True
        Me.cboExportFormat.Items.AddRange(New Object() {"No Auto Conversion", "Ascii CSV", "Excel TAB", "ESRI SHP", "MapInfo MidMif", "Microsoft Word DOCX", "Microsoft EXCEL XLSX"})
        Me.cboExportFormat.Location = New System.Drawing.Point(138, 21)
        Me.cboExportFormat.Name = "cboExportFormat"
        Me.cboExportFormat.Size = New System.Drawing.Size(172, 24)
        Me.cboExportFormat.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Auto Convert inbox"
        '
        'txtExportFolder
        '
        Me.txtExportFolder.Location = New System.Drawing.Point(136, 81)
        Me.txtExportFolder.Name = "txtExportFolder"
        Me.txtExportFolder.Size = New System.Drawing.Size(309, 22)
        Me.txtExportFolder.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 16)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Export folder"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkQUICKJFLDRAG)
        Me.GroupBox3.Controls.Add(Me.Label49)
        Me.GroupBox3.Controls.Add(Me.txtSHPFEATUREFIELD)
        Me.GroupBox3.Controls.Add(Me.Label46)
        Me.GroupBox3.Controls.Add(Me.Label45)
        Me.GroupBox3.Controls.Add(Me.txtAutoBkgnd)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtCSVFOID)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtCSVfeature)
        Me.GroupBox3.Location = New System.Drawing.Point(673, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(458, 159)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Import"
        Me.GroupBox3.Visible = False
        '
        'chkQUICKJFLDRAG
        '
        Me.chkQUICKJFLDRAG.AutoSize = True
        Me.chkQUICKJFLDRAG.Location = New System.Drawing.Point(304, 76)
        Me.chkQUICKJFLDRAG.Name = "chkQUICKJFLDRAG"
        Me.chkQUICKJFLDRAG.Size = New System.Drawing.Size(126, 20)
        Me.chkQUICKJFLDRAG.TabIndex = 21
        Me.chkQUICKJFLDRAG.Text = "Quick JFL import"
        Me.chkQUICKJFLDRAG.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(301, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(147, 16)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "Feature from SHP Field"
        '
        'txtSHPFEATUREFIELD
        '
        Me.txtSHPFEATUREFIELD.Location = New System.Drawing.Point(346, 47)
        Me.txtSHPFEATUREFIELD.Name = "txtSHPFEATUREFIELD"
        Me.txtSHPFEATUREFIELD.Size = New System.Drawing.Size(102, 22)
        Me.txtSHPFEATUREFIELD.TabIndex = 19
        Me.txtSHPFEATUREFIELD.Text = "SHP Field"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(10, 107)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(175, 16)
        Me.Label46.TabIndex = 18
        Me.Label46.Text = "Auto background monitoring"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(10, 130)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(102, 16)
        Me.Label45.TabIndex = 17
        Me.Label45.Text = "Top level folder"
        '
        'txtAutoBkgnd
        '
        Me.txtAutoBkgnd.Location = New System.Drawing.Point(135, 127)
        Me.txtAutoBkgnd.Name = "txtAutoBkgnd"
        Me.txtAutoBkgnd.Size = New System.Drawing.Size(313, 22)
        Me.txtAutoBkgnd.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Unique ID Field"
        '
        'txtCSVFOID
        '
        Me.txtCSVFOID.Location = New System.Drawing.Point(135, 49)
        Me.txtCSVFOID.Name = "txtCSVFOID"
        Me.txtCSVFOID.Size = New System.Drawing.Size(131, 22)
        Me.txtCSVFOID.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 16)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Default Feature"
        '
        'txtCSVfeature
        '
        Me.txtCSVfeature.Location = New System.Drawing.Point(135, 21)
        Me.txtCSVfeature.Name = "txtCSVfeature"
        Me.txtCSVfeature.Size = New System.Drawing.Size(131, 22)
        Me.txtCSVfeature.TabIndex = 10
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lnkDeleteInactiveUsers)
        Me.GroupBox4.Controls.Add(Me.chkOSMM)
        Me.GroupBox4.Controls.Add(Me.lnkMessage)
        Me.GroupBox4.Controls.Add(Me.lnkBackroundManagement)
        Me.GroupBox4.Controls.Add(Me.LinkSaveUser)
        Me.GroupBox4.Controls.Add(Me.chkUserActive)
        Me.GroupBox4.Controls.Add(Me.txtUserFolder)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.txtUserEmail)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.btnShowPin)
        Me.GroupBox4.Controls.Add(Me.cboUsers)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Location = New System.Drawing.Point(191, 509)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(458, 219)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "User Management"
        Me.GroupBox4.Visible = False
        '
        'chkOSMM
        '
        Me.chkOSMM.AutoSize = True
        Me.chkOSMM.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkOSMM.Location = New System.Drawing.Point(261, 183)
        Me.chkOSMM.Name = "chkOSMM"
        Me.chkOSMM.Size = New System.Drawing.Size(190, 20)
        Me.chkOSMM.TabIndex = 34
        Me.chkOSMM.Text = "Enable MasterMap Service"
        Me.chkOSMM.UseVisualStyleBackColor = True
        '
        'lnkMessage
        '
        Me.lnkMessage.AutoSize = True
        Me.lnkMessage.LinkColor = System.Drawing.Color.White
        Me.lnkMessage.Location = New System.Drawing.Point(348, 134)
        Me.lnkMessage.Name = "lnkMessage"
        Me.lnkMessage.Size = New System.Drawing.Size(100, 16)
        Me.lnkMessage.TabIndex = 33
        Me.lnkMessage.TabStop = True
        Me.lnkMessage.Text = "Send Message"
        Me.lnkMessage.Visible = False
        '
        'lnkBackroundManagement
        '
        Me.lnkBackroundManagement.AutoSize = True
        Me.lnkBackroundManagement.LinkColor = System.Drawing.Color.White
        Me.lnkBackroundManagement.Location = New System.Drawing.Point(315, 158)
        Me.lnkBackroundManagement.Name = "lnkBackroundManagement"
        Me.lnkBackroundManagement.Size = New System.Drawing.Size(133, 16)
        Me.lnkBackroundManagement.TabIndex = 32
        Me.lnkBackroundManagement.TabStop = True
        Me.lnkBackroundManagement.Text = "Device Management"
        '
        'LinkSaveUser
        '
        Me.LinkSaveUser.AutoSize = True
        Me.LinkSaveUser.LinkColor = System.Drawing.Color.White
        Me.LinkSaveUser.Location = New System.Drawing.Point(349, 111)
        Me.LinkSaveUser.Name = "LinkSaveUser"
        Me.LinkSaveUser.Size = New System.Drawing.Size(98, 16)
        Me.LinkSaveUser.TabIndex = 17
        Me.LinkSaveUser.TabStop = True
        Me.LinkSaveUser.Text = "Update Details"
        Me.LinkSaveUser.Visible = False
        '
        'chkUserActive
        '
        Me.chkUserActive.AutoSize = True
        Me.chkUserActive.Location = New System.Drawing.Point(137, 110)
        Me.chkUserActive.Name = "chkUserActive"
        Me.chkUserActive.Size = New System.Drawing.Size(64, 20)
        Me.chkUserActive.TabIndex = 16
        Me.chkUserActive.Text = "Active"
        Me.chkUserActive.UseVisualStyleBackColor = True
        '
        'txtUserFolder
        '
        Me.txtUserFolder.Location = New System.Drawing.Point(135, 79)
        Me.txtUserFolder.Name = "txtUserFolder"
        Me.txtUserFolder.Size = New System.Drawing.Size(313, 22)
        Me.txtUserFolder.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 81)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(99, 16)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Personal folder"
        '
        'txtUserEmail
        '
        Me.txtUserEmail.Location = New System.Drawing.Point(135, 51)
        Me.txtUserEmail.Name = "txtUserEmail"
        Me.txtUserEmail.Size = New System.Drawing.Size(313, 22)
        Me.txtUserEmail.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 53)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Email address"
        '
        'btnShowPin
        '
        Me.btnShowPin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowPin.Location = New System.Drawing.Point(352, 20)
        Me.btnShowPin.Name = "btnShowPin"
        Me.btnShowPin.Size = New System.Drawing.Size(96, 26)
        Me.btnShowPin.TabIndex = 8
        Me.btnShowPin.Text = "Display PIN"
        Me.btnShowPin.UseVisualStyleBackColor = True
        '
        'cboUsers
        '
        Me.cboUsers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboUsers.FormattingEnabled = True
        Me.cboUsers.Items.AddRange(New Object() {"No Auto Conversion", "Ascii CSV", "Excel CSV", "ESRI SHP"})
        Me.cboUsers.Location = New System.Drawing.Point(135, 21)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(211, 24)
        Me.cboUsers.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "User Name"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblBrowserErr)
        Me.GroupBox5.Controls.Add(Me.cboProjectionsMapinfo)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.cboSRID)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.txtMidMifHeader)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.cboProjections)
        Me.GroupBox5.Location = New System.Drawing.Point(673, 438)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(458, 143)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "export options"
        Me.GroupBox5.Visible = False
        '
        'lblBrowserErr
        '
        Me.lblBrowserErr.AutoSize = True
        Me.lblBrowserErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrowserErr.ForeColor = System.Drawing.Color.Yellow
        Me.lblBrowserErr.Location = New System.Drawing.Point(134, 107)
        Me.lblBrowserErr.Name = "lblBrowserErr"
        Me.lblBrowserErr.Size = New System.Drawing.Size(258, 24)
        Me.lblBrowserErr.TabIndex = 34
        Me.lblBrowserErr.Text = "Unable to set browser version"
        Me.lblBrowserErr.Visible = False
        '
        'cboProjectionsMapinfo
        '
        Me.cboProjectionsMapinfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboProjectionsMapinfo.FormattingEnabled = True
        Me.cboProjectionsMapinfo.Items.AddRange(New Object() {"No Auto Conversion", "Ascii CSV", "Excel CSV", "ESRI SHP"})
        Me.cboProjectionsMapinfo.Location = New System.Drawing.Point(135, 49)
        Me.cboProjectionsMapinfo.Name = "cboProjectionsMapinfo"
        Me.cboProjectionsMapinfo.Size = New System.Drawing.Size(217, 24)
        Me.cboProjectionsMapinfo.TabIndex = 15
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(7, 83)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(75, 16)
        Me.Label34.TabIndex = 13
        Me.Label34.Text = "QGIS SRID"
        '
        'cboSRID
        '
        Me.cboSRID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboSRID.FormattingEnabled = True
        Me.cboSRID.Items.AddRange(New Object() {"UK - 27700", "Ireland ITM - 2157 ", "Irish Grid ETRS89 - 29903"})
        Me.cboSRID.Location = New System.Drawing.Point(135, 79)
        Me.cboSRID.Name = "cboSRID"
        Me.cboSRID.Size = New System.Drawing.Size(313, 24)
        Me.cboSRID.TabIndex = 14
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(5, 54)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(122, 16)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "MapInfo Projection "
        '
        'txtMidMifHeader
        '
        Me.txtMidMifHeader.Location = New System.Drawing.Point(359, 51)
        Me.txtMidMifHeader.Name = "txtMidMifHeader"
        Me.txtMidMifHeader.Size = New System.Drawing.Size(89, 22)
        Me.txtMidMifHeader.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(122, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "ESRI Projection file"
        '
        'cboProjections
        '
        Me.cboProjections.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboProjections.FormattingEnabled = True
        Me.cboProjections.Items.AddRange(New Object() {"No Auto Conversion", "Ascii CSV", "Excel CSV", "ESRI SHP"})
        Me.cboProjections.Location = New System.Drawing.Point(135, 21)
        Me.cboProjections.Name = "cboProjections"
        Me.cboProjections.Size = New System.Drawing.Size(313, 24)
        Me.cboProjections.TabIndex = 7
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cboCaptureCoordSys)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Location = New System.Drawing.Point(673, 513)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(458, 68)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "GPS Management"
        Me.GroupBox6.Visible = False
        '
        'cboCaptureCoordSys
        '
        Me.cboCaptureCoordSys.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboCaptureCoordSys.FormattingEnabled = True
        Me.cboCaptureCoordSys.Items.AddRange(New Object() {"No Auto Conversion", "Ascii CSV", "Excel CSV", "ESRI SHP"})
        Me.cboCaptureCoordSys.Location = New System.Drawing.Point(135, 21)
        Me.cboCaptureCoordSys.Name = "cboCaptureCoordSys"
        Me.cboCaptureCoordSys.Size = New System.Drawing.Size(313, 24)
        Me.cboCaptureCoordSys.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(122, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Coordinate System"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.chkHostPhotos)
        Me.GroupBox7.Controls.Add(Me.chkPublishUI)
        Me.GroupBox7.Controls.Add(Me.txtMapping)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.txtImageLibrary)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.txtFormsFolder)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.txtExportFolder)
        Me.GroupBox7.Controls.Add(Me.Label8)
        Me.GroupBox7.Controls.Add(Me.txtDataFolder)
        Me.GroupBox7.Controls.Add(Me.lnkAppFolder)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Location = New System.Drawing.Point(191, 319)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(455, 218)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Optional Alternative Folder Management"
        Me.GroupBox7.Visible = False
        '
        'chkHostPhotos
        '
        Me.chkHostPhotos.AutoSize = True
        Me.chkHostPhotos.Location = New System.Drawing.Point(267, 184)
        Me.chkHostPhotos.Name = "chkHostPhotos"
        Me.chkHostPhotos.Size = New System.Drawing.Size(142, 20)
        Me.chkHostPhotos.TabIndex = 23
        Me.chkHostPhotos.Text = "Host images online"
        Me.chkHostPhotos.UseVisualStyleBackColor = True
        '
        'chkPublishUI
        '
        Me.chkPublishUI.AutoSize = True
        Me.chkPublishUI.Location = New System.Drawing.Point(137, 185)
        Me.chkPublishUI.Name = "chkPublishUI"
        Me.chkPublishUI.Size = New System.Drawing.Size(124, 20)
        Me.chkPublishUI.TabIndex = 25
        Me.chkPublishUI.Text = "Allow Publishing"
        Me.chkPublishUI.UseVisualStyleBackColor = True
        '
        'txtMapping
        '
        Me.txtMapping.Location = New System.Drawing.Point(137, 138)
        Me.txtMapping.Name = "txtMapping"
        Me.txtMapping.Size = New System.Drawing.Size(309, 22)
        Me.txtMapping.TabIndex = 24
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(9, 141)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(103, 16)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "Mapping Folder"
        '
        'txtImageLibrary
        '
        Me.txtImageLibrary.Location = New System.Drawing.Point(136, 109)
        Me.txtImageLibrary.Name = "txtImageLibrary"
        Me.txtImageLibrary.Size = New System.Drawing.Size(309, 22)
        Me.txtImageLibrary.TabIndex = 22
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(8, 112)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(90, 16)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Image Library"
        '
        'txtFormsFolder
        '
        Me.txtFormsFolder.Location = New System.Drawing.Point(137, 53)
        Me.txtFormsFolder.Name = "txtFormsFolder"
        Me.txtFormsFolder.Size = New System.Drawing.Size(309, 22)
        Me.txtFormsFolder.TabIndex = 20
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 56)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 16)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Form Storage"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkPackagedFormPublish)
        Me.GroupBox8.Controls.Add(Me.chkSFTP)
        Me.GroupBox8.Controls.Add(Me.txtProxyPass)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.txtProxyUser)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.txtProxyPort)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.GroupBox8.Controls.Add(Me.txtProxyServer)
        Me.GroupBox8.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.cboProxy)
        Me.GroupBox8.Controls.Add(Me.Label18)
        Me.GroupBox8.Location = New System.Drawing.Point(673, 586)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(458, 142)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Cloud Proxy Connection Settings"
        Me.GroupBox8.Visible = False
        '
        'chkPackagedFormPublish
        '
        Me.chkPackagedFormPublish.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPackagedFormPublish.Location = New System.Drawing.Point(166, 20)
        Me.chkPackagedFormPublish.Name = "chkPackagedFormPublish"
        Me.chkPackagedFormPublish.Size = New System.Drawing.Size(197, 20)
        Me.chkPackagedFormPublish.TabIndex = 23
        Me.chkPackagedFormPublish.Text = "Packaged Form Publishing"
        Me.chkPackagedFormPublish.UseVisualStyleBackColor = True
        '
        'chkSFTP
        '
        Me.chkSFTP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSFTP.Location = New System.Drawing.Point(8, 20)
        Me.chkSFTP.Name = "chkSFTP"
        Me.chkSFTP.Size = New System.Drawing.Size(139, 20)
        Me.chkSFTP.TabIndex = 22
        Me.chkSFTP.Text = "Secure Transfer"
        Me.chkSFTP.UseVisualStyleBackColor = True
        '
        'txtProxyPass
        '
        Me.txtProxyPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyPass.Location = New System.Drawing.Point(369, 104)
        Me.txtProxyPass.Name = "txtProxyPass"
        Me.txtProxyPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPass.Size = New System.Drawing.Size(82, 22)
        Me.txtProxyPass.TabIndex = 21
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(295, 107)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(68, 16)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "Password"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyUser.Location = New System.Drawing.Point(135, 104)
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(152, 22)
        Me.txtProxyUser.TabIndex = 19
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 110)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 16)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "Username"
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyPort.Location = New System.Drawing.Point(369, 76)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(82, 22)
        Me.txtProxyPort.TabIndex = 17
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(330, 82)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Port"
        '
        'txtProxyServer
        '
        Me.txtProxyServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProxyServer.Location = New System.Drawing.Point(135, 76)
        Me.txtProxyServer.Name = "txtProxyServer"
        Me.txtProxyServer.Size = New System.Drawing.Size(152, 22)
        Me.txtProxyServer.TabIndex = 15
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 80)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(85, 16)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "Proxy Server"
        '
        'cboProxy
        '
        Me.cboProxy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProxy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProxy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboProxy.FormattingEnabled = True
        Me.cboProxy.Items.AddRange(New Object() {"None" & Global.Microsoft.VisualBasic.ChrW(9), "Socks4" & Global.Microsoft.VisualBasic.ChrW(9), "Socks4a" & Global.Microsoft.VisualBasic.ChrW(9), "Socks5" & Global.Microsoft.VisualBasic.ChrW(9), "HttpConnect" & Global.Microsoft.VisualBasic.ChrW(9), "FtpSite" & Global.Microsoft.VisualBasic.ChrW(9), "FtpUser" & Global.Microsoft.VisualBasic.ChrW(9), "FtpOpen" & Global.Microsoft.VisualBasic.ChrW(9), "FtpDoubleLogin" & Global.Microsoft.VisualBasic.ChrW(9)})
        Me.cboProxy.Location = New System.Drawing.Point(135, 46)
        Me.cboProxy.Name = "cboProxy"
        Me.cboProxy.Size = New System.Drawing.Size(313, 24)
        Me.cboProxy.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 16)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Proxy Type"
        '
        'lblNoAccessWarning
        '
        Me.lblNoAccessWarning.AutoSize = True
        Me.lblNoAccessWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoAccessWarning.ForeColor = System.Drawing.Color.Yellow
        Me.lblNoAccessWarning.Location = New System.Drawing.Point(187, 626)
        Me.lblNoAccessWarning.Name = "lblNoAccessWarning"
        Me.lblNoAccessWarning.Size = New System.Drawing.Size(591, 24)
        Me.lblNoAccessWarning.TabIndex = 18
        Me.lblNoAccessWarning.Text = "Warning - There is a problem accessing the internal Access database"
        Me.lblNoAccessWarning.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lnkAppDownload)
        Me.GroupBox9.Controls.Add(Me.chkOSK)
        Me.GroupBox9.Controls.Add(Me.lnkAdditionalBackGrounds)
        Me.GroupBox9.Controls.Add(Me.lnkAccessEngine)
        Me.GroupBox9.Controls.Add(Me.lnkPFToolkit)
        Me.GroupBox9.Controls.Add(Me.lnkSampleData)
        Me.GroupBox9.Location = New System.Drawing.Point(191, 680)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(373, 199)
        Me.GroupBox9.TabIndex = 23
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Application Addons"
        Me.GroupBox9.Visible = False
        '
        'lnkAppDownload
        '
        Me.lnkAppDownload.AutoSize = True
        Me.lnkAppDownload.LinkColor = System.Drawing.Color.White
        Me.lnkAppDownload.Location = New System.Drawing.Point(7, 164)
        Me.lnkAppDownload.Name = "lnkAppDownload"
        Me.lnkAppDownload.Size = New System.Drawing.Size(187, 16)
        Me.lnkAppDownload.TabIndex = 18
        Me.lnkAppDownload.TabStop = True
        Me.lnkAppDownload.Text = "Secure app update Download"
        '
        'chkOSK
        '
        Me.chkOSK.AutoSize = True
        Me.chkOSK.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOSK.Location = New System.Drawing.Point(11, 138)
        Me.chkOSK.Name = "chkOSK"
        Me.chkOSK.Size = New System.Drawing.Size(200, 20)
        Me.chkOSK.TabIndex = 17
        Me.chkOSK.Text = "Access On Screen Keyboard"
        Me.chkOSK.UseVisualStyleBackColor = True
        '
        'lnkAdditionalBackGrounds
        '
        Me.lnkAdditionalBackGrounds.AutoSize = True
        Me.lnkAdditionalBackGrounds.LinkColor = System.Drawing.Color.White
        Me.lnkAdditionalBackGrounds.Location = New System.Drawing.Point(10, 58)
        Me.lnkAdditionalBackGrounds.Name = "lnkAdditionalBackGrounds"
        Me.lnkAdditionalBackGrounds.Size = New System.Drawing.Size(150, 16)
        Me.lnkAdditionalBackGrounds.TabIndex = 3
        Me.lnkAdditionalBackGrounds.TabStop = True
        Me.lnkAdditionalBackGrounds.Text = "Additional OS Data sets"
        '
        'lnkAccessEngine
        '
        Me.lnkAccessEngine.AutoSize = True
        Me.lnkAccessEngine.LinkColor = System.Drawing.Color.White
        Me.lnkAccessEngine.Location = New System.Drawing.Point(9, 113)
        Me.lnkAccessEngine.Name = "lnkAccessEngine"
        Me.lnkAccessEngine.Size = New System.Drawing.Size(169, 16)
        Me.lnkAccessEngine.TabIndex = 2
        Me.lnkAccessEngine.TabStop = True
        Me.lnkAccessEngine.Text = "Microsoft Access Runtimes"
        '
        'lnkPFToolkit
        '
        Me.lnkPFToolkit.AutoSize = True
        Me.lnkPFToolkit.LinkColor = System.Drawing.Color.White
        Me.lnkPFToolkit.Location = New System.Drawing.Point(10, 85)
        Me.lnkPFToolkit.Name = "lnkPFToolkit"
        Me.lnkPFToolkit.Size = New System.Drawing.Size(267, 16)
        Me.lnkPFToolkit.TabIndex = 1
        Me.lnkPFToolkit.TabStop = True
        Me.lnkPFToolkit.Text = "Additional Coordinate System Management"
        '
        'lnkSampleData
        '
        Me.lnkSampleData.AutoSize = True
        Me.lnkSampleData.LinkColor = System.Drawing.Color.White
        Me.lnkSampleData.Location = New System.Drawing.Point(10, 30)
        Me.lnkSampleData.Name = "lnkSampleData"
        Me.lnkSampleData.Size = New System.Drawing.Size(117, 16)
        Me.lnkSampleData.TabIndex = 0
        Me.lnkSampleData.TabStop = True
        Me.lnkSampleData.Text = "Sample Data Sets"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkLogVerbose)
        Me.GroupBox10.Controls.Add(Me.chkSkipReadonly)
        Me.GroupBox10.Controls.Add(Me.chkCommitOnlyEdits)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.txtValidateFoid)
        Me.GroupBox10.Controls.Add(Me.txtAutoAssignment)
        Me.GroupBox10.Controls.Add(Me.Label3)
        Me.GroupBox10.Controls.Add(Me.lnkExternalQueries)
        Me.GroupBox10.Controls.Add(Me.lnkAutomatedQuery)
        Me.GroupBox10.Controls.Add(Me.lnkExternalSourceManager)
        Me.GroupBox10.Location = New System.Drawing.Point(1137, 14)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(373, 227)
        Me.GroupBox10.TabIndex = 24
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Enterprise Management"
        Me.GroupBox10.Visible = False
        '
        'chkLogVerbose
        '
        Me.chkLogVerbose.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLogVerbose.Location = New System.Drawing.Point(14, 201)
        Me.chkLogVerbose.Name = "chkLogVerbose"
        Me.chkLogVerbose.Size = New System.Drawing.Size(222, 20)
        Me.chkLogVerbose.TabIndex = 28
        Me.chkLogVerbose.Text = "Verbose logging of SQL updates"
        Me.chkLogVerbose.UseVisualStyleBackColor = True
        '
        'chkSkipReadonly
        '
        Me.chkSkipReadonly.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSkipReadonly.Location = New System.Drawing.Point(12, 175)
        Me.chkSkipReadonly.Name = "chkSkipReadonly"
        Me.chkSkipReadonly.Size = New System.Drawing.Size(222, 20)
        Me.chkSkipReadonly.TabIndex = 27
        Me.chkSkipReadonly.Text = "Skip commit of Readonly fields"
        Me.chkSkipReadonly.UseVisualStyleBackColor = True
        '
        'chkCommitOnlyEdits
        '
        Me.chkCommitOnlyEdits.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCommitOnlyEdits.Location = New System.Drawing.Point(12, 151)
        Me.chkCommitOnlyEdits.Name = "chkCommitOnlyEdits"
        Me.chkCommitOnlyEdits.Size = New System.Drawing.Size(222, 20)
        Me.chkCommitOnlyEdits.TabIndex = 26
        Me.chkCommitOnlyEdits.Text = "Commit only edited records"
        Me.chkCommitOnlyEdits.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(11, 126)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(172, 16)
        Me.Label35.TabIndex = 17
        Me.Label35.Text = "Validate empty FOIDs Field"
        '
        'txtValidateFoid
        '
        Me.txtValidateFoid.Location = New System.Drawing.Point(221, 123)
        Me.txtValidateFoid.Name = "txtValidateFoid"
        Me.txtValidateFoid.Size = New System.Drawing.Size(131, 22)
        Me.txtValidateFoid.TabIndex = 16
        '
        'txtAutoAssignment
        '
        Me.txtAutoAssignment.Location = New System.Drawing.Point(163, 95)
        Me.txtAutoAssignment.Name = "txtAutoAssignment"
        Me.txtAutoAssignment.Size = New System.Drawing.Size(189, 22)
        Me.txtAutoAssignment.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Auto Assignment Query"
        '
        'lnkExternalQueries
        '
        Me.lnkExternalQueries.AutoSize = True
        Me.lnkExternalQueries.LinkColor = System.Drawing.Color.White
        Me.lnkExternalQueries.Location = New System.Drawing.Point(11, 46)
        Me.lnkExternalQueries.Name = "lnkExternalQueries"
        Me.lnkExternalQueries.Size = New System.Drawing.Size(223, 16)
        Me.lnkExternalQueries.TabIndex = 2
        Me.lnkExternalQueries.TabStop = True
        Me.lnkExternalQueries.Text = "External 'Import Query' Management"
        '
        'lnkAutomatedQuery
        '
        Me.lnkAutomatedQuery.AutoSize = True
        Me.lnkAutomatedQuery.LinkColor = System.Drawing.Color.White
        Me.lnkAutomatedQuery.Location = New System.Drawing.Point(10, 71)
        Me.lnkAutomatedQuery.Name = "lnkAutomatedQuery"
        Me.lnkAutomatedQuery.Size = New System.Drawing.Size(153, 16)
        Me.lnkAutomatedQuery.TabIndex = 1
        Me.lnkAutomatedQuery.TabStop = True
        Me.lnkAutomatedQuery.Text = "Automated Export Query"
        '
        'lnkExternalSourceManager
        '
        Me.lnkExternalSourceManager.AutoSize = True
        Me.lnkExternalSourceManager.LinkColor = System.Drawing.Color.White
        Me.lnkExternalSourceManager.Location = New System.Drawing.Point(10, 24)
        Me.lnkExternalSourceManager.Name = "lnkExternalSourceManager"
        Me.lnkExternalSourceManager.Size = New System.Drawing.Size(222, 16)
        Me.lnkExternalSourceManager.TabIndex = 0
        Me.lnkExternalSourceManager.TabStop = True
        Me.lnkExternalSourceManager.Text = "External 'Data Source' Management"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkDXFAppendGeomType)
        Me.GroupBox11.Controls.Add(Me.Label48)
        Me.GroupBox11.Controls.Add(Me.chkDXFBatch)
        Me.GroupBox11.Controls.Add(Me.lnkAttributes)
        Me.GroupBox11.Controls.Add(Me.txtDXFTextHeight)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.cboTextLayering)
        Me.GroupBox11.Location = New System.Drawing.Point(1137, 247)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(373, 152)
        Me.GroupBox11.TabIndex = 25
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "AutoDesk export options"
        Me.GroupBox11.Visible = False
        '
        'chkDXFAppendGeomType
        '
        Me.chkDXFAppendGeomType.AutoSize = True
        Me.chkDXFAppendGeomType.Location = New System.Drawing.Point(124, 130)
        Me.chkDXFAppendGeomType.Name = "chkDXFAppendGeomType"
        Me.chkDXFAppendGeomType.Size = New System.Drawing.Size(220, 20)
        Me.chkDXFAppendGeomType.TabIndex = 19
        Me.chkDXFAppendGeomType.Text = "Append geomtype to layername"
        Me.chkDXFAppendGeomType.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(13, 131)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(74, 16)
        Me.Label48.TabIndex = 18
        Me.Label48.Text = "DXF Import"
        '
        'chkDXFBatch
        '
        Me.chkDXFBatch.AutoSize = True
        Me.chkDXFBatch.Location = New System.Drawing.Point(124, 107)
        Me.chkDXFBatch.Name = "chkDXFBatch"
        Me.chkDXFBatch.Size = New System.Drawing.Size(235, 20)
        Me.chkDXFBatch.TabIndex = 17
        Me.chkDXFBatch.Text = "Batch export of similar named Jobs"
        Me.chkDXFBatch.UseVisualStyleBackColor = True
        '
        'lnkAttributes
        '
        Me.lnkAttributes.AutoSize = True
        Me.lnkAttributes.LinkColor = System.Drawing.Color.White
        Me.lnkAttributes.Location = New System.Drawing.Point(126, 83)
        Me.lnkAttributes.Name = "lnkAttributes"
        Me.lnkAttributes.Size = New System.Drawing.Size(167, 16)
        Me.lnkAttributes.TabIndex = 16
        Me.lnkAttributes.TabStop = True
        Me.lnkAttributes.Text = "Attribute Annotation Control"
        '
        'txtDXFTextHeight
        '
        Me.txtDXFTextHeight.Location = New System.Drawing.Point(124, 51)
        Me.txtDXFTextHeight.Name = "txtDXFTextHeight"
        Me.txtDXFTextHeight.Size = New System.Drawing.Size(39, 22)
        Me.txtDXFTextHeight.TabIndex = 15
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 55)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(98, 16)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Text Height (m)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 16)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Text Layering"
        '
        'cboTextLayering
        '
        Me.cboTextLayering.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboTextLayering.FormattingEnabled = True
        Me.cboTextLayering.Items.AddRange(New Object() {"Simple Layer By Annotation Type", "Layer By Feature", "Layer By Feature and Type"})
        Me.cboTextLayering.Location = New System.Drawing.Point(124, 21)
        Me.cboTextLayering.Name = "cboTextLayering"
        Me.cboTextLayering.Size = New System.Drawing.Size(228, 24)
        Me.cboTextLayering.TabIndex = 7
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkSeparateCSV)
        Me.GroupBox12.Location = New System.Drawing.Point(1137, 407)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(373, 68)
        Me.GroupBox12.TabIndex = 26
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "CSV export options"
        Me.GroupBox12.Visible = False
        '
        'chkSeparateCSV
        '
        Me.chkSeparateCSV.AutoSize = True
        Me.chkSeparateCSV.Location = New System.Drawing.Point(16, 24)
        Me.chkSeparateCSV.Name = "chkSeparateCSV"
        Me.chkSeparateCSV.Size = New System.Drawing.Size(233, 20)
        Me.chkSeparateCSV.TabIndex = 13
        Me.chkSeparateCSV.Text = "Export each feature to separate file"
        Me.chkSeparateCSV.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.cboDOCXCombineRelations)
        Me.GroupBox13.Controls.Add(Me.Label47)
        Me.GroupBox13.Controls.Add(Me.chkDOCXOverwriteWarning)
        Me.GroupBox13.Controls.Add(Me.Label44)
        Me.GroupBox13.Controls.Add(Me.txtSingleDOCX)
        Me.GroupBox13.Controls.Add(Me.Label38)
        Me.GroupBox13.Controls.Add(Me.txtPrintRes)
        Me.GroupBox13.Controls.Add(Me.lnkDOCXFolders)
        Me.GroupBox13.Controls.Add(Me.Label27)
        Me.GroupBox13.Controls.Add(Me.txtDOCXFileNameField)
        Me.GroupBox13.Location = New System.Drawing.Point(1137, 485)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(373, 158)
        Me.GroupBox13.TabIndex = 27
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Word  DOCX export"
        Me.GroupBox13.Visible = False
        '
        'cboDOCXCombineRelations
        '
        Me.cboDOCXCombineRelations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboDOCXCombineRelations.FormattingEnabled = True
        Me.cboDOCXCombineRelations.Items.AddRange(New Object() {"Off", "Child", "Parent", "Both", "STC25"})
        Me.cboDOCXCombineRelations.Location = New System.Drawing.Point(280, 129)
        Me.cboDOCXCombineRelations.Name = "cboDOCXCombineRelations"
        Me.cboDOCXCombineRelations.Size = New System.Drawing.Size(85, 24)
        Me.cboDOCXCombineRelations.TabIndex = 26
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(155, 133)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(122, 16)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Combine Relations"
        '
        'chkDOCXOverwriteWarning
        '
        Me.chkDOCXOverwriteWarning.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDOCXOverwriteWarning.Location = New System.Drawing.Point(10, 132)
        Me.chkDOCXOverwriteWarning.Name = "chkDOCXOverwriteWarning"
        Me.chkDOCXOverwriteWarning.Size = New System.Drawing.Size(139, 20)
        Me.chkDOCXOverwriteWarning.TabIndex = 23
        Me.chkDOCXOverwriteWarning.Text = "Overwrite Warning"
        Me.chkDOCXOverwriteWarning.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(10, 106)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(110, 16)
        Me.Label44.TabIndex = 21
        Me.Label44.Text = "Single Document"
        '
        'txtSingleDOCX
        '
        Me.txtSingleDOCX.Location = New System.Drawing.Point(135, 103)
        Me.txtSingleDOCX.Name = "txtSingleDOCX"
        Me.txtSingleDOCX.Size = New System.Drawing.Size(131, 22)
        Me.txtSingleDOCX.TabIndex = 20
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(10, 77)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(101, 16)
        Me.Label38.TabIndex = 19
        Me.Label38.Text = "Print Resolution"
        '
        'txtPrintRes
        '
        Me.txtPrintRes.Location = New System.Drawing.Point(135, 74)
        Me.txtPrintRes.Name = "txtPrintRes"
        Me.txtPrintRes.Size = New System.Drawing.Size(131, 22)
        Me.txtPrintRes.TabIndex = 18
        '
        'lnkDOCXFolders
        '
        Me.lnkDOCXFolders.AutoSize = True
        Me.lnkDOCXFolders.LinkColor = System.Drawing.Color.White
        Me.lnkDOCXFolders.Location = New System.Drawing.Point(137, 50)
        Me.lnkDOCXFolders.Name = "lnkDOCXFolders"
        Me.lnkDOCXFolders.Size = New System.Drawing.Size(156, 16)
        Me.lnkDOCXFolders.TabIndex = 17
        Me.lnkDOCXFolders.TabStop = True
        Me.lnkDOCXFolders.Text = "Document Folder Control"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(10, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(97, 16)
        Me.Label27.TabIndex = 13
        Me.Label27.Text = "Filename Field"
        '
        'txtDOCXFileNameField
        '
        Me.txtDOCXFileNameField.Location = New System.Drawing.Point(135, 21)
        Me.txtDOCXFileNameField.Name = "txtDOCXFileNameField"
        Me.txtDOCXFileNameField.Size = New System.Drawing.Size(131, 22)
        Me.txtDOCXFileNameField.TabIndex = 10
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.chkAddAssignmentsToInbox)
        Me.GroupBox14.Controls.Add(Me.chkEmailAssignments)
        Me.GroupBox14.Controls.Add(Me.chkZipAssignments)
        Me.GroupBox14.Controls.Add(Me.chkAudited)
        Me.GroupBox14.Controls.Add(Me.chkAssignmentPhotos)
        Me.GroupBox14.Location = New System.Drawing.Point(674, 734)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(457, 135)
        Me.GroupBox14.TabIndex = 28
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Assignments"
        Me.GroupBox14.Visible = False
        '
        'chkAddAssignmentsToInbox
        '
        Me.chkAddAssignmentsToInbox.AutoSize = True
        Me.chkAddAssignmentsToInbox.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkAddAssignmentsToInbox.Location = New System.Drawing.Point(17, 96)
        Me.chkAddAssignmentsToInbox.Name = "chkAddAssignmentsToInbox"
        Me.chkAddAssignmentsToInbox.Size = New System.Drawing.Size(181, 20)
        Me.chkAddAssignmentsToInbox.TabIndex = 19
        Me.chkAddAssignmentsToInbox.Text = "Add Assignments to inbox"
        Me.chkAddAssignmentsToInbox.UseVisualStyleBackColor = True
        '
        'chkEmailAssignments
        '
        Me.chkEmailAssignments.AutoSize = True
        Me.chkEmailAssignments.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkEmailAssignments.Location = New System.Drawing.Point(17, 77)
        Me.chkEmailAssignments.Name = "chkEmailAssignments"
        Me.chkEmailAssignments.Size = New System.Drawing.Size(258, 20)
        Me.chkEmailAssignments.TabIndex = 18
        Me.chkEmailAssignments.Text = "Send e-mail notification of assignments"
        Me.chkEmailAssignments.UseVisualStyleBackColor = True
        '
        'chkZipAssignments
        '
        Me.chkZipAssignments.AutoSize = True
        Me.chkZipAssignments.Location = New System.Drawing.Point(16, 21)
        Me.chkZipAssignments.Name = "chkZipAssignments"
        Me.chkZipAssignments.Size = New System.Drawing.Size(169, 20)
        Me.chkZipAssignments.TabIndex = 16
        Me.chkZipAssignments.Text = "Compress Assignments"
        Me.chkZipAssignments.UseVisualStyleBackColor = True
        '
        'chkAudited
        '
        Me.chkAudited.AutoSize = True
        Me.chkAudited.Location = New System.Drawing.Point(16, 58)
        Me.chkAudited.Name = "chkAudited"
        Me.chkAudited.Size = New System.Drawing.Size(152, 20)
        Me.chkAudited.TabIndex = 15
        Me.chkAudited.Text = "Audited assignments"
        Me.chkAudited.UseVisualStyleBackColor = True
        '
        'chkAssignmentPhotos
        '
        Me.chkAssignmentPhotos.AutoSize = True
        Me.chkAssignmentPhotos.Location = New System.Drawing.Point(16, 40)
        Me.chkAssignmentPhotos.Name = "chkAssignmentPhotos"
        Me.chkAssignmentPhotos.Size = New System.Drawing.Size(206, 20)
        Me.chkAssignmentPhotos.TabIndex = 14
        Me.chkAssignmentPhotos.Text = "Include photos in assignments"
        Me.chkAssignmentPhotos.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.chkMapServer)
        Me.GroupBox15.Controls.Add(Me.Label42)
        Me.GroupBox15.Controls.Add(Me.txtWebMetrics)
        Me.GroupBox15.Controls.Add(Me.chkAutomatedServer)
        Me.GroupBox15.Controls.Add(Me.chkEmailOnReceiveComplete)
        Me.GroupBox15.Controls.Add(Me.chkEmailOnReceive)
        Me.GroupBox15.Controls.Add(Me.Label30)
        Me.GroupBox15.Controls.Add(Me.txtServerURL)
        Me.GroupBox15.Controls.Add(Me.Label29)
        Me.GroupBox15.Controls.Add(Me.txtIIS)
        Me.GroupBox15.Controls.Add(Me.chkServerMode)
        Me.GroupBox15.Controls.Add(Me.Label28)
        Me.GroupBox15.Controls.Add(Me.txtAdminEmail)
        Me.GroupBox15.Location = New System.Drawing.Point(1137, 635)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(373, 226)
        Me.GroupBox15.TabIndex = 29
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Server Mode Settings"
        Me.GroupBox15.Visible = False
        '
        'chkMapServer
        '
        Me.chkMapServer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMapServer.Location = New System.Drawing.Point(177, 88)
        Me.chkMapServer.Name = "chkMapServer"
        Me.chkMapServer.Size = New System.Drawing.Size(145, 20)
        Me.chkMapServer.TabIndex = 28
        Me.chkMapServer.Text = "Initialise MapServer"
        Me.chkMapServer.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(45, 190)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(86, 16)
        Me.Label42.TabIndex = 27
        Me.Label42.Text = "Web Metrics "
        Me.Label42.Visible = False
        '
        'txtWebMetrics
        '
        Me.txtWebMetrics.Location = New System.Drawing.Point(155, 187)
        Me.txtWebMetrics.Name = "txtWebMetrics"
        Me.txtWebMetrics.Size = New System.Drawing.Size(206, 22)
        Me.txtWebMetrics.TabIndex = 26
        Me.txtWebMetrics.Visible = False
        '
        'chkAutomatedServer
        '
        Me.chkAutomatedServer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutomatedServer.Location = New System.Drawing.Point(12, 88)
        Me.chkAutomatedServer.Name = "chkAutomatedServer"
        Me.chkAutomatedServer.Size = New System.Drawing.Size(145, 20)
        Me.chkAutomatedServer.TabIndex = 25
        Me.chkAutomatedServer.Text = "Server Mode"
        Me.chkAutomatedServer.UseVisualStyleBackColor = True
        '
        'chkEmailOnReceiveComplete
        '
        Me.chkEmailOnReceiveComplete.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmailOnReceiveComplete.Location = New System.Drawing.Point(101, 67)
        Me.chkEmailOnReceiveComplete.Name = "chkEmailOnReceiveComplete"
        Me.chkEmailOnReceiveComplete.Size = New System.Drawing.Size(260, 20)
        Me.chkEmailOnReceiveComplete.TabIndex = 24
        Me.chkEmailOnReceiveComplete.Text = "Email when completed job received"
        Me.chkEmailOnReceiveComplete.UseVisualStyleBackColor = True
        '
        'chkEmailOnReceive
        '
        Me.chkEmailOnReceive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmailOnReceive.Location = New System.Drawing.Point(145, 49)
        Me.chkEmailOnReceive.Name = "chkEmailOnReceive"
        Me.chkEmailOnReceive.Size = New System.Drawing.Size(216, 20)
        Me.chkEmailOnReceive.TabIndex = 23
        Me.chkEmailOnReceive.Text = "Email when  job received"
        Me.chkEmailOnReceive.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(46, 162)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 16)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Server URL (ex)"
        Me.Label30.Visible = False
        '
        'txtServerURL
        '
        Me.txtServerURL.Location = New System.Drawing.Point(156, 159)
        Me.txtServerURL.Name = "txtServerURL"
        Me.txtServerURL.Size = New System.Drawing.Size(206, 22)
        Me.txtServerURL.TabIndex = 21
        Me.txtServerURL.Visible = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(46, 134)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 16)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "IIS Root Folder"
        Me.Label29.Visible = False
        '
        'txtIIS
        '
        Me.txtIIS.Location = New System.Drawing.Point(156, 131)
        Me.txtIIS.Name = "txtIIS"
        Me.txtIIS.Size = New System.Drawing.Size(206, 22)
        Me.txtIIS.TabIndex = 19
        Me.txtIIS.Visible = False
        '
        'chkServerMode
        '
        Me.chkServerMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkServerMode.Location = New System.Drawing.Point(12, 111)
        Me.chkServerMode.Name = "chkServerMode"
        Me.chkServerMode.Size = New System.Drawing.Size(145, 20)
        Me.chkServerMode.TabIndex = 18
        Me.chkServerMode.Text = "IIS Mode Active"
        Me.chkServerMode.UseVisualStyleBackColor = True
        Me.chkServerMode.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 22)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(82, 16)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "Admin email"
        '
        'txtAdminEmail
        '
        Me.txtAdminEmail.Location = New System.Drawing.Point(145, 21)
        Me.txtAdminEmail.Name = "txtAdminEmail"
        Me.txtAdminEmail.Size = New System.Drawing.Size(216, 22)
        Me.txtAdminEmail.TabIndex = 10
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.txtPPout)
        Me.GroupBox16.Controls.Add(Me.Label32)
        Me.GroupBox16.Controls.Add(Me.txtPPin)
        Me.GroupBox16.Controls.Add(Me.chkDedicatedPP)
        Me.GroupBox16.Controls.Add(Me.Label31)
        Me.GroupBox16.Location = New System.Drawing.Point(1137, 807)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(458, 105)
        Me.GroupBox16.TabIndex = 30
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Dedicated Postprocessing Server"
        Me.GroupBox16.Visible = False
        '
        'txtPPout
        '
        Me.txtPPout.Location = New System.Drawing.Point(145, 72)
        Me.txtPPout.Name = "txtPPout"
        Me.txtPPout.Size = New System.Drawing.Size(304, 22)
        Me.txtPPout.TabIndex = 22
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 75)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 16)
        Me.Label32.TabIndex = 21
        Me.Label32.Text = "Outgoing Folder"
        '
        'txtPPin
        '
        Me.txtPPin.Location = New System.Drawing.Point(145, 44)
        Me.txtPPin.Name = "txtPPin"
        Me.txtPPin.Size = New System.Drawing.Size(304, 22)
        Me.txtPPin.TabIndex = 20
        '
        'chkDedicatedPP
        '
        Me.chkDedicatedPP.AutoSize = True
        Me.chkDedicatedPP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDedicatedPP.Location = New System.Drawing.Point(12, 21)
        Me.chkDedicatedPP.Name = "chkDedicatedPP"
        Me.chkDedicatedPP.Size = New System.Drawing.Size(232, 20)
        Me.chkDedicatedPP.TabIndex = 19
        Me.chkDedicatedPP.Text = "Dedicated PP Server Mode Active"
        Me.chkDedicatedPP.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 47)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 16)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Incoming Folder"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.DarkOrange
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(14, 943)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(105, 27)
        Me.btnSave.TabIndex = 31
        Me.btnSave.Text = "Save Settings"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'myWebBrowser
        '
        Me.myWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.myWebBrowser.Location = New System.Drawing.Point(1516, 34)
        Me.myWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.myWebBrowser.Name = "myWebBrowser"
        Me.myWebBrowser.ScriptErrorsSuppressed = True
        Me.myWebBrowser.Size = New System.Drawing.Size(119, 174)
        Me.myWebBrowser.TabIndex = 32
        Me.myWebBrowser.Visible = False
        '
        'groupLicenseReset
        '
        Me.groupLicenseReset.Controls.Add(Me.lnkCloseLicReset)
        Me.groupLicenseReset.Controls.Add(Me.lnkResetLic)
        Me.groupLicenseReset.Controls.Add(Me.txtResetPassword)
        Me.groupLicenseReset.Controls.Add(Me.Label41)
        Me.groupLicenseReset.Controls.Add(Me.Label40)
        Me.groupLicenseReset.Controls.Add(Me.txtResetCount)
        Me.groupLicenseReset.Controls.Add(Me.Label39)
        Me.groupLicenseReset.Location = New System.Drawing.Point(79, 528)
        Me.groupLicenseReset.Name = "groupLicenseReset"
        Me.groupLicenseReset.Size = New System.Drawing.Size(458, 155)
        Me.groupLicenseReset.TabIndex = 33
        Me.groupLicenseReset.TabStop = False
        Me.groupLicenseReset.Text = "Emergency Key Reset"
        Me.groupLicenseReset.Visible = False
        '
        'lnkCloseLicReset
        '
        Me.lnkCloseLicReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCloseLicReset.AutoSize = True
        Me.lnkCloseLicReset.LinkColor = System.Drawing.Color.White
        Me.lnkCloseLicReset.Location = New System.Drawing.Point(402, 125)
        Me.lnkCloseLicReset.Name = "lnkCloseLicReset"
        Me.lnkCloseLicReset.Size = New System.Drawing.Size(43, 16)
        Me.lnkCloseLicReset.TabIndex = 26
        Me.lnkCloseLicReset.TabStop = True
        Me.lnkCloseLicReset.Text = "Close"
        '
        'lnkResetLic
        '
        Me.lnkResetLic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkResetLic.AutoSize = True
        Me.lnkResetLic.LinkColor = System.Drawing.Color.White
        Me.lnkResetLic.Location = New System.Drawing.Point(371, 54)
        Me.lnkResetLic.Name = "lnkResetLic"
        Me.lnkResetLic.Size = New System.Drawing.Size(74, 16)
        Me.lnkResetLic.TabIndex = 25
        Me.lnkResetLic.TabStop = True
        Me.lnkResetLic.Text = "Reset Now"
        '
        'txtResetPassword
        '
        Me.txtResetPassword.Location = New System.Drawing.Point(159, 48)
        Me.txtResetPassword.Name = "txtResetPassword"
        Me.txtResetPassword.Size = New System.Drawing.Size(188, 22)
        Me.txtResetPassword.TabIndex = 24
        Me.txtResetPassword.UseSystemPasswordChar = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(16, 51)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(107, 16)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Reset Password"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(187, 23)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(243, 16)
        Me.Label40.TabIndex = 22
        Me.Label40.Text = "(Warning  only 3 license resets allowed)"
        '
        'txtResetCount
        '
        Me.txtResetCount.Enabled = False
        Me.txtResetCount.Location = New System.Drawing.Point(158, 20)
        Me.txtResetCount.Name = "txtResetCount"
        Me.txtResetCount.Size = New System.Drawing.Size(25, 22)
        Me.txtResetCount.TabIndex = 21
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(16, 23)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(137, 16)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "Previous Reset Count"
        '
        'btnGPS
        '
        Me.btnGPS.BackColor = System.Drawing.Color.DarkOrange
        Me.btnGPS.BackgroundImage = My.Resources.Resources.Satellite_32
        Me.btnGPS.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnGPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnGPS.ForeColor = System.Drawing.Color.White
        Me.btnGPS.Location = New System.Drawing.Point(14, 347)
        Me.btnGPS.Name = "btnGPS"
        Me.btnGPS.Size = New System.Drawing.Size(105, 105)
        Me.btnGPS.TabIndex = 22
        Me.btnGPS.Text = "GPS"
        Me.btnGPS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnGPS.UseVisualStyleBackColor = False
        '
        'btnGeneral
        '
        Me.btnGeneral.BackColor = System.Drawing.Color.DarkOrange
        Me.btnGeneral.BackgroundImage = My.Resources.Resources.Settings_02_32
        Me.btnGeneral.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnGeneral.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnGeneral.ForeColor = System.Drawing.Color.White
        Me.btnGeneral.Location = New System.Drawing.Point(14, 14)
        Me.btnGeneral.Name = "btnGeneral"
        Me.btnGeneral.Size = New System.Drawing.Size(105, 105)
        Me.btnGeneral.TabIndex = 21
        Me.btnGeneral.Text = "General"
        Me.btnGeneral.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnGeneral.UseVisualStyleBackColor = False
        '
        'btnExchange
        '
        Me.btnExchange.BackColor = System.Drawing.Color.DarkOrange
        Me.btnExchange.BackgroundImage = My.Resources.Resources.Data_Exchange_32
        Me.btnExchange.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnExchange.ForeColor = System.Drawing.Color.White
        Me.btnExchange.Location = New System.Drawing.Point(14, 236)
        Me.btnExchange.Name = "btnExchange"
        Me.btnExchange.Size = New System.Drawing.Size(105, 105)
        Me.btnExchange.TabIndex = 20
        Me.btnExchange.Text = "Exchange"
        Me.btnExchange.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnExchange.UseVisualStyleBackColor = False
        '
        'btnUsers
        '
        Me.btnUsers.BackColor = System.Drawing.Color.DarkOrange
        Me.btnUsers.BackgroundImage = My.Resources.Resources.User_Group_32
        Me.btnUsers.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnUsers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUsers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnUsers.ForeColor = System.Drawing.Color.White
        Me.btnUsers.Location = New System.Drawing.Point(14, 125)
        Me.btnUsers.Name = "btnUsers"
        Me.btnUsers.Size = New System.Drawing.Size(105, 105)
        Me.btnUsers.TabIndex = 19
        Me.btnUsers.Text = "Users"
        Me.btnUsers.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnUsers.UseVisualStyleBackColor = False
        '
        'lnkDeleteInactiveUsers
        '
        Me.lnkDeleteInactiveUsers.AutoSize = True
        Me.lnkDeleteInactiveUsers.LinkColor = System.Drawing.Color.White
        Me.lnkDeleteInactiveUsers.Location = New System.Drawing.Point(137, 133)
        Me.lnkDeleteInactiveUsers.Name = "lnkDeleteInactiveUsers"
        Me.lnkDeleteInactiveUsers.Size = New System.Drawing.Size(133, 16)
        Me.lnkDeleteInactiveUsers.TabIndex = 35
        Me.lnkDeleteInactiveUsers.TabStop = True
        Me.lnkDeleteInactiveUsers.Text = "Delete inactive users"
        '
        'viewSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.GroupBox15)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.groupLicenseReset)
        Me.Controls.Add(Me.myWebBrowser)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox16)
        Me.Controls.Add(Me.GroupBox14)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.btnGPS)
        Me.Controls.Add(Me.btnGeneral)
        Me.Controls.Add(Me.btnExchange)
        Me.Controls.Add(Me.btnUsers)
        Me.Controls.Add(Me.lblNoAccessWarning)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "viewSettings"
        Me.Size = New System.Drawing.Size(1642, 983)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.groupLicenseReset.ResumeLayout(False)
        Me.groupLicenseReset.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
