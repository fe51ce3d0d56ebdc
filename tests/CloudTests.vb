' The cloud folder through kmtIFTP (FTP and SFTP), mail through the tracker service, and the
' live tracker's latest position, against the local servers of stubs/servers.sh.
Public Class CloudTests

    ''' <summary>
    ''' Writes the text to a .JFL file in the temp folder and returns its path. The name is a new
    ''' GUID, so uploads from different tests or runs cannot collide.
    ''' </summary>
    Private Function NewLocalFile(sText As String) As String
        Dim sFile As String = pelritoUtils.GetTempFolder() & "/" & Guid.NewGuid.ToString("N") & ".JFL"
        File.WriteAllText(sFile, sText)
        Return sFile
    End Function

    <Fact>
    Public Sub FTPSendListRenameMoveAndRetrieveWithDelete()
        NewDataRoot()
        UseTestServers()
        Dim sJob As String = Guid.NewGuid.ToString("N")
        Dim sLocal As String = NewLocalFile("{Name:""Job1""},")
        Dim ftp As New kmtIFTP
        ftp.ReadConfigFromSettings()
        Assert.True(ftp.connect(True))

        ' The remote path here uses backslashes and has no leading slash, yet the listing below
        ' returns it rooted and with forward slashes. The True argument is why the local file is
        ' gone afterwards.
        Assert.True(ftp.SendToFTP(sLocal, sJob & "\surveyor1\Job1.JFL", True))
        Assert.False(File.Exists(sLocal))
        Assert.Equal({"/" & sJob & "/surveyor1/Job1.JFL"}, ftp.GetFileList("/" & sJob & "/surveyor1"))

        ' RenameFile takes the full path and only the new file name. MoveFile then takes the
        ' renamed file's path and a target folder. Only the recursive listing of the job folder
        ' finds the file in its new place, under Archive.
        Assert.True(ftp.RenameFile("/" & sJob & "/surveyor1/Job1.JFL", "Job1~done.JFL"))
        Assert.True(ftp.MoveFile("\" & sJob & "\surveyor1\Job1~done.JFL", sJob & "/Archive"))
        Assert.Empty(ftp.GetFileList(sJob & "/surveyor1"))
        Dim lstAll As New List(Of String)
        Assert.True(ftp.GetRecursiveFileList(sJob, lstAll))
        Assert.Equal({"/" & sJob & "/Archive/Job1~done.JFL"}, lstAll)

        Dim sBack As String = pelritoUtils.GetTempFolder() & "/Job1.JFL"
        ' True removes the remote copy once the file is downloaded, which the empty Archive
        ' listing then confirms.
        Assert.True(ftp.RetrieveFromFTP(lstAll(0), sBack, True))
        Assert.Equal("{Name:""Job1""},", File.ReadAllText(sBack))
        Assert.Empty(ftp.GetFileList(sJob & "/Archive"))
        ' connect(False) closes the session the test opened with connect(True).
        ftp.connect(False)
    End Sub

    <Fact>
    Public Sub ConfigureKeepsTheSettingsItIsNotGivenAndABadAccountFailsToConnect()
        NewDataRoot()
        UseTestServers()
        Dim lstErrors As New List(Of String)
        Dim ftp As New kmtIFTP
        AddHandler ftp.eErrorMessage, Sub(s) lstErrors.Add(s)
        ftp.ReadConfigFromSettings()
        ' Empty strings and a zero port leave the values read from settings in place, so the
        ' connection still succeeds and no error message is raised.
        ftp.Configure("", "", "", 0)
        Assert.True(ftp.connect(True))
        Assert.Empty(lstErrors)

        ' Only the user name changes. The server refuses it, connect returns False, the object
        ' reports itself not connected, and the failure is passed to eErrorMessage.
        ftp.Configure("", "nobody", "", 0)
        Assert.False(ftp.connect(True))
        Assert.False(ftp.isConnected())
        Assert.NotEmpty(lstErrors)
        ' A retrieve that fails leaves no partial local file behind.
        Assert.False(ftp.RetrieveFromFTP("/no/such/file.JFL", pelritoUtils.GetTempFolder() & "/x.JFL", False))
        Assert.False(File.Exists(pelritoUtils.GetTempFolder() & "/x.JFL"))
    End Sub

    <Fact>
    Public Sub SFTPSendListAndRetrieveWithDelete()
        NewDataRoot()
        UseTestServers()
        ' Set before ReadConfigFromSettings, this switches the same kmtIFTP class to SFTP.
        pelritoUtils.SetConfigSetting("SECUREFTP", "1")
        Dim sJob As String = Guid.NewGuid.ToString("N")
        Dim sLocal As String = NewLocalFile("{Name:""Job2""},")
        Dim sftp As New kmtIFTP
        sftp.ReadConfigFromSettings()
        Assert.True(sftp.connect(True))
        Assert.True(sftp.isConnected())

        ' False keeps the local file, which the length comparison below still reads.
        Assert.True(sftp.SendToFTP(sLocal, "/" & sJob & "/surveyor1/Job2.JFL", False))
        ' Unlike the FTP listing, the SFTP listing returns paths without a leading slash. That
        ' exact string is then passed back to GetFileLength and RetrieveFromFTP.
        Dim lst As List(Of String) = sftp.GetFileList(sJob & "\surveyor1")
        Assert.Equal({sJob & "/surveyor1/Job2.JFL"}, lst)
        Assert.Equal(New FileInfo(sLocal).Length, sftp.GetFileLength(lst(0)))

        Dim sBack As String = pelritoUtils.GetTempFolder() & "/Job2.JFL"
        Assert.True(sftp.RetrieveFromFTP(lst(0), sBack, True))
        Assert.Equal("{Name:""Job2""},", File.ReadAllText(sBack))
        Assert.Empty(sftp.GetFileList(sJob & "/surveyor1"))
        sftp.connect(False)
    End Sub

    <Fact>
    Public Sub AMessageFromCreateEmailMessageLandsInTheTrackerMailbox()
        NewDataRoot()
        Dim sMailbox As String = UseTestServers() & "/Mailbox"
        Dim sSubject As String = "Assignment " & Guid.NewGuid.ToString("N")
        ' VB has no escape sequences, so the body holds a literal backslash-n. The stored mail
        ' turns it into CRLF, while header lines are separated by bare LF, as the expected text
        ' shows.
        pelritoUtils.CreateEmailMessage("bob@example.com", sSubject, "bob, you have been assigned a job 'A&B~1'.\nSite: North")

        ' Single finds the message by its unique subject and also fails if it was written twice or
        ' not at all.
        Dim sMail As String = Directory.GetFiles(sMailbox).Select(Function(f) File.ReadAllText(f)).Single(Function(s) s.Contains(sSubject))
        Assert.Equal("To: bob@example.com" & vbLf & "Subject: " & sSubject & vbLf & vbLf &
                     "bob, you have been assigned a job 'A&B~1'." & vbCrLf & "Site: North", sMail)
    End Sub

    <Fact>
    Public Sub LiveTrackerGivesTheEastingAndNorthingOfTheLatestPosition()
        NewDataRoot()
        Dim sPositions As String = UseTestServers() & "/positions.csv"
        pelritoUtils.SetConfigSetting("COMPANY", "ACME")
        pelritoUtils.SetConfigSetting("TRACKINGDEVICE", "van7")
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        ' ITM's origin, 53.5N 8W, is its false origin 600000, 750000.
        File.WriteAllLines(sPositions, {"ACME,van7,15/12/2026 09:00:00,53.6,-7.9", "ACME,van7,15/12/2026 10:30:00,53.5,-8", "ACME,van8,15/12/2026 11:00:00,52,-6"})

        Dim f As New frmLiveTracker
        Dim dX, dY As Double
        Dim sName As String = Nothing
        ' Only the name and the easting and northing are kept; sName stays Nothing until the event
        ' fires.
        AddHandler f.eNewtrackerPos, Sub(sN, x, y, sTime, bRecord)
                                         sName = sN : dX = x : dY = y
                                     End Sub
        f.Show()
        ' Checking the box starts tracking. The loop then polls every 100 ms for up to 10 seconds
        ' until the event has delivered a position.
        f.chkTrackerON.Checked = True
        Dim dtEnd As Date = Date.Now.AddSeconds(10)
        Do While sName Is Nothing And Date.Now < dtEnd
            pelritoUtils.pauseForMilliSecs(100)
        Loop
        ' Tracking is switched off before the asserts, so no further positions arrive while they
        ' run.
        f.chkTrackerON.Checked = False
        Assert.Equal("van7", sName)
        Assert.Equal("15/12/2026 10:30:00", f.txtTimeStamp.Text)
        ' The third argument is decimal places, so the projected point must match the false origin
        ' to within 0.001 m.
        Assert.Equal(600000, dX, 3)
        Assert.Equal(750000, dY, 3)
        CloseAllForms()
    End Sub

End Class
