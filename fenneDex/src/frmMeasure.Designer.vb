<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMeasure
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSegDist = New System.Windows.Forms.Label()
        Me.lblTotDist = New System.Windows.Forms.Label()
        Me.lnkReset = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Segment Distance"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Total Distance"
        '
        'lblSegDist
        '
        Me.lblSegDist.AutoSize = True
        Me.lblSegDist.ForeColor = System.Drawing.Color.White
        Me.lblSegDist.Location = New System.Drawing.Point(112, 9)
        Me.lblSegDist.Name = "lblSegDist"
        Me.lblSegDist.Size = New System.Drawing.Size(35, 13)
        Me.lblSegDist.TabIndex = 2
        Me.lblSegDist.Text = "<dist>"
        '
        'lblTotDist
        '
        Me.lblTotDist.AutoSize = True
        Me.lblTotDist.ForeColor = System.Drawing.Color.White
        Me.lblTotDist.Location = New System.Drawing.Point(112, 31)
        Me.lblTotDist.Name = "lblTotDist"
        Me.lblTotDist.Size = New System.Drawing.Size(35, 13)
        Me.lblTotDist.TabIndex = 3
        Me.lblTotDist.Text = "<dist>"
        '
        'lnkReset
        '
        Me.lnkReset.AutoSize = True
        Me.lnkReset.ForeColor = System.Drawing.Color.White
        Me.lnkReset.Location = New System.Drawing.Point(176, 31)
        Me.lnkReset.Name = "lnkReset"
        Me.lnkReset.Size = New System.Drawing.Size(35, 13)
        Me.lnkReset.TabIndex = 4
        Me.lnkReset.TabStop = True
        Me.lnkReset.Text = "Reset"
        '
        'frmMeasure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(254, 67)
        Me.Controls.Add(Me.lnkReset)
        Me.Controls.Add(Me.lblTotDist)
        Me.Controls.Add(Me.lblSegDist)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMeasure"
        Me.Text = "Measure"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSegDist As System.Windows.Forms.Label
    Friend WithEvents lblTotDist As System.Windows.Forms.Label
    Friend WithEvents lnkReset As System.Windows.Forms.LinkLabel
End Class
