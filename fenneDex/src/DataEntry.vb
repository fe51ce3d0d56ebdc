' The map's attribute pane: the selected feature's fields as its form file (<forms>\<class>.JSN)
' defines them, filled with the feature's values. An edit is written back into the record and
' stamped in _EDITTED; MapReview stores the edited record (GetRecord) with Save to DB.
Public Class DataEntry

    Public bEditted As Boolean = False
    Private _sRecord As String = ""
    Private _bLoading As Boolean = False

    Public Sub ShowFeature(sClass As String, sRecord As String)
        Clear()
        _bLoading = True
        _sRecord = sRecord
        Dim lstFields As List(Of String) = kmtUtils.ReadAllLines(kmtUtils.GetFormFilePath(sClass)).Where(Function(s) kmtUtils.ExtractJSONfield("FieldName", s) <> "").ToList
        ' A class without a form shows the record's own fields as text.
        If lstFields.Count = 0 Then lstFields = kmtUtils.ExtractJSONFieldNames(sRecord).Where(Function(s) Not s.StartsWith("_")).Select(Function(s) kmtUtils.mkJSONpair("FieldName", s)).ToList
        Dim iTop As Integer = 4
        For Each sField As String In lstFields
            iTop = AddField(sField, iTop)
        Next
        _bLoading = False
    End Sub

    Public Function GetRecord() As String
        Return _sRecord
    End Function

    Public Sub Clear()
        For Each c As Control In panelFields.Controls.Cast(Of Control).ToList
            c.Dispose()
        Next
        _sRecord = ""
        bEditted = False
    End Sub

    ' A field the record lacks takes the form's Default (the "!" defaults are filled on the
    ' device when a feature is made).
    Private Function AddField(sDef As String, iTop As Integer) As Integer
        Dim sName As String = kmtUtils.ExtractJSONfield("FieldName", sDef)
        Dim sDefault As String = kmtUtils.ExtractJSONfield("Default", sDef)
        If Not kmtUtils.ExtractJSONFieldNames(_sRecord).Contains(sName) AndAlso Not sDefault.StartsWith("!") Then
            _sRecord = kmtUtils.ReplaceJSONfield(sName, sDefault, _sRecord)
        End If
        Dim lbl As New Label With {.Text = sName, .AutoSize = True, .Location = New Point(4, iTop)}
        panelFields.Controls.Add(lbl)
        Dim ctl As Control = New TextBox
        If kmtUtils.ExtractJSONfield("FieldType", sDef) = "List" Then
            Dim cbo As New ComboBox
            cbo.Items.AddRange(kmtUtils.ExtractJSONfield("ListEntries", sDef).Split(","c))
            ctl = cbo
        End If
        Dim sReadOnly As String = kmtUtils.ExtractJSONfield("ReadOnly", sDef)
        ctl.Enabled = Not (sReadOnly = "1" OrElse sReadOnly.ToUpper = "TRUE")
        ctl.Text = kmtUtils.ExtractJSONfield(sName, _sRecord)
        ctl.Tag = sName
        ctl.SetBounds(4, lbl.Bottom + 2, panelFields.ClientSize.Width - 12, ctl.Height)
        ctl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        AddHandler ctl.TextChanged, AddressOf Field_TextChanged
        panelFields.Controls.Add(ctl)
        Return ctl.Bottom + 6
    End Function

    Private Sub Field_TextChanged(sender As Object, e As EventArgs)
        If _bLoading Then Exit Sub
        Dim ctl As Control = sender
        _sRecord = kmtUtils.ReplaceJSONfield(ctl.Tag, ctl.Text, _sRecord)
        _sRecord = kmtUtils.ReplaceJSONfield("_EDITTED", kmtUtils.StandardDate(Date.Now, True), _sRecord)
        bEditted = True
    End Sub

End Class
