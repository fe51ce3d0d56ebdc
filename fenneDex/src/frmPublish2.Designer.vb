<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPublish2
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
        Me.panelKelly = New System.Windows.Forms.Panel()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.lstProgress = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkedFeatures = New System.Windows.Forms.CheckedListBox()
        Me.panelKelly.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelKelly
        '
        Me.panelKelly.Controls.Add(Me.chkedFeatures)
        Me.panelKelly.Controls.Add(Me.btnProcess)
        Me.panelKelly.Location = New System.Drawing.Point(2, 3)
        Me.panelKelly.Name = "panelKelly"
        Me.panelKelly.Size = New System.Drawing.Size(194, 193)
        Me.panelKelly.TabIndex = 1
        '
        'btnProcess
        '
        Me.btnProcess.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProcess.Location = New System.Drawing.Point(13, 141)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(168, 23)
        Me.btnProcess.TabIndex = 4
        Me.btnProcess.Text = "Process"
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'lstProgress
        '
        Me.lstProgress.FormattingEnabled = True
        Me.lstProgress.Location = New System.Drawing.Point(16, 217)
        Me.lstProgress.Name = "lstProgress"
        Me.lstProgress.Size = New System.Drawing.Size(180, 160)
        Me.lstProgress.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-1, 199)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Progress"
        '
        'chkedFeatures
        '
        Me.chkedFeatures.FormattingEnabled = True
        Me.chkedFeatures.Location = New System.Drawing.Point(12, 4)
        Me.chkedFeatures.Name = "chkedFeatures"
        Me.chkedFeatures.Size = New System.Drawing.Size(171, 124)
        Me.chkedFeatures.TabIndex = 7
        '
        'frmPublish2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(208, 412)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstProgress)
        Me.Controls.Add(Me.panelKelly)
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "frmPublish2"
        Me.Text = "Publish"
        Me.panelKelly.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panelKelly As Panel
    Friend WithEvents btnProcess As Button
    Friend WithEvents lstProgress As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chkedFeatures As CheckedListBox
End Class
