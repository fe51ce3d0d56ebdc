<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUtils
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkRun = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtScheduleDef = New System.Windows.Forms.TextBox()
        Me.lnkFormExport = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.lnkGenDummyVideo = New System.Windows.Forms.LinkLabel()
        Me.lnkKMLImport = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.lnkBatch = New System.Windows.Forms.LinkLabel()
        Me.lnkDissolve = New System.Windows.Forms.LinkLabel()
        Me.lnkResort = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lnkReGrade = New System.Windows.Forms.LinkLabel()
        Me.lnkRoundabouts = New System.Windows.Forms.LinkLabel()
        Me.lnkApplyCounty = New System.Windows.Forms.LinkLabel()
        Me.lnkByPass = New System.Windows.Forms.LinkLabel()
        Me.lnkMergeJFLs = New System.Windows.Forms.LinkLabel()
        Me.lnkApplyPointRating = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.lnkApplyRatings = New System.Windows.Forms.LinkLabel()
        Me.lnkExtractD1 = New System.Windows.Forms.LinkLabel()
        Me.lnkFixSignId = New System.Windows.Forms.LinkLabel()
        Me.lnkSplit = New System.Windows.Forms.LinkLabel()
        Me.panelLiceGen = New System.Windows.Forms.Panel()
        Me.lnkShowKey = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMobileLics = New System.Windows.Forms.TextBox()
        Me.txtExpiry = New System.Windows.Forms.TextBox()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.lnkLicGen = New System.Windows.Forms.LinkLabel()
        Me.lnkPhotoReport = New System.Windows.Forms.LinkLabel()
        Me.lnkPhotoRenaming = New System.Windows.Forms.LinkLabel()
        Me.lnkNRAshow = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPhotoDate = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPhotoField = New System.Windows.Forms.TextBox()
        Me.lnkRunPhotoNameChange = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPhotoUpdateSource = New System.Windows.Forms.TextBox()
        Me.lnkBulkEdit = New System.Windows.Forms.LinkLabel()
        Me.lnkGenRailForms = New System.Windows.Forms.LinkLabel()
        Me.lnkGenPointInPoly = New System.Windows.Forms.LinkLabel()
        Me.lblMultiSource = New System.Windows.Forms.LinkLabel()
        Me.lblLocationDescs = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.lnkTransfer = New System.Windows.Forms.LinkLabel()
        Me.lnkSegmentate = New System.Windows.Forms.LinkLabel()
        Me.lnkFindCoveringPolygon = New System.Windows.Forms.LinkLabel()
        Me.lnkBatchUpdate = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel8 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel9 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel10 = New System.Windows.Forms.LinkLabel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtReportSQL = New System.Windows.Forms.TextBox()
        Me.LinkLabel12 = New System.Windows.Forms.LinkLabel()
        Me.cboReports = New System.Windows.Forms.ComboBox()
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LinkLabel13 = New System.Windows.Forms.LinkLabel()
        Me.lnkDups = New System.Windows.Forms.LinkLabel()
        Me.lnkFindContaining = New System.Windows.Forms.LinkLabel()
        Me.lnkResample = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel14 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel15 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel16 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel17 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel18 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel19 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel20 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel21 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel22 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel23 = New System.Windows.Forms.LinkLabel()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panelLiceGen.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(5, 11)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(83, 13)
        Me.LinkLabel1.TabIndex = 0
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Lookup Refresh"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lnkRun)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtScheduleDef)
        Me.Panel1.Location = New System.Drawing.Point(303, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(484, 45)
        Me.Panel1.TabIndex = 1
        '
        'lnkRun
        '
        Me.lnkRun.AutoSize = True
        Me.lnkRun.Location = New System.Drawing.Point(446, 10)
        Me.lnkRun.Name = "lnkRun"
        Me.lnkRun.Size = New System.Drawing.Size(27, 13)
        Me.lnkRun.TabIndex = 3
        Me.lnkRun.TabStop = True
        Me.lnkRun.Text = "Run"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Schedule Definition"
        '
        'txtScheduleDef
        '
        Me.txtScheduleDef.Location = New System.Drawing.Point(108, 7)
        Me.txtScheduleDef.Name = "txtScheduleDef"
        Me.txtScheduleDef.Size = New System.Drawing.Size(332, 20)
        Me.txtScheduleDef.TabIndex = 0
        Me.txtScheduleDef.Text = "17:00,RefreshLookUp,BadgerHistory,Chip Num"
        '
        'lnkFormExport
        '
        Me.lnkFormExport.AutoSize = True
        Me.lnkFormExport.Location = New System.Drawing.Point(5, 41)
        Me.lnkFormExport.Name = "lnkFormExport"
        Me.lnkFormExport.Size = New System.Drawing.Size(63, 13)
        Me.lnkFormExport.TabIndex = 2
        Me.lnkFormExport.TabStop = True
        Me.lnkFormExport.Text = "Form Export"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(5, 69)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(98, 13)
        Me.LinkLabel2.TabIndex = 3
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Sample PFO export"
        '
        'lnkGenDummyVideo
        '
        Me.lnkGenDummyVideo.AutoSize = True
        Me.lnkGenDummyVideo.Location = New System.Drawing.Point(5, 96)
        Me.lnkGenDummyVideo.Name = "lnkGenDummyVideo"
        Me.lnkGenDummyVideo.Size = New System.Drawing.Size(109, 13)
        Me.lnkGenDummyVideo.TabIndex = 4
        Me.lnkGenDummyVideo.TabStop = True
        Me.lnkGenDummyVideo.Text = "Dummy Video Images"
        '
        'lnkKMLImport
        '
        Me.lnkKMLImport.AutoSize = True
        Me.lnkKMLImport.Location = New System.Drawing.Point(5, 122)
        Me.lnkKMLImport.Name = "lnkKMLImport"
        Me.lnkKMLImport.Size = New System.Drawing.Size(85, 13)
        Me.lnkKMLImport.TabIndex = 5
        Me.lnkKMLImport.TabStop = True
        Me.lnkKMLImport.Text = "Test KML Import"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(5, 148)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(123, 13)
        Me.LinkLabel3.TabIndex = 6
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Generate Road Gazetter"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(43, 190)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel4.TabIndex = 7
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Generate Summaries"
        '
        'lnkBatch
        '
        Me.lnkBatch.AutoSize = True
        Me.lnkBatch.Location = New System.Drawing.Point(57, 165)
        Me.lnkBatch.Name = "lnkBatch"
        Me.lnkBatch.Size = New System.Drawing.Size(68, 13)
        Me.lnkBatch.TabIndex = 8
        Me.lnkBatch.TabStop = True
        Me.lnkBatch.Text = "Batch Export"
        '
        'lnkDissolve
        '
        Me.lnkDissolve.AutoSize = True
        Me.lnkDissolve.Location = New System.Drawing.Point(6, 249)
        Me.lnkDissolve.Name = "lnkDissolve"
        Me.lnkDissolve.Size = New System.Drawing.Size(47, 13)
        Me.lnkDissolve.TabIndex = 9
        Me.lnkDissolve.TabStop = True
        Me.lnkDissolve.Text = "Dissolve"
        '
        'lnkResort
        '
        Me.lnkResort.AutoSize = True
        Me.lnkResort.Location = New System.Drawing.Point(72, 249)
        Me.lnkResort.Name = "lnkResort"
        Me.lnkResort.Size = New System.Drawing.Size(106, 13)
        Me.lnkResort.TabIndex = 11
        Me.lnkResort.TabStop = True
        Me.lnkResort.Text = "Re-Sort (and simplify)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lnkReGrade)
        Me.GroupBox1.Controls.Add(Me.lnkRoundabouts)
        Me.GroupBox1.Controls.Add(Me.lnkApplyCounty)
        Me.GroupBox1.Controls.Add(Me.lnkByPass)
        Me.GroupBox1.Controls.Add(Me.lnkMergeJFLs)
        Me.GroupBox1.Controls.Add(Me.lnkApplyPointRating)
        Me.GroupBox1.Controls.Add(Me.lnkBatch)
        Me.GroupBox1.Controls.Add(Me.LinkLabel5)
        Me.GroupBox1.Controls.Add(Me.lnkApplyRatings)
        Me.GroupBox1.Controls.Add(Me.lnkExtractD1)
        Me.GroupBox1.Controls.Add(Me.lnkResort)
        Me.GroupBox1.Controls.Add(Me.LinkLabel4)
        Me.GroupBox1.Controls.Add(Me.lnkDissolve)
        Me.GroupBox1.Location = New System.Drawing.Point(810, 41)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(194, 267)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kellys"
        Me.GroupBox1.Visible = False
        '
        'lnkReGrade
        '
        Me.lnkReGrade.AutoSize = True
        Me.lnkReGrade.Location = New System.Drawing.Point(84, 93)
        Me.lnkReGrade.Name = "lnkReGrade"
        Me.lnkReGrade.Size = New System.Drawing.Size(48, 13)
        Me.lnkReGrade.TabIndex = 20
        Me.lnkReGrade.TabStop = True
        Me.lnkReGrade.Text = "Regrade"
        '
        'lnkRoundabouts
        '
        Me.lnkRoundabouts.AutoSize = True
        Me.lnkRoundabouts.Location = New System.Drawing.Point(10, 227)
        Me.lnkRoundabouts.Name = "lnkRoundabouts"
        Me.lnkRoundabouts.Size = New System.Drawing.Size(100, 13)
        Me.lnkRoundabouts.TabIndex = 19
        Me.lnkRoundabouts.TabStop = True
        Me.lnkRoundabouts.Text = "Insert Roundabouts"
        '
        'lnkApplyCounty
        '
        Me.lnkApplyCounty.AutoSize = True
        Me.lnkApplyCounty.Location = New System.Drawing.Point(57, 143)
        Me.lnkApplyCounty.Name = "lnkApplyCounty"
        Me.lnkApplyCounty.Size = New System.Drawing.Size(69, 13)
        Me.lnkApplyCounty.TabIndex = 18
        Me.lnkApplyCounty.TabStop = True
        Me.lnkApplyCounty.Text = "Apply County"
        '
        'lnkByPass
        '
        Me.lnkByPass.AutoSize = True
        Me.lnkByPass.Location = New System.Drawing.Point(116, 227)
        Me.lnkByPass.Name = "lnkByPass"
        Me.lnkByPass.Size = New System.Drawing.Size(68, 13)
        Me.lnkByPass.TabIndex = 17
        Me.lnkByPass.TabStop = True
        Me.lnkByPass.Text = "InsertByPass"
        '
        'lnkMergeJFLs
        '
        Me.lnkMergeJFLs.AutoSize = True
        Me.lnkMergeJFLs.Location = New System.Drawing.Point(84, 71)
        Me.lnkMergeJFLs.Name = "lnkMergeJFLs"
        Me.lnkMergeJFLs.Size = New System.Drawing.Size(94, 13)
        Me.lnkMergeJFLs.TabIndex = 16
        Me.lnkMergeJFLs.TabStop = True
        Me.lnkMergeJFLs.Text = "Merge into Routes"
        '
        'lnkApplyPointRating
        '
        Me.lnkApplyPointRating.AutoSize = True
        Me.lnkApplyPointRating.Location = New System.Drawing.Point(84, 121)
        Me.lnkApplyPointRating.Name = "lnkApplyPointRating"
        Me.lnkApplyPointRating.Size = New System.Drawing.Size(94, 13)
        Me.lnkApplyPointRating.TabIndex = 15
        Me.lnkApplyPointRating.TabStop = True
        Me.lnkApplyPointRating.Text = "Apply Point Rating"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Location = New System.Drawing.Point(84, 52)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(64, 13)
        Me.LinkLabel5.TabIndex = 14
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Open KMZs"
        '
        'lnkApplyRatings
        '
        Me.lnkApplyRatings.AutoSize = True
        Me.lnkApplyRatings.Location = New System.Drawing.Point(10, 121)
        Me.lnkApplyRatings.Name = "lnkApplyRatings"
        Me.lnkApplyRatings.Size = New System.Drawing.Size(72, 13)
        Me.lnkApplyRatings.TabIndex = 13
        Me.lnkApplyRatings.TabStop = True
        Me.lnkApplyRatings.Text = "Apply Ratings"
        '
        'lnkExtractD1
        '
        Me.lnkExtractD1.AutoSize = True
        Me.lnkExtractD1.Location = New System.Drawing.Point(24, 16)
        Me.lnkExtractD1.Name = "lnkExtractD1"
        Me.lnkExtractD1.Size = New System.Drawing.Size(101, 13)
        Me.lnkExtractD1.TabIndex = 12
        Me.lnkExtractD1.TabStop = True
        Me.lnkExtractD1.Text = "Extract Best Source"
        '
        'lnkFixSignId
        '
        Me.lnkFixSignId.AutoSize = True
        Me.lnkFixSignId.Location = New System.Drawing.Point(5, 175)
        Me.lnkFixSignId.Name = "lnkFixSignId"
        Me.lnkFixSignId.Size = New System.Drawing.Size(73, 13)
        Me.lnkFixSignId.TabIndex = 13
        Me.lnkFixSignId.TabStop = True
        Me.lnkFixSignId.Text = "Reset SignIds"
        '
        'lnkSplit
        '
        Me.lnkSplit.AutoSize = True
        Me.lnkSplit.Location = New System.Drawing.Point(5, 202)
        Me.lnkSplit.Name = "lnkSplit"
        Me.lnkSplit.Size = New System.Drawing.Size(87, 13)
        Me.lnkSplit.TabIndex = 14
        Me.lnkSplit.TabStop = True
        Me.lnkSplit.Text = "Split JFL on Field"
        '
        'panelLiceGen
        '
        Me.panelLiceGen.Controls.Add(Me.lnkShowKey)
        Me.panelLiceGen.Controls.Add(Me.Label4)
        Me.panelLiceGen.Controls.Add(Me.Label3)
        Me.panelLiceGen.Controls.Add(Me.Label2)
        Me.panelLiceGen.Controls.Add(Me.txtMobileLics)
        Me.panelLiceGen.Controls.Add(Me.txtExpiry)
        Me.panelLiceGen.Controls.Add(Me.txtCompany)
        Me.panelLiceGen.Location = New System.Drawing.Point(583, 68)
        Me.panelLiceGen.Name = "panelLiceGen"
        Me.panelLiceGen.Size = New System.Drawing.Size(204, 111)
        Me.panelLiceGen.TabIndex = 15
        Me.panelLiceGen.Visible = False
        '
        'lnkShowKey
        '
        Me.lnkShowKey.AutoSize = True
        Me.lnkShowKey.Location = New System.Drawing.Point(139, 80)
        Me.lnkShowKey.Name = "lnkShowKey"
        Me.lnkShowKey.Size = New System.Drawing.Size(55, 13)
        Me.lnkShowKey.TabIndex = 17
        Me.lnkShowKey.TabStop = True
        Me.lnkShowKey.Text = "Show Key"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Mobile Licenses"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Expiry"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Company"
        '
        'txtMobileLics
        '
        Me.txtMobileLics.Location = New System.Drawing.Point(97, 55)
        Me.txtMobileLics.Name = "txtMobileLics"
        Me.txtMobileLics.Size = New System.Drawing.Size(97, 20)
        Me.txtMobileLics.TabIndex = 3
        Me.txtMobileLics.Text = "5"
        '
        'txtExpiry
        '
        Me.txtExpiry.Location = New System.Drawing.Point(97, 29)
        Me.txtExpiry.Name = "txtExpiry"
        Me.txtExpiry.Size = New System.Drawing.Size(97, 20)
        Me.txtExpiry.TabIndex = 2
        Me.txtExpiry.Text = "01/12/2016"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(97, 6)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(97, 20)
        Me.txtCompany.TabIndex = 1
        Me.txtCompany.Text = "Company"
        '
        'lnkLicGen
        '
        Me.lnkLicGen.AutoSize = True
        Me.lnkLicGen.Location = New System.Drawing.Point(5, 227)
        Me.lnkLicGen.Name = "lnkLicGen"
        Me.lnkLicGen.Size = New System.Drawing.Size(112, 13)
        Me.lnkLicGen.TabIndex = 16
        Me.lnkLicGen.TabStop = True
        Me.lnkLicGen.Text = "Generate License Key"
        '
        'lnkPhotoReport
        '
        Me.lnkPhotoReport.AutoSize = True
        Me.lnkPhotoReport.Location = New System.Drawing.Point(5, 255)
        Me.lnkPhotoReport.Name = "lnkPhotoReport"
        Me.lnkPhotoReport.Size = New System.Drawing.Size(70, 13)
        Me.lnkPhotoReport.TabIndex = 17
        Me.lnkPhotoReport.TabStop = True
        Me.lnkPhotoReport.Text = "Photo Report"
        '
        'lnkPhotoRenaming
        '
        Me.lnkPhotoRenaming.AutoSize = True
        Me.lnkPhotoRenaming.Location = New System.Drawing.Point(5, 282)
        Me.lnkPhotoRenaming.Name = "lnkPhotoRenaming"
        Me.lnkPhotoRenaming.Size = New System.Drawing.Size(78, 13)
        Me.lnkPhotoRenaming.TabIndex = 18
        Me.lnkPhotoRenaming.TabStop = True
        Me.lnkPhotoRenaming.Text = "Photo Rename"
        '
        'lnkNRAshow
        '
        Me.lnkNRAshow.AutoSize = True
        Me.lnkNRAshow.Location = New System.Drawing.Point(5, 305)
        Me.lnkNRAshow.Name = "lnkNRAshow"
        Me.lnkNRAshow.Size = New System.Drawing.Size(84, 13)
        Me.lnkNRAshow.TabIndex = 19
        Me.lnkNRAshow.TabStop = True
        Me.lnkNRAshow.Text = "NRA processing"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.txtPhotoDate)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.txtPhotoField)
        Me.Panel2.Controls.Add(Me.lnkRunPhotoNameChange)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.txtPhotoUpdateSource)
        Me.Panel2.Location = New System.Drawing.Point(303, 206)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(484, 62)
        Me.Panel2.TabIndex = 20
        Me.Panel2.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(196, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Date Field"
        '
        'txtPhotoDate
        '
        Me.txtPhotoDate.Location = New System.Drawing.Point(262, 31)
        Me.txtPhotoDate.Name = "txtPhotoDate"
        Me.txtPhotoDate.Size = New System.Drawing.Size(155, 20)
        Me.txtPhotoDate.TabIndex = 6
        Me.txtPhotoDate.Text = "LatestInspectionDateStamp"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(196, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Photo Field"
        '
        'txtPhotoField
        '
        Me.txtPhotoField.Location = New System.Drawing.Point(262, 7)
        Me.txtPhotoField.Name = "txtPhotoField"
        Me.txtPhotoField.Size = New System.Drawing.Size(155, 20)
        Me.txtPhotoField.TabIndex = 4
        Me.txtPhotoField.Text = "sign_photo"
        '
        'lnkRunPhotoNameChange
        '
        Me.lnkRunPhotoNameChange.AutoSize = True
        Me.lnkRunPhotoNameChange.Location = New System.Drawing.Point(446, 34)
        Me.lnkRunPhotoNameChange.Name = "lnkRunPhotoNameChange"
        Me.lnkRunPhotoNameChange.Size = New System.Drawing.Size(27, 13)
        Me.lnkRunPhotoNameChange.TabIndex = 3
        Me.lnkRunPhotoNameChange.TabStop = True
        Me.lnkRunPhotoNameChange.Text = "Run"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Data Source"
        '
        'txtPhotoUpdateSource
        '
        Me.txtPhotoUpdateSource.Location = New System.Drawing.Point(76, 7)
        Me.txtPhotoUpdateSource.Name = "txtPhotoUpdateSource"
        Me.txtPhotoUpdateSource.Size = New System.Drawing.Size(107, 20)
        Me.txtPhotoUpdateSource.TabIndex = 0
        Me.txtPhotoUpdateSource.Text = "Velrezo Survey"
        '
        'lnkBulkEdit
        '
        Me.lnkBulkEdit.AutoSize = True
        Me.lnkBulkEdit.Location = New System.Drawing.Point(5, 330)
        Me.lnkBulkEdit.Name = "lnkBulkEdit"
        Me.lnkBulkEdit.Size = New System.Drawing.Size(49, 13)
        Me.lnkBulkEdit.TabIndex = 21
        Me.lnkBulkEdit.TabStop = True
        Me.lnkBulkEdit.Text = "Bulk Edit"
        '
        'lnkGenRailForms
        '
        Me.lnkGenRailForms.AutoSize = True
        Me.lnkGenRailForms.Location = New System.Drawing.Point(5, 354)
        Me.lnkGenRailForms.Name = "lnkGenRailForms"
        Me.lnkGenRailForms.Size = New System.Drawing.Size(79, 13)
        Me.lnkGenRailForms.TabIndex = 22
        Me.lnkGenRailForms.TabStop = True
        Me.lnkGenRailForms.Text = "Gen Rail Forms"
        '
        'lnkGenPointInPoly
        '
        Me.lnkGenPointInPoly.AutoSize = True
        Me.lnkGenPointInPoly.Location = New System.Drawing.Point(5, 382)
        Me.lnkGenPointInPoly.Name = "lnkGenPointInPoly"
        Me.lnkGenPointInPoly.Size = New System.Drawing.Size(88, 13)
        Me.lnkGenPointInPoly.TabIndex = 23
        Me.lnkGenPointInPoly.TabStop = True
        Me.lnkGenPointInPoly.Text = "Gen Point in Poly"
        '
        'lblMultiSource
        '
        Me.lblMultiSource.AutoSize = True
        Me.lblMultiSource.Location = New System.Drawing.Point(5, 408)
        Me.lblMultiSource.Name = "lblMultiSource"
        Me.lblMultiSource.Size = New System.Drawing.Size(90, 13)
        Me.lblMultiSource.TabIndex = 24
        Me.lblMultiSource.TabStop = True
        Me.lblMultiSource.Text = "Multi Source SQL"
        '
        'lblLocationDescs
        '
        Me.lblLocationDescs.AutoSize = True
        Me.lblLocationDescs.Location = New System.Drawing.Point(5, 432)
        Me.lblLocationDescs.Name = "lblLocationDescs"
        Me.lblLocationDescs.Size = New System.Drawing.Size(117, 13)
        Me.lblLocationDescs.TabIndex = 25
        Me.lblLocationDescs.TabStop = True
        Me.lblLocationDescs.Text = "Find Missing DB entries"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(5, 457)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(119, 13)
        Me.LinkLabel6.TabIndex = 26
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "Update Location Descs"
        '
        'lnkTransfer
        '
        Me.lnkTransfer.AutoSize = True
        Me.lnkTransfer.Location = New System.Drawing.Point(5, 480)
        Me.lnkTransfer.Name = "lnkTransfer"
        Me.lnkTransfer.Size = New System.Drawing.Size(70, 13)
        Me.lnkTransfer.TabIndex = 27
        Me.lnkTransfer.TabStop = True
        Me.lnkTransfer.Text = "Bulk Transfer"
        '
        'lnkSegmentate
        '
        Me.lnkSegmentate.AutoSize = True
        Me.lnkSegmentate.Location = New System.Drawing.Point(5, 501)
        Me.lnkSegmentate.Name = "lnkSegmentate"
        Me.lnkSegmentate.Size = New System.Drawing.Size(64, 13)
        Me.lnkSegmentate.TabIndex = 28
        Me.lnkSegmentate.TabStop = True
        Me.lnkSegmentate.Text = "Segmentate"
        '
        'lnkFindCoveringPolygon
        '
        Me.lnkFindCoveringPolygon.AutoSize = True
        Me.lnkFindCoveringPolygon.Location = New System.Drawing.Point(5, 523)
        Me.lnkFindCoveringPolygon.Name = "lnkFindCoveringPolygon"
        Me.lnkFindCoveringPolygon.Size = New System.Drawing.Size(87, 13)
        Me.lnkFindCoveringPolygon.TabIndex = 29
        Me.lnkFindCoveringPolygon.TabStop = True
        Me.lnkFindCoveringPolygon.Text = "CoveringPolygon"
        '
        'lnkBatchUpdate
        '
        Me.lnkBatchUpdate.AutoSize = True
        Me.lnkBatchUpdate.Location = New System.Drawing.Point(6, 545)
        Me.lnkBatchUpdate.Name = "lnkBatchUpdate"
        Me.lnkBatchUpdate.Size = New System.Drawing.Size(73, 13)
        Me.lnkBatchUpdate.TabIndex = 30
        Me.lnkBatchUpdate.TabStop = True
        Me.lnkBatchUpdate.Text = "Batch Update"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(6, 565)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(59, 13)
        Me.LinkLabel7.TabIndex = 31
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "HTTP post"
        '
        'LinkLabel8
        '
        Me.LinkLabel8.AutoSize = True
        Me.LinkLabel8.Location = New System.Drawing.Point(6, 585)
        Me.LinkLabel8.Name = "LinkLabel8"
        Me.LinkLabel8.Size = New System.Drawing.Size(99, 13)
        Me.LinkLabel8.TabIndex = 32
        Me.LinkLabel8.TabStop = True
        Me.LinkLabel8.Text = "Positional Matching"
        '
        'LinkLabel9
        '
        Me.LinkLabel9.AutoSize = True
        Me.LinkLabel9.Location = New System.Drawing.Point(5, 607)
        Me.LinkLabel9.Name = "LinkLabel9"
        Me.LinkLabel9.Size = New System.Drawing.Size(95, 13)
        Me.LinkLabel9.TabIndex = 33
        Me.LinkLabel9.TabStop = True
        Me.LinkLabel9.Text = "Update UniqueIDs"
        '
        'LinkLabel10
        '
        Me.LinkLabel10.AutoSize = True
        Me.LinkLabel10.Location = New System.Drawing.Point(5, 627)
        Me.LinkLabel10.Name = "LinkLabel10"
        Me.LinkLabel10.Size = New System.Drawing.Size(84, 13)
        Me.LinkLabel10.TabIndex = 34
        Me.LinkLabel10.TabStop = True
        Me.LinkLabel10.Text = "Support Reports"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.txtReportSQL)
        Me.Panel3.Controls.Add(Me.LinkLabel12)
        Me.Panel3.Controls.Add(Me.cboReports)
        Me.Panel3.Controls.Add(Me.LinkLabel11)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Location = New System.Drawing.Point(310, 330)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(476, 277)
        Me.Panel3.TabIndex = 35
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(-3, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Definition"
        '
        'txtReportSQL
        '
        Me.txtReportSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportSQL.Location = New System.Drawing.Point(68, 39)
        Me.txtReportSQL.Name = "txtReportSQL"
        Me.txtReportSQL.Size = New System.Drawing.Size(343, 20)
        Me.txtReportSQL.TabIndex = 9
        '
        'LinkLabel12
        '
        Me.LinkLabel12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel12.AutoSize = True
        Me.LinkLabel12.Location = New System.Drawing.Point(417, 11)
        Me.LinkLabel12.Name = "LinkLabel12"
        Me.LinkLabel12.Size = New System.Drawing.Size(50, 13)
        Me.LinkLabel12.TabIndex = 8
        Me.LinkLabel12.TabStop = True
        Me.LinkLabel12.Text = "Edit Defs"
        '
        'cboReports
        '
        Me.cboReports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReports.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReports.FormattingEnabled = True
        Me.cboReports.Location = New System.Drawing.Point(68, 5)
        Me.cboReports.Name = "cboReports"
        Me.cboReports.Size = New System.Drawing.Size(343, 21)
        Me.cboReports.TabIndex = 7
        '
        'LinkLabel11
        '
        Me.LinkLabel11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel11.AutoSize = True
        Me.LinkLabel11.Location = New System.Drawing.Point(417, 42)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(27, 13)
        Me.LinkLabel11.TabIndex = 6
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "Run"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 11)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Report"
        '
        'LinkLabel13
        '
        Me.LinkLabel13.AutoSize = True
        Me.LinkLabel13.Location = New System.Drawing.Point(72, 255)
        Me.LinkLabel13.Name = "LinkLabel13"
        Me.LinkLabel13.Size = New System.Drawing.Size(38, 13)
        Me.LinkLabel13.TabIndex = 36
        Me.LinkLabel13.TabStop = True
        Me.LinkLabel13.Text = "mkJob"
        '
        'lnkDups
        '
        Me.lnkDups.AutoSize = True
        Me.lnkDups.Location = New System.Drawing.Point(6, 646)
        Me.lnkDups.Name = "lnkDups"
        Me.lnkDups.Size = New System.Drawing.Size(80, 13)
        Me.lnkDups.TabIndex = 37
        Me.lnkDups.TabStop = True
        Me.lnkDups.Text = "Find Duplicates"
        '
        'lnkFindContaining
        '
        Me.lnkFindContaining.AutoSize = True
        Me.lnkFindContaining.Location = New System.Drawing.Point(6, 667)
        Me.lnkFindContaining.Name = "lnkFindContaining"
        Me.lnkFindContaining.Size = New System.Drawing.Size(80, 13)
        Me.lnkFindContaining.TabIndex = 38
        Me.lnkFindContaining.TabStop = True
        Me.lnkFindContaining.Text = "Find Containing"
        '
        'lnkResample
        '
        Me.lnkResample.AutoSize = True
        Me.lnkResample.Location = New System.Drawing.Point(138, 11)
        Me.lnkResample.Name = "lnkResample"
        Me.lnkResample.Size = New System.Drawing.Size(91, 13)
        Me.lnkResample.TabIndex = 39
        Me.lnkResample.TabStop = True
        Me.lnkResample.Text = "Resample Images"
        '
        'LinkLabel14
        '
        Me.LinkLabel14.AutoSize = True
        Me.LinkLabel14.Location = New System.Drawing.Point(138, 41)
        Me.LinkLabel14.Name = "LinkLabel14"
        Me.LinkLabel14.Size = New System.Drawing.Size(92, 13)
        Me.LinkLabel14.TabIndex = 40
        Me.LinkLabel14.TabStop = True
        Me.LinkLabel14.Text = "Find Closest Pano"
        '
        'LinkLabel15
        '
        Me.LinkLabel15.AutoSize = True
        Me.LinkLabel15.Location = New System.Drawing.Point(138, 69)
        Me.LinkLabel15.Name = "LinkLabel15"
        Me.LinkLabel15.Size = New System.Drawing.Size(67, 13)
        Me.LinkLabel15.TabIndex = 41
        Me.LinkLabel15.TabStop = True
        Me.LinkLabel15.Text = "Live Tracker"
        '
        'LinkLabel16
        '
        Me.LinkLabel16.AutoSize = True
        Me.LinkLabel16.Location = New System.Drawing.Point(138, 96)
        Me.LinkLabel16.Name = "LinkLabel16"
        Me.LinkLabel16.Size = New System.Drawing.Size(87, 13)
        Me.LinkLabel16.TabIndex = 42
        Me.LinkLabel16.TabStop = True
        Me.LinkLabel16.Text = "Gen Patroller List"
        '
        'LinkLabel17
        '
        Me.LinkLabel17.AutoSize = True
        Me.LinkLabel17.Location = New System.Drawing.Point(138, 122)
        Me.LinkLabel17.Name = "LinkLabel17"
        Me.LinkLabel17.Size = New System.Drawing.Size(103, 13)
        Me.LinkLabel17.TabIndex = 43
        Me.LinkLabel17.TabStop = True
        Me.LinkLabel17.Text = "Remove Deleteflags"
        '
        'LinkLabel18
        '
        Me.LinkLabel18.AutoSize = True
        Me.LinkLabel18.Location = New System.Drawing.Point(138, 148)
        Me.LinkLabel18.Name = "LinkLabel18"
        Me.LinkLabel18.Size = New System.Drawing.Size(66, 13)
        Me.LinkLabel18.TabIndex = 44
        Me.LinkLabel18.TabStop = True
        Me.LinkLabel18.Text = "Reset Geom"
        '
        'LinkLabel19
        '
        Me.LinkLabel19.AutoSize = True
        Me.LinkLabel19.Location = New System.Drawing.Point(138, 175)
        Me.LinkLabel19.Name = "LinkLabel19"
        Me.LinkLabel19.Size = New System.Drawing.Size(73, 13)
        Me.LinkLabel19.TabIndex = 45
        Me.LinkLabel19.TabStop = True
        Me.LinkLabel19.Text = "Reset Exports"
        '
        'LinkLabel20
        '
        Me.LinkLabel20.AutoSize = True
        Me.LinkLabel20.Location = New System.Drawing.Point(138, 202)
        Me.LinkLabel20.Name = "LinkLabel20"
        Me.LinkLabel20.Size = New System.Drawing.Size(82, 13)
        Me.LinkLabel20.TabIndex = 46
        Me.LinkLabel20.TabStop = True
        Me.LinkLabel20.Text = "CatsEye To JFL"
        '
        'LinkLabel21
        '
        Me.LinkLabel21.AutoSize = True
        Me.LinkLabel21.Location = New System.Drawing.Point(138, 227)
        Me.LinkLabel21.Name = "LinkLabel21"
        Me.LinkLabel21.Size = New System.Drawing.Size(120, 13)
        Me.LinkLabel21.TabIndex = 47
        Me.LinkLabel21.TabStop = True
        Me.LinkLabel21.Text = "Inspect To Asset Match"
        '
        'LinkLabel22
        '
        Me.LinkLabel22.AutoSize = True
        Me.LinkLabel22.Location = New System.Drawing.Point(138, 255)
        Me.LinkLabel22.Name = "LinkLabel22"
        Me.LinkLabel22.Size = New System.Drawing.Size(99, 13)
        Me.LinkLabel22.TabIndex = 48
        Me.LinkLabel22.TabStop = True
        Me.LinkLabel22.Text = "Force Unique FOID"
        '
        'LinkLabel23
        '
        Me.LinkLabel23.AutoSize = True
        Me.LinkLabel23.Location = New System.Drawing.Point(138, 282)
        Me.LinkLabel23.Name = "LinkLabel23"
        Me.LinkLabel23.Size = New System.Drawing.Size(80, 13)
        Me.LinkLabel23.TabIndex = 49
        Me.LinkLabel23.TabStop = True
        Me.LinkLabel23.Text = "Fastmap Export"
        '
        'frmUtils
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1095, 704)
        Me.Controls.Add(Me.LinkLabel23)
        Me.Controls.Add(Me.LinkLabel22)
        Me.Controls.Add(Me.LinkLabel21)
        Me.Controls.Add(Me.LinkLabel20)
        Me.Controls.Add(Me.LinkLabel19)
        Me.Controls.Add(Me.LinkLabel18)
        Me.Controls.Add(Me.LinkLabel17)
        Me.Controls.Add(Me.LinkLabel16)
        Me.Controls.Add(Me.LinkLabel15)
        Me.Controls.Add(Me.LinkLabel14)
        Me.Controls.Add(Me.lnkResample)
        Me.Controls.Add(Me.lnkFindContaining)
        Me.Controls.Add(Me.lnkDups)
        Me.Controls.Add(Me.LinkLabel13)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.LinkLabel10)
        Me.Controls.Add(Me.LinkLabel9)
        Me.Controls.Add(Me.LinkLabel8)
        Me.Controls.Add(Me.LinkLabel7)
        Me.Controls.Add(Me.lnkBatchUpdate)
        Me.Controls.Add(Me.lnkFindCoveringPolygon)
        Me.Controls.Add(Me.lnkSegmentate)
        Me.Controls.Add(Me.lnkTransfer)
        Me.Controls.Add(Me.LinkLabel6)
        Me.Controls.Add(Me.lblLocationDescs)
        Me.Controls.Add(Me.lblMultiSource)
        Me.Controls.Add(Me.lnkGenPointInPoly)
        Me.Controls.Add(Me.lnkGenRailForms)
        Me.Controls.Add(Me.lnkBulkEdit)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lnkNRAshow)
        Me.Controls.Add(Me.lnkPhotoRenaming)
        Me.Controls.Add(Me.lnkPhotoReport)
        Me.Controls.Add(Me.lnkLicGen)
        Me.Controls.Add(Me.panelLiceGen)
        Me.Controls.Add(Me.lnkSplit)
        Me.Controls.Add(Me.lnkFixSignId)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.lnkKMLImport)
        Me.Controls.Add(Me.lnkGenDummyVideo)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.lnkFormExport)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Name = "frmUtils"
        Me.Text = "frmUtils"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panelLiceGen.ResumeLayout(False)
        Me.panelLiceGen.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lnkGenPointInPoly As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMultiSource As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLocationDescs As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTransfer As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSegmentate As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkFindCoveringPolygon As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkBatchUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel8 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel9 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel10 As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel12 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel11 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel13 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkDups As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkFindContaining As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkResample As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel14 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel15 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel16 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel17 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel18 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel19 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel20 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel21 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel22 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel23 As System.Windows.Forms.LinkLabel
End Class
