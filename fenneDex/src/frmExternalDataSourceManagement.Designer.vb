<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExternalDataSourceManagement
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.groupTableDetails = New System.Windows.Forms.GroupBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.groupESRIparamaters = New System.Windows.Forms.GroupBox
        Me.btnBrowseMXD = New System.Windows.Forms.Button
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.groupAccessParamters = New System.Windows.Forms.GroupBox
        Me.btnMDBbrowse = New System.Windows.Forms.Button
        Me.txtMDB = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.groupSQLparamaters = New System.Windows.Forms.GroupBox
        Me.txtSQLpassword = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSQLuser = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSQLserver = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboDataSourceType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstDataSources = New System.Windows.Forms.ListBox
        Me.GroupBox1.SuspendLayout()
        Me.groupTableDetails.SuspendLayout()
        Me.groupESRIparamaters.SuspendLayout()
        Me.groupAccessParamters.SuspendLayout()
        Me.groupSQLparamaters.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.groupTableDetails)
        Me.GroupBox1.Controls.Add(Me.groupESRIparamaters)
        Me.GroupBox1.Controls.Add(Me.groupAccessParamters)
        Me.GroupBox1.Controls.Add(Me.groupSQLparamaters)
        Me.GroupBox1.Controls.Add(Me.cboDataSourceType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lstDataSources)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(901, 421)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Data Source Management"
        '
        'groupTableDetails
        '
        Me.groupTableDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupTableDetails.Controls.Add(Me.TextBox6)
        Me.groupTableDetails.Controls.Add(Me.Label7)
        Me.groupTableDetails.Controls.Add(Me.TextBox7)
        Me.groupTableDetails.Controls.Add(Me.Label9)
        Me.groupTableDetails.Controls.Add(Me.TextBox8)
        Me.groupTableDetails.Controls.Add(Me.Label10)
        Me.groupTableDetails.Location = New System.Drawing.Point(335, 303)
        Me.groupTableDetails.Name = "groupTableDetails"
        Me.groupTableDetails.Size = New System.Drawing.Size(560, 98)
        Me.groupTableDetails.TabIndex = 8
        Me.groupTableDetails.TabStop = False
        Me.groupTableDetails.Text = "Feature Parameters"
        Me.groupTableDetails.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox6.Location = New System.Drawing.Point(111, 72)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(441, 20)
        Me.TextBox6.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Geometry field(s)"
        '
        'TextBox7
        '
        Me.TextBox7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox7.Location = New System.Drawing.Point(111, 46)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(441, 20)
        Me.TextBox7.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Unique ID field"
        '
        'TextBox8
        '
        Me.TextBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox8.Location = New System.Drawing.Point(111, 20)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(441, 20)
        Me.TextBox8.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Table"
        '
        'groupESRIparamaters
        '
        Me.groupESRIparamaters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupESRIparamaters.Controls.Add(Me.btnBrowseMXD)
        Me.groupESRIparamaters.Controls.Add(Me.TextBox5)
        Me.groupESRIparamaters.Controls.Add(Me.Label6)
        Me.groupESRIparamaters.Location = New System.Drawing.Point(335, 246)
        Me.groupESRIparamaters.Name = "groupESRIparamaters"
        Me.groupESRIparamaters.Size = New System.Drawing.Size(560, 51)
        Me.groupESRIparamaters.TabIndex = 7
        Me.groupESRIparamaters.TabStop = False
        Me.groupESRIparamaters.Text = "Esri Data Source Parameters"
        Me.groupESRIparamaters.Visible = False
        '
        'btnBrowseMXD
        '
        Me.btnBrowseMXD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseMXD.Location = New System.Drawing.Point(526, 20)
        Me.btnBrowseMXD.Name = "btnBrowseMXD"
        Me.btnBrowseMXD.Size = New System.Drawing.Size(26, 20)
        Me.btnBrowseMXD.TabIndex = 9
        Me.btnBrowseMXD.Text = ".."
        Me.btnBrowseMXD.UseVisualStyleBackColor = True
        '
        'TextBox5
        '
        Me.TextBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox5.Location = New System.Drawing.Point(80, 20)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(439, 20)
        Me.TextBox5.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "MXD File"
        '
        'groupAccessParamters
        '
        Me.groupAccessParamters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupAccessParamters.Controls.Add(Me.btnMDBbrowse)
        Me.groupAccessParamters.Controls.Add(Me.txtMDB)
        Me.groupAccessParamters.Controls.Add(Me.Label8)
        Me.groupAccessParamters.Location = New System.Drawing.Point(335, 186)
        Me.groupAccessParamters.Name = "groupAccessParamters"
        Me.groupAccessParamters.Size = New System.Drawing.Size(560, 52)
        Me.groupAccessParamters.TabIndex = 6
        Me.groupAccessParamters.TabStop = False
        Me.groupAccessParamters.Text = "Access Data Source Parameters"
        Me.groupAccessParamters.Visible = False
        '
        'btnMDBbrowse
        '
        Me.btnMDBbrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMDBbrowse.Location = New System.Drawing.Point(526, 20)
        Me.btnMDBbrowse.Name = "btnMDBbrowse"
        Me.btnMDBbrowse.Size = New System.Drawing.Size(26, 20)
        Me.btnMDBbrowse.TabIndex = 9
        Me.btnMDBbrowse.Text = ".."
        Me.btnMDBbrowse.UseVisualStyleBackColor = True
        '
        'txtMDB
        '
        Me.txtMDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMDB.Location = New System.Drawing.Point(80, 20)
        Me.txtMDB.Name = "txtMDB"
        Me.txtMDB.Size = New System.Drawing.Size(439, 20)
        Me.txtMDB.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "MDB File"
        '
        'groupSQLparamaters
        '
        Me.groupSQLparamaters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupSQLparamaters.Controls.Add(Me.txtSQLpassword)
        Me.groupSQLparamaters.Controls.Add(Me.Label5)
        Me.groupSQLparamaters.Controls.Add(Me.txtSQLuser)
        Me.groupSQLparamaters.Controls.Add(Me.Label4)
        Me.groupSQLparamaters.Controls.Add(Me.txtSQLserver)
        Me.groupSQLparamaters.Controls.Add(Me.Label3)
        Me.groupSQLparamaters.Location = New System.Drawing.Point(333, 82)
        Me.groupSQLparamaters.Name = "groupSQLparamaters"
        Me.groupSQLparamaters.Size = New System.Drawing.Size(560, 98)
        Me.groupSQLparamaters.TabIndex = 5
        Me.groupSQLparamaters.TabStop = False
        Me.groupSQLparamaters.Text = "SQL Server Data Source Parameters"
        Me.groupSQLparamaters.Visible = False
        '
        'txtSQLpassword
        '
        Me.txtSQLpassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLpassword.Location = New System.Drawing.Point(80, 72)
        Me.txtSQLpassword.Name = "txtSQLpassword"
        Me.txtSQLpassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLpassword.Size = New System.Drawing.Size(472, 20)
        Me.txtSQLpassword.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Password"
        '
        'txtSQLuser
        '
        Me.txtSQLuser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLuser.Location = New System.Drawing.Point(80, 46)
        Me.txtSQLuser.Name = "txtSQLuser"
        Me.txtSQLuser.Size = New System.Drawing.Size(472, 20)
        Me.txtSQLuser.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Username"
        '
        'txtSQLserver
        '
        Me.txtSQLserver.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLserver.Location = New System.Drawing.Point(80, 20)
        Me.txtSQLserver.Name = "txtSQLserver"
        Me.txtSQLserver.Size = New System.Drawing.Size(472, 20)
        Me.txtSQLserver.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Server"
        '
        'cboDataSourceType
        '
        Me.cboDataSourceType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDataSourceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataSourceType.FormattingEnabled = True
        Me.cboDataSourceType.Items.AddRange(New Object() {"Microsoft Access", "Microsoft SQL Server", "Esri ArcGIS", ""})
        Me.cboDataSourceType.Location = New System.Drawing.Point(407, 50)
        Me.cboDataSourceType.Name = "cboDataSourceType"
        Me.cboDataSourceType.Size = New System.Drawing.Size(480, 21)
        Me.cboDataSourceType.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(330, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Source Type"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(407, 24)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(480, 20)
        Me.txtName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(330, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        '
        'lstDataSources
        '
        Me.lstDataSources.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstDataSources.FormattingEnabled = True
        Me.lstDataSources.Location = New System.Drawing.Point(12, 24)
        Me.lstDataSources.Name = "lstDataSources"
        Me.lstDataSources.Size = New System.Drawing.Size(298, 381)
        Me.lstDataSources.TabIndex = 0
        '
        'frmExternalDataSourceManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(922, 447)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmExternalDataSourceManagement"
        Me.Text = "Data Source Management"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.groupTableDetails.ResumeLayout(False)
        Me.groupTableDetails.PerformLayout()
        Me.groupESRIparamaters.ResumeLayout(False)
        Me.groupESRIparamaters.PerformLayout()
        Me.groupAccessParamters.ResumeLayout(False)
        Me.groupAccessParamters.PerformLayout()
        Me.groupSQLparamaters.ResumeLayout(False)
        Me.groupSQLparamaters.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstDataSources As System.Windows.Forms.ListBox
    Friend WithEvents groupSQLparamaters As System.Windows.Forms.GroupBox
    Friend WithEvents txtSQLpassword As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSQLuser As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSQLserver As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboDataSourceType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents groupAccessParamters As System.Windows.Forms.GroupBox
    Friend WithEvents btnMDBbrowse As System.Windows.Forms.Button
    Friend WithEvents txtMDB As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents groupESRIparamaters As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseMXD As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents groupTableDetails As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
