' Lets a user edit form definitions: text files in the forms folder where one header line holds
' the feature's type, styling and export keys, and each other line with a FieldName describes one
' field. LoadFormDefinition splits a file into _sHeaderLine and grid rows of name, type and the
' whole field line. SelectField copies one row into the editor panels and SaveFieldToRow writes
' them back, with _iLoadedRow naming the row the editor belongs to. gridFields.Enabled doubles as
' a loading flag: while it is False, the editor's change handlers leave the grid alone, and
' SaveFieldToRow must run before another row is loaded, moved or saved, or the open edits are
' lost. Save writes the header and then the rows, while Publish and Retrieve copy the forms folder
' to and from the cloud's forms folder.
Partial Public Class viewFormDesigner
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the page to its start state: only the feature list and Publish/Retrieve are usable,
    ''' Save is grey and disabled, and every editor panel is hidden.
    ''' </summary>
    Private Sub ResetPage()
        btnRetrieve.Enabled = True
        brnPublish.Enabled = True
        btnDelete.Enabled = False
        btnRetrieve.BackColor = kmtUtils.GetHeroColor
        brnPublish.BackColor = kmtUtils.GetHeroColor
        btnSave.Enabled = False
        btnSave.BackColor = System.Drawing.Color.Gray
        groupAttributes.Visible = False
        panelHeader.Visible = False
        ' Aligns the hidden header panel with the New button's row.
        panelHeader.Top = btnNew.Top
        panelFieldHeader.Visible = False
        panelDate.Visible = False
        PanelList.Visible = False
        panelNumber.Visible = False
        panelText.Visible = False
        Label1.Visible = True
        cboFeature.Visible = True
        lnkExportSetup.Visible = False
        panelQuickExports.Visible = False
        _sHeaderLine = ""
        ' The grid is disabled and _iLoadedRow set to -1 before the rows go, so no field handler
        ' writes into a row that is being removed.
        gridFields.Enabled = False
        _iLoadedRow = -1
        gridFields.Rows.Clear()
        txtAbreviation.Text = ""
        btnShowAutoExport.Text = ""
        txtChildren.Text = ""
        cboFieldType.SelectedIndex = -1
        ' Clearing the feature type empties the style list, so no Bitmap entry of the last form stays.
        cboFeatureType.SelectedIndex = -1
        gridFields.Enabled = True
        cboColorByAttrib.Items.Clear()
    End Sub


    ''' <summary>
    ''' Selects the item whose text equals sValue exactly. With several matches the last wins, and
    ''' with none the current selection is left as it was, which is why SelectField clears the type
    ''' combo before calling it.
    ''' </summary>
    Private Sub SetComboValue(cbo As System.Windows.Forms.ComboBox, sValue As String)
        Dim iCount As Integer
        For iCount = 0 To cbo.Items.Count - 1 'find the item
            If cbo.Items(iCount).ToString = sValue Then
                cbo.SelectedIndex = iCount
            End If
        Next
    End Sub
    ''' <summary>
    ''' Keeps at most one custom entry: every "Bitmap…" and "&lt;Browse&gt;" item is removed, sValue
    ''' is appended with "&lt;Browse&gt;" put back after it, and the index of sValue is returned. In
    ''' the Point list of 21 items, adding "Bitmap 25" removes "&lt;Browse&gt;" at 20, puts "Bitmap
    ''' 25" at 20 and "&lt;Browse&gt;" at 21, and returns 20.
    ''' </summary>
    Private Function AddNewUniqueEntry(cbo As System.Windows.Forms.ComboBox, sValue As String) As Integer
        Dim iCount As Integer = 0
        Dim iSelection As Integer
        While iCount < cbo.Items.Count
            If cbo.Items(iCount).ToString.StartsWith("Bitmap") = True Or cbo.Items(iCount).ToString.StartsWith("<Browse>") = True Then
                cbo.Items.RemoveAt(iCount)
                ' Removing shifts the next item into this index, so the counter steps back to look
                ' at it again.
                iCount -= 1 'recheck this position
            End If
            iCount += 1
        End While
        cbo.Items.Add(sValue)
        iSelection = cbo.Items.Count - 1
        cbo.Items.Add("<Browse>") 'let user override
        Return iSelection
    End Function
    ''' <summary>
    ''' Turns a stored symbol number into a selection: N within the list selects item N-1, a larger
    ''' N adds and selects "Bitmap N", and a value of 0 or below changes nothing. With the seven
    ''' Linear styles, "3" selects "Dotted Line" and "9" selects "Bitmap 9".
    ''' </summary>
    Private Sub SetSymbolComboValue(cbo As System.Windows.Forms.ComboBox, sValue As String)
        Dim iCount As Integer = kmtUtils.ToInt(sValue)
        If iCount <= 0 Then Exit Sub
        iCount -= 1 'one-based value to zero-based index
        If iCount < cbo.Items.Count Then 'find the item
            cbo.SelectedIndex = iCount
        Else
            cbo.SelectedIndex = AddNewUniqueEntry(cbo, "Bitmap " & sValue)
        End If
    End Sub

    ''' <summary>
    ''' Fills the page from a form file. sFeature is taken as a full path when it contains a
    ''' backslash, otherwise as a feature name turned into a path by kmtUtils.GetFormFilePath.
    ''' </summary>
    Private Sub LoadFormDefinition(sFeature As String)
        Dim sPath As String = sFeature
        ' Disabling the grid keeps the editor's change handlers from writing into rows while they
        ' are rebuilt.
        gridFields.Enabled = False
        _iLoadedRow = -1
        If sPath.Contains("\") = False Then sPath = kmtUtils.GetFormFilePath(sFeature)
        Dim aLines As List(Of String) = kmtUtils.ReadAllLines(sPath)
        txtFeatureName.Text = System.IO.Path.GetFileNameWithoutExtension(sPath)
        ' A file named Import gives no feature name, so the user has to name the form before
        ' FeatureNameProblem lets it be saved.
        If txtFeatureName.Text.ToUpper = "IMPORT" Then txtFeatureName.Text = ""
        cboMapAnno.SelectedIndex = 0
        gridFields.Rows.Clear()
        ' The line holding "FeatureType:" becomes the header; any other line becomes a grid row
        ' only if it has a FieldName, and lines with neither are dropped.
        For Each sLine As String In aLines
            If sLine.Contains("FeatureType:") Then
                _sHeaderLine = sLine
                Dim sAuto As String
                Dim sStyling As String
                Dim sMapAnno As String
                Dim sTypeStyling As String
                txtAbreviation.Text = kmtUtils.ExtractJSONfield("FeatureShortName", sLine)
                btnShowAutoExport.Text = kmtUtils.ExtractJSONfield("AutoExportList", sLine)
                txtChildren.Text = kmtUtils.ExtractJSONfield("ChildFeatures", sLine)
                ' Selecting the feature type fires FillStyleList, so it has to come before
                ' SetSymbolComboValue, which looks the symbol number up in that list.
                SetComboValue(cboFeatureType, kmtUtils.ExtractJSONfield("FeatureType", sLine))
                sTypeStyling = kmtUtils.ExtractJSONfield("FeatureStyling", sLine)
                If sTypeStyling <> "" Then
                    ' FeatureStyling is "colour,symbol": "Red,3" selects the colour entry Red and
                    ' the style at index 2.
                    SetComboValue(cboColor, kmtUtils.getCSVField(0, sTypeStyling, ","))
                    SetSymbolComboValue(cboFeatureStyle, kmtUtils.getCSVField(1, sTypeStyling, ","))
                    btnAnno.Text = kmtUtils.ExtractJSONfield("Preview", sLine)
                End If
                sMapAnno = kmtUtils.ExtractJSONfield("MapAnno", sLine)
                If sMapAnno <> "" Then
                    ' MapAnno holds the combo index itself, as SaveFormDefinition writes it.
                    cboMapAnno.SelectedIndex = kmtUtils.ToInt(sMapAnno)
                End If
                sAuto = kmtUtils.ExtractJSONfield("StyleOnAttribute", sLine)
                ' The grid holds only the field lines read so far, so with the header first the
                ' stored attribute is added on its own; the full List-field choice is rebuilt when
                ' the drop-down opens.
                SetStyleOnAttribute(sAuto)
            Else
                Dim sName As String
                Dim sType As String
                If kmtUtils.ExtractJSONfield("FieldName", sLine) <> "" Then
                    sName = kmtUtils.ExtractJSONfield("FieldName", sLine)
                    sType = kmtUtils.ExtractJSONfield("FieldType", sLine)
                    ' The third column keeps the whole line, so keys the editor does not know are
                    ' written back unchanged.
                    gridFields.Rows.Add(New Object() {sName, sType, sLine})
                End If
            End If
        Next

        ' Switches to editing mode: list hidden, header and field area shown, Save and Delete
        ' enabled, Publish and Retrieve greyed out.
        Label1.Visible = False
        cboFeature.Visible = False
        panelHeader.Visible = True
        btnDelete.Enabled = True
        btnRetrieve.Enabled = False
        btnRetrieve.BackColor = System.Drawing.Color.Gray
        brnPublish.Enabled = False
        brnPublish.BackColor = System.Drawing.Color.Gray
        btnSave.Enabled = True
        btnSave.BackColor = kmtUtils.GetHeroColor()
        lnkExportSetup.Visible = True
        groupAttributes.Visible = True
        gridFields.ClearSelection()
        gridFields.Enabled = True
        gridFields.Refresh()
        gridFields.Rows.Add() 'force refresh grid
        gridFields.Rows.RemoveAt(gridFields.Rows.Count - 1)
    End Sub


    ''' <summary>
    ''' ResetPage runs before the feature list is filled so the page opens in its start state.
    ''' </summary>
    Private Sub viewFormDesigner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolTips.AddToolTIps(sender)
        ResetPage()
        LoadFeatureList()
    End Sub

    ''' <summary>
    ''' Shows only the options panel of the chosen type, stacked at panelText's position; an empty
    ''' or unknown type leaves all four hidden.
    ''' </summary>
    Private Sub cboFieldTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFieldType.SelectedIndexChanged
        panelText.Visible = False
        PanelList.Visible = False
        PanelList.Top = panelText.Top
        panelDate.Visible = False
        panelDate.Top = panelText.Top
        panelNumber.Visible = False
        panelNumber.Top = panelText.Top
        Select Case cboFieldType.Text
            Case "Text"
                panelText.Visible = True
            Case "List"
                PanelList.Visible = True
                ' The List panel stretches to 20 pixels above the bottom of the attributes group.
                PanelList.Height = groupAttributes.Height - PanelList.Top - 20
            Case "Date/Time"
                panelDate.Visible = True
            Case "Numeric"
                panelNumber.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' A symbol is stored as its one-based position in this list, so inserting or reordering
    ''' entries changes which style a saved form shows. An unknown type leaves the list empty.
    ''' </summary>
    Private Sub FillStyleList(sType As String)
        cboFeatureStyle.Items.Clear()
        Select Case sType
            Case "Point"
                cboFeatureStyle.Items.Add("Cone")
                cboFeatureStyle.Items.Add("Square")
                cboFeatureStyle.Items.Add("Dot")
                cboFeatureStyle.Items.Add("Circle")
                cboFeatureStyle.Items.Add("Diamond")
                cboFeatureStyle.Items.Add("Triangle")
                cboFeatureStyle.Items.Add("Plus")
                cboFeatureStyle.Items.Add("Star")
                cboFeatureStyle.Items.Add("No Symbol")
                cboFeatureStyle.Items.Add("Hollow circle")
                cboFeatureStyle.Items.Add("Double hollow circle")
                cboFeatureStyle.Items.Add("Hollow square")
                cboFeatureStyle.Items.Add("Dot and circle")
                cboFeatureStyle.Items.Add("White plus")
                cboFeatureStyle.Items.Add("Ringed plus")
                cboFeatureStyle.Items.Add("Hollow dot")
                cboFeatureStyle.Items.Add("Snowflake")
                cboFeatureStyle.Items.Add("Quads")
                cboFeatureStyle.Items.Add("Large Circle")
                cboFeatureStyle.Items.Add("No Symbol")
                cboFeatureStyle.Items.Add("<Browse>")

            Case "Linear"
                cboFeatureStyle.Items.Add("Solid Line")
                cboFeatureStyle.Items.Add("Wide Line")
                cboFeatureStyle.Items.Add("Dotted Line")
                cboFeatureStyle.Items.Add("Solid Buffered")
                cboFeatureStyle.Items.Add("Transparent Buffered")
                cboFeatureStyle.Items.Add("Highlighed Nodes")
                cboFeatureStyle.Items.Add("Arrows")

            Case "Area"
                cboFeatureStyle.Items.Add("Solid")
                cboFeatureStyle.Items.Add("Hollow")
                cboFeatureStyle.Items.Add("Transparent")

        End Select
    End Sub
    ''' <summary>
    ''' Refilling the style list drops any earlier selection, including a "Bitmap" entry.
    ''' </summary>
    Private Sub cboFeatureType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeatureType.SelectedIndexChanged
        FillStyleList(cboFeatureType.Text)
    End Sub

    Private Sub chkNested_CheckedChanged(sender As Object, e As EventArgs) Handles chkNested.CheckedChanged
        ' SaveFieldToRow writes ParentField only while this box is checked.
        lblParent.Visible = chkNested.Checked
        cboParentField.Visible = chkNested.Checked
    End Sub

    ' The header line of the loaded form, so that keys this view does not edit survive a save.
    Private _sHeaderLine As String = ""

    ' The cloud folder that Publish sends the forms to and Retrieve takes them from.
    Private Const CLOUDFORMSFOLDER As String = "/Forms/"

    ''' <summary>
    ''' Lists each .JSN file of the forms folder by name, leaving out SETTINGS and JOBCARD, which
    ''' FeatureNameProblem keeps from being used as form names.
    ''' </summary>
    Private Sub LoadFeatureList()
        cboFeature.Items.Clear()
        For Each sFile As String In IO.Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder(), "*.JSN")
            Dim sName As String = IO.Path.GetFileNameWithoutExtension(sFile)
            If sName.ToUpper = "SETTINGS" Or sName.ToUpper = "JOBCARD" Then Continue For
            cboFeature.Items.Add(sName)
        Next
    End Sub

    ''' <summary>
    ''' Offers "" and the form's List fields (colours per value live in ListEntries as value[Colour])
    ''' and selects sAttr, which is kept even when no such field is in the grid yet.
    ''' </summary>
    Private Sub SetStyleOnAttribute(sAttr As String)
        ' The leading "" lets the choice be cleared; the List fields follow in grid order.
        cboColorByAttrib.Items.Clear()
        cboColorByAttrib.Items.Add("")
        For Each r As DataGridViewRow In gridFields.Rows
            If CStr(r.Cells(1).Value) = "List" Then cboColorByAttrib.Items.Add(CStr(r.Cells(0).Value))
        Next
        ' With sAttr "Zone" and no List field named Zone, the items are "" and "Zone", and "Zone"
        ' is selected.
        If sAttr <> "" And Not cboColorByAttrib.Items.Contains(sAttr) Then cboColorByAttrib.Items.Add(sAttr)
        cboColorByAttrib.SelectedItem = sAttr
    End Sub

    ''' <summary>
    ''' Every field name after a leading "", which gives the label combos an empty first entry;
    ''' cboAnno1_KeyPress selects index 0 to clear a choice.
    ''' </summary>
    Private Function FieldNames() As Object()
        Dim lst As New List(Of Object) From {""}
        For Each r As DataGridViewRow In gridFields.Rows
            lst.Add(CStr(r.Cells(0).Value))
        Next
        Return lst.ToArray
    End Function

