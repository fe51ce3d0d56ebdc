Partial Class viewFormDesigner
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Visual Basic Designer
    'It can be modified using the Visual Basic Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(viewFormDesigner))
        Me.cboFeature = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gridFields = New System.Windows.Forms.DataGridView()
        Me.FieldName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldDetails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFieldName = New System.Windows.Forms.TextBox()
        Me.txtFieldDesc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkMandatory = New System.Windows.Forms.CheckBox()
        Me.chkReadOnly = New System.Windows.Forms.CheckBox()
        Me.panelText = New System.Windows.Forms.Panel()
        Me.btnShowTextSpecials = New System.Windows.Forms.Button()
        Me.txtTextDefault = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTextLength = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboFieldType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboFeatureType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboFeatureStyle = New System.Windows.Forms.ComboBox()
        Me.groupAttributes = New System.Windows.Forms.GroupBox()
        Me.listboxSpecials = New System.Windows.Forms.ListBox()
        Me.panelDate = New System.Windows.Forms.Panel()
        Me.btnShowDateSpecials = New System.Windows.Forms.Button()
        Me.txtDateDefault = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.panelNumber = New System.Windows.Forms.Panel()
        Me.btnShowNumberSpecials = New System.Windows.Forms.Button()
        Me.txtNumberMax = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtNumberMin = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtNumberDecimals = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNumberDefault = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtNumberLength = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PanelList = New System.Windows.Forms.Panel()
        Me.btnShowListSpecials = New System.Windows.Forms.Button()
        Me.lblParent = New System.Windows.Forms.Label()
        Me.cboParentField = New System.Windows.Forms.ComboBox()
        Me.chkNested = New System.Windows.Forms.CheckBox()
        Me.chkAllowMulti = New System.Windows.Forms.CheckBox()
        Me.txtListDefault = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtListEntries = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.panelFieldHeader = New System.Windows.Forms.Panel()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.groupAnno = New System.Windows.Forms.GroupBox()
        Me.btnAnnoAccept = New System.Windows.Forms.Button()
        Me.cboAnno3 = New System.Windows.Forms.ComboBox()
        Me.cboAnno2 = New System.Windows.Forms.ComboBox()
        Me.cboAnno1 = New System.Windows.Forms.ComboBox()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.groupAutoExport = New System.Windows.Forms.GroupBox()
        Me.btnAcceptAutoExportList = New System.Windows.Forms.Button()
        Me.chkAutoExportList = New System.Windows.Forms.CheckedListBox()
        Me.btnShowAutoExport = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboColorByAttrib = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.btnExtract = New System.Windows.Forms.Button()
        Me.cboMapAnno = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtChildren = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.txtAbreviation = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtFeatureName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnAnno = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.imageListView = New System.Windows.Forms.ListView()
        Me.myOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.myImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnRetrieve = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.brnPublish = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lnkExportSetup = New System.Windows.Forms.LinkLabel()
        Me.panelQuickExports = New System.Windows.Forms.Panel()
        Me.lnkRemove = New System.Windows.Forms.LinkLabel()
        Me.lnkDataSource = New System.Windows.Forms.LinkLabel()
        Me.lnkWord = New System.Windows.Forms.LinkLabel()
        CType(Me.gridFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelText.SuspendLayout()
        Me.groupAttributes.SuspendLayout()
        Me.panelDate.SuspendLayout()
        Me.panelNumber.SuspendLayout()
        Me.PanelList.SuspendLayout()
        Me.panelFieldHeader.SuspendLayout()
        Me.groupAnno.SuspendLayout()
        Me.panelHeader.SuspendLayout()
        Me.groupAutoExport.SuspendLayout()
        Me.panelQuickExports.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboFeature
        '
        Me.cboFeature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeature.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFeature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFeature.FormattingEnabled = True
        Me.cboFeature.Items.AddRange(New Object() {"POI", "Incident", "Footway"})
        Me.cboFeature.Location = New System.Drawing.Point(266, 14)
        Me.cboFeature.Name = "cboFeature"
        Me.cboFeature.Size = New System.Drawing.Size(186, 24)
        Me.cboFeature.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(128, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Select Form To Edit"
        '
        'gridFields
        '
        Me.gridFields.AllowUserToAddRows = False
        Me.gridFields.AllowUserToDeleteRows = False
        Me.gridFields.AllowUserToResizeColumns = False
        Me.gridFields.AllowUserToResizeRows = False
        Me.gridFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gridFields.BackgroundColor = System.Drawing.Color.Gray
        Me.gridFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FieldName, Me.FieldType, Me.FieldDetails})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gridFields.DefaultCellStyle = DataGridViewCellStyle1
        Me.gridFields.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.gridFields.Location = New System.Drawing.Point(6, 21)
        Me.gridFields.MultiSelect = False
        Me.gridFields.Name = "gridFields"
        Me.gridFields.RowHeadersVisible = False
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        Me.gridFields.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.gridFields.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridFields.Size = New System.Drawing.Size(320, 568)
        Me.gridFields.TabIndex = 10
        '
        'FieldName
        '
        Me.FieldName.HeaderText = "Field Name"
        Me.FieldName.Name = "FieldName"
        Me.FieldName.Width = 200
        '
        'FieldType
        '
        Me.FieldType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.FieldType.HeaderText = "Type"
        Me.FieldType.Name = "FieldType"
        '
        'FieldDetails
        '
        Me.FieldDetails.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.FieldDetails.HeaderText = "Details"
        Me.FieldDetails.Name = "FieldDetails"
        Me.FieldDetails.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(-3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 16)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Field Name"
        '
        'txtFieldName
        '
        Me.txtFieldName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldName.Location = New System.Drawing.Point(81, 0)
        Me.txtFieldName.Name = "txtFieldName"
        Me.txtFieldName.Size = New System.Drawing.Size(131, 22)
        Me.txtFieldName.TabIndex = 19
        '
        'txtFieldDesc
        '
        Me.txtFieldDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFieldDesc.Location = New System.Drawing.Point(81, 28)
        Me.txtFieldDesc.Name = "txtFieldDesc"
        Me.txtFieldDesc.Size = New System.Drawing.Size(347, 22)
        Me.txtFieldDesc.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(-3, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Description"
        '
        'chkMandatory
        '
        Me.chkMandatory.AutoSize = True
        Me.chkMandatory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMandatory.ForeColor = System.Drawing.Color.White
        Me.chkMandatory.Location = New System.Drawing.Point(81, 84)
        Me.chkMandatory.Name = "chkMandatory"
        Me.chkMandatory.Size = New System.Drawing.Size(91, 20)
        Me.chkMandatory.TabIndex = 22
        Me.chkMandatory.Text = "Mandatory"
        Me.chkMandatory.UseVisualStyleBackColor = True
        '
        'chkReadOnly
        '
        Me.chkReadOnly.AutoSize = True
        Me.chkReadOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReadOnly.ForeColor = System.Drawing.Color.White
        Me.chkReadOnly.Location = New System.Drawing.Point(220, 84)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(91, 20)
        Me.chkReadOnly.TabIndex = 23
        Me.chkReadOnly.Text = "Read Only"
        Me.chkReadOnly.UseVisualStyleBackColor = True
        '
        'panelText
        '
        Me.panelText.Controls.Add(Me.btnShowTextSpecials)
        Me.panelText.Controls.Add(Me.txtTextDefault)
        Me.panelText.Controls.Add(Me.Label5)
        Me.panelText.Controls.Add(Me.txtTextLength)
        Me.panelText.Controls.Add(Me.Label4)
        Me.panelText.Location = New System.Drawing.Point(406, 128)
        Me.panelText.Name = "panelText"
        Me.panelText.Size = New System.Drawing.Size(439, 64)
        Me.panelText.TabIndex = 24
        Me.panelText.Visible = False
        '
        'btnShowTextSpecials
        '
        Me.btnShowTextSpecials.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowTextSpecials.Location = New System.Drawing.Point(347, 24)
        Me.btnShowTextSpecials.Name = "btnShowTextSpecials"
        Me.btnShowTextSpecials.Size = New System.Drawing.Size(28, 26)
        Me.btnShowTextSpecials.TabIndex = 43
        Me.btnShowTextSpecials.Text = ". ."
        Me.btnShowTextSpecials.UseVisualStyleBackColor = True
        '
        'txtTextDefault
        '
        Me.txtTextDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTextDefault.Location = New System.Drawing.Point(81, 26)
        Me.txtTextDefault.Name = "txtTextDefault"
        Me.txtTextDefault.Size = New System.Drawing.Size(260, 22)
        Me.txtTextDefault.TabIndex = 25
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(-3, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 16)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Default"
        '
        'txtTextLength
        '
        Me.txtTextLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTextLength.Location = New System.Drawing.Point(81, 0)
        Me.txtTextLength.Name = "txtTextLength"
        Me.txtTextLength.Size = New System.Drawing.Size(131, 22)
        Me.txtTextLength.TabIndex = 23
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(-3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Length"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(-3, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Type"
        '
        'cboFieldType
        '
        Me.cboFieldType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFieldType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFieldType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFieldType.FormattingEnabled = True
        Me.cboFieldType.Items.AddRange(New Object() {"Text", "Numeric", "List", "Date/Time", "Photo", "Sketch"})
        Me.cboFieldType.Location = New System.Drawing.Point(81, 56)
        Me.cboFieldType.Name = "cboFieldType"
        Me.cboFieldType.Size = New System.Drawing.Size(131, 24)
        Me.cboFieldType.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(-1, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 16)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Feature type"
        '
        'cboFeatureType
        '
        Me.cboFeatureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeatureType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFeatureType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFeatureType.FormattingEnabled = True
        Me.cboFeatureType.Items.AddRange(New Object() {"Point", "Linear", "Area", "None"})
        Me.cboFeatureType.Location = New System.Drawing.Point(135, 53)
        Me.cboFeatureType.Name = "cboFeatureType"
        Me.cboFeatureType.Size = New System.Drawing.Size(187, 24)
        Me.cboFeatureType.TabIndex = 27
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(-1, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 16)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Default colour"
        '
        'cboColor
        '
        Me.cboColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Items.AddRange(New Object() {"Black", "White", "Gray", "Silver", "Red", "Blue", "Green", "Yellow", "Purple", "Cyan", "Fuchsia", "Navy", "Teal", "Lime", "Olive", "Maroon"})
        Me.cboColor.Location = New System.Drawing.Point(134, 83)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(187, 23)
        Me.cboColor.TabIndex = 29
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(-1, 115)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 16)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Default style"
        '
        'cboFeatureStyle
        '
        Me.cboFeatureStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeatureStyle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboFeatureStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFeatureStyle.FormattingEnabled = True
        Me.cboFeatureStyle.Location = New System.Drawing.Point(134, 113)
        Me.cboFeatureStyle.Name = "cboFeatureStyle"
        Me.cboFeatureStyle.Size = New System.Drawing.Size(187, 24)
        Me.cboFeatureStyle.TabIndex = 31
        '
        'groupAttributes
        '
        Me.groupAttributes.Controls.Add(Me.listboxSpecials)
        Me.groupAttributes.Controls.Add(Me.panelDate)
        Me.groupAttributes.Controls.Add(Me.panelNumber)
        Me.groupAttributes.Controls.Add(Me.PanelList)
        Me.groupAttributes.Controls.Add(Me.panelFieldHeader)
        Me.groupAttributes.Controls.Add(Me.gridFields)
        Me.groupAttributes.Controls.Add(Me.btnUp)
        Me.groupAttributes.Controls.Add(Me.btnDown)
        Me.groupAttributes.Controls.Add(Me.btnDel)
        Me.groupAttributes.Controls.Add(Me.btnAdd)
        Me.groupAttributes.Controls.Add(Me.panelText)
        Me.groupAttributes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupAttributes.ForeColor = System.Drawing.Color.White
        Me.groupAttributes.Location = New System.Drawing.Point(463, 7)
        Me.groupAttributes.Name = "groupAttributes"
        Me.groupAttributes.Size = New System.Drawing.Size(858, 595)
        Me.groupAttributes.TabIndex = 33
        Me.groupAttributes.TabStop = False
        Me.groupAttributes.Text = "Form Attributes"
        Me.groupAttributes.Visible = False
        '
        'listboxSpecials
        '
        Me.listboxSpecials.FormattingEnabled = True
        Me.listboxSpecials.ItemHeight = 16
        Me.listboxSpecials.Location = New System.Drawing.Point(219, 460)
        Me.listboxSpecials.Name = "listboxSpecials"
        Me.listboxSpecials.Size = New System.Drawing.Size(178, 116)
        Me.listboxSpecials.TabIndex = 31
        Me.listboxSpecials.Visible = False
        '
        'panelDate
        '
        Me.panelDate.Controls.Add(Me.btnShowDateSpecials)
        Me.panelDate.Controls.Add(Me.txtDateDefault)
        Me.panelDate.Controls.Add(Me.Label21)
        Me.panelDate.Location = New System.Drawing.Point(406, 531)
        Me.panelDate.Name = "panelDate"
        Me.panelDate.Size = New System.Drawing.Size(439, 37)
        Me.panelDate.TabIndex = 30
        Me.panelDate.Visible = False
        '
        'btnShowDateSpecials
        '
        Me.btnShowDateSpecials.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowDateSpecials.Location = New System.Drawing.Point(273, 0)
        Me.btnShowDateSpecials.Name = "btnShowDateSpecials"
        Me.btnShowDateSpecials.Size = New System.Drawing.Size(28, 26)
        Me.btnShowDateSpecials.TabIndex = 46
        Me.btnShowDateSpecials.Text = ". ."
        Me.btnShowDateSpecials.UseVisualStyleBackColor = True
        '
        'txtDateDefault
        '
        Me.txtDateDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateDefault.Location = New System.Drawing.Point(81, 2)
        Me.txtDateDefault.Name = "txtDateDefault"
        Me.txtDateDefault.Size = New System.Drawing.Size(186, 22)
        Me.txtDateDefault.TabIndex = 45
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-3, 4)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 16)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Default"
        '
        'panelNumber
        '
        Me.panelNumber.Controls.Add(Me.btnShowNumberSpecials)
        Me.panelNumber.Controls.Add(Me.txtNumberMax)
        Me.panelNumber.Controls.Add(Me.Label18)
        Me.panelNumber.Controls.Add(Me.txtNumberMin)
        Me.panelNumber.Controls.Add(Me.Label19)
        Me.panelNumber.Controls.Add(Me.txtNumberDecimals)
        Me.panelNumber.Controls.Add(Me.Label17)
        Me.panelNumber.Controls.Add(Me.txtNumberDefault)
        Me.panelNumber.Controls.Add(Me.Label15)
        Me.panelNumber.Controls.Add(Me.txtNumberLength)
        Me.panelNumber.Controls.Add(Me.Label16)
        Me.panelNumber.Location = New System.Drawing.Point(406, 442)
        Me.panelNumber.Name = "panelNumber"
        Me.panelNumber.Size = New System.Drawing.Size(439, 83)
        Me.panelNumber.TabIndex = 29
        Me.panelNumber.Visible = False
        '
        'btnShowNumberSpecials
        '
        Me.btnShowNumberSpecials.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowNumberSpecials.Location = New System.Drawing.Point(347, 24)
        Me.btnShowNumberSpecials.Name = "btnShowNumberSpecials"
        Me.btnShowNumberSpecials.Size = New System.Drawing.Size(28, 26)
        Me.btnShowNumberSpecials.TabIndex = 44
        Me.btnShowNumberSpecials.Text = ". ."
        Me.btnShowNumberSpecials.UseVisualStyleBackColor = True
        '
        'txtNumberMax
        '
        Me.txtNumberMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumberMax.Location = New System.Drawing.Point(263, 53)
        Me.txtNumberMax.Name = "txtNumberMax"
        Me.txtNumberMax.Size = New System.Drawing.Size(78, 22)
        Me.txtNumberMax.TabIndex = 31
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(179, 57)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 16)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Maximum"
        '
        'txtNumberMin
        '
        Me.txtNumberMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumberMin.Location = New System.Drawing.Point(81, 52)
        Me.txtNumberMin.Name = "txtNumberMin"
        Me.txtNumberMin.Size = New System.Drawing.Size(91, 22)
        Me.txtNumberMin.TabIndex = 29
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(-3, 56)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 16)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "Minimum"
        '
        'txtNumberDecimals
        '
        Me.txtNumberDecimals.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumberDecimals.Location = New System.Drawing.Point(263, 1)
        Me.txtNumberDecimals.Name = "txtNumberDecimals"
        Me.txtNumberDecimals.Size = New System.Drawing.Size(78, 22)
        Me.txtNumberDecimals.TabIndex = 27
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(179, 5)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 16)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Decimals"
        '
        'txtNumberDefault
        '
        Me.txtNumberDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumberDefault.Location = New System.Drawing.Point(81, 26)
        Me.txtNumberDefault.Name = "txtNumberDefault"
        Me.txtNumberDefault.Size = New System.Drawing.Size(260, 22)
        Me.txtNumberDefault.TabIndex = 25
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(-3, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(50, 16)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Default"
        '
        'txtNumberLength
        '
        Me.txtNumberLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumberLength.Location = New System.Drawing.Point(81, 0)
        Me.txtNumberLength.Name = "txtNumberLength"
        Me.txtNumberLength.Size = New System.Drawing.Size(91, 22)
        Me.txtNumberLength.TabIndex = 23
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(-3, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Length"
        '
        'PanelList
        '
        Me.PanelList.Controls.Add(Me.btnShowListSpecials)
        Me.PanelList.Controls.Add(Me.lblParent)
        Me.PanelList.Controls.Add(Me.cboParentField)
        Me.PanelList.Controls.Add(Me.chkNested)
        Me.PanelList.Controls.Add(Me.chkAllowMulti)
        Me.PanelList.Controls.Add(Me.txtListDefault)
        Me.PanelList.Controls.Add(Me.Label10)
        Me.PanelList.Controls.Add(Me.txtListEntries)
        Me.PanelList.Controls.Add(Me.Label11)
        Me.PanelList.Location = New System.Drawing.Point(406, 199)
        Me.PanelList.Name = "PanelList"
        Me.PanelList.Size = New System.Drawing.Size(439, 237)
        Me.PanelList.TabIndex = 28
        Me.PanelList.Visible = False
        '
        'btnShowListSpecials
        '
        Me.btnShowListSpecials.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowListSpecials.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowListSpecials.Location = New System.Drawing.Point(400, 182)
        Me.btnShowListSpecials.Name = "btnShowListSpecials"
        Me.btnShowListSpecials.Size = New System.Drawing.Size(28, 26)
        Me.btnShowListSpecials.TabIndex = 44
        Me.btnShowListSpecials.Text = ". ."
        Me.btnShowListSpecials.UseVisualStyleBackColor = True
        '
        'lblParent
        '
        Me.lblParent.AutoSize = True
        Me.lblParent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParent.ForeColor = System.Drawing.Color.White
        Me.lblParent.Location = New System.Drawing.Point(194, 3)
        Me.lblParent.Name = "lblParent"
        Me.lblParent.Size = New System.Drawing.Size(75, 16)
        Me.lblParent.TabIndex = 28
        Me.lblParent.Text = "Parent field"
        Me.lblParent.Visible = False
        '
        'cboParentField
        '
        Me.cboParentField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentField.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParentField.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParentField.FormattingEnabled = True
        Me.cboParentField.Items.AddRange(New Object() {"Text", "Numeric", "List", "Date/Time", "Photo", "Sketch"})
        Me.cboParentField.Location = New System.Drawing.Point(275, 0)
        Me.cboParentField.Name = "cboParentField"
        Me.cboParentField.Size = New System.Drawing.Size(153, 24)
        Me.cboParentField.TabIndex = 29
        Me.cboParentField.Visible = False
        '
        'chkNested
        '
        Me.chkNested.AutoSize = True
        Me.chkNested.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNested.ForeColor = System.Drawing.Color.White
        Me.chkNested.Location = New System.Drawing.Point(81, 2)
        Me.chkNested.Name = "chkNested"
        Me.chkNested.Size = New System.Drawing.Size(71, 20)
        Me.chkNested.TabIndex = 27
        Me.chkNested.Text = "Nested"
        Me.chkNested.UseVisualStyleBackColor = True
        '
        'chkAllowMulti
        '
        Me.chkAllowMulti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAllowMulti.AutoSize = True
        Me.chkAllowMulti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMulti.ForeColor = System.Drawing.Color.White
        Me.chkAllowMulti.Location = New System.Drawing.Point(81, 212)
        Me.chkAllowMulti.Name = "chkAllowMulti"
        Me.chkAllowMulti.Size = New System.Drawing.Size(174, 20)
        Me.chkAllowMulti.TabIndex = 26
        Me.chkAllowMulti.Text = "Allow Multiple Selections"
        Me.chkAllowMulti.UseVisualStyleBackColor = True
        '
        'txtListDefault
        '
        Me.txtListDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtListDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtListDefault.Location = New System.Drawing.Point(81, 184)
        Me.txtListDefault.Name = "txtListDefault"
        Me.txtListDefault.Size = New System.Drawing.Size(313, 22)
        Me.txtListDefault.TabIndex = 25
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(-3, 188)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 16)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Default"
        '
        'txtListEntries
        '
        Me.txtListEntries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtListEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtListEntries.Location = New System.Drawing.Point(81, 29)
        Me.txtListEntries.MaxLength = 100000
        Me.txtListEntries.Multiline = True
        Me.txtListEntries.Name = "txtListEntries"
        Me.txtListEntries.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtListEntries.Size = New System.Drawing.Size(347, 150)
        Me.txtListEntries.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(-3, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 16)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "List Entries"
        '
        'panelFieldHeader
        '
        Me.panelFieldHeader.Controls.Add(Me.txtFieldName)
        Me.panelFieldHeader.Controls.Add(Me.chkReadOnly)
        Me.panelFieldHeader.Controls.Add(Me.chkMandatory)
        Me.panelFieldHeader.Controls.Add(Me.txtFieldDesc)
        Me.panelFieldHeader.Controls.Add(Me.Label6)
        Me.panelFieldHeader.Controls.Add(Me.Label3)
        Me.panelFieldHeader.Controls.Add(Me.Label2)
        Me.panelFieldHeader.Controls.Add(Me.cboFieldType)
        Me.panelFieldHeader.Location = New System.Drawing.Point(406, 21)
        Me.panelFieldHeader.Name = "panelFieldHeader"
        Me.panelFieldHeader.Size = New System.Drawing.Size(439, 106)
        Me.panelFieldHeader.TabIndex = 27
        '
        'btnUp
        '
        Me.btnUp.FlatAppearance.BorderSize = 0
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(329, 21)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(47, 47)
        Me.btnUp.TabIndex = 14
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDown
        '
        Me.btnDown.FlatAppearance.BorderSize = 0
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(329, 72)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(47, 47)
        Me.btnDown.TabIndex = 15
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnDel
        '
        Me.btnDel.FlatAppearance.BorderSize = 0
        Me.btnDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDel.Image = CType(resources.GetObject("btnDel.Image"), System.Drawing.Image)
        Me.btnDel.Location = New System.Drawing.Point(329, 123)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(47, 47)
        Me.btnDel.TabIndex = 16
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.FlatAppearance.BorderSize = 0
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(329, 174)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(47, 47)
        Me.btnAdd.TabIndex = 17
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'groupAnno
        '
        Me.groupAnno.Controls.Add(Me.btnAnnoAccept)
        Me.groupAnno.Controls.Add(Me.cboAnno3)
        Me.groupAnno.Controls.Add(Me.cboAnno2)
        Me.groupAnno.Controls.Add(Me.cboAnno1)
        Me.groupAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupAnno.ForeColor = System.Drawing.Color.White
        Me.groupAnno.Location = New System.Drawing.Point(15, 446)
        Me.groupAnno.Name = "groupAnno"
        Me.groupAnno.Size = New System.Drawing.Size(197, 144)
        Me.groupAnno.TabIndex = 38
        Me.groupAnno.TabStop = False
        Me.groupAnno.Visible = False
        '
        'btnAnnoAccept
        '
        Me.btnAnnoAccept.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnnoAccept.Location = New System.Drawing.Point(144, 106)
        Me.btnAnnoAccept.Name = "btnAnnoAccept"
        Me.btnAnnoAccept.Size = New System.Drawing.Size(46, 26)
        Me.btnAnnoAccept.TabIndex = 44
        Me.btnAnnoAccept.Text = "OK"
        Me.btnAnnoAccept.UseVisualStyleBackColor = True
        '
        'cboAnno3
        '
        Me.cboAnno3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnno3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboAnno3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnno3.FormattingEnabled = True
        Me.cboAnno3.Location = New System.Drawing.Point(7, 76)
        Me.cboAnno3.Name = "cboAnno3"
        Me.cboAnno3.Size = New System.Drawing.Size(185, 24)
        Me.cboAnno3.TabIndex = 41
        '
        'cboAnno2
        '
        Me.cboAnno2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnno2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboAnno2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnno2.FormattingEnabled = True
        Me.cboAnno2.Location = New System.Drawing.Point(7, 46)
        Me.cboAnno2.Name = "cboAnno2"
        Me.cboAnno2.Size = New System.Drawing.Size(185, 24)
        Me.cboAnno2.TabIndex = 40
        '
        'cboAnno1
        '
        Me.cboAnno1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnno1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboAnno1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAnno1.FormattingEnabled = True
        Me.cboAnno1.Location = New System.Drawing.Point(7, 16)
        Me.cboAnno1.Name = "cboAnno1"
        Me.cboAnno1.Size = New System.Drawing.Size(186, 24)
        Me.cboAnno1.TabIndex = 38
        '
        'panelHeader
        '
        Me.panelHeader.Controls.Add(Me.groupAutoExport)
        Me.panelHeader.Controls.Add(Me.btnShowAutoExport)
        Me.panelHeader.Controls.Add(Me.Label24)
        Me.panelHeader.Controls.Add(Me.cboColorByAttrib)
        Me.panelHeader.Controls.Add(Me.Label23)
        Me.panelHeader.Controls.Add(Me.btnExtract)
        Me.panelHeader.Controls.Add(Me.cboMapAnno)
        Me.panelHeader.Controls.Add(Me.Label22)
        Me.panelHeader.Controls.Add(Me.txtChildren)
        Me.panelHeader.Controls.Add(Me.Label20)
        Me.panelHeader.Controls.Add(Me.btnImport)
        Me.panelHeader.Controls.Add(Me.txtAbreviation)
        Me.panelHeader.Controls.Add(Me.Label14)
        Me.panelHeader.Controls.Add(Me.txtFeatureName)
        Me.panelHeader.Controls.Add(Me.Label12)
        Me.panelHeader.Controls.Add(Me.btnAnno)
        Me.panelHeader.Controls.Add(Me.Label13)
        Me.panelHeader.Controls.Add(Me.cboFeatureType)
        Me.panelHeader.Controls.Add(Me.Label7)
        Me.panelHeader.Controls.Add(Me.cboColor)
        Me.panelHeader.Controls.Add(Me.Label9)
        Me.panelHeader.Controls.Add(Me.Label8)
        Me.panelHeader.Controls.Add(Me.cboFeatureStyle)
        Me.panelHeader.Controls.Add(Me.groupAnno)
        Me.panelHeader.Controls.Add(Me.imageListView)
        Me.panelHeader.Location = New System.Drawing.Point(130, 42)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(333, 760)
        Me.panelHeader.TabIndex = 39
        Me.panelHeader.Visible = False
        '
        'groupAutoExport
        '
        Me.groupAutoExport.Controls.Add(Me.btnAcceptAutoExportList)
        Me.groupAutoExport.Controls.Add(Me.chkAutoExportList)
        Me.groupAutoExport.Location = New System.Drawing.Point(22, 596)
        Me.groupAutoExport.Name = "groupAutoExport"
        Me.groupAutoExport.Size = New System.Drawing.Size(183, 157)
        Me.groupAutoExport.TabIndex = 56
        Me.groupAutoExport.TabStop = False
        Me.groupAutoExport.Visible = False
        '
        'btnAcceptAutoExportList
        '
        Me.btnAcceptAutoExportList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAcceptAutoExportList.ForeColor = System.Drawing.Color.White
        Me.btnAcceptAutoExportList.Location = New System.Drawing.Point(124, 110)
        Me.btnAcceptAutoExportList.Name = "btnAcceptAutoExportList"
        Me.btnAcceptAutoExportList.Size = New System.Drawing.Size(46, 26)
        Me.btnAcceptAutoExportList.TabIndex = 45
        Me.btnAcceptAutoExportList.Text = "OK"
        Me.btnAcceptAutoExportList.UseVisualStyleBackColor = True
        '
        'chkAutoExportList
        '
        Me.chkAutoExportList.FormattingEnabled = True
        Me.chkAutoExportList.Location = New System.Drawing.Point(8, 10)
        Me.chkAutoExportList.Name = "chkAutoExportList"
        Me.chkAutoExportList.Size = New System.Drawing.Size(165, 94)
        Me.chkAutoExportList.TabIndex = 43
        '
        'btnShowAutoExport
        '
        Me.btnShowAutoExport.BackColor = System.Drawing.Color.White
        Me.btnShowAutoExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowAutoExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowAutoExport.Location = New System.Drawing.Point(136, 272)
        Me.btnShowAutoExport.Name = "btnShowAutoExport"
        Me.btnShowAutoExport.Size = New System.Drawing.Size(187, 26)
        Me.btnShowAutoExport.TabIndex = 55
        Me.btnShowAutoExport.Text = "OK"
        Me.btnShowAutoExport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowAutoExport.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(1, 277)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(76, 16)
        Me.Label24.TabIndex = 54
        Me.Label24.Text = "Auto Export"
        '
        'cboColorByAttrib
        '
        Me.cboColorByAttrib.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorByAttrib.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboColorByAttrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorByAttrib.FormattingEnabled = True
        Me.cboColorByAttrib.Items.AddRange(New Object() {"No Map Annotation", "First field only", "2 Fields", "3 Fields"})
        Me.cboColorByAttrib.Location = New System.Drawing.Point(135, 144)
        Me.cboColorByAttrib.Name = "cboColorByAttrib"
        Me.cboColorByAttrib.Size = New System.Drawing.Size(187, 24)
        Me.cboColorByAttrib.TabIndex = 52
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(-1, 147)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 16)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "Color By Attribute"
        '
        'btnExtract
        '
        Me.btnExtract.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExtract.ForeColor = System.Drawing.Color.White
        Me.btnExtract.Location = New System.Drawing.Point(264, 321)
        Me.btnExtract.Name = "btnExtract"
        Me.btnExtract.Size = New System.Drawing.Size(59, 24)
        Me.btnExtract.TabIndex = 51
        Me.btnExtract.Text = "Extract"
        Me.btnExtract.UseVisualStyleBackColor = True
        Me.btnExtract.Visible = False
        '
        'cboMapAnno
        '
        Me.cboMapAnno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMapAnno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboMapAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMapAnno.FormattingEnabled = True
        Me.cboMapAnno.Items.AddRange(New Object() {"No Map Annotation", "First field only", "2 Fields", "3 Fields"})
        Me.cboMapAnno.Location = New System.Drawing.Point(136, 207)
        Me.cboMapAnno.Name = "cboMapAnno"
        Me.cboMapAnno.Size = New System.Drawing.Size(187, 24)
        Me.cboMapAnno.TabIndex = 49
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(0, 210)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(101, 16)
        Me.Label22.TabIndex = 50
        Me.Label22.Text = "Map Annotation"
        '
        'txtChildren
        '
        Me.txtChildren.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChildren.Location = New System.Drawing.Point(133, 241)
        Me.txtChildren.Name = "txtChildren"
        Me.txtChildren.Size = New System.Drawing.Size(189, 22)
        Me.txtChildren.TabIndex = 48
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(1, 244)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 16)
        Me.Label20.TabIndex = 41
        Me.Label20.Text = "Child Features"
        '
        'btnImport
        '
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImport.ForeColor = System.Drawing.Color.White
        Me.btnImport.Location = New System.Drawing.Point(134, 321)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(127, 24)
        Me.btnImport.TabIndex = 48
        Me.btnImport.Text = "Import Definition"
        Me.btnImport.UseVisualStyleBackColor = True
        Me.btnImport.Visible = False
        '
        'txtAbreviation
        '
        Me.txtAbreviation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAbreviation.Location = New System.Drawing.Point(134, 26)
        Me.txtAbreviation.Name = "txtAbreviation"
        Me.txtAbreviation.Size = New System.Drawing.Size(189, 22)
        Me.txtAbreviation.TabIndex = 47
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(-1, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 16)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Abbreviation"
        '
        'txtFeatureName
        '
        Me.txtFeatureName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFeatureName.Location = New System.Drawing.Point(134, 0)
        Me.txtFeatureName.Name = "txtFeatureName"
        Me.txtFeatureName.Size = New System.Drawing.Size(189, 22)
        Me.txtFeatureName.TabIndex = 45
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(-1, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 16)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Feature"
        '
        'btnAnno
        '
        Me.btnAnno.BackColor = System.Drawing.Color.White
        Me.btnAnno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnno.Location = New System.Drawing.Point(134, 174)
        Me.btnAnno.Name = "btnAnno"
        Me.btnAnno.Size = New System.Drawing.Size(187, 26)
        Me.btnAnno.TabIndex = 43
        Me.btnAnno.Text = "OK"
        Me.btnAnno.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAnno.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(-1, 179)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(107, 16)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "Data view labels"
        '
        'imageListView
        '
        Me.imageListView.Location = New System.Drawing.Point(0, 139)
        Me.imageListView.Name = "imageListView"
        Me.imageListView.Size = New System.Drawing.Size(330, 262)
        Me.imageListView.TabIndex = 40
        Me.imageListView.UseCompatibleStateImageBehavior = False
        Me.imageListView.Visible = False
        '
        'myOpenFileDialog
        '
        Me.myOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'myImageList
        '
        Me.myImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.myImageList.ImageSize = New System.Drawing.Size(32, 32)
        Me.myImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.DarkOrange
        Me.btnDelete.BackgroundImage = My.Resources.Resources.Document_Delete_02_321
        Me.btnDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnDelete.Enabled = False
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.Location = New System.Drawing.Point(14, 488)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(105, 105)
        Me.btnDelete.TabIndex = 40
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnDelete.UseVisualStyleBackColor = False
        Me.btnDelete.Visible = False
        '
        'btnRetrieve
        '
        Me.btnRetrieve.BackColor = System.Drawing.Color.DarkOrange
        Me.btnRetrieve.BackgroundImage = My.Resources.Resources.Document_Exchange_02_32send4
        Me.btnRetrieve.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnRetrieve.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnRetrieve.ForeColor = System.Drawing.Color.White
        Me.btnRetrieve.Location = New System.Drawing.Point(14, 347)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(105, 105)
        Me.btnRetrieve.TabIndex = 13
        Me.btnRetrieve.Text = "Retrieve"
        Me.btnRetrieve.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnRetrieve.UseVisualStyleBackColor = False
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.Color.DarkOrange
        Me.btnNew.BackgroundImage = My.Resources.Resources.Document_Add_02_32
        Me.btnNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnNew.ForeColor = System.Drawing.Color.White
        Me.btnNew.Location = New System.Drawing.Point(14, 14)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(105, 105)
        Me.btnNew.TabIndex = 12
        Me.btnNew.Text = "Create new form"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnNew.UseVisualStyleBackColor = False
        '
        'brnPublish
        '
        Me.brnPublish.BackColor = System.Drawing.Color.DarkOrange
        Me.brnPublish.BackgroundImage = My.Resources.Resources.Document_Exchange_02_32send3
        Me.brnPublish.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.brnPublish.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.brnPublish.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.brnPublish.ForeColor = System.Drawing.Color.White
        Me.brnPublish.Location = New System.Drawing.Point(14, 236)
        Me.brnPublish.Name = "brnPublish"
        Me.brnPublish.Size = New System.Drawing.Size(105, 105)
        Me.brnPublish.TabIndex = 11
        Me.brnPublish.Text = "Publish to cloud"
        Me.brnPublish.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.brnPublish.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.DarkOrange
        Me.btnSave.BackgroundImage = My.Resources.Resources.Document_Check_32
        Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnSave.ForeColor = System.Drawing.Color.White
        Me.btnSave.Location = New System.Drawing.Point(14, 125)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(105, 105)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Finish"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'lnkExportSetup
        '
        Me.lnkExportSetup.AutoSize = True
        Me.lnkExportSetup.Location = New System.Drawing.Point(14, 459)
        Me.lnkExportSetup.Name = "lnkExportSetup"
        Me.lnkExportSetup.Size = New System.Drawing.Size(67, 13)
        Me.lnkExportSetup.TabIndex = 52
        Me.lnkExportSetup.TabStop = True
        Me.lnkExportSetup.Text = "More Utilities"
        Me.lnkExportSetup.Visible = False
        '
        'panelQuickExports
        '
        Me.panelQuickExports.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelQuickExports.Controls.Add(Me.lnkRemove)
        Me.panelQuickExports.Controls.Add(Me.lnkDataSource)
        Me.panelQuickExports.Controls.Add(Me.lnkWord)
        Me.panelQuickExports.Location = New System.Drawing.Point(125, 406)
        Me.panelQuickExports.Name = "panelQuickExports"
        Me.panelQuickExports.Size = New System.Drawing.Size(188, 68)
        Me.panelQuickExports.TabIndex = 41
        Me.panelQuickExports.Visible = False
        '
        'lnkRemove
        '
        Me.lnkRemove.AutoSize = True
        Me.lnkRemove.Location = New System.Drawing.Point(4, 41)
        Me.lnkRemove.Name = "lnkRemove"
        Me.lnkRemove.Size = New System.Drawing.Size(64, 13)
        Me.lnkRemove.TabIndex = 55
        Me.lnkRemove.TabStop = True
        Me.lnkRemove.Text = "Delete Form"
        '
        'lnkDataSource
        '
        Me.lnkDataSource.AutoSize = True
        Me.lnkDataSource.Location = New System.Drawing.Point(3, 4)
        Me.lnkDataSource.Name = "lnkDataSource"
        Me.lnkDataSource.Size = New System.Drawing.Size(151, 13)
        Me.lnkDataSource.TabIndex = 54
        Me.lnkDataSource.TabStop = True
        Me.lnkDataSource.Text = "Configure external data source"
        '
        'lnkWord
        '
        Me.lnkWord.AutoSize = True
        Me.lnkWord.Location = New System.Drawing.Point(3, 22)
        Me.lnkWord.Name = "lnkWord"
        Me.lnkWord.Size = New System.Drawing.Size(116, 13)
        Me.lnkWord.TabIndex = 53
        Me.lnkWord.TabStop = True
        Me.lnkWord.Text = "Edit MS-Word template"
        '
        'viewFormDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.panelQuickExports)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lnkExportSetup)
        Me.Controls.Add(Me.panelHeader)
        Me.Controls.Add(Me.groupAttributes)
        Me.Controls.Add(Me.btnRetrieve)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.brnPublish)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboFeature)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "viewFormDesigner"
        Me.Size = New System.Drawing.Size(1327, 780)
        CType(Me.gridFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelText.ResumeLayout(False)
        Me.panelText.PerformLayout()
        Me.groupAttributes.ResumeLayout(False)
        Me.panelDate.ResumeLayout(False)
        Me.panelDate.PerformLayout()
        Me.panelNumber.ResumeLayout(False)
        Me.panelNumber.PerformLayout()
        Me.PanelList.ResumeLayout(False)
        Me.PanelList.PerformLayout()
        Me.panelFieldHeader.ResumeLayout(False)
        Me.panelFieldHeader.PerformLayout()
        Me.groupAnno.ResumeLayout(False)
        Me.panelHeader.ResumeLayout(False)
        Me.panelHeader.PerformLayout()
        Me.groupAutoExport.ResumeLayout(False)
        Me.panelQuickExports.ResumeLayout(False)
        Me.panelQuickExports.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
