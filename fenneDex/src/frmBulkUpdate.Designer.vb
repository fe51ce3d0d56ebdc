<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBulkUpdate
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtNew = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtOld = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtField = New System.Windows.Forms.TextBox()
        Me.lnkRun = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.txtNew)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.txtOld)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.txtField)
        Me.Panel3.Controls.Add(Me.lnkRun)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.txtSource)
        Me.Panel3.Location = New System.Drawing.Point(12, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(456, 82)
        Me.Panel3.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(196, 58)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "New Value"
        '
        'txtNew
        '
        Me.txtNew.Location = New System.Drawing.Point(269, 57)
        Me.txtNew.Name = "txtNew"
        Me.txtNew.Size = New System.Drawing.Size(134, 20)
        Me.txtNew.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(196, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Current Value"
        '
        'txtOld
        '
        Me.txtOld.Location = New System.Drawing.Point(269, 33)
        Me.txtOld.Name = "txtOld"
        Me.txtOld.Size = New System.Drawing.Size(134, 20)
        Me.txtOld.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(196, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Update Field"
        '
        'txtField
        '
        Me.txtField.Location = New System.Drawing.Point(269, 7)
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(134, 20)
        Me.txtField.TabIndex = 4
        '
        'lnkRun
        '
        Me.lnkRun.AutoSize = True
        Me.lnkRun.Location = New System.Drawing.Point(409, 60)
        Me.lnkRun.Name = "lnkRun"
        Me.lnkRun.Size = New System.Drawing.Size(27, 13)
        Me.lnkRun.TabIndex = 3
        Me.lnkRun.TabStop = True
        Me.lnkRun.Text = "Run"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Data Source"
        '
        'txtSource
        '
        Me.txtSource.Location = New System.Drawing.Point(76, 7)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(107, 20)
        Me.txtSource.TabIndex = 0
        '
        'frmBulkUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 107)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frmBulkUpdate"
        Me.Text = "frmBulkUpdate"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label11 As Label
    Friend WithEvents txtNew As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents txtOld As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtField As TextBox
    Friend WithEvents lnkRun As LinkLabel
    Friend WithEvents Label10 As Label
    Friend WithEvents txtSource As TextBox
End Class
