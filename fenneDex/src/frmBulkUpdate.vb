Imports welsaRio
Public Class frmBulkUpdate
    ''' <summary>
    ''' Finds rows whose field matches the old value, writes a text report of each change, updates
    ''' each matched row by its ID and then opens the report.
    ''' </summary>
    Private Sub BulkUpdate(ByVal sSourceName As String,
                           ByVal sFieldName As String,
                           ByVal sOldValue As String,
                           ByVal sNewValue As String)
        Dim dsd As New DesktopExternalDataSource
        Dim sSourceID As String = ""
        Dim sDisplayName As String = ""
        Dim sTableName As String = ""
        Dim sFieldInfo As String = ""
        Dim sIDField As String = ""
        Dim bAllowUpdate As Boolean
        Dim bAllowSearch As Boolean
        Dim bAllowRangeSearch As Boolean

        If Not dsd.GetIndividualSourceDetails(sSourceName, sSourceID, sDisplayName, sTableName, sIDField, sFieldInfo,
                 bAllowUpdate, bAllowSearch, bAllowRangeSearch) Then
            MsgBox("No Source")
        Else
            ' The old value is a LIKE pattern, so any wildcards in it can match many rows; single
            ' quotes are doubled to keep it inside the SQL literal.
            Dim sQuery As String = "SELECT " & sIDField & "," & sFieldName & " FROM " & sTableName & " WHERE " & sFieldName & " LIKE '" & sOldValue.Replace("'", "''") & "'"
            Dim sResult As String = ""
            Try


                sResult = dsd.SimpleQueryWithResults(sSourceName, sQuery)
            Catch ex As Exception
                ' If the select fails, the query and error are shown and nothing is updated.
                MessageBox.Show(sQuery & Environment.NewLine & ex.Message)
                Exit Sub
            End Try
            Dim aLines() As String = sResult.Split(Environment.NewLine)
            Dim sTempName As String = kmtUtils.MkUnique(kmtUtils.GetTempFolder() & "\BulkRenameReport.txt")
            Using sw As New IO.StreamWriter(sTempName)
            For Each s As String In aLines
                Dim line As String = ""
                ' Only lines that split into more than two tab-separated fields are treated as
                ' rows; other lines are skipped.
                Dim aFields() As String = s.Split(vbTab)
                If aFields.Length > 2 Then
                    ' Each field is colon-delimited, and item 1 of it is taken as the value.
                    Dim sID As String = kmtUtils.getCSVField(1, aFields(0), ":")
                    Dim sName As String = kmtUtils.getCSVField(1, aFields(1), ":")
                    sw.WriteLine("Updating " & sID & " FORM " & sName & " TO " & sNewValue)
                    ' Each row is updated by matching its ID field, quoted as a string, rather
                    ' than by re-running the LIKE match.
                    Dim sUpdateQuery As String = "UPDATE " & sTableName & " SET " & sFieldName & "='" & sNewValue.Replace("'", "''") & "' WHERE " & sIDField & " ='" & sID.Replace("'", "''") & "'"
                    dsd.SimpleQueryWithResults(sSourceName, sUpdateQuery)
                End If
            Next
            End Using
            ' The report opens only after End Using has closed the writer, so all lines are
            ' already written.
            kmtUtils.StartNewApp(sTempName, "", True, False, False)
        End If
    End Sub
    Private Sub lnkRun_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRun.LinkClicked
        If txtSource.Text = "" Then
            MsgBox("Source Needed")
            Exit Sub
        End If
        If txtField.Text = "" Then
            MsgBox("Update Field Needed")
            Exit Sub
        End If
        If txtOld.Text = "" Then
            MsgBox("Old Value Needed")
            Exit Sub
        End If

        ' The new value may be empty, which sets the field to an empty string.
        BulkUpdate(txtSource.Text, txtField.Text, txtOld.Text, txtNew.Text)
    End Sub
End Class
