' Lets the user browse, edit, save and delete stored queries through DesktopExternalDataSource,
' with a parameter grid whose rows are read from and written back to a text definition. myInit
' fills the query list and the source combo, and selecting a query loads its SQL, source and
' parameters. BuildQueryDefinition turns the form back into a definition block for
' SaveUpdatedQuery. A double-click on the grid stores the row index in txtList.Tag, which
' lnkSaveList and lnkUpdateFieldName later read, so one of those panels must be opened by a grid
' double-click before it is saved.
Imports welsaRio
Public Class frmQueriesManagement
	Private Sub lnkManage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkManage.LinkClicked
		Dim sApp As String = pelritoUtils.getAppPath() & "\" & "pelritoSourceManager.exe"
		pelritoUtils.StartNewApp(sApp, "", True, False, False)
	End Sub

	Private Sub frmQueriesManagement_Load(sender As Object, e As EventArgs) Handles Me.Load
	End Sub

	Private Sub LoadQueries()
		Dim oDesktop As New DesktopExternalDataSource
		Dim Queries = oDesktop.GetListOfExternalQueries()
		Me.lstQueries.Items.Clear()
		For Each s In Queries
			Me.lstQueries.Items.Add(s)
		Next
	End Sub

	Private Sub LoadSources()
		Dim oDesktop As New DesktopExternalDataSource
		Dim Sources = oDesktop.GetListOfExternalSources()
		Me.cboSources.Items.Clear()
		For Each s In Sources
			Me.cboSources.Items.Add(s)
		Next
	End Sub

	Public Sub myInit()
		LoadQueries()
		LoadSources()
	End Sub

	''' <summary>
	''' Clears the selection first, so a source not in the combo leaves nothing selected; if several
	''' items match, the last one is selected.
	''' </summary>
	Private Sub SetDataSource(sSource As String)
		Me.cboSources.SelectedIndex = -1
		For Each objItemChecking In Me.cboSources.Items
			If objItemChecking.ToString = sSource Then
				Me.cboSources.SelectedItem = objItemChecking
			End If
		Next
	End Sub

	Private Sub LoadSingleQueryDefinition(sQueryname As String)
		Me.txtName.Text = sQueryname
		Dim oDesktop As New DesktopExternalDataSource
		Dim SqlDEF = oDesktop.GetQueryDefinition(sQueryname)
		Me.txtSQL.Text = SqlDEF
		Dim sDataSource = oDesktop.GetQueryDataSource(sQueryname)
		SetDataSource(sDataSource)
		Dim QueryParms As New List(Of String)
		oDesktop.GetQueryParamaters(sQueryname, QueryParms)
		Me.gridFields.Rows.Clear()
		' Each parameter is split on ':' into a name and an option. A leading '+' gives "Multi
		' List" with the '+' removed, any other non-empty option gives "List", and an empty one
		' gives "Free Text"; e.g. "Region:+North" becomes Region / Multi List / North.
		For Each sP In QueryParms
			Dim sField = pelritoUtils.getCSVField(0, sP, ":")
			Dim sOption = pelritoUtils.getCSVField(1, sP, ":")
			If sOption.StartsWith("+") Then
				Me.gridFields.Rows.Add(sField, "Multi List", sOption.Substring(1))
			ElseIf sOption <> "" Then
				Me.gridFields.Rows.Add(sField, "List", sOption)
			Else
				Me.gridFields.Rows.Add(sField, "Free Text", "")
			End If
		Next
	End Sub

	Private Sub lstQueries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstQueries.SelectedIndexChanged
		If Me.lstQueries.SelectedItem Is Nothing Then
			Return
		End If
		LoadSingleQueryDefinition(Me.lstQueries.SelectedItem.ToString)
	End Sub

	Private Sub lstSources_SelectedIndexChanged(sender As Object, e As EventArgs)
	End Sub

	''' <summary>
	''' Builds a brace-wrapped block of NAME:"value", lines ending in NAME, DATASOURCE, the numbered
	''' PARAM entries and QUERY.
	''' </summary>
	Private Function BuildQueryDefinition() As String
		Dim sNewDef = "{" & Environment.NewLine
		sNewDef &= "NAME:" & Chr(34) & txtName.Text & Chr(34) & "," & Environment.NewLine
		sNewDef &= "DATASOURCE:" & Chr(34) & cboSources.Text & Chr(34) & "," & Environment.NewLine
		Dim iParmNo = 0
		' Rows with a blank name are skipped without using a number, so PARAM numbers stay
		' contiguous; e.g. rows Region, (blank), Year become PARAM1 and PARAM2.
		For irow As Integer = 0 To gridFields.Rows.Count - 1
			Dim sParmName As String = gridFields.Rows(irow).Cells(0).Value
			If sParmName <> "" Then
				iParmNo += 1
				sNewDef &= "PARAM" & iParmNo & "NAME:" & Chr(34) & sParmName & Chr(34) & "," & Environment.NewLine
				Dim sParmType As String = gridFields.Rows(irow).Cells(1).Value
				Dim sListDef = ""
				If sParmType = "List" Or sParmType = "Multi List" Then
					sListDef = gridFields.Rows(irow).Cells(2).Value
					' A Multi List always writes a LIST line, even with an empty list, because the
					' added '+' makes sListDef non-empty; a plain List with no values writes none.
					If sParmType = "Multi List" Then
						sListDef = "+" & sListDef
					End If
					If sListDef <> "" Then
						sNewDef &= "PARAM" & iParmNo & "LIST:" & Chr(34) & sListDef & Chr(34) & "," & Environment.NewLine
					End If
				Else
					' Date writes the list value "#", and Free Text writes its list only when it
					' begins with PREDICTIVE. Any other type writes no LIST line.
					If sParmType = "Date" Then
						sNewDef &= "PARAM" & iParmNo & "LIST:" & Chr(34) & "#" & Chr(34) & "," & Environment.NewLine
					Else
						If sParmType = "Free Text" Then
							sListDef = gridFields.Rows(irow).Cells(2).Value
							If sListDef IsNot Nothing AndAlso sListDef.StartsWith("PREDICTIVE") Then
								sNewDef &= "PARAM" & iParmNo & "LIST:" & Chr(34) & sListDef & Chr(34) & "," & Environment.NewLine
							End If
						End If
					End If
				End If
			End If
		Next
		sNewDef &= "QUERY:" & Chr(34) & txtSQL.Text & Chr(34) & "," & Environment.NewLine
		sNewDef &= "}," & Environment.NewLine & Environment.NewLine
		Return sNewDef
	End Function

	Private Sub lnkSave_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSave.LinkClicked
		Dim sNewDef = BuildQueryDefinition()
		If Me.txtName.Text = "" Then
			MsgBox("Query Name Required")
			Return
		End If
		Dim oDesktop As New DesktopExternalDataSource
		If oDesktop.SaveUpdatedQuery(txtName.Text, sNewDef) Then
			MsgBox("Saved OK")
		End If
		LoadQueries()
	End Sub

	Private Sub lblDelete_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblDelete.LinkClicked
		If MsgBox("Permanently Delete Query'" & txtName.Text & "'", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
			Return
		End If
		Dim oDesktop As New DesktopExternalDataSource
		' An empty definition is passed to SaveUpdatedQuery to remove the query, and the list is
		' reloaded whether or not the call reports success.
		If oDesktop.SaveUpdatedQuery(txtName.Text, "") Then
			MsgBox("Deleted OK")
		End If
		LoadQueries()
	End Sub

	Private Sub lnkPopulate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPopulate.LinkClicked
		If Me.gridFields.CurrentRow Is Nothing Then
			Return
		End If
		Dim iRow = Me.gridFields.CurrentRow.Index
		Dim sParmName As String = gridFields.Item(0, iRow).Value
		If Not (MsgBox("Populate Selection list for '" & sParmName & "'", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok) Then
			Return
		End If
		Dim oDesktop As New DesktopExternalDataSource
		' The parameter name is placed directly into the SQL, and the <DATASOURCE> token is kept
		' exactly as written.
		Dim sDistinct = oDesktop.SimpleQueryWithResults(cboSources.Text, "SELECT DISTINCT(" & sParmName & ") FROM <DATASOURCE>")
		If sDistinct = "" Then
			Return
		End If
		' Each result line is read as name:value and only the value is kept; e.g. lines "x:North"
		' and "x:South" give "North,South". An empty result leaves the cell unchanged.
		Dim sList = sDistinct.Split(Environment.NewLine)
		Dim sListBuild As String = ""
		For Each sValue In sList
			sValue = pelritoUtils.getCSVField(1, sValue, ":").Trim
			If Not sValue = "" Then
				sListBuild &= sValue & ","
			End If
		Next
		sListBuild = sListBuild.Trim(",")
		gridFields.Item(2, iRow).Value = sListBuild
	End Sub

	Private Sub gridFields_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFields.CellContentClick
	End Sub

	Private Sub PopulateFieldNames()
		Dim oDesktop As New DesktopExternalDataSource
		' Reads one row and takes the part before ':' of each tab-separated entry as a field name.
		' An empty result leaves the selector list and its visibility unchanged.
		Dim sFields = oDesktop.SimpleQueryWithResults(Me.cboSources.Text, "SELECT TOP 1 * FROM <DATASOURCE>")
		If sFields = "" Then
			Return
		End If
		Me.lstFieldSelector.Items.Clear()
		Dim lFields = sFields.Split(vbTab)
		For Each f In lFields
			f = pelritoUtils.getCSVField(0, f, ":").Trim
			If f <> "" Then
				Me.lstFieldSelector.Items.Add(f)
			End If
		Next
		' The field selector is placed over the list editor's position and takes its height.
		Me.groupFieldSelector.Top = Me.groupListEditor.Top
		Me.groupFieldSelector.Height = Me.groupListEditor.Height
		Me.groupFieldSelector.Visible = True
	End Sub

	Private Sub gridFields_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFields.CellContentDoubleClick
	End Sub

	Private Sub lnkSaveList_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSaveList.LinkClicked
		Dim iRow As Integer = pelritoUtils.ToInt(Me.txtList.Tag)
		' This is the reverse of the comma-to-newline change made on double-click. Lines are
		' joined with commas and outer commas are trimmed, so "A", "B" and a trailing blank line
		' give "A,B".
		Dim sList As String = Me.txtList.Text.Replace(Environment.NewLine, ",").Trim(",")
		Me.gridFields.Item(2, iRow).Value = sList
		Me.groupListEditor.Visible = False
	End Sub

	Private Sub lnkUpdateFieldName_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUpdateFieldName.LinkClicked
		If Me.lstFieldSelector.SelectedIndex >= 0 Then
			' The target row comes from txtList.Tag, which was set by the last grid double-click.
			Dim iRow As Integer = pelritoUtils.ToInt(Me.txtList.Tag)
			Me.gridFields.Item(0, iRow).Value = Me.lstFieldSelector.SelectedItem.ToString
		End If
		Me.groupFieldSelector.Visible = False
	End Sub

	Private Sub gridFields_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFields.CellDoubleClick
		If Me.gridFields.CurrentRow Is Nothing Then
			Return
		End If
		Dim sColumn As Integer = Me.gridFields.CurrentCell.ColumnIndex
		Dim iRow = Me.gridFields.CurrentRow.Index
		' Column 2 opens the list editor and column 0 opens the field selector. Both panels later
		' write back to the row stored here.
		Me.txtList.Tag = iRow
		If sColumn = 2 Then
			Dim sList As String = Me.gridFields.Item(2, iRow).Value
			If sList Is Nothing Then
				sList = ""
			End If
			Me.txtList.Text = sList.Replace(",", Environment.NewLine)
			Me.groupListEditor.Visible = True
		ElseIf sColumn = 0 Then
			PopulateFieldNames()
		End If
	End Sub

	Private Sub lnkAdvanced_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAdvanced.LinkClicked
		Dim sFile = pelritoUtils.GetMyDesktopQueriesFile()
		pelritoUtils.StartNewApp(sFile, "", True, False, False)
	End Sub
End Class
