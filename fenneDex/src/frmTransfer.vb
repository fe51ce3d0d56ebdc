' A Windows form that copies files from a cloud FTP account into a local folder. Clicking the
' button arms Timer1, and each tick disarms it and runs one transfer. The transfer connects, lists
' the source, downloads each non-.TMP file and shows a running count. When chkAuto is checked it
' re-arms the timer, on success or failure, so retrieval repeats.
Imports System.IO
Public Class frmTransfer


    Private Sub AddProgress(sMsg As String)
        lblStatus.Text = sMsg
        ' The transfer runs on the UI thread inside the timer tick, so Refresh forces the label to
        ' repaint before the next step.
        lblStatus.Refresh()
    End Sub


    Private Sub FTPProgrss(sMsg As String)
        AddProgress(sMsg)
    End Sub


    ''' <summary>
    ''' Returns -1 if the source contains a colon, the target lacks one, or connecting, listing or
    ''' any download fails; otherwise it returns n, which stays 0.
    ''' </summary>
    Private Function TransferFromCloud(sAccount As String, sSource As String, sTarget As String) As Integer
        Dim n As Integer = 0
        Dim ftp As kmtIFTP
        Dim list As List(Of String)
        Dim iTotalFiles, iCountDown, iX As Integer
        Dim localpath, sExt As String

        If sSource.Contains(":") Then Return -1
        If sTarget.Contains(":") = False Then Return -1

        AddProgress("Starting Cloud Retrieval")

        ftp = New kmtIFTP
        ftp.ReadConfigFromSettings()
        ftp.Configure("", sAccount, "", 0)

        ' Both progress and error messages from the FTP object end up in lblStatus.
        AddHandler ftp.eProgressMessage, AddressOf FTPProgrss
        AddHandler ftp.eErrorMessage, AddressOf FTPProgrss

        If ftp.connect(True) = False Then
            If chkAuto.Checked = True Then Timer1.Enabled = True
            Return -1
        End If

        list = ftp.GetFileList(sSource)
        If list Is Nothing Then
            If chkAuto.Checked = True Then Timer1.Enabled = True
            Return -1
        End If

        iTotalFiles = list.Count
        lblCount.Text = iTotalFiles.ToString & " Files to download"
        lblCount.Refresh()

        iCountDown = 0
        iX = 0

        localpath = sTarget

        For Each s As String In list
            Dim delete As Boolean = True

            ' Skipped .TMP files are still in the total but not in the count, so with 2 of 5
            ' skipped the label ends at 3/5.
            If System.IO.Path.GetExtension(s).ToUpper = ".TMP" Then
                Continue For
            End If

            Dim target As String = localpath & "\" & System.IO.Path.GetFileName(s)

            sExt = System.IO.Path.GetExtension(s).ToUpper

            ' A failed download stops the loop, and files already fetched are kept.
            If ftp.RetrieveFromFTP(s, target, delete) = False Then
                If chkAuto.Checked = True Then
                    Timer1.Enabled = True
                End If
                Return -1
            End If

            pauseForSecs(0.1) 'give the program time to rest

            iCountDown = iCountDown + 1
            lblCount.Text = iCountDown & "/" & iTotalFiles
            lblCount.Refresh()
        Next

        RemoveHandler ftp.eProgressMessage, AddressOf FTPProgrss
        RemoveHandler ftp.eErrorMessage, AddressOf FTPProgrss
        AddProgress("Cloud Retrieval Complete")

        If chkAuto.Checked = True Then
            Timer1.Enabled = True
        End If

        Return n
    End Function

    Private Sub btnTransferFromCloud_Click(sender As Object, e As EventArgs) Handles btnTransferFromCloud.Click
        Timer1.Enabled = True
    End Sub

    Private Sub chkAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuto.CheckedChanged
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling first stops another tick from starting a second transfer while this one is
        ' running.
        Timer1.Enabled = False
        TransferFromCloud(txtAccount.Text, txtSource.Text, txtTarget.Text)
    End Sub
End Class
