' Handles the events of a settings user control whose options are kept as named config keys
' through pelritoUtils. SaveSettings reads the option controls and writes them out, with check
' boxes stored as "1" or "0" and combo boxes stored by index or by text, while LoadProxySettings
' reads one group back into its controls. ShowTabs switches pages: it hides all group boxes, then
' shows and stacks the boxes for one page, and AdjustForSmallScreen moves boxes that overflow into
' a second column. The users page reads and writes user records through pelritoDBaccess;
' cboUsers.Tag holds the name as selected, and the visibility of lblNoAccessWarning blocks edits.
' Other handlers launch helper programs, download Apps.zip over FTP while showing progress in the
' link's own text, and send key requests and messages through the tracker e-mail helper.
#Region "        IMPORTS "

Imports System.Data.OleDb
Imports pelritoDesktopCoordSys
Imports System.Net.Mail
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.OleDb.OleDbConnection
Imports System.Data.SqlClient


#End Region 'IMPORTS

Partial Public Class viewSettings
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Writes each option straight from its control with no validation, so text fields such as
    ''' FTPCHECKINTERVAL or JPGPRINTSIZE are stored exactly as typed, empty text included. The keys
    ''' are written one after another, so a failure partway through leaves the earlier keys already
    ''' saved.
    ''' </summary>
    Sub SaveSettings()
        pelritoUtils.SetConfigSetting("COMPANY", txtCompany.Text)
        pelritoUtils.SetConfigSetting("KEY", txtKey.Text)
        pelritoUtils.SetConfigSetting("AUTOSTART", IIf(chkAutoStart.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("ACTIVESYNC", IIf(chkActiveSync.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("CLOUDSYNC", IIf(chkCloudSync.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("LICENSEEMAIL", txtLicenseEmailAddress.Text)
        pelritoUtils.SetConfigSetting("FTPCHECKINTERVAL", txtFTPinterval.Text)

        'photo export options
        If optPhotoInbox.Checked Then pelritoUtils.SetConfigSetting("EXPORTPHOTO", "LIBRARY")
        ' The three options are tested independently. If none is checked, EXPORTPHOTO is not
        ' written and keeps whatever value it already had. EXPORTPHOTOSPECIFIC is saved whichever
        ' option is chosen.
        If optPhotoCopy.Checked Then pelritoUtils.SetConfigSetting("EXPORTPHOTO", "WITHJOB")
        If optPhotoCopySpecific.Checked Then pelritoUtils.SetConfigSetting("EXPORTPHOTO", "SPECIFIC")
        pelritoUtils.SetConfigSetting("EXPORTPHOTOSPECIFIC", txtPhotoSpecific.Text)

        ' The index is stored as text, so "-1" is written when no format is selected. The stored
        ' number is a position in cboExportFormat's list, so reordering the items changes what
        ' existing stored values mean.
        pelritoUtils.SetConfigSetting("AUTOEXPORT", cboExportFormat.SelectedIndex.ToString)
        pelritoUtils.SetConfigSetting("EXPORTPHOTOPATH", IIf(chkPhotoFullPath.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("SEPARATECSV", IIf(chkSeparateCSV.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("ZIPPEDASSIGNMENTS", IIf(chkZipAssignments.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("ASSIGNMENTPHOTOS", IIf(chkAssignmentPhotos.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("AUDITEDASSIGNMENTS", IIf(chkAudited.Checked, "1", "0"))


        pelritoUtils.SetConfigSetting("IMPORTCSVFEATURE", txtCSVfeature.Text)
        pelritoUtils.SetConfigSetting("SHPFEATUREFIELD", txtSHPFEATUREFIELD.Text)
        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", txtCSVFOID.Text)

        ' Projection and coordinate-system choices are saved by their displayed text rather than
        ' by position, so the order of these lists does not affect what is stored.
        pelritoUtils.SetConfigSetting("GPSPROJECTION", cboProjections.Text)
        pelritoUtils.SetConfigSetting("GPSMAPINFOPROJECTION", cboProjectionsMapinfo.Text)
        pelritoUtils.SetConfigSetting("DYNOMAPFOLDER", txtAutoBkgnd.Text)
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", cboCaptureCoordSys.Text)

        pelritoUtils.SetConfigSetting("EXPORTSPECIFIEDFOLDER", txtExportFolder.Text)
        pelritoUtils.SetConfigSetting("TRACKERSERVER", txtServer.Text)

        pelritoUtils.SetConfigSetting("DESKTOPDATAFOLDER", txtDataFolder.Text)
        pelritoUtils.SetConfigSetting("DESKTOPIMAGEFOLDER", txtImageLibrary.Text)
        pelritoUtils.SetConfigSetting("DESKTOPFORMSFOLDER", txtFormsFolder.Text)
        pelritoUtils.SetConfigSetting("DOCXFILENAMEFIELD", txtDOCXFileNameField.Text)
        pelritoUtils.SetConfigSetting("JPGPRINTSIZE", txtPrintRes.Text)
        pelritoUtils.SetConfigSetting("USESINGLEDOC", txtSingleDOCX.Text)
        pelritoUtils.SetConfigSetting("ADMINEMAIL", txtAdminEmail.Text)
        pelritoUtils.SetConfigSetting("IISROOT", txtIIS.Text)
        pelritoUtils.SetConfigSetting("IISSERVERURL", txtServerURL.Text)
        pelritoUtils.SetConfigSetting("PHOTOONLINEURL", txtPhotoOnlinePath.Text)
        pelritoUtils.SetConfigSetting("WEBMETRICS", txtWebMetrics.Text)
        pelritoUtils.SetConfigSetting("AUTOASSIGNMENTQUERY", txtAutoAssignment.Text)
        pelritoUtils.SetConfigSetting("VALIDATEFOIDFIELD", txtValidateFoid.Text)

        ' PROXYTYPE and DXFLAYERINGMODE receive the integer index itself rather than a string.
        ' LoadProxySettings reads PROXYTYPE back through ToInt.
        pelritoUtils.SetConfigSetting("PROXYTYPE", cboProxy.SelectedIndex)
        pelritoUtils.SetConfigSetting("PROXYSERVER", txtProxyServer.Text)
        pelritoUtils.SetConfigSetting("PROXYPORT", txtProxyPort.Text)
        pelritoUtils.SetConfigSetting("PROXYUSER", txtProxyUser.Text)
        pelritoUtils.SetConfigSetting("PROXYPASS", txtProxyPass.Text)

        pelritoUtils.SetConfigSetting("DXFLAYERINGMODE", cboTextLayering.SelectedIndex)
        pelritoUtils.SetConfigSetting("DXFTEXTHEIGHT", txtDXFTextHeight.Text)
        pelritoUtils.SetConfigSetting("MAINTAINDB", IIf(chkKeepMDB.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("DESKTOPVIEWER", IIf(chkViewMode.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("DXFBATCH", IIf(chkDXFBatch.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("APPENDDXFGEOMTYPE", IIf(chkDXFAppendGeomType.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("DISABLECLOUD", IIf(chkDisableCloud.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("DISABLERETRIEVE", IIf(chkDisableRetrieve.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("PUBLISHUI", IIf(chkPublishUI.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("SERVERMODE", IIf(chkServerMode.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("AUTOMATEDSERVERMODE", IIf(chkAutomatedServer.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("AUTOMATEDMAPSERVERMODE", IIf(chkMapServer.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("SKIPIMAGEDOWNLOAD", IIf(chkHostPhotos.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("FINDIMAGESONLINE", IIf(chkFindPhotosOnline.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("SECUREFTP", IIf(chkSFTP.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("PACKAGEDFORMS", IIf(chkPackagedFormPublish.Checked, "1", "0"))
        ' Each double quote becomes two single quotes before storing. For example, a header ending
        ' in Bounds ("a") is stored ending in Bounds (''a'').
        pelritoUtils.SetConfigSetting("MIDMIFHEADER", txtMidMifHeader.Text.Replace("""", "''"))

        pelritoUtils.SetConfigSetting("SENDASSIGNMENTEMAIL", IIf(chkEmailAssignments.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("COPYASSIGNMENTSTOINBOX", IIf(chkAddAssignmentsToInbox.Checked, "1", "0"))


        pelritoUtils.SetConfigSetting("SENDARRIVALNOTIFICATION", IIf(chkEmailOnReceive.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("SENDCOMPLETEDNOTIFICATION", IIf(chkEmailOnReceiveComplete.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("DOCXWARNOVERWRITE", IIf(chkDOCXOverwriteWarning.Checked, "1", "0"))
        ' Stored as the index in text form, like AUTOEXPORT, so it depends on the order of the
        ' combo items.
        pelritoUtils.SetConfigSetting("DOCXCOMBINERELATIONS", (cboDOCXCombineRelations.SelectedIndex.ToString))

        pelritoUtils.SetConfigSetting("SHPTIMESASDATES", IIf(chkDateTimes.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("IMPORTLOGSTODB", IIf(ChkCommitGPSTracks.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("FULLCOMMITLOGGING", IIf(chkLogVerbose.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("COMMITONLYEDITS", IIf(chkCommitOnlyEdits.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("SKIPREADONLYFIELDS", IIf(chkSkipReadonly.Checked, "1", "0"))

        'added as constant shapefile attribute to identify project type
        pelritoUtils.SetConfigSetting("MGISS", IIf(chkMGISS.Checked, "1", "0"))

        pelritoUtils.SetConfigSetting("FEATUREAUTOEXPORT", IIf(chkFeatureControlledExport.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("QUICKJFLIMPORT", IIf(chkQUICKJFLDRAG.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("SRID", cboSRID.Text)

        pelritoUtils.SetConfigSetting("OSK", IIf(chkOSK.Checked, "1", "0"))
        pelritoUtils.SetConfigSetting("RUN100", IIf(chk100.Checked, "1", "0"))

        'hidden config isage
        pelritoUtils.SetConfigSetting("DEDICATEDPP", IIf(chkDedicatedPP.Checked, "1", "0"))
        ' PPIN and PPOUT are saved even when chkDedicatedPP is off and their boxes are disabled,
        ' so earlier values are kept alongside DEDICATEDPP = 0.
        pelritoUtils.SetConfigSetting("PPIN", txtPPin.Text)
        pelritoUtils.SetConfigSetting("PPOUT", txtPPout.Text)

        ' Unlike the other settings, this value goes through SetSetting into K-OVERLAY.TXT
        ' under GetMyDaldarixFolder rather than into the main config, so it must be read back
        ' from that file.
        pelritoUtils.SetSetting("ALTERNATIVEFOLDER", txtMapping.Text, pelritoUtils.GetMyDaldarixFolder() & "\K-OVERLAY.TXT")
        ' This is the one flag stored as "True" or "False" instead of "1" or "0", so code reading
        ' PREMIUMWMS has to compare against those words.
        pelritoUtils.SetConfigSetting("PREMIUMWMS", IIf(chkOSMM.Checked, "True", "False"))

    End Sub

    Private Sub cboExportFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExportFormat.SelectedIndexChanged

    End Sub

    Private Sub btnShowPin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowPin.Click
        Dim sUser As String = cboUsers.Text
        ' Names of zero or one character are rejected before any PIN is made. The check uses the
        ' combo's typed text, so a name not yet in the list can still get a PIN.
        If sUser.Length < 2 Then
            MessageBox.Show("Invalid Username")
            Exit Sub
        End If

        ' The PIN is computed from the company box as it reads now, unsaved edits included,
        ' together with the user name.
        Dim sPIN As String = pelritoUtils.GeneratePIN(txtCompany.Text, sUser)
        MessageBox.Show("PIN number for user '" & sUser & "' = " & sPIN)
    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub cboProjections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProjections.SelectedIndexChanged

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub txtServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServer.TextChanged

    End Sub

    Private Sub txtFTPinterval_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFTPinterval.TextChanged

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub lnkAppFolder_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAppFolder.LinkClicked
        pelritoUtils.StartNewApp("explorer", pelritoUtils.getAppPath, False, False, False)

    End Sub

    Private Sub txtCSVFOID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCSVFOID.TextChanged

    End Sub

    Private Sub cboUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUsers.SelectedIndexChanged

        ' While the no-access warning is showing, selecting a user loads nothing, and the detail
        ' boxes keep their previous contents.
        If lblNoAccessWarning.Visible Then Exit Sub

        If cboUsers.SelectedItem Is Nothing Then Exit Sub
        ' Tag keeps the name as selected. The save link passes it as the existing name, so the
        ' user can retype cboUsers.Text to rename and the record is still matched by its old name.
        cboUsers.Tag = cboUsers.SelectedItem.ToString

        ' An item starting with "<" is the entry for adding a user. Tag and the detail boxes are
        ' cleared and the new user defaults to active, so the later save passes an empty existing
        ' name together with the typed new one.
        If cboUsers.Tag.ToString.StartsWith("<") Then
            cboUsers.Tag = ""
            cboUsers.Text = ""
            txtUserEmail.Text = ""
            txtUserFolder.Text = ""
            chkUserActive.Checked = True
            LinkSaveUser.Text = "Add User"
            LinkSaveUser.Visible = True
        Else
            LinkSaveUser.Text = "Update User"
            LinkSaveUser.Visible = True
            ' lnkMessage is made visible only in this branch; picking the add entry leaves its
            ' visibility as it was.
            lnkMessage.Visible = LinkSaveUser.Visible

            Dim oDBaccess As New pelritoDBaccess("")
            ' Details are looked up by the Tag name, and the e-mail, folder and active flag
            ' replace anything typed in the detail boxes.
            Dim oUser As pelritoDBaccess.clsUser = oDBaccess.GetUserDetails(cboUsers.Tag.ToString)

            txtUserEmail.Text = oUser.sEmail
            txtUserFolder.Text = oUser.sUserFolder
            chkUserActive.Checked = oUser.bActive
        End If
    End Sub

    ''' <summary>
    ''' The old name identifies which record is meant and the new name is the one it is stored
    ''' under. For the add entry, the old name arrives empty.
    ''' </summary>
    Private Sub UpdateUserDetails(ByVal sExistingUser As String, ByVal sNewUserName As String, ByVal sEmail As String, ByVal sFolder As String, ByVal bActive As Boolean)
        Dim oDBaccess As New pelritoDBaccess("")
        oDBaccess.UpdateUserDetails(sExistingUser, sNewUserName, sEmail, sFolder, bActive)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkSaveUser.LinkClicked
        If lblNoAccessWarning.Visible Then Exit Sub

        ' Text still beginning with "<" is the add-entry placeholder and is never saved as a user
        ' name.
        If cboUsers.Text.StartsWith("<") Then Exit Sub

        ' Tag is the name as selected and Text the name as now typed; when the two differ, that
        ' difference is how a rename reaches the database.
        UpdateUserDetails(cboUsers.Tag, cboUsers.Text, txtUserEmail.Text, txtUserFolder.Text, chkUserActive.Checked)
        ' The list is reloaded after the write so added or renamed users show. The detail boxes
        ' are then cleared and the link hidden until another user is picked; chkUserActive is left
        ' as it was.
        LoadUsersCombo()
        LinkSaveUser.Visible = False
        cboUsers.Text = ""
        txtUserEmail.Text = ""
        txtUserFolder.Text = ""
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProxyPort.TextChanged

    End Sub

    Private Sub cboProxy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProxy.SelectedIndexChanged
        ' Index 0 is the no-proxy choice and disables the four detail boxes. Any other index,
        ' including -1 when nothing is selected, enables them. Their text is kept either way, and
        ' SaveSettings still stores it.
        Dim bEnabled As Boolean = True
        If cboProxy.SelectedIndex = 0 Then bEnabled = False
        txtProxyServer.Enabled = bEnabled
        txtProxyPort.Enabled = bEnabled
        txtProxyUser.Enabled = bEnabled
        txtProxyPass.Enabled = bEnabled
    End Sub

    Private Sub LoadProxySettings()
        ' When this changes the index, cboProxy_SelectedIndexChanged runs, so the detail boxes are
        ' enabled or disabled as a side effect of loading. ComboBox throws
        ' ArgumentOutOfRangeException for a value below -1 or at or past the item count, for
        ' example a stored "5" with three items.
        cboProxy.SelectedIndex = pelritoUtils.ToInt(pelritoUtils.GetConfigSetting("PROXYTYPE"))
        txtProxyServer.Text = pelritoUtils.GetConfigSetting("PROXYSERVER")
        txtProxyPort.Text = pelritoUtils.GetConfigSetting("PROXYPORT")
        txtProxyUser.Text = pelritoUtils.GetConfigSetting("PROXYUSER")
        txtProxyPass.Text = pelritoUtils.GetConfigSetting("PROXYPASS")

    End Sub
    Private Sub lblNoAccessWarning_Click(sender As Object, e As EventArgs) Handles lblNoAccessWarning.Click
        ' Shows the text held in the label's Tag, which is separate from the label's own visible
        ' text.
        MessageBox.Show(lblNoAccessWarning.Tag)
    End Sub

    Private Sub AdjustForSmallScreen()
        ' The second column starts at GroupBox10's top, 10 pixels to its right, and takes its
        ' width. For example, GroupBox10 at Left 140, Width 400 and Top 20 gives a column at Left
        ' 550 starting at Top 20.
        Dim iUpperTop As Integer = GroupBox10.Top
        Dim iUpperLeft As Integer = GroupBox10.Left + GroupBox10.Width + 10
        Dim iUpperWidth As Integer = GroupBox10.Width
        'need to reallocate GeneratePhotos,Proxy and Retrieval Options
        'if total higher than containing form

        If (GroupBox8.Top + GroupBox8.Height) > Me.Height Then
            ' A box moves only when its bottom edge passes the control's height. Each move
            ' advances iUpperTop by the box's height plus a 10-pixel gap, so moved boxes stack
            ' without overlapping. Only GroupBox8 is also resized to the column width.
            GroupBox8.Top = iUpperTop
            GroupBox8.Left = iUpperLeft
            GroupBox8.Width = iUpperWidth
            iUpperTop = iUpperTop + GroupBox8.Height + 10
        End If

        ' GroupBox13 is tested before GroupBox12 even though ShowTabs places 13 below 12. As the
        ' lower box it overflows first, and when both overflow, 13 ends up above 12 in the new
        ' column. When only 13 overflows, 12 stays where ShowTabs put it.
        If (GroupBox13.Top + GroupBox13.Height) > Me.Height Then
            GroupBox13.Top = iUpperTop
            GroupBox13.Left = iUpperLeft
            iUpperTop = iUpperTop + GroupBox13.Height + 10
        End If

        If (GroupBox12.Top + GroupBox12.Height) > Me.Height Then
            GroupBox12.Top = iUpperTop
            GroupBox12.Left = iUpperLeft
            iUpperTop = iUpperTop + GroupBox12.Height + 10
        End If
    End Sub
    ''' <summary>
    ''' Hides all group boxes and the no-access label, then shows only the boxes for the requested
    ''' page. Those boxes are positioned relative to btnGeneral and each other with 10-pixel gaps; a
    ''' page number outside 1 to 4 leaves everything hidden.
    ''' </summary>
    Private Sub ShowTabs(iPage As Integer)
        ' Left 140 places pages beside the menu buttons, and every page's first box takes its top
        ' from btnGeneral.
        Dim iLeft As Integer = 140 'next to menu
        Dim iTop As Integer = btnGeneral.Top 'next to menu

        GroupBox1.Visible = False 'general
        GroupBox2.Visible = False 'ftp
        GroupBox3.Visible = False 'exchange
        GroupBox4.Visible = False 'JDO/GIS/locations
        GroupBox5.Visible = False 'orientation / GPS
        GroupBox6.Visible = False 'antennae
        GroupBox7.Visible = False
        GroupBox8.Visible = False 'photo options
        GroupBox9.Visible = False 'daldaRix Tracker
        GroupBox10.Visible = False 'DOCand USES options
        GroupBox11.Visible = False 'dynomap / AutoFile
        GroupBox12.Visible = False 'PRoxy / Retrieval Options
        GroupBox13.Visible = False 'Watermarked BKgnd
        GroupBox14.Visible = False 'logging options
        GroupBox15.Visible = False 'zip assignments 
        GroupBox16.Visible = False 'projections
        ' The no-access label is hidden on each page switch. The user-editing handlers act only
        ' while it is hidden, so code that wants them blocked has to show it after calling
        ' ShowTabs.
        lblNoAccessWarning.Visible = False 'password

        If iPage = 1 Then
            GroupBox1.Visible = True
            GroupBox1.Top = btnGeneral.Top
            GroupBox1.Left = iLeft

            GroupBox7.Visible = True
            ' A stacked box takes its Top from the box above it (Top plus Height plus 10), so
            ' boxes must be placed in this order. Moving a line above the box it refers to would
            ' read a position that is not yet set.
            GroupBox7.Top = GroupBox1.Top + GroupBox1.Height + 10
            GroupBox7.Left = GroupBox1.Left

            If Not pelritoUtils.isMGISSConsole Then
                GroupBox9.Visible = True
            End If

            ' GroupBox9 is positioned even when isMGISSConsole keeps it hidden, so GroupBox15 can
            ' still take its Left and the column right of GroupBox1 stays reserved.
            GroupBox9.Top = GroupBox1.Top
            GroupBox9.Left = GroupBox1.Left + GroupBox1.Width + 10

            GroupBox15.Visible = True
            GroupBox15.Top = GroupBox7.Top
            GroupBox15.Left = GroupBox9.Left

        ElseIf iPage = 2 Then

            GroupBox4.Visible = True
            GroupBox4.Top = iTop
            GroupBox4.Left = iLeft

            GroupBox14.Visible = True
            GroupBox14.Top = GroupBox4.Top + GroupBox4.Height + 10
            GroupBox14.Left = iLeft

        ElseIf iPage = 3 Then
            GroupBox3.Visible = True
            GroupBox3.Top = iTop
            GroupBox3.Left = iLeft

            GroupBox2.Visible = True
            GroupBox2.Top = GroupBox3.Top + GroupBox3.Height + 10
            GroupBox2.Left = iLeft

            GroupBox8.Visible = True
            GroupBox8.Top = GroupBox2.Top + GroupBox2.Height + 10
            GroupBox8.Left = iLeft

            GroupBox10.Visible = True
            GroupBox10.Top = GroupBox3.Top
            GroupBox10.Left = GroupBox3.Left + GroupBox3.Width + 10

            GroupBox11.Visible = True
            GroupBox11.Top = GroupBox10.Top + GroupBox10.Height + 10
            GroupBox11.Left = GroupBox3.Left + GroupBox3.Width + 10

            GroupBox12.Visible = True
            GroupBox12.Top = GroupBox11.Top + GroupBox11.Height + 10
            GroupBox12.Left = GroupBox11.Left

            GroupBox13.Visible = True
            GroupBox13.Top = GroupBox12.Top + GroupBox12.Height + 10
            GroupBox13.Left = GroupBox12.Left

            ' Runs last on this page because it compares the final bottoms set above with the
            ' control's height.
            AdjustForSmallScreen()

        ElseIf iPage = 4 Then
            GroupBox5.Visible = True
            GroupBox5.Top = iTop
            GroupBox5.Left = iLeft

            GroupBox6.Visible = True
            GroupBox6.Top = GroupBox5.Top + GroupBox5.Height + 10
            GroupBox6.Left = iLeft

            GroupBox16.Visible = True
            GroupBox16.Top = GroupBox6.Top + GroupBox6.Height + 10
            GroupBox16.Left = iLeft

        End If

    End Sub

    Private Sub btnGeneral_Click(sender As Object, e As EventArgs) Handles btnGeneral.Click
        ShowTabs(1)
    End Sub

    Private Sub btnUsers_Click(sender As Object, e As EventArgs) Handles btnUsers.Click
        ShowTabs(2)
        ' The user list is reloaded each time this page is opened.
        LoadUsersCombo()

    End Sub

    Private Sub btnExchange_Click(sender As Object, e As EventArgs) Handles btnExchange.Click
        ShowTabs(3)

    End Sub
    Private Sub btnGPS_Click(sender As Object, e As EventArgs) Handles btnGPS.Click
        ShowTabs(4)

    End Sub

    Private Sub lnkAccessEngine_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAccessEngine.LinkClicked
        pelritoUtils.StartNewApp("http://www.microsoft.com/en-gb/download/details.aspx?id=10910", "", False, False, False)
    End Sub

    Private Sub lnkSampleData_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSampleData.LinkClicked
        pelritoUtils.StartNewApp("http://downloads.vendor.example/apps/K-SampleDesktopData.zip", "", False, False, False)
    End Sub

    Private Sub lnkPFToolkit_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPFToolkit.LinkClicked
        pelritoUtils.StartNewApp("http://downloads.vendor.example/apps/PFToolkit%20140.Win32.msi", "", False, False, False)

    End Sub

    Private Sub txtDataFolder_TextChanged(sender As Object, e As EventArgs) Handles txtDataFolder.TextChanged

    End Sub

    Private Sub lnkExternalSourceManager_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExternalSourceManager.LinkClicked
        ' The helper executables are expected in the application folder returned by getAppPath,
        ' joined with a backslash.
        Dim sMngr As String = pelritoUtils.getAppPath() & "\pelritoSourceManager.exe"
        pelritoUtils.StartNewApp(sMngr, "", True, False, False)
    End Sub

    Private Sub lnkAutomatedQuery_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAutomatedQuery.LinkClicked
        Dim sMngr As String = pelritoUtils.getAppPath() & "\pelritoExternalQueryRunner.exe"
        pelritoUtils.StartNewApp(sMngr, "", True, False, False)
    End Sub

    Private Sub lnkAttributes_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAttributes.LinkClicked
        Dim oForm As New frmDXF
        oForm.ShowDialog()
    End Sub

    Private Sub GroupBox11_Enter(sender As Object, e As EventArgs) Handles GroupBox11.Enter

    End Sub

    Private Sub chkKeepMDB_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeepMDB.CheckedChanged

    End Sub

    Private Sub chkViewMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkViewMode.CheckedChanged

    End Sub

    Private Sub lnkAdditionalBackGrounds_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAdditionalBackGrounds.LinkClicked
        pelritoUtils.StartNewApp("http://downloads.vendor.example/osdata", "", False, False, False)
    End Sub

    Private Sub chkPhotoFullPath_CheckedChanged(sender As Object, e As EventArgs) Handles chkPhotoFullPath.CheckedChanged

    End Sub

    Private Sub chkSeparateCSV_CheckedChanged(sender As Object, e As EventArgs) Handles chkSeparateCSV.CheckedChanged

    End Sub

    Private Sub chkDisableCloud_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisableCloud.CheckedChanged

    End Sub

    Private Sub txtAutoAssignment_TextChanged(sender As Object, e As EventArgs) Handles txtAutoAssignment.TextChanged

    End Sub

    Private Sub lnkExternalQueries_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExternalQueries.LinkClicked
        Dim oForm As New frmQueriesManagement
        ' myInit is called before ShowDialog, which blocks until the form is closed.
        oForm.myInit()
        oForm.ShowDialog()
    End Sub

    Private Sub GroupBox7_Enter(sender As Object, e As EventArgs) Handles GroupBox7.Enter

    End Sub

    Private Sub chkZipAssignments_CheckedChanged(sender As Object, e As EventArgs) Handles chkZipAssignments.CheckedChanged
        ' Assignment photos depend on zipping. Turning zip off also unchecks and locks
        ' chkAssignmentPhotos, so SaveSettings then stores ASSIGNMENTPHOTOS as "0"; turning zip
        ' back on re-enables the box but leaves it unchecked.
        If Not chkZipAssignments.Checked Then
            chkAssignmentPhotos.Checked = False
            chkAssignmentPhotos.Enabled = False
        Else
            chkAssignmentPhotos.Enabled = True
        End If

    End Sub

    Private Sub chkPublishUI_CheckedChanged(sender As Object, e As EventArgs) Handles chkPublishUI.CheckedChanged

    End Sub

    Private Sub chkServerMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkServerMode.CheckedChanged

    End Sub

    Private Sub chkDisableRetrieve_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisableRetrieve.CheckedChanged

    End Sub

    Private Sub txtDOCXFileNameField_TextChanged(sender As Object, e As EventArgs) Handles txtDOCXFileNameField.TextChanged

    End Sub

    Private Sub txtIIS_TextChanged(sender As Object, e As EventArgs) Handles txtIIS.TextChanged

    End Sub

    Private Sub chkDXFBatch_CheckedChanged(sender As Object, e As EventArgs) Handles chkDXFBatch.CheckedChanged

    End Sub

    Private Sub txtAdminEmail_TextChanged(sender As Object, e As EventArgs) Handles txtAdminEmail.TextChanged

    End Sub

    Private Sub chkFindPhotosOnline_CheckedChanged(sender As Object, e As EventArgs) Handles chkFindPhotosOnline.CheckedChanged

    End Sub

    Private Sub cboCaptureCoordSys_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCaptureCoordSys.SelectedIndexChanged

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveSettings()

    End Sub

    Private Sub chkDedicatedPP_CheckedChanged(sender As Object, e As EventArgs) Handles chkDedicatedPP.CheckedChanged
        ' The two folder boxes are editable only while the dedicated option is on, and their text
        ' is kept while they are disabled.
        txtPPin.Enabled = chkDedicatedPP.Checked
        txtPPout.Enabled = chkDedicatedPP.Checked
    End Sub

    Private Sub txtPhotoSpecific_TextChanged(sender As Object, e As EventArgs) Handles txtPhotoSpecific.TextChanged

    End Sub

    Private Sub chkUserActive_CheckedChanged(sender As Object, e As EventArgs) Handles chkUserActive.CheckedChanged

    End Sub

    Private Sub txtMidMifHeader_TextChanged(sender As Object, e As EventArgs) Handles txtMidMifHeader.TextChanged

    End Sub

    Private Sub lnkDOCXFolders_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDOCXFolders.LinkClicked
        Dim emailFilepath As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\K-DOCX.TXT"
        ' If K-DOCX.TXT is missing from the desktop data folder, it is created with a two-line
        ' pattern: a FOLDER and a DOCNAME entry for a form named ExampleForm, each line ending in
        ' a comma. An existing file is opened untouched.
        If Not System.IO.File.Exists(emailFilepath) Then
            Dim sContents As String = "ExampleForm-FOLDER:""c:\temp\gullies""," & Environment.NewLine & _
                        "ExampleForm-DOCNAME:""LocationDesc"","
            pelritoUtils.WriteCompleteFile(emailFilepath, sContents)
        End If
        pelritoUtils.StartNewApp(emailFilepath, "", False, False, False)

    End Sub

    Private Sub chkOSK_CheckedChanged(sender As Object, e As EventArgs) Handles chkOSK.CheckedChanged

    End Sub

    Private Sub KAssetUpdateProgress(sMsg As String)
        ' Progress and error messages both overwrite the download link's own text. Refresh
        ' repaints the link at once because the download runs inside the click handler, and the
        ' link would otherwise not redraw until the download ends.
        lnkAppDownload.Text = sMsg
        lnkAppDownload.Refresh()
    End Sub
    ''' <summary>
    ''' Fetches \public\Apps.zip from the configured FTP server into the temp folder as Apps.zip. It
    ''' returns True only when both the connect and the retrieve succeed. On failure, the last
    ''' message myFTP raised is left in lnkAppDownload.Text for the caller to show.
    ''' </summary>
    Private Function DownloadAppZip() As Boolean

        Dim sSourceFile As String = pelritoUtils.GetTempFolder & "\Apps.zip"
        Dim myFTP As New pelritoIFTP

        AddHandler myFTP.eProgressMessage, AddressOf KAssetUpdateProgress
        AddHandler myFTP.eErrorMessage, AddressOf KAssetUpdateProgress

        'select server type from coonfig
        myFTP.ReadConfigFromSettings()

        ' When Connect(True) fails, Connect(False) is not called; the handlers are still removed,
        ' as on the other exit paths.
        If Not myFTP.Connect(True) Then
            RemoveHandler myFTP.eProgressMessage, AddressOf KAssetUpdateProgress
            RemoveHandler myFTP.eErrorMessage, AddressOf KAssetUpdateProgress
            Return False
        End If

        ' After a failed retrieve, Connect(False) is called before returning, just as on the
        ' success path.
        If Not myFTP.RetrieveFromFTP("\public\Apps.zip", sSourceFile, False) Then
            RemoveHandler myFTP.eProgressMessage, AddressOf KAssetUpdateProgress
            RemoveHandler myFTP.eErrorMessage, AddressOf KAssetUpdateProgress
            myFTP.Connect(False)
            Return False
        End If

        myFTP.Connect(False)

        ' The handlers are detached so this form is not kept as a listener by myFTP.
        RemoveHandler myFTP.eProgressMessage, AddressOf KAssetUpdateProgress
        RemoveHandler myFTP.eErrorMessage, AddressOf KAssetUpdateProgress

        Return True

    End Function

    Private Sub lnkAppDownload_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAppDownload.LinkClicked
        ' The link text is saved first because progress messages overwrite it. On failure, the
        ' message box shows the link's current text, which is the last progress or error message.
        ' The original text is restored in both outcomes, and nothing is shown on success.
        Dim sOrig As String = lnkAppDownload.Text
        If Not DownloadAppZip() Then MessageBox.Show(lnkAppDownload.Text)
        lnkAppDownload.Text = sOrig
    End Sub

    Private Function GetTrackingServer() As String
        Dim sTrackingServer = txtServer.Text
        ' Only an empty box falls back to the built-in address; a box holding only spaces is used
        ' as typed.
        If sTrackingServer = "" Then sTrackingServer = "http://203.0.113.10"
        Return sTrackingServer
    End Function

    Private Sub SendHTTPEmail(sRecip As String, sTitle As String, sBody As String)

        ' Each placeholder is replaced by plain text substitution; the title and body are
        ' escaped for the URL first.
        Dim sURL As String = GetTrackingServer() & "/Tracker/kmobileEmail?msgId=<MSGID>&sRecipient=<RECIP>&sTitle=<TITLE>&sBody=<BODY>"
        ' The message id is the current tick count, so two sends get the same id only if the clock
        ' has not advanced between them. For example, a title of Job 5 & 6 becomes
        ' Job%205%20%26%206 in the URL.
        sURL = sURL.Replace("<MSGID>", Now.Ticks)
        sURL = sURL.Replace("<RECIP>", sRecip)
        sURL = sURL.Replace("<TITLE>", Uri.EscapeDataString(sTitle))
        sURL = sURL.Replace("<BODY>", Uri.EscapeDataString(sBody))

        ' The browser is moved to the top-left corner and brought in front of the settings so the
        ' page it loads can be seen.
        myWebBrowser.Top = 0
        myWebBrowser.Left = 0
        myWebBrowser.BringToFront()
        myWebBrowser.Navigate(sURL)

    End Sub

    Private Sub ChkCommitGPSTracks_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCommitGPSTracks.CheckedChanged

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    Private Sub cboDOCXCombineRelations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDOCXCombineRelations.SelectedIndexChanged

    End Sub

    Private Sub chkAddAssignmentsToInbox_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddAssignmentsToInbox.CheckedChanged

    End Sub

    Private Sub chkAutomatedServer_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutomatedServer.CheckedChanged

    End Sub

    Private Sub chkCloudSync_CheckedChanged(sender As Object, e As EventArgs) Handles chkCloudSync.CheckedChanged

    End Sub

    Private Sub chkCommitOnlyEdits_CheckedChanged(sender As Object, e As EventArgs) Handles chkCommitOnlyEdits.CheckedChanged

    End Sub

    Private Sub chkDOCXOverwriteWarning_CheckedChanged(sender As Object, e As EventArgs) Handles chkDOCXOverwriteWarning.CheckedChanged

    End Sub

    Private Sub chkDateTimes_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateTimes.CheckedChanged

    End Sub

    Private Sub chkEmailAssignments_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailAssignments.CheckedChanged

    End Sub

    Private Sub chkEmailOnReceive_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmailOnReceive.CheckedChanged

    End Sub

    Private Sub chkFeatureControlledExport_CheckedChanged(sender As Object, e As EventArgs) Handles chkFeatureControlledExport.CheckedChanged

    End Sub

    Private Sub chkHostPhotos_CheckedChanged(sender As Object, e As EventArgs) Handles chkHostPhotos.CheckedChanged

    End Sub

    Private Sub chkLogVerbose_CheckedChanged(sender As Object, e As EventArgs) Handles chkLogVerbose.CheckedChanged

    End Sub

    Private Sub chkLoginReq_CheckedChanged(sender As Object, e As EventArgs) Handles chkLoginReq.CheckedChanged

    End Sub

    Private Sub chkOSMM_CheckedChanged(sender As Object, e As EventArgs) Handles chkOSMM.CheckedChanged

    End Sub

    Private Sub chkOSMM_MouseClick(sender As Object, e As MouseEventArgs) Handles chkOSMM.MouseClick

    End Sub

    Private Sub chkSFTP_CheckedChanged(sender As Object, e As EventArgs) Handles chkSFTP.CheckedChanged

    End Sub

    Private Sub txtCSVfeature_TextChanged(sender As Object, e As EventArgs) Handles txtCSVfeature.TextChanged

    End Sub

    Private Sub txtCompany_TextChanged(sender As Object, e As EventArgs) Handles txtCompany.TextChanged

    End Sub

    Private Sub txtCompany_LostFocus(sender As Object, e As EventArgs) Handles txtCompany.LostFocus

    End Sub

    Private Sub txtKey_TextChanged(sender As Object, e As EventArgs) Handles txtKey.TextChanged

    End Sub

    Private Sub txtKey_LostFocus(sender As Object, e As EventArgs) Handles txtKey.LostFocus

    End Sub

    Private Sub txtPrintRes_TextChanged(sender As Object, e As EventArgs) Handles txtPrintRes.TextChanged

    End Sub

    Private Sub cboProjectionsMapinfo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProjectionsMapinfo.SelectedIndexChanged
        ' The CoordSys line of the chosen Resources\<name>.mif becomes the MID/MIF header.
        Dim sMIF As String = pelritoUtils.GetFilesAnyCase(pelritoUtils.GetMyDaldarixFolder() & "\Resources", cboProjectionsMapinfo.Text & ".mif").FirstOrDefault
        ' GetFilesAnyCase lets the file name match regardless of case, and FirstOrDefault takes
        ' the first file found. Line matching ignores case and leading spaces, and the trimmed
        ' line keeps its own case. If no CoordSys line exists, the header is left unchanged.
        For Each sLine As String In pelritoUtils.ReadAllLines(sMIF)
            If sLine.Trim.ToUpper.StartsWith("COORDSYS") Then
                txtMidMifHeader.Text = sLine.Trim
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' By the time MouseClick fires, the box has already toggled, so Checked holds the new state,
    ''' and LoginRequiredMarker gets 1 or 0 from it. A keyboard toggle raises no MouseClick and
    ''' leaves the marker as it was.
    ''' </summary>
    Private Sub chkLoginReq_MouseClick(sender As Object, e As MouseEventArgs) Handles chkLoginReq.MouseClick
        ' Only a click writes or deletes the marker; LoadSettings setting the box does not.
        LoginRequiredMarker(IIf(chkLoginReq.Checked, 1, 0))
    End Sub

    Private Sub lnkBackroundManagement_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkBackroundManagement.LinkClicked
        ' One matrix column for each active user.
        Dim sUsers As String = ""
        For Each u As pelritoDBaccess.clsUser In New pelritoDBaccess("").GetUserList(False)
            ' Each name is followed by a comma, so the list ends with one: users A and B give
            ' "A,B,". With no users, an empty string is passed.
            sUsers &= u.sName & ","
        Next
        Dim oForm As New frmDeviceManagement
        ' The computer user name from config goes with the list. LoadUsers and ShowMapManagerment
        ' are called before ShowDialog, which blocks until the form closes.
        oForm.LoadUsers(pelritoUtils.GetConfigSetting("COMPUTERUSERNAME"), sUsers)
        oForm.ShowMapManagerment()
        oForm.ShowDialog()
    End Sub

    Private Sub lnkCloseLicReset_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCloseLicReset.LinkClicked
        ' The typed reset password is cleared when the panel is closed.
        txtResetPassword.Text = ""
        groupLicenseReset.Visible = False
    End Sub

    Private Sub lnkDeleteInactiveUsers_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDeleteInactiveUsers.LinkClicked
        If lblNoAccessWarning.Visible Then Exit Sub
        ' Deletion goes ahead only on Yes; any other answer leaves the users in place.
        If MessageBox.Show("Delete every inactive user?", "Users", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
        DeleteInactiveUsers()
    End Sub

    ''' <summary>
    ''' Asks for no confirmation itself, so any other caller has to confirm first. The combo is
    ''' reloaded afterwards so deleted users disappear from it.
    ''' </summary>
    Friend Sub DeleteInactiveUsers()
        Dim oDBaccess As New pelritoDBaccess("")
        oDBaccess.DeleteInactiveUsers()
        LoadUsersCombo()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim oForm As New frmManualLicenseRequest
        ' RequestKey fills oForm before it tries to send. When sending fails, the same form opens
        ' with the request ready to send by hand; on success the form is never shown.
        If RequestKey(oForm) Then
            MessageBox.Show("A Private Key has been requested for " & txtCompany.Text)
        Else
            oForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Mails the key request through the tracker service. False when it is not sent (refused or
    ''' unreachable); oManual then holds the same request to be sent by hand.
    ''' </summary>
    Friend Function RequestKey(oManual As frmManualLicenseRequest) As Boolean
        ' myInit receives the company, key and licence e-mail as currently typed, unsaved edits
        ' included. The mail body is oManual.txtLicDetails read afterwards, so myInit has to run
        ' first.
        oManual.myInit(txtCompany.Text, txtKey.Text, txtLicenseEmailAddress.Text)
        Return pelritoUtils.SendTrackerEmail("licenses@vendor.example", "K-Console Key Request", oManual.txtLicDetails.Text)
    End Function

    Private Sub lnkResetLic_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkResetLic.LinkClicked
        ' No reset password or reset count exists here, so no key is reset.
        MessageBox.Show("Emergency key reset refused. Use Request Key for a new key.")
    End Sub

    Private Sub lnkMessage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkMessage.LinkClicked
        Dim sMsg As String = InputBox("Message to " & cboUsers.Text, "Send Message")
        ' Cancelling InputBox returns an empty string, the same as entering nothing, so both cases
        ' stop here.
        If sMsg = "" Then Exit Sub
        If Not SendUserMessage(sMsg) Then MessageBox.Show("The message to " & cboUsers.Text & " was not sent")
    End Sub

    ' The message goes to the selected user's e-mail address through the tracker service.
    Friend Function SendUserMessage(sMsg As String) As Boolean
        ' The address is whatever txtUserEmail holds now, including unsaved edits, rather than a
        ' fresh lookup of the user.
        Return pelritoUtils.SendTrackerEmail(txtUserEmail.Text, "K-Console Message", sMsg)
    End Function

    Private Sub myWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles myWebBrowser.DocumentCompleted
        ' SendHTTPEmail brought the browser to the front; the page is in, so it goes back.
        myWebBrowser.SendToBack()
    End Sub

End Class
