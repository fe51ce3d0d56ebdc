<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRate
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblPhoto = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnR5 = New System.Windows.Forms.Button()
        Me.btnR4 = New System.Windows.Forms.Button()
        Me.btnR3 = New System.Windows.Forms.Button()
        Me.btnR2 = New System.Windows.Forms.Button()
        Me.btnR1 = New System.Windows.Forms.Button()
        Me.HScroll = New System.Windows.Forms.HScrollBar()
        Me.lblMXimg = New System.Windows.Forms.Label()
        Me.chkSections = New System.Windows.Forms.CheckBox()
        Me.panelRateNow = New System.Windows.Forms.Panel()
        Me.lblRateNow = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelRateNow.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(129, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(464, 443)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPlay.Location = New System.Drawing.Point(12, 375)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(93, 47)
        Me.btnPlay.TabIndex = 5
        Me.btnPlay.Text = "Play"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'lblPhoto
        '
        Me.lblPhoto.AutoSize = True
        Me.lblPhoto.Location = New System.Drawing.Point(126, 9)
        Me.lblPhoto.Name = "lblPhoto"
        Me.lblPhoto.Size = New System.Drawing.Size(87, 13)
        Me.lblPhoto.TabIndex = 6
        Me.lblPhoto.Text = "<catseye image>"
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(126, 482)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(39, 13)
        Me.lblCount.TabIndex = 7
        Me.lblCount.Text = "Label2"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Location = New System.Drawing.Point(609, 32)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(450, 443)
        Me.PictureBox2.TabIndex = 8
        Me.PictureBox2.TabStop = False
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(12, 428)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(93, 47)
        Me.btnSave.TabIndex = 9
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnR5
        '
        Me.btnR5.BackColor = System.Drawing.Color.White
        Me.btnR5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnR5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR5.Location = New System.Drawing.Point(9, 256)
        Me.btnR5.Name = "btnR5"
        Me.btnR5.Size = New System.Drawing.Size(96, 50)
        Me.btnR5.TabIndex = 14
        Me.btnR5.Text = "N A"
        Me.btnR5.UseVisualStyleBackColor = False
        '
        'btnR4
        '
        Me.btnR4.BackColor = System.Drawing.Color.Red
        Me.btnR4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnR4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR4.Location = New System.Drawing.Point(9, 200)
        Me.btnR4.Name = "btnR4"
        Me.btnR4.Size = New System.Drawing.Size(96, 50)
        Me.btnR4.TabIndex = 13
        Me.btnR4.Text = "Poor"
        Me.btnR4.UseVisualStyleBackColor = False
        '
        'btnR3
        '
        Me.btnR3.BackColor = System.Drawing.Color.Yellow
        Me.btnR3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnR3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR3.Location = New System.Drawing.Point(9, 144)
        Me.btnR3.Name = "btnR3"
        Me.btnR3.Size = New System.Drawing.Size(96, 50)
        Me.btnR3.TabIndex = 12
        Me.btnR3.Text = "Fair"
        Me.btnR3.UseVisualStyleBackColor = False
        '
        'btnR2
        '
        Me.btnR2.BackColor = System.Drawing.Color.Lime
        Me.btnR2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnR2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR2.Location = New System.Drawing.Point(9, 88)
        Me.btnR2.Name = "btnR2"
        Me.btnR2.Size = New System.Drawing.Size(96, 50)
        Me.btnR2.TabIndex = 11
        Me.btnR2.Text = "Good"
        Me.btnR2.UseVisualStyleBackColor = False
        '
        'btnR1
        '
        Me.btnR1.BackColor = System.Drawing.Color.Blue
        Me.btnR1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnR1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnR1.ForeColor = System.Drawing.Color.White
        Me.btnR1.Location = New System.Drawing.Point(9, 32)
        Me.btnR1.Name = "btnR1"
        Me.btnR1.Size = New System.Drawing.Size(96, 50)
        Me.btnR1.TabIndex = 10
        Me.btnR1.Text = "Very Good"
        Me.btnR1.UseVisualStyleBackColor = False
        '
        'HScroll
        '
        Me.HScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HScroll.Location = New System.Drawing.Point(183, 482)
        Me.HScroll.Name = "HScroll"
        Me.HScroll.Size = New System.Drawing.Size(410, 18)
        Me.HScroll.TabIndex = 15
        '
        'lblMXimg
        '
        Me.lblMXimg.AutoSize = True
        Me.lblMXimg.Location = New System.Drawing.Point(612, 9)
        Me.lblMXimg.Name = "lblMXimg"
        Me.lblMXimg.Size = New System.Drawing.Size(63, 13)
        Me.lblMXimg.TabIndex = 16
        Me.lblMXimg.Text = "<mx image>"
        '
        'chkSections
        '
        Me.chkSections.AutoSize = True
        Me.chkSections.Location = New System.Drawing.Point(12, 312)
        Me.chkSections.Name = "chkSections"
        Me.chkSections.Size = New System.Drawing.Size(96, 17)
        Me.chkSections.TabIndex = 17
        Me.chkSections.Text = "100m Sections"
        Me.chkSections.UseVisualStyleBackColor = True
        '
        'panelRateNow
        '
        Me.panelRateNow.BackColor = System.Drawing.Color.Black
        Me.panelRateNow.Controls.Add(Me.lblRateNow)
        Me.panelRateNow.ForeColor = System.Drawing.Color.White
        Me.panelRateNow.Location = New System.Drawing.Point(129, 32)
        Me.panelRateNow.Name = "panelRateNow"
        Me.panelRateNow.Size = New System.Drawing.Size(464, 52)
        Me.panelRateNow.TabIndex = 18
        Me.panelRateNow.Visible = False
        '
        'lblRateNow
        '
        Me.lblRateNow.AutoSize = True
        Me.lblRateNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblRateNow.Location = New System.Drawing.Point(3, 18)
        Me.lblRateNow.Name = "lblRateNow"
        Me.lblRateNow.Size = New System.Drawing.Size(79, 20)
        Me.lblRateNow.TabIndex = 7
        Me.lblRateNow.Text = "Rate Now"
        '
        'frmRate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1099, 504)
        Me.Controls.Add(Me.panelRateNow)
        Me.Controls.Add(Me.chkSections)
        Me.Controls.Add(Me.lblMXimg)
        Me.Controls.Add(Me.HScroll)
        Me.Controls.Add(Me.btnR5)
        Me.Controls.Add(Me.btnR4)
        Me.Controls.Add(Me.btnR3)
        Me.Controls.Add(Me.btnR2)
        Me.Controls.Add(Me.btnR1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblPhoto)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frmRate"
        Me.Text = "frmRate"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelRateNow.ResumeLayout(False)
        Me.panelRateNow.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents btnPlay As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblPhoto As Label
    Friend WithEvents lblCount As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnR5 As Button
    Friend WithEvents btnR4 As Button
    Friend WithEvents btnR3 As Button
    Friend WithEvents btnR2 As Button
    Friend WithEvents btnR1 As Button
    Friend WithEvents HScroll As HScrollBar
    Friend WithEvents lblMXimg As Label
    Friend WithEvents chkSections As CheckBox
    Friend WithEvents panelRateNow As Panel
    Friend WithEvents lblRateNow As Label
End Class
