Imports welsaRio
Imports pelritoDesktopCoordSys.pelritoCoordSysExports
Imports pelritoTracker.pelritoTrackerConfig

''' <summary>
''' Lets the user choose a named external query, fill in up to five parameters through pop-up
''' editors, run the query with the current screen rectangle, and hand the resulting file path to
''' the host through eLoadQueryResults. myInit fills the query list and backs up the currently
''' loaded job. Choosing a query builds parameter rows whose buttons keep the parameter spec in Tag.
''' Clicking a button opens one editor (checked list, list, date picker, or text box with
''' timer-driven suggestions), and AcceptDataEntry writes the chosen value back into that button's
''' Text. btnRun_Click collects the non-blank button texts, runs one query or a "+"-separated join,
''' and offers btnLoadResults, which can append saved records before raising the event.
''' FullExternalQueryRefresh separately queries every source listed in a file, using a configured
''' filter.
''' </summary>
Public Class ExternalQuery

    ''' <summary>
    ''' Carries the path of a result file for the host to load; queries whose name starts with
    ''' "Highlight" raise it with an empty string instead.
    ''' </summary>
    Public Event eLoadQueryResults(sJFL As String)
    ''' <summary>
    ''' Reports each source being queried during FullExternalQueryRefresh, then an empty message
    ''' once all sources are done.
    ''' </summary>
    Public Event eProgress(sMsg As String)

    ''' <summary>
    ''' Set through SetCurrentScreen; its lower-left and upper-right corners are passed to the data
    ''' source before every run in btnRun_Click and PerformMultiQueryJoin.
    ''' </summary>
    Private _rectScreen As pelritoMaths.dRECT3d

    ''' <summary>
    ''' Holds the spec of the parameter being edited when that spec contains PREDICTIVE, and is
    ''' empty otherwise; while empty, typing never starts the suggestion timer.
    ''' </summary>
    Private _sPredictiveQuery As String = ""
    ''' <summary>
    ''' Countdown in timer ticks, reset to 10 on each qualifying keystroke, so suggestions are
    ''' fetched only after the typing pauses.
    ''' </summary>
    Private _iTimeToPredict As Integer = 5


    Private Sub btnManage_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Hides every control inside groupParamaters so that a newly chosen query shows no leftover
    ''' rows from the previous one.
    ''' </summary>
    Private Sub HideParamaterControls()
        For Each pc As Control In groupParamaters.Controls
            pc.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' The only change made here is greying the manage link when pelritoUtils.isELTARELConsole is
    ''' true.
    ''' </summary>
    Private Sub PersonaliseMe()

        If pelritoUtils.isELTARELConsole Then lnkManage.LinkColor = Color.LightGray


    End Sub

    ''' <summary>
    ''' Puts the form into its collapsed starting state: all editors and the five parameter buttons
    ''' are hidden and blanked, and the form shrinks to 550x110. It then lists the data source's
    ''' queries in cboQueries and backs up the current job.
    ''' </summary>
    Sub myInit()
        PersonaliseMe()

        cboQueries.Items.Clear()

        checkedBox.Visible = False
        lstBox.Visible = False
        txtBox.Visible = False
        datePicker.Visible = False
        lstPredictive.Visible = False

        btnParam1.Text = ""
        btnParam1.Visible = False
        btnParam2.Text = ""
        btnParam2.Visible = False
        btnParam3.Text = ""
        btnParam3.Visible = False
        btnParam4.Text = ""
        btnParam4.Visible = False
        btnParam5.Text = ""
        btnParam5.Visible = False


        ' This size shows only the query picker; LoadQuerryParamaters grows the form when the
        ' chosen query has parameters.
        Me.Height = 110
        Me.Width = 550


        groupParamaters.Visible = False

        HideParamaterControls()


        Dim oDataSource As New welsaRio.DesktopExternalDataSource

        Dim lQueries As List(Of String)

        lQueries = oDataSource.GetListOfExternalQueries()
        For Each qryName As String In lQueries
            cboQueries.Items.Add(qryName)
        Next

        ' The backup is taken at initialisation so that btnLoadResults_Click can later append the
        ' job that was loaded when the form opened.
        SaveCurrentlyLoadedForAppending()


    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub ExternalQuery_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Hides this form and shows the management dialog modally; nothing here makes this form
    ''' visible again afterwards.
    ''' </summary>
    Private Sub lnkManage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkManage.LinkClicked
        Me.Visible = False

        Dim frmQMGMT As New frmQueriesManagement

        frmQMGMT.myInit()

        frmQMGMT.ShowDialog()
    End Sub

    ''' <summary>
    ''' Searches only the direct children of groupParamaters, comparing names exactly, and returns
    ''' Nothing when no match is found.
    ''' </summary>
    Private Function FindControl(sName As String) As Control

        For Each c As Control In groupParamaters.Controls
            If c.Name = sName Then Return c
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' i is zero-based, so i=0 fills lblParam1 and btnParam1; only rows 1 to 5 exist, so i must
    ''' stay between 0 and 4. For a spec such as "Region:+North,South", the label shows "Region" and
    ''' the button starts blank. The button keeps the whole spec in Tag for ShowDataEntry and
    ''' AppendSpecifiedParamaters.
    ''' </summary>
    Private Sub LoadParamaterList(i As Integer, sParam As String)
        Dim sField As String
        Dim sName As String


        Dim lbl As Label = DirectCast(FindControl("lblParam" & (i + 1).ToString), Label)
        Dim btn As Button = DirectCast(FindControl("btnParam" & (i + 1).ToString), Button)

        sField = pelritoUtils.getCSVField(0, sParam, ":")
        lbl.Text = sField
        lbl.Visible = True
        btn.Text = ""
        btn.Visible = True

        sName = pelritoUtils.getCSVField(1, sParam, ":")
        btn.Tag = sParam

    End Sub

    ''' <summary>
    ''' Rebuilds the panel each time a query is chosen. With no parameters, btnRun sits at the
    ''' group's top and the form keeps its height. Otherwise btnRun moves below the group and the
    ''' form is resized to fit it.
    ''' </summary>
    Private Sub LoadQuerryParamaters(sQueryName As String)

        Dim lsParams As New List(Of String)
        Dim lTopOfBox As Integer = 200


        groupParamaters.Visible = False

        HideParamaterControls()

        btnRun.Top = groupParamaters.Top
        btnRun.Visible = True
        ' Hiding btnLoadResults withdraws the offer from a previous run, since it belonged to
        ' another query or other parameters.
        btnLoadResults.Visible = False


        Dim oDataSource As New welsaRio.DesktopExternalDataSource


        oDataSource.GetQueryParamaters(sQueryName, lsParams)

        If lsParams.Count = 0 Then Return

        For i As Integer = 0 To lsParams.Count - 1

            groupParamaters.Visible = True
            LoadParamaterList(i, lsParams(i))

        Next

        ' Example: group top 40 and height 150 put btnRun at 195; with a btnRun height of 25, the
        ' form height becomes 225.
        btnRun.Top = groupParamaters.Top + groupParamaters.Height + 5

        Me.Height = btnRun.Top + btnRun.Height + 5

    End Sub

    Private Sub cboQueries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboQueries.SelectedIndexChanged

        LoadQuerryParamaters(cboQueries.SelectedItem.ToString)

    End Sub

    ''' <summary>
    ''' Adds one "Name:value" entry for each visible parameter button that has text. For example,
    ''' Tag "Region:+North,South" with Text "'North'" gives "Region:'North'". Blank buttons are
    ''' skipped, so unset parameters are never sent. Entries follow the order of
    ''' groupParamaters.Controls, not the button numbers.
    ''' </summary>
    Friend Sub AppendSpecifiedParamaters(sParams As List(Of String))

        For Each ctrl As Control In groupParamaters.Controls

            If ctrl.Name.StartsWith("btnParam") AndAlso ctrl.Visible Then
                Dim btn As Button = CType(ctrl, Button)


                If btn.Text = "" Then
                Else
                    sParams.Add(pelritoUtils.getCSVField(0, btn.Tag, ":") & ":" & btn.Text)

                End If

            End If
        Next


    End Sub

    ''' <summary>
    ''' Runs each "+"-separated source of the join into its own partial file beside sJFL and
    ''' concatenates the files that had matches. For "A + B + ", the empty trailing part is skipped
    ''' and A and B write ParialQuery0.JFL and ParialQuery1.JFL. If A matches 3 and B matches 0,
    ''' sJFL holds only A's text and 3 is returned. Counts of zero or less are not added to the
    ''' total.
    ''' </summary>
    Private Function PerformMultiQueryJoin(sJFL As String) As Integer
        Dim oDataSource As New welsaRio.DesktopExternalDataSource

        Dim lsSources() As String
        Dim sDefinition As String
        Dim lsParams As New List(Of String)

        Dim lTotal As Integer = 0
        Dim iCount As Integer = 0

        ' The join definition is looked up by the combo text, and the same parameter list goes to
        ' every source.
        sDefinition = oDataSource.GetQueryDefinition(cboQueries.Text)


        If groupParamaters.Visible Then AppendSpecifiedParamaters(lsParams)


        oDataSource.SetScreenParameters(_rectScreen.pLL.x, _rectScreen.pLL.y, _rectScreen.pUR.x, _rectScreen.pUR.y)

        lsSources = sDefinition.Split("+")


        Dim folder As String
        Dim sPartialJFL As String

        Dim iSources As Integer = 0

        ' The output is built by appending, so it is deleted first to keep text from an earlier
        ' run out of this result.
        pelritoUtils.DeleteFile(sJFL)

        For Each sSource As String In lsSources

            sSource = sSource.Trim

            If sSource <> "" Then

                folder = IO.Path.GetDirectoryName(sJFL)
                sPartialJFL = folder & "\ParialQuery" & iCount.ToString & ".JFL"
                Dim iCnt As Integer = oDataSource.PerformQuery(sSource, lsParams, sPartialJFL)

                If iCnt > 0 Then
                    Dim sText As String = IO.File.ReadAllText(sPartialJFL)

                    pelritoUtils.AppendToFile(sJFL, sText)

                    lTotal += iCnt

                End If

                ' iCount advances only for non-empty sources, which keeps the partial file names
                ' unique within one run.
                iCount += 1


            End If

        Next

        Return lTotal

    End Function

    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        ' "Highlight" queries skip parameters, screen bounds and files altogether; the empty path
        ' goes straight to the host.
        If cboQueries.Text.StartsWith("Highlight") Then
            RaiseEvent eLoadQueryResults("")

            Exit Sub
        End If

        ' Every run writes to this same fixed path in the temp folder; FullExternalQueryRefresh
        ' also delivers its results there.
        Dim sJFL As String = pelritoUtils.GetTempFolder & "\ExternalQuery.JFL"
        Dim lsParams As New List(Of String)
        Dim oDataSource As New welsaRio.DesktopExternalDataSource
        Dim iMAtches As Integer

        If groupParamaters.Visible Then AppendSpecifiedParamaters(lsParams)


        oDataSource.SetScreenParameters(_rectScreen.pLL.x, _rectScreen.pLL.y, _rectScreen.pUR.x, _rectScreen.pUR.y)

        ' The query runs on the UI thread, so Refresh makes "Busy...." paint before the form
        ' blocks.
        btnRun.Text = "Busy...."
        btnRun.Refresh()


        iMAtches = 0
        If cboQueries.Text.StartsWith("Join") Then
            iMAtches = PerformMultiQueryJoin(sJFL)

            btnRun.Text = "Run Query"
            btnRun.Refresh()

        Else
            iMAtches = oDataSource.PerformQuery(cboQueries.Text, lsParams, sJFL)

            btnRun.Text = "Run Query"
            btnRun.Refresh()

        End If

        ' A negative count exits with no message, zero shows "No matching result", and a positive
        ' count puts btnLoadResults over btnRun with the result path kept in its Tag.
        If iMAtches < 0 Then
            Exit Sub

        ElseIf iMAtches > 0 Then
            btnLoadResults.Text = "Load " & iMAtches & " matching records?"
            btnLoadResults.Tag = sJFL

            btnLoadResults.Location = btnRun.Location
            btnLoadResults.Visible = True
            btnLoadResults.BringToFront()

        Else
            MsgBox("No matching result")
        End If


    End Sub

    Private Sub cboParam1_DropDown(sender As Object, e As EventArgs) Handles cboParam1.DropDown

        If cboParam1.Tag = "MULTI" Then

        End If


    End Sub

    Private Sub cboParam1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboParam1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Turns a SELECT DISTINCT spec into a comma list. Each "&lt;Label&gt;" placeholder is replaced
    ''' with the current text of the matching button. The query then runs against this query's data
    ''' source, keeping the part after the colon of each tab-separated result, so "Town:x" and
    ''' "Town:y" give "x,y". Returns "" when the query has no data source.
    ''' </summary>
    Private Function ExpandDistinct(sDistinctQueryDef As String) As String
        Dim oDataSource As New DesktopExternalDataSource
        Dim sSource As String

        Dim sResult As String
        Dim lsResults() As String


        sSource = oDataSource.GetQueryDataSource(cboQueries.Text)

        'substitute in query any paramaters

        If sSource = "" Then Return ""

        Dim lbl As Label
        Dim btn As Button
        Dim sLook As String


        ' Only visible rows are substituted, which lets a value already chosen for one parameter
        ' narrow the list offered for another.
        For i As Integer = 1 To 5

            lbl = CType(FindControl("lblParam" & i.ToString), Label)
            If lbl.Visible Then

                sLook = "<" & lbl.Text & ">"

                If sDistinctQueryDef.Contains(sLook) Then
                    btn = CType(FindControl("btnParam" & i.ToString), Button)

                    sDistinctQueryDef = sDistinctQueryDef.Replace(sLook, btn.Text)

                End If
            End If

        Next

        sResult = oDataSource.SimpleQueryWithResults(sSource, sDistinctQueryDef)

        lsResults = sResult.Split(vbTab)

        Dim sVal As String = ""


        For Each s As String In lsResults
            sVal = sVal & pelritoUtils.getCSVField(1, s, ":") & ","
        Next

        Return sVal.Trim(",")

    End Function

    ''' <summary>
    ''' Splits the result into lines and each line into tab-separated "field:value" pairs. Values
    ''' are joined with commas within a line, and lines are joined with "|". For "Name:Main
    ''' St&lt;tab&gt;Town:Leeds", two colons give iCnt = 1, so fields 0 and 1 produce "Main
    ''' St,Leeds". Two such lines become "Main St,Leeds|High St,York".
    ''' </summary>
    Private Function ExpandPredictiveDistinct(sDistinctQueryDef As String) As String
        Dim oDataSource As New DesktopExternalDataSource
        Dim sSource As String

        Dim sResult As String
        Dim lsResults() As String


        sSource = oDataSource.GetQueryDataSource(cboQueries.Text)

        If sSource = "" Then Return ""

        sResult = oDataSource.SimpleQueryWithResults(sSource, sDistinctQueryDef)

        lsResults = sResult.Split(vbNewLine)

        Dim sVal As String = ""
        Dim iCnt As Integer
        Dim sField As String

        For Each s As String In lsResults
            iCnt = pelritoUtils.getCharCount(s, ":") - 1

            For i As Integer = 0 To iCnt

                sField = pelritoUtils.getCSVField(i, s, vbTab)

                sVal = sVal & pelritoUtils.getCSVField(1, sField, ":") & ","
            Next

            sVal = sVal.Trim(",") & "|"

        Next

        Return sVal.Trim("|")

    End Function


    ''' <summary>
    ''' Picks an editor from the list part of the spec, the text after the first colon. The editor's
    ''' Tag receives iBtn so that AcceptDataEntry knows which button to fill. Branch order matters:
    ''' a multi-choice spec gets the checked list even if it would otherwise qualify as a date.
    ''' </summary>
    Private Sub ShowDataEntry(iBtn As Integer, sParams As String)
        Dim bMulti As Boolean = False
        Dim sListSpec As String

        sListSpec = pelritoUtils.getCSVField(1, sParams, ":")

        ' The multi flag is taken from the raw spec before the "+" is trimmed, so trimming later
        ' does not lose it.
        If sListSpec.StartsWith("+") Then bMulti = True

        If sListSpec.Contains("SELECT") AndAlso sListSpec.Contains("DISTINCT") Then

            ' The "+" is removed before expansion so that the query text is run without it.
            sListSpec = sListSpec.Trim("+")
            sListSpec = ExpandDistinct(sListSpec)

        End If

        If sListSpec.Contains("PREDICTIVE") Then
            _sPredictiveQuery = sListSpec


            ' Blanking the spec sends a predictive parameter to the free-text box, where typing
            ' drives the suggestion timer.
            sListSpec = ""
        Else
            _sPredictiveQuery = ""
        End If

        If bMulti Then

            sListSpec = sListSpec.Trim("+")

            checkedBox.Visible = True

            ' The list editors cover the whole group area, inset 10 pixels top and bottom,
            ' whichever row was clicked.
            checkedBox.Top = groupParamaters.Top + 10

            checkedBox.Height = groupParamaters.Height - 20

            checkedBox.Width = btnParam1.Width
            checkedBox.BringToFront()

            checkedBox.Items.Clear()
            checkedBox.Items.AddRange(sListSpec.Split(","))

            checkedBox.Tag = iBtn
        ElseIf sListSpec.StartsWith("#") Then

            'draw from a calendar

            datePicker.Visible = True
            datePicker.Width = btnParam1.Width

            datePicker.BringToFront()

            ' Aligns the picker with the clicked row using the spacing btnParam2.Top -
            ' btnParam1.Top; with group top 40 and spacing 30, row 3 gives 40+18+60 = 118.
            datePicker.Top = groupParamaters.Top + 18 + (btnParam2.Top - btnParam1.Top) * (iBtn - 1)

            datePicker.Tag = iBtn


        Else

            If sListSpec <> "" Then

                lstBox.Visible = True
                lstBox.Top = groupParamaters.Top + 10
                lstBox.Height = groupParamaters.Height - 20
                lstBox.Width = btnParam1.Width
                lstBox.BringToFront()

                lstBox.Items.Clear()


                lstBox.Items.AddRange(sListSpec.Split(","))
                lstBox.Tag = iBtn

            Else

                txtBox.Visible = True
                txtBox.Width = btnParam1.Width
                txtBox.BringToFront()

                txtBox.Top = groupParamaters.Top + 18 + (btnParam2.Top - btnParam1.Top) * (iBtn - 1)
                txtBox.Text = ""

                txtBox.Tag = iBtn

                ' Focus sends typing to the box, and its later LostFocus commits the value.
                txtBox.Focus()
            End If

            'their value will be the current content of the button
        End If


    End Sub

    Private Sub btnParam1_Click(sender As Object, e As EventArgs) Handles btnParam1.Click

        ShowDataEntry(1, btnParam1.Tag)

    End Sub

    ''' <summary>
    ''' Writes the open editor's value into the button whose number is in that editor's Tag, then
    ''' hides the editor. Only the first visible editor is handled, tested in this order: checked
    ''' list, list, text box, date picker. With no editor visible, the call has no effect, which
    ''' lets LostFocus and click handlers call it freely.
    ''' </summary>
    Private Sub AcceptDataEntry()
        Dim iControl As Integer
        Dim btn As Button
        Dim sTot As String

        If checkedBox.Visible Then
            iControl = checkedBox.Tag
            btn = DirectCast(FindControl("btnParam" & iControl.ToString), Button)

            sTot = ""
            For Each sItem As Object In checkedBox.CheckedItems
                ' Checked items become a quoted comma list: North and South give
                ' "'North','South'".
                sTot = sTot & "'" & sItem.ToString & "',"
            Next

            btn.Text = sTot.Trim(","c)
            checkedBox.Visible = False
        ElseIf lstBox.Visible Then
            iControl = lstBox.Tag
            btn = DirectCast(FindControl("btnParam" & iControl.ToString), Button)

            ' With no selection, the button keeps its previous text.
            If lstBox.SelectedItem IsNot Nothing Then btn.Text = lstBox.SelectedItem.ToString

            lstBox.Visible = False
        ElseIf txtBox.Visible Then
            iControl = txtBox.Tag
            ' A comma spreads the typed values across consecutive buttons. "a,b,c" typed into row
            ' 2 has two commas, so i runs from 0 to 2 and fills rows 2, 3 and 4. Values that would
            ' go past row 5 stop the loop when FindControl returns Nothing.
            If Not txtBox.Text.Contains(",") Then
                btn = DirectCast(FindControl("btnParam" & iControl.ToString), Button)
                btn.Text = txtBox.Text

            Else
                Dim iItems As Integer

                iItems = pelritoUtils.getCharCount(txtBox.Text, ",")

                For i As Integer = 0 To iItems

                    btn = DirectCast(FindControl("btnParam" & (iControl + i).ToString), Button)

                    If btn Is Nothing Then Exit For

                    btn.Text = pelritoUtils.getCSVField(i, txtBox.Text, ",")

                Next


            End If
            txtBox.Visible = False

            lstPredictive.Visible = False

        ElseIf datePicker.Visible Then
            iControl = CInt(datePicker.Tag)
            btn = DirectCast(FindControl("btnParam" & iControl.ToString), Button)

            Dim dt As DateTime = datePicker.Value

            ' Dates are wrapped in "#" and formatted by pelritoUtils.SQLDate.
            btn.Text = "#" & pelritoUtils.SQLDate(dt, False) & "#"
            datePicker.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Clicking empty space in the group commits whatever editor is open.
    ''' </summary>
    Private Sub groupParamaters_Click(sender As Object, e As EventArgs) Handles groupParamaters.Click
        AcceptDataEntry()
    End Sub

    Private Sub groupParamaters_Enter(sender As Object, e As EventArgs) Handles groupParamaters.Enter

    End Sub

    ''' <summary>
    ''' Commits any editor still open before opening this row's editor, so a pending value reaches
    ''' its own button first.
    ''' </summary>
    Private Sub btnParam2_Click(sender As Object, e As EventArgs) Handles btnParam2.Click
        AcceptDataEntry()

        ShowDataEntry(2, btnParam2.Tag)
    End Sub

    Private Sub btnParam3_Click(sender As Object, e As EventArgs) Handles btnParam3.Click
        AcceptDataEntry()
        ShowDataEntry(3, btnParam3.Tag)
    End Sub

    Private Sub btnParam4_Click(sender As Object, e As EventArgs) Handles btnParam4.Click
        AcceptDataEntry()

        ShowDataEntry(4, btnParam4.Tag)
    End Sub

    Private Sub btnParam5_Click(sender As Object, e As EventArgs) Handles btnParam5.Click
        ShowDataEntry(5, btnParam5.Tag)
    End Sub

    ''' <summary>
    ''' Only stores the rectangle; it reaches the data source when a run calls SetScreenParameters.
    ''' </summary>
    Public Sub SetCurrentScreen(rectScreen As pelritoMaths.dRECT3d)

        _rectScreen = rectScreen

    End Sub

    Private Sub lstBox_DoubleClick(sender As Object, e As EventArgs) Handles lstBox.DoubleClick
        AcceptDataEntry()
    End Sub

    Private Sub lstBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles lstBox.KeyPress
        If e.KeyChar = vbCr Then AcceptDataEntry()
    End Sub

    Private Sub lstBox_LostFocus(sender As Object, e As EventArgs) Handles lstBox.LostFocus
        AcceptDataEntry()
    End Sub

    Private Sub lstBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstBox.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' KeyPress fires before the key is added to the text, so the length test counts the characters
    ''' typed before this key. Enter takes the first suggestion, if the list is showing, and then
    ''' commits.
    ''' </summary>
    Private Sub txtBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBox.KeyPress

        If e.KeyChar = vbCr Then
            If lstPredictive.Visible And lstPredictive.Items.Count > 0 Then
                txtBox.Text = lstPredictive.Items.Item(0).ToString

                lstPredictive.Visible = False
            End If


            AcceptDataEntry()
        ElseIf _sPredictiveQuery <> "" AndAlso txtBox.Text.Length > 1 Then

            timerPredictive.Enabled = True
            _iTimeToPredict = 10
        End If

    End Sub

    ''' <summary>
    ''' When focus moves to the suggestion list, the text is not committed; the choice made in that
    ''' list commits it instead.
    ''' </summary>
    Private Sub txtBox_LostFocus(sender As Object, e As EventArgs) Handles txtBox.LostFocus
        If Not lstPredictive.Visible Then

            AcceptDataEntry()
        End If
    End Sub

    Private Sub txtBox_TextChanged(sender As Object, e As EventArgs) Handles txtBox.TextChanged

    End Sub

    Private Sub datePicker_KeyPress(sender As Object, e As KeyPressEventArgs) Handles datePicker.KeyPress
        If e.KeyChar = vbCr Then AcceptDataEntry()
    End Sub

    Private Sub datePicker_LostFocus(sender As Object, e As EventArgs) Handles datePicker.LostFocus
        AcceptDataEntry()
    End Sub

    Private Sub datePicker_ValueChanged(sender As Object, e As EventArgs) Handles datePicker.ValueChanged

    End Sub

    ''' <summary>
    ''' Reads one source name per line of the given file. Each source that reports a table and
    ''' longitude and latitude fields is queried with "SELECT lon,lat,* FROM table", plus a WHERE
    ''' clause built from GISFILTER. Results are appended into a temp file named by ticks, which is
    ''' then copied to ExternalQuery.JFL before eLoadQueryResults is raised. If no source matched,
    ''' the file is never created and no event is raised.
    ''' </summary>
    Public Sub FullExternalQueryRefresh(sGISDefinitionFILE As String)
        Dim oDataSource As New DesktopExternalDataSource
        Dim sTable As String
        Dim sPartialQuery As String
        Dim sLongitude As String
        Dim sLatitude As String
        Dim sSourceTable As String
        Dim sSourceFIELD As String
        Dim lCnt As Integer
        Dim bDummy As Boolean
        Dim bDummy2 As Boolean

        Dim bDummy3 As Boolean


        Dim sJFL As String
        Dim lMatches As Integer

        Dim lsJFLs As String() = IO.File.ReadAllLines(sGISDefinitionFILE)
        Dim sTemp As String

        Dim sTotalJFLFile As String

        Dim lsFilter As String
        Dim sCriteria As String
        Dim sFilterField As String
        Dim sFilterValue As String

        sTotalJFLFile = pelritoUtils.GetTempFolder() & "\ExternalQuery" & DateTime.Now.Ticks.ToString & ".TMP"

        lsFilter = pelritoUtils.GetConfigSettingSafe("GISFILTER")

        ' GISFILTER has the form "Field=Value": the field is the text before the first "=", and
        ' Mid skips the field and the "=", so "Status=Open" gives "Status" and "Open".
        sFilterField = pelritoUtils.getCSVField(0, lsFilter, "=")
        sFilterValue = Mid(lsFilter, sFilterField.Length + 2)

        ' The later rules override the earlier ones. A comma gives an IN list with each item
        ' delimited, and "%" gives LIKE. Two or more single quotes, or any double quote, cause the
        ' value to be used verbatim.
        sCriteria = " =" & pelritoUtils.sqlTextDelim(sFilterValue)

        If sFilterValue.Contains(",") Then
            sCriteria = " IN (" & String.Join(",", sFilterValue.Split(","c).Select(AddressOf pelritoUtils.sqlTextDelim)) & ")"
        End If

        If sFilterValue.Contains("%") Then
            sCriteria = " LIKE" & pelritoUtils.sqlTextDelim(sFilterValue)
        End If

        If pelritoUtils.getCharCount(sFilterValue, "'") > 1 Or sFilterValue.Contains("""") Then
            sCriteria = " =" & sFilterValue
        End If


        pelritoUtils.DeleteFile(sTotalJFLFile)
        lCnt = 0
        For Each sTable In lsJFLs

            sPartialQuery = ""
            sSourceFIELD = ""
            sSourceTable = ""
            sLongitude = ""
            sLatitude = ""

            RaiseEvent eProgress("Querying " & sTable)

            If oDataSource.GetIndividualSourceDetails(sTable, sPartialQuery, sSourceFIELD, sSourceTable, sLongitude, sLatitude, bDummy, bDummy2, bDummy3) Then

                If sSourceTable <> "" And sLongitude <> "" And sLatitude <> "" Then
                    ' lCnt advances for every line, including skipped sources, so each partial
                    ' file name follows the line position.
                    sJFL = pelritoUtils.GetTempFolder() & "\Partial" & lCnt.ToString & ".JFL"
                    sTemp = "SELECT " & sLongitude & "," & sLatitude & ",* FROM " & sSourceTable

                    ' An empty filter value adds no WHERE clause, and every row of the table is
                    ' fetched.
                    If sFilterValue <> "" Then
                        sTemp = sTemp & " WHERE " & sFilterField & sCriteria
                    End If

                    lMatches = oDataSource.PerformQueryOnDataSource(sTable, sTemp, sJFL)

                    If lMatches > 0 Then
                        IO.File.AppendAllText(sTotalJFLFile, IO.File.ReadAllText(sJFL))
                        pelritoUtils.DeleteFile(sJFL)

                    End If
                End If
            End If
            lCnt += 1
        Next

        RaiseEvent eProgress("")

        'load into memory

        If IO.File.Exists(sTotalJFLFile) Then
            Dim sJFL2 As String = pelritoUtils.GetTempFolder() & "\ExternalQuery.JFL"

            pelritoUtils.CopyFile(sTotalJFLFile, sJFL2)

            pelritoUtils.DeleteFile(sTotalJFLFile)


            RaiseEvent eLoadQueryResults(sJFL2)
        End If

    End Sub
    Private Sub checkedBox_LostFocus(sender As Object, e As EventArgs) Handles checkedBox.LostFocus
        AcceptDataEntry()

    End Sub

    Private Sub checkedBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles checkedBox.SelectedIndexChanged

    End Sub

    Private Sub lstPredictive_MouseClick(sender As Object, e As MouseEventArgs) Handles lstPredictive.MouseClick

    End Sub

    ''' <summary>
    ''' The text box is made visible so that AcceptDataEntry takes its txtBox branch and writes the
    ''' chosen suggestion to the button.
    ''' </summary>
    Private Sub lstPredictive_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPredictive.SelectedIndexChanged
        Dim s As String

        If lstPredictive.SelectedIndex >= 0 Then
            s = lstPredictive.Items(lstPredictive.SelectedIndex).ToString

            txtBox.Text = s
            txtBox.Visible = True

            AcceptDataEntry()
        End If
    End Sub

    ''' <summary>
    ''' Counts down the ticks; at zero it stops the timer, runs the stored query, and fills the
    ''' suggestion list with one entry per result line.
    ''' </summary>
    Private Sub timerPredictive_Tick(sender As Object, e As EventArgs) Handles timerPredictive.Tick

        _iTimeToPredict -= 1

        If _iTimeToPredict <= 0 Then

            timerPredictive.Enabled = False

            lstPredictive.Items.Clear()
            lstPredictive.Top = txtBox.Top + txtBox.Height

            ' Right-aligns the suggestion list with the text box.
            lstPredictive.Left = txtBox.Left + txtBox.Width - lstPredictive.Width

            lstPredictive.Visible = True
            lstPredictive.Refresh()

            Dim sNewQuery As String = _sPredictiveQuery.Replace("PREDICTIVE", "SELECT")

            ' Doubling single quotes keeps typed apostrophes inside the SQL string literal, so
            ' "O'Neil" becomes "O''Neil".
            sNewQuery = sNewQuery.Replace("<ME>", txtBox.Text.Replace("'", "''"))

            Dim sValue As String
            Dim lsValues() As String

            sValue = ExpandPredictiveDistinct(sNewQuery)
            If sValue <> "" Then

                lsValues = sValue.Split("|")

                lstPredictive.Items.AddRange(lsValues)


            End If

        End If

    End Sub


    ''' <summary>
    ''' Copies the file named by the CURRENTJOB setting to Saved.bak. The old backup is deleted
    ''' first, so a missing job leaves no backup and nothing is appended later.
    ''' </summary>
    Private Sub SaveCurrentlyLoadedForAppending()

        Dim sJFL As String

        sJFL = pelritoUtils.GetConfigSetting("CURRENTJOB")

        Dim sBackup As String


        sBackup = pelritoUtils.GetTempFolder() & "\Saved.bak"

        pelritoUtils.DeleteFile(sBackup)


        If IO.File.Exists(sJFL) Then pelritoUtils.CopyFile(sJFL, sBackup)


    End Sub

    ''' <summary>
    ''' Appends to sJFL only those backup lines whose _CLASS JSON field is non-empty. Returns
    ''' without writing when the backup is missing or has zero length.
    ''' </summary>
    Private Sub AppendCurrentlySavedJFLToNew(sJFL As String)
        Dim sBackupFile As String = pelritoUtils.GetTempFolder() & "\Saved.bak"
        Dim lsLines() As String
        Dim sClass As String


        If Not IO.File.Exists(sBackupFile) Then Exit Sub

        If pelritoUtils.GetFileLength(sBackupFile) <= 0 Then Exit Sub

        lsLines = IO.File.ReadAllLines(sBackupFile)

        Dim oWriter As IO.StreamWriter = New IO.StreamWriter(sJFL, True)

        For Each sLine As String In lsLines

            sClass = pelritoUtils.ExtractJSONfield("_CLASS", sLine)

            If sClass <> "" Then oWriter.WriteLine(sLine)

        Next

        oWriter.Close()

    End Sub

    ''' <summary>
    ''' The path comes from the Tag set in btnRun_Click, and the host is told only when that file
    ''' exists.
    ''' </summary>
    Private Sub btnLoadResults_Click(sender As Object, e As EventArgs) Handles btnLoadResults.Click
        Dim sJFL As String

        sJFL = btnLoadResults.Tag

        If chkAppend.Checked Then
            AppendCurrentlySavedJFLToNew(sJFL)
        End If

        If IO.File.Exists(sJFL) Then

            btnLoadResults.Visible = False
            RaiseEvent eLoadQueryResults(sJFL)
        End If
    End Sub

    Private Sub chkAppend_CheckedChanged(sender As Object, e As EventArgs) Handles chkAppend.CheckedChanged

    End Sub
End Class
