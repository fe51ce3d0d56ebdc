Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A fresh data root for a test: Redirect.txt beside the program points at a new temp folder,
' the terms are accepted and the desktop data folder holds a K-DB made from K-DB.sql.
Public Module TestData

    Public Function NewDataRoot() As String
        Dim sRoot As String = Path.Combine(Path.GetTempPath(), "fdx-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sRoot)
        File.WriteAllText(pelritoUtils.getAppPath() & "\Redirect.txt", sRoot)
        File.Delete(pelritoUtils.getAppPath() & "\LoginReq.txt")
        pelritoUtils.SetConfigSetting("TandC", "1")
        Using cn As New SQLiteConnection("Data Source=" & pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/K-DB.sqlite")
            cn.Open()
            Using cmd As New SQLiteCommand(File.ReadAllText(pelritoUtils.getAppPath() & "/K-DB.sql"), cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return sRoot
    End Function

    ' Points the config at the servers that stubs/servers.sh starts on this machine (.ci/run starts
    ' them): FTP and SFTP for the cloud folder, and the tracker stand-in. The ports come from
    ' CLOUDFTPPORT, CLOUDSFTPPORT and TRACKERPORT; the result is their folder, CLOUDSERVERS, which
    ' holds Cloud, Mailbox and positions.csv.
    Public Function UseTestServers() As String
        pelritoUtils.SetConfigSetting("FTPHOST", "127.0.0.1")
        pelritoUtils.SetConfigSetting("FTPPORT", EnvOr("CLOUDFTPPORT", "2121"))
        pelritoUtils.SetConfigSetting("FTPUSER", "fenne")
        pelritoUtils.SetConfigSetting("FTPPASSWORD", "dex")
        pelritoUtils.SetConfigSetting("SFTPHOST", "127.0.0.1")
        pelritoUtils.SetConfigSetting("SFTPPORT", EnvOr("CLOUDSFTPPORT", "2222"))
        pelritoUtils.SetConfigSetting("SFTPUSER", "fdxcloud")
        pelritoUtils.SetConfigSetting("SFTPPASSWORD", "dex")
        pelritoUtils.SetConfigSetting("TRACKERSERVER", "http://127.0.0.1:" & EnvOr("TRACKERPORT", "8090"))
        Return EnvOr("CLOUDSERVERS", "/tmp/fdx-servers")
    End Function

    Private Function EnvOr(sName As String, sDefault As String) As String
        Dim s As String = Environment.GetEnvironmentVariable(sName)
        Return If(String.IsNullOrEmpty(s), sDefault, s)
    End Function

    ' The main window with the map's page showing, so that its buttons can be pressed.
    Public Function ShowMain() As frmMain
        Dim f As New frmMain
        f.Show()
        f.tabViews.SelectedTab = CType(f.viewMap.Parent, TabPage)
        Application.DoEvents()
        Return f
    End Function

    Public Sub CloseAllForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

End Module
