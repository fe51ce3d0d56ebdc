<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQueriesManagement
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
		Me.lstQueries = New System.Windows.Forms.ListBox()
		Me.txtName = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lnkManage = New System.Windows.Forms.LinkLabel()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.gridFields = New System.Windows.Forms.DataGridView()
		Me.QueryField = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.EntryType = New System.Windows.Forms.DataGridViewComboBoxColumn()
		Me.Options = New System.Windows.Forms.DataGridViewTextBoxColumn()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.cboSources = New System.Windows.Forms.ComboBox()
		Me.txtSQL = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lnkSave = New System.Windows.Forms.LinkLabel()
		Me.lblDelete = New System.Windows.Forms.LinkLabel()
		Me.lnkPopulate = New System.Windows.Forms.LinkLabel()
		Me.groupListEditor = New System.Windows.Forms.GroupBox()
		Me.lnkSaveList = New System.Windows.Forms.LinkLabel()
		Me.txtList = New System.Windows.Forms.TextBox()
		Me.groupFieldSelector = New System.Windows.Forms.GroupBox()
		Me.lstFieldSelector = New System.Windows.Forms.ListBox()
		Me.lnkUpdateFieldName = New System.Windows.Forms.LinkLabel()
		Me.lnkAdvanced = New System.Windows.Forms.LinkLabel()
		CType(Me.gridFields, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupListEditor.SuspendLayout()
		Me.groupFieldSelector.SuspendLayout()
		Me.SuspendLayout()
		'
		'lstQueries
		'
		Me.lstQueries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lstQueries.FormattingEnabled = True
		Me.lstQueries.IntegralHeight = False
		Me.lstQueries.Location = New System.Drawing.Point(12, 12)
		Me.lstQueries.Name = "lstQueries"
		Me.lstQueries.Size = New System.Drawing.Size(210, 374)
		Me.lstQueries.TabIndex = 1
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(329, 11)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(354, 20)
		Me.txtName.TabIndex = 4
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(235, 14)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(35, 13)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Name"
		'
		'lnkManage
		'
		Me.lnkManage.AutoSize = True
		Me.lnkManage.Location = New System.Drawing.Point(550, 39)
		Me.lnkManage.Name = "lnkManage"
		Me.lnkManage.Size = New System.Drawing.Size(114, 13)
		Me.lnkManage.TabIndex = 8
		Me.lnkManage.TabStop = True
		Me.lnkManage.Text = "Manage Data Sources"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(235, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(91, 13)
		Me.Label3.TabIndex = 9
		Me.Label3.Text = "Query Parameters"
		'
		'gridFields
		'
		Me.gridFields.AllowUserToResizeRows = False
		Me.gridFields.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.gridFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.QueryField, Me.EntryType, Me.Options})
		Me.gridFields.Location = New System.Drawing.Point(329, 72)
		Me.gridFields.Name = "gridFields"
		Me.gridFields.RowHeadersVisible = False
		Me.gridFields.Size = New System.Drawing.Size(398, 134)
		Me.gridFields.TabIndex = 10
		'
		'QueryField
		'
		Me.QueryField.HeaderText = "Query Field"
		Me.QueryField.Name = "QueryField"
		'
		'EntryType
		'
		Me.EntryType.HeaderText = "Entry Type"
		Me.EntryType.Items.AddRange(New Object() {"Free Text", "List", "Multi List", "Date"})
		Me.EntryType.Name = "EntryType"
		'
		'Options
		'
		Me.Options.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
		Me.Options.HeaderText = "Options"
		Me.Options.Name = "Options"
		Me.Options.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
		Me.Options.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(235, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(72, 13)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Data Sources"
		'
		'cboSources
		'
		Me.cboSources.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSources.FormattingEnabled = True
		Me.cboSources.Location = New System.Drawing.Point(329, 36)
		Me.cboSources.Name = "cboSources"
		Me.cboSources.Size = New System.Drawing.Size(215, 21)
		Me.cboSources.TabIndex = 11
		'
		'txtSQL
		'
		Me.txtSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSQL.Location = New System.Drawing.Point(329, 265)
		Me.txtSQL.Multiline = True
		Me.txtSQL.Name = "txtSQL"
		Me.txtSQL.Size = New System.Drawing.Size(715, 121)
		Me.txtSQL.TabIndex = 13
		'
		'Label4
		'
		Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(235, 265)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(82, 13)
		Me.Label4.TabIndex = 12
		Me.Label4.Text = "Query Definition"
		'
		'lnkSave
		'
		Me.lnkSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lnkSave.AutoSize = True
		Me.lnkSave.Location = New System.Drawing.Point(1012, 389)
		Me.lnkSave.Name = "lnkSave"
		Me.lnkSave.Size = New System.Drawing.Size(32, 13)
		Me.lnkSave.TabIndex = 14
		Me.lnkSave.TabStop = True
		Me.lnkSave.Text = "Save"
		'
		'lblDelete
		'
		Me.lblDelete.AutoSize = True
		Me.lblDelete.Location = New System.Drawing.Point(689, 14)
		Me.lblDelete.Name = "lblDelete"
		Me.lblDelete.Size = New System.Drawing.Size(38, 13)
		Me.lblDelete.TabIndex = 15
		Me.lblDelete.TabStop = True
		Me.lblDelete.Text = "Delete"
		'
		'lnkPopulate
		'
		Me.lnkPopulate.AutoSize = True
		Me.lnkPopulate.Location = New System.Drawing.Point(678, 209)
		Me.lnkPopulate.Name = "lnkPopulate"
		Me.lnkPopulate.Size = New System.Drawing.Size(49, 13)
		Me.lnkPopulate.TabIndex = 16
		Me.lnkPopulate.TabStop = True
		Me.lnkPopulate.Text = "Populate"
		'
		'groupListEditor
		'
		Me.groupListEditor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.groupListEditor.Controls.Add(Me.lnkSaveList)
		Me.groupListEditor.Controls.Add(Me.txtList)
		Me.groupListEditor.Location = New System.Drawing.Point(733, 61)
		Me.groupListEditor.Name = "groupListEditor"
		Me.groupListEditor.Size = New System.Drawing.Size(311, 180)
		Me.groupListEditor.TabIndex = 17
		Me.groupListEditor.TabStop = False
		Me.groupListEditor.Text = "List Editor"
		Me.groupListEditor.Visible = False
		'
		'lnkSaveList
		'
		Me.lnkSaveList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lnkSaveList.AutoSize = True
		Me.lnkSaveList.Location = New System.Drawing.Point(249, 159)
		Me.lnkSaveList.Name = "lnkSaveList"
		Me.lnkSaveList.Size = New System.Drawing.Size(42, 13)
		Me.lnkSaveList.TabIndex = 17
		Me.lnkSaveList.TabStop = True
		Me.lnkSaveList.Text = "Update"
		'
		'txtList
		'
		Me.txtList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtList.Location = New System.Drawing.Point(12, 19)
		Me.txtList.Multiline = True
		Me.txtList.Name = "txtList"
		Me.txtList.Size = New System.Drawing.Size(286, 137)
		Me.txtList.TabIndex = 0
		'
		'groupFieldSelector
		'
		Me.groupFieldSelector.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.groupFieldSelector.Controls.Add(Me.lstFieldSelector)
		Me.groupFieldSelector.Controls.Add(Me.lnkUpdateFieldName)
		Me.groupFieldSelector.Location = New System.Drawing.Point(737, 247)
		Me.groupFieldSelector.Name = "groupFieldSelector"
		Me.groupFieldSelector.Size = New System.Drawing.Size(311, 96)
		Me.groupFieldSelector.TabIndex = 18
		Me.groupFieldSelector.TabStop = False
		Me.groupFieldSelector.Text = "Field Selector"
		Me.groupFieldSelector.Visible = False
		'
		'lstFieldSelector
		'
		Me.lstFieldSelector.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lstFieldSelector.FormattingEnabled = True
		Me.lstFieldSelector.Location = New System.Drawing.Point(15, 19)
		Me.lstFieldSelector.Name = "lstFieldSelector"
		Me.lstFieldSelector.Size = New System.Drawing.Size(282, 43)
		Me.lstFieldSelector.TabIndex = 18
		'
		'lnkUpdateFieldName
		'
		Me.lnkUpdateFieldName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lnkUpdateFieldName.AutoSize = True
		Me.lnkUpdateFieldName.Location = New System.Drawing.Point(249, 75)
		Me.lnkUpdateFieldName.Name = "lnkUpdateFieldName"
		Me.lnkUpdateFieldName.Size = New System.Drawing.Size(42, 13)
		Me.lnkUpdateFieldName.TabIndex = 17
		Me.lnkUpdateFieldName.TabStop = True
		Me.lnkUpdateFieldName.Text = "Update"
		'
		'lnkAdvanced
		'
		Me.lnkAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lnkAdvanced.AutoSize = True
		Me.lnkAdvanced.Location = New System.Drawing.Point(166, 389)
		Me.lnkAdvanced.Name = "lnkAdvanced"
		Me.lnkAdvanced.Size = New System.Drawing.Size(56, 13)
		Me.lnkAdvanced.TabIndex = 19
		Me.lnkAdvanced.TabStop = True
		Me.lnkAdvanced.Text = "Advanced"
		'
		'frmQueriesManagement
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1060, 415)
		Me.Controls.Add(Me.lnkAdvanced)
		Me.Controls.Add(Me.groupFieldSelector)
		Me.Controls.Add(Me.groupListEditor)
		Me.Controls.Add(Me.lnkPopulate)
		Me.Controls.Add(Me.lblDelete)
		Me.Controls.Add(Me.lnkSave)
		Me.Controls.Add(Me.txtSQL)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.cboSources)
		Me.Controls.Add(Me.gridFields)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.lnkManage)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.txtName)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lstQueries)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Name = "frmQueriesManagement"
		Me.Text = "Query Management"
		CType(Me.gridFields, System.ComponentModel.ISupportInitialize).EndInit()
		Me.groupListEditor.ResumeLayout(False)
		Me.groupListEditor.PerformLayout()
		Me.groupFieldSelector.ResumeLayout(False)
		Me.groupFieldSelector.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

    End Sub
	Friend WithEvents lstQueries As ListBox
	Friend WithEvents txtName As TextBox
	Friend WithEvents Label1 As Label
	Friend WithEvents lnkManage As LinkLabel
	Friend WithEvents Label3 As Label
	Friend WithEvents gridFields As DataGridView
	Friend WithEvents Label2 As Label
	Friend WithEvents cboSources As ComboBox
    Friend WithEvents txtSQL As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents lnkSave As LinkLabel
    Friend WithEvents lblDelete As LinkLabel
    Friend WithEvents lnkPopulate As LinkLabel
    Friend WithEvents groupListEditor As GroupBox
    Friend WithEvents lnkSaveList As LinkLabel
    Friend WithEvents txtList As TextBox
    Friend WithEvents groupFieldSelector As GroupBox
    Friend WithEvents lstFieldSelector As ListBox
    Friend WithEvents lnkUpdateFieldName As LinkLabel
    Friend WithEvents QueryField As DataGridViewTextBoxColumn
    Friend WithEvents EntryType As DataGridViewComboBoxColumn
    Friend WithEvents Options As DataGridViewTextBoxColumn
    Friend WithEvents lnkAdvanced As LinkLabel
End Class
