' Loads the application's stored configuration into a settings screen, together with lists of
' users, projections and coordinate systems. MyInit is the entry point that drives setup: it
' applies per-install styling and visibility, fills every control from GetConfigSetting, checks
' the system tables, then shows the first tab. LoadSettings fills the projection and
' coordinate-system combos from files in the Resources folder before it restores their saved text.
' The login-required option is kept as a marker file beside the application rather than as a
' config value. Loading also writes a browser-emulation registry value for the current user.
Imports System.Data.SQLite
Imports System.IO
Imports renderVector

Partial Public Class viewSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Controls declared WithEvents so that handlers elsewhere in the class can bind to them with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cboDOCXCombineRelations As System.Windows.Forms.ComboBox
    Friend WithEvents chkOSMM As System.Windows.Forms.CheckBox
    Friend WithEvents chkDXFAppendGeomType As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtSHPFEATUREFIELD As System.Windows.Forms.TextBox
    Friend WithEvents chkMapServer As System.Windows.Forms.CheckBox
    Friend WithEvents chkQUICKJFLDRAG As System.Windows.Forms.CheckBox
    Friend WithEvents lnkDeleteInactiveUsers As System.Windows.Forms.LinkLabel

    ''' <summary>
    ''' Only tooltips are attached here; settings are loaded later, when the host calls MyInit.
    ''' </summary>
    Private Sub viewSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        AddToolTIps(sender)

    End Sub

    ''' <summary>
    ''' Adds one entry to cboUsers for each subfolder of sUserDataFolder, using the folder's own
    ''' name. For example, C:\Data\Users\jsmith adds "jsmith".
    ''' </summary>
    Private Sub LoadUsersFromFolder(ByVal sUserDataFolder As String)

        Dim aUserFolders() As String = Directory.GetDirectories(sUserDataFolder)

        For Each s As String In aUserFolders

            Dim newItem As String = Path.GetFileName(s)

            ' A name already in the list, whether from the database or from an earlier call, is
            ' not added a second time.
            If Not cboUsers.Items.Contains(newItem) Then

                cboUsers.Items.Add(newItem)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds cboUsers from the database user list and ends it with the "&lt; Add New User &gt;"
    ''' entry.
    ''' </summary>
    Private Sub LoadUsersCombo()

        cboUsers.Items.Clear()

        Try

            Dim dba As New pelritoDBaccess("")

            Dim aTeam As List(Of pelritoDBaccess.clsUser) = dba.GetUserList(True)

            For Each u In aTeam
                cboUsers.Items.Add(u.sName)
            Next

            ' The add-new entry always comes last, after all real user names.
            cboUsers.Items.Add("< Add New User >")

        Catch ex As Exception

            ' If the user list can't be read, the "< Add New User >" entry is never added, so the
            ' combo keeps only the names added before the failure. The error text is stored in the
            ' warning label's Tag, where other handlers can show it.
            lblNoAccessWarning.Tag = ex.Message

            lblNoAccessWarning.Visible = True

            ' Moves the warning to sit directly below GroupBox4.
            lblNoAccessWarning.Top = GroupBox4.Top + GroupBox4.Height

        End Try

    End Sub

    ''' <summary>
    ''' Any failure is only printed to the debug output, so opening the settings screen never stops
    ''' because of table validation.
    ''' </summary>
    Private Sub ValidateSystemTables()

        'auto check - single table is validated and no prompt is invovled

        Try

            Dim dba As New pelritoDBaccess("")

            dba.ValidateSystemTables()

        Catch ex As Exception

            Debug.Print(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The three built-in systems are added first, so they stay available even when the Resources
    ''' folder is missing. Each .dat file in that folder then adds one more entry, named after the
    ''' file without its extension.
    ''' </summary>
    Private Sub LoadCoordSysList()

        cboCaptureCoordSys.Items.Clear()
        'always have these
        cboCaptureCoordSys.Items.Add("Integrated UK OSTN02")
        cboCaptureCoordSys.Items.Add("Integrated Ireland 75")
        cboCaptureCoordSys.Items.Add("Integrated Ireland ITM")

        Dim sResFolder As String = getMyDaldarixFolder() & "\Resources"

        ' With no Resources folder the list holds only the three built-in entries, and a saved
        ' GPSCOORDSYS value that names another entry can't match any item.
        If Not Directory.Exists(sResFolder) Then Exit Sub

        Dim sFiles() As String = GetFilesAnyCase(sResFolder, "*.dat")

        'assumes the from and to names are the same - OK for now
        For Each f As String In sFiles

            Dim sName As String = Path.GetFileNameWithoutExtension(f)
            cboCaptureCoordSys.Items.Add(sName)

        Next

    End Sub


    ''' <summary>
    ''' Lists the .prj file names in Resources, without extensions. The combo is left empty if the
    ''' folder is missing.
    ''' </summary>
    Private Sub LoadProjectionList()

        cboProjections.Items.Clear()

        Dim sResFolder As String = getMyDaldarixFolder() & "\Resources"

        If Not Directory.Exists(sResFolder) Then Exit Sub

        Dim sFiles() As String = GetFilesAnyCase(sResFolder, "*.prj")

        'assumes the from and to names are the same - OK for now
        For Each f As String In sFiles

            Dim sName As String = Path.GetFileNameWithoutExtension(f)
            cboProjections.Items.Add(sName)

        Next

    End Sub


    ''' <summary>
    ''' Same as LoadProjectionList, but reads the .mif files that fill the MapInfo projection combo.
    ''' </summary>
    Private Sub LoadProjectionListMapinfo()

        cboProjectionsMapinfo.Items.Clear()

        Dim sResFolder As String = getMyDaldarixFolder() & "\Resources"

        If Not Directory.Exists(sResFolder) Then Exit Sub

        Dim sFiles() As String = GetFilesAnyCase(sResFolder, "*.mif")

        'assumes the from and to names are the same - OK for now
        For Each f As String In sFiles

            Dim sName As String = Path.GetFileNameWithoutExtension(f)
            cboProjectionsMapinfo.Items.Add(sName)

        Next

    End Sub
    ''' <summary>
    ''' The iFunc argument picks the action: 1 writes the marker file and 0 deletes it. Any other
    ''' value, such as the -1 that LoadSettings passes, changes nothing and only checks the file. In
    ''' every case the result tells whether the marker file exists after the action.
    ''' </summary>
    Private Function LoginRequiredMarker(ByVal iFunc As Integer) As Boolean

        'use retrieve to check on startup - works well
        'use write and delete when checkbox is used

        Dim sMarker As String = getAppPath() & "\LoginReq.txt"

        ' After a write the result is True as long as the file could be created, and after a
        ' delete it is False as long as the delete worked. So the return value shows the real
        ' state of the file, not just the request.
        If iFunc = 1 Then

            'write marker
            WriteCompleteFile(sMarker, "Activated")

        ElseIf iFunc = 0 Then

            'delete marker
            DeleteFile(sMarker)

        End If

        'return if it exists or not
        If File.Exists(sMarker) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Restores every control from the config store. Most flags are checked only when the stored
    ''' value is exactly "1", so a missing or empty setting leaves them unchecked.
    ''' </summary>
    Private Sub LoadSettings()

        txtCompany.Text = GetConfigSetting("COMPANY")
        txtKey.Text = GetConfigSetting("KEY")

        If GetConfigSetting("AUTOSTART") = "1" Then
            chkAutoStart.Checked = True
        Else
            chkAutoStart.Checked = False
        End If

        If GetConfigSetting("ACTIVESYNC") = "1" Then
            chkActiveSync.Checked = True
        Else
            chkActiveSync.Checked = False
        End If

        If GetConfigSetting("CLOUDSYNC") = "1" Then
            chkCloudSync.Checked = True
        Else
            chkCloudSync.Checked = False
        End If

        If LoginRequiredMarker(-1) Then
            chkLoginReq.Checked = True
        Else
            chkLoginReq.Checked = False
        End If

        txtFTPinterval.Text = GetConfigSetting("FTPCHECKINTERVAL")
        ' If no interval is stored, the box shows 5.
        If txtFTPinterval.Text = "" Then txtFTPinterval.Text = "5"

        cboExportFormat.SelectedIndex = ToInt(GetConfigSetting("AUTOEXPORT"))

        Dim sPhotoExp As String = GetConfigSetting("EXPORTPHOTO")

        ' An empty setting counts as LIBRARY, so the inbox option is selected by default. Any
        ' other unknown value leaves all three photo options as they were.
        If sPhotoExp = "LIBRARY" Or sPhotoExp = "" Then
            optPhotoInbox.Checked = True
        End If

        If sPhotoExp = "WITHJOB" Then
            optPhotoCopy.Checked = True
        End If

        If sPhotoExp = "SPECIFIC" Then
            optPhotoCopySpecific.Checked = True
        End If

        txtPhotoSpecific.Text = GetConfigSetting("EXPORTPHOTOSPECIFIC")

        txtCSVfeature.Text = GetConfigSetting("IMPORTCSVFEATURE")

        txtSHPFEATUREFIELD.Text = GetConfigSetting("SHPFEATUREFIELD")

        txtCSVFOID.Text = GetConfigSetting("IMPORTCSVFOIDFIELD")

        txtAutoBkgnd.Text = GetConfigSetting("DYNOMAPFOLDER")

        txtDOCXFileNameField.Text = GetConfigSetting("DOCXFILENAMEFIELD")

        txtPrintRes.Text = GetConfigSetting("JPGPRINTSIZE")

        txtSingleDOCX.Text = GetConfigSetting("USESINGLEDOC")

        txtAdminEmail.Text = GetConfigSetting("ADMINEMAIL")
        txtIIS.Text = GetConfigSetting("IISROOT")
        txtServerURL.Text = GetConfigSetting("IISSERVERURL")

        txtLicenseEmailAddress.Text = GetConfigSetting("LICENSEEMAIL")

        If GetConfigSetting("EXPORTPHOTOPATH") = "1" Then
            chkPhotoFullPath.Checked = True
        Else
            chkPhotoFullPath.Checked = False
        End If

        If GetConfigSetting("SEPARATECSV") = "1" Then
            chkSeparateCSV.Checked = True
        Else
            chkSeparateCSV.Checked = False
        End If

        If GetConfigSetting("ZIPPEDASSIGNMENTS") = "1" Then
            chkZipAssignments.Checked = True
        Else
            chkZipAssignments.Checked = False
        End If


        If GetConfigSetting("ASSIGNMENTPHOTOS") = "1" Then
            chkAssignmentPhotos.Checked = True
        Else
            chkAssignmentPhotos.Checked = False
        End If

        If GetConfigSetting("AUDITEDASSIGNMENTS") = "1" Then
            chkAudited.Checked = True
        Else
            chkAudited.Checked = False
        End If


        If GetConfigSetting("SHPTIMESASDATES") = "1" Then
            chkDateTimes.Checked = True
        Else
            chkDateTimes.Checked = False
        End If

        If GetConfigSetting("FULLCOMMITLOGGING") = "1" Then
            chkLogVerbose.Checked = True
        Else
            chkLogVerbose.Checked = False
        End If

        If GetConfigSetting("IMPORTLOGSTODB") = "1" Then
            ChkCommitGPSTracks.Checked = True
        Else
            ChkCommitGPSTracks.Checked = False
        End If

        If GetConfigSetting("FEATUREAUTOEXPORT") = "1" Then
            chkFeatureControlledExport.Checked = True
        Else
            chkFeatureControlledExport.Checked = False
        End If

        If GetConfigSetting("QUICKJFLIMPORT") = "1" Then
            chkQUICKJFLDRAG.Checked = True
        Else
            chkQUICKJFLDRAG.Checked = False
        End If


        ' This setting works the other way round: it is checked unless the stored value is exactly
        ' "0", so a missing setting leaves it on. RUN100 and MAINTAINDB follow the same rule.
        If GetConfigSetting("COMMITONLYEDITS") = "0" Then
            chkCommitOnlyEdits.Checked = False
        Else
            chkCommitOnlyEdits.Checked = True
        End If

        If GetConfigSetting("SKIPREADONLYFIELDS") = "1" Then
            chkSkipReadonly.Checked = True
        Else
            chkSkipReadonly.Checked = False
        End If

        If GetConfigSetting("RUN100") = "0" Then
            chk100.Checked = False
        Else
            chk100.Checked = True
        End If


        ' This flag is compared with the text "True", not "1", so it must be saved in that form.
        If GetConfigSetting("PREMIUMWMS") = "True" Then
            chkOSMM.Checked = True
        Else
            chkOSMM.Checked = False
        End If

        txtWebMetrics.Text = GetConfigSetting("WEBMETRICS")

        txtPhotoOnlinePath.Text = GetConfigSetting("PHOTOONLINEURL")

        ' This can only set the box; if MGISS isn't "1", the box keeps whatever state it already
        ' had.
        If GetConfigSetting("MGISS") = "1" Then
            chkMGISS.Checked = True
        End If

        ' The three lists must be filled before the saved selections are assigned to the combos'
        ' Text below.
        LoadProjectionList()

        LoadProjectionListMapinfo()

        LoadCoordSysList()

        LoadProxySettings()

        cboProjections.Text = GetConfigSetting("GPSPROJECTION")
        cboProjectionsMapinfo.Text = GetConfigSetting("GPSMAPINFOPROJECTION")
        cboCaptureCoordSys.Text = GetConfigSetting("GPSCOORDSYS")

        txtExportFolder.Text = GetConfigSetting("EXPORTSPECIFIEDFOLDER")

        txtServer.Text = GetConfigSetting("TRACKERSERVER")

        If GetConfigSetting("MAINTAINDB") = "0" Then
            chkKeepMDB.Checked = False
        Else
            chkKeepMDB.Checked = True
        End If


        GroupBox1.Text = "General Settings (v " & getAppVer() & ")"

        Dim sPath As String = getAppPath()

        ' Keeps only the last 40 characters of a long path, so the link stays short. For example,
        ' a 55-character path is cut from index 15 and then shown with "..." in front.
        If sPath.Length > 40 Then
            sPath = sPath.Substring(sPath.Length - 40)
        End If

        lnkAppFolder.Text = "..." & sPath

        txtDataFolder.Text = GetConfigSetting("DESKTOPDATAFOLDER")
        txtImageLibrary.Text = GetConfigSetting("DESKTOPIMAGEFOLDER")
        txtFormsFolder.Text = GetConfigSetting("DESKTOPFORMSFOLDER")

        cboTextLayering.SelectedIndex = ToInt(GetConfigSetting("DXFLAYERINGMODE"))

        txtDXFTextHeight.Text = GetConfigSetting("DXFTEXTHEIGHT")

        If GetConfigSetting("DESKTOPVIEWER") = "1" Then
            chkViewMode.Checked = True
        Else
            chkViewMode.Checked = False
        End If


        If GetConfigSetting("DXFBATCH") = "1" Then
            chkDXFBatch.Checked = True
        Else
            chkDXFBatch.Checked = False
        End If

        If GetConfigSetting("APPENDDXFGEOMTYPE") = "1" Then
            chkDXFAppendGeomType.Checked = True
        Else
            chkDXFAppendGeomType.Checked = False
        End If

        If GetConfigSetting("DISABLECLOUD") = "1" Then
            chkDisableCloud.Checked = True
        Else
            chkDisableCloud.Checked = False
        End If

        If GetConfigSetting("DISABLERETRIEVE") = "1" Then
            chkDisableRetrieve.Checked = True
        Else
            chkDisableRetrieve.Checked = False
        End If

        If GetConfigSetting("SERVERMODE") = "1" Then
            chkServerMode.Checked = True
        Else
            chkServerMode.Checked = False
        End If

        If GetConfigSetting("AUTOMATEDSERVERMODE") = "1" Then
            chkAutomatedServer.Checked = True
        Else
            chkAutomatedServer.Checked = False
        End If

        If GetConfigSetting("AUTOMATEDMAPSERVERMODE") = "1" Then
            chkMapServer.Checked = True
        Else
            chkMapServer.Checked = False
        End If

        If GetConfigSetting("OSK") = "1" Then
            chkOSK.Checked = True
        Else
            chkOSK.Checked = False
        End If

        If GetConfigSetting("SKIPIMAGEDOWNLOAD") = "1" Then
            chkHostPhotos.Checked = True
        Else
            chkHostPhotos.Checked = False
        End If

        If GetConfigSetting("FINDIMAGESONLINE") = "1" Then
            chkFindPhotosOnline.Checked = True
        Else
            chkFindPhotosOnline.Checked = False
        End If

        If GetConfigSetting("SECUREFTP") = "1" Then
            chkSFTP.Checked = True
        Else
            chkSFTP.Checked = False
        End If

        If GetConfigSetting("PACKAGEDFORMS") = "1" Then
            chkPackagedFormPublish.Checked = True
        Else
            chkPackagedFormPublish.Checked = False
        End If

        If GetConfigSetting("SENDASSIGNMENTEMAIL") = "1" Then
            chkEmailAssignments.Checked = True
        Else
            chkEmailAssignments.Checked = False
        End If

        If GetConfigSetting("COPYASSIGNMENTSTOINBOX") = "1" Then
            chkAddAssignmentsToInbox.Checked = True
        Else
            chkAddAssignmentsToInbox.Checked = False
        End If

        If GetConfigSetting("SENDARRIVALNOTIFICATION") = "1" Then
            chkEmailOnReceive.Checked = True
        Else
            chkEmailOnReceive.Checked = False
        End If

        If GetConfigSetting("SENDCOMPLETEDNOTIFICATION") = "1" Then
            chkEmailOnReceiveComplete.Checked = True
        Else
            chkEmailOnReceiveComplete.Checked = False
        End If

        If GetConfigSetting("DOCXWARNOVERWRITE") = "1" Then
            chkDOCXOverwriteWarning.Checked = True
        Else
            chkDOCXOverwriteWarning.Checked = False
        End If

        cboDOCXCombineRelations.SelectedIndex = ToInt(GetConfigSetting("DOCXCOMBINERELATIONS"))

        If GetConfigSetting("PUBLISHUI") = "1" Then
            chkPublishUI.Checked = True
        Else
            chkPublishUI.Checked = False
        End If

        txtAutoAssignment.Text = GetConfigSetting("AUTOASSIGNMENTQUERY")

        txtValidateFoid.Text = GetConfigSetting("VALIDATEFOIDFIELD")

        If GetConfigSetting("DEDICATEDPP") = "1" Then
            chkDedicatedPP.Checked = True
        Else
            chkDedicatedPP.Checked = False
        End If

        txtPPin.Text = GetConfigSetting("PPIN")
        txtPPout.Text = GetConfigSetting("PPOUT")
        ' Double quotes are stored as two single quotes, so they are turned back into Chr(34) for
        ' display.
        txtMidMifHeader.Text = GetConfigSetting("MIDMIFHEADER").Replace("''", Chr(34))

        ' When nothing is stored, a built-in MIF CoordSys header is shown instead.
        If txtMidMifHeader.Text = "" Then
            txtMidMifHeader.Text = "CoordSys Earth Projection 8, 79, " & Chr(34) & "m" & Chr(34) & ", -2, 49, 0.9996012717, 400000, -100000 Bounds (-7845061.1011, -15524202.1641) (8645061.1011, 4470074.53373)"
        End If

        cboSRID.Text = GetConfigSetting("SRID")

        ' Read with pelritoUtils.GetSetting from the K-OVERLAY.TXT file in the Daldarix folder,
        ' not from the main config.
        txtMapping.Text = pelritoUtils.GetSetting("ALTERNATIVEFOLDER", getMyDaldarixFolder() & "\K-OVERLAY.TXT", -1)

        ' Runs every time the settings load, so the registry value is written again on each load.
        mkBrowserCompatible()

    End Sub

    ''' <summary>
    ''' Must run before LoadSettings, since it only changes colours and visibility, not the values
    ''' in the controls.
    ''' </summary>
    Private Sub PersonaliseMe()

        'alter as necessary
        If isELTARELConsole() Then
            btnExchange.BackColor = GetHeroColor()
            btnGPS.BackColor = GetHeroColor()
            btnGeneral.BackColor = GetHeroColor()
            btnUsers.BackColor = GetHeroColor()
            btnSave.BackColor = GetHeroColor()
        End If

        Dim sMe As String = GetConfigSetting("COMPANY")

        ' When the stored company name starts with this prefix (case ignored), the server-mode
        ' checkbox and the IIS, server URL and web metrics fields are shown. Otherwise they keep
        ' their designer visibility.
        If sMe.ToUpper.StartsWith("BRIRERA") = True Then

            chkServerMode.Visible = True
            Label29.Visible = True
            txtIIS.Visible = True
            Label30.Visible = True
            txtServerURL.Visible = True
            Label42.Visible = True
            txtWebMetrics.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' The order matters: styling first, then the control values, then table validation, and the
    ''' first tab is shown last.
    ''' </summary>
    Public Sub MyInit()

        PersonaliseMe()
        LoadSettings()
        ValidateSystemTables()

        ShowTabs(1)

    End Sub

    ''' <summary>
    ''' Writes a DWORD value under the current user's FEATURE_BROWSER_EMULATION key, naming the
    ''' executable as the value name. This sets the rendering mode that the embedded web browser
    ''' control uses in that process.
    ''' </summary>
    Private Sub mkBrowserCompatible()

        Try
            'mkBrowserCompatible with IE 11
            Dim nVer As Integer = 11001 'IE 9 = 9999

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", _
                                  "k-Desktop.exe", nVer)
        Catch ex As Exception
            ' If the registry write fails, the error is not raised; a warning label is shown
            ' instead, and loading the settings goes on.
            lblBrowserErr.Visible = True
        End Try

    End Sub


End Class
