Imports System.Globalization
Imports System.Text.RegularExpressions

' The shared utilities: settings files, JFL records, CSV/SQL text, folders, files, dates.
' fenneDex reaches this module as kmtUtils, kmtutils and pelritoUtils (project imports).
Public Module pelritoUtils

#Region "Settings files and config store"

    ' The config store is one settings file in the data root.
    Private Function GetConfigFile() As String
        ' GetMyDaldarixFolder creates the folder when needed; the file itself only appears with
        ' the first SetSetting.
        Return GetMyDaldarixFolder() & "\K-DesktopConfig.TXT"
    End Function

    Public Function GetConfigSetting(sKey As String) As String
        Return GetSetting(sKey, GetConfigFile(), -1)
    End Function

    Public Sub SetConfigSetting(sKey As String, sValue As String)
        SetSetting(sKey, sValue, GetConfigFile())
    End Sub

    ' Safe: the value may hold quotes and line breaks, which a settings line cannot.
    Public Function GetConfigSettingSafe(sKey As String) As String
        ' Reverses SetConfigSettingSafe's encoding: He said "hi" followed by a line break is
        ' stored as He said &quot;hi&quot;&#10; and read back as it was.
        Return GetConfigSetting(sKey).Replace("&quot;", """").Replace("&#10;", vbLf).Replace("&#13;", vbCr)
    End Function

    Public Sub SetConfigSettingSafe(sKey As String, sValue As String)
        SetConfigSetting(sKey, sValue.Replace("""", "&quot;").Replace(vbLf, "&#10;").Replace(vbCr, "&#13;"))
    End Sub

    ' Reads KEY:"value" from a settings file; "" when the file or key is missing.
    Public Function GetSetting(sKey As String, sFile As String, iLine As Integer) As String
        ' The first line holding the key wins, so the same key further down is never read. A value
        ' cannot hold a double quote, because the match stops at the first one.
        For Each sLine As String In ReadAllLines(sFile)
            If FindJSONfield(sKey, sLine) IsNot Nothing Then Return ExtractJSONfield(sKey, sLine)
        Next
        Return ""
    End Function

    ' Replaces or adds the KEY:"value", line; the file is made when missing.
    Public Sub SetSetting(sKey As String, sValue As String, sFile As String)
        Dim lst As List(Of String) = ReadAllLines(sFile)
        Dim sNewLine As String = mkJSONpair(sKey, sValue) & ","
        ' Only the first matching line is replaced, and the whole file is rewritten, so every
        ' other line keeps its place.
        Dim i As Integer = lst.FindIndex(Function(s) FindJSONfield(sKey, s) IsNot Nothing)
        If i >= 0 Then lst(i) = sNewLine Else lst.Add(sNewLine)
        Dim sFolder As String = Path.GetDirectoryName(sFile)
        ' A bare file name has an empty folder part, which CreateDirectory would reject, so a
        ' folder is made only when the path has one.
        If sFolder <> "" Then Directory.CreateDirectory(sFolder)
        File.WriteAllLines(sFile, lst)
    End Sub

    ' <class>-<key> entries of the sources' extended settings file.
    Public Function GetDataSourceExtentedSetting(sClass As String, sKey As String) As String
        ' The two parts are joined with a hyphen: class ROADS and key COLOUR read the key
        ' ROADS-COLOUR.
        Return GetSetting(sClass & "-" & sKey, GetMyDaldarixDesktopDataFolder() & "\K-SourcesExtended.TXT", -1)
    End Function

#End Region

#Region "JFL records"

    ' The key must start the record, or follow "{", "," or white space, so that CLASS is not _CLASS.
    Private Function FindJSONfield(sField As String, sJSON As String) As Match
        If String.IsNullOrEmpty(sField) OrElse String.IsNullOrEmpty(sJSON) Then Return Nothing
        ' The lookbehind stops a longer key from matching on its tail: in {_CLASS:"A",CLASS:"B"}
        ' the field CLASS finds "B", because "_" is not an allowed preceding character. Group 1 is
        ' the text between the quotes, with no escapes.
        Dim m As Match = Regex.Match(sJSON, "(?<=^|[{,\s])" & Regex.Escape(sField) & ":""([^""]*)""")
        If m.Success Then Return m Else Return Nothing
    End Function

    Public Function ExtractJSONfield(sField As String, sJSON As String) As String
        Dim m As Match = FindJSONfield(sField, sJSON)
        If m Is Nothing Then Return ""
        Return m.Groups(1).Value
    End Function

    Public Function ExtractJSONFieldNames(sJSON As String) As List(Of String)
        Dim lst As New List(Of String)
        ' A name is any run of characters other than braces, commas, colons, quotes and white
        ' space, followed by a quoted value; names are returned in the order they appear.
        For Each m As Match In Regex.Matches(sJSON, "(?<=^|[{,\s])([^{},:""\s]+):""[^""]*""")
            lst.Add(m.Groups(1).Value)
        Next
        Return lst
    End Function

    Public Function ExtractJSONListOfPhotos(sJSON As String) As List(Of String)
        Dim lst As New List(Of String)
        For Each sField As String In ExtractJSONFieldNames(sJSON)
            Dim sValue As String = ExtractJSONfield(sField, sJSON)
            ' Keeps only values ending in .JPG, in any letter case, in the record's field order.
            If sValue.ToUpper.EndsWith(".JPG") Then lst.Add(sValue)
        Next
        Return lst
    End Function

    ' Replaces the value, or adds the pair before the closing brace when the key is absent.
    Public Function ReplaceJSONfield(sField As String, sNewValue As String, sJSON As String) As String
        Dim m As Match = FindJSONfield(sField, sJSON)
        If m IsNot Nothing Then
            ' Splicing at group 1's index keeps the key, the quotes and all other text as they
            ' were; only the first occurrence of the key changes.
            Return sJSON.Substring(0, m.Groups(1).Index) & sNewValue & sJSON.Substring(m.Groups(1).Index + m.Groups(1).Length)
        End If
        Dim iEnd As Integer = sJSON.LastIndexOf("}")
        If iEnd < 0 Then iEnd = sJSON.Length
        Dim sBefore As String = sJSON.Substring(0, iEnd).TrimEnd()
        ' A comma is added only when a pair comes before: {A:"1"} with B and 2 gives
        ' {A:"1",B:"2"}, while {} gives {B:"2"}. Text with no brace gets the pair at its end.
        If sBefore <> "" AndAlso Not sBefore.EndsWith(",") AndAlso Not sBefore.EndsWith("{") Then sBefore &= ","
        Return sBefore & mkJSONpair(sField, sNewValue) & sJSON.Substring(iEnd)
    End Function

    Public Function mkJSONpair(sField As String, sValue As String) As String
        Return ExportHelper.mkJSONpair(sField, sValue)
    End Function

    Public Function GetJobHeaderLine(sJFL As String) As String
        If Not File.Exists(sJFL) Then Return ""
        ' Only the first line is read, so a large file is not loaded whole; an empty file gives
        ' "".
        Using sr As New StreamReader(sJFL)
            Dim sLine As String = sr.ReadLine()
            If sLine Is Nothing Then Return ""
            Return sLine
        End Using
    End Function

#End Region

#Region "Text, CSV and SQL"

    Public Function getCSVField(iField As Integer, s As String, sDelim As String) As String
        If s Is Nothing OrElse iField < 0 Then Return ""
        ' Split treats sDelim as one whole string and ignores quotes, so getCSVField(1, "a;b;c",
        ' ";") is "b", but a delimiter inside a quoted field still splits it. An index past the
        ' last field gives "".
        Dim a() As String = Split(s, sDelim)
        If iField >= a.Length Then Return ""
        Return a(iField)
    End Function

    Public Function getCSVFieldN(iField As Integer, s As String, sDelim As String) As Double
        Return ToDouble(getCSVField(iField, s, sDelim))
    End Function

    Public Function getCSVFieldI(iField As Integer, s As String, sDelim As String) As Integer
        Return ToInt(getCSVField(iField, s, sDelim))
    End Function

    Public Function getCharCount(s As String, sChar As String) As Integer
        If String.IsNullOrEmpty(s) OrElse String.IsNullOrEmpty(sChar) Then Return 0
        ' Counts occurrences that do not overlap: "aaaa" and "aa" give (4 - 0) \ 2 = 2.
        Return (s.Length - s.Replace(sChar, "").Length) \ sChar.Length
    End Function

    Public Function sqlTextDelim(s As String) As String
        ' Doubling each single quote keeps the text one SQL literal: AB'C becomes 'AB''C'.
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Public Function SQLDate(dt As Date, bTime As Boolean) As String
        If bTime Then Return dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return dt.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Conversions and dates"

    Public Function ToInt(v As Object) As Integer
        ' Math.Round rounds halves to even, so "2.5" gives 2 and "3.5" gives 4; a value beyond the
        ' Integer range makes CInt throw.
        Return CInt(Math.Round(ToDouble(v)))
    End Function

    Public Function ToDouble(v As Object) As Double
        Dim d As Double = 0
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        ' Parsing uses the invariant culture and allows no thousands separators, so "1.5" gives
        ' 1.5, while "1,5" and "abc" fail and give 0.
        Double.TryParse(v.ToString.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d)
        Return d
    End Function

    Public Function ToDate(s As String) As Date
        Dim dt As Date
        Dim aFormats() As String = {"dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm", "dd/MM/yyyy", "dd-MMM-yyyy", "d/M/yyyy"}
        ' The day-first formats are tried exactly first, then a lenient parse. When both fail the
        ' default Date is returned; a Nothing string throws at Trim.
        If Date.TryParseExact(s.Trim, aFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, dt) Then Return dt
        Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, dt)
        Return dt
    End Function

    Public Function StandardDate(dt As Date, bWithTime As Boolean) As String
        If bWithTime Then Return dt.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        Return dt.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    ' Used in file names, so it has no "/" or ":".
    Public Function ShortReadableDate(dt As Date) As String
        Return dt.ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture)
    End Function

    Public Function StandardURLDate(dt As Date) As String
        Return dt.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Folders"

    Public Function getAppPath() As String
        ' Trailing separators are cut so that callers can always append "\" and a name.
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
    End Function

    Public Function getAppVer() As String
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        ' The entry assembly is Nothing when the code is called from an unmanaged host, so the
        ' executing assembly's version is used instead.
        If asm Is Nothing Then asm = Reflection.Assembly.GetExecutingAssembly()
        Return asm.GetName().Version.ToString()
    End Function

    Private Function MakeFolder(sFolder As String) As String
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ' The folder Redirect.txt names when it exists, else My Documents\Daldarix.
    Public Function GetMyDaldarixFolder() As String
        ' Redirect.txt is read on every call. A folder it names must already exist, because only
        ' the default My Documents folder is created.
        Dim sRedirect As String = ReadCompleteFile(getAppPath() & "\Redirect.txt").Trim
        If sRedirect <> "" AndAlso Directory.Exists(sRedirect) Then Return sRedirect
        Return MakeFolder(GetMyDocsFolder() & "\Daldarix")
    End Function

    Public Function GetMyKmaticFolder() As String
        Return GetMyDaldarixFolder()
    End Function

    Private Function GetSettingOrSubFolder(sKey As String, sSubFolder As String) As String
        Dim sFolder As String = GetConfigSetting(sKey)
        ' A configured folder takes the place of the default sub-folder, and either one is
        ' created. Each call goes through GetConfigFile and so reads Redirect.txt again.
        If sFolder = "" Then sFolder = GetMyDaldarixFolder() & "\" & sSubFolder
        Return MakeFolder(sFolder)
    End Function

    Public Function GetMyDaldarixDesktopDataFolder() As String
        Return GetSettingOrSubFolder("DESKTOPDATAFOLDER", "DesktopData")
    End Function

    Public Function GetMyDaldarixDesktopImageLibraryFolder() As String
        Return GetSettingOrSubFolder("DESKTOPIMAGEFOLDER", "ImageLibrary")
    End Function

    Public Function GetMyDaldarixFormsFolder() As String
        Return GetSettingOrSubFolder("DESKTOPFORMSFOLDER", "Forms")
    End Function

    Public Function GetMyKmaticFormsFolder() As String
        Return GetMyDaldarixFormsFolder()
    End Function

    Public Function GetMyDaldarixDesktopPostProFolder() As String
        Return MakeFolder(GetMyDaldarixDesktopDataFolder() & "\PostPro")
    End Function

    Public Function GetMyDesktopQueriesFile() As String
        Return GetMyDaldarixDesktopDataFolder() & "\K-Queries.TXT"
    End Function

    Public Function GetMyDocsFolder() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    End Function

    Public Function GetMyMappingDeskTopFolder() As String
        Return MakeFolder(GetMyDaldarixFolder() & "\Mapping")
    End Function

    Public Function GetTempFolder() As String
        Return MakeFolder(GetMyDaldarixFolder() & "\Temp")
    End Function

    Public Function GetFormFilePath(sClass As String) As String
        Return GetMyDaldarixFormsFolder() & "\" & sClass & ".JSN"
    End Function

    Public Function GetFormGeomType(sClass As String) As String
        Return New ExportHelper().GetFormGeomType(sClass)
    End Function

    Public Function GetGeomType(sClass As String) As String
        Return GetFormGeomType(sClass)
    End Function

