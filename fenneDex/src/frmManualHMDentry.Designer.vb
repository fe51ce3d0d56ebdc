<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManualHMDentry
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgRaw = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Chn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Feature = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Attrib2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Attrib3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lnkOpen = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lnkLoadOnMap = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSectionID = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.dgRaw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgRaw
        '
        Me.dgRaw.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgRaw.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgRaw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRaw.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Chn, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Feature, Me.Attrib2, Me.Attrib3})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgRaw.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgRaw.Location = New System.Drawing.Point(2, 31)
        Me.dgRaw.Name = "dgRaw"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgRaw.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgRaw.Size = New System.Drawing.Size(1029, 360)
        Me.dgRaw.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "DCD1"
        Me.Column1.Items.AddRange(New Object() {"S| Start", "P| Point", "R| Change", "E| End"})
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column1.Width = 75
        '
        'Chn
        '
        Me.Chn.HeaderText = "Chn"
        Me.Chn.Name = "Chn"
        Me.Chn.Width = 75
        '
        'Column2
        '
        Me.Column2.HeaderText = "Inv/Defect"
        Me.Column2.Items.AddRange(New Object() {"BCRW|Wheel Track Major Cracking", "BCRJ|Whole Carriageway Major Cracking", "BCRN|Whole Carriageway Minor Cracking", "BCHJ|Whole Carriageway Major Chip Loss", "BCHN|Whole Carriageway Minor Chip Loss", "BFRJ|Whole Carriageway Major Fretting", "BFRN|Whole Carriageway Minor Fretting", "BFAJ|Whole Carriageway Major Fatting", "BFAN|Whole Carriageway Minor Fatting", "BLSS|Severe Local Settlement/Subsidence", "BLMS|Moderate Local Settlement/Subsidence", "BRUT|Wheel Track Rutting", "BTC1|Transverse/Reflection Cracking Severity 1", "BTC2|Transverse/Reflection Cracking Severity 2", "BLE1|Left Recorded Edge Deterioration Severity 1", "BLE2|Left Recorded Edge Deterioration Severity 2", "BRE1|Right Recorded Edge Detreioration Severity 1",
            "BRE2|Right Recorded Edge Detreioration Severity 2", "BUTS|Not Defective", "BNAS|Not Assessed", "KSBD|Major Block Deterioration", "KBMD|Minor Block Deterioration", "KDMB|Crakced but level Blocks", "KMIF|Missing Filler", "KNUS|Not Defective", "KNNA|Not Assessed", "NECR|Major Single Cracking", "NNCR|Minor Single Cracking", "NMUC|Multiple Cracking", "NSFJ|Major Concrete Surface Deterioration", "NSFN|Minor Concrete Surface Deterioration", "NGST|Global Settlement", "NSET|Local Settlement",
            "NCIK|Cracking associated with Ironwork", "NFAU|Transverse Joint Faulting", "NJSJ|Major Transverse Joint Spalling", "NJSN|Minor Transverse Joint Spalling", "NJCK|Transverse Joint Cracking", "NDES|Defective Transverse Joint Seal", "NLFU|Longitudinal Joint Faulting", "NLJJ|Major Longitudinal Joint Spalling", "NLJN|Minor Longitudinal Joint Spalling", "NLJK|Longitudinal Joint Cracking", "NLDS|Defective Longitudinal Joint Seal", "NTEX|Loss of Texture", "NDSD|Defective Surface Dressing", "NPAT|Bituminous Patching",
            "NNDE|Not Defective", "NNOA|Not Assessed", "FBCJ|Major Cracking", "FBCN|Minor Cracking", "FBFJ|Major Fretting", "FBFN|Minor Fretting", "FBSS|Severe Local Settlement/Subsidence", "FBMS|Moderate Local Settlement/Subsidence", "FBTR|Longitudinal Trip", "FBSP|Spot Defects", "FBTS|Not Defective", "FBNA|Not Assessed", "FKMB|Depressed or Missing Blocks", "FKCB|Cracked and Depressed Blocks", "FKDB|Cracked but Level Blocks", "FKMF|Missing Filler", "FKTR|Longitudinal Trip", "FKSP|Spot Defects", "FKTS|Not Defective",
            "FKNA|Not Assessed", "FCCJ|Major Cracking", "FCCN|Minor Cracking", "FCFJ|Major Scaling/Fretting", "FCFN|Minor Scaling/Fretting", "FCDD|Severe Local Settlement/Subsidence", "FCMS|Moderate Local Settlement/Subsidence", "FCTR|Longitudinal Trip", "FCSP|Spot Defects", "FCTS|Not Defective", "FCAN|Not Assessed", "FFCF|Cracked and Depressed Flags", "FFDF|Depressed Flags(not cracked)", "FFLF|Cracked but Level Flags", "FFTR|Longitudinal Trip", "FFSP|Spot Defects", "FFTS|Not Defective", "FFNA|Not Assessed",
            "VBCJ|Major Cracking", "VBCN|Minor Cracking", "VBFJ|Major Fretting", "VBFN|Minor Fretting", "VBSS|Severe Local Settlement/Subsidence", "VBMS|Moderate Local Settlement/Subsidence", "VBTR|Longitudinal Trip", "VBSP|Spot Defects", "VBTS|Not Defective", "VBNA|Not Assessed", "VKMB|Depressed or Missing Blocks", "VKCB|Cracked and Depressed Blocks", "VKDB|Cracked but Level Blocks", "VKMF|Missing Filler", "VKTR|Longitudinal Trip", "VKSP|Spot Defects", "VKTS|Not Defective",
            "VKNA|Not Assessed", "VCCJ|Major Cracking", "VCCN|Minor Cracking", "YCFJ|Major Scaling/Fretting", "YCFN|Minor Scaling/Fretting", "VCDD|Severe Local Settlement/Subsidence", "VCMS|Moderate Local Settlement/Subsidence", "VCTR|Longitudinal Trip", "VCSP|Spot Defects", "VCTS|Not Defective", "VCAN|Not Assessed", "VFCF|Cracked and Depressed Flags", "VFDF|Depressed Flags(not cracked)", "VFLF|Cracked but Level Flags", "VFTR|Longitudinal Trip", "VFSP|Spot Defects", "VFTS|Not Defective", "VFNA|Not Assessed", "YBCJ|Major Cracking",
            "YBCN|Minor Cracking", "YBFJ|Major Fretting", "YBFN|Minor Fretting", "YBSS|Severe Local Settlement/Subsidence", "YBMS|Moderate Local Settlement/Subsidence", "YBTR|Longitudinal Trip", "YBSP|Spot Defects", "YBTS|Not Defective", "YBNA|Not Assessed", "YKMB|Depressed or Missing Blocks", "YKCB|Cracked and Depressed Blocks", "YKDB|Cracked but Level Blocks", "YKMF|Missing Filler", "YKTR|Longitudinal Trip", "YKSP|Spot Defects", "YKTS|Not Defective", "YKNA|Not Assessed", "YCCJ|Major Cracking", "YCCN|Minor Cracking",
            "VCFJ|Major Scaling/Fretting", "VCFN|Minor Scaling/Fretting", "YCDD|Severe Local Settlement/Subsidence", "YCMS|Moderate Local Settlement/Subsidence", "YCTR|Longitudinal Trip", "YCSP|Spot Defects", "YCTS|Not Defective", "YCAN|Not Assessed", "YFCF|Cracked and Depressed Flags", "YFDF|Depressed Flags(not cracked)", "YFLF|Cracked but Level Flags", "YFTR|Longitudinal Trip", "YFSP|Spot Defects", "YFTS|Not Defective", "YFNA|Not Assessed", "KBDN|Kerb Disintegration", "KBMS|Kerb Misalgnment", "KBIU|Inadequate Upstand",
            "AUTS|Not Defective", "ANAS|Not Assessed", "-------------------------------", "CW| Carriageway", "CI| Central Island", "CT| Cycle Track", "FW| Footway", "KB| Kerb", "LB| Layby", "LJ| Longitudinal Joint", "TJ| Traverse Joint", "TK| Traverse Kerb", "VG| Verge", "", "", ""})
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column2.Width = 200
        '
        'Column3
        '
        Me.Column3.HeaderText = "Surface"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 75
        '
        'Column4
        '
        Me.Column4.HeaderText = "Cons"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 75
        '
        'Column5
        '
        Me.Column5.HeaderText = "XSP"
        Me.Column5.Items.AddRange(New Object() {"CL1", "CR1", "CL2", "CR2", "CL3", "CR3", "LE", "L1", "L2", "RE", "R1", "R2", "R3", "+L1", "-R1", "R", "L", "C"})
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column5.Width = 75
        '
        'Column6
        '
        Me.Column6.HeaderText = "Width"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 75
        '
        'Feature
        '
        Me.Feature.HeaderText = "Feature"
        Me.Feature.Name = "Feature"
        '
        'Attrib2
        '
        Me.Attrib2.HeaderText = "Attrib2"
        Me.Attrib2.Name = "Attrib2"
        '
        'Attrib3
        '
        Me.Attrib3.HeaderText = "Attrib3"
        Me.Attrib3.Name = "Attrib3"
        '
        'lnkOpen
        '
        Me.lnkOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkOpen.AutoSize = True
        Me.lnkOpen.Location = New System.Drawing.Point(4, 402)
        Me.lnkOpen.Name = "lnkOpen"
        Me.lnkOpen.Size = New System.Drawing.Size(57, 13)
        Me.lnkOpen.TabIndex = 1
        Me.lnkOpen.TabStop = True
        Me.lnkOpen.Text = "Open CSV"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(974, 402)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(56, 13)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Save CSV"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lnkLoadOnMap
        '
        Me.lnkLoadOnMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkLoadOnMap.AutoSize = True
        Me.lnkLoadOnMap.Location = New System.Drawing.Point(67, 402)
        Me.lnkLoadOnMap.Name = "lnkLoadOnMap"
        Me.lnkLoadOnMap.Size = New System.Drawing.Size(69, 13)
        Me.lnkLoadOnMap.TabIndex = 3
        Me.lnkLoadOnMap.TabStop = True
        Me.lnkLoadOnMap.Text = "Load as Map"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Section ID"
        '
        'txtSectionID
        '
        Me.txtSectionID.Location = New System.Drawing.Point(69, 4)
        Me.txtSectionID.Name = "txtSectionID"
        Me.txtSectionID.Size = New System.Drawing.Size(170, 20)
        Me.txtSectionID.TabIndex = 5
        '
        'frmManualHMDentry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1034, 429)
        Me.Controls.Add(Me.txtSectionID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lnkLoadOnMap)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.lnkOpen)
        Me.Controls.Add(Me.dgRaw)
        Me.Name = "frmManualHMDentry"
        Me.Text = "Manual HMD Entry"
        CType(Me.dgRaw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgRaw As DataGridView
    Friend WithEvents lnkOpen As LinkLabel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents lnkLoadOnMap As LinkLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSectionID As TextBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Column1 As DataGridViewComboBoxColumn
    Friend WithEvents Chn As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewComboBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewComboBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Feature As DataGridViewTextBoxColumn
    Friend WithEvents Attrib2 As DataGridViewTextBoxColumn
    Friend WithEvents Attrib3 As DataGridViewTextBoxColumn
End Class
