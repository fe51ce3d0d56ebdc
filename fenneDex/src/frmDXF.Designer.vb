<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDXF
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
        Me.cboForms = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chklistFields = New System.Windows.Forms.CheckedListBox()
        Me.lnkAccept = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboTop = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboBottom = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboForms
        '
        Me.cboForms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForms.FormattingEnabled = True
        Me.cboForms.Location = New System.Drawing.Point(105, 6)
        Me.cboForms.Name = "cboForms"
        Me.cboForms.Size = New System.Drawing.Size(167, 21)
        Me.cboForms.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Feature"
        '
        'chklistFields
        '
        Me.chklistFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.chklistFields.FormattingEnabled = True
        Me.chklistFields.Location = New System.Drawing.Point(105, 61)
        Me.chklistFields.Name = "chklistFields"
        Me.chklistFields.Size = New System.Drawing.Size(166, 229)
        Me.chklistFields.TabIndex = 2
        '
        'lnkAccept
        '
        Me.lnkAccept.AutoSize = True
        Me.lnkAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAccept.Location = New System.Drawing.Point(226, 333)
        Me.lnkAccept.Name = "lnkAccept"
        Me.lnkAccept.Size = New System.Drawing.Size(45, 20)
        Me.lnkAccept.TabIndex = 3
        Me.lnkAccept.TabStop = True
        Me.lnkAccept.Text = "Save"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Top Annotaion"
        '
        'cboTop
        '
        Me.cboTop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTop.FormattingEnabled = True
        Me.cboTop.Location = New System.Drawing.Point(105, 33)
        Me.cboTop.Name = "cboTop"
        Me.cboTop.Size = New System.Drawing.Size(166, 21)
        Me.cboTop.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 297)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Bottom Annotaion"
        '
        'cboBottom
        '
        Me.cboBottom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBottom.FormattingEnabled = True
        Me.cboBottom.Location = New System.Drawing.Point(105, 293)
        Me.cboBottom.Name = "cboBottom"
        Me.cboBottom.Size = New System.Drawing.Size(167, 21)
        Me.cboBottom.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Full Annotaion"
        '
        'frmDXF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 362)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboBottom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboTop)
        Me.Controls.Add(Me.lnkAccept)
        Me.Controls.Add(Me.chklistFields)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboForms)
        Me.Name = "frmDXF"
        Me.Text = "Attribute Annotation Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboForms As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chklistFields As CheckedListBox
    Friend WithEvents lnkAccept As LinkLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents cboTop As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cboBottom As ComboBox
    Friend WithEvents Label4 As Label
End Class
