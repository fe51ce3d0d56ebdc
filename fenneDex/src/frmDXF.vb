''' <summary>
''' Lets the user pick a form definition and choose which of its fields to turn off, plus a top and
''' a bottom field, with the choices kept per form in a settings text file. Load sets the settings
''' path and lists the *.JSN form files. Picking a form rebuilds the field lists, then applies that
''' form's saved settings. Any check or selection change shows the accept link, and clicking it
''' writes the settings back and hides the link.
''' </summary>
Public Class frmDXF
    ''' <summary>
    ''' Filled in by frmDXF_Load, before any form can be picked, and read by every settings call.
    ''' </summary>
    Dim _sSettingFile As String = ""
    Private Sub LoadFeatures()
        cboForms.Items.Clear()
        ' Each *.JSN file becomes one entry, shown without its extension, and that name later
        ' prefixes its settings keys.
        Dim aFiles() As String = IO.Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder, "*.JSN")
        For Each f As String In aFiles
            cboForms.Items.Add(IO.Path.GetFileNameWithoutExtension(f))
        Next
    End Sub
    Private Sub frmDXF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _sSettingFile = kmtUtils.GetMyDaldarixFolder() & "\K-DXFannotation.txt"
        LoadFeatures()
    End Sub
    Private Sub AddToAll(sField As String)
        chklistFields.Items.Add(sField, True)
        cboTop.Items.Add(sField)
        cboBottom.Items.Add(sField)
    End Sub
    ''' <summary>
    ''' Builds the lists in a fixed order: &lt;FOID&gt; and &lt;FEATURE&gt;, then each FieldName
    ''' found line by line, then the coordinate tokens. Only the two combos get &lt;NONE&gt;, so a
    ''' saved &lt;NONE&gt; can be selected again.
    ''' </summary>
    Private Sub LoadFields(sForm As String)
        Dim aLines As List(Of String) = kmtUtils.ReadAllLines(kmtUtils.GetFormFilePath(sForm))
        chklistFields.Items.Clear()
        cboTop.Items.Clear()
        cboBottom.Items.Clear()
        AddToAll("<FOID>")
        AddToAll("<FEATURE>")
        For Each line As String In aLines
            Dim sFieldName As String = kmtUtils.ExtractJSONfield("FieldName", line)
            ' A line with no FieldName gives "" and adds nothing.
            If sFieldName <> "" Then AddToAll(sFieldName)
        Next
        AddToAll("<E>")
        AddToAll("<N>")
        AddToAll("<Z>")
        AddToAll("<E:N>")
        AddToAll("<E:N:Z>")
        cboTop.Items.Add("<NONE>")
        cboBottom.Items.Add("<NONE>")
    End Sub
    Private Sub Uncheck(ByVal sDisabledField As String)
        For i As Integer = 0 To chklistFields.Items.Count - 1
            ' Every matching item is unchecked, so duplicates are all cleared, and a name not in
            ' the list changes nothing.
            If chklistFields.Items.Item(i) = sDisabledField Then chklistFields.SetItemChecked(i, False)
        Next
    End Sub
    Private Sub RestoreSettings(ByVal sForm As String)
        ' Keys are the form name plus a suffix, so form "Trees" reads "Trees-DISABLED", whose
        ' value is a comma list like "<FOID>,<Z>".
        Dim sSettings As String = kmtUtils.GetSetting(sForm & "-" & "DISABLED", _sSettingFile, -1)
        If sSettings <> "" Then
            Dim sValues() As String = sSettings.Split(","c)
            For Each value As String In sValues
                Uncheck(value)
            Next
        End If
        SelectListOption(cboTop, kmtUtils.GetSetting(sForm & "-" & "TOP", _sSettingFile, -1))
        SelectListOption(cboBottom, kmtUtils.GetSetting(sForm & "-" & "BOTTOM", _sSettingFile, -1))
    End Sub
    Private Function GenerateDisabledFieldList() As String
        Dim s As String = ""
        For i As Integer = 0 To chklistFields.Items.Count - 1
            ' Each unchecked item is added with a trailing comma. For example, <FOID> and <Z> give
            ' "<FOID>,<Z>,", which the trim turns into "<FOID>,<Z>"; nothing unchecked gives "".
            If chklistFields.GetItemChecked(i) = False Then s = s & chklistFields.Items(i) & ","
        Next
        Return s.Trim(","c)
    End Function
    Private Sub cboForms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboForms.SelectedIndexChanged
        ' Fields must load first, since restoring only unchecks and selects items already in the
        ' lists.
        LoadFields(cboForms.SelectedItem)
        RestoreSettings(cboForms.SelectedItem)
    End Sub
    Private Sub SelectListOption(cbo As ComboBox, sValue As String)
        ' An empty saved value keeps the current selection; with duplicate matches the last one
        ' wins.
        If sValue = "" Then Exit Sub
        For i As Integer = 0 To cbo.Items.Count - 1
            If cbo.Items(i) = sValue Then cbo.SelectedIndex = i
        Next
    End Sub
    Private Sub SaveSettings(sForm As String)
        ' Writes the same three keys RestoreSettings reads, using each combo's shown text.
        Dim sVal As String = GenerateDisabledFieldList()
        kmtUtils.SetSetting(sForm & "-" & "DISABLED", sVal, kmtUtils.GetMyDaldarixFolder() & "\K-DXFannotation.txt")
        kmtUtils.SetSetting(sForm & "-" & "TOP", cboTop.Text, _sSettingFile)
        kmtUtils.SetSetting(sForm & "-" & "BOTTOM", cboBottom.Text, _sSettingFile)
    End Sub
    Private Sub lnkAccept_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAccept.LinkClicked
        SaveSettings(cboForms.SelectedItem)
        lnkAccept.Visible = False
    End Sub

    Private Sub chklistFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chklistFields.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' A selection change or a check change shows the link, marking the settings as not yet saved.
    ''' </summary>
    Private Sub chklistFields_SelectedValueChanged(sender As Object, e As EventArgs) Handles chklistFields.SelectedValueChanged, chklistFields.ItemCheck
        lnkAccept.Visible = True
    End Sub
End Class
