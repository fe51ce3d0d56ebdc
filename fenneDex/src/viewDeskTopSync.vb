Imports welsaRio.externalData
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing
Imports System.Xml.XPath
Imports System.Threading
Imports System.Threading.AutoResetEvent
Imports OpenNETCF.Desktop.Communication
Imports System.Windows.Forms.DataVisualization.Charting
Imports Ionic
Imports Ionic.Zip.ZipFile
Imports Ionic.Zip.ZipEntry
Imports kmtTracker.Tracker
Imports kmtJFLtoIceDOCX.ICEDOCX
Imports System.ComponentModel.BackgroundWorker

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class viewDeskTopSync
    Inherits System.Windows.Forms.UserControl

    Public Event eMaximiseApp()
    Public Event eMaximiseTab()
    Public Event eShowBusy(bBusy As Boolean)
    Public Event eAppExit()
    Public Event eDOCXRequestMapEx(sJFL As String, sFOID As String, sImageFile As String)


    ''' <summary>
    ''' Declared without New, so it holds Nothing until something assigns it.
    ''' </summary>
    Private _myrapi As RAPI
    ''' <summary>
    ''' Has no initializer, so it starts as Nothing rather than "" (unlike _sConnectedDevice). A
    ''' .Length call or other member access on it throws until it is set.
    ''' </summary>
    Private _sDataArea As String
    Private _iTicksSinceFTPcheck As Integer = 0
    Private _sConnectedDevice As String = ""
    Private _FTPTickLimit As Integer = 1
    Private _bBusy As Boolean = False
    Private _bPostProcessingActive As Boolean = False
    Private _bAutoAssignActive As Boolean = False
    Private _myTracker As kmtTracker.Tracker = Nothing

    Public Property bLicensed As Boolean = True
    Public Property bPaused As Boolean = False

    ''' <summary>
    ''' Field initializers run before the constructor body, so this list exists even before
    ''' InitializeComponent runs.
    ''' </summary>
    Private _sListOfFeatureNeedingPublishing As New List(Of String)

    Private _bInServerMode As Boolean = False

    Private _bActive As Boolean = False

    ''' <summary>
    ''' Has no initializer, so it starts False.
    ''' </summary>
    Private _bExtendedLogging As Boolean

    ''' <summary>
    ''' InitializeComponent must run first. Until it does, every WithEvents control field below is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even when disposing the component container throws,
        ' so the base control's cleanup is never skipped.
        Try
            ' Components are disposed only when disposing is True; on the finalizer path other
            ' managed objects may already have been finalized.
            If disposing AndAlso components IsNot Nothing Then
                ' The container holds TimerAutoMate, timerWarningFlash and myNotifyIcon, the three
                ' components InitializeComponent created with Me.components. Disposing the
                ' NotifyIcon removes its tray icon.
                components.Dispose()
            End If
        Finally
            ' Base Control disposal also disposes every child in Controls, which is how the
            ' buttons, lists, labels and browser are released.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(viewDeskTopSync))
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.TimerAutoMate = New System.Windows.Forms.Timer(Me.components)
        Me.lblProgress = New System.Windows.Forms.TextBox()
        Me.lstSent = New System.Windows.Forms.ListBox()
        Me.lstReceived = New System.Windows.Forms.ListBox()
        Me.myNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.lblWaitingCount = New System.Windows.Forms.Label()
        Me.lblWaitingDesc = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNoAsyncWarning = New System.Windows.Forms.Label()
        Me.lnkPostrPro = New System.Windows.Forms.LinkLabel()
        Me.lblQueueStatus = New System.Windows.Forms.Label()
        Me.lnkAutoImport = New System.Windows.Forms.LinkLabel()
        Me.myWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.lnkConvert = New System.Windows.Forms.LinkLabel()
        Me.picReceived = New System.Windows.Forms.PictureBox()
        Me.picSent = New System.Windows.Forms.PictureBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnRetrieve = New System.Windows.Forms.Button()
        Me.lblAccessWarning = New System.Windows.Forms.Label()
        Me.textProgress = New System.Windows.Forms.TextBox()
        Me.lnkViewQA = New System.Windows.Forms.Label()
        Me.timerWarningFlash = New System.Windows.Forms.Timer(Me.components)
        Me.lnkRunNow = New System.Windows.Forms.Label()
        CType(Me.picReceived, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnConvert
        '
        Me.btnConvert.BackColor = System.Drawing.Color.DarkOrange
        Me.btnConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnConvert.ForeColor = System.Drawing.Color.White
        Me.btnConvert.Location = New System.Drawing.Point(18, 376)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(105, 105)
        Me.btnConvert.TabIndex = 7
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnConvert.UseVisualStyleBackColor = False
        Me.btnConvert.Visible = False
        '
        'TimerAutoMate
        '
        Me.TimerAutoMate.Interval = 10000
        '
        'lblProgress
        '
        Me.lblProgress.BackColor = System.Drawing.Color.Gray
        Me.lblProgress.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblProgress.ForeColor = System.Drawing.Color.White
        Me.lblProgress.Location = New System.Drawing.Point(998, 37)
        Me.lblProgress.Multiline = True
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(853, 19)
        Me.lblProgress.TabIndex = 8
        Me.lblProgress.Text = "Progress"
        '
        'lstSent
        '
        Me.lstSent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSent.FormattingEnabled = True
        Me.lstSent.ItemHeight = 20
        Me.lstSent.Location = New System.Drawing.Point(168, 72)
        Me.lstSent.Name = "lstSent"
        Me.lstSent.Size = New System.Drawing.Size(339, 420)
        Me.lstSent.TabIndex = 11
        '
        'lstReceived
        '
        Me.lstReceived.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstReceived.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstReceived.FormattingEnabled = True
        Me.lstReceived.ItemHeight = 20
        Me.lstReceived.Location = New System.Drawing.Point(616, 77)
        Me.lstReceived.Name = "lstReceived"
        Me.lstReceived.Size = New System.Drawing.Size(344, 420)
        Me.lstReceived.TabIndex = 12
        '
        'myNotifyIcon
        '
        Me.myNotifyIcon.Icon = CType(resources.GetObject("myNotifyIcon.Icon"), System.Drawing.Icon)
        Me.myNotifyIcon.Text = "NotifyIcon1"
        Me.myNotifyIcon.Visible = True
        '
        'lblWaitingCount
        '
        Me.lblWaitingCount.AutoSize = True
        Me.lblWaitingCount.BackColor = System.Drawing.Color.DarkOrange
        Me.lblWaitingCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitingCount.ForeColor = System.Drawing.Color.White
        Me.lblWaitingCount.Location = New System.Drawing.Point(47, 87)
        Me.lblWaitingCount.Name = "lblWaitingCount"
        Me.lblWaitingCount.Size = New System.Drawing.Size(44, 31)
        Me.lblWaitingCount.TabIndex = 13
        Me.lblWaitingCount.Text = "99"
        Me.lblWaitingCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblWaitingCount.Visible = False
        '
        'lblWaitingDesc
        '
        Me.lblWaitingDesc.AutoSize = True
        Me.lblWaitingDesc.BackColor = System.Drawing.Color.DarkOrange
        Me.lblWaitingDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitingDesc.ForeColor = System.Drawing.Color.White
        Me.lblWaitingDesc.Location = New System.Drawing.Point(86, 100)
        Me.lblWaitingDesc.Name = "lblWaitingDesc"
        Me.lblWaitingDesc.Size = New System.Drawing.Size(32, 13)
        Me.lblWaitingDesc.TabIndex = 14
        Me.lblWaitingDesc.Text = "job(s)"
        Me.lblWaitingDesc.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(356, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 18)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Recently Sent"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(791, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 18)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Recently Received"
        '
        'lblNoAsyncWarning
        '
        Me.lblNoAsyncWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNoAsyncWarning.AutoSize = True
        Me.lblNoAsyncWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoAsyncWarning.ForeColor = System.Drawing.Color.Yellow
        Me.lblNoAsyncWarning.Location = New System.Drawing.Point(116, 588)
        Me.lblNoAsyncWarning.Name = "lblNoAsyncWarning"
        Me.lblNoAsyncWarning.Size = New System.Drawing.Size(860, 24)
        Me.lblNoAsyncWarning.TabIndex = 17
        Me.lblNoAsyncWarning.Text = "Warning ActiveSync not installed - You will not be able to send / receive data fr" &
    "om a connected device"
        Me.lblNoAsyncWarning.Visible = False
        '
        'lnkPostrPro
        '
        Me.lnkPostrPro.AutoSize = True
        Me.lnkPostrPro.Location = New System.Drawing.Point(15, 275)
        Me.lnkPostrPro.Name = "lnkPostrPro"
        Me.lnkPostrPro.Size = New System.Drawing.Size(104, 13)
        Me.lnkPostrPro.TabIndex = 18
        Me.lnkPostrPro.TabStop = True
        Me.lnkPostrPro.Text = "PostPro: Suspended"
        '
        'lblQueueStatus
        '
        Me.lblQueueStatus.Location = New System.Drawing.Point(15, 290)
        Me.lblQueueStatus.Name = "lblQueueStatus"
        Me.lblQueueStatus.Size = New System.Drawing.Size(103, 79)
        Me.lblQueueStatus.TabIndex = 19
        Me.lblQueueStatus.Text = "Label3"
        Me.lblQueueStatus.Visible = False
        '
        'lnkAutoImport
        '
        Me.lnkAutoImport.AutoSize = True
        Me.lnkAutoImport.Location = New System.Drawing.Point(15, 258)
        Me.lnkAutoImport.Name = "lnkAutoImport"
        Me.lnkAutoImport.Size = New System.Drawing.Size(120, 13)
        Me.lnkAutoImport.TabIndex = 20
        Me.lnkAutoImport.TabStop = True
        Me.lnkAutoImport.Text = "AutoAssign: Suspended"
        '
        'myWebBrowser
        '
        Me.myWebBrowser.Location = New System.Drawing.Point(998, 398)
        Me.myWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.myWebBrowser.Name = "myWebBrowser"
        Me.myWebBrowser.Size = New System.Drawing.Size(257, 83)
        Me.myWebBrowser.TabIndex = 21
        Me.myWebBrowser.Visible = False
        '
        'lnkConvert
        '
        Me.lnkConvert.AutoSize = True
        Me.lnkConvert.Location = New System.Drawing.Point(15, 242)
        Me.lnkConvert.Name = "lnkConvert"
        Me.lnkConvert.Size = New System.Drawing.Size(69, 13)
        Me.lnkConvert.TabIndex = 22
        Me.lnkConvert.TabStop = True
        Me.lnkConvert.Text = "Convert Now"
        '
        'picReceived
        '
        Me.picReceived.Image = CType(resources.GetObject("picReceived.Image"), System.Drawing.Image)
        Me.picReceived.Location = New System.Drawing.Point(588, 1)
        Me.picReceived.Name = "picReceived"
        Me.picReceived.Size = New System.Drawing.Size(404, 598)
        Me.picReceived.TabIndex = 10
        Me.picReceived.TabStop = False
        '
        'picSent
        '
        Me.picSent.Image = CType(resources.GetObject("picSent.Image"), System.Drawing.Image)
        Me.picSent.Location = New System.Drawing.Point(139, 1)
        Me.picSent.Name = "picSent"
        Me.picSent.Size = New System.Drawing.Size(404, 598)
        Me.picSent.TabIndex = 9
        Me.picSent.TabStop = False
        '
        'btnSend
        '
        Me.btnSend.BackColor = System.Drawing.Color.DarkOrange
        Me.btnSend.BackgroundImage = Global.fenneDex.My.Resources.Resources.Cloud_Upload_32
        Me.btnSend.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnSend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnSend.ForeColor = System.Drawing.Color.White
        Me.btnSend.Location = New System.Drawing.Point(14, 14)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(105, 105)
        Me.btnSend.TabIndex = 5
        Me.btnSend.Text = "Send"
        Me.btnSend.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'btnRetrieve
        '
        Me.btnRetrieve.BackColor = System.Drawing.Color.DarkOrange
        Me.btnRetrieve.BackgroundImage = Global.fenneDex.My.Resources.Resources.Cloud_Download_32
        Me.btnRetrieve.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnRetrieve.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnRetrieve.ForeColor = System.Drawing.Color.White
        Me.btnRetrieve.Location = New System.Drawing.Point(14, 129)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(105, 105)
        Me.btnRetrieve.TabIndex = 6
        Me.btnRetrieve.Text = "Retrieve"
        Me.btnRetrieve.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btnRetrieve.UseVisualStyleBackColor = False
        '
        'lblAccessWarning
        '
        Me.lblAccessWarning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAccessWarning.AutoSize = True
        Me.lblAccessWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccessWarning.ForeColor = System.Drawing.Color.Yellow
        Me.lblAccessWarning.Location = New System.Drawing.Point(116, 564)
        Me.lblAccessWarning.Name = "lblAccessWarning"
        Me.lblAccessWarning.Size = New System.Drawing.Size(395, 24)
        Me.lblAccessWarning.TabIndex = 23
        Me.lblAccessWarning.Text = "Warning Microsoft Access Drivers not installed"
        Me.lblAccessWarning.Visible = False
        '
        'textProgress
        '
        Me.textProgress.BackColor = System.Drawing.Color.Black
        Me.textProgress.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textProgress.ForeColor = System.Drawing.Color.Green
        Me.textProgress.Location = New System.Drawing.Point(998, 60)
        Me.textProgress.Multiline = True
        Me.textProgress.Name = "textProgress"
        Me.textProgress.Size = New System.Drawing.Size(271, 458)
        Me.textProgress.TabIndex = 24
        '
        'lnkViewQA
        '
        Me.lnkViewQA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkViewQA.AutoSize = True
        Me.lnkViewQA.ForeColor = System.Drawing.Color.White
        Me.lnkViewQA.Location = New System.Drawing.Point(1170, 522)
        Me.lnkViewQA.Name = "lnkViewQA"
        Me.lnkViewQA.Size = New System.Drawing.Size(102, 13)
        Me.lnkViewQA.TabIndex = 25
        Me.lnkViewQA.Text = "View Commit Report"
        Me.lnkViewQA.Visible = False
        '
        'timerWarningFlash
        '
        Me.timerWarningFlash.Interval = 500
        '
        'lnkRunNow
        '
        Me.lnkRunNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRunNow.AutoSize = True
        Me.lnkRunNow.ForeColor = System.Drawing.Color.White
        Me.lnkRunNow.Location = New System.Drawing.Point(998, 522)
        Me.lnkRunNow.Name = "lnkRunNow"
        Me.lnkRunNow.Size = New System.Drawing.Size(79, 13)
        Me.lnkRunNow.TabIndex = 26
        Me.lnkRunNow.Text = "Run Sync Now"
        '
        'viewDeskTopSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.Controls.Add(Me.lnkRunNow)
        Me.Controls.Add(Me.lnkViewQA)
        Me.Controls.Add(Me.myWebBrowser)
        Me.Controls.Add(Me.textProgress)
        Me.Controls.Add(Me.lblAccessWarning)
        Me.Controls.Add(Me.lnkConvert)
        Me.Controls.Add(Me.lnkAutoImport)
        Me.Controls.Add(Me.lblQueueStatus)
        Me.Controls.Add(Me.lnkPostrPro)
        Me.Controls.Add(Me.lblNoAsyncWarning)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblWaitingDesc)
        Me.Controls.Add(Me.lblWaitingCount)
        Me.Controls.Add(Me.lstReceived)
        Me.Controls.Add(Me.lstSent)
        Me.Controls.Add(Me.picReceived)
        Me.Controls.Add(Me.picSent)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnRetrieve)
        Me.Name = "viewDeskTopSync"
        Me.Size = New System.Drawing.Size(1284, 616)
        CType(Me.picReceived, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Assigning a WithEvents field detaches Handles-clause handlers from the old control and
    ''' attaches them to the new one. Replace a control by assigning this field, not only through
    ''' Controls.
    ''' </summary>
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike btnConvert, which starts with Visible = False, these two are shown from load. Each is
    ''' 105 by 105, with one above the other at y 14 and 129.
    ''' </summary>
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
    ''' <summary>
    ''' The designer sets a 10000 ms interval, so this ticks every 10 seconds once enabled.
    ''' </summary>
    Friend WithEvents TimerAutoMate As System.Windows.Forms.Timer
    ''' <summary>
    ''' This is a borderless multiline TextBox, not a Label, so its text can be selected and edited.
    ''' </summary>
    Friend WithEvents lblProgress As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The pictures are added to Controls after the list boxes, which puts them behind the lists in
    ''' z-order. The lists therefore draw on top of them.
    ''' </summary>
    Friend WithEvents picSent As System.Windows.Forms.PictureBox
    Friend WithEvents picReceived As System.Windows.Forms.PictureBox
    Friend WithEvents lstSent As System.Windows.Forms.ListBox
    Friend WithEvents lstReceived As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Visible is True at design time, so the tray icon appears as soon as the control is
    ''' constructed.
    ''' </summary>
    Friend WithEvents myNotifyIcon As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' Its text is 99 at design time, and it starts hidden along with lblWaitingDesc.
    ''' </summary>
    Friend WithEvents lblWaitingCount As System.Windows.Forms.Label
    Friend WithEvents lblWaitingDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both warnings start hidden and are anchored bottom-left, at y 588 and 564, so they stay at
    ''' the bottom edge on resize.
    ''' </summary>
    Friend WithEvents lblNoAsyncWarning As System.Windows.Forms.Label
    ''' <summary>
    ''' These are LinkLabels, so clicks on the link arrive through LinkClicked. Both start with
    ''' "Suspended" text.
    ''' </summary>
    Friend WithEvents lnkPostrPro As System.Windows.Forms.LinkLabel
    Friend WithEvents lblQueueStatus As System.Windows.Forms.Label
    Friend WithEvents lnkAutoImport As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' The browser starts hidden at 257 by 83.
    ''' </summary>
    Friend WithEvents myWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents lnkConvert As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAccessWarning As System.Windows.Forms.Label
    ''' <summary>
    ''' It uses green Courier New on black and is multiline.
    ''' </summary>
    Friend WithEvents textProgress As System.Windows.Forms.TextBox
    ''' <summary>
    ''' lnkViewQA and lnkRunNow are Labels, not LinkLabels, so they raise Click, not LinkClicked.
    ''' </summary>
    Friend WithEvents lnkViewQA As System.Windows.Forms.Label
    ''' <summary>
    ''' The 500 ms interval gives two ticks per second once enabled.
    ''' </summary>
    Friend WithEvents timerWarningFlash As System.Windows.Forms.Timer
    ''' <summary>
    ''' Unlike lnkViewQA, which starts hidden, this label is visible from load. Both are anchored
    ''' top-right.
    ''' </summary>
    Friend WithEvents lnkRunNow As System.Windows.Forms.Label
End Class
