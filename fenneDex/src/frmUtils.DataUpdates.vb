Imports fenneDex.welsaRio
Imports kmtDesktopCoordSys
Imports kmtDesktopCoordSys.kmtMaths
Imports renderVector
Imports System.CodeDom
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Threading
Imports CheckState = System.Windows.Forms.CheckState

''' <summary>
''' PART 9 -  JFL of k_DESKTOP operation
''' </summary>
''' <remarks></remarks>
Partial Public Class frmUtils
    Inherits Form

#Region "Local"

    Private _frmTransfer As frmTransfer
    ''' <summary>
    ''' Two modes share this handler. If the first answer names a .JFL file, nearby properties are
    ''' combined with it once and the location descriptions are matched. Otherwise a site list file
    ''' drives a loop that re-queries each site, and the first answer is replaced inside that loop.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked

        Dim sIn As String = InputBox("JFL Containing ALL Current Data", "K-Util", kmtUtils.GetTempFolder() & "\ExternalQuery.JFL")
        Dim sProperty As String = InputBox("Property JFL", "K-Util", kmtUtils.GetMyDaldarixFolder() & "\Source\PropertyGaz.JFL")

        ' A cancelled InputBox returns an empty string, so cancelling either prompt stops before
        ' any file is touched.
        If sIn = "" Then Exit Sub
        If sProperty = "" Then Exit Sub

        ' The check is on the upper-cased text, so "c:\temp\a.jfl" takes the single-file branch;
        ' any other answer, even a real path, takes the site-list branch.
        If sIn.ToUpper.Contains(".JFL") Then

            ' The combined output is written into the same folder as the input file and is then
            ' passed as the second input to UpdateLocationDesc.
            Dim sOutJFL As String = IO.Path.GetDirectoryName(sIn) & "\Combined.JFL"
            ' The count is only shown to the user; the work that follows depends on the combined
            ' file, not on this number.
            Dim iCount As Integer = ExtractNearbyProperties(sIn, sProperty, sOutJFL)

            MsgBox(CStr(iCount) & " Properties")
            Dim sReport As String = kmtUtils.GetTempFolder() & "\LocationDescReport.CSV"
            UpdateLocationDesc(sIn, sOutJFL, sReport)
            MsgBox("Complete")
        Else
            'sites from file
            Dim sSitesList As String = InputBox("Site List", "K-Utils", kmtUtils.GetMyDaldarixFolder() & "\Cache\Sites to re describe.txt")
            If sSitesList = "" Then Exit Sub

            Dim sSites As List(Of String) = kmtUtils.ReadAllLines(sSitesList)

            For Each sSite In sSites
                ' A line starting with four dashes ends the run, so sites listed after it stay in
                ' the file but are not processed.
                If sSite.StartsWith("----") Then Exit For

                Console.WriteLine("Processing " & sSite)
                ' The site name is delimited by sqlTextDelim and placed in the GISFILTER setting,
                ' so the refresh below selects only this site's records whose LLPGDesc is still
                ' null.
                Dim sSiteSingle As String = sqlTextDelim(sSite)
                SetConfigSettingSafe("GISFILTER", "SiteName=" & sSiteSingle & " AND LLPGDesc is null")
                Dim sCurrent As String = kmtUtils.GetMyDaldarixFolder() & "\K-GISVIEW.TXT"
                ' A missing view file ends the whole run, not just the current site, and no
                ' completion message is shown.
                If IO.File.Exists(sCurrent) = False Then Exit Sub

                sIn = kmtUtils.GetTempFolder() & "\ExternalQuery.JFL"
                ' The previous site's query file is removed first; RemovePreDescripedRoads then
                ' reads this same path after the refresh.
                DeleteFile(sIn)

                _cMapReview.panelExternalQuery.FullExternalQueryRefresh(sCurrent)               'refresh external query datatable

                ' A count of zero means nothing is left to match for this site, so the property
                ' extraction and matching are skipped.
                Dim iSegs As Integer = RemovePreDescripedRoads(sIn) 'remove already set roads  
                If iSegs > 0 Then
                    Console.WriteLine(iSegs & " To be matched")
                    Dim sOutJFL As String = IO.Path.GetDirectoryName(sIn) & "\Properties.JFL"
                    Dim iCount As Integer = ExtractNearbyProperties(sIn, sProperty, sOutJFL)    'extract properties nearby

                    ' Each site gets its own review file named from the raw list text, e.g. "High
                    ' St" gives "NewLocDesc\High St-desc.JFL" in the temp folder.
                    Dim sNewCopyToReview As String = kmtUtils.GetTempFolder() & "\NewLocDesc\" & sSite & "-desc.JFL"
                    UpdateLocationDesc(sIn, sOutJFL, sNewCopyToReview)              'match description
                End If
                ' The beep and one-second pause run for every site, including ones that had
                ' nothing to match.
                Beep()
                kmtUtils.pauseForSecs(1)
            Next
            MsgBox("Complete")

        End If


    End Sub

