''' <summary>
''' Publishes the current job's features. Loading the form lists the job's feature classes as
''' checkable items. PublishJob exports the job to shapefiles in a staging folder and zips the files
''' of each checked feature into its own package. It deletes the files of unchecked features and
''' then uploads every ZIP in that folder over FTP. All progress, including FTP events, is written
''' to one list box.
''' </summary>
Public Class frmPublish2


    Private Sub panelKelly_Paint(sender As Object, e As PaintEventArgs) Handles panelKelly.Paint

    End Sub

    Private Sub FTPprogress(sMsg As String)
        AddProgressMsg(sMsg)
    End Sub


    ''' <summary>
    ''' Each file named sFeature with any extension is renamed to carry the upper-cased COMPANY
    ''' setting as a prefix before it is added. For example, Roads.shp becomes ABC-Roads.shp when
    ''' the company is "abc". The package name's "-Package" suffix keeps it from matching the
    ''' pattern.
    ''' </summary>
    Private Function ZipSHPComponets(ByVal sTempSHPFolder As String, ByVal sFeature As String) As Boolean
        Dim sZip As String = ""
        AddProgressMsg("Zipping " & sFeature)

        '++ VV3.8.3 - add prefix to filename with company name
        Dim sCompany As String = kmtUtils.GetConfigSetting("COMPANY").ToUpper
        Dim sZipPackage As String = sTempSHPFolder & "\" & sFeature & "-Package.ZIP"

        Try
            Using myZip As New Ionic.Zip.ZipFile(sZipPackage)

            '++ VV3.8.3 GPLv03 added in the All files task.
            Dim ssArr() As String = IO.Directory.GetFiles(sTempSHPFolder, sFeature & ".*")

            For Each s As String In ssArr

                '++ VV3.8.3
                Dim sNewName As String = IO.Path.GetDirectoryName(s) & "\" & sCompany & "-" & IO.Path.GetFileName(s)
                kmtUtils.RenameFile(s, sNewName)
                ' Entries go to the archive root, with no folder paths.
                myZip.AddFile(sNewName, "\")

            Next
            myZip.Save()
            End Using
        Catch ex As Exception
            AddProgressMsg("Zipping " & sFeature & " failed: " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns False when there is no ZIP or connect(True) fails. It also stops and returns False
    ''' at the first file whose send fails or throws, so any later files are not sent. Each exit
    ''' after a successful connect calls connect(False).
    ''' </summary>
    Private Function PublishFolder(ByVal sTempSHPFolder As String) As Boolean


        ' --- Find all Zip files in Feature Staging Area ---
        Dim ssArr() As String = IO.Directory.GetFiles(sTempSHPFolder, "*.ZIP")
        If ssArr.Count < 1 Then
            Return False
        End If

        ' --- Start FTP transfers of All files  ---
        Dim ftp As New kmtIFTP
        ' Progress and error messages from the FTP object both go to the list box.
        AddHandler ftp.eProgressMessage, AddressOf FTPprogress
        AddHandler ftp.eErrorMessage, AddressOf FTPprogress
        ftp.ReadConfigFromSettings()

        If Not ftp.connect(True) Then
            Return False
        End If

        For Each f As String In ssArr
            AddProgressMsg("Transferring " & IO.Path.GetFileNameWithoutExtension(f))
            Try
                Dim iRef As Integer = 0
                If Not ftp.SendToFTP(f, "/public/" & IO.Path.GetFileName(f), False) Then
                    ftp.connect(False)
                    Return False
                End If
            Catch ex As Exception
                ftp.connect(False)
                Return False
            End Try
        Next

        ftp.connect(False)
        Return True
    End Function

    ''' <summary>
    ''' "*" is a reset marker: it clears the list and writes the opening line in place of a message.
    ''' Other messages are appended and scrolled into view.
    ''' </summary>
    Private Sub AddProgressMsg(ByVal sMsg As String)
        If sMsg = "*" Then
            lstProgress.Items.Clear()
            lstProgress.Items.Add("Starting Publish process...")
        Else
            lstProgress.Items.Add(sMsg)
            lstProgress.TopIndex() = lstProgress.Items.Count - 1
        End If

        ' Refresh repaints straight away, because the publish work runs in the click handler and
        ' the list would not redraw until it finished.
        lstProgress.Refresh()
    End Sub

    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click
        PublishJob(kmtUtils.GetConfigSetting("CURRENTJOB"))
    End Sub

    ' The checked features of the job sJFLfilename, each as a zipped shapefile package to /public/.
    Friend Sub PublishJob(sJFLfilename As String)
        AddProgressMsg("*")

        '++ GPLv03 2019-20
        AddProgressMsg("Exporting..")
        Dim sExportFolder = kmtUtils.GetMyDaldarixDesktopDataFolder & "\OutboxStagingArea\DataPackages"
        IO.Directory.CreateDirectory(sExportFolder)
        ' The folder is emptied so that only this run's export is zipped and uploaded.
        kmtUtils.DeleteFiles(sExportFolder, "*.*")
        Dim oSHP As New fenneDex.JFLtoSHP
        Dim iOut As Integer = oSHP.ConvertJFLtoSHP(sJFLfilename, sExportFolder, True)
        oSHP = Nothing



        ' for each feaure in the chkedFeatures:
        '   zip the features shp, shx etc to a .zip file
        For i As Integer = 0 To chkedFeatures.Items.Count - 1
            Dim ss As String = chkedFeatures.Items(i)

            ' Indeterminate items count as checked, because only Unchecked is excluded.
            If chkedFeatures.GetItemCheckState(i) <> CheckState.Unchecked Then
                ZipSHPComponets(sExportFolder, ss)
            Else
                ' Files of unchecked features are removed so that no ZIP or stray file from them
                ' is uploaded.
                kmtUtils.DeleteFiles(sExportFolder, ss & ".*")
            End If
        Next



        If PublishFolder(sExportFolder) Then
            AddProgressMsg("Publishing Complete")
        Else
            AddProgressMsg("Publishing failed")
        End If
    End Sub

    Private Sub chkPublishVideos_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub chkPublishEdge_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub chkEdgeReflect_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub frmPublish2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '--- Build the list of features in the export range ---
        Dim sJFL As String = kmtUtils.GetConfigSetting("CURRENTJOB")
        Dim ex As New ExportHelper
        ' The item texts are the feature names that PublishJob later uses as file-name patterns in
        ' the export folder.
        Dim list As System.Collections.Generic.List(Of ExportHelper.ClassSummaryType) = ex.ExtractClassList(sJFL)
        chkedFeatures.Items.Clear()
        For Each cs In list
            chkedFeatures.Items.Add(cs.sClass)
        Next

    End Sub
End Class
