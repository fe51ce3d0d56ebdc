''' <summary>
''' Builds a page of reports chosen in cboReportPage: each selection removes the current report
''' controls and stacks new viewSingleReport panels down the form, naming each with the prefix
''' "reportUser" so they can later be counted, located and removed. Clicking a row in a report
''' raises eClickedReportRow, which shows myDrillDown to the right of the stack, querying
''' tblfeatures for the clicked value. The text in txtFilter is applied to every viewSingleReport
''' child whenever it changes and again after a page is rebuilt, and the drill-down gets it when it
''' opens. MyInit sets the first page and hides the drill-down.
''' </summary>
Public Class viewReports

    ' ---------------------------------------------------------------------------------------------------
    ' procedure : FindReportCount
    ' Purpose   : Find out how many reports are on this page
    ' ---------------------------------------------------------------------------------------------------
    Private Function FindReportCount() As Integer
        Dim iReports As Integer = 0
        For Each ctl As Control In Me.Controls
            ' The prefix match is the only test, so any other control whose name starts with
            ' "reportUser" is counted too.
            If ctl.Name.StartsWith("reportUser") Then iReports += 1
        Next
        Return iReports
    End Function
    ' ---------------------------------------------------------------------------------------------------
    ' procedure : FindReportRightEdge
    ' Purpose   : Find right most report
    ' ---------------------------------------------------------------------------------------------------
    Private Function FindReportRightEdge() As Integer
        ' Returns the right edge of the first "reportUser" control in Controls order, or 0 when
        ' there is none. Each report is placed at Left 10, so this is 10 plus that report's width.
        For Each ctl As Control In Me.Controls
            If ctl.Name.StartsWith("reportUser") Then
                Return ctl.Left + ctl.Width
            End If
        Next
        Return 0
    End Function
    ' ---------------------------------------------------------------------------------------------------
    ' procedure : ClearReports
    ' Purpose   : Reset the current list of report
    ' ---------------------------------------------------------------------------------------------------
    Private Sub ClearReports()
        Dim i As Integer = 0
        ' The index only moves on when nothing is removed, because RemoveAt shifts the later
        ' controls down into slot i.
        Do Until i >= Me.Controls.Count
            Dim ctl As Control = Me.Controls.Item(i)
            If ctl.Name.StartsWith("reportUser") Then
                ' The handler is detached before Dispose so a disposed report cannot raise a click
                ' into this control. DirectCast assumes every "reportUser" control is a
                ' viewSingleReport.
                RemoveHandler DirectCast(ctl, viewSingleReport).eClickedReportRow, AddressOf eClickedReportRow
                Me.Controls.RemoveAt(i)
                ctl.Dispose()
            Else
                i += 1
            End If
        Loop
    End Sub
    ' ---------------------------------------------------------------------------------------------------
    ' procedure : AddReport
    ' Purpose   : Set up a report
    ' ---------------------------------------------------------------------------------------------------
    Private Sub AddReport(ByVal sTitle As String, ByVal iCols As Integer, _
                          ByVal sSource As String, ByVal sSQL As String, _
                          ByVal iReportWidth As Integer, ByVal iReportHeight As Integer, ByVal iMaxRows As Integer)
        Dim newReport As New viewSingleReport
        ' The count is read before the new report is added, so it is both the zero-based slot and
        ' the name suffix.
        Dim iCount As Integer = FindReportCount()
        newReport.InitSummaryReport(sTitle, iCols, sSource, sSQL, iMaxRows)
        ' Reports stack with a 5-pixel gap below a 30-pixel top margin. For example, the third
        ' overview report has count 2 and height 250: 30 + 2 * 255 = 540.
        newReport.Top = 30 + (iCount * (iReportHeight + 5))
        newReport.Left = 10
        newReport.Name = "reportUser" & iCount
        newReport.Width = iReportWidth
        newReport.Height = iReportHeight
        newReport.Visible = True
        newReport.BorderStyle = BorderStyle.FixedSingle
        AddHandler newReport.eClickedReportRow, AddressOf eClickedReportRow
        Me.Controls.Add(newReport)
    End Sub
    ' ---------------------------------------------------------------------------------------------------
    ' procedure : MyInit
    ' Purpose   : Initialise the user control
    ' ---------------------------------------------------------------------------------------------------
    Public Sub MyInit()
        myDrillDown.Visible = False
        ' When this changes the index, SelectedIndexChanged fires and builds the overview page.
        cboReportPage.SelectedIndex = 0
    End Sub
    Private Sub eClickedReportRow(ByVal sGridName As String, sGridTitle As String, ByVal sValue As String)
        myDrillDown.Visible = True
        myDrillDown.InitDetailReport("DrillDown on " & sGridTitle & " for " & sValue,
                                     sValue, 4, "internal", "Select * from tblfeatures WHERE class='" & Replace(sValue, "'", "''") & "'", 103)
        myDrillDown.Filter(txtFilter.Text)
        myDrillDown.Left = FindReportRightEdge() + 5
        myDrillDown.Top = 30
        ' The drill-down fills the rest of the control, leaving a 20-pixel margin on the right and
        ' bottom. For example, a report right edge of 610 puts it at Left 615.
        myDrillDown.Width = Me.Width - myDrillDown.Left - 20
        myDrillDown.Height = Me.Height - myDrillDown.Top - 20
    End Sub

    Private Sub myReport1_Load(sender As Object, e As EventArgs)

    End Sub

    Private Sub viewReports_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub cboReportPage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportPage.SelectedIndexChanged
        ClearReports()
        Select Case cboReportPage.SelectedIndex
            Case 0 ' Overview
                AddReport("Asset Collection Summary", 4, "internal", "Select * from tblFeatures", 600, 250, 7)
                AddReport("Inspection Summary", 4, "internal", "Select * from tblFeatures", 600, 250, 7)
                AddReport("Defect Summary", 4, "internal", "Select * from tblFeatures", 600, 250, 7)
            Case 1 ' Detailed Asset Reports
                AddReport("Full Asset Collection Report", 4, "internal", "Select * from tblFeatures", 600, 800, 30)
            Case 2 ' Detailed Inspection Reports
                AddReport("Full Inspection Report", 4, "internal", "Select * from tblFeatures", 600, 800, 30)
            Case 3 ' Detailed Defect Reports
                AddReport("Full Defect Report", 4, "internal", "Select * from tblFeatures", 600, 400, 30)
                AddReport("Outstanding Urgent Defect Report", 4, "internal", "Select * from tblFeatures", 600, 400, 5)

        End Select
        myDrillDown.Visible = False
        ' The handler ignores its arguments, so calling it directly applies the current filter
        ' text to the new reports.
        txtFilter_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        For Each report As viewSingleReport In Me.Controls.OfType(Of viewSingleReport)()
            report.Filter(txtFilter.Text)
        Next
    End Sub
End Class