#End Region

    ''' <summary>
    ''' Only one transfer window exists at a time; a new one is created only when none has been made
    ''' or the last one was closed and disposed.
    ''' </summary>
    Private Sub lnkTransfer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkTransfer.LinkClicked
        If _frmTransfer Is Nothing OrElse _frmTransfer.IsDisposed Then
            _frmTransfer = New frmTransfer
            _frmTransfer.Show()
        End If
    End Sub

    Private Sub lnkSegmentate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSegmentate.LinkClicked
        Dim sIn As String = InputBox("JFL Containing Current Data", "K-Util", kmtUtils.GetTempFolder() & "\drag.JFL")
        If sIn = "" Then Exit Sub

        Dim sInterval As String = InputBox("Split Interval", "K-Util", "20")
        If sInterval = "" Then Exit Sub

        Dim sOutJFL As String = InputBox("JFL Containing Current Data", "K-Util", kmtUtils.GetTempFolder() & "\Segments.JFL")
        If sOutJFL = "" Then Exit Sub

        Dim jfl As New JFLtoASCII

        jfl.ConvertJFLtoSegments(sIn, sOutJFL, kmtUtils.ToDouble(sInterval))

    End Sub

   
    ''' <summary>
    ''' Reads the JFL one record per line and locates each record's point among the polygons. It
    ''' writes an SFU line to PointinPolyReport.RPT when the containing polygon's RoadName differs
    ''' from the record's SITENAME. That is the same tab-separated format RunBatchUpDate reads, with
    ''' the class acting as the table.
    ''' </summary>
    Private Sub ProducePointInPolyReport(sJFL As String, sPolyJFL As String)

        Dim reader As IO.StreamReader
        Dim sCol As String = "SITENAME"
        Dim sPolyPK As String = "RoadName"
        reader = New IO.StreamReader(sJFL)
        Dim iCount As Integer = 0

        Dim writer As New IO.StreamWriter(GetTempFolder() & "\PointinPolyReport.RPT")

        ' ReadLine returns Nothing at end of file, which is the only exit from this loop.
        While True 'extract intersectors
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then Exit While

            Console.WriteLine("Processing" & iCount)

            Dim sClass As String = ExtractJSONfield("_CLASS", sLine)
            Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
            Dim sWKT As String = ExtractJSONfield("_GEOM", sLine)

            Dim sCurVal As String = ExtractJSONfield(sCol, sLine)

            ' Records missing geometry, class or FOID are skipped, but iCount still advances, so
            ' the progress count equals lines read.
            If sWKT <> "" And sClass <> "" And sFOID <> "" Then

                Dim newVal As String = ""

                Dim pt As New dPT3d(sWKT)
                Dim sPolys As String = PointInPolygon(sPolyJFL, pt)

                ' Each matched polygon ends with a carriage return, so this count is taken as the
                ' number of containing polygons; zero leaves newVal empty and nothing is written.
                Dim par As Integer = kmtUtils.getCharCount(sPolys, vbCr)

                If par = 0 Then
                ElseIf par = 1 Then
                    newVal = ExtractJSONfield(sPolyPK, sPolys)
                ElseIf par > 1 Then
                    Dim sEachPoly() As String = sPolys.Split(Environment.NewLine)
                    Dim sClosestPolyField As String = ""
                    ' The smallest non-zero area wins, e.g. areas 1200 and 500 pick the 500
                    ' polygon; zero-area polygons and any of 999999 or more are never chosen.
                    Dim dShortest As Double = 999999
                    For Each sOnePoly In sEachPoly
                        If sOnePoly.Trim = "" Then Continue For
                        Dim sWKTpoly As String = ExtractJSONfield("_GEOM", sOnePoly)
                        Dim pl As New List(Of dPT3d)
                        WKTtoPTS(sWKTpoly, pl)
                        Dim dArea As Double = Math.Abs(CalcTotalArea(pl))
                        If dArea > 0 And dArea < dShortest Then
                            sClosestPolyField = sOnePoly
                            dShortest = dArea
                        End If
                    Next

                    If sClosestPolyField <> "" Then newVal = ExtractJSONfield(sPolyPK, sClosestPolyField)

                End If

                ' Unchanged values are not reported; the comparison is an exact, case-sensitive
                ' string match.
                If newVal <> "" And newVal <> sCurVal Then
                    Console.WriteLine("Updating " & sCurVal & " with " & newVal)
                    ' Produces e.g. "SFU<tab>Gullies<tab>123<tab>SITENAME<tab>High St", where
                    ' column 1 becomes the table RunBatchUpDate sends updates to.
                    writer.WriteLine("SFU" & vbTab & sClass & vbTab & sFOID & vbTab & sCol & vbTab & newVal)
                End If

            End If
            iCount = iCount + 1
        End While

        reader.Close()
        writer.Close()
    End Sub

    ''' <summary>
    ''' Scans every polygon record and measures the distance from the point to each vertex. It
    ''' returns the whole JSON line of the polygon owning the nearest vertex. Only geometries
    ''' starting with "POLY" are considered. If no vertex lies within 9999 units, an empty string is
    ''' returned.
    ''' </summary>
    Private Function SelectPolyWithClosestNode(dFindPT As dPT3d, sPolyJFL As String) As String
        Dim reader As IO.StreamReader
        reader = New IO.StreamReader(sPolyJFL)

        Dim dPolyDist As Double = 9999
        Dim sReturn As String = ""

        While True 'extract intersectors
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then Exit While
            Dim sWKT As String = ExtractJSONfield("_GEOM", sLine)
            If sWKT <> "" Then
                If sWKT.StartsWith("POLY") Then
                    Dim pl As New List(Of dPT3d)
                    WKTtoPTS(sWKT, pl)
                    For Each pt In pl
                        ' Distance is measured on X and Y only; any Z value is ignored.
                        Dim dDist As Double = GetDist(dFindPT.X, dFindPT.Y, pt.X, pt.Y)
                        ' Strict less-than keeps the first polygon in file order when two vertices
                        ' are equally close.
                        If dDist < dPolyDist Then
                            dPolyDist = dDist
                            sReturn = sLine
                        End If
                    Next
                End If
            End If
        End While

        reader.Close()

        Return sReturn
    End Function

    ''' <summary>
    ''' Writes a copy of the input next to it with "2" added to the name, e.g. drag.JFL becomes
    ''' drag2.JFL. SiteName is set to the chosen polygon's _FOID. Records that get no new value are
    ''' left out of the output rather than copied unchanged.
    ''' </summary>
    Private Sub UpdateSiteName(sJFL As String, sPolyJFL As String)
        'takes a set of entities that own SiteName and updates it with the zone they lie within - according to nearest node of polygons on sites
        'anomalies occur on barrier lines, carriageway lines etc
     
        Dim reader As IO.StreamReader
        Dim sPolyPK As String = "_FOID"
        reader = New IO.StreamReader(sJFL)
        Dim iCount As Integer = 0


        Dim out2JFL As String = IO.Path.GetDirectoryName(sJFL) & "\" & IO.Path.GetFileNameWithoutExtension(sJFL) & "2.JFL"
        Dim writer As New IO.StreamWriter(out2JFL)

        While True 'extract intersectors
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then Exit While

            Console.WriteLine("Processing" & iCount)

            Dim sClass As String = ExtractJSONfield("_CLASS", sLine)
            Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
            Dim sWKT As String = ExtractJSONfield("_GEOM", sLine)

            If sWKT <> "" And sClass <> "" And sFOID <> "" Then

                Dim newVal As String = ""
                Dim pt As New dPT3d(sWKT)
                Dim sPolys As String = PointInPolygon(sPolyJFL, pt)
                Dim par As Integer = kmtUtils.getCharCount(sPolys, vbCr)

                ' With no containing polygon, the nearest-vertex search rereads the whole polygon
                ' file for this one record.
                If par = 0 Then 'no match so choose closest node one ....
                    Dim sClosestPoly As String = SelectPolyWithClosestNode(pt, sPolyJFL)
                    newVal = ExtractJSONfield(sPolyPK, sClosestPoly)

                ElseIf par = 1 Then
                    newVal = ExtractJSONfield(sPolyPK, sPolys)
                ElseIf par > 1 Then
                    ' Several containing polygons are resolved the same way as in
                    ' ProducePointInPolyReport: the smallest non-zero area is taken as the most
                    ' specific zone.
                    Dim sEachPoly() As String = sPolys.Split(Environment.NewLine)
                    Dim sClosestPolyField As String = ""
                    Dim dShortest As Double = 999999
                    For Each sOnePoly In sEachPoly
                        If sOnePoly.Trim = "" Then Continue For
                        Console.WriteLine("Testing" & ExtractJSONfield(sPolyPK, sOnePoly))
                        Dim sWKTpoly As String = ExtractJSONfield("_GEOM", sOnePoly)
                        Dim pl As New List(Of dPT3d)
                        WKTtoPTS(sWKTpoly, pl)
                        Dim dArea As Double = Math.Abs(CalcTotalArea(pl))
                        If dArea > 0 And dArea < dShortest Then
                            sClosestPolyField = sOnePoly
                            dShortest = dArea
                        End If
                    Next

                    If sClosestPolyField <> "" Then newVal = ExtractJSONfield(sPolyPK, sClosestPolyField)

                End If

                If newVal <> "" Then
                    ' Only the SiteName field of the line is replaced; the rest of the record is
                    ' written as read.
                    sLine = ReplaceJSONfield("SiteName", newVal, sLine)

                    writer.WriteLine(sLine)
                End If

            End If
            iCount = iCount + 1
        End While

        reader.Close()
        writer.Close()

    End Sub


    Private Sub lnkFindCoveringPolygon_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkFindCoveringPolygon.LinkClicked

        Dim sFile As String = InputBox("JFL Containing Current Data", "K-Util", kmtUtils.GetTempFolder() & "\drag.JFL")
        If sFile = "" Then Exit Sub
        ' The report is written to PointinPolyReport.RPT in the temp folder and can then be
        ' applied with the batch update.
        Dim sPolys As String = InputBox("JFL Containing Polygons", "K-Util", kmtUtils.GetMyDaldarixFolder() & "\Source\Roadnetwork\RoadPolysOptimised.JFL")
        If sPolys = "" Then Exit Sub
        ProducePointInPolyReport(sFile, sPolys)
        Exit Sub

    End Sub


#Region "data updating (per record)"

#Region "single dataquery objects"

    ''' <summary>
    ''' The SQL keeps the &lt;TABLE&gt; and &lt;FOIDFIELD&gt; tokens as literal text and passes them
    ''' with the source name to SimpleQueryWithResults. Single quotes in the FOID are doubled, e.g.
    ''' O'Neil becomes O''Neil. The query result is discarded and True is always returned.
    ''' </summary>
    Private Function SingleRecordDelete(sSource As String, sFOID As String) As Boolean

        Dim ext As New DesktopExternalDataSource
        Dim sSql As String = "DELETE FROM <TABLE> WHERE <FOIDFIELD> ='" & Replace(sFOID, "'", "''") & "'"

        Dim sret As String = ext.SimpleQueryWithResults(sSource, sSql)

        Return True
    End Function


    ''' <summary>
    ''' Only the new value and the FOID have their single quotes doubled; the field name is inserted
    ''' as given. The query result is not checked and True is always returned.
    ''' </summary>
    Private Function SingleFieldUpdate(sSource As String, sFOID As String, sFieldToUpdate As String, sNewVal As String) As Boolean

        Dim ext As New DesktopExternalDataSource
        Dim sSql As String = "UPDATE <TABLE> SET " & sFieldToUpdate & "='" & Replace(sNewVal, "'", "''") & "' WHERE <FOIDFIELD> ='" & Replace(sFOID, "'", "''") & "'"

        Dim sret As String = ext.SimpleQueryWithResults(sSource, sSql)
        Return True
    End Function

    ''' <summary>
    ''' With bOnlyIfEmpty the WHERE clause also requires the target field to be null, so existing
    ''' values are kept. A source of "*" sends the statement through MultiSourceSelect instead of to
    ''' one named source.
    ''' </summary>
    Private Function SingleFieldUpdateOnAttribute(sSource As String, sQueryField As String, sQueryValue As String, _
                                                  sFieldToUpdate As String, sNewVal As String, bOnlyIfEmpty As Boolean) As Boolean
        Dim ext As New DesktopExternalDataSource
        
        If sQueryValue.Contains("'") Then sQueryValue = sQueryValue.Replace("'", "''")
        sNewVal = Replace(sNewVal, "'", "''")

        Dim sSql As String = "UPDATE <TABLE> SET " & sFieldToUpdate & "='" & sNewVal & "' WHERE " & sQueryField & "='" & sQueryValue & "'"
        If bOnlyIfEmpty Then sSql = "UPDATE <TABLE> SET " & sFieldToUpdate & "='" & sNewVal & "' WHERE " & sQueryField & "='" & sQueryValue & "' AND " & sFieldToUpdate & " is null"
        Console.WriteLine(sSql)
        If sSource = "*" Then
            Dim iRecs As String = ext.MultiSourceSelect(sSql, "")
        Else
            Dim sret As String = ext.SimpleQueryWithResults(sSource, sSql)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Fields and values are paired by position in two comma lists, so both need the same number of
    ''' items. For example, "A,B" with "1,2" gives one comma, i runs 0 to 1, and the result is
    ''' "A='1',B='2'".
    ''' </summary>
    Private Function MultiFieldUpdate(sSource As String, sFOID As String, sFieldsToUpdate As String, sNewVals As String) As Boolean
        Dim ext As New DesktopExternalDataSource
        Dim iFields As Integer = kmtUtils.getCharCount(sFieldsToUpdate, ",")
        Dim sFieldSets As String = ""
        For i = 0 To iFields
            Dim sField As String = kmtUtils.getCSVField(i, sFieldsToUpdate, ",")
            Dim sVal As String = kmtUtils.getCSVField(i, sNewVals, ",")
            sFieldSets = sFieldSets & sField & "='" & Replace(sVal, "'", "''") & "',"
        Next
        ' Trim removes the trailing comma left by the loop, and any leading one.
        sFieldSets = sFieldSets.Trim(",")
        Dim sSql As String = "UPDATE <TABLE> SET " & sFieldSets & " WHERE <FOIDFIELD> ='" & Replace(sFOID, "'", "''") & "'"
        Dim sret As String = ext.SimpleQueryWithResults(sSource, sSql)
        Return True

    End Function

