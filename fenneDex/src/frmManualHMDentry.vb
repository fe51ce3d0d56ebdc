''' <summary>
''' Lets a user load a road survey of defects and inventory into a grid, edit it, and turn it into
''' map features. Rows come from a JSON-lines JFL file or a tab-delimited CSV. Each row is
''' normalised against the grid's combo lists through FindColMatch before it is added, and JFL
''' imports are then ordered by ChnComparer. ConvertGridToJFL walks the grid from the top until the
''' first row with an empty transition cell. It pairs each start row with a later end row by
''' description and XSP, and writes one JSON feature per line with well-known-text geometry: lane
''' offset across, chainage along. The defect list from LoadComboBoxes feeds both the description
''' combo and the description-to-code lookup used on export, so without it descriptions lacking a
''' "|"-prefixed code map to an empty code.
''' </summary>
Public Class frmManualHMDentry
    ''' <summary>
    ''' Raised by lnkLoadOnMap only after the JFL file has been fully written and closed, so a
    ''' handler can read the path straight away.
    ''' </summary>
    Public Event eLoadJFL(ByVal sJFL As String)
    ''' <summary>
    ''' Pairs of display text (key, first comma field of a Defects line) and code (value, second
    ''' field) filled by LoadComboBoxes; DefectDescToCode scans it in order, so with duplicate keys
    ''' the first entry wins.
    ''' </summary>
    Dim _dicDefectDictonary As New List(Of System.Collections.DictionaryEntry)
    ''' <summary>
    ''' Sets up and shows any file dialog, then returns its FileName whether or not the user
    ''' confirmed; lnkOpen passes an empty default and treats an empty result as no choice.
    ''' </summary>
    Private Function SelectFile(ByVal d As FileDialog, ByVal sTitle As String, ByVal sInitFolder As String, ByVal sDefault As String, ByVal sFilter As String) As String
        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        d.ShowDialog()
        Return d.FileName
    End Function
    Private Sub LoadComboBoxes()
        ' The lookup file is read from the desktop data folder on every call; if it is missing,
        ' ReadAllLines throws out of this method.
        Dim sDVI As String = kmtutils.GetMyDaldarixDesktopDataFolder & "\K-DVI.TXT"
        Dim lstLines() As String = IO.File.ReadAllLines(sDVI)
        Dim bLoadDefs As Boolean = False
        ' Column 2 holds the defect or inventory description picked from a drop-down; its items
        ' are rebuilt from scratch here.
        Dim t As Windows.Forms.DataGridViewComboBoxColumn = dgRaw.Columns(2)
        t.Items.Clear()
        _dicDefectDictonary.Clear()
        ' Lines ending in ":" are section headers. Only lines after a header beginning with
        ' "Defects" and before the next header are loaded, and blank lines neither load nor end a
        ' section: "Defects:" switches loading on, "Other:" switches it off.
        For Each sLine As String In lstLines
            If sLine.Trim = "" Then
                'do nowt
            ElseIf sLine.EndsWith(":") Then
                bLoadDefs = False
                If sLine.StartsWith("Defects") Then
                    bLoadDefs = True
                End If
            Else
                If bLoadDefs Then
                    ' The same first field becomes both the combo item and the dictionary key, so
                    ' what the user picks in column 2 can be looked up again by DefectDescToCode.
                    t.Items.Add(kmtutils.getCSVField(0, sLine, ","))
                    _dicDefectDictonary.Add(New DictionaryEntry(kmtutils.getCSVField(0, sLine, ","), kmtutils.getCSVField(1, sLine, ",")))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the first combo item, in item order, that equals sStart (exact) or starts with it
    ''' (prefix); on a miss it shows a message and returns "", which then goes into the grid cell.
    ''' JFL callers append "|" to a code so that "AB|" matches "AB|Alpha" but not "ABC|Beta".
    ''' </summary>
    Private Function FindColMatch(ByVal c As Windows.Forms.DataGridViewComboBoxColumn, ByVal sStart As String, ByVal bExtact As Boolean) As String

        For Each obj As Object In c.Items
            If bExtact Then
                If CStr(obj) = sStart Then Return CStr(obj)
            Else
                If CStr(obj).StartsWith(sStart) Then Return CStr(obj)
            End If
        Next
        MessageBox.Show("Not Found:" & sStart)
        Return ""
    End Function
    ''' <summary>
    ''' Reads a tab-delimited export line by line, skipping the header beginning "Section Label" and
    ''' any line with fewer than nine fields, and appends one ten-cell grid row per line; rows stay
    ''' in file order and are not sorted.
    ''' </summary>
    Private Sub ImportFromCSV(ByVal sCSV As String)
        Dim lstLines() As String = IO.File.ReadAllLines(sCSV)
        For Each sLine As String In lstLines
            If sLine.StartsWith("Section Label") Then
                'do nothing
            Else
                Dim L() As String = sLine.Split(vbTab)
                If L.Count > 8 Then
                    Dim sChn As String = L(0)
                    Dim sInv As String = L(1)
                    Dim sSurf As String = L(2)
                    Dim sCons As String = L(3)
                    Dim sDCD1 As String = L(4)
                    Dim sXSP As String = L(5)
                    Dim sWid As String = L(6)
                    Dim sFeature As String = L(7)
                    Dim sAttrib2 As String = L(8)
                    ' A zero second attribute is kept as an empty cell.
                    If sAttrib2 = "0" Then sAttrib2 = ""
                    sInv = FindColMatch(dgRaw.Columns(2), sInv, False)
                    sCons = FindColMatch(dgRaw.Columns(5), sCons, True)
                    ' A "Start/End" transition becomes a point row, and the feature text is moved
                    ' into the attribute cell so it is kept.
                    If sDCD1 = "Start/End" Then
                        sDCD1 = "Point"
                        sAttrib2 = sFeature
                    End If
                    ' Only the first letter of the transition is matched as a prefix against
                    ' column 0's items, so "Start" finds the first item starting with "S".
                    If sDCD1 <> "" Then sDCD1 = FindColMatch(dgRaw.Columns(0), sDCD1.Substring(0, 1), False)
                    ' The order of this list is the grid's column order; cells 3, 4, 7 and 9 are
                    ' left empty.
                    Dim LR As New List(Of String)
                    LR.Add(sDCD1)
                    LR.Add(sXSP)
                    LR.Add(sInv)
                    LR.Add("")
                    LR.Add("")
                    LR.Add(sCons)
                    LR.Add(sWid)
                    LR.Add("")
                    LR.Add(sAttrib2)
                    LR.Add("")
                    dgRaw.Rows.Add(LR.ToArray)
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Picks the CSV or JFL reader by whether the upper-cased path contains ".CSV"; the grid is
    ''' cleared first, so an import replaces rather than appends.
    ''' </summary>
    Private Sub lnkOpen_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkOpen.LinkClicked
        Dim sDVI As String = SelectFile(OpenFileDialog1, "Select Raw Job", "", "", "Raw DVI Survey JFL|*.JFL|Tab delimited DVI CSV|*.CSV")

        If sDVI = "" Then Exit Sub
        dgRaw.Rows.Clear()
        If sDVI.ToUpper.Contains(".CSV") Then
            ImportFromCSV(sDVI)
        Else

            ' Each JFL line is one JSON record; a record whose _CLASS is neither a defect nor an
            ' inventory item adds no row.
            Dim lstLines() As String = IO.File.ReadAllLines(sDVI)
            For Each sLine As String In lstLines
                Dim L As New List(Of String)
                ' Any exception while parsing or matching a line shows that line and moves on, so
                ' one bad record does not stop the import.
                Try
                    Dim sItemClass As String = kmtutils.ExtractJSONfield("_CLASS", sLine)
                    Diagnostics.Debug.Print(sLine)
                    If sItemClass = "DVI Defect" Then

                        Dim sDefectType As String = kmtutils.ExtractJSONfield("DefectType", sLine)
                        ' A "?" in the defect type stands for the feature letter: FW gives F, VG
                        ' gives V, CT gives Y; any other feature leaves the "?" in place.
                        If sDefectType.Contains("?") Then
                            Dim sFeat As String = kmtutils.ExtractJSONfield("Feature", sLine)
                            If sFeat = "FW" Then sDefectType = sDefectType.Replace("?", "F")
                            If sFeat = "VG" Then sDefectType = sDefectType.Replace("?", "V")
                            If sFeat = "CT" Then sDefectType = sDefectType.Replace("?", "Y")

                        End If
                        Dim sXSP As String = kmtutils.ExtractJSONfield("XSP", sLine)
                        ' Only the code before the first "|" is kept, then it is matched with a
                        ' trailing "|" so that the full combo text is stored in the cell.
                        sDefectType = kmtutils.getCSVField(0, sDefectType, "|")
                        sDefectType = FindColMatch(dgRaw.Columns(2), sDefectType & "|", False)
                        If sDefectType = "" Then MessageBox.Show(sLine)
                        ' XSP must match a column 5 item exactly; a miss leaves an empty cell
                        ' after the Not Found message.
                        sXSP = FindColMatch(dgRaw.Columns(5), sXSP, True)
                        ' Cell order: transition, chainage, description, two cells read with an
                        ' empty field name, XSP, width, feature, attribute 2, attribute 3.
                        L.Add(kmtutils.ExtractJSONfield("Transition", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Chainage", sLine))
                        L.Add(sDefectType)
                        L.Add(kmtutils.ExtractJSONfield("", sLine))
                        L.Add(kmtutils.ExtractJSONfield("", sLine))
                        L.Add(sXSP)
                        L.Add(kmtutils.ExtractJSONfield("Width", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Feature", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Attrib2", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Attrib3", sLine))
                        dgRaw.Rows.Add(L.ToArray)
                    ElseIf sItemClass = "DVI inventory" Then
                        Dim sInv As String = kmtutils.ExtractJSONfield("Inventory", sLine)
                        Dim sSurf As String = kmtutils.ExtractJSONfield("Surface", sLine)
                        Dim sCons As String = kmtutils.ExtractJSONfield("Construction", sLine)
                        ' Surface and construction are cut down to their codes but, unlike
                        ' inventory, are not matched against any combo list.
                        sInv = kmtutils.getCSVField(0, sInv, "|")
                        sSurf = kmtutils.getCSVField(0, sSurf, "|")
                        sCons = kmtutils.getCSVField(0, sCons, "|")
                        sInv = FindColMatch(dgRaw.Columns(2), sInv & "|", False)

                        ' Reports the line instead of throwing, so the row is still added with the
                        ' empty cell.
                        If sInv = "" Or sSurf = "" Or sCons = "" Then MessageBox.Show(sLine)

                        L.Add(kmtutils.ExtractJSONfield("Transition", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Chainage", sLine))
                        L.Add(sInv)
                        L.Add(sSurf)
                        L.Add(sCons)
                        L.Add(kmtutils.ExtractJSONfield("XSP", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Width", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Feature", sLine))
                        L.Add(kmtutils.ExtractJSONfield("Attrib2", sLine))
                        L.Add(kmtutils.ExtractJSONfield("", sLine))
                        dgRaw.Rows.Add(L.ToArray)
                    End If
                    Diagnostics.Debug.Print("ok")
                Catch ex As Exception
                    MessageBox.Show(sLine)

                End Try


            Next
            ' Only JFL imports are sorted; ConvertGridToJFL relies on row order because it looks
            ' for end rows only below each start row.
            dgRaw.Sort(New ChnComparer)
        End If
    End Sub
    ''' <summary>
    ''' Orders rows by the numeric chainage in cell 1; when the two chainage strings are identical,
    ''' rows whose transition starts with "E" or "R" come first. Ends thus sort ahead of starts at
    ''' the same chainage, so an end at 100 closes the span begun earlier rather than one starting
    ''' at 100.
    ''' </summary>
    Private Class ChnComparer
        Implements IComparer
        Public Function Compare(ByVal rowX As Object, ByVal rowY As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim s1 As String = rowX.Cells.Item(1).Value.ToString
            Dim s2 As String = rowY.Cells.Item(1).Value.ToString
            ' Ties are decided by raw string equality: "100" and "100.0" skip this branch, compare
            ' numerically equal and return 0 with no transition ordering.
            If s1 = s2 Then
                s1 = rowX.Cells.Item(0).Value.ToString
                s2 = rowY.Cells.Item(0).Value.ToString
                Dim b1 As Boolean = s1.StartsWith("E") Or s1.StartsWith("R")
                Dim b2 As Boolean = s2.StartsWith("E") Or s2.StartsWith("R")
                If b1 = b2 Then Return 0
                If b1 Then Return -1
                Return 1
            Else
                If kmtutils.ToDouble(s1) < kmtutils.ToDouble(s2) Then Return -1
                If kmtutils.ToDouble(s1) > kmtutils.ToDouble(s2) Then Return 1
                Return 0
            End If
        End Function
    End Class
    Private Sub frmManualHMDentry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Default section reference, written as SECTIONREF on every exported feature.
        txtSectionID.Text = "101"
    End Sub
    ''' <summary>
    ''' Turns an empty (Nothing) cell value into "" so optional cells can be read without a null
    ''' check.
    ''' </summary>
    Private Function mkSafeString(ByVal b As Object) As String
        If b Is Nothing Then Return ""
        Return b.ToString
    End Function
    ''' <summary>
    ''' Scans from row iRow downward and returns the chainage of the first row whose transition
    ''' starts with "E" or "R" and whose description and XSP both equal the given ones, or -1 if
    ''' none is found. Rows with an empty transition cell are skipped here instead of ending the
    ''' scan.
    ''' </summary>
    Private Function FindEndChain(ByVal iRow As Integer, ByVal sDefectDescToFind As String, ByVal sXSPToFind As String) As Double
        For iR As Integer = iRow To Me.dgRaw.Rows.Count - 1
            Dim R As DataGridViewRow = dgRaw.Rows(iR)
            If R.Cells(0).Value Is Nothing = False Then
                Dim sDCD1 As String = R.Cells(0).Value.ToString
                Dim sChn As String = kmtutils.ToDouble(R.Cells(1).Value.ToString)
                Dim sDefectDesc As String = R.Cells(2).Value.ToString
                Dim sDefectCode As String = mkSafeString(R.Cells(3).Value)
                Dim sDefectCat As String = mkSafeString(R.Cells(4).Value)
                Dim sXSP As String = R.Cells(5).Value.ToString
                Dim sWid As String = R.Cells(6).Value.ToString
                If sDCD1.StartsWith("E") Or sDCD1.StartsWith("R") Then
                    If sDefectDesc = sDefectDescToFind And sXSP = sXSPToFind Then Return sChn
                End If
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns the largest chainage among rows up to the first row with an empty transition cell,
    ''' or 0 for an empty grid; ConvertGridToJFL uses it as the end of spans that are never closed.
    ''' </summary>
    Private Function FindLastChain() As Double
        Dim dBest As Double = 0
        For Each R As DataGridViewRow In dgRaw.Rows
            If R.Cells(0).Value Is Nothing = False Then
                Dim sDCD1 As String = R.Cells(0).Value.ToString
                Dim sChn As String = kmtutils.ToDouble(R.Cells(1).Value.ToString)
                If sChn > dBest Then dBest = sChn
            Else
                Return dBest
            End If


        Next
        Return dBest
    End Function
    ''' <summary>
    ''' Maps an XSP code to a signed cross offset from a fixed table, negative for left and positive
    ''' for right.
    ''' </summary>
    Private Function dLaneOffset(ByVal sXSP As String) As Double
        If sXSP = "L2" Then
            Return -27.5
        ElseIf sXSP = "L1" Then
            Return -12.5
        ElseIf sXSP = "+L1" Then
            Return -7.5
        ElseIf sXSP = "LE" Then
            Return -7.5
        ElseIf sXSP = "CL1" Then
            Return -2.5
        ElseIf sXSP = "CL2" Then
            Return -5
        ElseIf sXSP = "CR1" Then
            Return 2.5
        ElseIf sXSP = "CR2" Then
            Return 5
        ElseIf sXSP = "RE" Then
            Return 7.5
        ElseIf sXSP = "R1" Then
            Return 12.5
        ElseIf sXSP = "R2" Then
            Return 27.5
        ElseIf sXSP = "R3" Then
            Return 37.5
        ElseIf sXSP = "-R1" Then
            Return 32.5
        ElseIf sXSP = "C" Then
            Return 0
        ElseIf sXSP = "L" Then
            Return -10
        ElseIf sXSP = "R" Then
            Return 10
        End If
        ' Unknown codes are reported and then estimated. The side comes from whether an L is
        ' present, L and R are removed, the text from index 2 (or its end if shorter) is read as a
        ' lane number, and the lane centre is (lane - 0.5) times a lane width of 5. For example
        ' "R123" becomes "123", then "3", giving 2.5 * 5 = 12.5.
        MessageBox.Show("Unk:" & sXSP)
        Dim dSide As Double = 1
        If sXSP.Contains("L") Then dSide = -1
        sXSP = sXSP.Replace("L", "")
        sXSP = sXSP.Replace("R", "")
        Dim dLane As Double = kmtutils.ToDouble(sXSP.Substring(Math.Min(2, sXSP.Length)))
        dLane = dLane - 0.5
        Dim dLW As Double = 5
        Return (dLane * dLW) * dSide
    End Function
    ''' <summary>
    ''' A description that carries its own code ("CODE|text") yields the text before the first "|",
    ''' so "ABCD|Some defect" gives "ABCD"; otherwise the code comes from the loaded defect list, or
    ''' "" if the description is not in it.
    ''' </summary>
    Private Function DefectDescToCode(ByVal sDesc As String) As String
        If sDesc.Contains("|") Then Return kmtutils.getCSVField(0, sDesc, "|")
        For Each kvp As DictionaryEntry In _dicDefectDictonary
            If kvp.Key = sDesc Then Return CStr(kvp.Value)
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Decides whether a spanning defect is drawn as a rectangle (True) or as a centre line
    ''' (False). It checks a fixed set of whole codes first, then a set of code endings, so any code
    ''' ending in, say, "FTS" counts.
    ''' </summary>
    Private Function isAraeaDefectCode(ByVal sDefectCode As String) As Boolean
        If sDefectCode = "BFRN" Then Return True
        If sDefectCode = "BCRN" Then Return True
        If sDefectCode = "BLSS" Then Return True
        If sDefectCode = "BCRJ" Then Return True
        If sDefectCode = "BCHN" Then Return True
        If sDefectCode = "BCHJ" Then Return True
        If sDefectCode = "BFRJ" Then Return True
        If sDefectCode = "BFAJ" Then Return True
        If sDefectCode = "BFAN" Then Return True
        If sDefectCode = "BLMS" Then Return True
        If sDefectCode = "KSBD" Then Return True
        If sDefectCode = "KBMD" Then Return True
        If sDefectCode = "KDMB" Then Return True
        If sDefectCode = "KMIF" Then Return True
        If sDefectCode = "NMUC" Then Return True
        If sDefectCode = "NSFJ" Then Return True
        If sDefectCode = "NSFN" Then Return True
        If sDefectCode = "NGST" Then Return True
        If sDefectCode = "NSET" Then Return True
        If sDefectCode = "NCIK" Then Return True

        If sDefectCode = "NTEX" Then Return True
        If sDefectCode = "NDSD" Then Return True
        If sDefectCode = "NPAT" Then Return True
        If sDefectCode.EndsWith("FTS") Then Return True
        If sDefectCode.EndsWith("BCJ") Then Return True
        If sDefectCode.EndsWith("BCN") Then Return True
        If sDefectCode.EndsWith("BFJ") Then Return True
        If sDefectCode.EndsWith("BFN") Then Return True
        If sDefectCode.EndsWith("BSS") Then Return True
        If sDefectCode.EndsWith("BMS") Then Return True
        If sDefectCode.EndsWith("KMB") Then Return True
        If sDefectCode.EndsWith("KCB") Then Return True
        If sDefectCode.EndsWith("KDB") Then Return True
        If sDefectCode.EndsWith("KMF") Then Return True

        If sDefectCode.EndsWith("CCJ") Then Return True
        If sDefectCode.EndsWith("CCN") Then Return True
        If sDefectCode.EndsWith("CFJ") Then Return True
        If sDefectCode.EndsWith("CFN") Then Return True
        If sDefectCode.EndsWith("CDD") Then Return True
        If sDefectCode.EndsWith("CMS") Then Return True
        If sDefectCode.EndsWith("FCF") Then Return True
        If sDefectCode.EndsWith("FDF") Then Return True
        If sDefectCode.EndsWith("FLF") Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Called with the code from DefectDescToCode, not the description; True sends start, "R" and
    ''' point rows to the inventory polygon branch.
    ''' </summary>
    Private Function isInventryItem(ByVal sDefectDesc As String) As Boolean
        If sDefectDesc = "CW" Then Return True
        If sDefectDesc = "CT" Then Return True
        If sDefectDesc = "FW" Then Return True
        If sDefectDesc = "KB" Then Return True
        If sDefectDesc = "VG" Then Return True
        If sDefectDesc = "LJ" Then Return True
        If sDefectDesc = "TJ" Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Rewrites sJFL from the grid, one JSON object per line, stopping at the first row whose
    ''' transition cell is empty. iFOID counts processed rows, so it equals the row index and serves
    ''' as both the feature id and the first row FindEndChain searches. Rows that yield no geometry
    ''' are not written but still advance iFOID.
    ''' </summary>
    Private Sub ConvertGridToJFL(ByVal sJFL As String)
        kmtutils.DeleteFile(sJFL)
        Dim sw As New IO.StreamWriter(sJFL)
        Try
        Dim iFOID As Integer = 0
        Dim dFinalChain As Double = FindLastChain()
        ' Fixed origin: X is origin plus lane offset and Y is origin plus chainage, so chainage
        ' runs along Y and XSP across X.
        Dim ptLast As New kmtMaths.dPT3d(100000, 200000, 0)
        For Each R As DataGridViewRow In dgRaw.Rows
            If R.Cells(0).Value Is Nothing = False Then
                Dim sDCD1 As String = R.Cells(0).Value.ToString
                ' Chainage and width are converted to Double but held in String variables; Visual
                ' Basic converts them back when they are used in the arithmetic below.
                Dim sChn As String = kmtutils.ToDouble(R.Cells(1).Value.ToString)
                Dim sDefectDesc As String = R.Cells(2).Value.ToString
                Dim sDefectCode As String = DefectDescToCode(sDefectDesc)
                Dim sDefectCat As String = mkSafeString(R.Cells(3).Value)
                Dim sDefectMPS As String = mkSafeString(R.Cells(4).Value)
                Dim sXSP As String = R.Cells(5).Value.ToString
                Dim sWid As String = kmtutils.ToDouble(R.Cells(6).Value.ToString)
                Dim sFeat As String = ""
                Dim sAttrib2 As String = ""
                Dim sAttrib3 As String = ""
                ' Cells 7 to 9 are read inside a guard, so a grid with fewer columns leaves them
                ' as "".
                Try
                    sFeat = mkSafeString(R.Cells(7).Value)
                    sAttrib2 = mkSafeString(R.Cells(8).Value)
                    sAttrib3 = mkSafeString(R.Cells(9).Value)
                Catch
                End Try
                Dim sJ As String = "{"
                Dim sGeom As String = ""
                Dim sFOID As String = iFOID.ToString
                sJ &= kmtutils.mkJSONpair("_FOID", sFOID) & ","
                sJ &= kmtutils.mkJSONpair("XSP", sXSP) & ","
                sJ &= kmtutils.mkJSONpair("SECTIONREF", txtSectionID.Text) & ","
                ' A point row ends where it starts.
                Dim dEndChain As Double = sChn
                ' Start ("S") and "R" rows take their end from the next matching end row below; a
                ' missing end is reported and stretched to the last chainage in the grid.
                If sDCD1.StartsWith("S") Or sDCD1.StartsWith("R") Then
                    dEndChain = FindEndChain(iFOID + 1, sDefectDesc, sXSP)
                    If dEndChain < 0 Then
                        MessageBox.Show("Defect Not Ended:" & sDefectDesc & " from " & sChn)
                        dEndChain = dFinalChain
                    End If
                End If

                Dim lstPTs As New List(Of kmtMaths.dPT3d)
                ' Rectangle sWid wide, centred on the lane offset, from start to end chainage; a
                ' point row ends where it starts, so its rectangle has zero length. Example: XSP
                ' "L1" (offset -12.5), width 5, chainage 100 to 150 gives X 99985 to 99990 and Y
                ' 200100 to 200150.
                If isInventryItem(sDefectCode) And (sDCD1.StartsWith("S") Or sDCD1.StartsWith("R") Or sDCD1.StartsWith("P")) Then
                    'it's an inventory polygon
                    lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) - (sWid / 2), ptLast.Y + sChn, 0))
                    lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) - (sWid / 2), ptLast.Y + dEndChain, 0))
                    lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) + (sWid / 2), ptLast.Y + dEndChain, 0))
                    lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) + (sWid / 2), ptLast.Y + sChn, 0))
                    sGeom = kmtMaths.PolyLinetoWKT(lstPTs, True)
                    sJ &= kmtutils.mkJSONpair("_CLASS", "Carriageway_Polygon") & ","
                    sJ &= kmtutils.mkJSONpair("_STYLE", "Blue,1") & ","
                    sJ &= kmtutils.mkJSONpair("WIDTH", sWid) & ","
                    sJ &= kmtutils.mkJSONpair("STAR_CHAIN", sChn) & ","
                    sJ &= kmtutils.mkJSONpair("END_CHAIN", dEndChain) & ","
                    sJ &= kmtutils.mkJSONpair("INV_DESC", sDefectDesc) & ","
                    sJ &= kmtutils.mkJSONpair("INV_CODE", sDefectCode) & ","
                    sJ &= kmtutils.mkJSONpair("SURF_DESC", sDefectCat) & ","
                    sJ &= kmtutils.mkJSONpair("CONS_DESC", sDefectMPS) & ","
                    ' Surface and construction cells may hold "code|text"; the code part is
                    ' written separately next to the full text.
                    sJ &= kmtutils.mkJSONpair("SURF_CODE", kmtutils.getCSVField(0, sDefectCat, "|")) & ","
                    sJ &= kmtutils.mkJSONpair("CONS_CODE", kmtutils.getCSVField(0, sDefectMPS, "|")) & ","

                    sJ &= kmtutils.mkJSONpair("FEATURE", sFeat) & ","
                    sJ &= kmtutils.mkJSONpair("ATTRIB2", sAttrib2) & ","
                    sJ &= kmtutils.mkJSONpair("_GEOM", sGeom) & ","


                Else

                    'add the raw defect item
                    sJ &= kmtutils.mkJSONpair("DEFECT_TYP", sDefectDesc) & ","
                    sJ &= kmtutils.mkJSONpair("CODE", sDefectCode) & ","

                    sJ &= kmtutils.mkJSONpair("FEATURE", sFeat) & ","
                    sJ &= kmtutils.mkJSONpair("ATTRIB2", sAttrib2) & ","


                    ' Points sit on the lane offset at the start chainage, with END_CHAIN written
                    ' as 0.
                    If sDCD1.StartsWith("P") Then
                        Dim ptLoc As New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP), ptLast.Y + sChn, 0)
                        sGeom = kmtMaths.PTtoWKT(ptLoc)
                        sJ &= kmtutils.mkJSONpair("_CLASS", "Defect_Point") & ","
                        sJ &= kmtutils.mkJSONpair("_STYLE", "Red,4") & ","
                        sJ &= kmtutils.mkJSONpair("STAR_CHAIN", sChn) & ","
                        sJ &= kmtutils.mkJSONpair("END_CHAIN", "0") & ","
                        sJ &= kmtutils.mkJSONpair("ATTRIB3", sAttrib3) & ","
                        sJ &= kmtutils.mkJSONpair("_GEOM", sGeom) & ","
                    ElseIf (sDCD1.StartsWith("S") Or (sDCD1.StartsWith("R"))) Then
                        Dim bArea As Boolean = False
                        If isAraeaDefectCode(sDefectCode) Then bArea = True
                        ' Area defects get the same width-by-length rectangle as inventory, with
                        ' LENGTH as end minus start chainage.
                        If bArea Then
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) - (sWid / 2), ptLast.Y + sChn, 0))
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) - (sWid / 2), ptLast.Y + dEndChain, 0))
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) + (sWid / 2), ptLast.Y + dEndChain, 0))
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP) + (sWid / 2), ptLast.Y + sChn, 0))
                            sGeom = kmtMaths.PolyLinetoWKT(lstPTs, True)
                            sJ &= kmtutils.mkJSONpair("_CLASS", "Defect_Polygon") & ","
                            sJ &= kmtutils.mkJSONpair("_STYLE", "Red,1") & ","
                            sJ &= kmtutils.mkJSONpair("WIDTH", sWid) & ","
                            sJ &= kmtutils.mkJSONpair("LENGTH", dEndChain - sChn) & ","
                            sJ &= kmtutils.mkJSONpair("STAR_CHAIN", sChn) & ","
                            sJ &= kmtutils.mkJSONpair("END_CHAIN", dEndChain) & ","
                            sJ &= kmtutils.mkJSONpair("_GEOM", sGeom) & ","
                        Else
                            ' Other spanning defects become a two-point open line along the lane
                            ' offset.
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP), ptLast.Y + sChn, 0))
                            lstPTs.Add(New kmtMaths.dPT3d(ptLast.X + dLaneOffset(sXSP), ptLast.Y + dEndChain, 0))
                            sGeom = kmtMaths.PolyLinetoWKT(lstPTs, False)
                            sJ &= kmtutils.mkJSONpair("_CLASS", "Defect_Line") & ","
                            sJ &= kmtutils.mkJSONpair("_STYLE", "Red,2") & ","
                            sJ &= kmtutils.mkJSONpair("LENGTH", dEndChain - sChn) & ","
                            sJ &= kmtutils.mkJSONpair("STAR_CHAIN", sChn) & ","
                            sJ &= kmtutils.mkJSONpair("END_CHAIN", dEndChain) & ","
                            sJ &= kmtutils.mkJSONpair("ATTRIB3", sAttrib3) & ","
                            sJ &= kmtutils.mkJSONpair("_GEOM", sGeom) & ","

                        End If
                    End If


                End If
                sJ &= "}"
                ' Only rows that produced geometry are written, so end rows and unrecognised
                ' transitions add nothing to the file.
                If sGeom <> "" Then sw.WriteLine(sJ)
                iFOID += 1
            Else
                Exit For
            End If


        Next
        Finally
            ' Closes the writer even when a row throws, so the lines written before the failure
            ' stay in the file.
            sw.Close()
        End Try
    End Sub

    Private Sub lnkLoadOnMap_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLoadOnMap.LinkClicked
        ' The same temp file name is reused on every click, so each export overwrites the last one
        ' before the event hands the path on.
        Dim sJFL As String = kmtutils.GetTempFolder & "\ManualHMD.JFL"
        ConvertGridToJFL(sJFL)
        RaiseEvent eLoadJFL(sJFL)
    End Sub
    ''' <summary>
    ''' Writes cells 0 to 6 of each row joined by commas, overwriting sCSV, and stops at the first
    ''' row with an empty transition cell; cells 7 to 9 are not saved.
    ''' </summary>
    Private Sub SaveManualGrid(ByVal sCSV As String)
        Dim sw As New IO.StreamWriter(sCSV)
        For Each R As DataGridViewRow In dgRaw.Rows
            If R.Cells(0).Value Is Nothing = False Then
                Dim sCSVLine As String = R.Cells(0).Value & "," & R.Cells(1).Value & "," & R.Cells(2).Value & "," & R.Cells(3).Value & "," & R.Cells(4).Value & "," & R.Cells(5).Value & "," & R.Cells(6).Value
                sw.WriteLine(sCSVLine)
            Else
                Exit For
            End If
        Next
        sw.Close()
    End Sub
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Always saves to Test.CSV in the temp folder, replacing any earlier save.
        SaveManualGrid(kmtutils.GetTempFolder & "\Test.CSV")
        MessageBox.Show("Saved OK")
    End Sub

    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

    End Sub

    Private Sub dgRaw_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgRaw.CellContentClick

    End Sub
End Class
