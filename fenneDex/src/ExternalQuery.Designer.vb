<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExternalQuery
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cboQueries = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkManage = New System.Windows.Forms.LinkLabel()
        Me.groupParamaters = New System.Windows.Forms.GroupBox()
        Me.btnParam5 = New System.Windows.Forms.Button()
        Me.btnParam4 = New System.Windows.Forms.Button()
        Me.btnParam3 = New System.Windows.Forms.Button()
        Me.btnParam2 = New System.Windows.Forms.Button()
        Me.btnParam1 = New System.Windows.Forms.Button()
        Me.lblParam5 = New System.Windows.Forms.Label()
        Me.lblParam4 = New System.Windows.Forms.Label()
        Me.lblParam3 = New System.Windows.Forms.Label()
        Me.lblParam2 = New System.Windows.Forms.Label()
        Me.lblParam1 = New System.Windows.Forms.Label()
        Me.cboParam5 = New System.Windows.Forms.ComboBox()
        Me.cboParam4 = New System.Windows.Forms.ComboBox()
        Me.cboParam3 = New System.Windows.Forms.ComboBox()
        Me.cboParam2 = New System.Windows.Forms.ComboBox()
        Me.cboParam1 = New System.Windows.Forms.ComboBox()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.checkedBox = New System.Windows.Forms.CheckedListBox()
        Me.lstBox = New System.Windows.Forms.ListBox()
        Me.txtBox = New System.Windows.Forms.TextBox()
        Me.datePicker = New System.Windows.Forms.DateTimePicker()
        Me.lstPredictive = New System.Windows.Forms.ListBox()
        Me.timerPredictive = New System.Windows.Forms.Timer(Me.components)
        Me.btnLoadResults = New System.Windows.Forms.Button()
        Me.chkAppend = New System.Windows.Forms.CheckBox()
        Me.groupParamaters.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboQueries
        '
        Me.cboQueries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboQueries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQueries.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboQueries.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQueries.FormattingEnabled = True
        Me.cboQueries.Location = New System.Drawing.Point(201, 6)
        Me.cboQueries.Name = "cboQueries"
        Me.cboQueries.Size = New System.Drawing.Size(404, 28)
        Me.cboQueries.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Predefined Queries"
        '
        'lnkManage
        '
        Me.lnkManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkManage.AutoSize = True
        Me.lnkManage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lnkManage.Location = New System.Drawing.Point(559, 38)
        Me.lnkManage.Name = "lnkManage"
        Me.lnkManage.Size = New System.Drawing.Size(46, 13)
        Me.lnkManage.TabIndex = 4
        Me.lnkManage.TabStop = True
        Me.lnkManage.Text = "Manage"
        '
        'groupParamaters
        '
        Me.groupParamaters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupParamaters.Controls.Add(Me.btnParam5)
        Me.groupParamaters.Controls.Add(Me.btnParam4)
        Me.groupParamaters.Controls.Add(Me.btnParam3)
        Me.groupParamaters.Controls.Add(Me.btnParam2)
        Me.groupParamaters.Controls.Add(Me.btnParam1)
        Me.groupParamaters.Controls.Add(Me.lblParam5)
        Me.groupParamaters.Controls.Add(Me.lblParam4)
        Me.groupParamaters.Controls.Add(Me.lblParam3)
        Me.groupParamaters.Controls.Add(Me.lblParam2)
        Me.groupParamaters.Controls.Add(Me.lblParam1)
        Me.groupParamaters.Location = New System.Drawing.Point(49, 57)
        Me.groupParamaters.Name = "groupParamaters"
        Me.groupParamaters.Size = New System.Drawing.Size(568, 179)
        Me.groupParamaters.TabIndex = 5
        Me.groupParamaters.TabStop = False
        Me.groupParamaters.Text = "Query Parameters"
        Me.groupParamaters.Visible = False
        '
        'btnParam5
        '
        Me.btnParam5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnParam5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnParam5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParam5.Location = New System.Drawing.Point(152, 145)
        Me.btnParam5.Name = "btnParam5"
        Me.btnParam5.Size = New System.Drawing.Size(404, 27)
        Me.btnParam5.TabIndex = 17
        Me.btnParam5.Text = "Button1"
        Me.btnParam5.UseVisualStyleBackColor = True
        '
        'btnParam4
        '
        Me.btnParam4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnParam4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnParam4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParam4.Location = New System.Drawing.Point(152, 113)
        Me.btnParam4.Name = "btnParam4"
        Me.btnParam4.Size = New System.Drawing.Size(404, 27)
        Me.btnParam4.TabIndex = 16
        Me.btnParam4.Text = "Button1"
        Me.btnParam4.UseVisualStyleBackColor = True
        '
        'btnParam3
        '
        Me.btnParam3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnParam3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnParam3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParam3.Location = New System.Drawing.Point(152, 81)
        Me.btnParam3.Name = "btnParam3"
        Me.btnParam3.Size = New System.Drawing.Size(404, 27)
        Me.btnParam3.TabIndex = 15
        Me.btnParam3.Text = "Button1"
        Me.btnParam3.UseVisualStyleBackColor = True
        '
        'btnParam2
        '
        Me.btnParam2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnParam2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnParam2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParam2.Location = New System.Drawing.Point(152, 49)
        Me.btnParam2.Name = "btnParam2"
        Me.btnParam2.Size = New System.Drawing.Size(404, 27)
        Me.btnParam2.TabIndex = 14
        Me.btnParam2.Text = "Button1"
        Me.btnParam2.UseVisualStyleBackColor = True
        '
        'btnParam1
        '
        Me.btnParam1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnParam1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnParam1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParam1.Location = New System.Drawing.Point(152, 18)
        Me.btnParam1.Name = "btnParam1"
        Me.btnParam1.Size = New System.Drawing.Size(404, 27)
        Me.btnParam1.TabIndex = 13
        Me.btnParam1.Text = "Button1"
        Me.btnParam1.UseVisualStyleBackColor = True
        '
        'lblParam5
        '
        Me.lblParam5.AutoSize = True
        Me.lblParam5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParam5.ForeColor = System.Drawing.Color.White
        Me.lblParam5.Location = New System.Drawing.Point(6, 150)
        Me.lblParam5.Name = "lblParam5"
        Me.lblParam5.Size = New System.Drawing.Size(76, 20)
        Me.lblParam5.TabIndex = 12
        Me.lblParam5.Text = "<lblField>"
        Me.lblParam5.Visible = False
        '
        'lblParam4
        '
        Me.lblParam4.AutoSize = True
        Me.lblParam4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParam4.ForeColor = System.Drawing.Color.White
        Me.lblParam4.Location = New System.Drawing.Point(6, 118)
        Me.lblParam4.Name = "lblParam4"
        Me.lblParam4.Size = New System.Drawing.Size(76, 20)
        Me.lblParam4.TabIndex = 10
        Me.lblParam4.Text = "<lblField>"
        Me.lblParam4.Visible = False
        '
        'lblParam3
        '
        Me.lblParam3.AutoSize = True
        Me.lblParam3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParam3.ForeColor = System.Drawing.Color.White
        Me.lblParam3.Location = New System.Drawing.Point(6, 86)
        Me.lblParam3.Name = "lblParam3"
        Me.lblParam3.Size = New System.Drawing.Size(76, 20)
        Me.lblParam3.TabIndex = 8
        Me.lblParam3.Text = "<lblField>"
        Me.lblParam3.Visible = False
        '
        'lblParam2
        '
        Me.lblParam2.AutoSize = True
        Me.lblParam2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParam2.ForeColor = System.Drawing.Color.White
        Me.lblParam2.Location = New System.Drawing.Point(6, 54)
        Me.lblParam2.Name = "lblParam2"
        Me.lblParam2.Size = New System.Drawing.Size(76, 20)
        Me.lblParam2.TabIndex = 6
        Me.lblParam2.Text = "<lblField>"
        Me.lblParam2.Visible = False
        '
        'lblParam1
        '
        Me.lblParam1.AutoSize = True
        Me.lblParam1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParam1.ForeColor = System.Drawing.Color.White
        Me.lblParam1.Location = New System.Drawing.Point(6, 22)
        Me.lblParam1.Name = "lblParam1"
        Me.lblParam1.Size = New System.Drawing.Size(76, 20)
        Me.lblParam1.TabIndex = 4
        Me.lblParam1.Text = "<lblField>"
        Me.lblParam1.Visible = False
        '
        'cboParam5
        '
        Me.cboParam5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParam5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParam5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParam5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParam5.FormattingEnabled = True
        Me.cboParam5.Items.AddRange(New Object() {"1 week", "4 weeks", "3 months", "6 months"})
        Me.cboParam5.Location = New System.Drawing.Point(199, 417)
        Me.cboParam5.Name = "cboParam5"
        Me.cboParam5.Size = New System.Drawing.Size(317, 28)
        Me.cboParam5.TabIndex = 11
        Me.cboParam5.Visible = False
        '
        'cboParam4
        '
        Me.cboParam4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParam4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParam4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParam4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParam4.FormattingEnabled = True
        Me.cboParam4.Items.AddRange(New Object() {"1 week", "4 weeks", "3 months", "6 months"})
        Me.cboParam4.Location = New System.Drawing.Point(199, 383)
        Me.cboParam4.Name = "cboParam4"
        Me.cboParam4.Size = New System.Drawing.Size(317, 28)
        Me.cboParam4.TabIndex = 9
        Me.cboParam4.Visible = False
        '
        'cboParam3
        '
        Me.cboParam3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParam3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParam3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParam3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParam3.FormattingEnabled = True
        Me.cboParam3.Items.AddRange(New Object() {"1 week", "4 weeks", "3 months", "6 months"})
        Me.cboParam3.Location = New System.Drawing.Point(199, 351)
        Me.cboParam3.Name = "cboParam3"
        Me.cboParam3.Size = New System.Drawing.Size(317, 28)
        Me.cboParam3.TabIndex = 7
        Me.cboParam3.Visible = False
        '
        'cboParam2
        '
        Me.cboParam2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParam2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParam2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParam2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParam2.FormattingEnabled = True
        Me.cboParam2.Items.AddRange(New Object() {"1 week", "4 weeks", "3 months", "6 months"})
        Me.cboParam2.Location = New System.Drawing.Point(199, 317)
        Me.cboParam2.Name = "cboParam2"
        Me.cboParam2.Size = New System.Drawing.Size(317, 28)
        Me.cboParam2.TabIndex = 5
        Me.cboParam2.Visible = False
        '
        'cboParam1
        '
        Me.cboParam1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboParam1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParam1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboParam1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParam1.FormattingEnabled = True
        Me.cboParam1.Items.AddRange(New Object() {"1 week", "4 weeks", "3 months", "6 months"})
        Me.cboParam1.Location = New System.Drawing.Point(199, 283)
        Me.cboParam1.Name = "cboParam1"
        Me.cboParam1.Size = New System.Drawing.Size(317, 28)
        Me.cboParam1.TabIndex = 3
        Me.cboParam1.Visible = False
        '
        'btnRun
        '
        Me.btnRun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRun.Location = New System.Drawing.Point(201, 243)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(404, 34)
        Me.btnRun.TabIndex = 6
        Me.btnRun.Text = "Run Query"
        Me.btnRun.UseVisualStyleBackColor = True
        Me.btnRun.Visible = False
        '
        'checkedBox
        '
        Me.checkedBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkedBox.FormattingEnabled = True
        Me.checkedBox.Location = New System.Drawing.Point(199, 515)
        Me.checkedBox.Name = "checkedBox"
        Me.checkedBox.Size = New System.Drawing.Size(193, 67)
        Me.checkedBox.TabIndex = 12
        Me.checkedBox.Visible = False
        '
        'lstBox
        '
        Me.lstBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstBox.FormattingEnabled = True
        Me.lstBox.ItemHeight = 20
        Me.lstBox.Location = New System.Drawing.Point(203, 588)
        Me.lstBox.Name = "lstBox"
        Me.lstBox.Size = New System.Drawing.Size(193, 104)
        Me.lstBox.TabIndex = 13
        '
        'txtBox
        '
        Me.txtBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBox.Location = New System.Drawing.Point(199, 483)
        Me.txtBox.Name = "txtBox"
        Me.txtBox.Size = New System.Drawing.Size(192, 26)
        Me.txtBox.TabIndex = 14
        '
        'datePicker
        '
        Me.datePicker.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.datePicker.Location = New System.Drawing.Point(199, 451)
        Me.datePicker.Name = "datePicker"
        Me.datePicker.Size = New System.Drawing.Size(193, 26)
        Me.datePicker.TabIndex = 15
        Me.datePicker.Visible = False
        '
        'lstPredictive
        '
        Me.lstPredictive.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPredictive.FormattingEnabled = True
        Me.lstPredictive.ItemHeight = 20
        Me.lstPredictive.Location = New System.Drawing.Point(398, 356)
        Me.lstPredictive.Name = "lstPredictive"
        Me.lstPredictive.Size = New System.Drawing.Size(215, 104)
        Me.lstPredictive.TabIndex = 16
        '
        'timerPredictive
        '
        '
        'btnLoadResults
        '
        Me.btnLoadResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoadResults.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoadResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadResults.Location = New System.Drawing.Point(200, 262)
        Me.btnLoadResults.Name = "btnLoadResults"
        Me.btnLoadResults.Size = New System.Drawing.Size(404, 34)
        Me.btnLoadResults.TabIndex = 17
        Me.btnLoadResults.Text = "Load Results"
        Me.btnLoadResults.UseVisualStyleBackColor = True
        Me.btnLoadResults.Visible = False
        '
        'chkAppend
        '
        Me.chkAppend.AutoSize = True
        Me.chkAppend.Location = New System.Drawing.Point(202, 40)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.Size = New System.Drawing.Size(99, 17)
        Me.chkAppend.TabIndex = 18
        Me.chkAppend.Text = "Append results "
        Me.chkAppend.UseVisualStyleBackColor = True
        '
        'ExternalQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.chkAppend)
        Me.Controls.Add(Me.btnLoadResults)
        Me.Controls.Add(Me.lstPredictive)
        Me.Controls.Add(Me.datePicker)
        Me.Controls.Add(Me.txtBox)
        Me.Controls.Add(Me.lstBox)
        Me.Controls.Add(Me.checkedBox)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.groupParamaters)
        Me.Controls.Add(Me.cboParam5)
        Me.Controls.Add(Me.lnkManage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboParam4)
        Me.Controls.Add(Me.cboQueries)
        Me.Controls.Add(Me.cboParam1)
        Me.Controls.Add(Me.cboParam3)
        Me.Controls.Add(Me.cboParam2)
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "ExternalQuery"
        Me.Size = New System.Drawing.Size(625, 684)
        Me.groupParamaters.ResumeLayout(False)
        Me.groupParamaters.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboQueries As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkManage As System.Windows.Forms.LinkLabel
    Friend WithEvents groupParamaters As System.Windows.Forms.GroupBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents lblParam1 As System.Windows.Forms.Label
    Friend WithEvents cboParam1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblParam5 As System.Windows.Forms.Label
    Friend WithEvents cboParam5 As System.Windows.Forms.ComboBox
    Friend WithEvents lblParam4 As System.Windows.Forms.Label
    Friend WithEvents cboParam4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblParam3 As System.Windows.Forms.Label
    Friend WithEvents cboParam3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblParam2 As System.Windows.Forms.Label
    Friend WithEvents cboParam2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnParam5 As System.Windows.Forms.Button
    Friend WithEvents btnParam4 As System.Windows.Forms.Button
    Friend WithEvents btnParam3 As System.Windows.Forms.Button
    Friend WithEvents btnParam2 As System.Windows.Forms.Button
    Friend WithEvents btnParam1 As System.Windows.Forms.Button
    Friend WithEvents checkedBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstBox As System.Windows.Forms.ListBox
    Friend WithEvents txtBox As System.Windows.Forms.TextBox
    Friend WithEvents datePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents lstPredictive As System.Windows.Forms.ListBox
    Friend WithEvents timerPredictive As System.Windows.Forms.Timer
    Friend WithEvents btnLoadResults As System.Windows.Forms.Button
    Friend WithEvents chkAppend As System.Windows.Forms.CheckBox

End Class