#End Region

#Region "Distributed Processes"

    ''' <summary>
    ''' The same field switch is run against every external source. Double quotes delimit the
    ''' values, with embedded double quotes doubled, e.g. A"B becomes "A""B". Results are not
    ''' checked and True is always returned.
    ''' </summary>
    Private Function SingleValueSwitch(sFieldToUpdate As String, sOldVal As String, sNewVal As String) As Boolean
        Dim ext As New DesktopExternalDataSource
        Dim lSources As List(Of String) = ext.GetListOfExternalSources
        For Each sSource In lSources
            Dim sSql As String = "UPDATE <TABLE> SET " & sFieldToUpdate & "=" & Chr(34) & Replace(sNewVal, Chr(34), Chr(34) & Chr(34)) & Chr(34) & " WHERE " & sFieldToUpdate & "=" & Chr(34) & Replace(sOldVal, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            Dim sret As String = ext.SimpleQueryWithResults(sSource, sSql)
        Next
        Return True
    End Function


#End Region

#Region "Amendments Batch"

    ''' <summary>
    ''' Each line is tab-separated, with the command in column 0 and the table or source in column
    ''' 1. SFU and MFU statements are buffered, joined with "||", and sent in one call per run of
    ''' consecutive lines for the same table. VC, DR, UOA and UOAE lines run immediately when read.
    ''' </summary>
    Sub RunBatchUpDate(sBAT As String)
        Dim bFinished As Boolean = False
        Dim sCurTable As String = ""
        Dim builder As New Text.StringBuilder


        Using reader As New IO.StreamReader(sBAT)

        Do
            Dim sLine As String = reader.ReadLine
            Dim sTable As String = ""
            ' At end of file an empty line is processed once more, so the empty table name differs
            ' from the current one and the last buffered batch is flushed.
            If sLine Is Nothing Then
                bFinished = True
                sLine = ""
            End If

            Dim sBits() As String = sLine.Split(vbTab)
            ' A line with no tab yields an empty table name, which also flushes any pending batch.
            If sBits.Count > 1 Then
                sTable = sBits(1)

            End If

            ' For example, two SFU lines for Roads followed by one for Signs send "stmt||stmt||"
            ' to Roads before the Signs line is added.
            If sTable <> sCurTable And builder.Length > 0 Then
                Dim ext As New welsaRio.DesktopExternalDataSource
                ext.SimpleQueryWithResults(sCurTable, builder.ToString)
                builder.Length = 0
                Beep()
            End If

            If sBits(0) = "SFU" Then 'single field update
                Dim sSql = "UPDATE <TABLE> SET " & sBits(3) & "=" & kmtUtils.sqlTextDelim(sBits(4)) & " WHERE <FOIDFIELD> ='" & Replace(sBits(2), "'", "''") & "'"
                builder.Append(sSql & "||")
            ElseIf sBits(0) = "MFU" Then 'multi field update
                Dim sFieldSets As String = "UPDATE <TABLE> SET "
                ' MFU columns from index 3 are field/value pairs, e.g. "MFU, T, 7, A, x, B, y"
                ' sets A and B using values delimited by sqlTextDelim.
                For i = 3 To sBits.Count - 1 Step 2
                    sFieldSets = sFieldSets & sBits(i) & "=" & kmtUtils.sqlTextDelim(sBits(i + 1)) & ","

                Next
                sFieldSets = sFieldSets.Trim(",") & " WHERE <FOIDFIELD> ='" & Replace(sBits(2), "'", "''") & "'"

                builder.Append(sFieldSets & "||")
            ElseIf sBits(0) = "VC" Then 'value switch
                ' For VC, column 1 is the field name, not a table, and the switch runs across all
                ' sources.
                SingleValueSwitch(sBits(1), sBits(2), sBits(3))
            ElseIf sBits(0) = "DR" Then 'delete record
                SingleRecordDelete(sBits(1), sBits(2))
            ElseIf sBits(0) = "UOA" Then  'update field on field value
                SingleFieldUpdateOnAttribute(sBits(1), sBits(2), sBits(3), sBits(4), sBits(5), False)
            ElseIf sBits(0) = "UOAE" Then  'update field on field value when empty
                SingleFieldUpdateOnAttribute(sBits(1), sBits(2), sBits(3), sBits(4), sBits(5), True)
            End If

            ' The final empty line does not overwrite the table name, so the last table read is
            ' kept for the delete clean-up below.
            If bFinished = False Then sCurTable = sTable

        Loop Until bFinished

        End Using

        ' Only the table of the last batch line is cleaned, and only when the REMOVEDELETES
        ' setting is exactly "1".
        If sCurTable <> "" And GetConfigSetting("REMOVEDELETES") = "1" Then
            Dim ext As New DesktopExternalDataSource
            ext.RemoveDeletes(sCurTable)

        End If
    End Sub

    Private Sub lnkBatchUpdate_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkBatchUpdate.LinkClicked
        Dim sBat As String = InputBox("Batch update file", "K-Util", kmtUtils.GetMyDaldarixFolder() & "\DesktopData\Inbox\Stilltodo\FixCrossRefs.txt")
        If sBat = "" Then Exit Sub

        RunBatchUpDate(sBat)
        MessageBox.Show("done")
    End Sub

