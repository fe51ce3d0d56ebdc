Imports System.IO

Public Class ExportHelper

    ''' <summary>
    ''' These fields are set by ReadJPGOptions, SetKMLJPGOptions and ForceHyperLinkExport, and read
    ''' by ExpandPathToJPG.
    ''' </summary>
    Private _sJPGTargetFolder As String = ""
    Private _sJPGSourceFolder As String = ""
    Private _bCopyJPGs As Boolean = False
    Private _bIncludePath As Boolean = False

    Public Class FieldDefEntry
        Public sFieldName As String
        Public sFieldType As String
        Public iFieldLength As Integer
        Public iFieldDecs As Integer

        Public Sub New(ByVal sFieldName As String, _
                       ByVal sFieldType As String, _
                       ByVal iFieldLength As Integer, _
                       ByVal iFieldDecs As Integer)

            Me.sFieldName = sFieldName
            Me.sFieldType = sFieldType
            Me.iFieldLength = iFieldLength
            Me.iFieldDecs = iFieldDecs
        End Sub
    End Class

    Public Structure ClassSummaryType
        Public sClass As String
        Public iCount As Integer
        Public iDelCount As Integer
    End Structure
    
    'copy as required the photo file from the library to the exported directory (concidering the jpg options)
    'DO not assume jpgs are orginated from the library for ever!
    'Return the expanded jpg name, given the sort of jpg export we are performing
    Public Function ExpandPathToJPG(ByVal sJPGName As String) As String

        ExpandPathToJPG = sJPGName

        If _bIncludePath Then
            ExpandPathToJPG = _sJPGTargetFolder & "\" & sJPGName
        End If

        ' A web target is never copied to. Its backslashes become forward slashes, so "url\a.jpg"
        ' becomes "url/a.jpg".
        If _sJPGTargetFolder.StartsWith("http") Then
            'Do not copy or include path
            ExpandPathToJPG = ExpandPathToJPG.Replace("\", "/")
        Else
            If _bCopyJPGs Then
                Dim sSourcePhoto As String = _sJPGSourceFolder & "\" & sJPGName
                ' A missing source photo is skipped silently, but the name is still returned.
                If File.Exists(sSourcePhoto) Then
                    File.Copy(sSourcePhoto, _sJPGTargetFolder & "\" & sJPGName, True)
                End If
            End If
        End If


    End Function

    ' to be executed at the beginning of each export function. if an online photo url is set it becomes
    '_sJPGTargetFolder (and _bIncludePath is set to true)
    Public Sub ForceHyperLinkExport()
        Dim sPhotoPath As String = GetConfigSetting("PHOTOONLINEURL")
        If sPhotoPath <> "" Then
            _sJPGTargetFolder = sPhotoPath
            _bIncludePath = True
        End If
    End Sub

    'set up the class vars above based on user settings
    Public Sub ReadJPGOptions(ByVal sTargetFolder As String)
        Dim sJPGSetting As String = GetConfigSetting("EXPORTPHOTO")
        Dim bFindImagesOnLine As Boolean = False

        If GetConfigSetting("FINDIMAGESONLINE") = "1" Then bFindImagesOnLine = True

        _sJPGSourceFolder = GetMyDaldarixDesktopImageLibraryFolder()

        ' An empty setting counts as LIBRARY. Any other unknown value leaves the previous copy
        ' flag and target folder unchanged.
        If sJPGSetting = "LIBRARY" Or sJPGSetting = "" Then
            _bCopyJPGs = False
            _sJPGTargetFolder = _sJPGSourceFolder
            'maybe we want to link to the online image. Only allowed if pictures work online
            If bFindImagesOnLine Then
                Dim sPhotoPath As String = GetConfigSetting("PHOTOONLINEURL")
                If sPhotoPath <> "" Then
                    _sJPGTargetFolder = sPhotoPath
                End If
            End If
        ElseIf sJPGSetting = "WITHJOB" Then
            _bCopyJPGs = True
            _sJPGTargetFolder = sTargetFolder
        ElseIf sJPGSetting = "SPECIFIC" Then
            _bCopyJPGs = True
            _sJPGTargetFolder = GetConfigSetting("EXPORTPHOTOSPECIFIC")
            If _sJPGTargetFolder = "" Then
                _sJPGTargetFolder = GetMyDaldarixDesktopDataFolder() & "\PhotoStore"
            End If
            Directory.CreateDirectory(_sJPGTargetFolder)
        End If

        ' Always overwrites _bIncludePath, so ForceHyperLinkExport must be called after this to
        ' take effect.
        If GetConfigSetting("EXPORTPHOTOPATH") = "1" Then _bIncludePath = True Else _bIncludePath = False

    End Sub

    Public Sub SetKMLJPGOptions(ByVal sTargetFolder As String)
        _sJPGSourceFolder = GetMyDaldarixDesktopImageLibraryFolder()
        _bCopyJPGs = True
        ' KML photos are copied into an "images" subfolder and referenced by bare name.
        _sJPGTargetFolder = sTargetFolder & "\images"
        Directory.CreateDirectory(_sJPGTargetFolder)
        _bIncludePath = False
    End Sub

    Public Function ExtractClassList(ByVal sJFL As String) As List(Of ClassSummaryType)
        'returns the classes, and number of features of that class in sJFL, inc deleted features

        Dim mySummary As New List(Of ClassSummaryType)
        Dim mySummaryTP As ClassSummaryType = Nothing
        Dim bAlreadyInList As Boolean

        Dim oReader As New StreamReader(sJFL)

        Dim sTextLine As String
        Dim sClass As String

        Do
            sTextLine = oReader.ReadLine
            If sTextLine Is Nothing Then Exit Do
            sClass = ExtractJSONfield("_CLASS", sTextLine)
            If sClass <> "" Then
                bAlreadyInList = False
                For i As Integer = 0 To mySummary.Count - 1
                    mySummaryTP = mySummary(i)
                    ' Classes are matched ignoring case and the first spelling seen is kept. Lines
                    ' "Pole", "POLE" and "Valve" give Pole 2 and Valve 1. iDelCount stays 0.
                    If mySummaryTP.sClass.ToUpper() = sClass.ToUpper() Then
                        mySummaryTP.iCount += 1
                        ' ClassSummaryType is a structure, so the changed copy must be written
                        ' back into the list.
                        mySummary(i) = mySummaryTP
                        bAlreadyInList = True
                    End If
                Next
                If Not bAlreadyInList Then
                    Dim mysTP As New ClassSummaryType
                    mysTP.sClass = sClass
                    mysTP.iCount = 1
                    mysTP.iDelCount = 0
                    mySummary.Add(mysTP)
                End If
            End If
        Loop

        oReader.Close()

        Return mySummary

    End Function

    Private Function EstimateFieldLength(ByVal sLine As String) As Integer

        'simple unicode problem did not show in SHPLAST because defalut field was shorter than unicode string
        Return 32

    End Function

    Public Function GetFormGeomType(ByVal sClass As String) As String
        Dim sFormPath As String = GetFormFilePath(sClass)
        GetFormGeomType = ""
        If Not File.Exists(sFormPath) Then Exit Function

        Dim oReader As New StreamReader(sFormPath)

        ' Only the first line of the form is read for the geometry type.
        Dim sTextLine As String = oReader.ReadLine
        oReader.Close()

        GetFormGeomType = ExtractJSONfield("FeatureType", sTextLine)

    End Function

    Public Sub LoadFormDefinition(ByVal sClass As String, ByVal myATP As List(Of FieldDefEntry))
        Dim sFormPath As String = GetFormFilePath(sClass)
        Dim oReader As StreamReader
        Dim sTextLine As String = ""
        Dim sFieldType As String
        Dim sFieldName As String = ""
        Dim iFieldLength As Integer
        Dim iFieldDecs As Integer = 0
        Dim b_SHPTIMESASDATES As Boolean = False

        ' The caller's list is emptied and always starts with _FOID and _EDITTED, even when the
        ' form file is missing.
        myATP.Clear()

        myATP.Add(New FieldDefEntry("_FOID", "C", 48, 0))
        myATP.Add(New FieldDefEntry("_EDITTED", "C", 20, 0))

        If GetConfigSetting("SHPTIMESASDATES") = "1" Then b_SHPTIMESASDATES = True

        If Not File.Exists(sFormPath) Then Exit Sub

        oReader = New StreamReader(sFormPath)
        Do
            sTextLine = oReader.ReadLine
            If sTextLine Is Nothing Then Exit Do

            sFieldName = ExtractJSONfield("FieldName", sTextLine)
            ' Lines without a FieldName are not fields and are skipped.
            If sFieldName = "" Then Continue Do
            sFieldType = ExtractJSONfield("FieldType", sTextLine)
            iFieldLength = ToInt(ExtractJSONfield("FieldLength", sTextLine))
            iFieldDecs = 0

            If sFieldType = "Photo" Or sFieldType = "Sketch" Then
                sFieldType = "C" : iFieldLength = 99
            ElseIf sFieldType = "Numeric" Then
                sFieldType = "N"
                iFieldDecs = ToInt(ExtractJSONfield("FieldDecimals", sTextLine))
            ElseIf sFieldType = "Date/Time" Then
                ' Date/times default to 20-character text. They become 10-long dates when the
                ' default is !DE or !D, or when SHPTIMESASDATES is "1".
                sFieldType = "C" : iFieldLength = 20
                'Table exports date/times go as string but shapefiles can go as date/times
                If ExtractJSONfield("Default", sTextLine) = "!DE" Or _
                    ExtractJSONfield("Default", sTextLine) = "!D" Or _
                    b_SHPTIMESASDATES Then
                    sFieldType = "D"
                    iFieldLength = 10
                End If
            End If

            ' Only a zero length gets the estimate. Photo, sketch and date fields already have
            ' fixed lengths.
            If iFieldLength = 0 Then iFieldLength = EstimateFieldLength(sTextLine)

            myATP.Add(New FieldDefEntry(sFieldName, sFieldType, iFieldLength, iFieldDecs))

        Loop


        oReader.Close()

    End Sub

    Public Shared Function mkJobHeader(ByVal sJobName As String, ByVal sUser As String) As String

        ' Values are inserted as given, for example
        ' {Name:"Job1",User:"U1",DateCreated:"...",TimeCreated:"14:05"}, with a trailing comma for
        ' the entries that follow.
        Return "{Name:""!JOB"",User:""!USER"",DateCreated:""!DATE"",TimeCreated:""!TIME""},".Replace("!JOB", sJobName).Replace("!USER", sUser).Replace("!DATE", StandardDate(DateTime.Now, False)).Replace("!TIME", DateTime.Now.ToString("HH:mm"))

    End Function

    Public Shared Function GetExportFolder() As String
        Dim sExportFolder As String = GetConfigSetting("EXPORTSPECIFIEDFOLDER")
        If sExportFolder = "" Then
            sExportFolder = GetMyDaldarixDesktopDataFolder() & "\Exports"
        End If
        ' The folder is created on every call. This does nothing if it already exists.
        Directory.CreateDirectory(sExportFolder)

        Return sExportFolder

    End Function

    Private Shared Function FindNewColor(ByVal sColorByAttributedDef As String, ByVal sValue As String) As String
        'For class Watermain with attribute diameter
        'In: sColorByAttributedDef = "{FieldName='Diameter', ListEntries='900[Lime],300[red],White[White]}"
        'Return red for a pipe with diamter 300

        Dim sFields As String = ExtractJSONfield("ListEntries", sColorByAttributedDef)
        If sFields = "" Then Return ""
        Dim sLines() As String = sFields.Split(","c)
        For Each sLine As String In sLines
            Dim BracketPos As Integer = sLine.IndexOf("[")
            ' Entries with no "[" or with nothing before it are skipped. The first key matching
            ' sValue, ignoring case, wins.
            If BracketPos > 0 Then
                If sLine.Substring(0, BracketPos).Trim().ToUpper = sValue.ToUpper Then
                    ' Takes the text between "[" and the last character, which is assumed to be
                    ' "]". For "300[red]", BracketPos is 3 and the length is 8, so Substring(4, 3)
                    ' gives "red".
                    Return sLine.Substring(BracketPos + 1, sLine.Length - BracketPos - 2)
                End If
            End If
        Next

        Return ""

    End Function

    Public Shared Function FindAppropiateStyle(ByVal sClass As String, _
                    Optional ByRef sStyledOnAttribute As String = "NA") As String
        'given a class return the style. May not be unique if the class colouders on any particulare attribute
        'for one class in particular ( "493 Watermain.form") the sStyledOnAttribute is passed back and is the name of 
        'the attribute we use to define the colour

        Static sJFS As String = ""
        ' Caches the last form read; the form file is reread only when the class changes.
        Static sLastClassProcessed As String = ""
        Dim sFirstStyle As String
        Dim sMapAnno As String

        If sLastClassProcessed <> sClass Then
            Dim sFormPath As String = GetFormFilePath(sClass)
            If Not File.Exists(sFormPath) Then
                sLastClassProcessed = sClass
                sJFS = ""
                Return "Blue,3"
            End If
            sJFS = ReadCompleteFile(sFormPath)
            sLastClassProcessed = sClass
        End If

        sFirstStyle = ExtractJSONfield("FeatureStyling", sJFS)
        If sFirstStyle = "" Then sFirstStyle = "Blue,3"
        sMapAnno = ExtractJSONfield("MapAnno", sJFS)
        ' MapAnno is appended only when it is a positive number, so "Red,2" with MapAnno "5" gives
        ' "Red,2,5".
        If ToInt(sMapAnno) > 0 Then
            sFirstStyle = sFirstStyle & "," & sMapAnno
        End If

        ' The attribute name is only passed back when the caller supplies a value other than the
        ' default "NA".
        If sStyledOnAttribute <> "NA" Then
            sStyledOnAttribute = ExtractJSONfield("StyleOnAttribute", sJFS)
        End If

        Return sFirstStyle

    End Function

    'if the class changes then sFullJSON has a new StyleOnAttribute and sStyledAttribute passed in is meaningless 
    'and should be "", if the class does not change then sFullJSON has the same StyleOnAttribute as before and 
    'sStyledAttribute passed in is used to insert the new colour
    Public Shared Sub RestyleOnAttribute(ByRef sFullJSON As String, ByVal sStyledAttribute As String, ByVal sClass As String)

        Static sStyledOnAttributeDef As String = ""
        Static sLastStyledClass As String = ""

        ' The attribute definition is looked up only when the class changes, so later calls for
        ' the same class reuse it even if sStyledAttribute differs. These statics are shared by
        ' every caller.
        If sLastStyledClass <> sClass Then
            sStyledOnAttributeDef = ""
            sLastStyledClass = sClass
            Dim sFormPath As String = GetFormFilePath(sClass)
            ' A missing form still records the class, so the definition stays empty for later
            ' calls with that class.
            If Not File.Exists(sFormPath) Then Exit Sub
            Dim myJFL As List(Of String) = ReadAllLines(sFormPath)
            For Each s As String In myJFL
                ' If several lines match, the last one wins.
                If ExtractJSONfield("FieldName", s) = sStyledAttribute Then sStyledOnAttributeDef = s
            Next
        End If

        Dim sValue As String = ExtractJSONfield(sStyledAttribute, sFullJSON)
        Dim sColor As String = FindNewColor(sStyledOnAttributeDef, sValue)
        If sColor = "" Then Exit Sub
        Dim sOldStyle As String = ExtractJSONfield("_STYLE", sFullJSON)
        If sOldStyle = "" Then sOldStyle = "Blue,3"
        'the default style is guaranteed to work but not very nice

        Dim iPt As Integer = sOldStyle.IndexOf(",")
        If iPt < 0 Then Exit Sub  'duff style being replaced, should never happen

        ' Keep everything from the first comma onward and swap only the colour, so colour "red" on
        ' old style "Blue,3,5" gives "red,3,5".
        Dim sNewStyle As String = sColor & sOldStyle.Substring(iPt)

        sFullJSON = ReplaceJSONfield("_STYLE", sNewStyle, sFullJSON)

    End Sub

    Public Shared Function mkJSONpair(ByVal sField As String, ByVal sValue As String) As String

        ' The key is left unquoted and the value is quoted as given: ("Diameter","300") gives
        ' Diameter:"300".
        mkJSONpair = sField & ":" & """" & sValue & """"

    End Function


End Class
