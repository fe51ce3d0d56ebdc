' Lets an operator edit two per-user permission grids in one DataGridView and publish them by FTP.
' LoadUsers must run first, because ShowMapManagerment and ShowFormManagerment build one checkbox
' column per user from its list and then fill rows from K-BackgroundMatrix.txt or K-FormMatrix.txt
' in the folder from kmtUtils.GetMyDaldarixFolder. _bShowingForms records which grid is shown and
' steers the add, save, publish and double-click handlers. Saving writes the grid back to that
' same file, and publishing sends the saved file, not the grid, so unsaved edits are not sent. In
' the form grid, a double-click opens a panel of checkable forms and maps, and lnkUpdate writes
' the choice back as "+"-joined lists.
Imports System.IO
Imports Ionic.Zip

Public Class frmDeviceManagement
    ''' <summary>
    ''' Set by LoadUsers; ShowMapManagerment compares it with each user name as it builds the
    ''' columns.
    ''' </summary>
    Dim _sCurrUser As String = ""
    ''' <summary>
    ''' User names from LoadUsers. Each non-empty one becomes a checkbox column named after the
    ''' user, which CheckUser and the save routines match by name or header text.
    ''' </summary>
    Dim lstUsers As New List(Of String)
    ''' <summary>
    ''' True while the form grid is shown and False for the background grid; it picks the file and
    ''' column layout the handlers use.
    ''' </summary>
    Dim _bShowingForms As Boolean = False
    ''' <summary>
    ''' Grid row whose job is loaded into the edit panel; it is -1 until a double-click sets it, and
    ''' lnkUpdate writes back only when it is 0 or more.
    ''' </summary>
    Dim _iLoadedRow As Integer = -1
    ''' <summary>
    ''' Rebuilds the grid for backgrounds: column 0 is the GRP file name, hidden column 1 the full
    ''' path, column 2 the display levels, and user columns start at index 3, the layout that
    ''' SaveBackgroundMatrix and LoadBackgroundMatrix index into.
    ''' </summary>
    Public Sub ShowMapManagerment()
        Dim suser As String

        gridMatrix.Columns.Clear()
        gridMatrix.Rows.Clear()
        gridMatrix.Columns.Add("Map", "Map")
        gridMatrix.Columns.Add("GRPPath", "GRPPath")
        ' The full path is kept but hidden; it is what gets saved and zipped.
        gridMatrix.Columns.Item(1).Visible = False
        gridMatrix.Columns.Add("Levels", "Display Levels")
        ' Freezing keeps the three fixed columns in view while scrolling across many user columns.
        gridMatrix.Columns.Item(0).Frozen = True
        gridMatrix.Columns.Item(1).Frozen = True
        gridMatrix.Columns.Item(2).Frozen = True

        Dim iCurrUserColumn As Integer = -1
        For Each suser In lstUsers
            ' Empty names, such as the one from "alice,,bob" or from a trailing comma, get no
            ' column.
            If suser <> "" Then
                Dim myCol As New DataGridViewCheckBoxColumn
                myCol.Name = suser
                myCol.HeaderText = suser
                gridMatrix.Columns.Add(myCol)
                If suser = _sCurrUser Then
                    iCurrUserColumn = gridMatrix.Columns.Count - 1
                End If
            End If
        Next

        ' The columns must exist before loading, because CheckUser finds a user's column by name.
        LoadBackgroundMatrix()
        gridMatrix.AutoResizeColumns()
        _bShowingForms = False

        If iCurrUserColumn > -1 Then
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid for jobs: column 0 is the job name, column 1 the "+"-joined form list,
    ''' column 2 the "+"-joined map list, and users start at column 3.
    ''' </summary>
    Public Sub ShowFormManagerment()
        Dim suser As String

        gridMatrix.Columns.Clear()
        gridMatrix.Rows.Clear()
        gridMatrix.Columns.Add("JobName", "JobName")
        gridMatrix.Columns.Add("FormList", "FormList")
        gridMatrix.Columns.Add("MapList", "MapList")
        gridMatrix.Columns.Item(0).Frozen = True
        gridMatrix.Columns.Item(1).Frozen = True

        Dim iCurrUserColumn As Integer = -1
        For Each suser In lstUsers
            If suser <> "" Then
                Dim myCol As New DataGridViewCheckBoxColumn
                myCol.Name = suser
                myCol.HeaderText = suser
                gridMatrix.Columns.Add(myCol)
            End If
        Next

        LoadFormMatrix()
        gridMatrix.AutoResizeColumns()
        _bShowingForms = True

    End Sub
    ''' <summary>
    ''' Only stores the list and the user; the grid picks them up on the next Show call.
    ''' </summary>
    Public Sub LoadUsers(sUser As String, sListOfUsers As String)

        lstUsers = sListOfUsers.Split(",").ToList
        _sCurrUser = sUser

    End Sub
    Private Sub frmDeviceManagement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lnkShowForms.Visible = True

    End Sub

    Private Sub lnkShowMaps_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowMaps.LinkClicked
        ShowMapManagerment()
        lnkDel.Visible = True
        lnkRemove.Visible = True
        panelFormLists.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the dialog and returns FileName whatever the result; on cancel it keeps sDefault, so
    ''' callers that pass "" read an empty result as a cancel.
    ''' </summary>
    Private Function SelectFile(d As Windows.Forms.FileDialog, sTitle As String, sInitFolder As String, sDefault As String, sFilter As String) As String
        Dim sSelectedFile As String

        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        d.ShowDialog()

        sSelectedFile = d.FileName
        Return sSelectedFile
    End Function
    Private Sub AddNewGRP()
        Dim sGRP As String

        sGRP = SelectFile(myOpenFileDialog, "Select Background", "", "", "Vector Backgrounds (*.GRP)|*.GRP")
        If sGRP = "" Then Exit Sub

        ' A new background defaults to levels "1,2,3,4,5" with no users checked; the row exists
        ' only in the grid until it is saved.
        gridMatrix.Rows.Add(Path.GetFileName(sGRP), sGRP, "1,2,3,4,5")

    End Sub

    Private Sub lnkAdd_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAdd.LinkClicked
        If _bShowingForms = True Then
            ' Form view adds a blank row, whose contents are filled in through the double-click
            ' panel.
            gridMatrix.Rows.Add()
        Else
            AddNewGRP()
        End If
    End Sub

    ''' <summary>
    ''' Removes the row holding the current cell; the file changes only on the next save.
    ''' </summary>
    Private Sub DelRow()
        Dim iRow As Integer

        If gridMatrix.CurrentCell Is Nothing Then Exit Sub
        iRow = gridMatrix.CurrentCell.RowIndex
        If iRow < 0 Then Exit Sub
        gridMatrix.Rows.RemoveAt(iRow)

    End Sub
    Private Sub lnkDel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDel.LinkClicked
        If MessageBox.Show("Warning. This will remove the map from the management system, it will NOT remove the maps from the device" & Environment.NewLine & Environment.NewLine & "Continue?", "Remote Management", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            DelRow()
        End If
    End Sub
    ''' <summary>
    ''' Overwrites K-FormMatrix.txt with one "|"-separated line per named job, e.g.
    ''' "Job1|FormA+FormB|MapList=Site1|alice=True|bob=False|".
    ''' </summary>
    Private Sub SaveFormMatrix()
        Dim sDevMngFile As String
        Dim mySw As StreamWriter
        Dim sJobName As String
        Dim sFormList As String
        Dim sMaps As String
        Dim sLine As String

        sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-FormMatrix.txt"
        mySw = New StreamWriter(sDevMngFile)

        For iRow = 0 To gridMatrix.Rows.Count - 1
            sJobName = CStr(gridMatrix(0, iRow).Value)
            ' sMaps holds column 1, the form list, which LoadFormMatrix reads back as the second
            ' field.
            sMaps = CStr(gridMatrix(1, iRow).Value)

            ' CStr gives "" for an empty cell, so rows without a job name are not written.
            If sJobName = "" Then Continue For

            Dim sUserSelected As String = ""
            ' Starting at column 2 writes the MapList column as "MapList=..." next to the users;
            ' LoadFormMatrix recognises that name and restores it to column 2.
            For iUser = 2 To gridMatrix.Columns.Count - 1

                Dim sPERM As String = ""
                ' A cell never given a value throws on ToString, so its field is written empty and
                ' reloads as unchecked.
                Try
                    sPERM = gridMatrix.Columns(iUser).HeaderText & "=" & gridMatrix(iUser, iRow).Value.ToString

                Catch ex As Exception
                    sPERM = ""
                End Try
                sUserSelected &= sPERM & "|"
            Next

            sLine = sJobName & "|" & sMaps & "|" & sUserSelected
            mySw.WriteLine(sLine)

        Next

        mySw.Close()

    End Sub

    ''' <summary>
    ''' Overwrites K-BackgroundMatrix.txt with tab-separated lines: the full GRP path, the levels,
    ''' and then user=value fields from column 3, e.g. path, "1,2,3,4,5", "alice=True".
    ''' </summary>
    Private Sub SaveBackgroundMatrix()
        Dim sDevMngFile As String
        Dim mySw As StreamWriter
        Dim sGRP As String
        Dim sList As String
        Dim sLine As String

        sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-BackgroundMatrix.txt"
        mySw = New StreamWriter(sDevMngFile)

        For iRow = 0 To gridMatrix.Rows.Count - 1
            sGRP = gridMatrix(1, iRow).Value.ToString
            sList = gridMatrix(2, iRow).Value.ToString
            sLine = sGRP & vbTab & sList & vbTab

            For iUser = 3 To gridMatrix.Columns.Count - 1

                Dim sPERM As String = ""
                Try
                    sPERM = gridMatrix.Columns(iUser).HeaderText & "=" & gridMatrix(iUser, iRow).Value.ToString
                Catch ex As Exception
                    sPERM = ""
                End Try
                sLine &= sPERM & vbTab


            Next

            mySw.WriteLine(sLine)
        Next

        mySw.Close()

    End Sub
    ''' <summary>
    ''' Ticks the user's column in the given row. A name with no matching column, such as a user no
    ''' longer listed, is ignored, and the search starts at column 2, so it never matches the name
    ''' or path columns.
    ''' </summary>
    Private Sub CheckUser(iNewRow As Integer, sUser As String)
        Dim iUser As Integer
        iUser = -1

        For iColumn As Integer = 2 To gridMatrix.ColumnCount - 1
            If gridMatrix.Columns(iColumn).Name = sUser Then iUser = iColumn
        Next

        If iUser = -1 Then Exit Sub
        gridMatrix(iUser, iNewRow).Value = True

    End Sub
    ''' <summary>
    ''' Rebuilds rows from the saved file. Column 0 is derived again from the path, and only fields
    ''' whose value is exactly "True" tick a user.
    ''' </summary>
    Private Sub LoadBackgroundMatrix()
        Dim sDevMngFile As String
        sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-BackgroundMatrix.txt"
        If Not File.Exists(sDevMngFile) Then Exit Sub

        Dim myR As New StreamReader(sDevMngFile)
        Do
            Dim sLine As String = myR.ReadLine()
            If sLine Is Nothing Then Exit Do

            ' info(0) and info(1) are the path and the levels; fields from index 2 on are
            ' user=value pairs split by kmtUtils.getCSVField.
            Dim info() As String = sLine.Split(vbTab)
            Dim sGRP As String = info(0)
            Dim sList As String = info(1)

            Dim iRow As Integer = gridMatrix.Rows.Add(Path.GetFileName(sGRP), sGRP, sList)
            For iField As Integer = 2 To info.Count - 1
                Dim sUser As String = kmtUtils.getCSVField(0, info(iField), "=")
                Dim sVal As String = kmtUtils.getCSVField(1, info(iField), "=")
                If sVal = "True" Then
                    CheckUser(iRow, sUser)
                End If
            Next

        Loop
        myR.Close()

    End Sub
    ''' <summary>
    ''' Reads K-FormMatrix.txt back into the grid; lines without "|" are skipped.
    ''' </summary>
    Private Sub LoadFormMatrix()
        Dim sDevMngFile As String
        sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-FormMatrix.txt"
        If Not File.Exists(sDevMngFile) Then Exit Sub

        Dim myR As New StreamReader(sDevMngFile)
        Do
            Dim sLine As String = myR.ReadLine()
            If sLine Is Nothing Then Exit Do
            If Not sLine.Contains("|") Then Continue Do

            Dim info() As String = sLine.Split("|")
            Dim sJobName As String = info(0)
            Dim sFormList As String = info(1)
            Dim sMaplist As String = ""

            Dim iRow As Integer = gridMatrix.Rows.Add(sJobName, sFormList)
            For iField As Integer = 2 To info.Count - 1
                Dim sUser As String = kmtUtils.getCSVField(0, info(iField), "=")
                Dim sVal As String = kmtUtils.getCSVField(1, info(iField), "=")
                ' The MapList field is stored like a user pair, so it is picked out by name before
                ' the user check.
                If sUser = "MapList" Then
                    gridMatrix(2, iRow).Value = sVal
                Else
                    If sVal = "True" Then
                        CheckUser(iRow, sUser)
                    End If

                End If
            Next

        Loop
        myR.Close()

    End Sub

    ''' <summary>
    ''' Saves whichever grid is shown; after switching views, the other file keeps its last saved
    ''' contents.
    ''' </summary>
    Private Sub lnkSave_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSave.LinkClicked
        If _bShowingForms = True Then
            SaveFormMatrix()
        Else
            SaveBackgroundMatrix()
        End If
    End Sub

    ''' <summary>
    ''' Refresh repaints the label at once rather than waiting for the next paint.
    ''' </summary>
    Private Sub DeviceMantUpdateProgress(sMsg As String)
        lnkProgress.Text = sMsg
        lnkProgress.Visible = True
        lnkProgress.Refresh()
    End Sub
    ''' <summary>
    ''' Returns 1970-01-01 for a missing or unreadable file, so it compares older than any real
    ''' file.
    ''' </summary>
    Private Function GetFileModifiedDate(sFile As String) As Date
        Dim tMod As Date

        If Not File.Exists(sFile) Then
            tMod = New Date(1970, 1, 1)
        Else
            Try
                Dim myFI As FileInfo = My.Computer.FileSystem.GetFileInfo(sFile)
                tMod = myFI.LastWriteTime
            Catch ex As Exception
                tMod = New Date(1970, 1, 1)
            End Try
        End If

        Return tMod
    End Function
    ''' <summary>
    ''' Builds a ZIP next to the GRP holding every file in its folder, added under archive path "\".
    ''' Returns the ZIP path when a new one is made, or "" when an existing ZIP is at least as new
    ''' as the GRP, so unchanged maps are neither rezipped nor resent.
    ''' </summary>
    Private Function ZipBackgroundMap(sGRP As String) As String
        Dim sZIP As String = Path.ChangeExtension(sGRP, ".ZIP")
        Dim tGRP As Date
        Dim tZIP As Date
        Dim myZip As ZipFile

        tGRP = GetFileModifiedDate(sGRP)
        tZIP = GetFileModifiedDate(sZIP)

        ' A GRP written after its ZIP makes the ZIP stale, so it is deleted and rebuilt below;
        ' e.g. a GRP written at 10:00 and a ZIP at 09:00 gives a new ZIP.
        If tGRP > tZIP Then
            kmtUtils.DeleteFile(sZIP)
        End If



        If File.Exists(sZIP) Then
            'already completed before.....
            Return ""
        Else
            ' The file list is taken before the ZIP is created, so the new archive does not
            ' contain itself.
            Dim ar As String() = Directory.GetFiles(Path.GetDirectoryName(sGRP))
            myZip = New ZipFile(sZIP)
            For Each file In ar
                myZip.AddFile(file, "\")
            Next
            myZip.Save()

            myZip = Nothing
            Return sZIP
        End If

    End Function

    Private Function UploadManagedMaps(ByRef myFTP As kmtIFTP) As Boolean

        ' Zips and sends each background row to /ManagedMaps/ over the connection already opened
        ' by the caller.
        For iRow = 0 To gridMatrix.Rows.Count - 1
            Dim sGRP As String = gridMatrix(1, iRow).Value.ToString
            Dim sZIP As String = ZipBackgroundMap(sGRP)
            If sZIP <> "" Then
                ' A failed send deletes the ZIP, so the next publish rebuilds and resends it
                ' instead of treating it as done.
                If myFTP.SendToFTP(sZIP, "/ManagedMaps/" & Path.GetFileName(sZIP), False) = False Then
                    kmtUtils.DeleteFile(sZIP)
                End If
            End If

        Next

    End Function

    ''' <summary>
    ''' Opens a connection from saved settings and sends one file to sTarget; with sEXTRA "MAPS" it
    ''' also uploads the managed map ZIPs over the same connection. Returns False if connecting or
    ''' the main send fails.
    ''' </summary>
    Private Function PublishSingleFile(sLocal As String, sTarget As String, sEXTRA As String) As Boolean
        Dim myFTP As New kmtIFTP

        ' Progress and error messages both go to lnkProgress; the handlers are removed again once
        ' the send has been tried.
        AddHandler myFTP.eProgressMessage, AddressOf DeviceMantUpdateProgress
        AddHandler myFTP.eErrorMessage, AddressOf DeviceMantUpdateProgress

        myFTP.ReadConfigFromSettings()
        If myFTP.connect(True) = False Then
            Return False
        End If

        If myFTP.SendToFTP(sLocal, sTarget, False) = False Then
            myFTP.connect(False)
            RemoveHandler myFTP.eProgressMessage, AddressOf DeviceMantUpdateProgress
            RemoveHandler myFTP.eErrorMessage, AddressOf DeviceMantUpdateProgress
            lnkProgress.Visible = False
            Return False
        End If

        If sEXTRA = "MAPS" Then
            'upload managed maps...
            UploadManagedMaps(myFTP)
        End If

        myFTP.connect(False)

        RemoveHandler myFTP.eProgressMessage, AddressOf DeviceMantUpdateProgress
        RemoveHandler myFTP.eErrorMessage, AddressOf DeviceMantUpdateProgress
        lnkProgress.Visible = False

        Return True

    End Function
    ''' <summary>
    ''' Publishes the saved file for the current view, and nothing is sent if it has not been saved
    ''' yet. Only the background publish also uploads map ZIPs.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If _bShowingForms = True Then
            Dim sDevMngFile As String
            sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-FormMatrix.txt"
            If Not File.Exists(sDevMngFile) Then Exit Sub

            PublishSingleFile(sDevMngFile, "/GlobalSync/K-FormMatrix.txt", "")
        Else
            Dim sDevMngFile As String
            sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-BackgroundMatrix.txt"
            If Not File.Exists(sDevMngFile) Then Exit Sub

            PublishSingleFile(sDevMngFile, "/GlobalSync/K-BackgroundMatrix.txt", "MAPS")

        End If

    End Sub

    ''' <summary>
    ''' Marks rather than deletes: the levels cell is set to "DEL" and the row stays, so the next
    ''' save records the mark for publishing.
    ''' </summary>
    Private Sub lnkRemove_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRemove.LinkClicked
        Dim iRow As Integer

        If gridMatrix.CurrentCell Is Nothing Then Exit Sub
        iRow = gridMatrix.CurrentCell.RowIndex
        If iRow < 0 Then Exit Sub
        If MessageBox.Show("Mark this background for removal from all relevant devices?", "Remote Management", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            gridMatrix.Rows.Item(iRow).Cells(2).Value = "DEL"
        End If

    End Sub

    ''' <summary>
    ''' Form view hides the delete and remove links, which act on background rows.
    ''' </summary>
    Private Sub lnkShowForms_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkShowForms.LinkClicked
        ShowFormManagerment()
        panelFormLists.Visible = False
        lnkDel.Visible = False
        lnkRemove.Visible = False
    End Sub

    Private Sub gridMatrix_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridMatrix.CellContentClick

    End Sub
    ''' <summary>
    ''' Fills the form checklist from the .JSN names in the forms folder, leaving out SETTINGS and
    ''' JOBCARD in any letter case.
    ''' </summary>
    Private Sub LoadFormList()
        Dim ar As String() = Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder(), "*.JSN")
        chkFormList.Items.Clear()
        For Each file In ar
            Dim s As String = Path.GetFileNameWithoutExtension(file)
            If s.ToUpper = "SETTINGS" Then
                Continue For
            ElseIf s.ToUpper = "JOBCARD" Then
                Continue For
            End If

            chkFormList.Items.Add(Path.GetFileNameWithoutExtension(file))
        Next
    End Sub
    ''' <summary>
    ''' The map names offered for a job are the GRP file names without extension from the saved
    ''' background file, e.g. "C:\maps\Site1.GRP" gives "Site1"; unsaved grid rows are not listed.
    ''' </summary>
    Private Sub LoadBkgndList()
        chkBkGndList.Items.Clear()

        Dim sDevMngFile As String
        sDevMngFile = kmtUtils.GetMyDaldarixFolder & "\K-BackgroundMatrix.txt"
        If Not File.Exists(sDevMngFile) Then Exit Sub

        Dim myR As New StreamReader(sDevMngFile)
        Do
            Dim sLine As String = myR.ReadLine()
            If sLine Is Nothing Then Exit Do

            Dim info() As String = sLine.Split(vbTab)
            Dim sGRP As String = info(0)
            Dim sfilename As String = Path.GetFileNameWithoutExtension(sGRP)
            chkBkGndList.Items.Add(sfilename)

        Loop
        myR.Close()

    End Sub
    ''' <summary>
    ''' Checks each "+"-separated name found in the list. Names not present, such as a form that no
    ''' longer exists, are skipped and so dropped when lnkUpdate rewrites the list.
    ''' </summary>
    Private Sub HighlighSelectedForms(sSelectedFormList As String)
        If sSelectedFormList = "" Then Exit Sub

        Dim ar As String() = sSelectedFormList.Split("+")
        For Each f In ar
            Dim i As Integer = chkFormList.Items.IndexOf(f)
            If i >= 0 Then
                chkFormList.SetItemChecked(i, True)
            End If
        Next

    End Sub
    Private Sub HighlighSelectedMaps(sSelectedMapList As String)
        If sSelectedMapList = "" Then Exit Sub

        Dim ar As String() = sSelectedMapList.Split("+")
        For Each f In ar
            Dim i As Integer = chkBkGndList.Items.IndexOf(f)
            If i >= 0 Then
                chkBkGndList.SetItemChecked(i, True)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Works only in form view. It loads the row's job into the panel, reloads both checklists and
    ''' then ticks the saved choices; reloading first also clears the ticks left from a previous
    ''' row.
    ''' </summary>
    Private Sub gridMatrix_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridMatrix.CellDoubleClick
        If _bShowingForms = False Then Exit Sub

        Dim iRow As Integer = e.RowIndex
        If iRow < 0 Then Exit Sub

        txtJobName.Text = CStr(gridMatrix.Rows.Item(iRow).Cells(0).Value)
        _iLoadedRow = iRow
        LoadFormList()
        LoadBkgndList()

        Dim sFormList As String = ""
        ' Cells of a new row hold Nothing, which would throw on ToString.
        If gridMatrix.Rows.Item(iRow).Cells(1).Value IsNot Nothing Then
            sFormList = gridMatrix.Rows.Item(iRow).Cells(1).Value.ToString
        End If

        HighlighSelectedForms(sFormList)
        Dim sMapList As String = ""
        If gridMatrix.Rows.Item(iRow).Cells(2).Value IsNot Nothing Then
            sMapList = gridMatrix.Rows.Item(iRow).Cells(2).Value.ToString
        End If

        HighlighSelectedMaps(sMapList)
        panelFormLists.Visible = True

    End Sub

    ''' <summary>
    ''' Joins checked names with "+" and trims the trailing one, e.g. FormA and FormB give
    ''' "FormA+FormB"; nothing checked gives "".
    ''' </summary>
    Private Function GetSelectedFormList() As String
        Dim sList As String = ""
        For Each f In chkFormList.CheckedItems
            sList &= f.ToString & "+"
        Next


        Return sList.Trim("+")
    End Function
    Private Function GetSelectedMapList() As String
        Dim sList As String = ""
        For Each f In chkBkGndList.CheckedItems
            sList &= f.ToString & "+"
        Next


        Return sList.Trim("+")
    End Function
    ''' <summary>
    ''' Writes the panel back into the loaded row; the file changes only when the grid is saved.
    ''' </summary>
    Private Sub lnkUpdate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUpdate.LinkClicked
        Dim lst As String

        If _iLoadedRow >= 0 Then
            gridMatrix.Rows.Item(_iLoadedRow).Cells(0).Value = txtJobName.Text


            gridMatrix.Rows.Item(_iLoadedRow).Cells(1).Value = GetSelectedFormList


            gridMatrix.Rows.Item(_iLoadedRow).Cells(2).Value = GetSelectedMapList
        End If

        panelFormLists.Visible = False

    End Sub

    Private Sub ChkFormList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkFormList.SelectedIndexChanged

    End Sub
End Class
