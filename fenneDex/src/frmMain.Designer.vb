<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabViews = New System.Windows.Forms.TabControl()
        Me.SuspendLayout()
        '
        'tabViews
        '
        Me.tabViews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabViews.Location = New System.Drawing.Point(0, 0)
        Me.tabViews.Name = "tabViews"
        Me.tabViews.SelectedIndex = 0
        Me.tabViews.Size = New System.Drawing.Size(1180, 700)
        Me.tabViews.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1180, 700)
        Me.Controls.Add(Me.tabViews)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Daldarix Desktop"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabViews As TabControl
End Class
