Imports System.Windows.Forms

''' <summary>
''' Reads source definitions from K-Sources.TXT and saved queries from the desktop queries file,
''' then uses them to push locally edited features out to external databases, run parameterised
''' queries back into JFL files, and run bulk SQL across every source. Almost every call rereads the
''' definition files, so changes saved by SaveConnectionDetails or SaveUpdatedQuery apply on the
''' next call. The only instance state is configuration read in New, the screen rectangle and the
''' error flag.
''' </summary>
Public Class DesktopExternalDataSource

    ''' <summary>
    ''' One entry of K-Sources.TXT. CompileListofCommitableFeatures fills it and SaveAllSources
    ''' writes it back in the same key order. sSourceType picks the route for commits and queries.
    ''' sSourceGeometry is one of three forms: a single column, a comma pair of coordinate columns,
    ''' or a column wrapped in AsText(), .STAsText() or SDO_UTIL.TO_WKTGEOMETRY(). That wrapping
    ''' decides which SQL geometry constructor is written on commit.
    ''' </summary>
    Private Class welsaRioSourceDefinition
        Public sClass As String
        Public sSourceType As String
        Public sSourceFile As String
        Public sSourceTable As String
        Public sSourceFOID As String
        Public sSourceGeometry As String
        Public sHistoryFields As String
        ''' <summary>
        ''' Holds the comma list "table,id field,reference field". When it is set, each committed
        ''' row writes its own FOID into the reference field of the row in that table whose id field
        ''' matches the feature's value.
        ''' </summary>
        Public sLatestInspectionDetails As String
        Public bSSL As Boolean
        Public bAutoPublish As Boolean
        Public bIsAutoQuery As Boolean
        ''' <summary>
        ''' Passed unchanged to CreateNewRow each time a row is created. It stays empty when the
        ''' SOURCEINSERT key is absent.
        ''' </summary>
        Public sSourceINSERT As String
        Public bIs3d As Boolean
        ''' <summary>
        ''' Only the class name is required. Flags default to False and the INSERT text to empty,
        ''' which is what an entry keeps when its keys are missing from the file.
        ''' </summary>
        Public Sub New(sClass As String)
            Me.sClass = sClass
            bSSL = False
            bAutoPublish = False
            bIsAutoQuery = False
            sSourceINSERT = ""
            bIs3d = False
        End Sub
    End Class

    ''' <summary>
    ''' One saved query from the desktop queries file. sDataSource names a class in K-Sources.TXT.
    ''' Each sParams entry is "name:list", built from the PARAMnNAME and PARAMnLIST keys that share
    ''' the same number.
    ''' </summary>
    Private Class welsaRioSourceQueries
        Public sName As String
        Public sQuery As String
        Public sDataSource As String
        Public sParams As List(Of String)
        Public Sub New(sName As String)
            Me.sName = sName
            sQuery = ""
            sDataSource = ""
            sParams = New List(Of String)
        End Sub
    End Class


    ''' <summary>
    ''' Raised by CommitAll with a "Committing &lt;class&gt;" message, once for each source that has
    ''' pending features.
    ''' </summary>
    Public Event eProgress(sMsg As String)
    ''' <summary>
    ''' Raised by CommitAll after a source flagged SOURCEAUTOPUBLISH has been committed. The
    ''' argument is the class name.
    ''' </summary>
    Public Event eAutoPublishMe(sDataSource As String)
    ''' <summary>
    ''' CommitAll loads per-source JPG settings into this helper before each commit.
    ''' CommitSingleOLEDBRow then uses it to expand field values ending in ".JPG".
    ''' </summary>
    Private _myExportHelper As New ExportHelper
    ''' <summary>
    ''' Set by CommitSingleOLEDBRow whenever a row has any update error, and never cleared in this
    ''' class. AnyErrors therefore reports whether any failure happened over the instance's
    ''' lifetime.
    ''' </summary>
    Private _bSomeErrors As Boolean = False
    Private _bSkipReadOnlyFields As Boolean = False
    Private _bFullLogging As Boolean = False
    ''' <summary>
    ''' Stays True here, so every committed value containing "|" is cut to the text before its first
    ''' "|".
    ''' </summary>
    Private _bCommitLookups As Boolean = True
    ''' <summary>
    ''' SRID text placed in every geometry constructor during commit. New replaces the default with
    ''' the part after "-" in the SRID setting.
    ''' </summary>
    Private _sSRIDZone As String = "27700"
    ''' <summary>
    ''' True by default and set False only when COMMITONLYEDITS is "0". While True, only JFL lines
    ''' carrying an _EDITTED or CaptureDate value are committed.
    ''' </summary>
    Private _bCommitOnlyEdits As Boolean = True
    ''' <summary>
    ''' Screen extent used for the &lt;lx&gt;, &lt;ly&gt;, &lt;ux&gt; and &lt;uy&gt; query
    ''' placeholders. It holds zeros until SetScreenParameters is called.
    ''' </summary>
    Private _rectScreen As New pelritoMaths.dRECT3d(New pelritoMaths.dPT3d(0, 0, 0), New pelritoMaths.dPT3d(0, 0, 0))

    Public Sub New()
        ' Reads the commit options once per instance. Example: an SRID setting of "ABC-1234" gives
        ' _sSRIDZone "1234", while a setting without "-" keeps the default.
        Dim sSRID As String = pelritoUtils.GetConfigSetting("SRID")
        If sSRID.Contains("-") Then
            _sSRIDZone = pelritoUtils.getCSVField(1, sSRID, "-").Trim
        End If
        If pelritoUtils.GetConfigSetting("COMMITONLYEDITS") = "0" Then
            _bCommitOnlyEdits = False
        End If
        If pelritoUtils.GetConfigSetting("SKIPREADONLYFIELDS") = "1" Then
            _bSkipReadOnlyFields = True
        End If
        If pelritoUtils.GetConfigSetting("FULLCOMMITLOGGING") = "1" Then
            _bFullLogging = True
        End If
    End Sub

    Private Sub AddLogEntry(sMsg As String, Optional bUnderline As Boolean = False)
        ' Writes one log file per day to the temp folder, named from the date, and prefixes each
        ' line with the time. The underline is a row of dashes as long as the logged line; the
        ' commit summary uses it to close a run.
        Dim sLogFilename As String = pelritoUtils.GetTempFolder() & "\" & Date.Now.ToString("ddMMMyy") & ".log"
        Dim sLine As String = Date.Now.ToString("HH:mm:ss") & " " & sMsg
        pelritoUtils.AppendToFile(sLogFilename, sLine)
        If bUnderline Then
            pelritoUtils.AppendToFile(sLogFilename, New String("-"c, sLine.Length))
        End If
    End Sub

    ''' <summary>
    ''' Scans the class's form file line by line for a JSON entry whose FieldName equals sField and
    ''' whose ReadOnly is "True". The file is read again on every call. A missing form file means no
    ''' field counts as read-only.
    ''' </summary>
    Private Function isFieldReadonly(sCLASS As String, sField As String)
        Dim sFormFilename As String = pelritoUtils.GetFormFilePath(sCLASS)
        If Not IO.File.Exists(sFormFilename) Then
            Return False
        End If
        Dim sFormLines As List(Of String) = pelritoUtils.ReadAllLines(sFormFilename)
        For Each sLine As String In sFormLines
            If pelritoUtils.ExtractJSONfield("FieldName", sLine) = sField Then
                If pelritoUtils.ExtractJSONfield("ReadOnly", sLine) = "True" Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Redirects a field to another table when the class has a "&lt;field&gt;-AUXFIELD" setting of
    ''' the form "table,key field". Example: for field Notes with setting "tblExtra,SiteRef",
    ''' SiteRef's value is read from the same JSON line and tblExtra.Notes is set on the row with
    ''' that SiteRef. Returns False when there is no setting, the key value is empty or the update
    ''' fails. The caller then writes to the main table instead.
    ''' </summary>
    Private Function UpdateAuxField(myDB As pelritoDBaccess, sClass As String, sField As String, sValue As String, sJSONLine As String) As Boolean
        Dim sAuxField As String = pelritoUtils.GetDataSourceExtentedSetting(sClass, sField & "-AUXFIELD")
        If sAuxField = "" Then
            Return False
        End If
        Dim sAuxTable As String = pelritoUtils.getCSVField(0, sAuxField, ",")
        Dim sAuxCRField As String = pelritoUtils.getCSVField(1, sAuxField, ",")
        Dim sAuxCRValue As String = pelritoUtils.ExtractJSONfield(sAuxCRField, sJSONLine)
        If sAuxCRValue = "" Then
            Return False
        End If
        If myDB.UpdateSingleField(sAuxTable, sAuxCRField, sAuxCRValue, sField, sValue, False) = False Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Writes one JFL feature line into a database source in a fixed order: connect, create the row
    ''' keyed by the feature's _FOID, write geometry, write each plain field, update the
    ''' latest-inspection link, then disconnect. Failures after the row exists do not stop the
    ''' sequence; they accumulate in sErrors. One bad field therefore still lets the rest be
    ''' written, while the row is reported as failed and logged once.
    ''' </summary>
    Private Function CommitSingleOLEDBRow(myExternalDB As welsaRioSourceDefinition, sJSONLine As String) As Boolean
        Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
        Dim sFOID As String = pelritoUtils.ExtractJSONfield("_FOID", sJSONLine)
        Dim sGEOM As String = pelritoUtils.ExtractJSONfield("_GEOM", sJSONLine)
        Dim sErrors As String = ""
        AddLogEntry("Start Proceesing FOID:" & sFOID)
        If _bFullLogging Then
            myDB.SetFullLogging(_bFullLogging)
        End If
        ' KeepConnect(True) holds one connection open for all the UpdateSingleField calls below.
        ' Both return paths after this point release it with KeepConnect(False).
        If myDB.KeepConnect(True) = False Then
            AddLogEntry("Errors Proceesing FOID:" & sFOID & ":Unable To Connect")
            Return False
        End If
        ' The row has to exist before any field update, because every later update finds it by the
        ' FOID column and value.
        If myDB.CreateNewRow(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, myExternalDB.sSourceINSERT) = False Then
            AddLogEntry("Errors Proceesing FOID:" & sFOID & ":Unable To Create Row")
            myDB.KeepConnect(False)
            Return False
        End If
        ' An empty geometry setting skips geometry altogether. POINT text is tested first because
        ' only a point can be split into two coordinate columns. Other shapes go only through the
        ' wrapped-column forms or a single plain column.
        If myExternalDB.sSourceGeometry <> "" Then
            If sGEOM.StartsWith("POINT") Then
                Dim pt As pelritoMaths.dPT3d = pelritoMaths.WKTtoPT(sGEOM)
                ' Exactly one comma means the setting names an X column and a Y column. Example:
                ' with setting "Easting,Northing", a point read by WKTtoPT as X 10 and Y 20 writes
                ' "10.000" to Easting and "20.000" to Northing, three decimals each.
                If pelritoUtils.getCharCount(myExternalDB.sSourceGeometry, ",") = 1 Then
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, pelritoUtils.getCSVField(0, myExternalDB.sSourceGeometry, ","), pt.X.ToString("0.000"), False) = False Then
                        sErrors &= "Unable To update X,"
                    End If
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, pelritoUtils.getCSVField(1, myExternalDB.sSourceGeometry, ","), pt.Y.ToString("0.000"), False) = False Then
                        sErrors &= "Unable To update Y,"
                    End If
                ElseIf myExternalDB.sSourceGeometry.StartsWith("AsText") Then
                    ' AsText(column) marks a SpatiaLite-style column. The wrapper is stripped to
                    ' get the column name, and the value becomes a GeomFromText call holding the
                    ' 2D WKT and the SRID.
                    Dim sGeomField As String = myExternalDB.sSourceGeometry.Replace("AsText(", "").Replace(")", "")
                    sGEOM = pelritoMaths.To2D(sGEOM)
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sGeomField, "GeomFromText('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                        sErrors &= "Unable To SpacialLite geom,"
                    End If
                ElseIf myExternalDB.sSourceGeometry.Contains(".STAsText()") Then
                    ' .STAsText() marks a SQL Server geometry column. The suffix is stripped, and
                    ' the value is built with geometry::STGeomFromText plus the SRID.
                    Dim sGeomField As String = myExternalDB.sSourceGeometry.Replace(".STAsText()", "")
                    sGEOM = pelritoMaths.To2D(sGEOM)
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sGeomField, "geometry::STGeomFromText('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                        sErrors &= "Unable To SQL geom,"
                    End If
                ElseIf myExternalDB.sSourceGeometry.StartsWith("SDO_UTIL.TO_WKTGEOMETRY") Then
                    ' SDO_UTIL.TO_WKTGEOMETRY(column) marks an Oracle spatial column. The value is
                    ' built as an SDO_GEOMETRY call with the 2D WKT and SRID.
                    Dim sGeomField As String = myExternalDB.sSourceGeometry.Replace("SDO_UTIL.TO_WKTGEOMETRY(", "").Replace(")", "")
                    sGEOM = pelritoMaths.To2D(sGEOM)
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sGeomField, "SDO_GEOMETRY('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                        sErrors &= "Unable To update Oracle Geom"
                    End If
                Else
                    ' Any other setting is treated as a single column that receives the WKT text
                    ' unchanged. To2D is not applied on this branch.
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, myExternalDB.sSourceGeometry, sGEOM, False) = False Then
                        sErrors &= "Unable To update POINT GEOM,"
                    End If
                End If
            ElseIf myExternalDB.sSourceGeometry.StartsWith("AsText") Then
                ' Non-point geometry is flattened to 2D first. For POLYGON text, every "(" becomes
                ' "((" and every ")" becomes "))" before the text is wrapped in GeomFromText.
                sGEOM = pelritoMaths.To2D(sGEOM)
                If sGEOM.StartsWith("POLYGON") Then
                    sGEOM = sGEOM.Replace("(", "((").Replace(")", "))")
                End If
                If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, myExternalDB.sSourceGeometry.Replace("AsText(", "").Replace(")", ""), "GeomFromText('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                    sErrors &= "Unable To update X,"
                End If
            ElseIf myExternalDB.sSourceGeometry.Contains(".STAsText()") Then
                Dim sGeomField As String = myExternalDB.sSourceGeometry.Replace(".STAsText()", "")
                sGEOM = pelritoMaths.To2D(sGEOM)
                If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sGeomField, "geometry::STGeomFromText('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                    sErrors &= "Unable To SQL geom,"
                End If
            ElseIf myExternalDB.sSourceGeometry.StartsWith("SDO_UTIL.TO_WKTGEOMETRY") Then
                Dim sGeomField As String = myExternalDB.sSourceGeometry.Replace("SDO_UTIL.TO_WKTGEOMETRY(", "").Replace(")", "")
                sGEOM = pelritoMaths.To2D(sGEOM)
                If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sGeomField, "SDO_GEOMETRY('" & sGEOM & "'," & _sSRIDZone & ")", False) = False Then
                    sErrors &= "Unable To update Oracle Geom"
                End If
            Else
                ' On this branch, non-point geometry is written only when the setting names a
                ' single column. A two-column setting gets no geometry for lines or polygons.
                If pelritoUtils.getCharCount(myExternalDB.sSourceGeometry, ",") = 0 Then
                    'possibly is a POINT geom
                    If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, myExternalDB.sSourceGeometry, sGEOM, False) = False Then
                        sErrors &= "Unable To update POINT GEOM,"
                    End If
                End If
            End If
        End If
        ' Field names come from the JSON line itself, so only fields present on this feature are
        ' written.
        Dim lFieldNames As List(Of String) = pelritoUtils.ExtractJSONFieldNames(sJSONLine)
        Dim bAnyAuxFields As Boolean = False
        ' ANYAUXFIELDS is checked once per row. UpdateAuxField, which reads a setting for every
        ' field, then runs only for classes that declare auxiliary fields.
        If pelritoUtils.GetDataSourceExtentedSetting(myExternalDB.sClass, "ANYAUXFIELDS") = "1" Then
            bAnyAuxFields = True
        End If

        For Each sField As String In lFieldNames
            sField = sField.Trim
            ' Names starting with "_" hold feature keys such as _FOID and _GEOM, and geom is
            ' handled by the geometry step above. Empty names can appear after trimming.
            If sField.StartsWith("_") Then Continue For
            If sField = "" Then Continue For
            If sField.ToLower = "geom" Then Continue For
            ' The read-only test runs only when SKIPREADONLYFIELDS is "1". Each test rereads the
            ' class form file.
            If _bSkipReadOnlyFields AndAlso isFieldReadonly(myExternalDB.sClass, sField) Then Continue For
            Dim sFieldValue As String = pelritoUtils.ExtractJSONfield(sField, sJSONLine)
            ' The comparison is case-sensitive, so only values ending in upper-case ".JPG" are
            ' expanded by the export helper.
            If sFieldValue.EndsWith(".JPG") Then
                sFieldValue = _myExportHelper.ExpandPathToJPG(sFieldValue)
            End If
            ' Example: a value "A1|Blocked" is committed as "A1".
            If _bCommitLookups AndAlso sFieldValue.Contains("|") Then
                sFieldValue = pelritoUtils.getCSVField(0, sFieldValue, "|")
            End If
            Dim bDone As Boolean = False
            If bAnyAuxFields Then
                If UpdateAuxField(myDB, myExternalDB.sClass, sField, sFieldValue, sJSONLine) Then
                    bDone = True
                End If
            End If
            ' A field that went to an auxiliary table is not also written to the main table.
            If bDone = False Then
                If myDB.UpdateSingleField(myExternalDB.sSourceTable, myExternalDB.sSourceFOID, sFOID, sField, sFieldValue, False) = False Then
                    sErrors &= "Unable To update field:" & sField & " with " & sFieldValue & ","
                End If
            End If
        Next

        ' Example: SOURCEINSPECTION "tblSite,SiteID,LastInspection" reads SiteID from this
        ' feature. It then sets LastInspection to this feature's FOID on the tblSite row with that
        ' SiteID.
        If myExternalDB.sLatestInspectionDetails <> "" Then
            Dim sTable As String = pelritoUtils.getCSVField(0, myExternalDB.sLatestInspectionDetails, ",")
            Dim sUniqueIDfield As String = pelritoUtils.getCSVField(1, myExternalDB.sLatestInspectionDetails, ",")
            Dim sInspectionRefField As String = pelritoUtils.getCSVField(2, myExternalDB.sLatestInspectionDetails, ",")
            Dim sUniqueID As String = pelritoUtils.ExtractJSONfield(sUniqueIDfield, sJSONLine)
            If myDB.UpdateSingleField(sTable, sUniqueIDfield, sUniqueID, sInspectionRefField, sFOID, False) = False Then
                sErrors &= "Unable To update LATESTINSPECTION field:" & sInspectionRefField & " with " & sFOID & ","
            End If
        End If
        myDB.KeepConnect(False)
        ' Any accumulated error sets the instance-wide flag and logs all messages for this FOID in
        ' one entry.
        If sErrors <> "" Then
            _bSomeErrors = True
            AddLogEntry("Errors Proceesing FOID:" & sFOID & ":" & sErrors)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only ACCESS, SQL, ORACLE and SQLITE sources are committed row by row. "internal" and every
    ''' other type return False, and CommitJFLSingleFeatureType counts that as an error for each
    ''' matching line.
    ''' </summary>
    Private Function GenericCommitSingleRow(myExternalDB As welsaRioSourceDefinition, sJSONLine As String) As Boolean
        Dim bRet As Boolean = False
        If myExternalDB.sSourceType = "internal" Then
            Return bRet
        End If
        If myExternalDB.sSourceType = "ACCESS" Or myExternalDB.sSourceType = "SQL" Or myExternalDB.sSourceType = "ORACLE" Or myExternalDB.sSourceType = "SQLITE" Then
            Return CommitSingleOLEDBRow(myExternalDB, sJSONLine)
        End If
        Return bRet
    End Function


    ''' <summary>
    ''' Second pass over a committed JFL for one class. Lines that carry a SiteFOID but no SiteID
    ''' get the SiteID looked up in tblSite by that FOID, and the same class table is updated by
    ''' FOID. Inspection lines that end up with a SiteID, and whose Completed value is empty or
    ''' contains "0000", are appended to WordExport.JFL in the temp folder. The appended line
    ''' includes any SiteID just filled in.
    ''' </summary>
    Private Function UpdateJoinedSiteIDs(myExternalDB As welsaRioSourceDefinition, sJFL As String, sClassToFix As String, sTableToFix As String) As Boolean
        Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
        Dim sWord As String = pelritoUtils.GetTempFolder() & "\WordExport.JFL"
        ' The reader is closed in Finally, so the JFL file is released even if a query throws.
        Dim srData As New System.IO.StreamReader(sJFL)
        Try
        Do
            Dim sLine As String = srData.ReadLine
            If sLine Is Nothing Then
                Exit Do
            End If
            If pelritoUtils.ExtractJSONfield("_CLASS", sLine) = sClassToFix Then
                Dim sFOID As String = pelritoUtils.ExtractJSONfield("_FOID", sLine)
                Dim sLinkFOID As String = pelritoUtils.ExtractJSONfield("SiteFOID", sLine)
                Dim sLinkID As String = pelritoUtils.ExtractJSONfield("SiteID", sLine)
                If sLinkFOID <> "" And sLinkID = "" Then
                    Dim sResult As String = myDB.Query("SELECT SiteID FROM tblSite WHERE FOID=" & pelritoUtils.sqlTextDelim(sLinkFOID))
                    Console.WriteLine(sResult)
                    ' The query result is read as "name:value" and field 1 is parsed. When that
                    ' does not give a positive number, no update is made.
                    Dim iSiteID As Integer = pelritoUtils.getCSVFieldI(1, sResult, ":")
                    AddLogEntry("Updating NewSiteFOID IN " & sClassToFix & ":" & sFOID & "to ID " & iSiteID)
                    If iSiteID > 0 Then
                        sLinkID = iSiteID.ToString
                        ' The in-memory line is updated as well, so the export check below sees
                        ' the new SiteID.
                        sLine = pelritoUtils.ReplaceJSONfield("SiteID", iSiteID.ToString, sLine)
                        Dim sSQL As String = "UPDATE " & sTableToFix & " SET SiteID =" & sLinkID & " WHERE FOID=" & pelritoUtils.sqlTextDelim(sFOID)
                        AddLogEntry("Update using:" & sSQL)
                        Dim iCount = myDB.SimpleQuery(sSQL)
                        AddLogEntry("Update Count:" & iCount)
                    End If
                End If

                'check if we need to export to a Word Server Inspection Form
                If sLinkID <> "" And sClassToFix = "Inspection" Then
                    ' Completed is read from the possibly updated line. Only lines whose value is
                    ' empty or contains "0000" are exported.
                    Dim sComplete As String = pelritoUtils.ExtractJSONfield("Completed", sLine)
                    If sComplete = "" Or sComplete.Contains("0000") Then
                        pelritoUtils.AppendToFile(sWord, sLine)
                    End If
                End If
            End If
        Loop
        Finally
            srData.Close()
        End Try
    End Function

    ''' <summary>
    ''' Looks up the image by file name in tblImages and expects a tab-separated result of
    ''' "name:value" pairs in SiteID, RangerArea, FOID order. The file is copied into a RangerArea
    ''' subfolder beside it as "&lt;SiteID&gt;-&lt;FOID&gt;.JPG", and FilePath is set to that full
    ''' path. Example: Library\IMG1.JPG with SiteID 12, area North and FOID F9 becomes
    ''' Library\North\12-F9.JPG. A site that is not positive, or an empty area, returns False before
    ''' any copy.
    ''' </summary>
    Private Function MoveJPGToNewLocation(myDB As pelritoDBaccess, sJPG As String) As Boolean
        Dim sSQL As String = "SELECT SiteID,RangerArea,FOID FROM tblImages WHERE FilePath=" & pelritoUtils.sqlTextDelim(IO.Path.GetFileName(sJPG))
        Dim sResults As String = myDB.Query(sSQL)
        If sResults = "" Then
            Return False
        End If
        Dim lParts() As String = sResults.Split(Chr(9))
        If lParts.Length < 2 Then
            Return False
        End If
        Dim iSiteID As Integer = pelritoUtils.getCSVFieldI(1, lParts(0), ":")
        Dim sArea As String = pelritoUtils.getCSVField(1, lParts(1), ":")
        Dim sFOID As String = pelritoUtils.getCSVField(1, lParts(2), ":")
        If iSiteID <= 0 Or sArea = "" Then
            Return False
        End If
        Dim sNewJPGfolder As String = IO.Path.GetDirectoryName(sJPG) & "\" & sArea
        ' CreateDirectory does nothing when the folder already exists, so images from the same
        ' area share one folder.
        IO.Directory.CreateDirectory(sNewJPGfolder)
        sNewJPGfolder = sNewJPGfolder & "\" & iSiteID.ToString & "-" & sFOID & ".JPG"
        If pelritoUtils.CopyFile(sJPG, sNewJPGfolder) = False Then
            Return False
        End If
        ' The update is keyed on FOID, not on the old FilePath, so it still finds the row after
        ' the path changes.
        sSQL = "UPDATE tblImages SET FilePath=" & pelritoUtils.sqlTextDelim(sNewJPGfolder) & " WHERE FOID=" & pelritoUtils.sqlTextDelim(sFOID)
        Try
            myDB.SimpleQuery(sSQL)
        Catch err As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Processes every .JPG in the desktop image library over one kept connection. A library file
    ''' is deleted only after MoveJPGToNewLocation has copied it and updated the database, so images
    ''' that fail stay where they are.
    ''' </summary>
    Private Sub MoveandRenamePhotos(myExternalDB As welsaRioSourceDefinition)
        Dim sJPGs() As String = IO.Directory.GetFiles(pelritoUtils.GetMyDaldarixDesktopImageLibraryFolder(), "*.JPG")
        Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
        If myDB.KeepConnect(True) = False Then
            AddLogEntry("Errors Moving Photos:Unable To Connect")
            Return
        End If
        For Each sJPG As String In sJPGs
            If MoveJPGToNewLocation(myDB, sJPG) Then
                pelritoUtils.DeleteFile(sJPG)
            End If
        Next
        myDB.KeepConnect(False)
    End Sub

    ''' <summary>
    ''' Appends to one file per day under DeleteLogs in the desktop data folder, creating that
    ''' folder when needed.
    ''' </summary>
    Private Sub LogDeleteResults(sResults As String)
        Dim sFilename As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\DeleteLogs\" & pelritoUtils.ShortReadableDate(Date.Now) & ".TXT"
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sFilename))
        pelritoUtils.AppendToFile(sFilename, sResults)
    End Sub

    ''' <summary>
    ''' Rows whose deleteflag is "YES" in any letter case are selected and logged first, then
    ''' deleted. The delete runs only when the select returned text, so rows are not removed without
    ''' a log entry. SimpleQueryWithResults fills in &lt;TABLE&gt; from the class's source table.
    ''' </summary>
    Public Sub RemoveDeletes(sClass As String)
        Dim sSQL As String = "SELECT * FROM <TABLE> WHERE upper(deleteflag)=" & pelritoUtils.sqlTextDelim("YES")
        Dim sDEL As String = "DELETE FROM <TABLE> WHERE upper(deleteflag)=" & pelritoUtils.sqlTextDelim("YES")
        Dim sResults As String = SimpleQueryWithResults(sClass, sSQL)
        If sResults = "" Then
            Return
        End If
        LogDeleteResults(sResults)
        SimpleQueryWithResults(sClass, sDEL)
    End Sub

    ''' <summary>
    ''' Streams the JFL line by line and commits each line of this source's class, compared without
    ''' case, through GenericCommitSingleRow. Returns False when any row fails or the file cannot be
    ''' read. A read exception also skips the summary log and the follow-up steps below.
    ''' </summary>
    Private Function CommitJFLSingleFeatureType(myExternalDB As welsaRioSourceDefinition, sJFL As String) As Boolean
        Dim bRet As Boolean = True
        Dim srData As System.IO.StreamReader = Nothing
        Dim iErrors As Integer = 0
        Try
            srData = New System.IO.StreamReader(sJFL)
            Do
                Dim sLine As String = srData.ReadLine
                If sLine Is Nothing Then
                    Exit Do
                End If
                Dim sClass As String = pelritoUtils.ExtractJSONfield("_CLASS", sLine)
                Dim bCommit As Boolean = False
                ' With COMMITONLYEDITS "0", every matching line is committed. Otherwise a line
                ' needs an _EDITTED value, or a CaptureDate when _EDITTED is empty.
                If _bCommitOnlyEdits = False Then
                    bCommit = True
                Else
                    Dim sEditted As String = pelritoUtils.ExtractJSONfield("_EDITTED", sLine)
                    If sEditted = "" Then
                        sEditted = pelritoUtils.ExtractJSONfield("CaptureDate", sLine)
                    End If
                    If sEditted <> "" Then
                        bCommit = True
                    End If
                End If
                If sClass.ToUpper = myExternalDB.sClass.ToUpper And bCommit = True Then
                    If Not GenericCommitSingleRow(myExternalDB, sLine) Then
                        iErrors += 1
                        bRet = False
                    End If
                End If
                ' DoEvents lets the window repaint and handle input during a long commit.
                Application.DoEvents()
            Loop
            srData.Close()
        Catch err As Exception
            If srData IsNot Nothing Then srData.Close()
            AddLogEntry("Major Commit Error:" & err.Message)
            pelritoUtils.ShowError("Major Commit Error:" & err.Message)
            Return False
        End Try
        ' The join and photo steps run only when the COMPANY setting equals this value, and only
        ' for the Inspection and Photos classes. Both reread the same JFL after every row has been
        ' committed.
        If pelritoUtils.GetConfigSetting("COMPANY") = "NYM" Then
            If myExternalDB.sClass = "Inspection" Then
                UpdateJoinedSiteIDs(myExternalDB, sJFL, myExternalDB.sClass, myExternalDB.sSourceTable)
            End If
            If myExternalDB.sClass = "Photos" Then
                UpdateJoinedSiteIDs(myExternalDB, sJFL, myExternalDB.sClass, myExternalDB.sSourceTable)
                MoveandRenamePhotos(myExternalDB)
            End If
        End If
        If iErrors = 0 Then
            AddLogEntry("SUMMARY:Commit Completed OK", True)
        Else
            AddLogEntry("SUMMARY:Commit Completed with:" & iErrors & " errors", True)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Parses K-Sources.TXT, the format SaveAllSources writes. Line breaks are removed and "}," is
    ''' folded to "}", so splitting on "}" gives one chunk per definition; a value containing "}"
    ''' would therefore split its definition. Chunks without a CLASS value, such as the tail after
    ''' the last brace, are skipped. A missing file gives an empty list.
    ''' </summary>
    Private Function CompileListofCommitableFeatures() As List(Of welsaRioSourceDefinition)
        Dim lList As New List(Of welsaRioSourceDefinition)
        Dim sFilename As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\K-Sources.TXT"
        If Not IO.File.Exists(sFilename) Then
            Return lList
        End If
        Dim sContents As String = pelritoUtils.ReadCompleteFile(sFilename)
        sContents = sContents.Replace(vbCrLf, "")
        sContents = sContents.Replace("},", "}")
        Dim sClasses() As String = sContents.Split("}"c)
        For Each sClass As String In sClasses
            Dim sLayerName As String = pelritoUtils.ExtractJSONfield("CLASS", sClass)
            If sLayerName <> "" Then
                Dim myExternalDB As New welsaRioSourceDefinition(sLayerName)
                myExternalDB.sSourceType = pelritoUtils.ExtractJSONfield("SOURCETYPE", sClass)
                myExternalDB.sSourceFile = pelritoUtils.ExtractJSONfield("SOURCEFILE", sClass)
                ' The <DESKTOPDATA> token lets a source path be stored relative to the desktop
                ' data folder.
                If myExternalDB.sSourceFile.Contains("<DESKTOPDATA>") Then
                    myExternalDB.sSourceFile = myExternalDB.sSourceFile.Replace("<DESKTOPDATA>", pelritoUtils.GetMyDaldarixDesktopDataFolder())
                End If
                myExternalDB.sSourceTable = pelritoUtils.ExtractJSONfield("SOURCETABLE", sClass)
                myExternalDB.sSourceFOID = pelritoUtils.ExtractJSONfield("SOURCEFOID", sClass)
                myExternalDB.sSourceGeometry = pelritoUtils.ExtractJSONfield("SOURCEGEOMETRY", sClass)
                myExternalDB.sHistoryFields = pelritoUtils.ExtractJSONfield("SOURCEHISTORY", sClass)
                myExternalDB.sLatestInspectionDetails = pelritoUtils.ExtractJSONfield("SOURCEINSPECTION", sClass)
                myExternalDB.sSourceINSERT = pelritoUtils.ExtractJSONfield("SOURCEINSERT", sClass)
                ' A flag becomes True only for the exact text "1". Any other value, or a missing
                ' key, leaves the constructor's False.
                If pelritoUtils.ExtractJSONfield("IS3D", sClass) = "1" Then
                    myExternalDB.bIs3d = True
                End If
                If pelritoUtils.ExtractJSONfield("SOURCESSL", sClass) = "1" Then
                    myExternalDB.bSSL = True
                End If
                If pelritoUtils.ExtractJSONfield("SOURCEAUTOPUBLISH", sClass) = "1" Then
                    myExternalDB.bAutoPublish = True
                End If
                If pelritoUtils.ExtractJSONfield("SOURCEISAUTOQUERY", sClass) = "1" Then
                    myExternalDB.bIsAutoQuery = True
                End If
                lList.Add(myExternalDB)
            End If
        Next
        Return lList
    End Function

    ''' <summary>
    ''' Rereads the definition file on each call and returns the first entry whose class equals
    ''' sClass exactly, case included. Returns Nothing when there is no match.
    ''' </summary>
    Private Function LoadIndividualDataSource(sClass As String) As welsaRioSourceDefinition
        Dim lList As List(Of welsaRioSourceDefinition) = CompileListofCommitableFeatures()
        If lList.Count <= 0 Then
            Return Nothing
        End If
        For Each myExternal As welsaRioSourceDefinition In lList
            If sClass = myExternal.sClass Then
                Return myExternal
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Hands the whole JFL to clsJFLtoMXD together with the source file, class and table. CommitAll
    ''' does not use this function's result.
    ''' </summary>
    Private Function CommitJFLSingleFeatureTypeToEsri(myExternalDB As welsaRioSourceDefinition, sJFL As String) As Boolean
        Dim myMXD As New pelrito.clsJFLtoMXD

        myMXD.ConvertJFLtoMXD(sJFL, myExternalDB.sSourceFile, myExternalDB.sClass, myExternalDB.sSourceTable)
    End Function

    ''' <summary>
    ''' Hands the whole JFL, plus the key, geometry, 3D and inspection settings, to clsJFLtoPostGIS.
    ''' CommitAll does not use this function's result.
    ''' </summary>
    Private Function CommitJFLSingleFeatureTypeToPostGIS(myExternalDB As welsaRioSourceDefinition, sJFL As String) As Boolean
        Dim myPost As New pelrito.clsJFLtoPostGIS
        myPost.clsJFLtoPOSTGIS(sJFL, myExternalDB.sSourceFile, myExternalDB.sClass, myExternalDB.sSourceTable, myExternalDB.sSourceFOID, myExternalDB.sSourceGeometry, myExternalDB.bIs3d, myExternalDB.sLatestInspectionDetails)
    End Function

    ''' <summary>
    ''' For each source, rebuilds CommitQuery.JFL from the local store for that class. When the file
    ''' holds features, it commits them by source type, raises the progress and auto-publish events,
    ''' and marks the features exported. Returns the total count reported by RebuildJFLfromDB across
    ''' all sources, whether or not the commits succeeded.
    ''' </summary>
    Public Function CommitAll() As Integer
        Dim lList As List(Of welsaRioSourceDefinition) = CompileListofCommitableFeatures()
        If lList.Count <= 0 Then
            Return 0
        End If
        Dim iNumCommit As Integer = 0
        Dim dtFrom As Date = DateSerial(1970, 1, 1)
        Dim myDB As New pelritoDBaccess("")
        For Each myExternalDB As welsaRioSourceDefinition In lList
            AddLogEntry("Checking:" & myExternalDB.sClass)
            ' Every source reuses this temp path. Each iteration's file therefore has to be
            ' committed and marked before the next source is rebuilt into it.
            Dim sJFL As String = pelritoUtils.GetTempFolder() & "\CommitQuery.JFL"
            Dim iRebuild As Integer = myDB.RebuildJFLfromDB(sJFL, myExternalDB.sClass, dtFrom, dtFrom, "", "", True)
            If iRebuild > 0 Then
                iNumCommit += iRebuild
                ' JPG options are read from the folder that holds the source file, so each source
                ' can carry its own settings.
                _myExportHelper.ReadJPGOptions(IO.Path.GetDirectoryName(myExternalDB.sSourceFile))
                RaiseEvent eProgress("Committing " & myExternalDB.sClass)
                AddLogEntry("COMMITING:" & iRebuild & " " & myExternalDB.sClass & " updates")
                Dim bCommitted As Boolean = True
                ' ESRI and POSTGIS results are not checked, so bCommitted stays True for them.
                ' Only the row-by-row path can keep features from being marked exported.
                If myExternalDB.sSourceType = "ESRI" Then
                    CommitJFLSingleFeatureTypeToEsri(myExternalDB, sJFL)
                ElseIf myExternalDB.sSourceType = "POSTGIS" Then
                    CommitJFLSingleFeatureTypeToPostGIS(myExternalDB, sJFL)
                Else
                    bCommitted = CommitJFLSingleFeatureType(myExternalDB, sJFL)
                End If
                If myExternalDB.bAutoPublish Then
                    RaiseEvent eAutoPublishMe(myExternalDB.sClass)
                End If
                ' Any row failure in the row-by-row path leaves every feature in this file
                ' unmarked.
                If bCommitted Then
                    myDB.MarkAllExportedFeaturesAsExported(sJFL)
                End If
            End If
        Next
        Return iNumCommit
    End Function
    ''' <summary>
    ''' Maps a class name, compared in upper case, to the column used for &lt;SUBTYPE&gt; in
    ''' MultiSourceSelect and as the subtype field in CreateNewIDs. GULLIES maps to a quoted
    ''' literal, so the placeholder becomes a constant string rather than a column name. Unknown
    ''' classes give an empty string, and MultiSourceSelect then leaves &lt;SUBTYPE&gt; in the SQL.
    ''' </summary>
    Private Function GuessSubType(sClass As String)
        Select Case sClass.ToUpper
            Case "BUILDING LINES"
                Return "StructureType"
            Case "BUILDING POINTS"
                Return "StructureType"
            Case "CARRIAGEWAY LINES"
                Return "CarriagewayLineType"
            Case "CARRIAGEWAY POINTS"
                Return "CarriagewayPointType"
            Case "GULLIES"
                Return """Gully"""
            Case "HERITAGE"
                Return "HeritageType"
            Case "MARKINGS LINES"
                Return "MarkingLineType"
            Case "MARKINGS POINTS"
                Return "MarkingType"
            Case "MARKINGS POLYGONS"
                Return "MarkingType"
            Case "MISC EQUIPMENT"
                Return "EquipmentType"
            Case "PARKING POLYGONS"
                Return "ParkingType"
            Case "PARKING SIGNS"
                Return "ParkingSignType"
            Case "PLANTING"
                Return "PlantType"
            Case "REFUSE"
                Return "RefuseType"
            Case "REGULATORY SIGNS"
                Return "RegulatoryType"
            Case "STREET FURNITURE LINES"
                Return "FurnitureType"
            Case "STREET FURNITURE"
                Return "FurnitureType"
            Case "STREET FURNITURE POLYGONS"
                Return "FurnitureType"
            Case "STREET LIGHTING"
                Return "LightingType"
            Case "UTILITIES"
                Return "UtilityType"
            Case "WARNING SIGNS"
                Return "WarningType"
            Case "TRANSPORT POINTS"
                Return "TransportPointType"
            Case "TRANSPORT LINES"
                Return "TransportLineType"
            Case "TRANSPORT POLYGONS"
                Return "TransportPolygonType"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Gives rows of one subtype a UniqueID derived from their FOID when UniqueID is empty and the
    ''' FOID has no "-". The first five characters lose leading and trailing zeros, and the last six
    ''' digits are reformatted to seven. Example: FOID "0012300045" gives "123" plus 300045 as
    ''' "0300045", so "1230300045". FOIDs shorter than seven characters are left unchanged.
    ''' </summary>
    Private Sub ApplyFixedIDs(sClass As String, sSubtypeField As String, sSubClass As String)
        Dim sSQL As String = "SELECT FOID FROM <DATASOURCE> WHERE " & sSubtypeField & "='" & sSubClass.Replace("'", "''") & "' AND UniqueID ='' AND foid NOT LIKE '%-%'"
        Dim sResults As String = SimpleQueryWithResults(sClass, sSQL)
        If sResults <> "" Then
            Dim lLines() As String = sResults.Split(Environment.NewLine)
            For Each sFLine In lLines
                ' Each result line starts with a "FOID:value" field before the first tab, so field
                ' 1 after ":" is the FOID.
                Dim sLine As String = pelritoUtils.getCSVField(0, sFLine, Chr(9))
                If sLine <> "" Then
                    Dim sOriginalFOID As String = pelritoUtils.getCSVField(1, sLine, ":")
                    If sOriginalFOID.Length >= 7 Then
                        Dim iFixFOID As Integer = pelritoUtils.ToInt(sOriginalFOID.Substring(sOriginalFOID.Length - 6))
                        Dim sNewFOID As String = sOriginalFOID.Substring(0, 5).Trim("0"c) & iFixFOID.ToString("0000000")
                        Dim sSQLup As String = "UPDATE <DATASOURCE> SET UniqueID = '" & sNewFOID.Replace("'", "''") & "' WHERE FOID='" & sOriginalFOID.Replace("'", "''") & "'"
                        SimpleQueryWithResults(sClass, sSQLup)
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads AsignUniqueIDsubfields.txt from the temp folder. A line containing ":" starts a class
    ''' section named by its text before ":". Lines containing "," but no ":" are "subclass,prefix"
    ''' entries, and only entries in sections for sClass are returned. Example: after "Gullies:",
    ''' the line "Trapped,GT" is returned for class Gullies until the next ":" line.
    ''' </summary>
    Private Function ReadAllSubClassDefs(sClass As String) As List(Of String)
        Dim lUniqueIDtypes As New List(Of String)
        Dim lAll As List(Of String) = pelritoUtils.ReadAllLines(pelritoUtils.GetTempFolder() & "\AsignUniqueIDsubfields.txt")
        Dim bCanCopy As Boolean = False
        For Each sLine In lAll
            If sLine.Contains(":") Then
                bCanCopy = False
                If pelritoUtils.getCSVField(0, sLine, ":") = sClass Then
                    bCanCopy = True
                End If
            ElseIf sLine.Contains(",") Then
                If bCanCopy Then
                    lUniqueIDtypes.Add(sLine)
                End If
            End If
        Next
        Return lUniqueIDtypes
    End Function

    ''' <summary>
    ''' For each subclass with a usable prefix, finds the highest existing UniqueID with that prefix
    ''' and numbers every row with an empty or null UniqueID after it. Example: prefix "GT" with
    ''' highest "GT0000041" starts from 41, taken from the last six characters. The next rows then
    ''' get "GT0000042", "GT0000043" and so on. A "%" in the subclass switches the subtype test to
    ''' LIKE, so one entry can cover several values.
    ''' </summary>
    Private Sub CreateNewIDs(sClass As String, sSubtypeField As String)
        Dim lUniqueIDtypes As List(Of String) = ReadAllSubClassDefs(sClass)
        For Each sUniqueIDtype In lUniqueIDtypes
            Console.WriteLine(sUniqueIDtype)
            Dim sSubClass As String = pelritoUtils.getCSVField(0, sUniqueIDtype, ",")
            Dim sUniqueIDprefix As String = pelritoUtils.getCSVField(1, sUniqueIDtype, ",")
            If sUniqueIDprefix = "???" Or sUniqueIDprefix = "" Then Continue For
            ' The highest ID comes from descending text order on UniqueID. That matches numeric
            ' order only while the IDs share the prefix and digit count.
            Dim sSQL As String = "SELECT TOP 1 UniqueID FROM <DATASOURCE> WHERE UniqueID<>''  AND " & sSubtypeField & "='" & sSubClass.Replace("'", "''") & "' AND UniqueID LIKE '" & sUniqueIDprefix.Replace("'", "''") & "%' ORDER BY UniqueID DESC"
            If sSubClass.Contains("%") Then
                sSQL = "SELECT TOP 1 UniqueID FROM <DATASOURCE> WHERE UniqueID<>''  AND " & sSubtypeField & " LIKE '" & sSubClass.Replace("'", "''") & "' AND UniqueID LIKE '" & sUniqueIDprefix.Replace("'", "''") & "%' ORDER BY UniqueID DESC"
            End If
            Dim sResults As String = SimpleQueryWithResults(sClass, sSQL)
            'identify base Number to start off with
            Dim iLastID As Integer = 0
            If sResults <> "" Then
                Dim sLine As String = pelritoUtils.getCSVField(0, sResults, Chr(9))
                Dim sUID As String = pelritoUtils.getCSVField(1, sLine, ":")
                iLastID = pelritoUtils.ToInt(sUID.Substring(sUID.Length - 6))
            End If
            Console.WriteLine("Start at " & iLastID)
            Dim sSQL2 As String = "SELECT FOID FROM <DATASOURCE> WHERE (UniqueID is null or UniqueID='') AND " & sSubtypeField & "='" & sSubClass.Replace("'", "''") & "'"
            If sSubClass.Contains("%") Then
                sSQL2 = "SELECT FOID FROM <DATASOURCE> WHERE (UniqueID is null or UniqueID='') AND " & sSubtypeField & " LIKE '" & sSubClass.Replace("'", "''") & "'"
            End If
            Dim sFOIDS As String = SimpleQueryWithResults(sClass, sSQL2)
            If sFOIDS = "" Then Continue For
            Dim lLines() As String = sFOIDS.Split(Environment.NewLine)
            For Each sFLine In lLines
                If sFLine = "" Then Continue For
                ' The counter advances before use, so the first new ID is one above the highest
                ' found, or 1 when none exists.
                iLastID += 1
                Dim sLine As String = pelritoUtils.getCSVField(0, sFLine, Chr(9))
                If sLine <> "" Then
                    Dim sOriginalFOID As String = pelritoUtils.getCSVField(1, sLine, ":")
                    Dim sNewFOID As String = sUniqueIDprefix & iLastID.ToString("0000000")
                    Dim sSQLup As String = "UPDATE <DATASOURCE> SET UniqueID = '" & sNewFOID.Replace("'", "''") & "' WHERE FOID='" & sOriginalFOID.Replace("'", "''") & "'"
                    SimpleQueryWithResults(sClass, sSQLup)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds a cross reference as its text before the first "0" plus its last six characters
    ''' read as a seven-digit number. Example: "GT000123" gives prefix "GT" and suffix "000123", so
    ''' "GT0000123". Inputs under four characters, or with nothing before the first "0", give an
    ''' empty string, and the caller drops them.
    ''' </summary>
    Private Function FixSingleCrossRef(sWrongRef As String) As String
        If sWrongRef.Length < 4 Then Return ""
        Dim sPrefix As String = pelritoUtils.getCSVField(0, sWrongRef, "0")
        Dim sSuffix As String = sWrongRef.Substring(Math.Max(0, sWrongRef.Length - 6))
        If sPrefix = "" Or sSuffix = "" Then
            MsgBox("Realy Wrong")
            Return ""
        End If
        Dim iLastID As Integer = pelritoUtils.ToInt(sSuffix)
        Return sPrefix & iLastID.ToString("0000000")
    End Function

    ''' <summary>
    ''' Reads results one line per LF, each line holding tab-separated "name:value" fields, and
    ''' takes the FOID and CROSSREF values regardless of case. Each ";"-separated reference is
    ''' rebuilt by FixSingleCrossRef and rejoined. An "SFU" line holding class, FOID, CrossRef and
    ''' the new value is then appended to the report. Lines missing either value write nothing.
    ''' </summary>
    Private Sub WriteBrilatecFix(sClass As String, sMultiSQLReport As String, ByRef sResuls As String)
        Dim sLines() As String = sResuls.Split(Chr(10))
        For Each sLine In sLines
            'FOID Field Value CrossRef
            Dim sFOID As String = ""
            Dim sCrossRef As String = ""
            Dim lFields() As String = sLine.Split(Chr(9))
            For iPos = 0 To lFields.Length - 1
                If lFields(iPos).ToUpper.StartsWith("FOID:") Then
                    sFOID = pelritoUtils.getCSVField(1, lFields(iPos), ":")
                ElseIf lFields(iPos).ToUpper.StartsWith("CROSSREF:") Then
                    sCrossRef = pelritoUtils.getCSVField(1, lFields(iPos), ":")
                End If
            Next
            If sFOID <> "" And sCrossRef <> "" Then
                Dim sNewCrossRef As String = ""
                Dim lCrossRefs() As String = sCrossRef.Split(";"c)
                For Each sCrossFOID In lCrossRefs
                    If sCrossFOID = "" Then Continue For
                    Dim sCorrect As String = FixSingleCrossRef(sCrossFOID)
                    If sCorrect <> "" Then
                        sNewCrossRef &= sCorrect & ";"
                    End If
                Next
                sNewCrossRef = sNewCrossRef.Trim(";"c)
                Dim sFixer As String = "SFU" & Chr(9) & sClass & Chr(9) & sFOID & Chr(9) & "CrossRef" & Chr(9) & sNewCrossRef
                pelritoUtils.AppendToFile(sMultiSQLReport, sFixer)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs one SQL template against every defined source, with &lt;TABLE&gt; set to its table and
    ''' &lt;SUBTYPE&gt; to its GuessSubType column. sFunc selects the action: empty runs the SQL and
    ''' sums affected rows; REPORT and FIXLINKS write to MultiSQLReport.txt, which is deleted first;
    ''' UNQAEDLIST runs once per listed site name; ADDUID numbers UniqueIDs. Only the empty and
    ''' UNQAEDLIST modes add to the returned count.
    ''' </summary>
    Public Function MultiSourceSelect(sMultiSQL As String, sFunc As String) As Integer
        Dim lUnqAEDlist As List(Of String) = Nothing
        ' A <UNQAEDLIST> placeholder forces this mode even when another sFunc was given. The site
        ' list is read from the cache file once for all sources.
        If sFunc = "UNQAEDLIST" Or sMultiSQL.Contains("<UNQAEDLIST>") Then
            lUnqAEDlist = pelritoUtils.ReadAllLines(pelritoUtils.GetMyDaldarixFolder() & "\Cache\Sites Not QAd.txt")
            sFunc = "UNQAEDLIST"
        End If
        Dim lList As List(Of welsaRioSourceDefinition) = CompileListofCommitableFeatures()
        If lList.Count <= 0 Then
            Return 0
        End If
        Dim iCount As Integer = 0
        Dim sMulitSqlReport As String = pelritoUtils.GetTempFolder() & "\MultiSQLReport.txt"
        pelritoUtils.DeleteFile(sMulitSqlReport)
        For Each myExternalDB As welsaRioSourceDefinition In lList
            AddLogEntry("Updating:" & myExternalDB.sClass)
            Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
            Dim sSQL As String = sMultiSQL.Replace("<TABLE>", myExternalDB.sSourceTable)
            Dim sSubtype As String = GuessSubType(myExternalDB.sClass)
            If sSubtype <> "" Then
                sSQL = sSQL.Replace("<SUBTYPE>", sSubtype)
            End If
            If sFunc = "" Then
                iCount += myDB.SimpleQuery(sSQL)
            ElseIf sFunc = "REPORT" Then
                Dim sResults As String = SimpleQueryWithResults(myExternalDB.sClass, sSQL)
                pelritoUtils.AppendToFile(sMulitSqlReport, sResults)
            ElseIf sFunc = "FIXLINKS" Then
                Dim sResults As String = SimpleQueryWithResults(myExternalDB.sClass, sSQL)
                If sResults <> "" Then
                    WriteBrilatecFix(myExternalDB.sClass, sMulitSqlReport, sResults)
                End If
            ElseIf sFunc = "UNQAEDLIST" Then
                For Each sSiteName As String In lUnqAEDlist
                    ' Each site name is quoted with sqlTextDelim, so apostrophes in names are
                    ' doubled.
                    Dim sSQLsitename As String = sSQL.Replace("<UNQAEDLIST>", sqlTextDelim(sSiteName))
                    iCount += myDB.SimpleQuery(sSQLsitename)
                Next
            ElseIf sFunc = "ADDUID" Then
                CreateNewIDs(myExternalDB.sClass, sSubtype)
            End If
            ' Beeps once per source, giving an audible tick during a long run.
            Beep()
        Next
        Return iCount
    End Function


    ''' <summary>
    ''' Parses the desktop queries file the same way as K-Sources.TXT, one "}"-terminated chunk per
    ''' query. Parameters are read as PARAM1NAME/PARAM1LIST, then PARAM2NAME and so on, stopping at
    ''' the first missing name, so a numbering gap ends the list. Example: PARAM1NAME "Status" with
    ''' PARAM1LIST "Open,Closed" is stored as "Status:Open,Closed".
    ''' </summary>
    Private Function CompileListofQueries() As List(Of welsaRioSourceQueries)
        Dim lList As New List(Of welsaRioSourceQueries)
        Dim sFilename As String = pelritoUtils.GetMyDesktopQueriesFile()
        If Not IO.File.Exists(sFilename) Then
            Return lList
        End If
        Dim sContents As String = pelritoUtils.ReadCompleteFile(sFilename)
        sContents = sContents.Replace(vbCrLf, "")
        sContents = sContents.Replace("},", "}")
        Dim sQueries() As String = sContents.Split("}"c)
        For Each sQuery As String In sQueries
            sQuery = sQuery.Trim
            Dim sName As String = pelritoUtils.ExtractJSONfield("NAME", sQuery)
            If sName <> "" Then
                Dim myQuery As New welsaRioSourceQueries(sName)
                myQuery.sQuery = pelritoUtils.ExtractJSONfield("QUERY", sQuery)
                myQuery.sDataSource = pelritoUtils.ExtractJSONfield("DATASOURCE", sQuery)
                Dim iParam As Integer = 1
                Do
                    Dim sParamName As String = pelritoUtils.ExtractJSONfield("PARAM" & iParam & "NAME", sQuery)
                    If sParamName = "" Then
                        Exit Do
                    End If
                    Dim sParamList As String = pelritoUtils.ExtractJSONfield("PARAM" & iParam & "LIST", sQuery)
                    myQuery.sParams.Add(sParamName & ":" & sParamList)
                    iParam += 1
                Loop
                lList.Add(myQuery)
            End If
        Next
        Return lList
    End Function

    Public Function GetListOfExternalQueries() As List(Of String)
        Dim lNames As New List(Of String)
        Dim lList As List(Of welsaRioSourceQueries) = CompileListofQueries()
        If lList.Count <= 0 Then
            Return lNames
        End If
        For Each myQuery As welsaRioSourceQueries In lList
            lNames.Add(myQuery.sName)
        Next
        Return lNames
    End Function

    Public Function GetListOfExternalSources() As List(Of String)
        Dim lNames As New List(Of String)
        Dim lList As List(Of welsaRioSourceDefinition) = CompileListofCommitableFeatures()
        If lList.Count <= 0 Then
            Return lNames
        End If
        For Each myExternal As welsaRioSourceDefinition In lList
            lNames.Add(myExternal.sClass)
        Next
        Return lNames
    End Function

    ''' <summary>
    ''' Copies the stored settings of the named source into the ByRef arguments. When the class is
    ''' not found, it returns False and leaves them untouched.
    ''' </summary>
    Public Function GetIndividualSourceDetails(sName As String, ByRef sType As String, ByRef sFile As String, ByRef sTable As String, ByRef sFoidField As String, ByRef sGeomFields As String, ByRef bAutoPublish As Boolean, ByRef bIsAutoQuery As Boolean, ByRef bIs3D As Boolean) As Boolean
        Dim myExternal As welsaRioSourceDefinition = LoadIndividualDataSource(sName)
        If myExternal Is Nothing Then
            Return False
        End If
        sType = myExternal.sSourceType
        sFile = myExternal.sSourceFile
        sTable = myExternal.sSourceTable
        sFoidField = myExternal.sSourceFOID
        sGeomFields = myExternal.sSourceGeometry
        bAutoPublish = myExternal.bAutoPublish
        bIsAutoQuery = myExternal.bIsAutoQuery
        bIs3D = myExternal.bIs3d
        Return True
    End Function

    Public Function GetDataSourceType(sDataSourceName As String, ByRef sDataSourceType As String) As Boolean
        Dim myExternal As welsaRioSourceDefinition = LoadIndividualDataSource(sDataSourceName)
        If myExternal Is Nothing Then
            Return False
        End If
        sDataSourceType = myExternal.sSourceType
        Return True
    End Function

    ''' <summary>
    ''' Returns the history fields, SOURCEINSPECTION text and INSERT syntax for the named source
    ''' through ByRef arguments, or False when the class is not found.
    ''' </summary>
    Public Function GetIndividualSourceHistoryDetails(sName As String, ByRef sHistoryFields As String, ByRef sInspectionDetails As String, ByRef sINSERTSyntax As String) As Boolean
        Dim myExternal As welsaRioSourceDefinition = LoadIndividualDataSource(sName)
        If myExternal Is Nothing Then
            Return False
        End If
        sHistoryFields = myExternal.sHistoryFields
        sInspectionDetails = myExternal.sLatestInspectionDetails
        sINSERTSyntax = myExternal.sSourceINSERT
        Return True
    End Function

    ''' <summary>
    ''' Rereads the queries file and returns the first query whose name matches exactly, or Nothing.
    ''' </summary>
    Private Function LoadIndividualQuery(sName) As welsaRioSourceQueries
        Dim lList As List(Of welsaRioSourceQueries) = CompileListofQueries()
        For Each myQuery As welsaRioSourceQueries In lList
            If sName = myQuery.sName Then
                Return myQuery
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears the caller's list, then, when the query exists, points the ByRef argument at the
    ''' query's own parameter list. Each entry is "name:list". Returns their count, or 0 for an
    ''' unknown name.
    ''' </summary>
    Public Function GetQueryParamaters(sName As String, ByRef sParams As List(Of String)) As Integer
        sParams.Clear()
        Dim myQuery As welsaRioSourceQueries = LoadIndividualQuery(sName)
        If myQuery Is Nothing Then
            Return 0
        Else
            sParams = myQuery.sParams
            Return sParams.Count
        End If
    End Function

    ''' <summary>
    ''' Finds the block that starts with "{", a line break and NAME:"&lt;name&gt;", and cuts from
    ''' there up to the next "{", keeping the text on both sides. When the block is the last one,
    ''' everything from it to the end is removed. The match depends on this exact layout; a block
    ''' written with other spacing is not found, and the text comes back unchanged.
    ''' </summary>
    Private Function RemoveExistingDefintion(sContents As String, sName As String) As String
        Dim sID As String = "{" & Environment.NewLine & "NAME:""" & sName & """"
        Dim iStart As Integer = sContents.IndexOf(sID)
        If iStart < 0 Then
            Return sContents
        End If
        Dim iEnd As Integer = sContents.IndexOf("{", iStart + 1)
        Dim sJSON As String = ""
        If iStart > 0 Then
            sJSON = sContents.Substring(0, iStart - 1)
        End If
        If iEnd > 0 Then
            sJSON &= sContents.Substring(iEnd)
        End If
        Return sJSON
    End Function

    ''' <summary>
    ''' Replaces a query by removing any block with the same name and appending sDefinition at the
    ''' end. An empty sDefinition simply deletes the query. The whole file is rewritten, and True is
    ''' returned in every case.
    ''' </summary>
    Public Function SaveUpdatedQuery(sName As String, sDefinition As String) As Boolean
        Dim sFilename As String = pelritoUtils.GetMyDesktopQueriesFile()
        Dim sFileASJSON As String = pelritoUtils.ReadCompleteFile(sFilename)
        sFileASJSON = RemoveExistingDefintion(sFileASJSON, sName)
        ' Trimming line-break characters first leaves exactly one line break between the remaining
        ' text and the appended block.
        sFileASJSON = sFileASJSON.Trim(Environment.NewLine)
        If sDefinition <> "" Then
            sFileASJSON = sFileASJSON & Environment.NewLine & sDefinition
        End If
        pelritoUtils.WriteCompleteFile(sFilename, sFileASJSON)
        Return True
    End Function


    Public Function GetQueryDataSource(sName As String) As String
        Dim myQuery As welsaRioSourceQueries = LoadIndividualQuery(sName)
        If myQuery Is Nothing Then
            Return ""
        Else
            Return myQuery.sDataSource
        End If
    End Function

    Public Function GetQueryDefinition(sName As String) As String
        Dim myQuery As welsaRioSourceQueries = LoadIndividualQuery(sName)
        If myQuery Is Nothing Then
            Return ""
        Else
            Return myQuery.sQuery
        End If
    End Function

    ''' <summary>
    ''' With no JFL path, the SQL is run for its affected-row count; with one, the rows are written
    ''' to the JFL. The geometry format passed on follows the source's geometry setting. One column
    ''' means "WKT"; two columns mean "LAT,LNG" when the setting contains "Lat" (case-sensitive) and
    ''' "E,N" otherwise. Example: "Easting,Northing" gives "E,N".
    ''' </summary>
    Private Function PerformOLEDBQuery(myExternalDB As welsaRioSourceDefinition, sQuery As String, sJFL As String) As Integer
        Dim iRet As Integer = 0
        Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
        If sJFL = "" Then
            iRet = myDB.SimpleQuery(sQuery)
        Else
            Dim sGeom = "WKT"
            If myExternalDB.sSourceGeometry.Contains(",") Then
                If myExternalDB.sSourceGeometry.Contains("Lat") Then
                    sGeom = "LAT,LNG"
                Else
                    sGeom = "E,N"
                End If
            End If
            iRet = myDB.RebuildJFLfromDBquery(sJFL, sQuery, myExternalDB.sClass, sGeom)
        End If
        Return iRet
    End Function

    ''' <summary>
    ''' PostGIS sources go through clsJFLtoPostGIS with the source file and table, either as a plain
    ''' run or as a JFL rebuild.
    ''' </summary>
    Private Function PerformPostGISQuery(myExternalDB As welsaRioSourceDefinition, sQuery As String, sJFL As String) As Integer
        Dim iRet As Integer = 0
        Dim myPostGiSDB As New pelrito.clsJFLtoPostGIS
        If sJFL = "" Then
            iRet = myPostGiSDB.SimpleQuery(myExternalDB.sSourceFile, myExternalDB.sSourceTable, sQuery)
        Else
            iRet = myPostGiSDB.RebuildJFLfromPostGISDBquery(myExternalDB.sSourceFile, myExternalDB.sSourceTable, myExternalDB.sClass, sQuery, sJFL)
        End If
        Return iRet
    End Function

    ''' <summary>
    ''' ESRI sources support only the JFL form. With an empty JFL path nothing runs and 0 is
    ''' returned, so PerformConnectionTest reports 0 for them.
    ''' </summary>
    Private Function PerformESRIQuery(myExternalDB As welsaRioSourceDefinition, sQuery As String, sJFL As String) As Integer
        Dim iRet As Integer = 0
        Dim myMXD As New pelrito.clsJFLtoMXD
        If sJFL <> "" Then
            iRet = myMXD.ConvertMXDtoJFL(myExternalDB.sSourceFile, myExternalDB.sSourceTable, myExternalDB.sClass, sQuery, sJFL)
        End If
        Return iRet
    End Function

    ''' <summary>
    ''' Runs the saved query's SQL exactly as stored, with no placeholder expansion, against its
    ''' data source and writes the rows to sJFL. It uses the same geometry-format rule as
    ''' PerformOLEDBQuery. Returns 0 for a missing query or data source, otherwise the count from
    ''' RebuildJFLfromDBquery.
    ''' </summary>
    Private Function FetchNextAssignment(clsQuery As welsaRioSourceQueries, sJFL As String) As Integer
        If clsQuery Is Nothing Then Return 0
        Dim myDataSource As welsaRioSourceDefinition = LoadIndividualDataSource(clsQuery.sDataSource)
        If myDataSource Is Nothing Then Return 0
        Dim myDB As New pelritoDBaccess(myDataSource.sSourceFile)
        Dim sSQL As String = clsQuery.sQuery
        Dim sGeom = "WKT"
        If myDataSource.sSourceGeometry.Contains(",") Then
            If myDataSource.sSourceGeometry.Contains("Lat") Then
                sGeom = "LAT,LNG"
            Else
                sGeom = "E,N"
            End If
        End If

        Dim iResult As Integer = myDB.RebuildJFLfromDBquery(sJFL, sSQL, myDataSource.sClass, sGeom)

        Return iResult
    End Function

    ''' <summary>
    ''' Sets Sent to "Y" on the row whose FOID column equals the job ID, in the data source's table.
    ''' </summary>
    Private Function SetJobIDasSent(sDataSource As String, sJobID As String) As Boolean
        Dim myDataSource As welsaRioSourceDefinition = LoadIndividualDataSource(sDataSource)
        Dim myDB As New pelritoDBaccess(myDataSource.sSourceFile)
        Return myDB.UpdateSingleField(myDataSource.sSourceTable, myDataSource.sSourceFOID, sJobID, "Sent", "Y", True)
    End Function


    ''' <summary>
    ''' Fetches the next assignment with the named query and writes it, with a job header, into the
    ''' inspector's Outbox folder as "&lt;data source&gt;-&lt;job ID&gt;.JFL". It then marks the job
    ''' as sent. Inspector and job ID are read from the fetched JFL text. Returns the file name
    ''' without extension, or "" when nothing was fetched.
    ''' </summary>
    Public Function BuildNextAssignment(sAssignmentQuery As String) As String
        Dim clsQuery As welsaRioSourceQueries = LoadIndividualQuery(sAssignmentQuery)
        Dim sJFL As String = pelritoUtils.GetTempFolder() & "\NextAssignment.JFL"
        Dim iFetch As Integer = FetchNextAssignment(clsQuery, sJFL)
        ' This return also covers an unknown query name, because FetchNextAssignment returns 0 for
        ' Nothing. clsQuery is therefore never used below when it is missing.
        If iFetch < 1 Then Return ""
        Dim sNextAssignment As String = pelritoUtils.ReadCompleteFile(sJFL)
        Dim sInspector As String = pelritoUtils.ExtractJSONfield("Inspector", sNextAssignment)
        Dim sJobID As String = pelritoUtils.ExtractJSONfield("_FOID", sNextAssignment)
        Dim sOutboxFolder As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\Outbox\" & sInspector
        Dim sJFLfilename As String = clsQuery.sDataSource & "-" & sJobID
        Dim sAutoAssign As String = pelritoUtils.GetConfigSetting("AUTOASSIGNFEATURELIST")
        IO.Directory.CreateDirectory(sOutboxFolder)
        Dim sHeader As String = ExportHelper.mkJobHeader(sJFLfilename, sInspector)
        If sAutoAssign <> "" Then
            ' The header has to end with a two-character "}," that is cut off and written again
            ' after the added FeatureList entry. Example: a header ending "...}," becomes
            ' "...,FeatureList:"<list>"},".
            sHeader = sHeader.Substring(0, sHeader.Length - 2) & ",FeatureList:""" & sAutoAssign & """},"
        End If
        pelritoUtils.WriteCompleteFile(sOutboxFolder & "\" & sJFLfilename & ".JFL", sHeader & Environment.NewLine & sNextAssignment)
        ' The job is marked as sent only after its file has been written to the outbox.
        SetJobIDasSent(clsQuery.sDataSource, sJobID)
        Return sJFLfilename
    End Function

    ''' <summary>
    ''' Runs one query, or several joined with "||" over one kept connection, and returns the text
    ''' of the last non-empty one; earlier results are discarded. Because "||" is turned into a tab
    ''' before splitting, a tab inside a query also separates queries. Any exception is shown with
    ''' the failing SQL and yields an empty string.
    ''' </summary>
    Private Function PerformOLEDBQueryWithResults(myExternalDB As welsaRioSourceDefinition, sQuery As String) As String
        Dim sResults As String = ""
        Try
            Dim myDB As New pelritoDBaccess(myExternalDB.sSourceFile)
            If sQuery.Contains("||") Then
                sQuery = sQuery.Replace("||", Chr(9))
                Dim lQueries() As String = sQuery.Split(Chr(9))
                myDB.KeepConnect(True)
                Try
                    For Each sSingleQuery As String In lQueries
                        If sSingleQuery <> "" Then
                            sResults = myDB.Query(sSingleQuery)
                        End If
                    Next
                Finally
                    myDB.KeepConnect(False)
                End Try
            Else
                sResults = myDB.Query(sQuery)
            End If
        Catch err As Exception
            pelritoUtils.ShowError("Query Errored:" & err.Message & Environment.NewLine & sQuery)
            Return ""
        End Try
        Return sResults
    End Function


    ''' <summary>
    ''' Handles "||" the same way as PerformOLEDBQueryWithResults, running each part through
    ''' clsJFLtoPostGIS with ":" as the last argument. There is no exception handling in this
    ''' function, so errors reach the caller.
    ''' </summary>
    Private Function PerformPostGISQueryWithResults(myExternalDB As welsaRioSourceDefinition, sQuery As String) As String
        Dim sResults As String = ""
        Dim myMSSQL As New pelritoDBaccess(myExternalDB.sSourceFile)
        Dim myPostDB As New pelrito.clsJFLtoPostGIS
        If sQuery.Contains("||") Then
            sQuery = sQuery.Replace("||", Chr(9))
            Dim lQueries() As String = sQuery.Split(Chr(9))
            For Each sSingleQuery As String In lQueries
                If sSingleQuery <> "" Then
                    sResults = myPostDB.Query(myExternalDB.sSourceFile, myExternalDB.sSourceTable, sSingleQuery, ":")
                End If
            Next
        Else
            sResults = myPostDB.Query(myExternalDB.sSourceFile, myExternalDB.sSourceTable, sQuery, ":")
        End If
        Return sResults
    End Function

    ''' <summary>
    ''' Labels a visit date with a year count from 2014 and a quarter, with quarters starting in
    ''' September: Sep–Nov is Q1, Dec–Feb Q2, Mar–May Q3, Jun–Aug Q4. January to August are counted
    ''' with the year of the previous September. Example: October 2016 gives "Y2Q1" and February
    ''' 2017 gives "Y2Q2". Any date in 2014 or earlier gives "UNK".
    ''' </summary>
    Private Function CalcPeriod(dtVisted As Date)
        Dim sPeriod As String = "UNK"
        Dim iYear As Integer = dtVisted.Year - 2014
        Dim iMonth As Integer = dtVisted.Month
        If iYear > 0 Then
            If iMonth = 9 Or iMonth = 10 Or iMonth = 11 Then
                sPeriod = "Y" & iYear & "Q1"
            End If
            If iMonth = 12 Then
                sPeriod = "Y" & iYear & "Q2"
            End If
            If iMonth = 1 Or iMonth = 2 Then
                sPeriod = "Y" & iYear - 1 & "Q2"
            End If
            If iMonth = 3 Or iMonth = 4 Or iMonth = 5 Then
                sPeriod = "Y" & iYear - 1 & "Q3"
            End If
            If iMonth = 6 Or iMonth = 7 Or iMonth = 8 Then
                sPeriod = "Y" & iYear - 1 & "Q4"
            End If
        End If
        Return sPeriod
    End Function

    ''' <summary>
    ''' Adds computed fields to every line of a JFL in place. The file is read completely before the
    ''' StreamWriter opens the same path and truncates it, so the lines are rewritten from memory.
    ''' </summary>
    Private Sub InsertComboFieldIntoData(sJFL As String, sComboFunction As String)
        ' Sets AnyDefect to "True" when Gully_Trapped is "YES", or when any other listed field
        ' holds something other than empty, NONE or NA. Lines with no defect are written back
        ' unchanged.
        If sComboFunction = "AnyDefect" Then
            Dim lDefectFields() As String = "Gully_Trapped,Gully_Defect_Lid,Gully_Defect_Pot,Gully_Defect_Blockage".Split(","c)
            Dim lines() As String = System.IO.File.ReadAllLines(sJFL)

            Dim objWriter As New System.IO.StreamWriter(sJFL)
            For Each sLine As String In lines
                Dim sDefect As String = ""
                For Each sField As String In lDefectFields

                    Dim sValue = pelritoUtils.ExtractJSONfield(sField, sLine)
                    If sField = "Gully_Trapped" Then
                        If sValue = "YES" Then
                            sDefect = "True"
                        End If
                    Else
                        If sValue <> "" And sValue <> "NONE" And sValue <> "NA" Then
                            sDefect = "True"
                        End If
                    End If
                Next
                If sDefect <> "" Then
                    sLine = pelritoUtils.ReplaceJSONfield("AnyDefect", sDefect, sLine)
                End If
                objWriter.WriteLine(sLine)
            Next
            objWriter.Close()
        ElseIf sComboFunction.StartsWith("CalcAge") Then
            ' The setting "CalcAge,<field>" names the date field, for example "CalcAge,VisitDate".
            ' Age is the number of days from that date to today, rounded by CInt, and Period comes
            ' from CalcPeriod. An empty date is taken as 01/01/2000.
            Dim sFieldName As String = pelritoUtils.getCSVField(1, sComboFunction, ",")
            Dim lines() As String = System.IO.File.ReadAllLines(sJFL)

            Dim objWriter As New System.IO.StreamWriter(sJFL)
            For Each sLine As String In lines

                Dim sValue = pelritoUtils.ExtractJSONfield(sFieldName, sLine)
                If sValue = "" Then
                    sValue = "01/01/2000"
                End If
                Dim dtVisited As Date = pelritoUtils.ToDate(sValue)
                Dim iAge As Integer = CInt(Date.Today.Subtract(dtVisited).TotalDays)
                sLine = pelritoUtils.ReplaceJSONfield("Age", iAge.ToString, sLine)
                Dim sPeriod As String = CalcPeriod(dtVisited)
                sLine = pelritoUtils.ReplaceJSONfield("Period", sPeriod, sLine)
                objWriter.WriteLine(sLine)
            Next
            objWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Routes a query by source type and returns its count, or -1 for "internal" and unrecognised
    ''' types. When the class has a CALCULATIONFIELD setting and a JFL path was given, computed
    ''' fields are added to that file afterwards.
    ''' </summary>
    Private Function GenericPerformSourceQuery(myExternalDB As welsaRioSourceDefinition, sQuery As String, sJFL As String) As Integer
        Dim iRet As Integer = -1
        If myExternalDB.sSourceType = "internal" Then
            Return iRet
        End If
        If myExternalDB.sSourceType = "ACCESS" Then
            iRet = PerformOLEDBQuery(myExternalDB, sQuery, sJFL)
        End If
        If myExternalDB.sSourceType = "SQL" Then
            iRet = PerformOLEDBQuery(myExternalDB, sQuery, sJFL)
        End If
        If myExternalDB.sSourceType = "ORACLE" Then
            iRet = PerformOLEDBQuery(myExternalDB, sQuery, sJFL)
        End If
        If myExternalDB.sSourceType = "SQLITE" Then
            iRet = PerformOLEDBQuery(myExternalDB, sQuery, sJFL)
        End If
        If myExternalDB.sSourceType = "POSTGIS" Then
            iRet = PerformPostGISQuery(myExternalDB, sQuery, sJFL)
        End If
        If myExternalDB.sSourceType = "ESRI" Then
            iRet = PerformESRIQuery(myExternalDB, sQuery, sJFL)
        End If
        Dim sComboField As String = pelritoUtils.GetDataSourceExtentedSetting(myExternalDB.sClass, "CALCULATIONFIELD")
        If sComboField <> "" AndAlso sJFL <> "" Then
            InsertComboFieldIntoData(sJFL, sComboField)
        End If
        Return iRet
    End Function


    ''' <summary>
    ''' Returns result text for database and PostGIS sources. ESRI, "internal" and any other type
    ''' give an empty string.
    ''' </summary>
    Private Function GenericPerformQueryWithResults(myExternalDB As welsaRioSourceDefinition, sQuery As String) As String
        Dim sResults As String = ""
        If myExternalDB.sSourceType = "ACCESS" Then
            sResults = PerformOLEDBQueryWithResults(myExternalDB, sQuery)
        End If
        If myExternalDB.sSourceType = "SQL" Then
            sResults = PerformOLEDBQueryWithResults(myExternalDB, sQuery)
        End If
        If myExternalDB.sSourceType = "ORACLE" Then
            sResults = PerformOLEDBQueryWithResults(myExternalDB, sQuery)
        End If
        If myExternalDB.sSourceType = "SQLITE" Then
            sResults = PerformOLEDBQueryWithResults(myExternalDB, sQuery)
        End If
        If myExternalDB.sSourceType = "POSTGIS" Then
            sResults = PerformPostGISQueryWithResults(myExternalDB, sQuery)
        End If
        Return sResults
    End Function


    ''' <summary>
    ''' Example: a lower-left X of 1234.56 replaces &lt;lx&gt; with "1234.6". Every value is
    ''' formatted with one decimal using the current culture's separator.
    ''' </summary>
    Private Function ReplaceStandardFields(sExpandedQuery As String) As String
        sExpandedQuery = sExpandedQuery.Replace("<lx>", _rectScreen.pLL.X.ToString("0.0"))
        sExpandedQuery = sExpandedQuery.Replace("<ly>", _rectScreen.pLL.Y.ToString("0.0"))
        sExpandedQuery = sExpandedQuery.Replace("<ux>", _rectScreen.pUR.X.ToString("0.0"))
        sExpandedQuery = sExpandedQuery.Replace("<uy>", _rectScreen.pUR.Y.ToString("0.0"))
        Return sExpandedQuery
    End Function

    ''' <summary>
    ''' Example: it's becomes 'it''s', with apostrophes doubled and outer quotes added.
    ''' </summary>
    Private Function sqlTextDelim(sText As String) As String
        Return "'" & sText.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' When VALIDATEFOIDFIELD is set, rows with a null FOID get that setting's text as their FOID.
    ''' The text goes into the SQL unquoted, so it is treated as an SQL expression. The update runs
    ''' only when the count query, read as "name:value", finds at least one such row.
    ''' </summary>
    Private Sub ValidateFOIDs(sSourceName As String, sSourceTable As String, sFOIDField As String)
        Dim sFOIDprefix As String = pelritoUtils.GetConfigSetting("VALIDATEFOIDFIELD")
        If sFOIDprefix = "" Then
            Return
        End If
        Dim sCountSQL As String = "SELECT Count(*) FROM " & sSourceTable & " WHERE " & sFOIDField & " IS NULL"
        Dim sResults As String = SimpleQueryWithResults(sSourceName, sCountSQL)
        Dim iNumAffected As Integer = pelritoUtils.getCSVFieldI(1, sResults, ":")
        If iNumAffected <= 0 Then
            Return
        End If
        Dim sSQL As String = "UPDATE " & sSourceTable & " SET " & sFOIDField & "=" & sFOIDprefix & " WHERE " & sFOIDField & " IS NULL"
        SimpleQueryWithResults(sSourceName, sSQL)
    End Sub


    ''' <summary>
    ''' Expands a saved query for its data source and runs it. &lt;FORMFIELDS&gt; becomes "&lt;FOID
    ''' field&gt;,&lt;geometry setting&gt;,*", &lt;DATASOURCE&gt; becomes the table, parameters are
    ''' substituted or appended, screen placeholders are filled, and null FOIDs are given values
    ''' before GenericPerformSourceQuery runs the SQL. Returns -1, with a message box when the data
    ''' source is missing or unnamed.
    ''' </summary>
    Public Function PerformQuery(sName As String, sParams As List(Of String), sJFL As String) As Integer
        Dim myQuery As welsaRioSourceQueries = LoadIndividualQuery(sName)
        If myQuery Is Nothing Then
            Return -1
        ElseIf myQuery.sDataSource = "" Then
            MsgBox("No DataSource in Query")
            Return -1
        End If
        Dim myExternalDB As welsaRioSourceDefinition = LoadIndividualDataSource(myQuery.sDataSource)
        If myExternalDB Is Nothing Then
            MsgBox("No Such DataSource:" & myQuery.sDataSource)
            Return -1
        End If
        Dim sExpandedQuery As String = myQuery.sQuery
        Dim sFormFields As String = myExternalDB.sSourceFOID & "," & myExternalDB.sSourceGeometry & ",*"
        sExpandedQuery = sExpandedQuery.Replace("<FORMFIELDS>", sFormFields)
        sExpandedQuery = sExpandedQuery.Replace("<DATASOURCE>", myExternalDB.sSourceTable)
        If sParams.Count > 0 Then
            ' Query text that already contains WHERE, in any case, is treated as holding <name>
            ' placeholders. Otherwise the parameters form a new WHERE clause.
            If sExpandedQuery.ToUpper.Contains("WHERE") Then
                'easy case - where clause in the query -so replace the params
                For Each sParam As String In sParams
                    ' Each param is "name:value". A quoted placeholder '<name>' is replaced by the
                    ' value quoted again with sqlTextDelim. A bare <name> becomes the quoted
                    ' value, or, for a value such as "> 5", the operator followed by '5'.
                    Dim sPlaceholder As String = "<" & pelritoUtils.getCSVField(0, sParam, ":") & ">"
                    Dim sValue As String = pelritoUtils.getCSVField(1, sParam, ":")
                    If sExpandedQuery.Contains("'" & sPlaceholder & "'") Then
                        sExpandedQuery = sExpandedQuery.Replace("'" & sPlaceholder & "'", sqlTextDelim(sValue))
                    End If
                    If sValue.StartsWith(">") Or sValue.StartsWith("<") Then
                        sExpandedQuery = sExpandedQuery.Replace(sPlaceholder, pelritoUtils.getCSVField(0, sValue, " ") & sqlTextDelim(pelritoUtils.getCSVField(1, sValue, " ")))
                    Else
                        sExpandedQuery = sExpandedQuery.Replace(sPlaceholder, sqlTextDelim(sValue))
                    End If
                Next
            Else
                'need to add the where clause - also more complex
                sExpandedQuery &= " WHERE "
                ' Example: params "Type:Gully" and "Depth:> 2" append " WHERE Type='Gully' AND
                ' Depth>'2'". Comparison values are always quoted.
                Dim iParam As Integer = 0
                For Each sParam As String In sParams
                    Dim sValue As String = pelritoUtils.getCSVField(1, sParam, ":")
                    If sValue.StartsWith(">") Or sValue.StartsWith("<") Then
                        sExpandedQuery &= pelritoUtils.getCSVField(0, sParam, ":") & pelritoUtils.getCSVField(0, sValue, " ") & sqlTextDelim(pelritoUtils.getCSVField(1, sValue, " "))
                    Else
                        sExpandedQuery &= pelritoUtils.getCSVField(0, sParam, ":") & "=" & sqlTextDelim(pelritoUtils.getCSVField(1, sParam, ":"))
                    End If
                    If iParam < sParams.Count - 1 Then 'need to add an AND 
                        sExpandedQuery &= " AND "
                    End If
                    iParam += 1
                Next
                If sExpandedQuery.Contains("PORTALFILTER") Then
                    'means we need to insert just before the where clause
                    sExpandedQuery = sExpandedQuery.Replace(" WHERE ", " AND ")
                    ' Example: "SELECT * FROM t PORTALFILTER Owner='x'" with an appended " WHERE
                    ' Type='Gully'" becomes "SELECT * FROM t WHERE Owner='x' AND Type='Gully'".
                    ' Every " WHERE " in the text is turned into " AND " first.
                    sExpandedQuery = sExpandedQuery.Replace(" PORTALFILTER ", " WHERE ")
                End If
            End If
        End If
        If sExpandedQuery.Contains("<lx>") Then
            'replace the screen coords
            sExpandedQuery = ReplaceStandardFields(sExpandedQuery)
        End If
        ' This issues an UPDATE on the source table before the query itself runs, whatever the
        ' query is.
        ValidateFOIDs(myExternalDB.sClass, myExternalDB.sSourceTable, myExternalDB.sSourceFOID)
        Return GenericPerformSourceQuery(myExternalDB, sExpandedQuery, sJFL)
    End Function

    ''' <summary>
    ''' Runs caller-supplied SQL as given, with no placeholder expansion. The data source name has
    ''' to exist in K-Sources.TXT.
    ''' </summary>
    Public Function PerformQueryOnDataSource(sDataSource As String, sSQL As String, sJFL As String) As Integer
        Dim myExternalDB As welsaRioSourceDefinition = LoadIndividualDataSource(sDataSource)
        Return GenericPerformSourceQuery(myExternalDB, sSQL, sJFL)
    End Function

    ''' <summary>
    ''' Runs a row count on the source table with no JFL, so the result is SimpleQuery's return
    ''' value for database sources. An unknown source name leaves myExternalDB as Nothing. The
    ''' resulting exception is caught like any connection failure, giving -1 and the message.
    ''' </summary>
    Public Function PerformConnectionTest(sSourceName As String, ByRef sErrorMsg As String) As Integer
        Try
            Dim myExternalDB As welsaRioSourceDefinition = LoadIndividualDataSource(sSourceName)
            Dim sSQL As String = "SELECT count(*) from " & myExternalDB.sSourceTable
            Return GenericPerformSourceQuery(myExternalDB, sSQL, "")
        Catch ex As Exception
            sErrorMsg = ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Rewrites K-Sources.TXT from the list in the key layout CompileListofCommitableFeatures
    ''' reads, each block ending in "}," and a blank line. Values are written between double quotes
    ''' without escaping, so they must not contain a double quote or "}" if they are to read back
    ''' intact.
    ''' </summary>
    Private Function SaveAllSources(sListOfSources As List(Of DesktopExternalDataSource.welsaRioSourceDefinition)) As Boolean
        Dim sFilename As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\K-Sources.TXT"
        Dim sCombinedFile As String = ""
        For Each myExternal As welsaRioSourceDefinition In sListOfSources
            Dim sJSON As String = "{" & Environment.NewLine
            sJSON &= "CLASS:""" & myExternal.sClass & """," & Environment.NewLine
            sJSON &= "SOURCETYPE:""" & myExternal.sSourceType & """," & Environment.NewLine
            sJSON &= "SOURCEFILE:""" & myExternal.sSourceFile & """," & Environment.NewLine
            sJSON &= "SOURCETABLE:""" & myExternal.sSourceTable & """," & Environment.NewLine
            sJSON &= "SOURCEFOID:""" & myExternal.sSourceFOID & """," & Environment.NewLine
            sJSON &= "SOURCEGEOMETRY:""" & myExternal.sSourceGeometry & """," & Environment.NewLine
            sJSON &= "SOURCEHISTORY:""" & myExternal.sHistoryFields & """," & Environment.NewLine
            sJSON &= "SOURCEINSPECTION:""" & myExternal.sLatestInspectionDetails & """," & Environment.NewLine
            sJSON &= "SOURCESSL:""" & IIf(myExternal.bSSL, "1", "0") & """," & Environment.NewLine

            sJSON &= "SOURCEAUTOPUBLISH:""" & IIf(myExternal.bAutoPublish, "1", "0") & """," & Environment.NewLine
            sJSON &= "SOURCEISAUTOQUERY:""" & IIf(myExternal.bIsAutoQuery, "1", "0") & """," & Environment.NewLine

            sJSON &= "SOURCEINSERT:""" & myExternal.sSourceINSERT & """," & Environment.NewLine
            sJSON &= "IS3D:""" & IIf(myExternal.bIs3d, "1", "0") & """," & Environment.NewLine

            sJSON &= "}," & Environment.NewLine & Environment.NewLine
            sCombinedFile &= sJSON
        Next
        pelritoUtils.WriteCompleteFile(sFilename, sCombinedFile)
        Return True
    End Function

    ''' <summary>
    ''' Updates every definition whose class matches exactly, or appends a new one, and then
    ''' rewrites the whole file. bSSL is not a parameter, so an existing entry keeps its SSL flag
    ''' and a new one gets False.
    ''' </summary>
    Public Function SaveConnectionDetails(sClass As String, sType As String, sFile As String, sTable As String, sFoidField As String, sGeomFields As String, sHistoryFields As String, sLatestInspectionDetails As String, bAutoPublish As Boolean, bIsAutoQuery As Boolean, sINSERTSyntax As String, b3D As Boolean) As Boolean
        Dim bFound As Boolean = False
        Dim lList As List(Of welsaRioSourceDefinition) = CompileListofCommitableFeatures()
        For Each myExternal As welsaRioSourceDefinition In lList
            If myExternal.sClass = sClass Then
                myExternal.sSourceType = sType
                myExternal.sSourceFile = sFile
                myExternal.sSourceTable = sTable
                myExternal.sSourceFOID = sFoidField
                myExternal.sSourceGeometry = sGeomFields
                myExternal.sHistoryFields = sHistoryFields
                myExternal.sLatestInspectionDetails = sLatestInspectionDetails
                myExternal.bAutoPublish = bAutoPublish
                myExternal.bIsAutoQuery = bIsAutoQuery
                myExternal.sSourceINSERT = sINSERTSyntax
                myExternal.bIs3d = b3D
                bFound = True
            End If
        Next
        If bFound = False Then
            Dim myExternal As New welsaRioSourceDefinition(sClass)
            myExternal.sSourceType = sType
            myExternal.sSourceFile = sFile
            myExternal.sSourceTable = sTable
            myExternal.sSourceFOID = sFoidField
            myExternal.sSourceGeometry = sGeomFields
            myExternal.sHistoryFields = sHistoryFields
            myExternal.sSourceINSERT = sINSERTSyntax
            myExternal.sLatestInspectionDetails = sLatestInspectionDetails
            myExternal.bAutoPublish = bAutoPublish
            myExternal.bIsAutoQuery = bIsAutoQuery
            myExternal.bIs3d = b3D
            lList.Add(myExternal)
        End If
        If SaveAllSources(lList) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills &lt;TABLE&gt; and &lt;DATASOURCE&gt; with the source table and &lt;FOIDFIELD&gt; with
    ''' its FOID column before running. An unknown class returns an empty string without running
    ''' anything. RemoveDeletes, CreateNewIDs and ValidateFOIDs build their SQL around these
    ''' placeholders.
    ''' </summary>
    Public Function SimpleQueryWithResults(sSourceName As String, sSQL As String) As String
        Dim myExternalDB As welsaRioSourceDefinition = LoadIndividualDataSource(sSourceName)
        If myExternalDB Is Nothing Then
            Return ""
        End If
        sSQL = sSQL.Replace("<TABLE>", myExternalDB.sSourceTable)
        sSQL = sSQL.Replace("<DATASOURCE>", myExternalDB.sSourceTable)
        sSQL = sSQL.Replace("<FOIDFIELD>", myExternalDB.sSourceFOID)
        Return GenericPerformQueryWithResults(myExternalDB, sSQL)
    End Function

    ''' <summary>
    ''' Call this before PerformQuery for queries that use &lt;lx&gt;, &lt;ly&gt;, &lt;ux&gt; or
    ''' &lt;uy&gt;. The values persist for later queries on this instance.
    ''' </summary>
    Public Sub SetScreenParameters(lx As Double, ly As Double, ux As Double, uy As Double)
        _rectScreen.pLL.X = lx
        _rectScreen.pLL.Y = ly
        _rectScreen.pUR.X = ux
        _rectScreen.pUR.Y = uy
    End Sub

    ''' <summary>
    ''' Returns the flag set by CommitSingleOLEDBRow. CommitAll does not reset it, so it covers
    ''' every commit made with this instance.
    ''' </summary>
    Public Function AnyErrors() As Boolean
        Return _bSomeErrors
    End Function

End Class
