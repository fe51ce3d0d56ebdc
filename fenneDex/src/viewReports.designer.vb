<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class viewReports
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboReportPage = New System.Windows.Forms.ComboBox()
        Me.myDrillDown = New fenneDex.viewSingleReport()
        Me.Filter = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Report Page"
        '
        'cboReportPage
        '
        Me.cboReportPage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportPage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboReportPage.FormattingEnabled = True
        Me.cboReportPage.Items.AddRange(New Object() {"Overview", "Detailed Asset Reports", "Detailed Inspection Reports", "Detailed Defect Reports"})
        Me.cboReportPage.Location = New System.Drawing.Point(77, 5)
        Me.cboReportPage.Name = "cboReportPage"
        Me.cboReportPage.Size = New System.Drawing.Size(236, 21)
        Me.cboReportPage.TabIndex = 6
        '
        'myDrillDown
        '
        Me.myDrillDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.myDrillDown.Location = New System.Drawing.Point(527, 30)
        Me.myDrillDown.Name = "myDrillDown"
        Me.myDrillDown.Size = New System.Drawing.Size(331, 636)
        Me.myDrillDown.TabIndex = 4
        Me.myDrillDown.Visible = False
        '
        'Filter
        '
        Me.Filter.AutoSize = True
        Me.Filter.ForeColor = System.Drawing.Color.White
        Me.Filter.Location = New System.Drawing.Point(329, 8)
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(29, 13)
        Me.Filter.TabIndex = 7
        Me.Filter.Text = "Filter"
        '
        'txtFilter
        '
        Me.txtFilter.Location = New System.Drawing.Point(362, 6)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(113, 20)
        Me.txtFilter.TabIndex = 8
        '
        'viewReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.Filter)
        Me.Controls.Add(Me.cboReportPage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.myDrillDown)
        Me.Name = "viewReports"
        Me.Size = New System.Drawing.Size(870, 652)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents myDrillDown As viewSingleReport
    Friend WithEvents Label1 As Label
    Friend WithEvents cboReportPage As ComboBox
    Friend WithEvents Filter As Label
    Friend WithEvents txtFilter As TextBox
End Class
