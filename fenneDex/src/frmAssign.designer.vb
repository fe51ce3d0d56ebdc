<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssign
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
        Me.btnGo = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtJob = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chklst = New System.Windows.Forms.CheckedListBox()
        Me.lnkFeatures = New System.Windows.Forms.LinkLabel()
        Me.lnkRecipients = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lnkAuditors = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lnkReset = New System.Windows.Forms.LinkLabel()
        Me.lnkIncludeFeatures = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboIncludeFeatures = New System.Windows.Forms.ComboBox()
        Me.lnkProcess = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkSetRoute = New System.Windows.Forms.LinkLabel()
        Me.lnkSave = New System.Windows.Forms.LinkLabel()
        Me.chkSendMap = New System.Windows.Forms.CheckBox()
        Me.lblMapsToSend = New System.Windows.Forms.Label()
        Me.myOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lblAddAnotherMap = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGo
        '
        Me.btnGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGo.BackColor = System.Drawing.Color.DarkOrange
        Me.btnGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGo.ForeColor = System.Drawing.Color.White
        Me.btnGo.Location = New System.Drawing.Point(396, 5)
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(77, 56)
        Me.btnGo.TabIndex = 0
        Me.btnGo.Text = "Assign"
        Me.btnGo.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(5, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Job Name"
        '
        'txtJob
        '
        Me.txtJob.Location = New System.Drawing.Point(150, 5)
        Me.txtJob.Name = "txtJob"
        Me.txtJob.Size = New System.Drawing.Size(160, 26)
        Me.txtJob.TabIndex = 2
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(150, 35)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(240, 26)
        Me.txtDesc.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(5, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Description"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(5, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Location"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(5, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Specific Features"
        '
        'chklst
        '
        Me.chklst.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chklst.CheckOnClick = True
        Me.chklst.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chklst.FormattingEnabled = True
        Me.chklst.Location = New System.Drawing.Point(149, 6)
        Me.chklst.Name = "chklst"
        Me.chklst.Size = New System.Drawing.Size(240, 277)
        Me.chklst.TabIndex = 8
        Me.chklst.Visible = False
        '
        'lnkFeatures
        '
        Me.lnkFeatures.AutoSize = True
        Me.lnkFeatures.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkFeatures.LinkColor = System.Drawing.Color.White
        Me.lnkFeatures.Location = New System.Drawing.Point(145, 124)
        Me.lnkFeatures.Name = "lnkFeatures"
        Me.lnkFeatures.Size = New System.Drawing.Size(86, 20)
        Me.lnkFeatures.TabIndex = 9
        Me.lnkFeatures.TabStop = True
        Me.lnkFeatures.Text = "LinkLabel1"
        '
        'lnkRecipients
        '
        Me.lnkRecipients.AutoSize = True
        Me.lnkRecipients.LinkColor = System.Drawing.Color.White
        Me.lnkRecipients.Location = New System.Drawing.Point(146, 63)
        Me.lnkRecipients.Name = "lnkRecipients"
        Me.lnkRecipients.Size = New System.Drawing.Size(86, 20)
        Me.lnkRecipients.TabIndex = 11
        Me.lnkRecipients.TabStop = True
        Me.lnkRecipients.Text = "LinkLabel2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(5, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Recipiant(s)"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.DarkOrange
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(149, 293)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(240, 30)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        Me.btnOK.Visible = False
        '
        'lnkAuditors
        '
        Me.lnkAuditors.AutoSize = True
        Me.lnkAuditors.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAuditors.LinkColor = System.Drawing.Color.White
        Me.lnkAuditors.Location = New System.Drawing.Point(145, 175)
        Me.lnkAuditors.Name = "lnkAuditors"
        Me.lnkAuditors.Size = New System.Drawing.Size(86, 20)
        Me.lnkAuditors.TabIndex = 15
        Me.lnkAuditors.TabStop = True
        Me.lnkAuditors.Text = "LinkLabel2"
        Me.lnkAuditors.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(5, 175)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Auditor(s)"
        Me.Label6.Visible = False
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.ForeColor = System.Drawing.Color.White
        Me.lblLocation.Location = New System.Drawing.Point(145, 99)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(70, 20)
        Me.lblLocation.TabIndex = 16
        Me.lblLocation.Text = "Location"
        '
        'lnkReset
        '
        Me.lnkReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkReset.AutoSize = True
        Me.lnkReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkReset.LinkColor = System.Drawing.Color.White
        Me.lnkReset.Location = New System.Drawing.Point(420, 99)
        Me.lnkReset.Name = "lnkReset"
        Me.lnkReset.Size = New System.Drawing.Size(52, 20)
        Me.lnkReset.TabIndex = 17
        Me.lnkReset.TabStop = True
        Me.lnkReset.Text = "Reset"
        '
        'lnkIncludeFeatures
        '
        Me.lnkIncludeFeatures.AutoSize = True
        Me.lnkIncludeFeatures.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkIncludeFeatures.LinkColor = System.Drawing.Color.White
        Me.lnkIncludeFeatures.Location = New System.Drawing.Point(145, 150)
        Me.lnkIncludeFeatures.Name = "lnkIncludeFeatures"
        Me.lnkIncludeFeatures.Size = New System.Drawing.Size(86, 20)
        Me.lnkIncludeFeatures.TabIndex = 19
        Me.lnkIncludeFeatures.TabStop = True
        Me.lnkIncludeFeatures.Text = "LinkLabel3"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(5, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 20)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Include Features"
        '
        'cboIncludeFeatures
        '
        Me.cboIncludeFeatures.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIncludeFeatures.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboIncludeFeatures.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIncludeFeatures.FormattingEnabled = True
        Me.cboIncludeFeatures.Items.AddRange(New Object() {"No features", "All loaded features", "On screen features", "Within assignment area"})
        Me.cboIncludeFeatures.Location = New System.Drawing.Point(149, 146)
        Me.cboIncludeFeatures.Name = "cboIncludeFeatures"
        Me.cboIncludeFeatures.Size = New System.Drawing.Size(166, 28)
        Me.cboIncludeFeatures.TabIndex = 20
        Me.cboIncludeFeatures.Visible = False
        '
        'lnkProcess
        '
        Me.lnkProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkProcess.AutoSize = True
        Me.lnkProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkProcess.LinkColor = System.Drawing.Color.White
        Me.lnkProcess.Location = New System.Drawing.Point(321, 149)
        Me.lnkProcess.Name = "lnkProcess"
        Me.lnkProcess.Size = New System.Drawing.Size(151, 23)
        Me.lnkProcess.TabIndex = 21
        Me.lnkProcess.TabStop = True
        Me.lnkProcess.Text = "<Process>"
        Me.lnkProcess.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lnkProcess.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lnkSetRoute)
        Me.Panel1.Controls.Add(Me.btnGo)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtJob)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtDesc)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lnkRecipients)
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(-2, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(486, 92)
        Me.Panel1.TabIndex = 22
        '
        'lnkSetRoute
        '
        Me.lnkSetRoute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSetRoute.AutoSize = True
        Me.lnkSetRoute.LinkColor = System.Drawing.Color.White
        Me.lnkSetRoute.Location = New System.Drawing.Point(368, 63)
        Me.lnkSetRoute.Name = "lnkSetRoute"
        Me.lnkSetRoute.Size = New System.Drawing.Size(105, 20)
        Me.lnkSetRoute.TabIndex = 24
        Me.lnkSetRoute.TabStop = True
        Me.lnkSetRoute.Text = "Set As Route"
        '
        'lnkSave
        '
        Me.lnkSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkSave.AutoSize = True
        Me.lnkSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkSave.LinkColor = System.Drawing.Color.White
        Me.lnkSave.Location = New System.Drawing.Point(409, 123)
        Me.lnkSave.Name = "lnkSave"
        Me.lnkSave.Size = New System.Drawing.Size(63, 20)
        Me.lnkSave.TabIndex = 23
        Me.lnkSave.TabStop = True
        Me.lnkSave.Text = "<Save>"
        Me.lnkSave.Visible = False
        '
        'chkSendMap
        '
        Me.chkSendMap.AutoSize = True
        Me.chkSendMap.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSendMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendMap.Location = New System.Drawing.Point(4, 201)
        Me.chkSendMap.Name = "chkSendMap"
        Me.chkSendMap.Size = New System.Drawing.Size(101, 24)
        Me.chkSendMap.TabIndex = 24
        Me.chkSendMap.Text = "Send Map"
        Me.chkSendMap.UseVisualStyleBackColor = True
        '
        'lblMapsToSend
        '
        Me.lblMapsToSend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMapsToSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapsToSend.ForeColor = System.Drawing.Color.White
        Me.lblMapsToSend.Location = New System.Drawing.Point(145, 202)
        Me.lblMapsToSend.Name = "lblMapsToSend"
        Me.lblMapsToSend.Size = New System.Drawing.Size(261, 59)
        Me.lblMapsToSend.TabIndex = 25
        Me.lblMapsToSend.Text = "<>"
        Me.lblMapsToSend.Visible = False
        '
        'myOpenFileDialog
        '
        Me.myOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'lblAddAnotherMap
        '
        Me.lblAddAnotherMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAddAnotherMap.AutoSize = True
        Me.lblAddAnotherMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddAnotherMap.ForeColor = System.Drawing.Color.White
        Me.lblAddAnotherMap.Location = New System.Drawing.Point(412, 202)
        Me.lblAddAnotherMap.Name = "lblAddAnotherMap"
        Me.lblAddAnotherMap.Size = New System.Drawing.Size(56, 20)
        Me.lblAddAnotherMap.TabIndex = 26
        Me.lblAddAnotherMap.Text = "<Add>"
        Me.lblAddAnotherMap.Visible = False
        '
        'frmAssign
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(480, 326)
        Me.Controls.Add(Me.lblAddAnotherMap)
        Me.Controls.Add(Me.lblMapsToSend)
        Me.Controls.Add(Me.chkSendMap)
        Me.Controls.Add(Me.cboIncludeFeatures)
        Me.Controls.Add(Me.lnkSave)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lnkProcess)
        Me.Controls.Add(Me.lnkIncludeFeatures)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lnkReset)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lnkAuditors)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lnkFeatures)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chklst)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmAssign"
        Me.Text = "Job Assignment"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtJob As System.Windows.Forms.TextBox
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chklst As System.Windows.Forms.CheckedListBox
    Friend WithEvents lnkFeatures As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkRecipients As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lnkAuditors As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lnkReset As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkIncludeFeatures As System.Windows.Forms.LinkLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboIncludeFeatures As System.Windows.Forms.ComboBox
    Friend WithEvents lnkProcess As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lnkSave As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSetRoute As System.Windows.Forms.LinkLabel
    Friend WithEvents chkSendMap As System.Windows.Forms.CheckBox
    Friend WithEvents lblMapsToSend As System.Windows.Forms.Label
    Friend WithEvents myOpenFileDialog As OpenFileDialog
    Friend WithEvents lblAddAnotherMap As Label
End Class
