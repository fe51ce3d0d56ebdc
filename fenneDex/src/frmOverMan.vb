Public Class frmOverMan
    Public sZoomOverlay As String = ""

    Private Function GenerateOverlaysVisibleListAtLevel(ByVal iLevel As Integer) As String
        GenerateOverlaysVisibleListAtLevel = ""
        ' Switch columns 1 to 5 each cover two levels, with the higher level of each pair in the
        ' lower column. For example, levels 10 and 9 give 6 - Floor(5.5) = 6 - 5 = 1, levels 8 and
        ' 7 give column 2, and levels 2 and 1 give 6 - 1 = 5.
        Dim iColumnNo As Integer = 6 - Math.Floor((iLevel + 1) / 2)
        For Each ovRow As DataGridViewRow In gridOverlays.Rows()
            ' Each match is put in front of the list, so names come out in reverse grid order with
            ' one trailing comma, which the Trim removes.
            If ovRow.Cells(iColumnNo).Value = "#" Then GenerateOverlaysVisibleListAtLevel = ovRow.Cells(0).Value & "," & GenerateOverlaysVisibleListAtLevel
        Next
        Return GenerateOverlaysVisibleListAtLevel.Trim(",")
    End Function
    Private Sub SaveUpdatedDefinitions()
        ' Without any toggle or reorder since initOverMap, the settings file is not written at
        ' all.
        If Not _bAnyChanges Then Return
        Dim sSettingsFile As String = kmtUtils.GetMyDaldarixFolder & "\K-Overlay.txt"
        Dim sMasterOrder As String = ""
        ' The grid's row order after any moves becomes the saved master order.
        For Each ovRow As DataGridViewRow In gridOverlays.Rows()
            sMasterOrder += ovRow.Cells(0).Value & ","
        Next
        sMasterOrder = sMasterOrder.Trim(",")
        kmtUtils.SetSetting("MASTERORDER", sMasterOrder, sSettingsFile)

        ' All ten LEVEL keys are rewritten, so each odd level stores the same list as the even
        ' level above it, because both map to one column.
        For iLevel As Integer = 10 To 1 Step -1
            Dim sLvl = GenerateOverlaysVisibleListAtLevel(iLevel)
            kmtUtils.SetSetting("LEVEL" & iLevel.ToString(), sLvl, sSettingsFile)
        Next iLevel
    End Sub
    Private Sub lnkAccept_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAccept.LinkClicked
        SaveUpdatedDefinitions()
        Me.Close()
    End Sub

    Private Sub frmOverMan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Function CompileMasterOverlayList(sFolder As String) As List(Of String)
        ' An empty or missing setting splits into a single empty entry, which the first pass
        ' discards.
        Dim sMasterOrder = kmtUtils.GetSetting("MASTERORDER", kmtUtils.GetMyDaldarixFolder() & "\K-Overlay.txt", -1).Split(",").ToList
        'Pass 1 remove redundant enties
        Dim inx As Integer = 0
        While inx < sMasterOrder.Count
            Dim sOverlay As String = sMasterOrder.Item(inx)
            ' The index only advances when nothing is removed, so the entry that shifts into the
            ' freed slot is still checked. Names whose folder is gone are dropped.
            If (sOverlay = "") Or (Not IO.Directory.Exists(sFolder & "\" & sOverlay)) Then
                sMasterOrder.RemoveAt(inx)
            Else
                inx += 1
            End If
        End While

        'Pass 2 construct master folderlist for newly added overlays
        Dim allFolders() As String = IO.Directory.GetDirectories(sFolder)
        For Each sOver As String In allFolders
            sOver = IO.Path.GetFileName(sOver)
            ' Folders not yet in the saved order are appended after the known ones, in the order
            ' GetDirectories returns them.
            If sMasterOrder.IndexOf(sOver) = -1 Then sMasterOrder.Add(sOver)
        Next
        Return sMasterOrder
    End Function
    Private Function GenerateOverlayVisibleList(sOverlay As String) As String
        GenerateOverlayVisibleList = ""
        ' j runs through 10, 8, 6, 4 and 2, so the result is always five characters, one for each
        ' grid column 1 to 5. This mirrors the level-to-column mapping used when saving.
        For j As Integer = 10 To 2 Step -2
            Dim sVsbl = kmtUtils.GetSetting("LEVEL" & j.ToString(), kmtUtils.GetMyDaldarixFolder() & "\K-Overlay.txt", -1)
            ' Only an exact match of the whole name among the comma-separated entries counts as
            ' visible.
            If Array.IndexOf(sVsbl.Split(","c), sOverlay) >= 0 Then
                GenerateOverlayVisibleList += "#"
            Else
                GenerateOverlayVisibleList += " "
            End If
        Next
        Return GenerateOverlayVisibleList
    End Function
    Private Function GetMainOverlayFolder() As String
        ' The "OS DATA" subfolder takes priority. The ALTERNATIVEFOLDER setting is only consulted
        ' when that folder does not exist.
        Dim s As String = kmtUtils.GetMyDaldarixFolder() & "\OS DATA"
        If IO.Directory.Exists(s) Then Return s
        'Else Try alternative folder
        s = kmtUtils.GetSetting("ALTERNATIVEFOLDER", kmtUtils.GetMyDaldarixFolder() & "\K-Overlay.txt", -1)
        If IO.Directory.Exists(s) Then Return s
        Return "" 'No main overlay folder found!!!
    End Function
    Private Sub AddDataViewRow(sOver As String, sSwitches As String)
        ' Expects at least five characters, which GenerateOverlayVisibleList always supplies.
        gridOverlays.Rows.Add(sOver, sSwitches.Substring(0, 1), sSwitches.Substring(1, 1), sSwitches.Substring(2, 1), sSwitches.Substring(3, 1), sSwitches.Substring(4, 1))
    End Sub
    Private _bAnyChanges As Boolean
    Public Sub initOverMap(iZoomLevel As Integer)
        Dim sFolder = GetMainOverlayFolder()
        ' With no overlay folder found, the grid stays empty and the change flag and zoom result
        ' are left untouched.
        If sFolder = "" Then Return
        Dim sMasterOVL = CompileMasterOverlayList(sFolder)

        For Each sOver As String In sMasterOVL
            Dim sVsbl = GenerateOverlayVisibleList(sOver)
            AddDataViewRow(sOver, sVsbl)
        Next
        ' Filling the grid does not count as a change, so accepting without edits writes nothing.
        _bAnyChanges = False
        sZoomOverlay = ""
    End Sub

    Private Sub gridOverlays_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridOverlays.CellClick
        Dim col As Integer = e.ColumnIndex
        Dim row As Integer = e.RowIndex
        ' Column 0 holds the overlay name and row -1 is the header, so neither toggles.
        If (col < 1) Or (row < 0) Then Return
        'Toggle switch;
        Dim sToggle As String = "#"
        ' Any cell value other than "#" is switched to "#".
        If gridOverlays.Rows(row).Cells(col).Value = sToggle Then sToggle = " "

        gridOverlays.Rows(row).Cells(col).Value = sToggle
        gridOverlays.Refresh()
        _bAnyChanges = True
    End Sub
    Private Sub gridOverlays_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridOverlays.CellContentClick

    End Sub
    ''' <summary>
    ''' Callers check bounds first, so inx + iDirection always stays within the rows. The current
    ''' cell follows the moved row so repeated clicks keep moving the same overlay.
    ''' </summary>
    Private Sub MoveItem(inx As Integer, iDirection As Integer)
        Dim item As DataGridViewRow = gridOverlays.Rows(inx)
        gridOverlays.Rows.RemoveAt(inx)
        gridOverlays.Rows.Insert(inx + iDirection, item)
        gridOverlays.CurrentCell = gridOverlays(0, inx + iDirection)
        _bAnyChanges = True
    End Sub
    Private Sub lblUp_Click(sender As Object, e As EventArgs) Handles lblUp.Click
        If gridOverlays.CurrentRow Is Nothing Then Return
        Dim inx As Integer = gridOverlays.CurrentRow.Index
        If inx <= 0 Then Return
        MoveItem(inx, -1)
    End Sub

    Private Sub lblDown_Click(sender As Object, e As EventArgs) Handles lblDown.Click
        If gridOverlays.CurrentRow Is Nothing Then Return
        Dim inx As Integer = gridOverlays.CurrentRow.Index
        ' The last row cannot move down.
        If (inx >= gridOverlays.Rows.Count - 1) Or (inx < 0) Then Return
        MoveItem(inx, 1)
    End Sub
    Private Sub LoadSubOverlayList(sParentOverlay As String)
        lstSubOverlays.Items.Clear()
        Dim sFolder As String = GetMainOverlayFolder() & "\" & sParentOverlay
        Dim allFolders() As String = IO.Directory.GetDirectories(sFolder)
        For Each s As String In allFolders
            lstSubOverlays.Items.Add(IO.Path.GetFileName(s))
        Next
        ' Tag remembers the parent overlay so FindIndividualOverlay can rebuild the full path
        ' later.
        lstSubOverlays.Tag = sParentOverlay
        If lstSubOverlays.Items.Count > 0 Then lstSubOverlays.SelectedIndex = 0
    End Sub
    Private Sub lnkZoom_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkZoom.LinkClicked
        If gridOverlays.CurrentRow Is Nothing Then Return
        If gridOverlays.CurrentRow.Index < 0 Then Return
        Dim sOverlay As String = gridOverlays.CurrentRow.Cells(0).Value
        LoadSubOverlayList(sOverlay)
        PanelZoom.Visible = True
    End Sub

    Private Sub lnkCancelZoom_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkCancelZoom.LinkClicked
        PanelZoom.Visible = False
    End Sub
    Private Function GetFirstGRP(sOverToZoom As String) As String

        Dim allGRPs As String() = IO.Directory.GetFiles(sOverToZoom, "*.GRP")
        ' GetFiles does not guarantee an order, so "first" is whichever entry it returns first.
        If allGRPs.Length > 0 Then Return allGRPs(0)
        Return ""
    End Function
    Private Function FindIndividualOverlay() As String
        ' Returns an empty string when no sub-overlay is selected.
        If lstSubOverlays.SelectedItem Is Nothing Then Return ""
        Dim sOvrToZoom As Object = GetMainOverlayFolder() & "\" & lstSubOverlays.Tag & "\" & lstSubOverlays.SelectedItem.ToString
        Dim sIndexFile As String = sOvrToZoom & "\index.inx"

        ' An index.inx file is preferred over any GRP file in the same folder.
        If IO.File.Exists(sIndexFile) Then Return sIndexFile

        Dim sFoundGRP As String = GetFirstGRP(sOvrToZoom)
        ' When no GRP exists, the path is empty and File.Exists is false, so the empty result
        ' falls through.
        If IO.File.Exists(sFoundGRP) Then Return sFoundGRP

        Return ""

    End Function
    Private Sub lnkZoomNow_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkZoomNow.LinkClicked
        ' sZoomOverlay is public and carries the chosen file path, or an empty string, out of the
        ' form after it closes. Pending grid edits are still saved.
        sZoomOverlay = FindIndividualOverlay()

        PanelZoom.Visible = False

        SaveUpdatedDefinitions()
        Me.Close()
    End Sub

    Private Sub gridOverlays_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridOverlays.CellDoubleClick
        Dim col As Integer = e.ColumnIndex
        Dim row As Integer = e.RowIndex
        If (col <> 0) Or (row < 0) Then Return
        Dim sToggle As String = "#"
        ' Column 1's current state decides the direction. If it shows "#", all five switches are
        ' cleared; otherwise all five are set.
        If gridOverlays.Rows(row).Cells(1).Value = sToggle Then sToggle = " "
        For c As Integer = 1 To 5
            gridOverlays.Rows(row).Cells(c).Value = sToggle
        Next
        gridOverlays.Refresh()
        _bAnyChanges = True
    End Sub
End Class
