Imports System.Reflection

' V1-V5: the settings view (viewSettings) and its dialogs, as frmMain joins it (New, MyInit).
Public Class SettingsTests

    ' A handler or worker the view keeps private, called as its event would call it.
    Private Shared Sub CallPrivate(o As Object, sName As String, ParamArray args() As Object)
        ' The private method is looked up by name at run time. If it is renamed, GetMethod returns
        ' Nothing and Invoke throws, so the test fails rather than silently skipping the handler.
        o.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Sub

    ''' <summary>
    ''' The view is built as frmMain builds it: constructor, then MyInit, which loads the saved
    ''' settings. A fresh NewView is therefore how the tests read back what was saved.
    ''' </summary>
    Private Shared Function NewView() As viewSettings
        Dim v As New viewSettings
        v.MyInit()
        Return v
    End Function

    ''' <summary>
    ''' Depth-first, with each parent yielded before its children, so controls nested in pages and
    ''' panels are reached. Two views from the same designer yield the same order, which lets
    ''' PageState lists be compared item by item.
    ''' </summary>
    Private Shared Iterator Function AllControls(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each cc As Control In AllControls(child)
                Yield cc
            Next
        Next
    End Function

    ' The saved state of every box of the four pages; the user and key-reset boxes are not settings.
    Private Shared Function PageState(v As viewSettings) As List(Of String)
        Dim lst As New List(Of String)
        For Each c As Control In AllControls(v)
            ' The user-management and key-reset boxes are skipped, because they follow the
            ' selected user or a reset action rather than the saved settings.
            If {"chkLoginReq", "chkUserActive", "cboUsers", "txtUserEmail", "txtUserFolder", "txtResetPassword", "txtResetCount"}.Contains(c.Name) Then Continue For
            ' Each saved box becomes one "Name=value" entry: check and radio states as True/False,
            ' and text for text boxes and combos.
            If TypeOf c Is CheckBox Then lst.Add(c.Name & "=" & CType(c, CheckBox).Checked)
            If TypeOf c Is RadioButton Then lst.Add(c.Name & "=" & CType(c, RadioButton).Checked)
            If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox Then lst.Add(c.Name & "=" & c.Text)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Every check box is set to bChecked, and every combo except cboUsers to iIndex clamped to its
    ''' last item. With 4 items, 99 becomes 3. An empty combo gets Math.Min(99, -1) = -1, which
    ''' clears its selection.
    ''' </summary>
    Private Shared Sub SetPages(v As viewSettings, bChecked As Boolean, iIndex As Integer, sRoot As String)
        For Each c As Control In AllControls(v)
            If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = bChecked
            ' cboUsers is left alone, because choosing an entry there loads that user's details
            ' into the user boxes.
            If TypeOf c Is ComboBox AndAlso c.Name <> "cboUsers" Then
                Dim cbo As ComboBox = CType(c, ComboBox)
                cbo.SelectedIndex = Math.Min(iIndex, cbo.Items.Count - 1)
            End If
        Next
        ' Text last: the MapInfo projection writes the header box.
        For Each c As Control In AllControls(v)
            ' Each text box gets a value unique to its name and pass, such as the root followed by
            ' "/txtMapping0" on the False pass.
            If TypeOf c Is TextBox Then c.Text = sRoot & "/" & c.Name & iIndex
        Next
        ' The radio pair is set on its own, one per pass, since the loops above touch no radio
        ' buttons.
        If bChecked Then v.optPhotoCopySpecific.Checked = True Else v.optPhotoCopy.Checked = True
    End Sub

    <Fact>
    Public Sub V1_EveryPageSavesAndLoadsItsKeys()
        Dim sRoot As String = NewDataRoot()
        ' The Resources folder feeds the lists: the .prj file name gives cboProjections its UTM30
        ' entry, the .dat file adds "Local" after the three integrated systems, and the .mif files
        ' supply the MapInfo projections.
        Dim sRes As String = sRoot & "/Resources"
        Directory.CreateDirectory(sRes)
        File.WriteAllText(sRes & "/UTM30.prj", "PROJCS[""UTM 30N""]")
        File.WriteAllText(sRes & "/Local.dat", "ELLIPSOIDA:""6377563.396"",")
        For Each sName As String In {"BNG", "ITM"}
            ' The CoordSys line carries the name's length, so "ITM" gives 3, as the expected
            ' header shows.
            File.WriteAllLines(sRes & "/" & sName & ".mif", {"Version 300", "Charset ""WindowsLatin1""", "CoordSys Earth Projection 8, 79, ""m"", -2, " & sName.Length & ", 0.9996", "Columns 1"})
        Next
        ' The mapping folder is kept in K-OVERLAY.TXT rather than the main config, and txtMapping
        ' shows it.
        pelritoUtils.SetSetting("ALTERNATIVEFOLDER", sRoot & "/Overlays", sRoot & "/K-OVERLAY.TXT")

        Dim v As viewSettings = NewView()
        Assert.Equal({"UTM30"}, v.cboProjections.Items.Cast(Of String))
        Assert.Equal({"Integrated UK OSTN02", "Integrated Ireland 75", "Integrated Ireland ITM", "Local"}, v.cboCaptureCoordSys.Items.Cast(Of String))
        Assert.Equal(sRoot & "/Overlays", v.txtMapping.Text)
        ' Choosing a MapInfo projection puts its CoordSys line into the MID/MIF header.
        v.cboProjectionsMapinfo.Text = "ITM"
        Assert.Equal("CoordSys Earth Projection 8, 79, ""m"", -2, 3, 0.9996", v.txtMidMifHeader.Text)

        ' Every box of the four pages set one way, then the other, comes back from a new view.
        For Each bChecked As Boolean In {True, False}
            ' 99 runs past the end of every combo and is clamped to its last item; 0 picks the
            ' first.
            Dim iIndex As Integer = If(bChecked, 99, 0)
            SetPages(v, bChecked, iIndex, sRoot)
            Dim lstSaved As List(Of String) = PageState(v)
            ' After saving, MGISS must follow the check boxes ("1" or "0"), and a newly built view
            ' must show exactly the state that was set.
            v.btnSave.PerformClick()
            Assert.Equal(If(bChecked, "1", "0"), pelritoUtils.GetConfigSetting("MGISS"))
            Assert.Equal(lstSaved, PageState(NewView()))
        Next
        ' The last pass was False, so the text written back to K-OVERLAY.TXT is the txtMapping
        ' value of index 0.
        Assert.Equal(sRoot & "/txtMapping0", pelritoUtils.GetSetting("ALTERNATIVEFOLDER", sRoot & "/K-OVERLAY.TXT", -1))
    End Sub

    <Fact>
    Public Sub V3_UsersAreAddedDeactivatedAndTheInactiveDeleted()
        NewDataRoot()
        Dim v As viewSettings = NewView()
        ' With a fresh K-DB the user list holds only the add entry.
        v.btnUsers.PerformClick()
        Assert.Equal({"< Add New User >"}, v.cboUsers.Items.Cast(Of String))

        For Each sUser As String In {"alice", "bob", "carol"}
            ' The last entry is always the add entry; selecting it turns the save link into "Add
            ' User", and the new name is typed into the combo's text.
            v.cboUsers.SelectedIndex = v.cboUsers.Items.Count - 1
            Assert.Equal("Add User", v.LinkSaveUser.Text)
            v.cboUsers.Text = sUser
            v.txtUserEmail.Text = sUser & "@example.org"
            v.txtUserFolder.Text = "/data/" & sUser
            ' LinkLabel1_LinkClicked is the save-user handler, called with the save link as
            ' sender.
            CallPrivate(v, "LinkLabel1_LinkClicked", v.LinkSaveUser, Nothing)
        Next
        ' New users are listed in the order they were added, with the add entry kept last.
        Assert.Equal({"alice", "bob", "carol", "< Add New User >"}, v.cboUsers.Items.Cast(Of String))

        ' bob is renamed and deactivated, carol deactivated; their details come from K-DB.
        For Each sUser As String In {"bob", "carol"}
            v.cboUsers.SelectedItem = sUser
            Assert.Equal(sUser & "@example.org", v.txtUserEmail.Text)
            Assert.True(v.chkUserActive.Checked)
            ' A rename is made by editing the combo's text while that user is selected, then
            ' saving.
            If sUser = "bob" Then v.cboUsers.Text = "robert"
            v.chkUserActive.Checked = False
            CallPrivate(v, "LinkLabel1_LinkClicked", v.LinkSaveUser, Nothing)
        Next
        Dim db As New pelritoDBaccess("")
        ' The renamed record is inactive under its new name, and the old name finds no record, so
        ' its sName comes back empty. GetUserList(False) lists active users only.
        Assert.False(db.GetUserDetails("robert").bActive)
        Assert.Equal("", db.GetUserDetails("bob").sName)
        Assert.Equal({"alice"}, db.GetUserList(False).Select(Function(u) u.sName))

        ' After the delete, both the combo and K-DB keep only the user who is still active.
        v.DeleteInactiveUsers()
        Assert.Equal({"alice", "< Add New User >"}, v.cboUsers.Items.Cast(Of String))
        Assert.Equal({"alice"}, db.GetUserList(True).Select(Function(u) u.sName))

        ' Send Message: to the selected user's address through the tracker mail.
        Dim sMailbox As String = UseTestServers() & "/Mailbox"
        v.cboUsers.SelectedItem = "alice"
        ' A GUID makes the text unique, so Single finds exactly this mail among others in the
        ' shared mailbox and fails on none or on two.
        Dim sMsg As String = "Resurvey " & Guid.NewGuid.ToString("N")
        Assert.True(v.SendUserMessage(sMsg))
        Dim sMail As String = Directory.GetFiles(sMailbox).Select(Function(f) File.ReadAllText(f)).Single(Function(t) t.Contains(sMsg))
        ' The mail starts with its To header, ending in a bare line feed.
        Assert.StartsWith("To: alice@example.org" & vbLf, sMail)
    End Sub

    <Fact>
    Public Sub V4_ClickingLoginRequiredWritesAndDeletesTheMarker()
        NewDataRoot()
        Dim sMarker As String = pelritoUtils.getAppPath() & "/LoginReq.txt"
        Dim v As viewSettings = NewView()
        Assert.False(v.chkLoginReq.Checked)
        For Each bChecked As Boolean In {True, False}
            ' A click ticks the box, then raises MouseClick.
            CallPrivate(v.chkLoginReq, "OnClick", EventArgs.Empty)
            CallPrivate(v.chkLoginReq, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Assert.Equal(bChecked, v.chkLoginReq.Checked)
            Assert.Equal(bChecked, File.Exists(sMarker))
            ' Loading a view shows the marker and neither writes nor deletes it.
            Assert.Equal(bChecked, NewView().chkLoginReq.Checked)
            Assert.Equal(bChecked, File.Exists(sMarker))
        Next
    End Sub

    <Fact>
    Public Sub V2_AKeyRequestIsRefusedAndGivenToBeSentByHand()
        ' The details a key request is built from are saved first, so the request reads them back
        ' from the settings.
        NewDataRoot()
        Dim sMailbox As String = UseTestServers() & "/Mailbox"
        Dim iMails As Integer = Directory.GetFiles(sMailbox).Length
        Dim v As viewSettings = NewView()
        v.txtCompany.Text = "ACME Surveys"
        v.txtKey.Text = "OLDKEY"
        v.txtLicenseEmailAddress.Text = "admin@example.org"
        v.btnSave.PerformClick()

        Dim f As New frmManualLicenseRequest
        ' False means the request was not sent: the form is filled with the text to send by hand,
        ' no mail is added, and the stored key is unchanged.
        Assert.False(v.RequestKey(f))
        Assert.Contains("A Private Key has been requested for: ACME Surveys", f.txtLicDetails.Text)
        Assert.Contains("Existing Key: OLDKEY", f.txtLicDetails.Text)
        Assert.Contains("Email key details to: admin@example.org", f.txtLicDetails.Text)
        Assert.Equal(iMails, Directory.GetFiles(sMailbox).Length)
        Assert.Equal("OLDKEY", pelritoUtils.GetConfigSetting("KEY"))

        ' Without the service the request is not sent either.
        pelritoUtils.SetConfigSetting("TRACKERSERVER", "http://127.0.0.1:9")
        Assert.False(v.RequestKey(New frmManualLicenseRequest))
    End Sub

    <Fact>
    Public Sub V5_DeviceMatricesAreWrittenAndPublishedToTheCloud()
        Dim sRoot As String = NewDataRoot()
        Dim sCloud As String = UseTestServers() & "/Cloud"
        ' A random suffix gives the map its own name, so files left in the cloud folder by earlier
        ' runs cannot satisfy the checks.
        Dim sName As String = "Town" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim sMap As String = sRoot & "/Maps/" & sName
        Directory.CreateDirectory(sMap)
        File.WriteAllText(sMap & "/" & sName & ".GRP", "layers")
        File.WriteAllText(sMap & "/" & sName & ".DAT", "vectors")

        ' The maps matrix, one column a user, as Device Management opens it from the view.
        Dim f As New frmDeviceManagement
        ' LoadUsers takes the current user and a comma-separated list with a trailing comma; each
        ' listed user gets a column after the fixed ones.
        f.LoadUsers("alice", "alice,bob,")
        f.ShowMapManagerment()
        Assert.Equal({"Map", "GRPPath", "Levels", "alice", "bob"}, f.gridMatrix.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        f.gridMatrix.Rows.Add(sName & ".GRP", sMap & "/" & sName & ".GRP", "1,2,3,4,5")
        ' Column 4 is the second user's column in the maps grid; only that cell is ticked.
        f.gridMatrix(4, 0).Value = True
        ' The grid is saved, then published; the checks read the published copies in the cloud.
        CallPrivate(f, "lnkSave_LinkClicked", f.lnkSave, Nothing)
        CallPrivate(f, "LinkLabel1_LinkClicked", f.LinkLabel1, Nothing)
        ' A saved row is tab-separated: GRP path, levels, an empty field, then one "user=True"
        ' entry per ticked user, each ending in a tab. The unticked user does not appear.
        Dim sMatrix As String = sMap & "/" & sName & ".GRP" & vbTab & "1,2,3,4,5" & vbTab & vbTab & "bob=True" & vbTab
        Assert.Equal(sMatrix, File.ReadAllText(sCloud & "/GlobalSync/K-BackgroundMatrix.txt").TrimEnd(vbCr, vbLf))
        Dim sZip As String = sCloud & "/ManagedMaps/" & sName & ".ZIP"
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sZip)
            ' Publishing zips the map folder's files under the map's name.
            Assert.Equal({sName & ".DAT", sName & ".GRP"}, z.Entries.Select(Function(en) Path.GetFileName(en.FileName)).OrderBy(Function(n) n))
        End Using

        ' The forms matrix: a job with its forms and maps for alice.
        f.ShowFormManagerment()
        ' The forms grid has one fewer fixed column, so the second user is column 4 here and the
        ' first user column 3.
        Assert.Equal("bob", f.gridMatrix.Columns(4).Name)
        f.gridMatrix.Rows.Add("Drainage", "Gully+Manhole", sName)
        f.gridMatrix(3, 0).Value = True
        CallPrivate(f, "lnkSave_LinkClicked", f.lnkSave, Nothing)
        CallPrivate(f, "LinkLabel1_LinkClicked", f.LinkLabel1, Nothing)
        ' A forms row is "|"-separated: job, its forms, "MapList=" with the maps, then the ticked
        ' users, followed by empty fields.
        Assert.Equal("Drainage|Gully+Manhole|MapList=" & sName & "|alice=True||", File.ReadAllText(sCloud & "/GlobalSync/K-FormMatrix.txt").TrimEnd(vbCr, vbLf))

        ' Both load back into a new dialog.
        Dim f2 As New frmDeviceManagement
        f2.LoadUsers("alice", "alice,bob,")
        f2.ShowMapManagerment()
        ' A new dialog reloads both grids from what was saved: the ticks and the map list.
        Assert.Equal(True, f2.gridMatrix(4, 0).Value)
        f2.ShowFormManagerment()
        Assert.Equal(True, f2.gridMatrix(3, 0).Value)
        Assert.Equal(sName, f2.gridMatrix(2, 0).Value)
    End Sub

End Class
