<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFeatureSelect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstFeatures = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lstStandardSizes = New System.Windows.Forms.ListBox()
        Me.lnkAdd = New System.Windows.Forms.LinkLabel()
        Me.txtNextSize = New System.Windows.Forms.TextBox()
        Me.lnkForceStandard = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Feature List"
        '
        'lstFeatures
        '
        Me.lstFeatures.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFeatures.FormattingEnabled = True
        Me.lstFeatures.ItemHeight = 20
        Me.lstFeatures.Location = New System.Drawing.Point(12, 32)
        Me.lstFeatures.Name = "lstFeatures"
        Me.lstFeatures.Size = New System.Drawing.Size(263, 224)
        Me.lstFeatures.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.BackColor = System.Drawing.Color.DarkOrange
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(12, 371)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(263, 40)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Accept"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lstStandardSizes
        '
        Me.lstStandardSizes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstStandardSizes.FormattingEnabled = True
        Me.lstStandardSizes.ItemHeight = 20
        Me.lstStandardSizes.Location = New System.Drawing.Point(12, 273)
        Me.lstStandardSizes.Name = "lstStandardSizes"
        Me.lstStandardSizes.Size = New System.Drawing.Size(157, 84)
        Me.lstStandardSizes.TabIndex = 6
        Me.lstStandardSizes.Visible = False
        '
        'lnkAdd
        '
        Me.lnkAdd.AutoSize = True
        Me.lnkAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lnkAdd.Location = New System.Drawing.Point(225, 303)
        Me.lnkAdd.Name = "lnkAdd"
        Me.lnkAdd.Size = New System.Drawing.Size(49, 13)
        Me.lnkAdd.TabIndex = 7
        Me.lnkAdd.TabStop = True
        Me.lnkAdd.Text = "Add Size"
        Me.lnkAdd.Visible = False
        '
        'txtNextSize
        '
        Me.txtNextSize.Location = New System.Drawing.Point(178, 274)
        Me.txtNextSize.Name = "txtNextSize"
        Me.txtNextSize.Size = New System.Drawing.Size(96, 26)
        Me.txtNextSize.TabIndex = 8
        '
        'lnkForceStandard
        '
        Me.lnkForceStandard.AutoSize = True
        Me.lnkForceStandard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lnkForceStandard.Location = New System.Drawing.Point(186, 14)
        Me.lnkForceStandard.Name = "lnkForceStandard"
        Me.lnkForceStandard.Size = New System.Drawing.Size(89, 13)
        Me.lnkForceStandard.TabIndex = 9
        Me.lnkForceStandard.TabStop = True
        Me.lnkForceStandard.Text = "Standard Shapes"
        Me.lnkForceStandard.Visible = False
        '
        'frmFeatureSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(287, 424)
        Me.Controls.Add(Me.lnkForceStandard)
        Me.Controls.Add(Me.lstFeatures)
        Me.Controls.Add(Me.txtNextSize)
        Me.Controls.Add(Me.lnkAdd)
        Me.Controls.Add(Me.lstStandardSizes)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmFeatureSelect"
        Me.Text = "New Feature Type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents lstFeatures As ListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents lstStandardSizes As ListBox
    Friend WithEvents lnkAdd As LinkLabel
    Friend WithEvents txtNextSize As TextBox
    Friend WithEvents lnkForceStandard As LinkLabel
End Class