#End Region

#Region "Files"

    Public Function ReadCompleteFile(sFile As String) As String
        If Not File.Exists(sFile) Then Return ""
        Return File.ReadAllText(sFile)
    End Function

    Public Sub WriteCompleteFile(sFile As String, sText As String)
        File.WriteAllText(sFile, sText)
    End Sub

    Public Sub AppendToFile(sFile As String, sLine As String)
        File.AppendAllText(sFile, sLine & Environment.NewLine)
    End Sub

    Public Function ReadAllLines(sFile As String) As List(Of String)
        ' A missing file reads as no lines, so GetSetting and SetSetting treat it as an empty
        ' settings file.
        If Not File.Exists(sFile) Then Return New List(Of String)
        Return File.ReadAllLines(sFile).ToList()
    End Function

    Public Function DeleteFile(sFile As String) As Boolean
        Try
            ' A missing file returns False without logging; only failed deletes are logged.
            If Not File.Exists(sFile) Then Return False
            File.Delete(sFile)
            Return True
        Catch ex As Exception
            logtofile("DeleteFile " & sFile & ": " & ex.Message)
            Return False
        End Try
    End Function

    Public Sub DeleteFiles(sFolder As String, sWildcard As String)
        If Not Directory.Exists(sFolder) Then Exit Sub
        For Each sFile As String In Directory.GetFiles(sFolder, sWildcard)
            DeleteFile(sFile)
        Next
    End Sub

    Public Function CopyFile(sFrom As String, sTo As String) As Boolean
        Try
            File.Copy(sFrom, sTo, True)
            Return True
        Catch ex As Exception
            logtofile("CopyFile " & sFrom & ": " & ex.Message)
            Return False
        End Try
    End Function

    ' Moves the file into the folder, which is made when missing; a file of that name is replaced.
    Public Function MoveFile(sFile As String, sTargetFolder As String) As Boolean
        ' Copying and then deleting lets the move work across drives. When the delete fails, the
        ' file stays in both places and the result is False.
        Dim sTarget As String = MakeFolder(sTargetFolder) & "\" & Path.GetFileName(sFile)
        If Not CopyFile(sFile, sTarget) Then Return False
        Return DeleteFile(sFile)
    End Function

    Public Function RenameFile(sOldPath As String, sNewPath As String) As Boolean
        Try
            ' A file renamed onto itself stays; deleting the destination would delete it.
            If sOldPath.Replace("\", "/").ToUpper = sNewPath.Replace("\", "/").ToUpper Then Return True
            ' File.Move throws when the target exists, so any file at the new path is removed
            ' first.
            DeleteFile(sNewPath)
            File.Move(sOldPath, sNewPath)
            Return True
        Catch ex As Exception
            logtofile("RenameFile " & sOldPath & ": " & ex.Message)
            Return False
        End Try
    End Function

    Public Function GetFileCount(sFolder As String, sWildcard As String) As Integer
        If Not Directory.Exists(sFolder) Then Return 0
        Return Directory.GetFiles(sFolder, sWildcard).Length
    End Function

    ' The folder's files whose names match the wildcard pattern (* and ?) whatever the letter case:
    ' file names are case-sensitive on Linux. A file named as the pattern but for the case of its
    ' extension comes first. A missing folder has none.
    Public Function GetFilesAnyCase(sFolder As String, sPattern As String) As String()
        If Not Directory.Exists(sFolder) Then Return New String() {}
        ' The pattern is escaped, then * and ? are turned back into wildcards: "*.dat" becomes
        ' ^.*\.dat$, matched against each name ignoring case.
        Dim re As New Regex("^" & Regex.Escape(sPattern).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
        ' OrderBy on a Boolean puts False first, so names whose base matches the pattern's exactly
        ' come before the rest, and the rest keep their GetFiles order.
        Return Directory.GetFiles(sFolder).Where(Function(s) re.IsMatch(Path.GetFileName(s))).OrderBy(Function(s) Path.GetFileNameWithoutExtension(s) <> Path.GetFileNameWithoutExtension(sPattern)).ToArray()
    End Function

    Public Function GetFileLength(sFile As String) As Long
        If Not File.Exists(sFile) Then Return -1
        Return New FileInfo(sFile).Length
    End Function

    ' A free name in the style name(n).ext.
    Public Function MkUnique(sPath As String) As String
        Dim sResult As String = sPath
        Dim i As Integer = 1
        ' Numbering starts at 2: if x.txt is taken, the result is x(2).txt, then x(3).txt.
        Do While File.Exists(sResult)
            i += 1
            sResult = Path.Combine(Path.GetDirectoryName(sPath), Path.GetFileNameWithoutExtension(sPath) & "(" & i & ")" & Path.GetExtension(sPath))
        Loop
        Return sResult
    End Function

    Public Function LoadImageFromFileNoLocking(sFile As String) As Image
        ' Image.FromStream needs its stream for the image's whole life, so the image is copied
        ' into a new Bitmap; both streams are then closed and the file is not locked.
        Using ms As New MemoryStream(File.ReadAllBytes(sFile))
            Using img As Image = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Using
    End Function

    ' Appends to the day's log in the temp folder.
    Public Sub logtofile(sMsg As String)
        Try
            ' One file per day, named from the date in ddMMMyy form. Any failure is swallowed so
            ' that logging never throws into its caller, including the catch blocks of DeleteFile
            ' and CopyFile.
            AppendToFile(GetTempFolder() & "\" & Date.Now.ToString("ddMMMyy", CultureInfo.InvariantCulture) & ".log", Date.Now.ToString("HH:mm:ss") & " " & sMsg)
        Catch
        End Try
    End Sub

#End Region

#Region "Process, UI and other"

    ' bWait waits for the program to end; bHidden starts it without a window.
    Public Function StartNewApp(sApp As String, sArgs As String, bShellOpen As Boolean, bWait As Boolean, bHidden As Boolean) As Boolean
        Try
            Dim psi As New ProcessStartInfo(sApp, sArgs)
            ' CreateNoWindow works only when UseShellExecute is False, so a hidden start gives up
            ' shell execution.
            psi.UseShellExecute = Not bHidden
            psi.CreateNoWindow = bHidden
            If bHidden Then psi.WindowStyle = ProcessWindowStyle.Hidden
            Dim p As Process = Process.Start(psi)
            ' Process.Start can return Nothing when no new process starts, such as a document
            ' opened in an application already running; the wait is skipped then.
            If bWait AndAlso p IsNot Nothing Then p.WaitForExit()
            Return True
        Catch ex As Exception
            logtofile("StartNewApp " & sApp & ": " & ex.Message)
            Return False
        End Try
    End Function

    Public Sub pauseForSecs(dSecs As Double)
        ' Seconds become whole milliseconds: 1.5 gives 1500.
        pauseForMilliSecs(CInt(dSecs * 1000))
    End Sub

    Public Sub pauseForMilliSecs(iMilliSecs As Integer)
        ' Checks every 10 ms and calls DoEvents so the window keeps painting; event handlers can
        ' run during the pause.
        Dim dtEnd As Date = Date.Now.AddMilliseconds(iMilliSecs)
        Do While Date.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub ShowError(sMsg As String)
        logtofile(sMsg)
        MsgBox(sMsg, MsgBoxStyle.Critical)
    End Sub

    Public Function GetHeroColor() As Color
        Return Color.FromArgb(0, 122, 204)
    End Function

    Public Function GetColorFromName(sName As String) As Color
        Return Color.FromName(sName)
    End Function

    Public Function isELTARELConsole() As Boolean
        Return GetConfigSetting("ELTAREL") = "1"
    End Function

    Public Function isMGISSConsole() As Boolean
        Return GetConfigSetting("MGISS") = "1"
    End Function

    ' A four-digit PIN derived from the company and the user name.
    Public Function GeneratePIN(sCompany As String, sUser As String) As String
        ' The text is upper-cased and joined with "|", so case does not matter and ("AB","C")
        ' differs from ("A","BC"). Reducing modulo 1000003 at each step keeps the Long small, and
        ' the last four digits are zero-padded, so 42 gives "0042".
        Dim lHash As Long = 17
        For Each c As Char In (sCompany & "|" & sUser).ToUpper
            lHash = (lHash * 31 + AscW(c)) Mod 1000003
        Next
        Return (lHash Mod 10000).ToString("0000")
    End Function

    ' Sends the message through the tracker service; the body marks line breaks with \n.
    Public Sub CreateEmailMessage(sTo As String, sSubject As String, sBody As String)
        ' Only the two-character sequence \n becomes CR LF; a real line break in the body is left
        ' as it is.
        SendTrackerEmail(sTo, sSubject, sBody.Replace("\n", vbCrLf))
    End Sub

    ' The program's one mail path: a request to the tracker service's kmobileEmail (TRACKERSERVER).
    ' False when the service cannot be reached.
    Public Function SendTrackerEmail(sRecip As String, sTitle As String, sBody As String) As Boolean
        ' Each part is URL-escaped, and msgId is taken from the current time in ticks. Any
        ' exception from the request is logged and returns False.
        Dim sURL As String = GetConfigSetting("TRACKERSERVER") & "/Tracker/kmobileEmail?msgId=" & Now.Ticks &
            "&sRecipient=" & Uri.EscapeDataString(sRecip) & "&sTitle=" & Uri.EscapeDataString(sTitle) & "&sBody=" & Uri.EscapeDataString(sBody)
        Try
            Using client As New Net.WebClient()
                client.DownloadString(sURL)
            End Using
            Return True
        Catch ex As Exception
            logtofile("Mail to " & sRecip & " not sent: " & ex.Message)
            Return False
        End Try
    End Function

#End Region

End Module

Public Module ToolTips

    ' Each control of the form that has a caption shows it as its tooltip, for captions cut short.
    Public Sub AddToolTIps(sender As Object)
        ' Anything that is not a Control, including Nothing, is ignored.
        Dim c As Control = TryCast(sender, Control)
        If c Is Nothing Then Exit Sub
        ' One ToolTip serves every control found.
        AddToolTIps(New ToolTip(), c)
    End Sub

    Private Sub AddToolTIps(tt As ToolTip, c As Control)
        For Each child As Control In c.Controls
            If TypeOf child Is ButtonBase OrElse TypeOf child Is Label Then
                If child.Text <> "" Then tt.SetToolTip(child, child.Text)
            End If
            ' The recursion reaches controls inside panels and group boxes at any depth, not just
            ' the form's direct children.
            AddToolTIps(tt, child)
        Next
    End Sub

End Module
