<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOverMan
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
        Me.gridOverlays = New System.Windows.Forms.DataGridView()
        Me.OvrName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.L1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lnkAccept = New System.Windows.Forms.LinkLabel()
        Me.lnkCancel = New System.Windows.Forms.LinkLabel()
        Me.lblUp = New System.Windows.Forms.Label()
        Me.lblDown = New System.Windows.Forms.Label()
        Me.lnkZoom = New System.Windows.Forms.LinkLabel()
        Me.PanelZoom = New System.Windows.Forms.Panel()
        Me.lnkZoomNow = New System.Windows.Forms.LinkLabel()
        Me.lnkCancelZoom = New System.Windows.Forms.LinkLabel()
        Me.lstSubOverlays = New System.Windows.Forms.ListBox()
        CType(Me.gridOverlays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelZoom.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridOverlays
        '
        Me.gridOverlays.AllowUserToAddRows = False
        Me.gridOverlays.AllowUserToDeleteRows = False
        Me.gridOverlays.AllowUserToResizeRows = False
        Me.gridOverlays.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridOverlays.BackgroundColor = System.Drawing.Color.Gray
        Me.gridOverlays.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridOverlays.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OvrName, Me.L5, Me.L4, Me.L3, Me.L2, Me.L1})
        Me.gridOverlays.Location = New System.Drawing.Point(0, 1)
        Me.gridOverlays.MultiSelect = False
        Me.gridOverlays.Name = "gridOverlays"
        Me.gridOverlays.ReadOnly = True
        Me.gridOverlays.RowHeadersVisible = False
        Me.gridOverlays.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridOverlays.Size = New System.Drawing.Size(480, 185)
        Me.gridOverlays.TabIndex = 0
        '
        'OvrName
        '
        Me.OvrName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.OvrName.HeaderText = "Overlay Name"
        Me.OvrName.Name = "OvrName"
        Me.OvrName.ReadOnly = True
        '
        'L5
        '
        Me.L5.HeaderText = "5"
        Me.L5.Name = "L5"
        Me.L5.ReadOnly = True
        Me.L5.Width = 30
        '
        'L4
        '
        Me.L4.HeaderText = "4"
        Me.L4.Name = "L4"
        Me.L4.ReadOnly = True
        Me.L4.Width = 30
        '
        'L3
        '
        Me.L3.HeaderText = "3"
        Me.L3.Name = "L3"
        Me.L3.ReadOnly = True
        Me.L3.Width = 30
        '
        'L2
        '
        Me.L2.HeaderText = "2"
        Me.L2.Name = "L2"
        Me.L2.ReadOnly = True
        Me.L2.Width = 30
        '
        'L1
        '
        Me.L1.HeaderText = "1"
        Me.L1.Name = "L1"
        Me.L1.ReadOnly = True
        Me.L1.Width = 30
        '
        'lnkAccept
        '
        Me.lnkAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAccept.AutoSize = True
        Me.lnkAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAccept.LinkColor = System.Drawing.Color.White
        Me.lnkAccept.Location = New System.Drawing.Point(418, 193)
        Me.lnkAccept.Name = "lnkAccept"
        Me.lnkAccept.Size = New System.Drawing.Size(59, 20)
        Me.lnkAccept.TabIndex = 1
        Me.lnkAccept.TabStop = True
        Me.lnkAccept.Text = "Accept"
        '
        'lnkCancel
        '
        Me.lnkCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkCancel.AutoSize = True
        Me.lnkCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCancel.LinkColor = System.Drawing.Color.White
        Me.lnkCancel.Location = New System.Drawing.Point(7, 193)
        Me.lnkCancel.Name = "lnkCancel"
        Me.lnkCancel.Size = New System.Drawing.Size(58, 20)
        Me.lnkCancel.TabIndex = 2
        Me.lnkCancel.TabStop = True
        Me.lnkCancel.Text = "Cancel"
        '
        'lblUp
        '
        Me.lblUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUp.AutoSize = True
        Me.lblUp.Font = New System.Drawing.Font("Wingdings", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblUp.ForeColor = System.Drawing.Color.White
        Me.lblUp.Location = New System.Drawing.Point(480, 23)
        Me.lblUp.Name = "lblUp"
        Me.lblUp.Size = New System.Drawing.Size(37, 30)
        Me.lblUp.TabIndex = 5
        Me.lblUp.Text = ChrW(&HF0DD)
        '
        'lblDown
        '
        Me.lblDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDown.AutoSize = True
        Me.lblDown.Font = New System.Drawing.Font("Wingdings", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblDown.ForeColor = System.Drawing.Color.White
        Me.lblDown.Location = New System.Drawing.Point(480, 156)
        Me.lblDown.Name = "lblDown"
        Me.lblDown.Size = New System.Drawing.Size(37, 30)
        Me.lblDown.TabIndex = 6
        Me.lblDown.Text = ChrW(&HF0DE)
        '
        'lnkZoom
        '
        Me.lnkZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkZoom.AutoSize = True
        Me.lnkZoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkZoom.LinkColor = System.Drawing.Color.White
        Me.lnkZoom.Location = New System.Drawing.Point(90, 193)
        Me.lnkZoom.Name = "lnkZoom"
        Me.lnkZoom.Size = New System.Drawing.Size(50, 20)
        Me.lnkZoom.TabIndex = 7
        Me.lnkZoom.TabStop = True
        Me.lnkZoom.Text = "Zoom"
        '
        'PanelZoom
        '
        Me.PanelZoom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelZoom.Controls.Add(Me.lnkZoomNow)
        Me.PanelZoom.Controls.Add(Me.lnkCancelZoom)
        Me.PanelZoom.Controls.Add(Me.lstSubOverlays)
        Me.PanelZoom.Location = New System.Drawing.Point(275, 23)
        Me.PanelZoom.Name = "PanelZoom"
        Me.PanelZoom.Size = New System.Drawing.Size(205, 163)
        Me.PanelZoom.TabIndex = 8
        Me.PanelZoom.Visible = False
        '
        'lnkZoomNow
        '
        Me.lnkZoomNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkZoomNow.AutoSize = True
        Me.lnkZoomNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkZoomNow.LinkColor = System.Drawing.Color.White
        Me.lnkZoomNow.Location = New System.Drawing.Point(149, 140)
        Me.lnkZoomNow.Name = "lnkZoomNow"
        Me.lnkZoomNow.Size = New System.Drawing.Size(50, 20)
        Me.lnkZoomNow.TabIndex = 9
        Me.lnkZoomNow.TabStop = True
        Me.lnkZoomNow.Text = "Zoom"
        '
        'lnkCancelZoom
        '
        Me.lnkCancelZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkCancelZoom.AutoSize = True
        Me.lnkCancelZoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkCancelZoom.LinkColor = System.Drawing.Color.White
        Me.lnkCancelZoom.Location = New System.Drawing.Point(3, 140)
        Me.lnkCancelZoom.Name = "lnkCancelZoom"
        Me.lnkCancelZoom.Size = New System.Drawing.Size(58, 20)
        Me.lnkCancelZoom.TabIndex = 8
        Me.lnkCancelZoom.TabStop = True
        Me.lnkCancelZoom.Text = "Cancel"
        '
        'lstSubOverlays
        '
        Me.lstSubOverlays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstSubOverlays.FormattingEnabled = True
        Me.lstSubOverlays.Location = New System.Drawing.Point(6, 5)
        Me.lstSubOverlays.Name = "lstSubOverlays"
        Me.lstSubOverlays.Size = New System.Drawing.Size(193, 121)
        Me.lstSubOverlays.TabIndex = 0
        '
        'frmOverMan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(517, 222)
        Me.Controls.Add(Me.PanelZoom)
        Me.Controls.Add(Me.lnkZoom)
        Me.Controls.Add(Me.lblDown)
        Me.Controls.Add(Me.lblUp)
        Me.Controls.Add(Me.lnkCancel)
        Me.Controls.Add(Me.lnkAccept)
        Me.Controls.Add(Me.gridOverlays)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOverMan"
        Me.Text = "Overlay Manager"
        CType(Me.gridOverlays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelZoom.ResumeLayout(False)
        Me.PanelZoom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridOverlays As DataGridView
    Friend WithEvents OvrName As DataGridViewTextBoxColumn
    Friend WithEvents L5 As DataGridViewTextBoxColumn
    Friend WithEvents L4 As DataGridViewTextBoxColumn
    Friend WithEvents L3 As DataGridViewTextBoxColumn
    Friend WithEvents L2 As DataGridViewTextBoxColumn
    Friend WithEvents L1 As DataGridViewTextBoxColumn
    Friend WithEvents lnkAccept As LinkLabel
    Friend WithEvents lnkCancel As LinkLabel
    Friend WithEvents lblUp As Label
    Friend WithEvents lblDown As Label
    Friend WithEvents lnkZoom As LinkLabel
    Friend WithEvents PanelZoom As Panel
    Friend WithEvents lnkZoomNow As LinkLabel
    Friend WithEvents lnkCancelZoom As LinkLabel
    Friend WithEvents lstSubOverlays As ListBox
End Class
