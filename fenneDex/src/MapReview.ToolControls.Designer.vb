Partial Class MapReview
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lnkSnap As LinkLabel
    Friend WithEvents lblClear As LinkLabel
    Friend WithEvents lnkAddVideo As LinkLabel
    Friend WithEvents lnkPublish As LinkLabel
    Friend WithEvents panelLegend As Panel
    Friend WithEvents lblCloseLegend As Label
    Friend WithEvents lblLegIcon1 As Label
    Friend WithEvents lblDesc3 As Label
    Friend WithEvents lblDesc2 As Label
    Friend WithEvents lblDesc1 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblLegIcon3 As Label
    Friend WithEvents lblLegIcon2 As Label
    Friend WithEvents lblLoading As Label
    Friend WithEvents lblLoadingImage As Label
    Friend WithEvents myStreetViewBrowser As WebBrowser
    Friend WithEvents picOrbit As PictureBox
    Friend WithEvents picClose As PictureBox
    Friend WithEvents picWMS As PictureBox
    Friend WithEvents panelKellys As Panel
    Friend WithEvents lnkMkAlign As LinkLabel
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents lnkMopUp As LinkLabel
    Friend WithEvents lnkRateReflect As LinkLabel
    Friend WithEvents picFullScreenStreetView As PictureBox
    Friend WithEvents picFullScreenPicture As PictureBox
    Friend WithEvents lnkHMD As LinkLabel
    Friend WithEvents btnAnnoOn As Button
    Friend WithEvents TimerCheckWMS As Timer
    Friend WithEvents chkWMS As CheckBox
    Friend WithEvents lnkLiveTracker As LinkLabel
    Friend WithEvents lnkHoleRotate As LinkLabel
    Friend WithEvents lnkGenCache As LinkLabel
    Friend WithEvents panelMoreUtils As Panel
    Friend WithEvents lnkMoreMapUtils As LinkLabel
    Friend WithEvents lnkFormatDownload As LinkLabel
    Friend WithEvents lnkMXProcess As LinkLabel
    Friend WithEvents lnkMeasure As LinkLabel
    Friend WithEvents lnkReColor As LinkLabel
    Friend WithEvents Button2 As Button
    Friend WithEvents lnkRasterise As LinkLabel
    Friend WithEvents lnkSaveToQueue As LinkLabel
    Friend WithEvents lblMapStatusPrompt As Label

    Public Event eSetOpenJobCaption As eSetOpenJobCaptionEventHandler
    Public Event eSyncTimerNow As eSyncTimerNowEventHandler
End Class
