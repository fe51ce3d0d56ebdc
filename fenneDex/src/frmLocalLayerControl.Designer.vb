<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalLayerControl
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
        Me.components = New System.ComponentModel.Container()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnAllOff = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chklstActiveLocalLayers = New System.Windows.Forms.CheckedListBox()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(8, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Active Layers"
        '
        'btnAllOff
        '
        Me.btnAllOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAllOff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAllOff.ForeColor = System.Drawing.Color.White
        Me.btnAllOff.Location = New System.Drawing.Point(193, 5)
        Me.btnAllOff.Name = "btnAllOff"
        Me.btnAllOff.Size = New System.Drawing.Size(92, 24)
        Me.btnAllOff.TabIndex = 11
        Me.btnAllOff.Text = "All Off"
        Me.btnAllOff.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(95, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(92, 24)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "All On"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chklstActiveLocalLayers
        '
        Me.chklstActiveLocalLayers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chklstActiveLocalLayers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.chklstActiveLocalLayers.CheckOnClick = True
        Me.chklstActiveLocalLayers.FormattingEnabled = True
        Me.chklstActiveLocalLayers.IntegralHeight = False
        Me.chklstActiveLocalLayers.Location = New System.Drawing.Point(7, 35)
        Me.chklstActiveLocalLayers.Name = "chklstActiveLocalLayers"
        Me.chklstActiveLocalLayers.Size = New System.Drawing.Size(278, 239)
        Me.chklstActiveLocalLayers.TabIndex = 9
        '
        'btnAccept
        '
        Me.btnAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAccept.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAccept.ForeColor = System.Drawing.Color.White
        Me.btnAccept.Location = New System.Drawing.Point(184, 280)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(101, 51)
        Me.btnAccept.TabIndex = 13
        Me.btnAccept.Text = "Accept"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'TimerRefresh
        '
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.ForeColor = System.Drawing.Color.White
        Me.btnRemove.Location = New System.Drawing.Point(9, 280)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(77, 23)
        Me.btnRemove.TabIndex = 14
        Me.btnRemove.Text = "Remove "
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(9, 308)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(77, 23)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Colour"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cboColor
        '
        Me.cboColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Items.AddRange(New Object() {"Black", "White", "Gray", "Silver", "Red", "Blue", "Green", "Yellow", "Purple", "Cyan", "Fuchsia", "Navy", "Teal", "Lime", "Olive", "Maroon"})
        Me.cboColor.Location = New System.Drawing.Point(92, 308)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(86, 23)
        Me.cboColor.TabIndex = 31
        Me.cboColor.Visible = False
        '
        'frmLocalLayerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(291, 338)
        Me.Controls.Add(Me.cboColor)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAllOff)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chklstActiveLocalLayers)
        Me.Name = "frmLocalLayerControl"
        Me.Text = "Feature Display Control"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As Label
    Friend WithEvents btnAllOff As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents chklstActiveLocalLayers As CheckedListBox
    Friend WithEvents btnAccept As Button
    Friend WithEvents TimerRefresh As Timer
    Friend WithEvents btnRemove As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents cboColor As ComboBox
End Class
