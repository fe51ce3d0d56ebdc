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

    Public Sub CloseAllForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

End Module
