<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKellysv2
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkLoadALL = New System.Windows.Forms.LinkLabel()
        Me.optSD = New System.Windows.Forms.RadioButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.chkCreateCatsEye = New System.Windows.Forms.CheckBox()
        Me.chkCreateReflect = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkCreateMX = New System.Windows.Forms.CheckBox()
        Me.optNS = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.optEW = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkLanes = New System.Windows.Forms.CheckedListBox()
        Me.txtNewRoad = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboProjects = New System.Windows.Forms.ComboBox()
        Me.lblSetup = New System.Windows.Forms.Label()
        Me.lblProcessing = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtCamToGPSOffset = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gridCatsEye = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.contextCatsPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProcessBMP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectGPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCoordinate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRateEyes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadCatsEyeJob = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblProecesisingReflectivity = New System.Windows.Forms.Label()
        Me.lblProcessingMX = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.dgReflectivity = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.contextReflect = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProcessKML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertMarkerPostRefeferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadReflectivity = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.dgMX = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.contextMX = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProcessTraject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadTrajectoryJFL = New System.Windows.Forms.ToolStripMenuItem()
        Me.myOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lblBusy = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.gridCatsEye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextCatsPopup.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgReflectivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextReflect.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgMX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contextMX.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lnkLoadALL)
        Me.Panel1.Controls.Add(Me.optSD)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnCreate)
        Me.Panel1.Controls.Add(Me.chkCreateCatsEye)
        Me.Panel1.Controls.Add(Me.chkCreateReflect)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.chkCreateMX)
        Me.Panel1.Controls.Add(Me.optNS)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.optEW)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.chkLanes)
        Me.Panel1.Controls.Add(Me.txtNewRoad)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(31, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(381, 378)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'lnkLoadALL
        '
        Me.lnkLoadALL.AutoSize = True
        Me.lnkLoadALL.Location = New System.Drawing.Point(265, 347)
        Me.lnkLoadALL.Name = "lnkLoadALL"
        Me.lnkLoadALL.Size = New System.Drawing.Size(107, 13)
        Me.lnkLoadALL.TabIndex = 18
        Me.lnkLoadALL.TabStop = True
        Me.lnkLoadALL.Text = "Load All Project Data"
        '
        'optSD
        '
        Me.optSD.AutoSize = True
        Me.optSD.Location = New System.Drawing.Point(123, 274)
        Me.optSD.Name = "optSD"
        Me.optSD.Size = New System.Drawing.Size(99, 17)
        Me.optSD.TabIndex = 17
        Me.optSD.TabStop = True
        Me.optSD.Text = "Single Direction"
        Me.optSD.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(120, 44)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(251, 91)
        Me.TextBox2.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Slips && Junctions"
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(286, 311)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(85, 33)
        Me.btnCreate.TabIndex = 14
        Me.btnCreate.Text = "Create"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'chkCreateCatsEye
        '
        Me.chkCreateCatsEye.AutoSize = True
        Me.chkCreateCatsEye.Location = New System.Drawing.Point(123, 331)
        Me.chkCreateCatsEye.Name = "chkCreateCatsEye"
        Me.chkCreateCatsEye.Size = New System.Drawing.Size(104, 17)
        Me.chkCreateCatsEye.TabIndex = 13
        Me.chkCreateCatsEye.Text = "Cats Eye Survey"
        Me.chkCreateCatsEye.UseVisualStyleBackColor = True
        '
        'chkCreateReflect
        '
        Me.chkCreateReflect.AutoSize = True
        Me.chkCreateReflect.Location = New System.Drawing.Point(123, 313)
        Me.chkCreateReflect.Name = "chkCreateReflect"
        Me.chkCreateReflect.Size = New System.Drawing.Size(117, 17)
        Me.chkCreateReflect.TabIndex = 12
        Me.chkCreateReflect.Text = "Reflectivity Survey "
        Me.chkCreateReflect.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 296)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Survey Components"
        '
        'chkCreateMX
        '
        Me.chkCreateMX.AutoSize = True
        Me.chkCreateMX.Location = New System.Drawing.Point(123, 295)
        Me.chkCreateMX.Name = "chkCreateMX"
        Me.chkCreateMX.Size = New System.Drawing.Size(84, 17)
        Me.chkCreateMX.TabIndex = 10
        Me.chkCreateMX.Text = "MX7 Survey"
        Me.chkCreateMX.UseVisualStyleBackColor = True
        '
        'optNS
        '
        Me.optNS.AutoSize = True
        Me.optNS.Location = New System.Drawing.Point(252, 257)
        Me.optNS.Name = "optNS"
        Me.optNS.Size = New System.Drawing.Size(120, 17)
        Me.optNS.TabIndex = 9
        Me.optNS.TabStop = True
        Me.optNS.Text = "North / Southbound"
        Me.optNS.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 257)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Main Direction"
        '
        'optEW
        '
        Me.optEW.AutoSize = True
        Me.optEW.Location = New System.Drawing.Point(123, 257)
        Me.optEW.Name = "optEW"
        Me.optEW.Size = New System.Drawing.Size(112, 17)
        Me.optEW.TabIndex = 7
        Me.optEW.TabStop = True
        Me.optEW.Text = "East / Westbound"
        Me.optEW.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Lanes Surveyed"
        '
        'chkLanes
        '
        Me.chkLanes.FormattingEnabled = True
        Me.chkLanes.Items.AddRange(New Object() {"Edge", "Centre", "Lane 1", "Lane 2", "Lane 3", "Median"})
        Me.chkLanes.Location = New System.Drawing.Point(120, 141)
        Me.chkLanes.Name = "chkLanes"
        Me.chkLanes.Size = New System.Drawing.Size(175, 109)
        Me.chkLanes.TabIndex = 5
        '
        'txtNewRoad
        '
        Me.txtNewRoad.Location = New System.Drawing.Point(120, 10)
        Me.txtNewRoad.Name = "txtNewRoad"
        Me.txtNewRoad.Size = New System.Drawing.Size(251, 20)
        Me.txtNewRoad.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "New Road Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Project"
        '
        'cboProjects
        '
        Me.cboProjects.FormattingEnabled = True
        Me.cboProjects.Location = New System.Drawing.Point(64, 9)
        Me.cboProjects.Name = "cboProjects"
        Me.cboProjects.Size = New System.Drawing.Size(253, 21)
        Me.cboProjects.TabIndex = 0
        '
        'lblSetup
        '
        Me.lblSetup.AutoSize = True
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.Location = New System.Drawing.Point(38, 36)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(141, 25)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "Project Setup"
        '
        'lblProcessing
        '
        Me.lblProcessing.AutoSize = True
        Me.lblProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessing.Location = New System.Drawing.Point(186, 36)
        Me.lblProcessing.Name = "lblProcessing"
        Me.lblProcessing.Size = New System.Drawing.Size(110, 25)
        Me.lblProcessing.TabIndex = 2
        Me.lblProcessing.Text = "Cats Eyes"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtCamToGPSOffset)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.gridCatsEye)
        Me.Panel2.Location = New System.Drawing.Point(426, 64)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(610, 353)
        Me.Panel2.TabIndex = 3
        '
        'txtCamToGPSOffset
        '
        Me.txtCamToGPSOffset.Location = New System.Drawing.Point(183, 329)
        Me.txtCamToGPSOffset.Name = "txtCamToGPSOffset"
        Me.txtCamToGPSOffset.Size = New System.Drawing.Size(49, 20)
        Me.txtCamToGPSOffset.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 332)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Camera to GPS time offset (secs)"
        '
        'gridCatsEye
        '
        Me.gridCatsEye.AllowUserToAddRows = False
        Me.gridCatsEye.AllowUserToDeleteRows = False
        Me.gridCatsEye.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridCatsEye.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column7, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.gridCatsEye.ContextMenuStrip = Me.contextCatsPopup
        Me.gridCatsEye.Location = New System.Drawing.Point(10, 10)
        Me.gridCatsEye.Name = "gridCatsEye"
        Me.gridCatsEye.ReadOnly = True
        Me.gridCatsEye.RowHeadersVisible = False
        Me.gridCatsEye.Size = New System.Drawing.Size(600, 315)
        Me.gridCatsEye.TabIndex = 12
        '
        'Column1
        '
        Me.Column1.HeaderText = "Road"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column2
        '
        Me.Column2.HeaderText = "RoadSection"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column7
        '
        Me.Column7.HeaderText = "Lane"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        '
        'Column3
        '
        Me.Column3.HeaderText = "RawData"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 75
        '
        'Column4
        '
        Me.Column4.HeaderText = "GPStrack"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 75
        '
        'Column5
        '
        Me.Column5.HeaderText = "Prepared"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column5.Width = 75
        '
        'Column6
        '
        Me.Column6.HeaderText = "Rated"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column6.Width = 50
        '
        'contextCatsPopup
        '
        Me.contextCatsPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProcessBMP, Me.mnuSelectGPS, Me.mnuCoordinate, Me.mnuRateEyes, Me.mnuLoadCatsEyeJob})
        Me.contextCatsPopup.Name = "contextCatsPopup"
        Me.contextCatsPopup.Size = New System.Drawing.Size(181, 136)
        '
        'mnuProcessBMP
        '
        Me.mnuProcessBMP.Name = "mnuProcessBMP"
        Me.mnuProcessBMP.Size = New System.Drawing.Size(180, 22)
        Me.mnuProcessBMP.Text = "Process BMP"
        '
        'mnuSelectGPS
        '
        Me.mnuSelectGPS.Name = "mnuSelectGPS"
        Me.mnuSelectGPS.Size = New System.Drawing.Size(174, 22)
        Me.mnuSelectGPS.Text = "Select GPS Track"
        '
        'mnuCoordinate
        '
        Me.mnuCoordinate.Name = "mnuCoordinate"
        Me.mnuCoordinate.Size = New System.Drawing.Size(174, 22)
        Me.mnuCoordinate.Text = "Coordinate Images"
        '
        'mnuRateEyes
        '
        Me.mnuRateEyes.Name = "mnuRateEyes"
        Me.mnuRateEyes.Size = New System.Drawing.Size(174, 22)
        Me.mnuRateEyes.Text = "Rate Cats Eyes"
        '
        'mnuLoadCatsEyeJob
        '
        Me.mnuLoadCatsEyeJob.Name = "mnuLoadCatsEyeJob"
        Me.mnuLoadCatsEyeJob.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoadCatsEyeJob.Text = "Load Cats Eye JFL"
        '
        'lblProecesisingReflectivity
        '
        Me.lblProecesisingReflectivity.AutoSize = True
        Me.lblProecesisingReflectivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProecesisingReflectivity.Location = New System.Drawing.Point(303, 36)
        Me.lblProecesisingReflectivity.Name = "lblProecesisingReflectivity"
        Me.lblProecesisingReflectivity.Size = New System.Drawing.Size(117, 25)
        Me.lblProecesisingReflectivity.TabIndex = 4
        Me.lblProecesisingReflectivity.Text = "Reflectivity"
        '
        'lblProcessingMX
        '
        Me.lblProcessingMX.AutoSize = True
        Me.lblProcessingMX.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessingMX.Location = New System.Drawing.Point(431, 36)
        Me.lblProcessingMX.Name = "lblProcessingMX"
        Me.lblProcessingMX.Size = New System.Drawing.Size(126, 25)
        Me.lblProcessingMX.TabIndex = 5
        Me.lblProcessingMX.Text = "MX Imagery"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.dgReflectivity)
        Me.Panel3.Location = New System.Drawing.Point(31, 425)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(610, 353)
        Me.Panel3.TabIndex = 13
        '
        'dgReflectivity
        '
        Me.dgReflectivity.AllowUserToAddRows = False
        Me.dgReflectivity.AllowUserToDeleteRows = False
        Me.dgReflectivity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgReflectivity.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewCheckBoxColumn1, Me.DataGridViewCheckBoxColumn4})
        Me.dgReflectivity.ContextMenuStrip = Me.contextReflect
        Me.dgReflectivity.Location = New System.Drawing.Point(10, 10)
        Me.dgReflectivity.Name = "dgReflectivity"
        Me.dgReflectivity.ReadOnly = True
        Me.dgReflectivity.RowHeadersVisible = False
        Me.dgReflectivity.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReflectivity.Size = New System.Drawing.Size(600, 326)
        Me.dgReflectivity.TabIndex = 12
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Road"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "RoadSection"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Lane"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "RawData"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.Width = 75
        '
        'DataGridViewCheckBoxColumn4
        '
        Me.DataGridViewCheckBoxColumn4.HeaderText = "Prepared"
        Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
        Me.DataGridViewCheckBoxColumn4.ReadOnly = True
        Me.DataGridViewCheckBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn4.Width = 75
        '
        'contextReflect
        '
        Me.contextReflect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProcessKML, Me.mnuInsertMarkerPostRefeferences, Me.mnuLoadReflectivity})
        Me.contextReflect.Name = "contextCatsPopup"
        Me.contextReflect.Size = New System.Drawing.Size(237, 70)
        '
        'mnuProcessKML
        '
        Me.mnuProcessKML.Name = "mnuProcessKML"
        Me.mnuProcessKML.Size = New System.Drawing.Size(236, 22)
        Me.mnuProcessKML.Text = "Process Reflectivity KMZ"
        '
        'mnuInsertMarkerPostRefeferences
        '
        Me.mnuInsertMarkerPostRefeferences.Name = "mnuInsertMarkerPostRefeferences"
        Me.mnuInsertMarkerPostRefeferences.Size = New System.Drawing.Size(236, 22)
        Me.mnuInsertMarkerPostRefeferences.Text = "Insert MarkerPost Refeferences"
        '
        'mnuLoadReflectivity
        '
        Me.mnuLoadReflectivity.Name = "mnuLoadReflectivity"
        Me.mnuLoadReflectivity.Size = New System.Drawing.Size(236, 22)
        Me.mnuLoadReflectivity.Text = "Load Reflectivity JFL"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.dgMX)
        Me.Panel4.Location = New System.Drawing.Point(663, 425)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(610, 353)
        Me.Panel4.TabIndex = 14
        '
        'dgMX
        '
        Me.dgMX.AllowUserToAddRows = False
        Me.dgMX.AllowUserToDeleteRows = False
        Me.dgMX.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMX.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewCheckBoxColumn5, Me.DataGridViewCheckBoxColumn7})
        Me.dgMX.ContextMenuStrip = Me.contextMX
        Me.dgMX.Location = New System.Drawing.Point(10, 10)
        Me.dgMX.Name = "dgMX"
        Me.dgMX.ReadOnly = True
        Me.dgMX.RowHeadersVisible = False
        Me.dgMX.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgMX.Size = New System.Drawing.Size(600, 326)
        Me.dgMX.TabIndex = 12
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Road"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "RoadSection"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Lane"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DataGridViewCheckBoxColumn5
        '
        Me.DataGridViewCheckBoxColumn5.HeaderText = "RawData"
        Me.DataGridViewCheckBoxColumn5.Name = "DataGridViewCheckBoxColumn5"
        Me.DataGridViewCheckBoxColumn5.ReadOnly = True
        Me.DataGridViewCheckBoxColumn5.Width = 75
        '
        'DataGridViewCheckBoxColumn7
        '
        Me.DataGridViewCheckBoxColumn7.HeaderText = "Prepared"
        Me.DataGridViewCheckBoxColumn7.Name = "DataGridViewCheckBoxColumn7"
        Me.DataGridViewCheckBoxColumn7.ReadOnly = True
        Me.DataGridViewCheckBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn7.Width = 75
        '
        'contextMX
        '
        Me.contextMX.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProcessTraject, Me.mnuLoadTrajectoryJFL})
        Me.contextMX.Name = "contextCatsPopup"
        Me.contextMX.Size = New System.Drawing.Size(175, 48)
        '
        'mnuProcessTraject
        '
        Me.mnuProcessTraject.Name = "mnuProcessTraject"
        Me.mnuProcessTraject.Size = New System.Drawing.Size(174, 22)
        Me.mnuProcessTraject.Text = "Process Trajectory"
        '
        'mnuLoadTrajectoryJFL
        '
        Me.mnuLoadTrajectoryJFL.Name = "mnuLoadTrajectoryJFL"
        Me.mnuLoadTrajectoryJFL.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoadTrajectoryJFL.Text = "Load Trajectory JFL"
        '
        'myOpenFileDialog
        '
        Me.myOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'lblBusy
        '
        Me.lblBusy.AutoSize = True
        Me.lblBusy.ForeColor = System.Drawing.Color.Red
        Me.lblBusy.Location = New System.Drawing.Point(328, 14)
        Me.lblBusy.Name = "lblBusy"
        Me.lblBusy.Size = New System.Drawing.Size(45, 13)
        Me.lblBusy.TabIndex = 15
        Me.lblBusy.Text = "BUSY..."
        Me.lblBusy.Visible = False
        '
        'frmKellysv2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1101, 790)
        Me.Controls.Add(Me.lblBusy)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.lblProcessingMX)
        Me.Controls.Add(Me.lblProecesisingReflectivity)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblProcessing)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblSetup)
        Me.Controls.Add(Me.cboProjects)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmKellysv2"
        Me.Text = "frmKellysv2"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.gridCatsEye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextCatsPopup.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.dgReflectivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextReflect.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.dgMX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contextMX.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents chkCreateCatsEye As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreateReflect As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkCreateMX As System.Windows.Forms.CheckBox
    Friend WithEvents optNS As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents optEW As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkLanes As System.Windows.Forms.CheckedListBox
    Friend WithEvents txtNewRoad As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboProjects As System.Windows.Forms.ComboBox
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblProcessing As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents gridCatsEye As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents contextCatsPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuProcessBMP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectGPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRateEyes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCoordinate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblProecesisingReflectivity As System.Windows.Forms.Label
    Friend WithEvents lblProcessingMX As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents dgReflectivity As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents dgMX As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents contextReflect As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuProcessKML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn7 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents contextMX As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuProcessTraject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents myOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents optSD As System.Windows.Forms.RadioButton
    Friend WithEvents lnkLoadALL As System.Windows.Forms.LinkLabel
    Friend WithEvents txtCamToGPSOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents mnuLoadCatsEyeJob As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadReflectivity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertMarkerPostRefeferences As ToolStripMenuItem
    Friend WithEvents mnuLoadTrajectoryJFL As ToolStripMenuItem
    Friend WithEvents lblBusy As Label
End Class
