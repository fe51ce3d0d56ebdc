<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCs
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
        Me.chkTCs = New System.Windows.Forms.CheckBox()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.rtbTerms = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'chkTCs
        '
        Me.chkTCs.AutoSize = True
        Me.chkTCs.Location = New System.Drawing.Point(287, 421)
        Me.chkTCs.Name = "chkTCs"
        Me.chkTCs.Size = New System.Drawing.Size(165, 17)
        Me.chkTCs.TabIndex = 0
        Me.chkTCs.Text = "Accept Terms and Conditions"
        Me.chkTCs.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Location = New System.Drawing.Point(458, 415)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(93, 29)
        Me.btnContinue.TabIndex = 1
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'rtbTerms
        '
        Me.rtbTerms.Location = New System.Drawing.Point(16, 20)
        Me.rtbTerms.Name = "rtbTerms"
        Me.rtbTerms.Size = New System.Drawing.Size(534, 383)
        Me.rtbTerms.TabIndex = 2
        Me.rtbTerms.Text = ""
        '
        'frmTCs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(563, 452)
        Me.Controls.Add(Me.rtbTerms)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.chkTCs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmTCs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Terms and Conditions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkTCs As CheckBox
    Friend WithEvents btnContinue As Button
    Friend WithEvents rtbTerms As RichTextBox
End Class
