Partial Public Class viewFormDesigner
    Inherits System.Windows.Forms.UserControl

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
        ' While no form is loaded the header sits level with the New button.
        panelHeader.Top = btnNew.Top
        panelFieldHeader.Visible = False
        panelDate.Visible = False
        PanelList.Visible = False
        panelNumber.Visible = False
        panelText.Visible = False
        Label1.Visible = True
        cboFeature.Visible = True
        lnkExportSetup.Visible = False
        gridFields.Enabled = False
        _iLoadedRow = -1
        gridFields.Rows.Clear()
        txtAbreviation.Text = ""
        btnShowAutoExport.Text = ""
        txtChildren.Text = ""
        ' Clearing the field type fires its change handler, which hides all option panels.
        cboFieldType.SelectedIndex = -1
        gridFields.Enabled = True
        ' Attribute names from the previous form must not stay offered for colouring.
        cboColorByAttrib.Items.Clear()
    End Sub


    Private Sub SetComboValue(cbo As System.Windows.Forms.ComboBox, sValue As String)
        Dim iCount As Integer
        ' No early exit, so with duplicate entries such as the two "No Symbol" items the last
        ' match wins; no match leaves the selection unchanged.
        For iCount = 0 To cbo.Items.Count - 1 'find the item
            If cbo.Items(iCount).ToString = sValue Then
                cbo.SelectedIndex = iCount
            End If
        Next
    End Sub
    Private Function AddNewUniqueEntry(cbo As System.Windows.Forms.ComboBox, sValue As String) As Integer
        Dim iCount As Integer = 0
        Dim iSelection As Integer
        ' Clears any earlier Bitmap entry and the trailing <Browse> so at most one of each remains
        ' after the add.
        While iCount < cbo.Items.Count
            If cbo.Items(iCount).ToString.StartsWith("Bitmap") = True Or cbo.Items(iCount).ToString.StartsWith("<Browse>") = True Then
                cbo.Items.RemoveAt(iCount)
                ' RemoveAt shifts later items down, so the same index is checked again.
                iCount -= 1 'recheck this position
            End If
            iCount += 1
        End While
        ' With the 21 Point items, <Browse> is removed, "Bitmap 25" lands at index 20 and <Browse>
        ' at 21, and 20 is returned.
        cbo.Items.Add(sValue)
        iSelection = cbo.Items.Count - 1
        cbo.Items.Add("<Browse>") 'let user override
        Return iSelection
    End Function
    Private Sub SetSymbolComboValue(cbo As System.Windows.Forms.ComboBox, sValue As String)
        ' The stored symbol is one-based, so "3" selects index 2 ("Dot" in the Point list); zero
        ' or below leaves the selection unchanged.
        Dim iCount As Integer = kmtUtils.ToInt(sValue)
        If iCount <= 0 Then Exit Sub
        iCount -= 1 'one-based value to zero-based index
        If iCount < cbo.Items.Count Then 'find the item
            cbo.SelectedIndex = iCount
        Else
            cbo.SelectedIndex = AddNewUniqueEntry(cbo, "Bitmap " & sValue)
        End If
    End Sub

    Private Sub LoadFormDefinition(sFeature As String)
        Dim sPath As String = sFeature
        gridFields.Enabled = False
        _iLoadedRow = -1
        ' A value without a backslash is taken as a feature name and resolved to its form file;
        ' anything else is used as a full path.
        If sPath.Contains("\") = False Then sPath = kmtUtils.GetFormFilePath(sFeature)
        Dim aLines As List(Of String) = kmtUtils.ReadAllLines(sPath)
        txtFeatureName.Text = System.IO.Path.GetFileNameWithoutExtension(sPath)
        ' A file named Import (any case) leaves the name blank so the user has to give the
        ' imported form its own name.
        If txtFeatureName.Text.ToUpper = "IMPORT" Then txtFeatureName.Text = ""
        ' Reset first so a definition without a MapAnno entry shows the first label option instead
        ' of the previous form's choice.
        cboMapAnno.SelectedIndex = 0
        gridFields.Rows.Clear()
        ' Only lines containing "FeatureType:" are read as the header; other lines become grid
        ' rows only when they carry a FieldName.
        For Each sLine As String In aLines
            If sLine.Contains("FeatureType:") Then
                Dim sAuto As String
                Dim sStyling As String
                Dim sMapAnno As String
                Dim sTypeStyling As String
                txtAbreviation.Text = kmtUtils.ExtractJSONfield("FeatureShortName", sLine)
                btnShowAutoExport.Text = kmtUtils.ExtractJSONfield("AutoExportList", sLine)
                txtChildren.Text = kmtUtils.ExtractJSONfield("ChildFeatures", sLine)
                ' The FeatureType combo change event refills cboFeatureStyle for that type, so
                ' this must run before the symbol value below is applied against the style list.
                SetComboValue(cboFeatureType, kmtUtils.ExtractJSONfield("FeatureType", sLine))
                sTypeStyling = kmtUtils.ExtractJSONfield("FeatureStyling", sLine)
                If sTypeStyling <> "" Then
                    SetComboValue(cboColor, kmtUtils.getCSVField(0, sTypeStyling, ","))
                    SetSymbolComboValue(cboFeatureStyle, kmtUtils.getCSVField(1, sTypeStyling, ","))
                    ' Preview is only read when styling is present, so a form without
                    ' FeatureStyling keeps the previous label text.
                    btnAnno.Text = kmtUtils.ExtractJSONfield("Preview", sLine)
                End If
                sMapAnno = kmtUtils.ExtractJSONfield("MapAnno", sLine)
                If sMapAnno <> "" Then
                    cboMapAnno.SelectedIndex = kmtUtils.ToInt(sMapAnno)
                End If
                sAuto = kmtUtils.ExtractJSONfield("StyleOnAttribute", sLine)
                SetStyleOnAttribute(sAuto)
            Else
                Dim sName As String
                Dim sType As String
                If kmtUtils.ExtractJSONfield("FieldName", sLine) <> "" Then
                    sName = kmtUtils.ExtractJSONfield("FieldName", sLine)
                    sType = kmtUtils.ExtractJSONfield("FieldType", sLine)
                    ' The whole raw line is kept in the third column so every field setting
                    ' survives, not just name and type.
                    gridFields.Rows.Add(New Object() {sName, sType, sLine})
                End If
            End If
        Next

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


    Private Sub viewFormDesigner_Load(sender As Object, e As EventArgs)
        ToolTips.AddToolTIps(sender)
    End Sub

    Private Sub cboFieldTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFieldType.SelectedIndexChanged
        panelText.Visible = False
        PanelList.Visible = False
        ' All option panels share the text panel's position, so only the one matching the field
        ' type is visible in that slot.
        PanelList.Top = panelText.Top
        panelDate.Visible = False
        panelDate.Top = panelText.Top
        panelNumber.Visible = False
        panelNumber.Top = panelText.Top
        ' A blank or unknown field type leaves every option panel hidden.
        Select Case cboFieldType.Text
            Case "Text"
                panelText.Visible = True
            Case "List"
                PanelList.Visible = True
                ' The list panel is stretched to the bottom of the attributes group, leaving a 20
                ' pixel margin.
                PanelList.Height = groupAttributes.Height - PanelList.Top - 20
            Case "Date/Time"
                panelDate.Visible = True
            Case "Numeric"
                panelNumber.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Item order is part of the saved data, since the symbol is stored as index plus one;
    ''' inserting or reordering entries changes what saved forms show.
    ''' </summary>
    Private Sub FillStyleList(sType As String)
        cboFeatureStyle.Items.Clear()
        ' An unknown feature type leaves the style list empty.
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
    Private Sub cboFeatureType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeatureType.SelectedIndexChanged
        FillStyleList(cboFeatureType.Text)
    End Sub

    Private Sub chkNested_CheckedChanged(sender As Object, e As EventArgs) Handles chkNested.CheckedChanged
        lblParent.Visible = chkNested.Checked
        cboParentField.Visible = chkNested.Checked
    End Sub
End Class
