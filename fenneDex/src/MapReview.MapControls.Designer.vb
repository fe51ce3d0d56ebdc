Partial Class MapReview
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnQuery As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents myOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mySaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents myFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents lblSelectedFoid As System.Windows.Forms.Label
    Friend WithEvents lblclass As System.Windows.Forms.Label
    Friend WithEvents panelQuery As System.Windows.Forms.Panel
    Friend WithEvents dtpickerLower As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnQueryNow As System.Windows.Forms.Button
    Friend WithEvents chkOnlyNonExported As System.Windows.Forms.CheckBox
    Friend WithEvents dtpickerUpper As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateRange As System.Windows.Forms.CheckBox
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents myDataEntry As fenneDex.DataEntry
    Friend WithEvents TimerClipboardMonitor As System.Windows.Forms.Timer
    Friend WithEvents btnAssign As System.Windows.Forms.Button
    Friend WithEvents lnkConvert As System.Windows.Forms.LinkLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents panelJobOpen As System.Windows.Forms.Panel
    Friend WithEvents btnOpenJob As System.Windows.Forms.Button
    Friend WithEvents cboJobFilters As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnJobBrowse As System.Windows.Forms.Button
    Friend WithEvents lstJobs As System.Windows.Forms.ListBox
    Friend WithEvents cboFeatures As System.Windows.Forms.ComboBox
    Friend WithEvents panelExternalQuery As ExternalQuery
    Friend WithEvents lnkOpenJob As LinkLabel
    Friend WithEvents lnkQuery As LinkLabel
    Friend WithEvents lnkRecentHiLight As LinkLabel
    Friend WithEvents PanelRecentHilight As Panel
    Friend WithEvents LinkLabel1 As LinkLabel
    Friend WithEvents cboHighLightingOption As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TimerRedrawInASecond As Timer
    Friend WithEvents lnkCreate As LinkLabel
    Friend WithEvents lnkVideoPlayer As LinkLabel
End Class
