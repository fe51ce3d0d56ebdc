' The main window: one page a view, each view filling its page.
Public Class frmMain

    ' The version of the terms that must be accepted (frmTCs stores it as TandC).
    Private Const TERMSVERSION As Integer = 1

    Private _fTransition As New frmTransisition
    Friend WithEvents viewDashboard As New DashboardView
    Friend WithEvents viewMap As New MapReview
    Friend WithEvents viewSync As New viewDeskTopSync
    Friend WithEvents viewReport As New viewReports
    Friend WithEvents viewSetting As New viewSettings
    Friend WithEvents viewForms As New viewFormDesigner

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If kmtUtils.ToInt(kmtUtils.GetConfigSetting("TandC")) < TERMSVERSION Then
            Using f As New frmTCs(TERMSVERSION)
                f.ShowDialog(Me)
            End Using
            If kmtUtils.ToInt(kmtUtils.GetConfigSetting("TandC")) < TERMSVERSION Then
                Me.Close()
                Exit Sub
            End If
        End If

        ' Full Screen (RUN100, on unless "0"): the views are laid out for a large screen.
        If kmtUtils.GetConfigSetting("RUN100") <> "0" Then Me.Bounds = Screen.PrimaryScreen.WorkingArea
        AddView("Dashboard", viewDashboard)
        viewDashboard.myInit()
        AddView("Map", viewMap)
        viewMap.myInit()
        AddView("Sync", viewSync)
        viewSync.Init()
        AddView("Reports", viewReport)
        viewReport.MyInit()
        AddView("Form Designer", viewForms)
        AddView("Settings", viewSetting)
        viewSetting.MyInit()

        ToolTips.AddToolTIps(sender)

    End Sub

    Private Sub AddView(sTitle As String, cView As Control)
        Dim tp As New TabPage(sTitle)
        ' The page is sized by the tabs before the view fills it, so anchored controls keep their
        ' margins.
        tabViews.TabPages.Add(tp)
        cView.Dock = DockStyle.Fill
        tp.Controls.Add(cView)
    End Sub

    Private Sub viewMap_eSetOpenJobCaption(sCaption As String) Handles viewMap.eSetOpenJobCaption
        Me.Text = "Daldarix Desktop" & If(sCaption = "", "", " - " & sCaption)
    End Sub

    Private Sub viewMap_eSyncTimerNow() Handles viewMap.eSyncTimerNow
        viewSync.TimerAutoMate_Tick(Nothing, Nothing)
    End Sub

    Private Sub viewSync_eShowBusy(bBusy As Boolean) Handles viewSync.eShowBusy
        Me.Cursor = If(bBusy, Cursors.WaitCursor, Cursors.Default)
    End Sub

    Private Sub viewSync_eMaximiseApp() Handles viewSync.eMaximiseApp
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub viewSync_eMaximiseTab() Handles viewSync.eMaximiseTab
        tabViews.SelectedTab = viewSync.Parent
    End Sub

    Private Sub viewSync_eAppExit() Handles viewSync.eAppExit
        Me.Close()
    End Sub

    ' The DOCX export's map of a feature: its job with the feature highlighted, drawn by a map
    ' engine of its own, so that the open job stays the current one.
    Private Sub viewSync_eDOCXRequestMapEx(sJFL As String, sFOID As String, sImageFile As String) Handles viewSync.eDOCXRequestMapEx
        Dim sOpenJob As String = kmtDataEngine.GetCurrentJob()
        Dim oMap As New kmtMapEngine
        oMap.LoadJFL(sJFL)
        kmtUtils.SetConfigSetting("CURRENTJOB", sOpenJob)
        oMap.lstHighlights.AddRange(oMap.lstFeatures.Where(Function(f) f.sFOID = sFOID))
        oMap.SetViewSize(640, 480)
        oMap.ZoomToExtents()
        oMap.RenderToFile(sImageFile)
    End Sub

    Private Sub tabViews_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles tabViews.Selecting
        If Me.Visible Then _fTransition.FadeOut(True, tabViews)
    End Sub

    Private Sub tabViews_Selected(sender As Object, e As TabControlEventArgs) Handles tabViews.Selected
        _fTransition.FadeOut(False, tabViews)
    End Sub

End Class
