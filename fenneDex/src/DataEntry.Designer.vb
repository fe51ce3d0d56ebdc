<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataEntry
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
        Me.panelFields = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'panelFields
        '
        Me.panelFields.AutoScroll = True
        Me.panelFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelFields.Location = New System.Drawing.Point(0, 0)
        Me.panelFields.Name = "panelFields"
        Me.panelFields.Size = New System.Drawing.Size(219, 328)
        Me.panelFields.TabIndex = 0
        '
        'DataEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.panelFields)
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "DataEntry"
        Me.Size = New System.Drawing.Size(219, 328)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents panelFields As System.Windows.Forms.Panel
End Class
