' S1: frmLogin with and without LoginReq.txt.
Public Class StartTests

    <Fact>
    Public Sub S1_WithoutLoginMarkerTheMainWindowOpensAtOnce()
        NewDataRoot()
        Dim f As New frmLogin
        ' Without LoginReq.txt, showing the login opens the main window straight away; DoEvents
        ' lets its Load run.
        f.Show()
        Application.DoEvents()
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is frmMain AndAlso x.Visible)
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub S1_WithLoginMarkerTheChosenSystemIsWrittenToRedirect()
        Dim sRoot As String = NewDataRoot()
        Dim sSystem As String = Path.Combine(sRoot, "CUSTOMER A")
        Directory.CreateDirectory(sSystem)
        Dim sApp As String = pelritoUtils.getAppPath()
        File.WriteAllText(sApp & "/LoginReq.txt", "")
        ' Each line of MultiRedirects.txt is a system's data root, listed after "Personal" in
        ' cboSystem.
        File.WriteAllText(sApp & "/MultiRedirects.txt", sSystem)
        pelritoUtils.SetConfigSetting("TandC", "1")
        ' The chosen system is a new data root, so its terms are accepted there as well.
        File.WriteAllText(sSystem & "/K-DesktopConfig.TXT", "TandC:""1"",")

        Dim f As New frmLogin
        f.Show()
        Application.DoEvents()
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is frmMain)
        ' Index 1 is the first listed system; index 0 is Personal.
        f.cboSystem.SelectedIndex = 1
        f.txtUsername.Text = "surveyor1"
        f.btnLogin.PerformClick()
        Application.DoEvents()

        ' Logging in to a system writes its path to Redirect.txt beside the application and saves
        ' the typed user name.
        Assert.Equal(sSystem, File.ReadAllText(sApp & "/Redirect.txt"))
        Assert.Equal("surveyor1", pelritoUtils.GetConfigSetting("COMPUTERUSERNAME"))
        Assert.Contains(Application.OpenForms.Cast(Of Form), Function(x) TypeOf x Is frmMain AndAlso x.Visible)
        CloseAllForms()

        ' Personal deletes the redirect, so the default data root is used; its terms are accepted.
        Dim sDefaultConfig As String = pelritoUtils.GetMyDocsFolder() & "/Daldarix/K-DesktopConfig.TXT"
        ' The default config is deleted afterwards only if this test created it, so an existing
        ' one is kept.
        Dim bHadConfig As Boolean = File.Exists(sDefaultConfig)
        pelritoUtils.SetSetting("TandC", "1", sDefaultConfig)
        f = New frmLogin
        f.Show()
        f.cboSystem.SelectedIndex = 0
        f.btnLogin.PerformClick()
        Application.DoEvents()
        Assert.False(File.Exists(sApp & "/Redirect.txt"))
        CloseAllForms()
        ' The markers sit in the application folder shared by every test, so they are removed
        ' before the next test.
        File.Delete(sApp & "/LoginReq.txt")
        If Not bHadConfig Then File.Delete(sDefaultConfig)
    End Sub

    <Fact>
    Public Sub S1_TheLoginShowsTheAccountsNameAndASecondSaveKeepsTheSystemsList()
        Dim sRoot As String = NewDataRoot()
        Dim sApp As String = pelritoUtils.getAppPath()
        File.WriteAllText(sApp & "/LoginReq.txt", "")
        File.WriteAllLines(sApp & "/MultiRedirects.txt", {sRoot & "/A", sRoot & "/B"})
        Dim f As New frmLogin
        f.Show()
        Application.DoEvents()
        ' The user name box starts with the account name of the running user.
        Assert.Equal(Environment.UserName, f.txtUsername.Text)
        Assert.NotEqual("", f.txtUsername.Text)
        ' The data root begins both systems' lines but is neither: Personal stays chosen.
        Assert.Equal(0, f.cboSystem.SelectedIndex)

        ' Setup: a line added and saved twice leaves three systems.
        f.txtSystems.Text &= sRoot & "/C"
        Dim save = GetType(frmLogin).GetMethod("lnkSave_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Saving twice must not duplicate lines, so the file keeps three systems, and cboSystem
        ' shows them after Personal: four entries.
        save.Invoke(f, {Nothing, Nothing})
        save.Invoke(f, {Nothing, Nothing})
        Assert.Equal({sRoot & "/A", sRoot & "/B", sRoot & "/C"}, File.ReadAllLines(sApp & "/MultiRedirects.txt"))
        Assert.Equal(4, f.cboSystem.Items.Count)
        CloseAllForms()
        File.Delete(sApp & "/LoginReq.txt")
        File.Delete(sApp & "/MultiRedirects.txt")
    End Sub

    <Fact>
    Public Sub S1_TheMainWindowTakesTheScreenUnlessFullScreenIsOff()
        NewDataRoot()
        Dim f As frmMain = ShowMain()
        ' By default the main window fills the primary screen's working area; RUN100 "0" turns
        ' that off.
        Assert.Equal(Screen.PrimaryScreen.WorkingArea, f.Bounds)
        CloseAllForms()
        pelritoUtils.SetConfigSetting("RUN100", "0")
        f = ShowMain()
        Assert.NotEqual(Screen.PrimaryScreen.WorkingArea, f.Bounds)
        CloseAllForms()
    End Sub

End Class
