<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeviceManagement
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
        Me.gridMatrix = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.lnkShowForms = New System.Windows.Forms.LinkLabel()
        Me.lnkShowMaps = New System.Windows.Forms.LinkLabel()
        Me.lnkSave = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lnkDel = New System.Windows.Forms.LinkLabel()
        Me.lnkAdd = New System.Windows.Forms.LinkLabel()
        Me.myOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lnkProgress = New System.Windows.Forms.LinkLabel()
        Me.lnkRemove = New System.Windows.Forms.LinkLabel()
        Me.panelFormLists = New System.Windows.Forms.Panel()
        Me.chkBkGndList = New System.Windows.Forms.CheckedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lnkUpdate = New System.Windows.Forms.LinkLabel()
        Me.chkFormList = New System.Windows.Forms.CheckedListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtJobName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.gridMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelFormLists.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridMatrix
        '
        Me.gridMatrix.AllowUserToAddRows = False
        Me.gridMatrix.AllowUserToDeleteRows = False
        Me.gridMatrix.AllowUserToOrderColumns = True
        Me.gridMatrix.AllowUserToResizeRows = False
        Me.gridMatrix.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridMatrix.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridMatrix.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.gridMatrix.Location = New System.Drawing.Point(28, 39)
        Me.gridMatrix.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.gridMatrix.Name = "gridMatrix"
        Me.gridMatrix.RowHeadersVisible = False
        Me.gridMatrix.RowHeadersWidth = 45
        Me.gridMatrix.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridMatrix.Size = New System.Drawing.Size(684, 387)
        Me.gridMatrix.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.MinimumWidth = 6
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 110
        '
        'lnkShowForms
        '
        Me.lnkShowForms.AutoSize = True
        Me.lnkShowForms.LinkColor = System.Drawing.Color.White
        Me.lnkShowForms.Location = New System.Drawing.Point(274, 9)
        Me.lnkShowForms.Name = "lnkShowForms"
        Me.lnkShowForms.Size = New System.Drawing.Size(159, 22)
        Me.lnkShowForms.TabIndex = 3
        Me.lnkShowForms.TabStop = True
        Me.lnkShowForms.Text = "Form Management"
        Me.lnkShowForms.Visible = False
        '
        'lnkShowMaps
        '
        Me.lnkShowMaps.AutoSize = True
        Me.lnkShowMaps.LinkColor = System.Drawing.Color.White
        Me.lnkShowMaps.Location = New System.Drawing.Point(24, 9)
        Me.lnkShowMaps.Name = "lnkShowMaps"
        Me.lnkShowMaps.Size = New System.Drawing.Size(253, 22)
        Me.lnkShowMaps.TabIndex = 4
        Me.lnkShowMaps.TabStop = True
        Me.lnkShowMaps.Text = "Background Map Management"
        '
        'lnkSave
        '
        Me.lnkSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSave.AutoSize = True
        Me.lnkSave.LinkColor = System.Drawing.Color.White
        Me.lnkSave.Location = New System.Drawing.Point(596, 436)
        Me.lnkSave.Name = "lnkSave"
        Me.lnkSave.Size = New System.Drawing.Size(51, 22)
        Me.lnkSave.TabIndex = 5
        Me.lnkSave.TabStop = True
        Me.lnkSave.Text = "Save"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Location = New System.Drawing.Point(652, 436)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(69, 22)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Publish"
        '
        'lnkDel
        '
        Me.lnkDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkDel.AutoSize = True
        Me.lnkDel.LinkColor = System.Drawing.Color.White
        Me.lnkDel.Location = New System.Drawing.Point(236, 436)
        Me.lnkDel.Name = "lnkDel"
        Me.lnkDel.Size = New System.Drawing.Size(62, 22)
        Me.lnkDel.TabIndex = 8
        Me.lnkDel.TabStop = True
        Me.lnkDel.Text = "Delete"
        '
        'lnkAdd
        '
        Me.lnkAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkAdd.AutoSize = True
        Me.lnkAdd.LinkColor = System.Drawing.Color.White
        Me.lnkAdd.Location = New System.Drawing.Point(30, 436)
        Me.lnkAdd.Name = "lnkAdd"
        Me.lnkAdd.Size = New System.Drawing.Size(42, 22)
        Me.lnkAdd.TabIndex = 7
        Me.lnkAdd.TabStop = True
        Me.lnkAdd.Text = "Add"
        '
        'myOpenFileDialog
        '
        Me.myOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'lnkProgress
        '
        Me.lnkProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkProgress.AutoSize = True
        Me.lnkProgress.LinkColor = System.Drawing.Color.White
        Me.lnkProgress.Location = New System.Drawing.Point(298, 436)
        Me.lnkProgress.Name = "lnkProgress"
        Me.lnkProgress.Size = New System.Drawing.Size(96, 22)
        Me.lnkProgress.TabIndex = 9
        Me.lnkProgress.TabStop = True
        Me.lnkProgress.Text = "<progess>"
        Me.lnkProgress.Visible = False
        '
        'lnkRemove
        '
        Me.lnkRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkRemove.AutoSize = True
        Me.lnkRemove.LinkColor = System.Drawing.Color.White
        Me.lnkRemove.Location = New System.Drawing.Point(74, 436)
        Me.lnkRemove.Name = "lnkRemove"
        Me.lnkRemove.Size = New System.Drawing.Size(176, 22)
        Me.lnkRemove.TabIndex = 10
        Me.lnkRemove.TabStop = True
        Me.lnkRemove.Text = "Remove from Device"
        '
        'panelFormLists
        '
        Me.panelFormLists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelFormLists.Controls.Add(Me.chkBkGndList)
        Me.panelFormLists.Controls.Add(Me.Label3)
        Me.panelFormLists.Controls.Add(Me.lnkUpdate)
        Me.panelFormLists.Controls.Add(Me.chkFormList)
        Me.panelFormLists.Controls.Add(Me.Label2)
        Me.panelFormLists.Controls.Add(Me.txtJobName)
        Me.panelFormLists.Controls.Add(Me.Label1)
        Me.panelFormLists.Location = New System.Drawing.Point(384, 41)
        Me.panelFormLists.Name = "panelFormLists"
        Me.panelFormLists.Size = New System.Drawing.Size(327, 384)
        Me.panelFormLists.TabIndex = 11
        Me.panelFormLists.Visible = False
        '
        'chkBkGndList
        '
        Me.chkBkGndList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkBkGndList.FormattingEnabled = True
        Me.chkBkGndList.Location = New System.Drawing.Point(7, 229)
        Me.chkBkGndList.Name = "chkBkGndList"
        Me.chkBkGndList.Size = New System.Drawing.Size(311, 114)
        Me.chkBkGndList.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 206)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 22)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Available Maps"
        '
        'lnkUpdate
        '
        Me.lnkUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkUpdate.AutoSize = True
        Me.lnkUpdate.LinkColor = System.Drawing.Color.White
        Me.lnkUpdate.Location = New System.Drawing.Point(256, 357)
        Me.lnkUpdate.Name = "lnkUpdate"
        Me.lnkUpdate.Size = New System.Drawing.Size(68, 22)
        Me.lnkUpdate.TabIndex = 6
        Me.lnkUpdate.TabStop = True
        Me.lnkUpdate.Text = "Update"
        '
        'chkFormList
        '
        Me.chkFormList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkFormList.FormattingEnabled = True
        Me.chkFormList.Location = New System.Drawing.Point(7, 93)
        Me.chkFormList.Name = "chkFormList"
        Me.chkFormList.Size = New System.Drawing.Size(311, 92)
        Me.chkFormList.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 22)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Available Forms"
        '
        'txtJobName
        '
        Me.txtJobName.Location = New System.Drawing.Point(7, 32)
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Size = New System.Drawing.Size(311, 27)
        Me.txtJobName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Job Name"
        '
        'frmDeviceManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 22.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(736, 465)
        Me.Controls.Add(Me.panelFormLists)
        Me.Controls.Add(Me.lnkRemove)
        Me.Controls.Add(Me.lnkProgress)
        Me.Controls.Add(Me.lnkDel)
        Me.Controls.Add(Me.lnkAdd)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lnkSave)
        Me.Controls.Add(Me.lnkShowMaps)
        Me.Controls.Add(Me.lnkShowForms)
        Me.Controls.Add(Me.gridMatrix)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmDeviceManagement"
        Me.Text = "Device Management Matrix"
        CType(Me.gridMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelFormLists.ResumeLayout(False)
        Me.panelFormLists.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridMatrix As DataGridView
    Friend WithEvents lnkShowForms As LinkLabel
    Friend WithEvents lnkShowMaps As LinkLabel
    Friend WithEvents lnkSave As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents Column1 As DataGridViewCheckBoxColumn
    Friend WithEvents lnkDel As LinkLabel
    Friend WithEvents lnkAdd As LinkLabel
    Friend WithEvents myOpenFileDialog As OpenFileDialog
    Friend WithEvents lnkProgress As LinkLabel
    Friend WithEvents lnkRemove As LinkLabel
    Friend WithEvents panelFormLists As Panel
    Friend WithEvents chkFormList As CheckedListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtJobName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lnkUpdate As LinkLabel
    Friend WithEvents chkBkGndList As CheckedListBox
    Friend WithEvents Label3 As Label
End Class