#End Region

#End Region


    '********************web test post.....

    Private Sub SampleHTTPpost()

        Dim sRequest As String = "http://www.contoso.com/"
        sRequest = "https://docs.google.com/forms/d/YOUR_FORM_ID/formResponse?entry.562665062=XYZ&entry.2124667806=3&entry.1136275037=2&entry.838159189=1&entry.1930672041=31/05/2016"
        Dim request As System.Net.WebRequest
        ' WebRequest.Create picks the protocol from the address; GetResponse sends the request and
        ' blocks until the server answers. Data travels in the query string.
        request = System.Net.WebRequest.Create(sRequest)

        Dim response As System.Net.WebResponse
        response = request.GetResponse()

        Dim dataStream As IO.Stream
        dataStream = response.GetResponseStream()

        ' Open the stream  using a StreamReader for easy access.
        Dim reader As New IO.StreamReader(dataStream)

        ' Read the content.
        Dim responseFromServer As String
        ' The whole response body is read into memory before the reader and response are closed
        ' and the body is shown.
        responseFromServer = reader.ReadToEnd()
        reader.Close()
        response.Close()
        ' Display the content.

        MsgBox(responseFromServer)


    End Sub


    Private Sub LinkLabel7_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        SampleHTTPpost()
    End Sub

    ''' <summary>
    ''' Passing "*" deletes the report file first and then writes "*" as its first line; any other
    ''' message is appended.
    ''' </summary>
    Private Sub AddtoReport(sFile As String, sMSG As String)
        If sMSG = "*" Then DeleteFile(sFile)
        AppendToFile(sFile, sMSG)
    End Sub

    ''' <summary>
    ''' The class name is matched without regard to case, e.g. "gullies" gives GullyType. An unknown
    ''' class returns an empty string. With no declared return type, the result is typed Object.
    ''' </summary>
    Private Function GuessSubTypeField(sClass As String)
        Select Case sClass.ToUpper
            Case "BUILDING LINES" : Return "StructureType"
            Case "BUILDING POINTS" : Return "StructureType"
            Case "CARRIAGEWAY LINES" : Return "CarriagewayLineType"
            Case "CARRIAGEWAY POINTS" : Return "CarriagewayPointType"
            Case "GULLIES" : Return "GullyType"
            Case "HERITAGE" : Return "HeritageType"
            Case "MARKINGS LINES" : Return "MarkingLineType"
            Case "MARKINGS POINTS" : Return "MarkingType"
            Case "MARKINGS POLYGONS" : Return "MarkingType"
            Case "MISC EQUIPMENT" : Return "EquipmentType"
            Case "PARKING POLYGONS" : Return "ParkingType"
            Case "PARKING SIGNS" : Return "ParkingSignType"
            Case "PLANTING" : Return "PlantType"
            Case "REFUSE" : Return "RefuseType"
            Case "REGULATORY SIGNS" : Return "RegulatoryType"
            Case "STREET FURNITURE LINES" : Return "FurnitureType"
            Case "STREET FURNITURE" : Return "FurnitureType"
            Case "STREET FURNITURE POLYGONS" : Return "FurnitureType"
            Case "STREET LIGHTING" : Return "LightingType"
            Case "UTILITIES" : Return "UtilityType"
            Case "WARNING SIGNS" : Return "WarningType"
            Case "TRANSPORT POINTS" : Return "TransportPointType"
            Case "TRANSPORT LINES" : Return "TransportLineType"
            Case "TRANSPORT POLYGONS" : Return "TransportPolygonType"

            Case Else
                Return ""
             
        End Select


    End Function

    Private Sub AppendFileWithFile(sMergedFile As String, sPartFile As String)
        Dim reader As New IO.StreamReader(sPartFile)
        ' Opening with append set to True adds to the end of an existing merged file or creates it
        ' when it is missing.
        Dim writer As New IO.StreamWriter(sMergedFile, True)

        While True
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then Exit While
            writer.WriteLine(sLine)
        End While
        reader.Close()
        writer.Close()
    End Sub

   
End Class
