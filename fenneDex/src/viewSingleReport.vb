''' <summary>
''' One report on the report page: a title and a grid of the first columns and rows of an SQL
''' query's result, from K-DB ("internal") or from a named external data source.
''' </summary>
Public Class viewSingleReport

    Public Event eClickedReportRow(ByVal sGridName As String, ByVal sGridTitle As String, ByVal sValue As String)

    Private _sTitle As String = ""

    ' ---------------------------------------------------------------------------------------------------
    ' procedure : InitSummaryReport
    ' Purpose   : Show the first iCols columns and at most iMaxRows rows of sSQL run on sSource
    ' ---------------------------------------------------------------------------------------------------
    Public Sub InitSummaryReport(ByVal sTitle As String, ByVal iCols As Integer, ByVal sSource As String, ByVal sSQL As String, ByVal iMaxRows As Integer)
        _sTitle = sTitle
        lblTitle.Text = sTitle
        gridReport.Rows.Clear()
        gridReport.Columns.Clear()
        Dim sResult As String
        If sSource = "internal" Then
            sResult = New kmtDBaccess("").Query(sSQL)
        Else
            sResult = New DesktopExternalDataSource().SimpleQueryWithResults(sSource, sSQL)
        End If
        ' Each row is "name:value<TAB>name:value<TAB>...", one row a line.
        For Each sRow As String In sResult.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            If gridReport.Rows.Count >= iMaxRows Then Exit For
            Dim sFields() As String = sRow.TrimEnd(vbTab).Split(vbTab)
            Dim sClass As String = ""
            Dim lValues As New List(Of String)
            For Each sField As String In sFields
                Dim iPos As Integer = sField.IndexOf(":")
                Dim sName As String = sField.Substring(0, Math.Max(iPos, 0))
                Dim sValue As String = sField.Substring(iPos + 1)
                If sName.ToLower = "class" Then sClass = sValue
                If lValues.Count >= iCols Then Continue For
                If gridReport.Columns.Count <= lValues.Count Then gridReport.Columns.Add(sName, sName)
                lValues.Add(sValue)
            Next
            If lValues.Count = 0 Then Continue For
            ' The row remembers its class (else its first value) for the drill-down.
            If sClass = "" Then sClass = lValues(0)
            gridReport.Rows(gridReport.Rows.Add(lValues.ToArray)).Tag = sClass
        Next
    End Sub
    ' ---------------------------------------------------------------------------------------------------
    ' procedure : InitDetailReport
    ' Purpose   : The drill-down on sValue: the same grid for the detail query
    ' ---------------------------------------------------------------------------------------------------
    Public Sub InitDetailReport(ByVal sTitle As String, ByVal sValue As String, ByVal iCols As Integer, ByVal sSource As String, ByVal sSQL As String, ByVal iMaxRows As Integer)
        InitSummaryReport(sTitle, iCols, sSource, sSQL, iMaxRows)
    End Sub

    ' ---------------------------------------------------------------------------------------------------
    ' procedure : Filter
    ' Purpose   : Show only the rows with a value containing sText (all rows when it is empty)
    ' ---------------------------------------------------------------------------------------------------
    Public Sub Filter(ByVal sText As String)
        gridReport.CurrentCell = Nothing
        For Each row As DataGridViewRow In gridReport.Rows
            row.Visible = row.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value).IndexOf(sText, StringComparison.OrdinalIgnoreCase) >= 0)
        Next
    End Sub

    Private Sub gridReport_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridReport.CellClick
        If e.RowIndex < 0 Then Exit Sub
        RaiseEvent eClickedReportRow(Me.Name, _sTitle, gridReport.Rows(e.RowIndex).Tag)
    End Sub

End Class
