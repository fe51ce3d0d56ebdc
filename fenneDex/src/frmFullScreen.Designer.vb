<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFullScreen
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
        Me.myStreetViewBrowser = New System.Windows.Forms.WebBrowser()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'myStreetViewBrowser
        '
        Me.myStreetViewBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myStreetViewBrowser.Location = New System.Drawing.Point(0, 0)
        Me.myStreetViewBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.myStreetViewBrowser.Name = "myStreetViewBrowser"
        Me.myStreetViewBrowser.Size = New System.Drawing.Size(284, 262)
        Me.myStreetViewBrowser.TabIndex = 11
        Me.myStreetViewBrowser.Visible = False
        '
        'picPreview
        '
        Me.picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview.Location = New System.Drawing.Point(30, 48)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(224, 167)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview.TabIndex = 12
        Me.picPreview.TabStop = False
        Me.picPreview.Visible = False
        '
        'frmFullScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.picPreview)
        Me.Controls.Add(Me.myStreetViewBrowser)
        Me.KeyPreview = True
        Me.Name = "frmFullScreen"
        Me.Text = "Full Screen View"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents myStreetViewBrowser As WebBrowser
    Friend WithEvents picPreview As PictureBox
End Class
