' R1: the report page's summary reports from K-DB and the drill-down a row click opens.
Public Class ReportsTests

    <Fact>
    Public Sub R1_SummaryRowsFromKDBAndTheDrillDownOnARowsClass()
        NewDataRoot()
        Dim sJob As String = pelritoUtils.GetTempFolder() & "/Job1.JFL"
        Dim lLines As New List(Of String) From {"{Name:""Job1"",User:""ann""},"}
        For i As Integer = 1 To 9
            lLines.Add("{_CLASS:""Light"",_FOID:""L" & i & """,_GEOM:""POINT(1 2)"",_EDITTED:""01/02/2024 10:00:00""},")
        Next
        lLines.Add("{_CLASS:""Sign"",_FOID:""S1"",_GEOM:""POINT(3 4)"",_EDITTED:""01/02/2024 11:00:00""},")
        lLines.Add("{_CLASS:""Sign"",_FOID:""S2"",_GEOM:""POINT(5 6)"",_EDITTED:""01/02/2024 12:00:00""},")
        File.WriteAllLines(sJob, lLines)
        Assert.Equal(11, New pelritoDBaccess("").InsertJFLintoDB(sJob, "ann"))

        Dim v As New viewReports
        v.MyInit()
        ' The overview page: three summary reports of at most 7 rows and the first 4 columns.
        Dim r As viewSingleReport = v.Controls("reportUser0")
        Assert.NotNull(v.Controls("reportUser2"))
        Assert.Equal("Asset Collection Summary", r.lblTitle.Text)
        Assert.Equal(7, r.gridReport.Rows.Count)
        Assert.Equal({"foid", "class", "username", "job"}, r.gridReport.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToArray)
        Assert.Equal({"L1", "Light", "ann", "Job1"}, r.gridReport.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString).ToArray)
        Assert.False(v.myDrillDown.Visible)

        ' A row click drills down on the row's class: every Sign, beside the summaries.
        v.cboReportPage.SelectedIndex = 1
        r = v.Controls("reportUser0")
        Assert.Null(v.Controls("reportUser1"))
        Assert.Equal(11, r.gridReport.Rows.Count)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(r.gridReport, {New DataGridViewCellEventArgs(0, 9)})
        Assert.True(v.myDrillDown.Visible)
        Assert.Equal("DrillDown on Full Asset Collection Report for Sign", v.myDrillDown.lblTitle.Text)
        Assert.Equal({"S1", "S2"}, v.myDrillDown.gridReport.Rows.Cast(Of DataGridViewRow).Select(Function(x) x.Cells(0).Value.ToString).ToArray)
        Assert.Equal(r.Left + r.Width + 5, v.myDrillDown.Left)

        ' The filter leaves the rows holding its text in every report; empty shows them all again.
        v.txtFilter.Text = "sign"
        Assert.Equal({"S1", "S2"}, r.gridReport.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Visible).Select(Function(x) x.Cells(0).Value.ToString).ToArray)
        Assert.Equal(2, v.myDrillDown.gridReport.Rows.GetRowCount(DataGridViewElementStates.Visible))
        ' A drill-down opened under the filter shows the matching rows only.
        v.txtFilter.Text = "s2"
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(r.gridReport, {New DataGridViewCellEventArgs(0, 10)})
        Assert.Equal({"S2"}, v.myDrillDown.gridReport.Rows.Cast(Of DataGridViewRow).Where(Function(x) x.Visible).Select(Function(x) x.Cells(0).Value.ToString).ToArray)
        v.txtFilter.Text = ""
        Assert.Equal(11, r.gridReport.Rows.GetRowCount(DataGridViewElementStates.Visible))
    End Sub

End Class
