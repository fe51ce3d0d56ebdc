Imports pelritoDesktopCoordSys

Partial Public Class pelritoDBaccess

    ''' <summary>
    ''' The database path or name. Its extension or prefix decides the provider in Connect, and it
    ''' is also tested directly in SQLAccessDate.
    ''' </summary>
    Dim _sDB As String
    ''' <summary>
    ''' The single connection every method uses. Connect replaces it with a new one on each call,
    ''' and most methods close it before returning.
    ''' </summary>
    Dim _pelritoCN As pelritoConnection = Nothing
    ''' <summary>
    ''' When True, CreateNewRow, UpdateSingleField, Query and SimpleQuery reuse the open connection
    ''' and leave it open. All other methods still call Connect and Close, which replaces the kept
    ''' connection.
    ''' </summary>
    Dim _bConnectionKeptOpen As Boolean = False
    ''' <summary>
    ''' Set by Connect for accdb, .db, mdb and .sqlconnection sources, where mkSQLSafe then brackets
    ''' every field name.
    ''' </summary>
    Dim _bForceSQLSafeNames As Boolean = False
    ''' <summary>
    ''' Set by Connect: 1 accdb, 2 .db, 3 POSTGRES prefix, 4 mdb, 5 csv, 6 .sqlconnection, 7
    ''' .oracleconnection, 8 .sqlite. It stays 0 before the first Connect and keeps its old value
    ''' when no branch matches. UpdateSingleField and EnsureColumnInPlace branch on it.
    ''' </summary>
    Dim _iDBSourceType As Integer = 0
    Dim _bFullLogging As Boolean = False

    ''' <summary>
    ''' An empty name falls back to the accdb file in the desktop data folder, or to the sqlite file
    ''' beside it when the accdb does not exist. The sqlite path is kept even if that file is absent
    ''' too. No connection is opened here.
    ''' </summary>
    Public Sub New(sDB As String)
        _sDB = sDB
        If _sDB = "" Then
            _sDB = GetMyDaldarixDesktopDataFolder() & "\K-DB.accdb"
            If System.IO.File.Exists(_sDB) = False Then
                _sDB = GetMyDaldarixDesktopDataFolder() & "\K-DB.sqlite"
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tests run in order and the first match wins. A path such as C:\a.db\f.sqlite matches .DB
    ''' before .sqlite. When nothing matches, an empty connection string is still passed on. Only an
    ''' exception from the pelritoConnection constructor makes this return False.
    ''' </summary>
    Private Function Connect() As Boolean
        Dim sCNstring As String = ""
        _bForceSQLSafeNames = False
        If _sDB.ToUpper.Contains("ACCDB") Then
            _bForceSQLSafeNames = True
            sCNstring = "Provider = Microsoft.ACE.OLEDB.12.0;Data Source=" & _sDB & ";Persist Security Info=False;"
            _iDBSourceType = 1
        ElseIf _sDB.ToUpper.Contains(".DB") Then
            _bForceSQLSafeNames = True
            sCNstring = "Provider = Microsoft.ACE.OLEDB.12.0;Data Source=" & _sDB & ";Persist Security Info=False;"
            _iDBSourceType = 2
        ElseIf _sDB.ToUpper.StartsWith("POSTGRES") Then
            sCNstring = "Provider = Microsoft.ACE.OLEDB.12.0;Data Source=" & _sDB & ";Persist Security Info=False;"
            _iDBSourceType = 3
        ElseIf _sDB.ToUpper.Contains("MDB") Then
            _bForceSQLSafeNames = True
            sCNstring = "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;Jet OLEDB:Database Locking Mode=1;Jet OLEDB:Database Password=;Data Source='" & _sDB & "';Password=;Jet OLEDB:Engine Type=5;Jet OLEDB:Global Bulk Transactions=1;Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;Mode=Share Deny None;Jet OLEDB:New Database Password=;Jet OLEDB:Create System Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;Jet OLEDB:Encrypt Database=False"
            _iDBSourceType = 4
        ElseIf _sDB.ToUpper.Contains("CSV") Then
            ' The text driver is given the folder that holds the file, not the file itself.
            ' HDR=Yes takes the column names from the first line.
            sCNstring = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.IO.Path.GetDirectoryName(_sDB) & "\;Extended Properties=""text;HDR=Yes;FMT=Delimited"""
            _iDBSourceType = 5
        ElseIf _sDB.ToUpper.Contains(".SQLCONNECTION") Then
            _bForceSQLSafeNames = True
            ' The .sqlconnection file holds server;catalogue;username;password. A blank username
            ' switches to Windows integrated security, and the password is then ignored.
            Dim sCN As String = ReadCompleteFile(_sDB)
            Dim sServer As String = getCSVField(0, sCN, ";")
            Dim sCatalogue As String = getCSVField(1, sCN, ";")
            Dim sUsername As String = getCSVField(2, sCN, ";")
            Dim sPassword As String = getCSVField(3, sCN, ";")
            If sUsername <> "" Then
                sCNstring = "Provider=sqloledb;Data Source=" & sServer & ";Initial Catalog=" & sCatalogue & ";User Id=" & sUsername & ";Password=" & sPassword & ";"
            Else
                sCNstring = "Provider=sqloledb;Data Source=" & sServer & ";Initial Catalog=" & sCatalogue & ";Integrated Security=SSPI;"
            End If
            _iDBSourceType = 6
        ElseIf _sDB.ToUpper.Contains(".ORACLECONNECTION") Then
            ' The .oracleconnection file holds server;username;password;provider. A blank provider
            ' defaults to OraOLEDB.Oracle.
            Dim sCN As String = ReadCompleteFile(_sDB)
            Dim sServer As String = getCSVField(0, sCN, ";")
            Dim sUsername As String = getCSVField(1, sCN, ";")
            Dim sPassword As String = getCSVField(2, sCN, ";")
            Dim sProvider As String = getCSVField(3, sCN, ";")
            If sProvider = "" Then
                sProvider = "OraOLEDB.Oracle"
            End If
            sCNstring = "Provider=" & sProvider & ";Data Source=" & sServer & ";User Id=" & sUsername & ";Password=" & sPassword & ";"
            _iDBSourceType = 7
        ElseIf _sDB.ToLower.Contains(".sqlite") Then
            sCNstring = "Data Source=" & _sDB & "; Version=3"
            _iDBSourceType = 8
        End If
        Try
            _pelritoCN = New pelritoConnection(sCNstring)
        Catch ex As Exception
            ShowError("CONNECT FAIL:" & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Access date literals are wrapped in #. For a sqlite file the same text is quoted instead, so
    ''' 5 March 2021 14:07 gives #2021-03-05 14:07:00# or '2021-03-05 14:07:00'. Every date filter
    ''' in this class is built through this method.
    ''' </summary>
    Public Function SQLAccessDate(dt As DateTime) As String
        Dim sResult As String = "#" & dt.ToString("yyyy-MM-dd HH:mm:ss") & "#"
        If _sDB.ToLower.Contains(".sqlite") Then
            sResult = sResult.Replace("#", "'")
        End If
        Return sResult
    End Function

    'WEB SERVICE ACCESS TO DB.
    'Reads the JFL file from the DB.
    Public Function RebuildJFLfromDB(sFile As String, sClass As String, dtLower As DateTime, dtUpper As DateTime, sUser As String, sJOB As String, bOnlyNotExported As Boolean) As Integer
        ' Each filter appends its condition followed by ' AND '. Those trailing five characters
        ' are cut once at the end, so any combination of filters, including none, gives a valid
        ' WHERE clause.
        Dim sWHERE As String = ""
        Dim sSQL As String = "SELECT foid,attribs,job FROM tblFeatures"

        Dim bCommitJobNames As Boolean = False
        If GetConfigSetting("COMMITJOBNAMES") = "1" Then
            bCommitJobNames = True
        End If

        If sClass <> "" Then
            sWHERE &= "class='" & Replace(sClass, "'", "''") & "' AND "
        End If
        ' A year of 1970 or earlier, such as DateTime.MinValue, means there is no lower bound. The
        ' upper bound below works the same way.
        If dtLower.Year > 1970 Then
            sWHERE &= "editted>" & SQLAccessDate(dtLower) & " AND "
        End If
        If dtUpper.Year > 1970 Then
            sWHERE &= "editted<" & SQLAccessDate(dtUpper) & " AND "
        End If
        If sUser <> "" Then
            sWHERE &= "username='" & Replace(sUser, "'", "''") & "' AND "
        End If
        If sJOB <> "" Then
            ' The job is bound as @p0 through the second argument to initReader. The other text
            ' values are inlined with their apostrophes doubled.
            sWHERE &= "job=@p0 AND "
        End If
        If bOnlyNotExported = True Then
            ' When the output path contains that marker text, the archive flag is tested instead
            ' of the exported flag.
            If sFile.Contains("BRIRERA") Then
                sWHERE &= "archive<>1 AND "
            Else
                sWHERE &= "exported<>1 AND "
            End If
        End If

        If sWHERE <> "" Then
            ' With only a class filter, "class='A' AND " is 14 characters and Substring(0, 9)
            ' leaves class='A'.
            sSQL &= " WHERE " & sWHERE.Substring(0, sWHERE.Length - 5)
        End If
        If Connect() = False Then
            Return -1
        End If
        ' A failed reader returns -1 before the output file is created, so an existing file at
        ' sFile is left untouched.
        If _pelritoCN.initReader(sSQL, sJOB) = False Then
            Return -1
        End If

        Dim iCount As Integer = 0

        ' Created only after the query has succeeded, and replaces any existing file.
        Dim writer As New System.IO.StreamWriter(sFile)
        Dim str As Byte()
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Try
                    Dim sFOID As String
                    sFOID = _pelritoCN.GetString(0)
                    ' The first call, with Nothing, gives the length of the attribs BLOB used to
                    ' size the buffer. The second call fills the buffer, which holds the feature's
                    ' JSON line as UTF-8.
                    ReDim str((_pelritoCN.GetAllBytes(Nothing)) - 1)
                    _pelritoCN.GetAllBytes(str)
                    Dim sJSON As String = System.Text.Encoding.UTF8.GetString(str)
                    ' With COMMITJOBNAMES set to 1, the stored job column overrides the jfl_name
                    ' inside the JSON.
                    If bCommitJobNames Then
                        'WEB uses record-set for JOBNAME.
                        Dim sJOBname As String = _pelritoCN.GetString(2)
                        sJSON = ReplaceJSONfield("jfl_name", sJOBname, sJSON)
                    End If
                    writer.WriteLine(sJSON)
                    iCount += 1
                Catch ex As Exception
                    ' A row that fails is reported in a message box and skipped. The returned
                    ' count covers only the lines written.
                    MsgBox("err:" & ex.Message)
                End Try
            Loop
        End If
        writer.Close()
        _pelritoCN.Close()
        Return iCount
    End Function

    'DB UPDATE FUNCTIONS. Used in normal JFL to DB synchronization.
    Private Function InsertJSONasBLOB(sFOID As String, sJSON As String) As Boolean
        Try
            _pelritoCN.InsertBlob(sFOID, sJSON)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Tries an INSERT first and falls back to an UPDATE only when the error text reports a key
    ''' clash, worded per engine as duplicate, not unique or UNIQUE constraint failed. The UPDATE
    ''' keeps the stored editted date and resets exported to 0, so the feature is picked up for
    ''' export again.
    ''' </summary>
    Private Function InsertOrUpdateHeader(sFOID As String, sClass As String, sUser As String, sJobname As String, sEditted As String) As Boolean
        Dim bUPDATE As Boolean = False

        Dim sSQL As String = ""

        Try
            If sEditted = "" Then
                ' An empty edit date becomes 1/1/1900. CDate parses with the current culture, and
                ' an unparsable date lands in the Catch, where it is logged and fails the header.
                sEditted = "1/1/1900"
            End If
            Dim dtEdit As Date = CDate(sEditted)

            sSQL = "INSERT into tblFeatures (foid,class,username,job,editted,exported) values (" & sqlTextDelim(sFOID) & "," & sqlTextDelim(sClass) & "," & sqlTextDelim(sUser) & "," & sqlTextDelim(sJobname) & "," & SQLAccessDate(dtEdit) & ",0)"
            _pelritoCN.ExecuteNonQuery(sSQL)
        Catch ex As Exception
            If ex.Message.Contains("duplicate") Or ex.Message.Contains("not unique") Or ex.Message.Contains("UNIQUE constraint failed") Then
                bUPDATE = True
            Else
                AddLogEntry("Error Creating Header:" & sSQL & " - " & ex.Message)
                Return False
            End If
        End Try
        If bUPDATE = True Then
            sSQL = "UPDATE tblFeatures set class=" & sqlTextDelim(sClass) & ",username=" & sqlTextDelim(sUser) & ",job=" & sqlTextDelim(sJobname) & ",exported=0 WHERE foid=" & sqlTextDelim(sFOID)
            Try
                _pelritoCN.ExecuteNonQuery(sSQL)
            Catch ex As Exception
                AddLogEntry("Error Updating Header:" & sSQL & " - " & ex.Message)
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans from the top and returns the first non-empty User field. It returns empty when the
    ''' file is missing or no line has that field.
    ''' </summary>
    Private Function FindUserFromJFL(sJFL As String)
        Dim sResult As String = ""
        If System.IO.File.Exists(sJFL) = False Then
            Return ""
        End If

        Dim sReader As New System.IO.StreamReader(sJFL)
        Do While True
            Dim sLine As String = sReader.ReadLine
            If sLine Is Nothing Then
                Exit Do
            End If
            sResult = ExtractJSONfield("User", sLine)
            If sResult <> "" Then
                Exit Do
            End If
        Loop
        sReader.Close()
        Return sResult
    End Function

    ''' <summary>
    ''' When the COMPANY setting starts with the marker text, the name is returned unchanged.
    ''' </summary>
    Private Function GuessOriginalWebTaskName(sJobName As String) As String
        'These IDs come in as J123-24
        If GetConfigSetting("COMPANY").StartsWith("BRIRERA") Then
            Return sJobName
        End If
        'JobIDs can have additional "extracut" suffixes -01, -02, etc.
        'E.g. : PP-Jan17-01
        Dim iPos As Integer = sJobName.IndexOf("-")
        'assume only ONE dash...
        If iPos > 0 Then
            ' IndexOf finds the first dash, so PP-Jan17-01 gives PP, not PP-Jan17. A name that
            ' starts with a dash, at position 0, is kept whole.
            sJobName = sJobName.Substring(0, iPos)
        End If
        Return sJobName
    End Function

    'WEB ONLY requires unique jobIDs. OR can be bypassed by setting the CFG value to 1.
    Private Function GetUniqueJobNumber(sJobFile As String) As String
        ' Searches the whole path, so a ~ in a folder name is found first. C:\jobs\Road~1234.JFL
        ' gives 1234. With no ~, or a ~ at position 0, the result is empty. Fewer than four
        ' characters after the ~ make Substring throw.
        Dim iPos = sJobFile.IndexOf("~")
        If iPos <= 0 Then
            Return ""
        End If
        Return sJobFile.Substring(iPos + 1, 4)
    End Function

    'SIMPLE VERSION.
    Private Function FindOriginalJobName(sJobFile As String) As Object
        Dim sJobNum As String = GetUniqueJobNumber(sJobFile)
        Dim sJFLheader As String = GetJobHeaderLine(sJobFile)
        Dim sJOBname As String = ExtractJSONfield("Name", sJFLheader)
        If sJOBname <> "" Then
            If sJobNum <> "" Then
                'when using a unique webJobID (1234), append it here.
                sJOBname &= "~" & sJobNum
            End If
            Return sJOBname
        End If
        sJOBname = System.IO.Path.GetFileNameWithoutExtension(sJobFile)
        Return sJOBname
    End Function

    ''' <summary>
    ''' Appends one line per call to &lt;WEBMETRICS folder&gt;\&lt;job&gt;.TXT. It does nothing when
    ''' the setting is empty or the folder is missing, so metrics stay optional.
    ''' </summary>
    Private Sub AddWebMaticsSentComment(sJobName As String, sUser As String, iSentCount As Integer)
        Dim sFolder As String = GetConfigSetting("WEBMETRICS")
        If sFolder = "" Then
            Exit Sub
        End If
        If System.IO.Directory.Exists(sFolder) = False Then
            Exit Sub
        End If
        Dim sFile As String = sFolder & "\" & sJobName & ".TXT"
        Dim sText As String = "Sent:" & sJobName & ", FieldUser:" & sUser & ", At:" & StandardDate(Date.Now, True) & ", Records:" & iSentCount.ToString
        AppendToFile(sFile, sText)
    End Sub

    'Updates the joblist history table.
    Public Function UpdateJobCount(sFile As String, sCountField As String, iNewCount As String, sUser As String) As Boolean
        ' The tblJobs row is matched on the file name. The metrics line below uses
        ' FindOriginalJobName, which differs when the header carries a Name. iNewCount is inlined
        ' without quotes, so it has to be numeric text. It is converted to Integer implicitly in
        ' the call below.
        Dim sJOBname As String = System.IO.Path.GetFileNameWithoutExtension(sFile)
        Dim sUpdate As String = "UPDATE tblJobs set " & sCountField & "=" & iNewCount.ToString & " WHERE jobname=" & sqlTextDelim(sJOBname)
        If Connect() = False Then
            Return False
        End If
        _pelritoCN.ExecuteNonQuery(sUpdate)
        _pelritoCN.Close()
        sJOBname = FindOriginalJobName(sFile) 'unique JOB.
        AddWebMaticsSentComment(sJOBname, sUser, iNewCount)
        Return True
    End Function

    ''' <summary>
    ''' Cuts at the first bracket, keeping any space before it: 'Road (2)' gives 'Road ' with a
    ''' trailing space. A bracket at position 0, or no bracket, leaves the name unchanged.
    ''' </summary>
    Private Function RemovePartialSuffix(sJobName As String) As String
        Dim iPos As Integer = sJobName.IndexOf("(")
        If iPos <= 0 Then
            Return sJobName
        End If
        sJobName = sJobName.Substring(0, iPos)
        Return sJobName
    End Function

    ''' <summary>
    ''' Runs a query on _pelritoCN, so the connection must already be open. UpdateJobStatus calls
    ''' this before its Close.
    ''' </summary>
    Private Sub AddWebMaticsRecievedComment(sJobName As String, sUser As String, sStatus As String)
        Dim sFolder As String = GetConfigSetting("WEBMETRICS")
        If sFolder = "" Then
            Exit Sub
        End If
        If System.IO.Directory.Exists(sFolder) = False Then
            Exit Sub
        End If
        'FIND NUMBER OF FEATURES FOR "TaskName"
        sJobName = GuessOriginalWebTaskName(sJobName)
        ' Counts features whose job starts with the shortened task name, so every dash-suffixed
        ' part of the same task is included.
        Dim iFeaturesWithSameName As Integer = _pelritoCN.ExecuteScalar("SELECT Count(*) FROM tblFeatures WHERE job LIKE " & sqlTextDelim(sJobName & "%"))
        sJobName = GuessOriginalWebTaskName(sJobName)
        Dim sFile As String = sFolder & "\" & sJobName & ".TXT"
        Dim sText As String = sStatus & ":" & sJobName & ", FieldUser:" & sUser & ", At:" & StandardDate(Date.Now, True) & ", Records:" & iFeaturesWithSameName.ToString
        AppendToFile(sFile, sText)
    End Sub

    ''' <summary>
    ''' Updates the status row first. When no row matched, or the update threw, it inserts a new
    ''' tblJobs row with the user, the status and the initial job name. A failed Connect returns
    ''' True, the same value as success.
    ''' </summary>
    Public Function UpdateJobStatus(sFile As String, sUser As String, sStatus As String) As Boolean
        Dim bFailed As Boolean = False
        Dim iRows As Integer = 0
        If Connect() = False Then
            Return True
        End If
        ' Forcing the .JFL extension lets FindUserFromJFL and FindOriginalJobName read the job
        ' file even when the caller passes another extension.
        sFile = System.IO.Path.ChangeExtension(sFile, ".JFL")
        If sUser = "" Then
            sUser = FindUserFromJFL(sFile) 'Extract from Header.
        End If
        Dim sJobName As String = System.IO.Path.GetFileNameWithoutExtension(sFile)
        Dim sOriginalJOB As String = FindOriginalJobName(sFile)
        Try
            iRows = _pelritoCN.ExecuteNonQuery("UPDATE tblJobs set jobstatus=" & sqlTextDelim(sStatus) & " WHERE jobname=" & sqlTextDelim(sJobName))
        Catch ex As Exception
            bFailed = True
        End Try
        If bFailed Or iRows = 0 Then
            Try
                _pelritoCN.ExecuteNonQuery("INSERT into tblJobs (jobname,username,jobstatus,initialjobname) values (" & sqlTextDelim(sJobName) & "," & sqlTextDelim(sUser) & "," & sqlTextDelim(sStatus) & "," & sqlTextDelim(sOriginalJOB) & ")")
            Catch ex As Exception
                _pelritoCN.Close()
                Return False
            End Try
        End If

        ' Received and Finished refresh recievedCount from the tblFeatures rows whose job begins
        ' with the file-based job name. The metrics line is then written under the original job
        ' name.
        If sStatus = "Received" Or sStatus = "Finished" Then
            Dim iRecieved As Integer = _pelritoCN.ExecuteScalar("SELECT Count(*) FROM tblFeatures WHERE job LIKE " & sqlTextDelim(sJobName & "%"))
            _pelritoCN.ExecuteNonQuery("UPDATE tblJobs set recievedCount=" & iRecieved.ToString & " WHERE jobname=" & sqlTextDelim(sJobName))
            AddWebMaticsRecievedComment(sOriginalJOB, sUser, sStatus)
        End If

        Try
            ' A failure to stamp LastUpdated is ignored, so the status change above still counts
            ' as done.
            _pelritoCN.ExecuteNonQuery("UPDATE tblJobs set LastUpdated=" & SQLAccessDate(Date.Now) & " WHERE jobname=" & sqlTextDelim(sJobName))
        Catch
        End Try
        _pelritoCN.Close()
        Return True
    End Function

    ''' <summary>
    ''' Each feature line writes a header row and then its JSON as a BLOB. The first failure stops
    ''' the loop and the call returns -1. Rows already written before that failure are not removed
    ''' here.
    ''' </summary>
    Public Function InsertJFLintoDB(sFile As String, sUser As String) As Integer
        Dim iCount As Integer = 0
        Dim sLine As String
        If Connect() = False Then
            Return -1
        End If

        Dim reader As New System.IO.StreamReader(sFile)
        Dim bFailed As Boolean = False
        ' The job stored with every feature is the file name without extension.
        Dim sTaskName As String = System.IO.Path.GetFileNameWithoutExtension(sFile)
        Do While True
            sLine = reader.ReadLine
            If sLine Is Nothing Then
                Exit Do
            End If
            Dim sClass As String = ExtractJSONfield("_CLASS", sLine)
            Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
            Dim sEnt As String = ExtractJSONfield("_EDITTED", sLine)
            'Lines can be blank (due to text box fields). Filtered here.
            If sClass <> "" And sFOID <> "" Then
                If InsertOrUpdateHeader(sFOID, sClass, sUser, sTaskName, sEnt) = False Then
                    AddLogEntry("Insert Header Err:" & sLine)
                    bFailed = True
                    Exit Do
                End If
                If InsertJSONasBLOB(sFOID, sLine) = False Then
                    AddLogEntry("Insert JSON err:" & sLine)
                    bFailed = True
                    Exit Do
                End If
                iCount += 1
            End If
        Loop
        reader.Close()
        _pelritoCN.Close()
        If bFailed = True Then
            Return -1
        End If
        Return iCount
    End Function

    'UTILITY - CLASS LIST.
    Public Function GetClassList() As List(Of String)
        Dim lstResult As New List(Of String)
        If Connect() = False Then
            Return lstResult
        End If
        ' Rows whose class cannot be read as a string are skipped. A failed Connect gives an empty
        ' list.
        _pelritoCN.initReader("SELECT DISTINCT class FROM tblFeatures")
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Try
                    Dim sName As String = _pelritoCN.GetString(0)
                    lstResult.Add(sName)
                Catch ex As Exception
                End Try
            Loop
        End If
        _pelritoCN.Close()
        Return lstResult
    End Function

    'POTENTIALLY USEFUL.
    Public Function MarkAllExportedFeaturesAsExported(sJFL As String) As Integer
        Dim iCount As Integer = 0
        If Connect() = False Then
            Return -1
        End If

        Dim reader As New System.IO.StreamReader(sJFL)
        Do While True
            Dim sLine As String = reader.ReadLine
            If sLine Is Nothing Then
                Exit Do
            End If
            ' Counts lines whose UPDATE did not throw, not rows changed. A FOID that is not in
            ' tblFeatures still adds one to the count.
            Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
            If sFOID <> "" Then
                Try
                    _pelritoCN.ExecuteNonQuery("UPDATE tblFeatures SET exported=1 WHERE foid='" & Replace(sFOID, "'", "''") & "'")
                    iCount += 1
                Catch
                End Try
            End If
        Loop
        reader.Close()
        _pelritoCN.Close()
        Return iCount
    End Function

    'User MAINTENANCE FUNCTIONS.
    Public Function GetUserList(bAll As Boolean) As List(Of clsUser)
        Dim lstResult As New List(Of clsUser)
        If Connect() = False Then
            Return lstResult
        End If
        Dim sSQL As String = "SELECT UserName,UserEmail,UserFolder,UserActive FROM tblUsers"
        ' With bAll False, only rows where UserActive=1 are listed.
        If bAll = False Then
            sSQL &= " WHERE UserActive=1"
        End If
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim aUser As New clsUser
                aUser.sName = _pelritoCN.GetString(0)
                aUser.sEmail = _pelritoCN.GetString(1)
                aUser.sUserFolder = _pelritoCN.GetString(2)
                lstResult.Add(aUser)
            Loop
        End If
        _pelritoCN.Close()
        Return lstResult
    End Function

    Public Function GetUserDetails(sUsername As String) As clsUser
        Dim aUser As New clsUser
        ' Only the first matching row is read. UserActive is read as a byte, and 0 means inactive.
        ' An unknown user, or a failed Connect, gives a fresh clsUser.
        Dim sSQL As String = "SELECT UserName,UserEmail,UserFolder,UserActive FROM tblUsers WHERE UserName='" & Replace(sUsername, "'", "''") & "'"
        If Connect() = False Then
            Return aUser
        End If
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            _pelritoCN.Read()
            aUser.sName = _pelritoCN.GetString(0)
            aUser.sEmail = _pelritoCN.GetString(1)
            aUser.sUserFolder = _pelritoCN.GetString(2)
            If _pelritoCN.GetByte(3) = 0 Then
                aUser.bActive = False
            Else
                aUser.bActive = True
            End If
        End If
        _pelritoCN.Close()
        Return aUser
    End Function

    Public Function UpdateUserDetails(sExistingUser As String, sNewUserName As String, sEmail As String, sFolder As String, bActive As Boolean) As Boolean
        If Connect() = False Then
            Return True
        End If
        Dim iRows As Integer = 0
        Try
            ' Works as an upsert by name. It updates the existing name, then inserts the new name
            ' when the update changed no rows, threw, or sExistingUser was empty.
            If sExistingUser <> "" Then
                iRows = _pelritoCN.ExecuteNonQuery("UPDATE tblUsers set UserName='" & Replace(sNewUserName, "'", "''") & "',UserEmail='" & Replace(sEmail, "'", "''") & "',UserFolder='" & Replace(sFolder, "'", "''") & "',UserActive=" & IIf(bActive, "1", "0") & " WHERE UserName='" & Replace(sExistingUser, "'", "''") & "'")
            End If
        Catch ex As Exception
            iRows = 0
        End Try
        If iRows = 0 Then
            Try
                ' An inserted user is stored as active whatever bActive says.
                _pelritoCN.ExecuteNonQuery("INSERT into tblUsers (UserName,UserEmail,UserFolder,UserActive) values ('" & Replace(sNewUserName, "'", "''") & "','" & Replace(sEmail, "'", "''") & "','" & Replace(sFolder, "'", "''") & "',1)")
            Catch ex As Exception
                _pelritoCN.Close()
                Return False
            End Try
        End If

        _pelritoCN.Close()
        Return True
    End Function

    Public Function DeleteInactiveUsers() As Integer
        If Connect() = False Then
            Return 0
        End If
        ' Binds 0 as @p0 and returns the number of rows deleted. A failed Connect returns 0.
        Dim iRows As Integer = _pelritoCN.ExecuteNonQuery("DELETE FROM tblUsers WHERE UserActive=@p0", 0)
        _pelritoCN.Close()
        Return iRows
    End Function

    Public Function GetJobList(iFilter As Integer) As List(Of String)
        Dim lstResult As New List(Of String)
        Dim sSQL As String = "SELECT JobName,UserName,JobStatus FROM tbljobs"
        Dim sWHERE As String = ""
        ' Filters: 0 means received within the last 24 hours, 1 received, 2 finished, 3 either, 4
        ' exported. 5, or any other value, applies no filter. Results are ordered newest
        ' LastUpdated first, as 'user - job (status)'.
        If iFilter = 0 Then
            sWHERE = "WHERE JobStatus='Received' AND LastUpdated>" & SQLAccessDate(Date.Now.AddDays(-1))
        ElseIf iFilter = 1 Then
            sWHERE = "WHERE JobStatus='Received'"
        ElseIf iFilter = 2 Then
            sWHERE = "WHERE JobStatus='Finished'"
        ElseIf iFilter = 3 Then
            sWHERE = "WHERE JobStatus='Finished' OR JobStatus='Received'"
        ElseIf iFilter = 4 Then
            sWHERE = "WHERE JobStatus='Exported'"
        ElseIf iFilter = 5 Then
            sWHERE = ""
        End If
        If sWHERE <> "" Then
            sSQL &= " " & sWHERE
        End If
        sSQL &= " ORDER BY LastUpdated desc"
        ' Errors are swallowed, so a failing query returns whatever lines were collected before
        ' it.
        Try
            If Connect() = False Then
                Return lstResult
            End If
            _pelritoCN.initReader(sSQL)
            If _pelritoCN.HasRows Then
                Do While _pelritoCN.Read
                    Try
                        Dim sJob As String = _pelritoCN.GetString(0)
                        Dim sUser As String = _pelritoCN.GetString(1)
                        Dim sStatus As String = _pelritoCN.GetString(2)
                        lstResult.Add(sUser & " - " & sJob & " (" & sStatus & ")")
                    Catch
                    End Try
                Loop
            End If
            _pelritoCN.Close()
        Catch
        End Try
        Return lstResult
    End Function

    'GENERAL LOGGING.
    Private Sub AddLogEntry(sMsg As String)
        ' One log file per day in the temp folder, named like 05Mar21.log. Each entry starts with
        ' the time of day.
        Dim sLog As String = GetTempFolder() & "\" & DateTime.Now.ToString("ddMMMyy") & ".log"
        Dim sEntry As String = DateTime.Now.ToString("HH:mm:ss") & " " & sMsg
        AppendToFile(sLog, sEntry)
    End Sub

    ''' <summary>
    ''' Brackets a name that has a space or a leading underscore, and brackets every name when the
    ''' last Connect set _bForceSQLSafeNames. 'Road Name' becomes [Road Name].
    ''' </summary>
    Private Function mkSQLSafe(sFieldName As String) As String
        If sFieldName.Contains(" ") Or sFieldName.StartsWith("_") Or _bForceSQLSafeNames = True Then
            Return "[" & sFieldName & "]"
        End If
        Return sFieldName
    End Function

    ''' <summary>
    ''' KeepConnect(True) connects once, so the four keep-open-aware methods reuse that connection
    ''' until KeepConnect(False) closes it.
    ''' </summary>
    Public Function KeepConnect(bOpen As Boolean) As Boolean
        If bOpen Then
            If Connect() = False Then
                Return False
            End If
            _bConnectionKeptOpen = True
        Else
            If _pelritoCN IsNot Nothing Then
                _pelritoCN.Close()
            End If
            _bConnectionKeptOpen = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills &lt;TABLE&gt;, &lt;FOIDFIELD&gt; and &lt;FOID&gt; in the caller's template or in the
    ''' default. The FOID arrives with its apostrophes already doubled by CreateNewRow, so a custom
    ''' template must place it inside single quotes.
    ''' </summary>
    Private Function CreateInsertSQL(sTable As String, sFoidField As String, sFOID As String, sSourceINSERT As String) As String
        Dim sResult As String = ""
        sResult = sSourceINSERT
        If sResult = "" Then
            sResult = "INSERT into <TABLE> (<FOIDFIELD>) values ('<FOID>')"
        End If
        sResult = sResult.Replace("<TABLE>", sTable)
        sResult = sResult.Replace("<FOIDFIELD>", mkSQLSafe(sFoidField))
        sResult = sResult.Replace("<FOID>", sFOID)
        Return sResult
    End Function

    Public Function CreateNewRow(sTable As String, sFoidField As String, sFOID As String, sSourceINSERT As String) As Boolean
        Dim bResult As Boolean = True
        Dim sSQL As String = ""
        If _bConnectionKeptOpen = False Then
            If Connect() = False Then
                Return False
            End If
        End If

        Try
            Dim sFOIDtext As String = Replace(sFOID, "'", "''")
            sSQL = "SELECT Count(*) FROM " & sTable & " WHERE " & mkSQLSafe(sFoidField) & "='" & sFOIDtext & "'"
            ' Inserts only when a count by FOID finds no row, so repeated calls for the same FOID
            ' add nothing. Errors are logged and give False.
            If _pelritoCN.ExecuteScalar(sSQL) = 0 Then
                'INSERT into a new row if it does NOT exist in DB.
                sSQL = CreateInsertSQL(sTable, sFoidField, sFOIDtext, sSourceINSERT)
                _pelritoCN.ExecuteNonQuery(sSQL)
            End If
        Catch ex As Exception
            bResult = False
            AddLogEntry("Error CreatingRow:" & ex.Message & "(" & sSQL & ")")
        End Try

        If _bConnectionKeptOpen = False Then
            _pelritoCN.Close()
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Recognises dd/MM/yyyy (10 characters, two slashes) or dd/MM/yyyy HH:mm:ss (19 characters,
    ''' two slashes, two colons). Only the length and the separator counts are checked, not the
    ''' digits.
    ''' </summary>
    Private Function isFormatedDate(sValue As String) As Boolean
        If sValue.Length = 19 Then
            'check counts...
            If getCharCount(sValue, "/") <> 2 Then
                Return False
            End If
            If getCharCount(sValue, ":") <> 2 Then
                Return False
            End If
        ElseIf sValue.Length = 10 Then
            'check counts...
            If getCharCount(sValue, "/") <> 2 Then
                Return False
            End If
        Else
            Return False
        End If
        Return True
    End Function

    Private Function FormatAsSQLDate(sValue As String) As String
        Dim sResult As String = ""

        ' Reorders by position and keeps the time tail: 25/12/2020 13:45:00 gives 2020-12-25
        ' 13:45:00, and 00/00/0000 gives 0000-00-00.
        If sValue.Length = 19 Then
            sResult = sValue.Substring(6, 4) & "-" & sValue.Substring(3, 2) & "-" & sValue.Substring(0, 2) & sValue.Substring(10)
        ElseIf sValue.Length = 10 Then
            sResult = sValue.Substring(6, 4) & "-" & sValue.Substring(3, 2) & "-" & sValue.Substring(0, 2)
        End If

        Return sResult
    End Function

    'Only used in full synch with DB. Where fields in DB can be manually updated.
    'May not be used in the "User needs to Resolve Conflicts" Scenario. Will require more control.
    Public Function UpdateSingleField(sTable As String, sFoidField As String, sFOID As String, sFieldName As String, sValue As String, Optional bNumericFOID As Boolean = False) As Boolean
        Dim bResult As Boolean = True
        Dim iUpdated As Integer = 0
        Dim sSQL As String = ""
        Dim sSQLerr As String = ""
        Dim sValDelim As String = "'"
        ' The rewrite to ISO applies only for SQL Server (6) and the POSTGRES-prefixed source (3).
        ' A zero year, as from 00/00/0000, becomes the <null> marker, which is written as SQL null
        ' below.
        If (_iDBSourceType = 6 Or _iDBSourceType = 3) AndAlso isFormatedDate(sValue) Then
            'ONLY MOD DB CONSOLE supports SQL SERVER/POSTGRES. Direct Access NOT SUPPORTED.

            'Convert into SQL Server date format!
            sValue = FormatAsSQLDate(sValue)
            If sValue.StartsWith("0000") Then
                sValue = "<null>"
            End If
        End If
        If _bConnectionKeptOpen = False Then
            If Connect() = False Then
                Return False
            End If
        End If

        Try
            ' A text FOID is quoted with its apostrophes doubled. With bNumericFOID it is inlined
            ' bare.
            If bNumericFOID = False Then
                sFOID = "'" & Replace(sFOID, "'", "''") & "'"
            End If
            ' For values containing an apostrophe, geometry expressions containing FromText or
            ' SDO_GEOMETRY are inlined as raw SQL. For SQL Server the apostrophe is doubled inside
            ' single quotes. Elsewhere the value is wrapped in double quotes with its own double
            ' quotes doubled, so Bishop's Road becomes "Bishop's Road".
            If sValue.Contains("'") Then
                If sValue.Contains("FromText") Or sValue.Contains("SDO_GEOMETRY") Then
                    sValDelim = ""    'value can have multiple apostrophes.
                Else
                    If _iDBSourceType = 6 Then
                        'ONLY MOD DB CONSOLE supports SQL SERVER. Direct Access NOT SUPPORTED.
                        sValue = sValue.Replace("'", "''")
                    Else
                        sValDelim = """"
                        sValue = sValue.Replace("""", """""")
                    End If
                End If
            End If
            ' The literal text <null> sets the field to SQL null, without quotes.
            If sValue = "<null>" Then
                sValue = "null"
                sValDelim = ""
            End If
            sSQL = "UPDATE " & sTable & " set " & mkSQLSafe(sFieldName) & " =" & sValDelim & sValue & sValDelim & " WHERE " & mkSQLSafe(sFoidField) & "=" & sFOID
            If _bFullLogging = True Then
                AddLogEntry("EXECUTING :" & sSQL)
            End If
            _pelritoCN.ExecuteNonQuery(sSQL)
        Catch ex As Exception
            AddLogEntry("CATCH :" & ex.Message)
            bResult = False
            iUpdated = 0
            sSQLerr = ex.Message
        End Try

        ' A second entry, with the SQL text, is logged whenever the execute threw.
        If iUpdated <> 1 And sSQLerr <> "" Then    'may not exist in DB.
            AddLogEntry("Error Updating Single Field:" & sSQLerr & "(" & sSQL & ")")
        End If

        If _bConnectionKeptOpen = False Then
            _pelritoCN.Close()
        End If

        Return bResult
    End Function

    Public Function Query(sSQL As String) As String
        Dim sbResult As New System.Text.StringBuilder
        If _bConnectionKeptOpen = False Then
            If Connect() = False Then
                Return ""
            End If
        End If
        ' If the reader cannot start, the driver's last error is logged and empty text is
        ' returned.
        If _pelritoCN.initReader(sSQL) = False Then
            AddLogEntry("Generic Query INIT Err:" & sSQL & " (" & _pelritoCN.sLastErr & ")")
            Return ""
        End If
        ' iPos records how far the loop got and is written to the log on failure. A field that
        ' cannot be read as a string appends err> and the loop goes on.
        Dim iPos As Integer = 0
        Try
            Dim iRows As Integer = 0
            iPos = 1
            If _pelritoCN.HasRows Then
                iPos = 2
                Do While _pelritoCN.Read
                    iPos = 3
                    Dim iFieldC As Integer = _pelritoCN.FieldCount
                    iPos = 4
                    For i As Integer = 0 To iFieldC - 1
                        iPos = 5
                        Try
                            iPos = 6
                            sbResult.Append(_pelritoCN.GetName(i) & ":")
                            sbResult.Append(_pelritoCN.GetString(i) & vbTab)   'Does not cope with Picture field.
                        Catch ex As Exception
                            sbResult.Append("err>")
                            iPos = 7
                        End Try
                    Next
                    sbResult.Append(Environment.NewLine)
                    iRows += 1
                Loop
                iPos = 8
            End If
        Catch ex As Exception
            AddLogEntry("Generic Query Err:" & sSQL & " (" & ex.Message & ") at " & iPos)
            AddLogEntry(sbResult.ToString)
        End Try
        If _bConnectionKeptOpen = False Then
            _pelritoCN.Close()
        End If
        Return sbResult.ToString
    End Function

    ''' <summary>
    ''' Created on first use from the .DAT file named by the GPSCOORDSYS setting in the Resources
    ''' folder, then kept for the life of this object.
    ''' </summary>
    Private _ConversionO As DesktopCoordSysConverter

    Private Function ConvertLatLngtoEN(dLat As Double, dLng As Double, ByRef dE As Double, ByRef dN As Double) As Boolean
        Dim dHt As Double = 0
        If _ConversionO Is Nothing Then
            Dim sCONvFile As String = GetConfigSetting("GPSCOORDSYS")
            sCONvFile = GetMyDaldarixFolder() & "\Resources\" & sCONvFile & ".DAT"
            _ConversionO = New DesktopCoordSysConverter(sCONvFile)
            If _ConversionO Is Nothing Then
                Return False
            End If
        End If
        ' Altitude is passed as a fixed 100, and only the easting and northing are used.
        _ConversionO.LatLngAlttoENZ(dLat, dLng, 100, dE, dN, dHt)
        Return True
    End Function

    ''' <summary>
    ''' E,N and LAT,LNG build a POINT from columns 1 and 2 and move the first attribute to column 3.
    ''' Any other format treats column 1 as WKT and collapses it to the single-bracket form: POLYGON
    ''' ((1 2, 3 4, 1 2)) becomes POLYGON(1 2,3 4,1 2).
    ''' </summary>
    Private Function DBtoWKT(sGeomFormat As String, sPart1 As String, sPart2 As String, ByRef iStartField As String) As Object
        Dim sResult As String = ""
        If sGeomFormat = "E,N" Then
            sResult = "POINT(" & sPart1 & " " & sPart2 & ")"
            iStartField = 3
        ElseIf sGeomFormat = "LAT,LNG" Then
            Dim dE, dN As Double
            dE = 0 : dN = 0
            ' If the conversion does not run, E and N stay 0 and the point is POINT(0.000 0.000).
            ConvertLatLngtoEN(ToDouble(sPart1), ToDouble(sPart2), dE, dN)
            sResult = "POINT(" & dE.ToString("0.000") & " " & dN.ToString("0.000") & ")"
            iStartField = 3
        Else : sResult = sPart1
            sResult = sResult.Replace("  ( ", "(")
            sResult = sResult.Replace(" (", "(")
            sResult = sResult.Replace("((", "(").Replace("))", ")")
            sResult = sResult.Replace(", ", ",")
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Runs the part before the | and joins the non-empty first-column values into a quoted list.
    ''' Rows A and B give 'A','B', which RebuildJFLfromDBquery pastes in place of &lt;SubQuery&gt;.
    ''' </summary>
    Private Function PerformSubQuery(sSQL As String) As String
        Dim sResult As String = ""
        sSQL = getCSVField(0, sSQL, "|")
        logtofile(sSQL)
        _pelritoCN.initReader(sSQL)
        Try
            If _pelritoCN.HasRows Then
                Do While _pelritoCN.Read
                    Dim sVal As String = _pelritoCN.GetString(0).ToString
                    If sVal <> "" Then
                        sResult &= "'" & sVal & "',"
                    End If
                Loop
            End If
        Catch ex As Exception
            ShowError("SubQuery:" & sSQL & Environment.NewLine & ex.Message)
        End Try
        logtofile(sResult)
        Return sResult.Trim(","c)
    End Function

    Private Function CleanValue(sValue As String) As String
        'For AttachmentV2, chop path.
        If sValue.IndexOf(".JPG", 0, StringComparison.CurrentCultureIgnoreCase) > -1 And sValue.IndexOf("\") > 0 Then
            sValue = System.IO.Path.GetFileName(sValue)
        End If
        Return sValue
    End Function

    'Returns count of rows.
    'WEB SERVICE ACCESS TO DB.
    Public Function RebuildJFLfromDBquery(sFile As String, sSQL As String, sClass As String, sGeomFormat As String) As Integer
        Dim iCount As Integer = 0

        ' A class such as 'tblRoads as Roads' keeps only the alias, Roads.
        If sClass.Contains(" as ") Then
            sClass = sClass.Replace(" as ", "|")
            sClass = getCSVField(1, sClass, "|")
        End If
        If Connect() = False Then
            Return -1
        End If

        ' sSQL in the form subquery|main query runs the subquery first. An empty result closes the
        ' connection and returns -1 without writing a file.
        If sSQL.Contains("|") Then
            Dim sSub As String = PerformSubQuery(sSQL)
            If sSub = "" Then
                _pelritoCN.Close()
                Return -1
            End If
            sSQL = getCSVField(1, sSQL, "|").Replace("<SubQuery>", sSub)
        End If

        Dim sFilterField As String = ""
        ' Written as a ready-made _STYLE pair, while _CLASS is built with mkJSONpair.
        Dim sStyle As String = "_STYLE:""" & FindAppropiateStyle(sClass, sFilterField) & """"

        _pelritoCN.initReader(sSQL)
        Dim writer As System.IO.StreamWriter
        Try
            writer = New System.IO.StreamWriter(sFile)
            If _pelritoCN.HasRows Then
                Do While _pelritoCN.Read
                    ' Starts at 2 for the FOID and geometry columns. DBtoWKT raises it to 3 for
                    ' coordinate formats, so column 2 is then read as a coordinate and not as an
                    ' attribute.
                    Dim iSTART As Integer = 2
                    Dim sFOID As String = "_FOID:""" & _pelritoCN.GetString(0).ToString & """"
                    Dim sGeom As String = "_GEOM:"""
                    sGeom &= DBtoWKT(sGeomFormat, _pelritoCN.GetString(1), _pelritoCN.GetString(2), iSTART) & """"
                    Dim oAttrib As New Text.StringBuilder
                    Dim sField As String
                    Dim sValue As String
                    For i As Integer = iSTART To _pelritoCN.FieldCount - 1
                        sField = _pelritoCN.GetName(i)
                        ' Database nulls become empty text.
                        If Not _pelritoCN.IsDBNull(i) Then
                            sValue = _pelritoCN.GetString(i)
                        Else
                            sValue = ""
                        End If
                        sValue = CleanValue(sValue)
                        oAttrib.Append(sField & ":""" & sValue & """,")
                    Next
                    Dim sRecord As String = "{" & mkJSONpair("_CLASS", sClass) & "," & sFOID & "," & sGeom & "," & sStyle & "," & oAttrib.ToString & "},"
                    If sFilterField <> "" Then
                        RestyleOnAttribute(sRecord, sFilterField, sClass)
                    End If
                    writer.WriteLine(sRecord)
                    iCount += 1
                Loop
            End If
            writer.Close()
        Catch ex As Exception
            ' Unlike the PostGIS version, an error here still returns the count of records written
            ' before it, not -1.
            ShowError("Invalid Query:" & Environment.NewLine & sSQL & Environment.NewLine & ex.Message)
            If writer IsNot Nothing Then
                writer.Close()
            End If
        End Try

        _pelritoCN.Close()
        Return iCount
    End Function

    'The whole table as JFL: the first column is the FOID, the second the geometry as WKT.
    Public Function FastMapExport(sTable As String, sFile As String) As Integer
        ' The table name also serves as the class, and the WKT format takes column 1 as geometry.
        Return RebuildJFLfromDBquery(sFile, "SELECT * FROM " & sTable, sTable, "WKT")
    End Function

    'Use for WEB.
    Public Function SimpleQuery(sSQL As String) As Integer
        If _bConnectionKeptOpen = False Then
            If Connect() = False Then
                Return -1
            End If
        End If
        ' The scalar is converted to Integer. Exceptions are not caught here.
        Dim iResult As Integer = _pelritoCN.ExecuteScalar(sSQL)
        If _bConnectionKeptOpen = False Then
            _pelritoCN.Close()
        End If
        Return iResult
    End Function

    ''' <summary>
    ''' Called only from ValidateSystemTables, when GetColCount finds no columns for this table.
    ''' </summary>
    Private Sub CreateSSFsessionsTable()
        Dim sSQL As String = "CREATE TABLE tblSSFsessions(JFLFile varchar(255),SSFsession varchar(255),SessionStatus varchar(16),InsertedTime DateTime,RetryCount int)"
        _pelritoCN.ExecuteNonQuery(sSQL)
    End Sub

    ''' <summary>
    ''' Reads the column names of a SELECT * reader and adds the column when no name matches
    ''' exactly, with case counting. A text column gets TEXT(255) for accdb and TEXT for .db, and
    ''' other sources get no type.
    ''' </summary>
    Private Function EnsureColumnInPlace(sTable As String, sCol As String, sColType As String) As Boolean
        Dim bFound As Boolean = False
        Dim sQuery As String = "SELECT * FROM " & sTable
        _pelritoCN.initReader(sQuery)
        Try
            For i As Integer = 0 To _pelritoCN.FieldCount - 1
                If _pelritoCN.GetName(i) = sCol Then
                    bFound = True
                End If
            Next
        Catch ex As Exception
        End Try
        ' The reader is closed before the ALTER TABLE, which runs on the same connection.
        _pelritoCN.closeReader()
        If bFound = True Then
            Return True
        End If
        sQuery = "ALTER TABLE " & sTable & " ADD " & sCol & " "
        If sColType = "int" Then
            sQuery &= "INTEGER"
        End If
        If sColType = "text" Then
            If _iDBSourceType = 1 Then
                sQuery &= "TEXT(255)"
            End If
            If _iDBSourceType = 2 Then
                sQuery &= "TEXT"
            End If
        End If
        _pelritoCN.ExecuteNonQuery(sQuery)
        Return True
    End Function

    ''' <summary>
    ''' Returns the FieldCount of SELECT *, or 0 when reading it throws, for example when the table
    ''' does not exist.
    ''' </summary>
    Private Function GetColCount(sTable As String)
        Dim iColCount As Integer = -1
        Dim sQuery As String = "SELECT * FROM " & sTable
        _pelritoCN.initReader(sQuery)
        Try
            iColCount = _pelritoCN.FieldCount
        Catch ex As Exception
            iColCount = 0
            If ex.Message.Contains("cannot find the input table") Then
                Return 0
            End If
        End Try
        _pelritoCN.closeReader()
        Return iColCount
    End Function

    'Currently called within the WebService Update DB level on all Access2013 databases.
    Public Function ValidateSystemTables() As Boolean
        If Connect() = False Then
            Return False
        End If
        If GetColCount("tblUsers") <= 0 Then
            Return False
        End If
        If EnsureColumnInPlace("tblJobs", "AssignedCount", "int") > 0 Then
            Return False
        End If
        If EnsureColumnInPlace("tblJobs", "RecievedCount", "int") > 0 Then
            Return False
        End If
        If EnsureColumnInPlace("tblJobs", "InitialJobName", "text") > 0 Then
            Return False
        End If
        If GetColCount("tblSSFSessions") = 0 Then
            CreateSSFsessionsTable()
        End If
        _pelritoCN.Close()
        Return True
    End Function

    Public Function getFeatureSummary(dtFromDate As DateTime, dtToDate As DateTime) As List(Of String)
        Dim lstResult As New List(Of String)
        ' Gives 'class,count' lines for features whose editted date falls in the range, with both
        ' ends included by BETWEEN.
        Dim sSQL As String = "SELECT class, Count(class) FROM(tblFeatures)"
        sSQL &= " WHERE editted BETWEEN " & SQLAccessDate(dtFromDate) & " AND " & SQLAccessDate(dtToDate)
        sSQL &= " GROUP BY class"
        If Connect() = False Then
            Return lstResult
        End If
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim sLine As String = _pelritoCN.GetString(0) & "," & _pelritoCN.GetInt32(1)
                lstResult.Add(sLine)
            Loop
        End If
        _pelritoCN.Close()
        Return lstResult
    End Function

    ''' <summary>
    ''' The caller must already be connected. Returns the time part, the text after the first space,
    ''' of the first or last edit by that user in the range. '05/03/2021 14:07:00' gives 14:07:00,
    ''' and no edits give empty text.
    ''' </summary>
    Private Function GetEarlistLastestTime(sRecentUser As String, dtFromDate As DateTime, dtToDate As DateTime, bEarliest As Boolean) As String
        Dim sSQL As String = "SELECT editted FROM(tblFeatures)"
        sSQL &= " WHERE editted BETWEEN " & SQLAccessDate(dtFromDate) & " AND " & SQLAccessDate(dtToDate)
        sSQL &= " AND username=""" & sRecentUser.Replace("""", """""") & """"
        If bEarliest Then
            sSQL &= " ORDER BY editted asc"
        Else
            sSQL &= " ORDER BY editted desc"
        End If
        _pelritoCN.initReader(sSQL)
        Dim sResult As String = ""
        If _pelritoCN.HasRows Then
            If _pelritoCN.Read Then
                sResult = _pelritoCN.GetString(0)
                sResult = getCSVField(1, sResult, " ")
            End If
        End If
        _pelritoCN.closeReader()
        Return sResult
    End Function

    'WEB ONLY.
    'retrieve all dates, for all users, with a record for ALL features.
    Public Function getPatrollerBreakdownSummary(dtFromDate As DateTime, dtToDate As DateTime) As List(Of String)
        Dim lstResult As New List(Of String)

        Dim iMaxUserInactivity As Integer = 3000 '8.2 years.

        'Grab everyone who was active IN THAT PERIOD or ONE YEAR ago
        Dim userS As List(Of String) = getPatrollerSummary(dtToDate.AddDays(-1 * iMaxUserInactivity), Date.Now, "")

        'grab ALL features that have been sent regardless of how long ago.
        Dim featureS As List(Of String) = getFeatureSummary(dtToDate.AddDays(-1 * iMaxUserInactivity), Date.Now)

        ' Connect runs after the two summaries because getPatrollerSummary and getFeatureSummary
        ' each close the connection when they finish.
        If Connect() = False Then
            Return lstResult
        End If

        'Construct header - featureNAMES.
        Dim sHeader As String = "Date,Current,User,Start,End,"
        For Each featureline As String In featureS
            featureline = getCSVField(0, featureline, ",")
            sHeader &= featureline & ","
        Next
        lstResult.Add(sHeader)

        Dim dt As DateTime = dtFromDate.Date
        Do While dt < dtToDate
            Dim sCurrent As String = "False"
            ' 23.9 hours after midnight is 23:54, so edits in the last six minutes of a day fall
            ' in neither day's window.
            Dim dtEndDay As DateTime = dt.AddHours(23.9)
            'possibly also check day LESS than local LocalDatetime.Date
            If dt < Date.Now And dtEndDay > Date.Now Then
                sCurrent = "True"
            End If

            For Each userline As String In userS
                'Grab ARRAY of counts for each day.
                userline = getCSVField(0, userline, ",")
                'Check if the user HAS any records in time period.
                Dim sStartTime As String = GetEarlistLastestTime(userline, dt, dtEndDay, True)
                Dim sEndTime As String = GetEarlistLastestTime(userline, dt, dtEndDay, False)
                Dim sDataLine As String = StandardDate(dt, False) & "," & sCurrent & "," & userline & "," & sStartTime & "," & sEndTime & ","
                For Each featureline As String In featureS
                    Dim iCount As Integer = 0
                    ' The count query runs only when the user has an edit that day. Otherwise 0 is
                    ' written without a query.
                    If sStartTime <> "" Then
                        featureline = getCSVField(0, featureline, ",")
                        'compile and execute sql query.
                        Dim sSQL As String = "SELECT Count(*) FROM(tblFeatures)"
                        sSQL &= " WHERE editted BETWEEN " & SQLAccessDate(dt) & " AND " & SQLAccessDate(dtEndDay)
                        sSQL &= " AND username=""" & userline.Replace("""", """""") & """ AND class=""" & featureline.Replace("""", """""") & """"
                        iCount = _pelritoCN.ExecuteScalar(sSQL)
                    End If
                    sDataLine &= iCount & ","
                Next
                lstResult.Add(sDataLine)
            Next
            dt = dt.AddDays(1)
        Loop

        _pelritoCN.Close()
        Return lstResult
    End Function

    'WEB ONLY.
    Public Function getPatrollerSummary(dtFromDate As DateTime, dtToDate As DateTime, sSingleFeature As String) As List(Of String)
        ' Gives 'user,count' lines for edits in the range. sSingleFeature limits the count to one
        ' class.
        Dim lstResult As New List(Of String)
        Dim sSQL As String = "SELECT username, Count(username) FROM(tblFeatures)"
        sSQL &= " WHERE editted BETWEEN " & SQLAccessDate(dtFromDate) & " AND " & SQLAccessDate(dtToDate)
        If sSingleFeature <> "" Then
            sSQL &= " AND class=" & sqlTextDelim(sSingleFeature)
        End If
        sSQL &= " GROUP BY username"
        If Connect() = False Then
            Return lstResult
        End If
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim sLine As String = _pelritoCN.GetString(0) & "," & _pelritoCN.GetInt32(1)
                lstResult.Add(sLine)
            Loop
        End If
        _pelritoCN.closeReader()
        _pelritoCN.Close()
        Return lstResult
    End Function

    Public Function getLatestRecordedDate(ByRef dt As DateTime) As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String = "SELECT Max(editted) FROM tblfeatures"
        If Connect() = False Then
            Return bResult
        End If
        ' A DB without tblFeatures (a new, empty K-DB) gives no reader and no date.
        If _pelritoCN.initReader(sSQL) AndAlso _pelritoCN.HasRows Then
            _pelritoCN.Read()
            dt = _pelritoCN.GetDate(0)
            If dt.Year > 2014 Then 'just test that this worked!
                bResult = True
            End If
        End If
        _pelritoCN.Close()
        Return bResult
    End Function

    Private Function ExistingPartialFile(sJob As String, sSummaries As List(Of String)) As Boolean
        For Each s As String In sSummaries
            ' Matches on the whole first CSV field: Road matches 'Road,Finished,...' but not
            ' 'Road2,...'.
            If s.StartsWith(sJob & ",") Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function GuessFeatureOfInterest(sJob As String, sUser As String) As String
        ' Returns the class of the first feature line in the user's Sent copy of the job, or empty
        ' when that file is absent.
        Dim sFile As String = GetMyDaldarixDesktopDataFolder() & "\Sent\" & sUser & "\" & sJob & ".JFL"
        If System.IO.File.Exists(sFile) = False Then
            Return ""
        End If
        Dim reader As New System.IO.StreamReader(sFile)
        Dim sLine As String = ""
        Dim sClass As String = ""
        Do While True
            sLine = reader.ReadLine
            If sLine Is Nothing Then
                Exit Do
            End If
            sClass = ExtractJSONfield("_CLASS", sLine)
            If sClass <> "" Then
                Exit Do
            End If
        Loop
        reader.Close()
        Return sClass
    End Function

    Public Function OLDgetJobProgressSummary(iMode As Integer, sFeatureOfInterest As String) As List(Of String)
        Dim lstResult As New List(Of String)
        If Connect() = False Then
            Return lstResult
        End If
        ' Mode 1 keeps all statuses, 2 excludes Finished, 3 keeps rows updated in the last 7 days,
        ' and 4 keeps the last 30 days.
        Dim sSQL As String = "SELECT JobName,JobStatus,Username,AssignedCount FROM tblJobs WHERE "
        If iMode = 1 Then 'like.
            sSQL &= "JobStatus like  ""%"""
        ElseIf iMode = 2 Then 'Active.
            sSQL &= "JobStatus != ""Finished"""
        ElseIf iMode = 3 Then
            sSQL &= "Lastupdated >" & SQLAccessDate(Date.Now.AddDays(-7))
        ElseIf iMode = 4 Then
            sSQL &= "Lastupdated >" & SQLAccessDate(Date.Now.AddDays(-30))
        End If
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim sJob As String = _pelritoCN.GetString(0)
                sJob = RemovePartialSuffix(sJob)
                'Only put in ONE entry for Partials.
                If ExistingPartialFile(sJob, lstResult) = False Then
                    Dim sStatus As String = _pelritoCN.GetString(1)
                    Dim sUser As String = _pelritoCN.GetString(2)
                    Dim iCount As String = _pelritoCN.GetString(3)
                    Dim sSummary As String = sJob & "," & sStatus & "," & sUser & "," & iCount.ToString
                    lstResult.Add(sSummary)
                End If
            Loop
        End If
        'Append Recieved count
        Dim lstResult2 As New List(Of String)
        For Each sSummary As String In lstResult
            Dim sJob As String = getCSVField(0, sSummary, ",")
            Dim sUser As String = getCSVField(2, sSummary, ",")
            Dim sCountSQL As String = "SELECT count(*) FROM tblFeatures WHERE (job=" & sqlTextDelim(sJob)
            sCountSQL &= " OR job like " & sqlTextDelim(sJob & "%") & ")"
            If sFeatureOfInterest <> "" Then
                'DETECT feature of interest from JFL.
                Dim sFOI As String = sFeatureOfInterest
                If sFOI = "*" Then
                    sFOI = GuessFeatureOfInterest(sJob, sUser)
                End If
                If sFOI <> "" Then
                    sCountSQL &= " AND class=" & sqlTextDelim(sFOI)
                End If
            End If
            Dim iCount As Integer = _pelritoCN.ExecuteScalar(sCountSQL)
            Console.WriteLine(sSummary & "=" & iCount)
            sSummary &= "," & iCount
            lstResult2.Add(sSummary)
        Next
        _pelritoCN.Close()
        Return lstResult2
    End Function

    ''' <summary>
    ''' Walks every tblJobs row that shares the initial job name, in LastUpdated order. Assigned and
    ''' received counts are summed: rows assigned 10 and 5 give iSent 15. The first row's user, and
    ''' the last row's status and date, are the ones kept. Callers read only the ByRef results.
    ''' </summary>
    Private Function GetCurrentJobStatus(sOriginalJobName As String, ByRef iSent As Integer, ByRef iTotalRecieved As Integer, ByRef sCurrentStatus As String, ByRef dtLastUpdated As DateTime, ByRef sAssignedUser As String) As Boolean
        Dim bResult As Boolean = False
        Dim sSQL As String = "SELECT JobName,JobStatus,Username,AssignedCount,RecievedCount,LastUpdated FROM tblJobs WHERE InitialJobName=" & sqlTextDelim(sOriginalJobName) & " ORDER BY LastUpdated"
        sAssignedUser = ""
        iTotalRecieved = 0
        iSent = 0
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim sRecordJobName As String = _pelritoCN.GetString(0)
                Dim sStatus As String = _pelritoCN.GetString(1)
                Dim sUser As String = _pelritoCN.GetString(2)
                Dim iSentCount As Integer = _pelritoCN.GetInt32(3)
                Dim iRecieved As Integer = _pelritoCN.GetInt32(4)
                Dim dtRecordUpdated As DateTime = _pelritoCN.GetDate(5)
                If sAssignedUser = "" Then
                    sAssignedUser = sUser
                End If
                iSent += iSentCount
                iTotalRecieved += iRecieved
                dtLastUpdated = dtRecordUpdated
                sCurrentStatus = sStatus
            Loop
        End If
        Return bResult
    End Function

    'Use getJobProgressSummary.
    'JOB - SUMMARY will ONLY work for InitialJobName written to tblJobs. - No JFLFileName. Different to above.
    Public Function getJobProgressSummary(iMode As Integer, sFeatureOfInterest As String, sUserFilter As String) As List(Of String)
        Dim lstResult As New List(Of String)
        If Connect() = False Then
            Return lstResult
        End If
        Dim sSQL As String = "SELECT Distinct(InitialJobName) FROM tblJobs"
        _pelritoCN.initReader(sSQL)
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Dim sInitialJobName As String = _pelritoCN.GetString(0)
                lstResult.Add(sInitialJobName)
            Loop
        End If

        Dim lstResult2 As New List(Of String)
        For Each sInitialJobName As String In lstResult
            ' Empty initial names, as on rows written without one, are skipped.
            If sInitialJobName <> "" Then
                Dim bResult As Boolean = True
                Dim iSent As Integer = 0
                Dim iTotalRecieved As Integer = 0
                Dim sCurrentStatus As String = ""
                Dim dtLastUpdated As DateTime
                Dim sAssignedUser As String = ""
                GetCurrentJobStatus(sInitialJobName, iSent, iTotalRecieved, sCurrentStatus, dtLastUpdated, sAssignedUser)
                If iMode <> 1 Then
                    If iMode = 2 Then
                        If sCurrentStatus = "Finished" Then
                            bResult = False
                        End If
                    ElseIf iMode = 3 Then
                        If dtLastUpdated < Date.Now.AddDays(-7) Then
                            bResult = False
                        End If
                    ElseIf iMode = 4 Then
                        If dtLastUpdated < Date.Now.AddDays(-30) Then
                            bResult = False
                        End If
                    End If
                End If
                'Check optional user-filter.
                If sUserFilter <> "" Then
                    If sUserFilter <> sAssignedUser Then
                        bResult = False
                    End If
                End If
                If bResult = True Then
                    ' Counts features whose job equals or starts with the initial name, so Road
                    ' counts Road, Road-01 and Road~1234.
                    Dim sCountSQL As String = "SELECT count(*) FROM tblFeatures WHERE (job=" & sqlTextDelim(sInitialJobName)
                    sCountSQL &= " OR job like " & sqlTextDelim(sInitialJobName & "%") & ")"
                    If sFeatureOfInterest <> "" Then
                        'DETECT feature of interest from JFL.
                        Dim sFOI As String = sFeatureOfInterest
                        If sFOI = "*" Then
                            sFOI = GuessFeatureOfInterest(sInitialJobName, sAssignedUser)
                        End If
                        If sFOI <> "" Then
                            sCountSQL &= " AND class=" & sqlTextDelim(sFOI)
                        End If
                    End If
                    Dim iCount As Integer = _pelritoCN.ExecuteScalar(sCountSQL)
                    Console.WriteLine(sInitialJobName & "=" & iCount)
                    If sCurrentStatus = "Received" Then
                        sCurrentStatus = "Ongoing"
                    End If
                    ' Output line: job,status,user,sent,received.
                    Dim sSummary As String = sInitialJobName & "," & sCurrentStatus & "," & sAssignedUser & "," & iSent.ToString & "," & iCount.ToString
                    lstResult2.Add(sSummary)
                End If
            End If
        Next
        _pelritoCN.Close()
        Return lstResult2
    End Function

    ''' <summary>
    ''' Writes one CSV line per field whose value ends in upper-case .JPG, with the lines joined by
    ''' newlines. Unlike CleanValue, this check is case-sensitive.
    ''' </summary>
    Private Function ExtractJPGInfo(sFoid As String, sJob As String, sUser As String, sClass As String, sJSON As String) As String
        Dim sResult As String = ""
        Dim sFields As List(Of String) = ExtractJSONFieldNames(sJSON)
        For Each sFieldName As String In sFields
            Dim sValue As String = ExtractJSONfield(sFieldName, sJSON)
            If sValue.EndsWith(".JPG") Then
                If sResult <> "" Then
                    sResult &= Environment.NewLine
                End If
                sResult &= sFoid & "," & sJob & "," & sUser & "," & sClass & "," & sFieldName & "," & sValue
            End If
        Next
        Return sResult
    End Function

    Public Function BuildPhotoReport(sFile As String, dtLower As DateTime, dtUpper As DateTime) As Integer
        Dim sWHERE As String = ""
        Dim sSQL As String = "SELECT foid,attribs,job,username,class FROM tblFeatures"
        If dtLower.Year > 1970 Then
            sWHERE &= "editted>" & SQLAccessDate(dtLower) & " AND "
        End If
        If dtUpper.Year > 1970 Then
            sWHERE &= "editted<" & SQLAccessDate(dtUpper) & " AND "
        End If

        If sWHERE <> "" Then
            sSQL &= " WHERE " & sWHERE.Substring(0, sWHERE.Length - 5)
        End If
        If Connect() = False Then
            Return -1
        End If
        If _pelritoCN.initReader(sSQL) = False Then
            Return -1
        End If

        Dim iCount As Integer = 0

        Dim writer As New System.IO.StreamWriter(sFile)
        writer.WriteLine("FOID,Job,User,Feature,FieldName,Photo")
        Dim str As Byte()
        If _pelritoCN.HasRows Then
            Do While _pelritoCN.Read
                Try
                    Dim sFOID As String
                    sFOID = _pelritoCN.GetString(0)
                    ' Called with Nothing to get the BLOB length, which sizes the buffer filled
                    ' further down.
                    Dim iLen As Integer = _pelritoCN.GetAllBytes(Nothing)
                    Dim sJOBname As String = _pelritoCN.GetString(2)
                    Dim sUser As String = _pelritoCN.GetString(3)
                    Dim sClass As String = _pelritoCN.GetString(4)
                    ReDim str(iLen - 1)
                    _pelritoCN.GetAllBytes(str)
                    Dim sJSON As String = System.Text.Encoding.UTF8.GetString(str)
                    ' iCount counts features whose JSON contains .JPG, even when no field value
                    ' ends with it, not the photo lines written.
                    If sJSON.Contains(".JPG") Then
                        Dim sJPGInfo As String = ExtractJPGInfo(sFOID, sJOBname, sUser, sClass, sJSON)
                        If sJPGInfo <> "" Then
                            writer.WriteLine(sJPGInfo)
                        End If
                        iCount += 1
                    End If
                Catch
                End Try
            Loop
        End If
        writer.Close()
        _pelritoCN.Close()
        Return iCount
    End Function

    ''' <summary>
    ''' When on, UpdateSingleField logs each statement before running it.
    ''' </summary>
    Public Sub SetFullLogging(bON As Boolean)
        _bFullLogging = bON
    End Sub

End Class
