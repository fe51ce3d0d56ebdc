<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPublish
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
        Me.panelTelberio = New System.Windows.Forms.Panel()
        Me.chkCentreReflect = New System.Windows.Forms.CheckBox()
        Me.chkEdgeReflect = New System.Windows.Forms.CheckBox()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.chkPublishVideos = New System.Windows.Forms.CheckBox()
        Me.chkVideos = New System.Windows.Forms.CheckBox()
        Me.chkPublishCentre = New System.Windows.Forms.CheckBox()
        Me.chkPublishEdge = New System.Windows.Forms.CheckBox()
        Me.lstProgress = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkPubCatsEyeVid = New System.Windows.Forms.CheckBox()
        Me.chkCompileCatsEyeVid = New System.Windows.Forms.CheckBox()
        Me.chkPubReflect = New System.Windows.Forms.CheckBox()
        Me.chkPubCatsEye = New System.Windows.Forms.CheckBox()
        Me.panelTelberio.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelTelberio
        '
        Me.panelTelberio.Controls.Add(Me.chkPubCatsEyeVid)
        Me.panelTelberio.Controls.Add(Me.chkCompileCatsEyeVid)
        Me.panelTelberio.Controls.Add(Me.chkPubReflect)
        Me.panelTelberio.Controls.Add(Me.chkPubCatsEye)
        Me.panelTelberio.Controls.Add(Me.Label3)
        Me.panelTelberio.Controls.Add(Me.Label2)
        Me.panelTelberio.Controls.Add(Me.chkCentreReflect)
        Me.panelTelberio.Controls.Add(Me.chkEdgeReflect)
        Me.panelTelberio.Controls.Add(Me.btnProcess)
        Me.panelTelberio.Controls.Add(Me.chkPublishVideos)
        Me.panelTelberio.Controls.Add(Me.chkVideos)
        Me.panelTelberio.Controls.Add(Me.chkPublishCentre)
        Me.panelTelberio.Controls.Add(Me.chkPublishEdge)
        Me.panelTelberio.Location = New System.Drawing.Point(2, 3)
        Me.panelTelberio.Name = "panelTelberio"
        Me.panelTelberio.Size = New System.Drawing.Size(194, 322)
        Me.panelTelberio.TabIndex = 1
        '
        'chkCentreReflect
        '
        Me.chkCentreReflect.AutoSize = True
        Me.chkCentreReflect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCentreReflect.Location = New System.Drawing.Point(14, 99)
        Me.chkCentreReflect.Name = "chkCentreReflect"
        Me.chkCentreReflect.Size = New System.Drawing.Size(167, 17)
        Me.chkCentreReflect.TabIndex = 6
        Me.chkCentreReflect.Text = "Publish Centre Reflect Ratings"
        Me.chkCentreReflect.UseVisualStyleBackColor = True
        '
        'chkEdgeReflect
        '
        Me.chkEdgeReflect.AutoSize = True
        Me.chkEdgeReflect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkEdgeReflect.Location = New System.Drawing.Point(14, 76)
        Me.chkEdgeReflect.Name = "chkEdgeReflect"
        Me.chkEdgeReflect.Size = New System.Drawing.Size(161, 17)
        Me.chkEdgeReflect.TabIndex = 5
        Me.chkEdgeReflect.Text = "Publish Edge Reflect Ratings"
        Me.chkEdgeReflect.UseVisualStyleBackColor = True
        '
        'btnProcess
        '
        Me.btnProcess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProcess.Location = New System.Drawing.Point(10, 294)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(168, 23)
        Me.btnProcess.TabIndex = 4
        Me.btnProcess.Text = "Process"
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'chkPublishVideos
        '
        Me.chkPublishVideos.AutoSize = True
        Me.chkPublishVideos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPublishVideos.Location = New System.Drawing.Point(14, 143)
        Me.chkPublishVideos.Name = "chkPublishVideos"
        Me.chkPublishVideos.Size = New System.Drawing.Size(92, 17)
        Me.chkPublishVideos.TabIndex = 3
        Me.chkPublishVideos.Text = "Publish Videos"
        Me.chkPublishVideos.UseVisualStyleBackColor = True
        '
        'chkVideos
        '
        Me.chkVideos.AutoSize = True
        Me.chkVideos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkVideos.Location = New System.Drawing.Point(14, 123)
        Me.chkVideos.Name = "chkVideos"
        Me.chkVideos.Size = New System.Drawing.Size(95, 17)
        Me.chkVideos.TabIndex = 2
        Me.chkVideos.Text = "Compile Videos"
        Me.chkVideos.UseVisualStyleBackColor = True
        '
        'chkPublishCentre
        '
        Me.chkPublishCentre.AutoSize = True
        Me.chkPublishCentre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPublishCentre.Location = New System.Drawing.Point(14, 53)
        Me.chkPublishCentre.Name = "chkPublishCentre"
        Me.chkPublishCentre.Size = New System.Drawing.Size(171, 17)
        Me.chkPublishCentre.TabIndex = 1
        Me.chkPublishCentre.Text = "Publish Centre Surveys Ratings"
        Me.chkPublishCentre.UseVisualStyleBackColor = True
        '
        'chkPublishEdge
        '
        Me.chkPublishEdge.AutoSize = True
        Me.chkPublishEdge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPublishEdge.Location = New System.Drawing.Point(14, 30)
        Me.chkPublishEdge.Name = "chkPublishEdge"
        Me.chkPublishEdge.Size = New System.Drawing.Size(165, 17)
        Me.chkPublishEdge.TabIndex = 0
        Me.chkPublishEdge.Text = "Publish Edge Surveys Ratings"
        Me.chkPublishEdge.UseVisualStyleBackColor = True
        '
        'lstProgress
        '
        Me.lstProgress.FormattingEnabled = True
        Me.lstProgress.Location = New System.Drawing.Point(12, 346)
        Me.lstProgress.Name = "lstProgress"
        Me.lstProgress.Size = New System.Drawing.Size(180, 160)
        Me.lstProgress.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-5, 328)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Progress"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Generic "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "SELNONO "
        '
        'chkPubCatsEyeVid
        '
        Me.chkPubCatsEyeVid.AutoSize = True
        Me.chkPubCatsEyeVid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPubCatsEyeVid.Location = New System.Drawing.Point(14, 252)
        Me.chkPubCatsEyeVid.Name = "chkPubCatsEyeVid"
        Me.chkPubCatsEyeVid.Size = New System.Drawing.Size(134, 17)
        Me.chkPubCatsEyeVid.TabIndex = 12
        Me.chkPubCatsEyeVid.Text = "Publish CatsEye Videos"
        Me.chkPubCatsEyeVid.UseVisualStyleBackColor = True
        '
        'chkCompileCatsEyeVid
        '
        Me.chkCompileCatsEyeVid.AutoSize = True
        Me.chkCompileCatsEyeVid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCompileCatsEyeVid.Location = New System.Drawing.Point(14, 232)
        Me.chkCompileCatsEyeVid.Name = "chkCompileCatsEyeVid"
        Me.chkCompileCatsEyeVid.Size = New System.Drawing.Size(137, 17)
        Me.chkCompileCatsEyeVid.TabIndex = 11
        Me.chkCompileCatsEyeVid.Text = "Compile CatsEye Videos"
        Me.chkCompileCatsEyeVid.UseVisualStyleBackColor = True
        '
        'chkPubReflect
        '
        Me.chkPubReflect.AutoSize = True
        Me.chkPubReflect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPubReflect.Location = New System.Drawing.Point(14, 209)
        Me.chkPubReflect.Name = "chkPubReflect"
        Me.chkPubReflect.Size = New System.Drawing.Size(151, 17)
        Me.chkPubReflect.TabIndex = 10
        Me.chkPubReflect.Text = "Publish Reflectivity Ratings"
        Me.chkPubReflect.UseVisualStyleBackColor = True
        '
        'chkPubCatsEye
        '
        Me.chkPubCatsEye.AutoSize = True
        Me.chkPubCatsEye.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPubCatsEye.Location = New System.Drawing.Point(14, 186)
        Me.chkPubCatsEye.Name = "chkPubCatsEye"
        Me.chkPubCatsEye.Size = New System.Drawing.Size(138, 17)
        Me.chkPubCatsEye.TabIndex = 9
        Me.chkPubCatsEye.Text = "Publish CatsEye Ratings"
        Me.chkPubCatsEye.UseVisualStyleBackColor = True
        '
        'frmPublish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(208, 518)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstProgress)
        Me.Controls.Add(Me.panelTelberio)
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "frmPublish"
        Me.Text = "Publish"
        Me.panelTelberio.ResumeLayout(False)
        Me.panelTelberio.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents panelTelberio As System.Windows.Forms.Panel
    Friend WithEvents chkPublishEdge As System.Windows.Forms.CheckBox
    Friend WithEvents chkPublishVideos As System.Windows.Forms.CheckBox
    Friend WithEvents chkVideos As System.Windows.Forms.CheckBox
    Friend WithEvents chkPublishCentre As System.Windows.Forms.CheckBox
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents lstProgress As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCentreReflect As System.Windows.Forms.CheckBox
    Friend WithEvents chkEdgeReflect As System.Windows.Forms.CheckBox
    Friend WithEvents chkPubCatsEyeVid As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompileCatsEyeVid As System.Windows.Forms.CheckBox
    Friend WithEvents chkPubReflect As System.Windows.Forms.CheckBox
    Friend WithEvents chkPubCatsEye As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