#Region "Field editor"

    ' A key whose value is empty is only written when the line already has it.
    Private Function SetFieldKey(sLine As String, sKey As String, sValue As String) As String
        ' With sValue "", a Text field line without Minimum stays as it is, while a line that kept
        ' a Minimum from being Numeric gets it written with an empty value.
        If sValue = "" AndAlso kmtUtils.ExtractJSONfield(sKey, sLine) = "" Then Return sLine
        Return kmtUtils.ReplaceJSONfield(sKey, sValue, sLine)
    End Function

    ''' <summary>
    ''' Writes the editor into the Details line of the loaded row, replacing only the keys the editor
    ''' owns; the options of the other field types are emptied.
    ''' </summary>
    Private Sub SaveFieldToRow()
        ' Nothing is written when no row is loaded or the loaded row no longer exists.
        If _iLoadedRow < 0 Or _iLoadedRow >= gridFields.Rows.Count Then Exit Sub
        Dim sType As String = cboFieldType.Text
        ' Only the options of the current type are filled; the others stay "" and, through
        ' SetFieldKey, empty any value a former type left behind.
        Dim sLength As String = "", sDecimals As String = "", sDefault As String = "", sMin As String = "", sMax As String = ""
        Dim sEntries As String = "", sMulti As String = "", sParent As String = ""
        Select Case sType
            Case "Text"
                sLength = txtTextLength.Text
                sDefault = txtTextDefault.Text
            Case "Numeric"
                sLength = txtNumberLength.Text
                sDecimals = txtNumberDecimals.Text
                sDefault = txtNumberDefault.Text
                sMin = txtNumberMin.Text
                sMax = txtNumberMax.Text
            Case "List"
                ' Entries are one per line in the editor and comma-joined in the file, trimmed and
                ' without blank lines: " Oak[Green] ", "" and "Ash" become "Oak[Green],Ash".
                sEntries = String.Join(",", txtListEntries.Lines.Select(Function(x) x.Trim).Where(Function(x) x <> ""))
                sDefault = txtListDefault.Text
                ' Boolean.ToString gives "True" or "False", which SelectField compares with
                ' "True".
                sMulti = chkAllowMulti.Checked.ToString
                If chkNested.Checked Then sParent = cboParentField.Text
            Case "Date/Time"
                sDefault = txtDateDefault.Text
        End Select
        ' aKeys and aValues are paired by position, so a key added to one needs its value at the
        ' same place in the other.
        Dim aKeys() As String = {"FieldName", "FieldType", "Description", "Mandatory", "ReadOnly", "FieldLength", "FieldDecimals",
                                 "Default", "Minimum", "Maximum", "ListEntries", "Multiple", "ParentField"}
        Dim aValues() As String = {txtFieldName.Text, sType, txtFieldDesc.Text, chkMandatory.Checked.ToString, chkReadOnly.Checked.ToString,
                                   sLength, sDecimals, sDefault, sMin, sMax, sEntries, sMulti, sParent}
        Dim sLine As String = CStr(gridFields(2, _iLoadedRow).Value)
        ' A new row has no line yet, so the keys are written into an empty object.
        If sLine = "" Then sLine = "{},"
        For i As Integer = 0 To aKeys.Length - 1
            sLine = SetFieldKey(sLine, aKeys(i), aValues(i))
        Next
        gridFields(0, _iLoadedRow).Value = txtFieldName.Text
        gridFields(1, _iLoadedRow).Value = sType
        gridFields(2, _iLoadedRow).Value = sLine
    End Sub

    ''' <summary>
    ''' Shows the field of the row in the editor; the grid is disabled while the editor is filled.
    ''' </summary>
    Friend Sub SelectField(iRow As Integer)
        Dim sLine As String = CStr(gridFields(2, iRow).Value)
        ' While the grid is disabled, txtFieldName_TextChanged and
        ' cboFieldType_SelectedIndexChanged do not copy half-loaded values into the row.
        gridFields.Enabled = False
        _iLoadedRow = iRow
        txtFieldName.Text = kmtUtils.ExtractJSONfield("FieldName", sLine)
        txtFieldDesc.Text = kmtUtils.ExtractJSONfield("Description", sLine)
        chkMandatory.Checked = kmtUtils.ExtractJSONfield("Mandatory", sLine) = "True"
        chkReadOnly.Checked = kmtUtils.ExtractJSONfield("ReadOnly", sLine) = "True"
        ' Clearing the type first makes the type change fire even when the new field has the same
        ' type, and leaves no panel shown when the stored type is not in the list.
        cboFieldType.SelectedIndex = -1
        SetComboValue(cboFieldType, kmtUtils.ExtractJSONfield("FieldType", sLine))
        txtTextLength.Text = kmtUtils.ExtractJSONfield("FieldLength", sLine)
        ' Each type has its own boxes, so shared keys such as length and default go to all of
        ' them, and SaveFieldToRow reads only those of the saved type.
        txtNumberLength.Text = txtTextLength.Text
        txtNumberDecimals.Text = kmtUtils.ExtractJSONfield("FieldDecimals", sLine)
        txtTextDefault.Text = kmtUtils.ExtractJSONfield("Default", sLine)
        txtNumberDefault.Text = txtTextDefault.Text
        txtListDefault.Text = txtTextDefault.Text
        txtDateDefault.Text = txtTextDefault.Text
        txtNumberMin.Text = kmtUtils.ExtractJSONfield("Minimum", sLine)
        txtNumberMax.Text = kmtUtils.ExtractJSONfield("Maximum", sLine)
        ' The comma list of entries is shown one per line, dropping empty parts.
        txtListEntries.Lines = kmtUtils.ExtractJSONfield("ListEntries", sLine).Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        chkAllowMulti.Checked = kmtUtils.ExtractJSONfield("Multiple", sLine) = "True"
        Dim sParent As String = kmtUtils.ExtractJSONfield("ParentField", sLine)
        ' FillParentList runs after _iLoadedRow is set, so the field is not offered as its own
        ' parent.
        FillParentList()
        SetComboValue(cboParentField, sParent)
        ' Checking the box shows or hides the parent combo through chkNested_CheckedChanged.
        chkNested.Checked = sParent <> ""
        listboxSpecials.Visible = False
        panelFieldHeader.Visible = True
        gridFields.Enabled = True
        gridFields.CurrentCell = gridFields(0, iRow)
    End Sub

    ' The other List fields of the form, as parents of a nested list.
    Private Sub FillParentList()
        ' Rows are read by their current name and type cells, which the editor updates while
        ' typing, so a renamed or retyped field counts at once.
        cboParentField.Items.Clear()
        For Each r As DataGridViewRow In gridFields.Rows
            If r.Index <> _iLoadedRow And CStr(r.Cells(1).Value) = "List" Then cboParentField.Items.Add(CStr(r.Cells(0).Value))
        Next
    End Sub

    ''' <summary>
    ''' Saves the open field first, then picks "Field&lt;n&gt;" with n from the row count plus one,
    ''' stepping past taken names: with rows Field1, Field2 and Field4, n starts at 4, which is
    ''' taken, and ends at 5.
    ''' </summary>
    Friend Sub AddField()
        SaveFieldToRow()
        Dim i As Integer = gridFields.Rows.Count + 1
        Do While FieldNames.Contains("Field" & i)
            i += 1
        Loop
        Dim sLine As String = "{" & kmtUtils.mkJSONpair("FieldName", "Field" & i) & "," & kmtUtils.mkJSONpair("FieldType", "Text") & "},"
        ' Rows.Add returns the new row's index, which SelectField loads into the editor.
        SelectField(gridFields.Rows.Add(New Object() {"Field" & i, "Text", sLine}))
    End Sub

    Friend Sub RemoveField(iRow As Integer)
        gridFields.Rows.RemoveAt(iRow)
        ' The removed row's edits are not saved, and _iLoadedRow is cleared so a later
        ' SaveFieldToRow cannot write them into the row that moved into its place.
        _iLoadedRow = -1
        panelFieldHeader.Visible = False
        cboFieldType.SelectedIndex = -1
    End Sub

    ' Swaps the loaded row with its neighbour; the grid order is the order of the fields on the form.
    Private Sub MoveField(iStep As Integer)
        ' Saving first means the swap carries the editor's latest values.
        SaveFieldToRow()
        Dim iNew As Integer = _iLoadedRow + iStep
        ' Nothing moves when no row is loaded, or when the loaded row is already first for up or
        ' last for down.
        If _iLoadedRow < 0 Or iNew < 0 Or iNew >= gridFields.Rows.Count Then Exit Sub
        ' All three cells are swapped so name, type and line stay together: with row 2 loaded and
        ' iStep -1, rows 1 and 2 trade places and the editor follows to row 1.
        For iCol As Integer = 0 To 2
            Dim v As Object = gridFields(iCol, iNew).Value
            gridFields(iCol, iNew).Value = gridFields(iCol, _iLoadedRow).Value
            gridFields(iCol, _iLoadedRow).Value = v
        Next
        _iLoadedRow = iNew
        gridFields.CurrentCell = gridFields(0, iNew)
    End Sub

    ' Field names are keys of the feature records, so they hold none of the characters that end a key.
    Private Function FieldNameProblem() As String
        ' The duplicate check ignores case and skips the loaded row, so "depth" clashes with a
        ' "Depth" in another row.
        Dim sName As String = txtFieldName.Text
        If sName = "" Then Return "The field needs a name."
        If sName.IndexOfAny(" {},:""".ToCharArray) >= 0 Then Return "A field name takes no spaces or any of { } , : """
        For Each r As DataGridViewRow In gridFields.Rows
            If r.Index <> _iLoadedRow And CStr(r.Cells(0).Value).ToUpper = sName.ToUpper Then Return "The form already has a field " & sName & "."
        Next
        Return ""
    End Function

    Private Sub gridFields_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFields.CellClick
        ' Header clicks (row -1) and clicks while a field is loading are ignored; the open field
        ' is saved before the clicked one is loaded, even when it is the same row.
        If Not gridFields.Enabled Or e.RowIndex < 0 Then Exit Sub
        SaveFieldToRow()
        SelectField(e.RowIndex)
    End Sub

    Private Sub gridFields_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFields.CellContentClick

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        AddField()
    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        ' Nothing happens when no field is loaded, and removal needs a Yes.
        If _iLoadedRow < 0 Then Exit Sub
        If MessageBox.Show("Delete the field " & txtFieldName.Text & "?", "Form Designer", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            RemoveField(_iLoadedRow)
        End If
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        MoveField(-1)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        MoveField(1)
    End Sub

    Private Sub txtFieldName_TextChanged(sender As Object, e As EventArgs) Handles txtFieldName.TextChanged
        ' Keeps the name column in step while typing; the Enabled check skips this while
        ' SelectField fills the box.
        If gridFields.Enabled And _iLoadedRow >= 0 Then gridFields(0, _iLoadedRow).Value = txtFieldName.Text
    End Sub

    Private Sub cboFieldType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFieldType.SelectedIndexChanged
        ' The same for the type column; it also keeps SelectField's reset to -1 from blanking the
        ' row's type.
        If gridFields.Enabled And _iLoadedRow >= 0 Then gridFields(1, _iLoadedRow).Value = cboFieldType.Text
    End Sub

    Private Sub txtFieldName_LostFocus(sender As Object, e As EventArgs) Handles txtFieldName.LostFocus
        ' The name is checked only while a field is loaded; a problem is reported, but the text
        ' stays as typed.
        If _iLoadedRow < 0 Then Exit Sub
        Dim sProblem As String = FieldNameProblem()
        If sProblem <> "" Then MessageBox.Show(sProblem, "Form Designer")
    End Sub

    Private Sub txtNumberDecimals_TextChanged(sender As Object, e As EventArgs) Handles txtNumberDecimals.TextChanged

    End Sub

    Private Sub panelNumber_Paint(sender As Object, e As PaintEventArgs) Handles panelNumber.Paint

    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click

    End Sub

    Private Sub chkNested_MouseClick(sender As Object, e As MouseEventArgs) Handles chkNested.MouseClick
        ' The parent list is rebuilt on each click, since List fields may have been added or
        ' renamed since the field was loaded; the earlier choice is kept when it is still offered.
        Dim sParent As String = cboParentField.Text
        FillParentList()
        SetComboValue(cboParentField, sParent)
    End Sub

    Private Sub cboParentField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboParentField.SelectedIndexChanged

    End Sub

#End Region

#Region "Special default values"

    ' The date defaults ExportHelper reads, and for text the tokens the job header is written with.
    Private Sub ShowSpecials(btn As Button, txtTarget As TextBox, aSpecials() As String)
        ' The list takes the tokens for one default box and remembers that box in Tag. Adding the
        ' panel's offset to the button's places the list just right of the button in the panel's
        ' container.
        listboxSpecials.Items.Clear()
        listboxSpecials.Items.AddRange(aSpecials)
        listboxSpecials.Tag = txtTarget
        listboxSpecials.Left = btn.Parent.Left + btn.Right
        listboxSpecials.Top = btn.Parent.Top + btn.Top
        listboxSpecials.BringToFront()
        listboxSpecials.Visible = True
    End Sub

    Private Sub btnShowTextSpecials_Click(sender As Object, e As EventArgs) Handles btnShowTextSpecials.Click
        ShowSpecials(btnShowTextSpecials, txtTextDefault, {"!USER", "!JOB", "!DATE", "!TIME"})
    End Sub

    Private Sub btnShowNumberSpecials_Click(sender As Object, e As EventArgs) Handles btnShowNumberSpecials.Click
        ShowSpecials(btnShowNumberSpecials, txtNumberDefault, {"!TIME"})
    End Sub

    Private Sub btnShowDateSpecials_Click(sender As Object, e As EventArgs) Handles btnShowDateSpecials.Click
        ShowSpecials(btnShowDateSpecials, txtDateDefault, {"!D", "!DE"})
    End Sub

    Private Sub btnShowListSpecials_Click(sender As Object, e As EventArgs) Handles btnShowListSpecials.Click
        ShowSpecials(btnShowListSpecials, txtListDefault, {"!USER", "!JOB"})
    End Sub

    Private Sub listboxSpecials_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listboxSpecials.SelectedIndexChanged
        If listboxSpecials.SelectedIndex < 0 Then Exit Sub
        ' The token replaces the whole text of the box stored by ShowSpecials.
        CType(listboxSpecials.Tag, TextBox).Text = listboxSpecials.Text
        listboxSpecials.Visible = False
    End Sub

#End Region

#Region "Form header"

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' Starts a blank form; _sHeaderLine stays empty after ResetPage, so Save builds the header
        ' from "{},".
        ResetPage()
        cboFeature.SelectedIndex = -1
        txtFeatureName.Text = ""
        btnAnno.Text = ""
        ' Defaults: the first feature type, which fills the style list, then Blue, the third
        ' style, map label index 0 and no colour attribute.
        cboFeatureType.SelectedIndex = 0
        SetComboValue(cboColor, "Blue")
        SetSymbolComboValue(cboFeatureStyle, "3")
        cboMapAnno.SelectedIndex = 0
        SetStyleOnAttribute("")
        Label1.Visible = False
        cboFeature.Visible = False
        panelHeader.Visible = True
        groupAttributes.Visible = True
        ' Import is offered only for a new form; choosing a saved one hides it again.
        btnImport.Visible = True
        btnRetrieve.Enabled = False
        btnRetrieve.BackColor = System.Drawing.Color.Gray
        brnPublish.Enabled = False
        brnPublish.BackColor = System.Drawing.Color.Gray
        btnSave.Enabled = True
        btnSave.BackColor = kmtUtils.GetHeroColor()
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        myOpenFileDialog.FileName = ""
        myOpenFileDialog.Filter = "Form definitions (*.JSN)|*.JSN"
        If myOpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' LoadFormDefinition takes a value with a backslash as a path.
        LoadFormDefinition(myOpenFileDialog.FileName.Replace("/", "\"))
    End Sub

    Private Sub btnExtract_Click(sender As Object, e As EventArgs) Handles btnExtract.Click

    End Sub

    Private Sub cboFeature_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeature.SelectedIndexChanged
        ' ResetPage and btnNew set the index to -1, which must not load anything.
        If cboFeature.SelectedIndex < 0 Then Exit Sub
        btnImport.Visible = False
        LoadFormDefinition(cboFeature.Text)
    End Sub

    ' The name is the form's file name and the features' _CLASS; a form keeps its own name only.
    Private Function FeatureNameProblem(sName As String) As String
        ' The checks run in order and the first problem found is returned; "" means the name can
        ' be used.
        If sName.Trim = "" Then Return "The form needs a feature name."
        If sName.IndexOfAny("\/:*?""<>|{},".ToCharArray) >= 0 Then Return "A feature name takes none of \ / : * ? "" < > | { } ,"
        If sName.ToUpper = "SETTINGS" Or sName.ToUpper = "JOBCARD" Then Return sName & " is kept for the device's own settings."
        ' An existing file blocks the name unless it belongs to the form chosen in the list,
        ' compared without case: while editing Poles, "POLES" passes but "Pipes" fails when a
        ' Pipes form file exists.
        If sName.ToUpper <> cboFeature.Text.ToUpper And IO.File.Exists(kmtUtils.GetFormFilePath(sName)) Then Return "A form " & sName & " already exists."
        Return ""
    End Function

    ''' <summary>
    ''' The header line first, then one line a field in grid order. The symbol is stored as its
    ''' number: index+1 in the style list, or N for "Bitmap N".
    ''' </summary>
    Friend Sub SaveFormDefinition(sPath As String)
        ' The open field is saved first so its edits reach the file.
        SaveFieldToRow()
        ' For "Bitmap 25" at index 20 this first gives "21", then "25" from after the "Bitmap "
        ' prefix; nothing chosen, or "<Browse>", falls back to "3".
        Dim sSymbol As String = (cboFeatureStyle.SelectedIndex + 1).ToString
        If cboFeatureStyle.Text.StartsWith("Bitmap ") Then sSymbol = cboFeatureStyle.Text.Substring(7)
        If cboFeatureStyle.SelectedIndex < 0 Or cboFeatureStyle.Text = "<Browse>" Then sSymbol = "3"
        Dim sColor As String = If(cboColor.Text = "", "Blue", cboColor.Text)
        ' The loaded header is reused so keys this view does not edit stay; a new form starts from
        ' an empty object.
        Dim sHeader As String = If(_sHeaderLine = "", "{},", _sHeaderLine)
        Dim aKeys() As String = {"FeatureType", "FeatureStyling", "MapAnno", "StyleOnAttribute", "Preview", "FeatureShortName", "AutoExportList", "ChildFeatures"}
        ' Math.Max turns an unselected map label choice (-1) into 0.
        Dim aValues() As String = {cboFeatureType.Text, sColor & "," & sSymbol, Math.Max(0, cboMapAnno.SelectedIndex).ToString, cboColorByAttrib.Text,
                                   btnAnno.Text, txtAbreviation.Text, btnShowAutoExport.Text, txtChildren.Text}
        For i As Integer = 0 To aKeys.Length - 1
            sHeader = kmtUtils.ReplaceJSONfield(aKeys(i), aValues(i), sHeader)
        Next
        Dim lst As New List(Of String) From {sHeader}
        For Each r As DataGridViewRow In gridFields.Rows
            lst.Add(CStr(r.Cells(2).Value))
        Next
        ' The file is overwritten as a whole, header first; saving under a new name writes a new
        ' file and leaves the old one.
        IO.File.WriteAllLines(sPath, lst)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Validation runs first; after a save the page is reset and the list reloaded so a new
        ' name appears.
        Dim sProblem As String = FeatureNameProblem(txtFeatureName.Text)
        If sProblem <> "" Then
            MessageBox.Show(sProblem, "Form Designer")
            Exit Sub
        End If
        SaveFormDefinition(kmtUtils.GetFormFilePath(txtFeatureName.Text))
        ResetPage()
        LoadFeatureList()
    End Sub

    Private Sub DeleteForm()
        ' Works on the name chosen in the feature list; without one, nothing happens.
        If cboFeature.Text = "" Then Exit Sub
        If MessageBox.Show("Delete the form " & cboFeature.Text & "?", "Form Designer", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub
        kmtUtils.DeleteFile(kmtUtils.GetFormFilePath(cboFeature.Text))
        ResetPage()
        LoadFeatureList()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteForm()
    End Sub

    Private Sub lnkRemove_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRemove.LinkClicked
        DeleteForm()
    End Sub

    Private Sub txtFeatureName_TextChanged(sender As Object, e As EventArgs) Handles txtFeatureName.TextChanged

    End Sub

    Private Sub txtFeatureName_LostFocus(sender As Object, e As EventArgs) Handles txtFeatureName.LostFocus
        ' An empty name is not reported here; btnSave_Click still refuses it.
        If txtFeatureName.Text = "" Then Exit Sub
        Dim sProblem As String = FeatureNameProblem(txtFeatureName.Text)
        If sProblem <> "" Then MessageBox.Show(sProblem, "Form Designer")
    End Sub

    Private Sub txtAbreviation_TextChanged(sender As Object, e As EventArgs) Handles txtAbreviation.TextChanged

    End Sub

    ''' <summary>
    ''' The colour list is drawn by this handler: each entry is filled with its colour and its name
    ''' written on it. With no item (-1), only the background is drawn.
    ''' </summary>
    Private Sub cboColor_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboColor.DrawItem
        e.DrawBackground()
        If e.Index < 0 Then Exit Sub
        Dim sName As String = cboColor.Items(e.Index).ToString
        Dim rectColor As Color = kmtUtils.GetColorFromName(sName)
        Using brush As New SolidBrush(rectColor)
            e.Graphics.FillRectangle(brush, e.Bounds)
        End Using
        ' Text is white only on a black swatch, as in the layer control's colour list.
        Using brush As New SolidBrush(If(rectColor = Color.Black, Color.White, Color.Black))
            e.Graphics.DrawString(sName, e.Font, brush, New PointF(e.Bounds.X, e.Bounds.Y))
        End Using
        e.DrawFocusRectangle()
    End Sub

    Private Sub cboColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColor.SelectedIndexChanged

    End Sub

    Private Sub cboMapAnno_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMapAnno.SelectedIndexChanged

    End Sub

    ' Bitmap symbols are <number>.png or .bmp files in the data root's Resources\Symbols folder.
    Private Sub cboFeatureStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeatureStyle.SelectedIndexChanged
        ' Only the "<Browse>" entry opens the symbol picker, which is refilled from the folder
        ' each time.
        If cboFeatureStyle.Text <> "<Browse>" Then Exit Sub
        Dim sFolder As String = kmtUtils.GetMyDaldarixFolder() & "\Resources\Symbols"
        myImageList.Images.Clear()
        imageListView.Items.Clear()
        imageListView.LargeImageList = myImageList
        If IO.Directory.Exists(sFolder) Then
            For Each sFile As String In IO.Directory.GetFiles(sFolder)
                Dim sNumber As String = IO.Path.GetFileNameWithoutExtension(sFile)
                ' Only files whose name reads back the same through kmtUtils.ToInt and ToString
                ' are offered, so "12.png" is taken and "012.png" or "arrow.png" are not.
                If kmtUtils.ToInt(sNumber).ToString <> sNumber Then Continue For
                myImageList.Images.Add(kmtUtils.LoadImageFromFileNoLocking(sFile))
                ' The item's image index is the position of the image just added, which keeps
                ' items and images paired.
                imageListView.Items.Add(sNumber, myImageList.Images.Count - 1)
            Next
        End If
        ' With no symbols, the picker stays hidden and "<Browse>" remains selected.
        If imageListView.Items.Count = 0 Then
            MessageBox.Show("No symbols found: put numbered bitmaps (1.png, 2.png ...) in " & sFolder, "Form Designer")
            Exit Sub
        End If
        imageListView.BringToFront()
        imageListView.Visible = True
    End Sub

    Private Sub imageListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles imageListView.SelectedIndexChanged
        If imageListView.SelectedItems.Count = 0 Then Exit Sub
        imageListView.Visible = False
        ' Selecting the new "Bitmap N" entry fires cboFeatureStyle_SelectedIndexChanged again,
        ' which exits because the text is no longer "<Browse>".
        cboFeatureStyle.SelectedIndex = AddNewUniqueEntry(cboFeatureStyle, "Bitmap " & imageListView.SelectedItems(0).Text)
    End Sub

    Private Sub cboColorByAttrib_DropDown(sender As Object, e As EventArgs) Handles cboColorByAttrib.DropDown
        ' Rebuilt on each opening so fields added since the load are offered; the current choice
        ' is kept.
        SetStyleOnAttribute(cboColorByAttrib.Text)
    End Sub

    ' The chosen field is shown, so that its entries can be given their colours (value[Colour]).
    Private Sub cboColorByAttrib_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorByAttrib.SelectedIndexChanged
        ' During a load the grid is disabled, so SetStyleOnAttribute's selection does not switch
        ' the editor, and the field already open is not reloaded.
        If Not gridFields.Enabled Or cboColorByAttrib.Text = "" Then Exit Sub
        For Each r As DataGridViewRow In gridFields.Rows
            If CStr(r.Cells(0).Value) = cboColorByAttrib.Text And r.Index <> _iLoadedRow Then
                SaveFieldToRow()
                SelectField(r.Index)
                Exit For
            End If
        Next
    End Sub

    ' Data view labels: up to three fields, kept in Preview as a comma list.
    Private Sub btnAnno_Click(sender As Object, e As EventArgs) Handles btnAnno.Click
        ' Each combo gets every field name and selects its part of the stored list: "Name,Depth"
        ' puts Name in the first and Depth in the second.
        Dim aCombos() As ComboBox = {cboAnno1, cboAnno2, cboAnno3}
        For i As Integer = 0 To 2
            aCombos(i).Items.Clear()
            aCombos(i).Items.AddRange(FieldNames)
            aCombos(i).SelectedItem = kmtUtils.getCSVField(i, btnAnno.Text, ",")
        Next
        groupAnno.BringToFront()
        groupAnno.Visible = True
    End Sub

    Private Sub cboAnno1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAnno1.SelectedIndexChanged, cboAnno2.SelectedIndexChanged
        ' A later label is offered only while every earlier one is chosen, so the stored list has
        ' no gaps.
        cboAnno2.Enabled = cboAnno1.Text <> ""
        cboAnno3.Enabled = cboAnno2.Enabled And cboAnno2.Text <> ""
    End Sub

    ' A drop-down list cannot be typed empty: Backspace clears the choice.
    Private Sub cboAnno1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboAnno1.KeyPress, cboAnno2.KeyPress, cboAnno3.KeyPress
        If e.KeyChar = ControlChars.Back Then CType(sender, ComboBox).SelectedIndex = 0
    End Sub

    Private Sub btnAnnoAccept_Click(sender As Object, e As EventArgs) Handles btnAnnoAccept.Click
        Dim lst As New List(Of String)
        For Each cbo As ComboBox In {cboAnno1, cboAnno2, cboAnno3}
            ' Disabled combos are skipped even if they still show a name: with "Name", "" and
            ' "Depth", only "Name" is kept.
            If cbo.Enabled And cbo.Text <> "" Then lst.Add(cbo.Text)
        Next
        btnAnno.Text = String.Join(",", lst)
        groupAnno.Visible = False
    End Sub

    ' The export formats the sync view runs for a feature (AutoExportList).
    Private Sub btnShowAutoExport_Click(sender As Object, e As EventArgs) Handles btnShowAutoExport.Click
        ' The button's text is the stored list itself; a format is ticked only if it appears there
        ' exactly, case included.
        Dim aChosen() As String = btnShowAutoExport.Text.Split(","c)
        chkAutoExportList.Items.Clear()
        For Each sFormat As String In {"CSV", "TAB", "SHP", "MID", "DOCX", "XLSX", "KML"}
            chkAutoExportList.Items.Add(sFormat, aChosen.Contains(sFormat))
        Next
        groupAutoExport.BringToFront()
        groupAutoExport.Visible = True
    End Sub

    Private Sub btnAcceptAutoExportList_Click(sender As Object, e As EventArgs) Handles btnAcceptAutoExportList.Click
        ' Ticked formats are joined in list order, so "KML,CSV" comes back as "CSV,KML".
        btnShowAutoExport.Text = String.Join(",", chkAutoExportList.CheckedItems.Cast(Of String))
        groupAutoExport.Visible = False
    End Sub

    Private Sub lnkExportSetup_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkExportSetup.LinkClicked
        panelQuickExports.Visible = Not panelQuickExports.Visible
    End Sub

    ''' <summary>
    ''' The feature's Word template is DesktopData\Templates\[feature].DOCX; a missing one is made as
    ''' an empty document headed with the feature name. Then it is opened.
    ''' </summary>
    Friend Function EditWordTemplate(sFeature As String) As String
        ' The Templates folder is created if it is missing.
        Dim sFolder As String = kmtUtils.GetMyDaldarixDesktopDataFolder() & "\Templates"
        IO.Directory.CreateDirectory(sFolder)
        Dim sTemplate As String = sFolder & "\" & sFeature & ".DOCX"
        If Not IO.File.Exists(sTemplate) Then
            ' The package has three parts: the content types, the package relationship pointing at
            ' word/document.xml, and a body with one paragraph holding the feature name.
            Using z As New Ionic.Zip.ZipFile()
                z.AddEntry("[Content_Types].xml", "<?xml version=""1.0"" encoding=""UTF-8""?><Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                    "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/>" &
                    "<Override PartName=""/word/document.xml"" ContentType=""application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml""/></Types>")
                z.AddEntry("_rels/.rels", "<?xml version=""1.0"" encoding=""UTF-8""?><Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                    "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""word/document.xml""/></Relationships>")
                ' Escaping keeps characters such as & or < in the name from breaking the XML.
                z.AddEntry("word/document.xml", "<?xml version=""1.0"" encoding=""UTF-8""?><w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"">" &
                    "<w:body><w:p><w:r><w:t>" & Security.SecurityElement.Escape(sFeature) & "</w:t></w:r></w:p></w:body></w:document>")
                z.Save(sTemplate)
            End Using
        End If
        ' The template is opened whether it was just made or already there, and its path is
        ' returned.
        kmtUtils.StartNewApp(sTemplate, "", True, False, False)
        Return sTemplate
    End Function

    Private Sub lnkWord_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWord.LinkClicked
        ' A feature name is needed, since it names the template file.
        If txtFeatureName.Text <> "" Then EditWordTemplate(txtFeatureName.Text)
    End Sub

    ''' <summary>
    ''' A feature without a source gets an "internal" entry in K-Sources.TXT (one that commits and
    ''' queries nothing) to edit; then the file is opened.
    ''' </summary>
    Friend Sub ConfigureDataSource(sFeature As String)
        Dim ds As New DesktopExternalDataSource
        ' The "internal" entry is written only when GetDataSourceType finds no source, so an
        ' existing entry stays as it is.
        If Not ds.GetDataSourceType(sFeature, "") Then
            ds.SaveConnectionDetails(sFeature, "internal", "", sFeature, "", "", "", "", False, False, "", False)
        End If
        kmtUtils.StartNewApp(kmtUtils.GetMyDaldarixDesktopDataFolder() & "\K-Sources.TXT", "", True, False, False)
    End Sub

    Private Sub lnkDataSource_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkDataSource.LinkClicked
        ' A feature name is needed to find or make its source entry.
        If txtFeatureName.Text <> "" Then ConfigureDataSource(txtFeatureName.Text)
    End Sub

#End Region

#Region "Cloud"

    Private Function ConnectToCloud() As kmtIFTP
        Dim ftp As New kmtIFTP
        ' Errors reported by the FTP object go to the log file.
        AddHandler ftp.eErrorMessage, AddressOf kmtUtils.logtofile
        ftp.ReadConfigFromSettings()
        ' On a failed connection the caller gets Nothing. On success the caller owns the
        ' connection and closes it with connect(False) on each way out, as PublishForms and
        ' RetrieveForms do.
        If Not ftp.connect(True) Then Return Nothing
        Return ftp
    End Function

    ''' <summary>
    ''' Sends every file of the forms folder to the cloud's forms folder, packed in one Forms.zip when
    ''' PACKAGEDFORMS is "1". Returns the number of files sent, -1 on a failure.
    ''' </summary>
    Friend Function PublishForms() As Integer
        Dim sFiles() As String = IO.Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder())
        ' The count is taken before packing, so it reports form files: twelve files packed into
        ' one Forms.zip make one upload and return 12.
        Dim iForms As Integer = sFiles.Length
        If kmtUtils.GetConfigSetting("PACKAGEDFORMS") = "1" Then
            Dim sZip As String = kmtUtils.GetTempFolder() & "\Forms.zip"
            kmtUtils.DeleteFile(sZip)
            Using z As New Ionic.Zip.ZipFile()
                For Each sFile As String In sFiles
                    ' Entries go in at the zip's root, so RetrieveForms extracts them straight
                    ' into the forms folder.
                    z.AddFile(sFile, "")
                Next
                z.Save(sZip)
            End Using
            sFiles = {sZip}
        End If
        Dim ftp As kmtIFTP = ConnectToCloud()
        If ftp Is Nothing Then Return -1
        For Each sFile As String In sFiles
            ' Each file goes to "/Forms/" plus its own name; the first failure closes the
            ' connection and returns -1, and files already sent stay in the cloud.
            If Not ftp.SendToFTP(sFile, CLOUDFORMSFOLDER & IO.Path.GetFileName(sFile), False) Then
                ftp.connect(False)
                Return -1
            End If
        Next
        ftp.connect(False)
        Return iForms
    End Function

    ''' <summary>
    ''' Brings the files of the cloud's forms folder into the forms folder, unpacking a .zip there.
    ''' Returns the number of files retrieved, -1 on a failure.
    ''' </summary>
    Friend Function RetrieveForms() As Integer
        Dim sFolder As String = kmtUtils.GetMyDaldarixFormsFolder()
        Dim ftp As kmtIFTP = ConnectToCloud()
        If ftp Is Nothing Then Return -1
        Dim lst As List(Of String) = ftp.GetFileList(CLOUDFORMSFOLDER)
        ' A listing of Nothing counts as a failure.
        If lst Is Nothing Then
            ftp.connect(False)
            Return -1
        End If
        Dim iCount As Integer = 0
        For Each sRemote As String In lst
            ' Backslashes become slashes before the name is taken, so a listing with either
            ' separator gives the bare file name.
            Dim sName As String = IO.Path.GetFileName(sRemote.Replace("\", "/"))
            ' A .zip goes to the temp folder, is unpacked into the forms folder over files of the
            ' same name, and is then deleted; other files are saved directly in the forms folder.
            Dim sLocal As String = If(sName.ToUpper.EndsWith(".ZIP"), kmtUtils.GetTempFolder(), sFolder) & "\" & sName
            If Not ftp.RetrieveFromFTP(sRemote, sLocal, False) Then
                ftp.connect(False)
                Return -1
            End If
            If sName.ToUpper.EndsWith(".ZIP") Then
                Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sLocal)
                    z.ExtractAll(sFolder, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    ' Zip entries count one each: a Forms.zip of 12 forms plus one loose file
                    ' returns 13.
                    iCount += z.Count
                End Using
                kmtUtils.DeleteFile(sLocal)
            Else
                iCount += 1
            End If
        Next
        ftp.connect(False)
        Return iCount
    End Function

    Private Sub brnPublish_Click(sender As Object, e As EventArgs) Handles brnPublish.Click
        Dim iSent As Integer = PublishForms()
        ' A negative result is the failure code of PublishForms; otherwise it is the number of
        ' form files sent.
        If iSent < 0 Then
            MessageBox.Show("The forms could not be published to the cloud.", "Form Designer")
        Else
            MessageBox.Show(iSent & " form file(s) published to the cloud.", "Form Designer")
        End If
    End Sub

    Private Sub btnRetrieve_Click(sender As Object, e As EventArgs) Handles btnRetrieve.Click
        Dim iCount As Integer = RetrieveForms()
        ' The list is reloaded even on failure, since files retrieved before it are already in the
        ' folder.
        LoadFeatureList()
        If iCount < 0 Then
            MessageBox.Show("The forms could not be retrieved from the cloud.", "Form Designer")
        Else
            MessageBox.Show(iCount & " form file(s) retrieved from the cloud.", "Form Designer")
        End If
    End Sub

#End Region
End Class
