Imports System.IO

Public Class frmLogin

    Private f As frmMain

    Private Sub StartMainApp()

        f = New frmMain
        f.Show()
        Me.Close()

    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click

        Dim sPath As String
        ' Entries built by LoadSystemOptions read as the folder name, 32 spaces, a comma, then the
        ' full path, so field 1 is meant to pick out the path.
        sPath = getCSVField(1, Me.cboSystem.Text, ",")
        ' A choice that does not name an existing folder deletes the redirect file instead of
        ' saving it.
        If System.IO.Directory.Exists(sPath) Then
            WriteCompleteFile(_sRedirectFile, sPath)
        Else
            DeleteFile(_sRedirectFile)
        End If
        SetConfigSetting("COMPUTERUSERNAME", txtUsername.Text)
        StartMainApp()

    End Sub

    Private Sub LoadSystemOptions()

        Dim sLine As String
        Dim aLine() As String
        ' This local f hides the form's f field and holds the saved redirect path.
        Dim f As String

        ' Runs on load and again after every save, so the list and text box are cleared first to
        ' avoid duplicate entries.
        cboSystem.Items.Clear()
        cboSystem.Items.Add("Personal")
        cboSystem.SelectedIndex = 0
        txtSystems.Text = ""

        f = ReadCompleteFile(_sRedirectFile)


        If System.IO.File.Exists(_sMultiRedirectsFile) Then
            aLine = System.IO.File.ReadAllLines(_sMultiRedirectsFile)
            For Each sLine In aLine
                ' For the line C:\Data\Sys1, GetFileName gives Sys1, so the item reads Sys1, 32
                ' spaces, then ",C:\Data\Sys1".
                cboSystem.Items.Add(System.IO.Path.GetFileName(sLine) + Space(32) + "," + sLine)
                txtSystems.Text &= sLine & Environment.NewLine
                ' The last line equal to the saved redirect wins. With no saved redirect,
                ' Personal stays selected.
                If f <> "" And sLine.Trim() = f.Trim() Then cboSystem.SelectedIndex = cboSystem.Items.Count - 1
            Next
        End If

    End Sub

    Private Sub SetUsername()

        ' Environ is tried first and Environment.UserName only if it is empty. If an exception
        ' occurs, the box shows Unknown and may stay editable.
        Try
            txtUsername.Text = Environ("UserName")
            If txtUsername.Text = "" Then txtUsername.Text = Environment.UserName
            txtUsername.Enabled = False
        Catch
            txtUsername.Text = "Unknown"
        End Try

    End Sub

    Private Function LoginRequiredMarker() As Boolean

        ' Only the file's presence counts. Its contents are never read.
        Dim sFilePath As String = getAppPath() & "\LoginReq.txt"
        If System.IO.File.Exists(sFilePath) Then Return True Else Return False

    End Function

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ToolTips.AddToolTIps(sender)

        ' Both paths must be set before LoadSystemOptions reads them.
        _sMultiRedirectsFile = getAppPath() & "\MultiRedirects.txt"
        _sRedirectFile = getAppPath() & "\Redirect.txt"

        If LoginRequiredMarker() Then
            LoadSystemOptions()
            SetUsername()
        Else
            ' Without the marker file, the login window is skipped and the redirect is left
            ' unchanged.
            StartMainApp()
        End If

    End Sub

    Private Sub lnkSetup_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSetup.LinkClicked

        ' This enlarges the window to show the setup panel. Saving shrinks it again.
        Me.Height = lnkSave.Top + lnkSave.Height + 48
        Me.Width = btnLogin.Left + btnLogin.Width + 256

    End Sub

    ''' <summary>
    ''' Both stay empty until frmLogin_Load sets them.
    ''' </summary>
    Dim _sMultiRedirectsFile As String = ""
    Dim _sRedirectFile As String = ""

    Private Sub lnkSave_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSave.LinkClicked

        Me.Height = lnkSetup.Top + lnkSetup.Height + 48
        Me.Width = btnLogin.Left + btnLogin.Width + 30
        'CREATE MULTIREDIRECT FILE : 
        File.WriteAllText(_sMultiRedirectsFile, txtSystems.Text)
        LoadSystemOptions()

    End Sub

    Private Sub txtSystems_TextChanged(sender As Object, e As EventArgs) Handles txtSystems.TextChanged

    End Sub
End Class
