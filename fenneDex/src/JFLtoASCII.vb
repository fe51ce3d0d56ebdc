Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Ionic.Zip
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

' Converts between JFL jobs and plain text formats (CSV, DXF, MapInfo MID/MIF, KML/KMZ, the MX7
' panorama CSV), and cuts JFL lines into segments. Geometry is written in the files' WKT dialect.
' Jobs are also exported to Excel workbooks (DocumentFormat.OpenXml).
Public Class JFLtoASCII

#Region "Imports into JFL"

    ''' <summary>
    ''' One feature a row. The first row names the columns. The class is IMPORTCSVFEATURE (else the
    ''' file name), the FOID the IMPORTCSVFOIDFIELD column (else the row number). The point is at
    ''' the X/EASTING and Y/NORTHING columns, or at the LAT and LNG/LON columns (WGS84, converted
    ''' to the GPSCOORDSYS grid). The other columns become attributes.
    ''' </summary>
    Public Function ConvertCSVtoJFL(sCSV As String, sJFL As String, sUser As String) As Boolean
        Try
            Dim lstRows As List(Of String()) = ReadDelimited(sCSV, ",")
            If lstRows.Count = 0 Then Return False
            Dim aNames() As String = lstRows(0)
            Dim sClass As String = GetConfigSetting("IMPORTCSVFEATURE")
            If sClass = "" Then sClass = FileTitle(sCSV)
            Dim iFOID As Integer = FindColumn(aNames, Regex.Escape(GetConfigSetting("IMPORTCSVFOIDFIELD")))
            Dim iX, iY As Integer
            Dim bLatLng As Boolean = Not FindXYColumns(aNames, False, iX, iY)
            If bLatLng Then FindXYColumns(aNames, True, iX, iY)
            Using sw As StreamWriter = OpenJFL(sJFL, sUser)
                For iRow As Integer = 1 To lstRows.Count - 1
                    Dim a() As String = lstRows(iRow)
                    Dim sGeom As String = ""
                    If iX >= 0 Then
                        sGeom = ToPoint(ToDouble(Cell(a, iX)), ToDouble(Cell(a, iY)), bLatLng).asWKT()
                    End If
                    Dim sAttribs As String = ""
                    For i As Integer = 0 To aNames.Length - 1
                        If i <> iX AndAlso i <> iY Then sAttribs &= mkAttrib(aNames(i), Cell(a, i))
                    Next
                    Dim sFOID As String = If(iFOID >= 0, Cell(a, iFOID), iRow.ToString)
                    WriteFeature(sw, sClass, sFOID, New List(Of String) From {sGeom}, sAttribs)
                Next
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertCSVtoJFL " & sCSV & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' POINT, LINE, LWPOLYLINE and POLYLINE entities of an ASCII DXF; the layer is the class (with
    ''' _Point, _Linear or _Area added when APPENDDXFGEOMTYPE is "1"), the handle the FOID. A
    ''' closed polyline becomes a POLYGON.
    ''' </summary>
    Public Function ConvertDXFtoJFL(sDXF As String, sJFL As String, sUser As String) As Boolean
        Try
            Dim sLines() As String = File.ReadAllLines(sDXF)
            ' Group code and value pairs of the ENTITIES section, one list an entity.
            Dim lstEntities As New List(Of List(Of KeyValuePair(Of Integer, String)))
            Dim bInEntities As Boolean = False
            For i As Integer = 0 To sLines.Length - 2 Step 2
                Dim iCode As Integer = ToInt(sLines(i))
                Dim sValue As String = sLines(i + 1).Trim
                If iCode = 2 AndAlso sValue = "ENTITIES" Then bInEntities = True
                If iCode = 0 AndAlso sValue = "ENDSEC" Then bInEntities = False
                If Not bInEntities Then Continue For
                If iCode = 0 Then lstEntities.Add(New List(Of KeyValuePair(Of Integer, String)))
                If lstEntities.Count > 0 Then lstEntities.Last.Add(New KeyValuePair(Of Integer, String)(iCode, sValue))
            Next
            Dim bAppendType As Boolean = GetConfigSetting("APPENDDXFGEOMTYPE") = "1"
            Using sw As StreamWriter = OpenJFL(sJFL, sUser)
                Dim iCount As Integer = 0
                For iEnt As Integer = 0 To lstEntities.Count - 1
                    Dim ent As List(Of KeyValuePair(Of Integer, String)) = lstEntities(iEnt)
                    Dim lstPts As New List(Of dPT3d)
                    Dim bClosed As Boolean = (ToInt(DXFValue(ent, 70)) And 1) = 1
                    Select Case ent(0).Value
                        Case "POINT", "LINE", "LWPOLYLINE"
                            For Each kv In ent
                                If kv.Key = 10 OrElse kv.Key = 11 Then lstPts.Add(New dPT3d(ToDouble(kv.Value), 0, 0))
                                If (kv.Key = 20 OrElse kv.Key = 21) AndAlso lstPts.Count > 0 Then lstPts.Last.Y = ToDouble(kv.Value)
                            Next
                        Case "POLYLINE"
                            ' The vertices follow as VERTEX entities up to SEQEND.
                            Do While iEnt + 1 < lstEntities.Count AndAlso lstEntities(iEnt + 1)(0).Value = "VERTEX"
                                iEnt += 1
                                lstPts.Add(New dPT3d(ToDouble(DXFValue(lstEntities(iEnt), 10)), ToDouble(DXFValue(lstEntities(iEnt), 20)), 0))
                            Loop
                        Case Else
                            Continue For
                    End Select
                    If lstPts.Count = 0 Then Continue For
                    iCount += 1
                    Dim sType As String = If(ent(0).Value = "POINT", "Point", If(bClosed, "Area", "Linear"))
                    Dim sGeom As String = If(sType = "Point", lstPts(0).asWKT(), PolyLinetoWKT(lstPts, bClosed))
                    Dim sClass As String = DXFValue(ent, 8)
                    If bAppendType Then sClass &= "_" & sType
                    Dim sFOID As String = DXFValue(ent, 5)
                    If sFOID = "" Then sFOID = iCount.ToString
                    WriteFeature(sw, sClass, sFOID, New List(Of String) From {sGeom}, "")
                Next
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertDXFtoJFL " & sDXF & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A MapInfo MID/MIF pair (either name may be given): Point, Line, Pline and Region objects
    ''' with their MID row as attributes. The class is the file name, the FOID the
    ''' IMPORTCSVFOIDFIELD column (else the row number). Each part of a multi-part object is a
    ''' feature of its own. A CoordSys of Earth Projection 1 is latitude/longitude and is converted
    ''' to the GPSCOORDSYS grid.
    ''' </summary>
    Public Function ConvertMIDMIFtoJFL(sMID As String, sJFL As String, sUser As String) As Boolean
        Try
            ' The pair's files are those found beside sMID, whatever the case of their extensions.
            Dim sFolder As String = Path.GetDirectoryName(sMID), sName As String = Path.GetFileNameWithoutExtension(sMID)
            Dim sMIF() As String = File.ReadAllLines(If(GetFilesAnyCase(sFolder, sName & ".MIF").FirstOrDefault, Path.ChangeExtension(sMID, ".MIF")))
            Dim sDelim As String = vbTab
            Dim bLatLng As Boolean = False
            Dim lstNames As New List(Of String)
            Dim i As Integer = 0
            ' The header, up to "Data".
            Do While i < sMIF.Length
                Dim sLine As String = sMIF(i).Trim
                i += 1
                Dim sKey As String = getCSVField(0, sLine, " ").ToUpper
                If sKey = "DATA" Then Exit Do
                If sKey = "DELIMITER" Then sDelim = sLine.Split(""""c)(1)
                If sKey = "COORDSYS" Then bLatLng = Regex.IsMatch(sLine, "Earth\s+Projection\s+1\s*,", RegexOptions.IgnoreCase)
                If sKey = "COLUMNS" Then
                    For c As Integer = 1 To ToInt(getCSVField(1, sLine, " "))
                        lstNames.Add(getCSVField(0, sMIF(i).Trim, " "))
                        i += 1
                    Next
                End If
            Loop
            Dim lstRows As List(Of String()) = ReadDelimited(If(GetFilesAnyCase(sFolder, sName & ".MID").FirstOrDefault, Path.ChangeExtension(sMID, ".MID")), sDelim)
            Dim aNames() As String = lstNames.ToArray
            Dim iFOID As Integer = FindColumn(aNames, Regex.Escape(GetConfigSetting("IMPORTCSVFOIDFIELD")))
            Dim sClass As String = FileTitle(sMID)
            Dim iRow As Integer = -1
            Using sw As StreamWriter = OpenJFL(sJFL, sUser)
                Do While i < sMIF.Length
                    Dim a() As String = Tokens(sMIF(i))
                    i += 1
                    If a.Length = 0 Then Continue Do
                    Dim lstGeoms As New List(Of String)
                    Select Case a(0).ToUpper
                        Case "POINT"
                            lstGeoms.Add(ToPoint(ToDouble(a(1)), ToDouble(a(2)), bLatLng).asWKT())
                        Case "LINE"
                            lstGeoms.Add(PolyLinetoWKT(New List(Of dPT3d) From {ToPoint(ToDouble(a(1)), ToDouble(a(2)), bLatLng), ToPoint(ToDouble(a(3)), ToDouble(a(4)), bLatLng)}, False))
                        Case "PLINE", "REGION"
                            ' "Pline n" is one section of n nodes; "Pline Multiple k" and "Region k"
                            ' are k sections, each starting with its node count.
                            Dim bRegion As Boolean = a(0).ToUpper = "REGION"
                            Dim bMultiple As Boolean = bRegion OrElse (a.Length > 1 AndAlso a(1).ToUpper = "MULTIPLE")
                            Dim iSections As Integer = If(bRegion, ToInt(a(1)), If(bMultiple, ToInt(a(2)), 1))
                            For s As Integer = 1 To iSections
                                Dim iNodes As Integer
                                If bMultiple OrElse a.Length < 2 Then
                                    iNodes = ToInt(sMIF(i)) : i += 1
                                Else
                                    iNodes = ToInt(a(1))
                                End If
                                Dim lstPts As New List(Of dPT3d)
                                For n As Integer = 1 To iNodes
                                    Dim xy() As String = Tokens(sMIF(i))
                                    lstPts.Add(ToPoint(ToDouble(xy(0)), ToDouble(xy(1)), bLatLng))
                                    i += 1
                                Next
                                lstGeoms.Add(PolyLinetoWKT(lstPts, bRegion))
                            Next
                        Case "NONE", "ARC", "TEXT", "RECT", "ROUNDRECT", "ELLIPSE", "MULTIPOINT", "COLLECTION"
                            ' Objects without a JFL geometry still take their MID row.
                        Case Else
                            Continue Do
                    End Select
                    iRow += 1
                    If lstGeoms.Count = 0 Then Continue Do
                    Dim aRow() As String = If(iRow < lstRows.Count, lstRows(iRow), New String() {})
                    Dim sAttribs As String = ""
                    For c As Integer = 0 To aNames.Length - 1
                        sAttribs &= mkAttrib(aNames(c), Cell(aRow, c))
                    Next
                    Dim sFOID As String = If(iFOID >= 0, Cell(aRow, iFOID), (iRow + 1).ToString)
                    WriteFeature(sw, sClass, sFOID, lstGeoms, sAttribs)
                Loop
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertMIDMIFtoJFL " & sMID & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The placemarks of a KML, or of the KML inside a KMZ: points, lines and polygons (outer
    ''' rings), WGS84 converted to the GPSCOORDSYS grid, with their name, description and
    ''' ExtendedData as attributes. The FOID is the placemark's id, else its number. A KMZ is a
    ''' reflectivity survey: its features are of class "Reflect" (their Rating comes from the data);
    ''' a KML's class is the name of the placemark's folder, else the file name. Placemarks that
    ''' cannot be converted are told in sWarnings.
    ''' </summary>
    Public Function ConvertKMLtoJFL(sKMLorKMZ As String, sJFL As String, ByRef sWarnings As String) As Boolean
        Try
            Dim xDoc As XDocument
            Dim bKMZ As Boolean = sKMLorKMZ.ToUpper.EndsWith(".KMZ")
            If bKMZ Then
                Using zip As ZipFile = ZipFile.Read(sKMLorKMZ)
                    Dim entry As ZipEntry = zip.Entries.FirstOrDefault(Function(z) z.FileName.ToUpper.EndsWith(".KML"))
                    If entry Is Nothing Then
                        sWarnings &= "No KML in " & sKMLorKMZ & vbCrLf
                        Return False
                    End If
                    Using ms As New MemoryStream
                        entry.Extract(ms)
                        ms.Position = 0
                        xDoc = XDocument.Load(ms)
                    End Using
                End Using
            Else
                Using fs As FileStream = File.OpenRead(sKMLorKMZ)
                    xDoc = XDocument.Load(fs)
                End Using
            End If
            Dim iCount As Integer = 0
            Using sw As StreamWriter = OpenJFL(sJFL, "")
                For Each pm As XElement In xDoc.Descendants().Where(Function(x) x.Name.LocalName = "Placemark")
                    iCount += 1
                    Dim lstGeoms As New List(Of String)
                    For Each g As XElement In pm.Descendants().Where(Function(x) x.Name.LocalName = "Point" OrElse x.Name.LocalName = "LineString" OrElse x.Name.LocalName = "outerBoundaryIs")
                        Dim lstPts As New List(Of dPT3d)
                        For Each sLngLat As String In Tokens(KMLValue(g, "coordinates"))
                            lstPts.Add(ToPoint(getCSVFieldN(0, sLngLat, ","), getCSVFieldN(1, sLngLat, ","), True))
                        Next
                        If lstPts.Count = 0 Then Continue For
                        If g.Name.LocalName = "Point" Then lstGeoms.Add(lstPts(0).asWKT()) Else lstGeoms.Add(PolyLinetoWKT(lstPts, g.Name.LocalName = "outerBoundaryIs"))
                    Next
                    If lstGeoms.Count = 0 Then
                        sWarnings &= "Placemark " & iCount & " has no point, line or polygon" & vbCrLf
                        Continue For
                    End If
                    Dim sAttribs As String = mkAttrib("Name", KMLValue(pm, "name", False)) & mkAttrib("Description", KMLValue(pm, "description", False))
                    For Each d As XElement In pm.Descendants().Where(Function(x) x.Name.LocalName = "Data" OrElse x.Name.LocalName = "SimpleData")
                        Dim sValue As String = If(d.Name.LocalName = "Data", KMLValue(d, "value"), d.Value)
                        sAttribs &= mkAttrib(CStr(d.Attribute("name")), sValue)
                    Next
                    Dim sClass As String = "Reflect"
                    If Not bKMZ Then
                        Dim xFolder As XElement = pm.Ancestors().FirstOrDefault(Function(x) x.Name.LocalName = "Folder")
                        sClass = If(xFolder Is Nothing, "", KMLValue(xFolder, "name", False))
                        If sClass = "" Then sClass = FileTitle(sKMLorKMZ)
                    End If
                    Dim sFOID As String = CStr(pm.Attribute("id"))
                    If String.IsNullOrEmpty(sFOID) Then sFOID = iCount.ToString
                    WriteFeature(sw, sClass, sFOID, lstGeoms, sAttribs)
                Next
            End Using
            Return True
        Catch ex As Exception
            sWarnings &= sKMLorKMZ & ": " & ex.Message & vbCrLf
            logtofile("ConvertKMLtoJFL " & sKMLorKMZ & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The MX7 panorama CSV: one MX7 point a row, at the LAT and LON columns (WGS84, converted to
    ''' the GPSCOORDSYS grid) when bLatLng, else at the X/EASTING and Y/NORTHING columns. The row's
    ''' image ("...\pano_000042.jpg") gives PanoBatch (its path without "_000042.jpg", with "/" for
    ''' "\") and PanoNum (42), from which frmRate finds the image; the other columns become
    ''' attributes.
    ''' </summary>
    Public Function ConvertMX7toJFL(sPanoCSV As String, sJFL As String, sUser As String, bLatLng As Boolean) As Boolean
        Try
            Dim lstRows As List(Of String()) = ReadDelimited(sPanoCSV, ",")
            If lstRows.Count = 0 Then Return False
            Dim aNames() As String = lstRows(0)
            Dim iX, iY As Integer
            FindXYColumns(aNames, bLatLng, iX, iY)
            Using sw As StreamWriter = OpenJFL(sJFL, sUser)
                For iRow As Integer = 1 To lstRows.Count - 1
                    Dim a() As String = lstRows(iRow)
                    Dim iImage As Integer = Array.FindIndex(a, Function(s) s.Trim.ToUpper.EndsWith(".JPG"))
                    If iImage < 0 OrElse iX < 0 Then Continue For
                    Dim sImage As String = a(iImage).Trim.Replace("\", "/")
                    sImage = sImage.Substring(0, sImage.LastIndexOf("."))
                    Dim iNum As Integer = sImage.LastIndexOf("_")
                    Dim sAttribs As String = mkAttrib("PanoBatch", If(iNum < 0, sImage, sImage.Substring(0, iNum))) & mkAttrib("PanoNum", If(iNum < 0, "", sImage.Substring(iNum + 1)))
                    For i As Integer = 0 To aNames.Length - 1
                        If i <> iX AndAlso i <> iY AndAlso i <> iImage Then sAttribs &= mkAttrib(aNames(i), Cell(a, i))
                    Next
                    Dim sGeom As String = ToPoint(ToDouble(Cell(a, iX)), ToDouble(Cell(a, iY)), bLatLng).asWKT()
                    WriteFeature(sw, "MX7", FileTitle(sImage), New List(Of String) From {sGeom}, sAttribs)
                Next
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertMX7toJFL " & sPanoCSV & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cuts every LINESTRING of the JFL into pieces dInterval long along the line (the last piece
    ''' takes what is left). Each piece keeps the line's record, with FOID "&lt;FOID&gt;-n" and its
    ''' own _GEOM. Other lines are copied as they are. Returns the number of pieces.
    ''' </summary>
    Public Function ConvertJFLtoSegments(sInJFL As String, sOutJFL As String, dInterval As Double) As Integer
        If dInterval <= 0 Then Return 0
        Dim iCount As Integer = 0
        Dim lstLines As List(Of String) = ReadAllLines(sInJFL)
        Using sw As New StreamWriter(sOutJFL)
            For Each sLine As String In lstLines
                Dim sGeom As String = ExtractJSONfield("_GEOM", sLine)
                If Not sGeom.StartsWith("LINESTRING") Then
                    sw.WriteLine(sLine)
                    Continue For
                End If
                Dim lst As New List(Of dPT3d)
                WKTtoPTS(sGeom, lst)
                ' The distance along the line of each node.
                Dim dAlong As New List(Of Double) From {0}
                For i As Integer = 1 To lst.Count - 1
                    dAlong.Add(dAlong.Last + GetDist(lst(i - 1).X, lst(i - 1).Y, lst(i).X, lst(i).Y))
                Next
                Dim dTotal As Double = dAlong.Last
                Dim sFOID As String = ExtractJSONfield("_FOID", sLine)
                Dim n As Integer = 0
                Dim dStart As Double = 0
                Do While dStart < dTotal - 0.0005
                    Dim dEnd As Double = Math.Min(dStart + dInterval, dTotal)
                    Dim lstPiece As New List(Of dPT3d) From {CalcXYDownLine(lst, dStart, 0)}
                    For i As Integer = 0 To lst.Count - 1
                        If dAlong(i) > dStart AndAlso dAlong(i) < dEnd Then lstPiece.Add(lst(i))
                    Next
                    lstPiece.Add(CalcXYDownLine(lst, dEnd, 0))
                    n += 1
                    Dim sPiece As String = ReplaceJSONfield("_GEOM", PolyLinetoWKT(lstPiece, False), sLine)
                    sw.WriteLine(ReplaceJSONfield("_FOID", sFOID & "-" & n, sPiece))
                    dStart = dEnd
                Loop
                iCount += n
            Next
        End Using
        Return iCount
    End Function

#End Region

#Region "Exports out of JFL"

    ''' <summary>
    ''' One feature a row: Class, FOID, Edited, X and Y (the point, or the middle of a line or
    ''' polygon), WKT, then the attributes, with photo values as the EXPORTPHOTO options give them.
    ''' bTab writes tab-separated values, bOnlyEdited only the features with an _EDITTED date,
    ''' bHeader a first row of column names. With SEPARATECSV "1" each class goes to a file of its
    ''' own, "&lt;name&gt;-&lt;class&gt;" beside sOutFile. sAttachment gets the files written, joined by ";".
    ''' </summary>
    Public Function ConvertJFLtoCSV(sJFL As String, sOutFile As String, bTab As Boolean, bOnlyEdited As Boolean, bHeader As Boolean, ByRef sAttachment As String) As Boolean
        Try
            Dim sDelim As String = If(bTab, vbTab, ",")
            Dim sFolder As String = FolderOf(sOutFile)
            Dim bSeparate As Boolean = GetConfigSetting("SEPARATECSV") = "1"
            Dim lstFiles As New List(Of String)
            Dim lstFeatures As List(Of JFLFeature) = ReadFeatures(sJFL, PhotoOptions(sFolder))
            For Each grp In lstFeatures.Where(Function(f) f.sEdited <> "" OrElse Not bOnlyEdited).GroupBy(Function(f) If(bSeparate, f.sClass, ""))
                Dim sFile As String = sOutFile
                If bSeparate Then sFile = Path.Combine(sFolder, FileTitle(sOutFile) & "-" & grp.Key & Path.GetExtension(sOutFile))
                Dim lstRows As List(Of String()) = TableRows(grp.ToList, True)
                If Not bHeader Then lstRows.RemoveAt(0)
                File.WriteAllLines(sFile, lstRows.Select(Function(a) String.Join(sDelim, a.Select(Function(s) If(s.Contains(sDelim), """" & s & """", s)))))
                lstFiles.Add(sFile)
            Next
            sAttachment = String.Join(";", lstFiles)
            Return True
        Catch ex As Exception
            logtofile("ConvertJFLtoCSV " & sJFL & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A MapInfo MID/MIF pair a class in sOutFolder, named after the class (a free name, so that
    ''' earlier exports stay): points, lines (Pline) and polygons (Region), with a MID row of Class,
    ''' FOID, Edited and the attributes. The MIF header takes the header lines of the MIF that
    ''' GPSMAPINFOPROJECTION names in Resources (its CoordSys), then the MIDMIFHEADER text.
    ''' </summary>
    Public Function ConvertJFLtoMIDMIF(sJFL As String, sOutFolder As String) As Boolean
        Try
            Dim lstHeader As New List(Of String) From {"Version 300", "Charset ""WindowsLatin1""", "Delimiter "","""}
            For Each sLine As String In ReadAllLines(GetFilesAnyCase(GetMyDaldarixFolder() & "\Resources", GetConfigSetting("GPSMAPINFOPROJECTION") & ".mif").FirstOrDefault)
                Dim sKey As String = getCSVField(0, sLine.Trim, " ").ToUpper
                If sKey = "COLUMNS" OrElse sKey = "DATA" Then Exit For
                If Not {"", "VERSION", "CHARSET", "DELIMITER"}.Contains(sKey) Then lstHeader.Add(sLine)
            Next
            Dim sExtra As String = GetConfigSetting("MIDMIFHEADER").Replace("''", """")
            If sExtra <> "" Then lstHeader.Add(sExtra)
            For Each grp In ReadFeatures(sJFL, PhotoOptions(sOutFolder)).GroupBy(Function(f) f.sClass)
                Dim lstRows As List(Of String()) = TableRows(grp.ToList, False)
                Dim lstMIF As New List(Of String)(lstHeader)
                lstMIF.Add("Columns " & lstRows(0).Length)
                lstMIF.AddRange(lstRows(0).Select(Function(s) "  " & s & " Char(254)"))
                lstMIF.Add("Data")
                For Each f As JFLFeature In grp
                    Dim aXY() As String = f.lstNodes.Select(Function(p) p.asXY()).ToArray
                    Select Case If(aXY.Length = 0, "", f.GeomType)
                        Case "POINT"
                            lstMIF.Add("Point " & aXY(0))
                        Case "LINESTRING"
                            lstMIF.Add("Pline " & aXY.Length)
                            lstMIF.AddRange(aXY)
                        Case "POLYGON"
                            lstMIF.Add("Region 1")
                            lstMIF.Add("  " & aXY.Length)
                            lstMIF.AddRange(aXY)
                        Case Else
                            lstMIF.Add("None")
                    End Select
                Next
                Dim sMIF As String = MkUnique(sOutFolder & "\" & grp.Key & ".MIF")
                File.WriteAllLines(sMIF, lstMIF)
                File.WriteAllLines(Path.ChangeExtension(sMIF, ".MID"), lstRows.Skip(1).Select(Function(a) String.Join(",", a.Select(Function(s) """" & s & """"))))
            Next
            Return True
        Catch ex As Exception
            logtofile("ConvertJFLtoMIDMIF " & sJFL & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A KML of the features: a Folder a class, a Placemark a feature (its id and name the FOID,
    ''' its attributes as ExtendedData and as a description table that shows the photos from the
    ''' "images" folder beside the KML, where SetKMLJPGOptions copies them). The grid coordinates
    ''' are converted to WGS84 with the GPSCOORDSYS converter.
    ''' </summary>
    Public Function ConvertJFLtoKML(sJFL As String, sKML As String) As Boolean
        Try
            Dim oPhotos As New ExportHelper
            oPhotos.SetKMLJPGOptions(FolderOf(sKML))
            Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
            Dim xDoc As New XElement(ns + "Document", New XElement(ns + "name", FileTitle(sKML)))
            For Each grp In ReadFeatures(sJFL, oPhotos).GroupBy(Function(f) f.sClass)
                Dim xFolder As New XElement(ns + "Folder", New XElement(ns + "name", grp.Key))
                For Each f As JFLFeature In grp.Where(Function(x) x.lstNodes.Count > 0)
                    Dim lstNodes As List(Of dPT3d) = f.lstNodes
                    If f.GeomType = "POLYGON" Then lstNodes = lstNodes.Concat({lstNodes(0)}).ToList
                    Dim xCoords As New XElement(ns + "coordinates", String.Join(" ", lstNodes.Select(Function(p) LngLat(p))))
                    Dim xGeom As XElement
                    Select Case f.GeomType
                        Case "POINT"
                            xGeom = New XElement(ns + "Point", xCoords)
                        Case "POLYGON"
                            xGeom = New XElement(ns + "Polygon", New XElement(ns + "outerBoundaryIs", New XElement(ns + "LinearRing", xCoords)))
                        Case Else
                            xGeom = New XElement(ns + "LineString", xCoords)
                    End Select
                    Dim sRows As String = String.Join("", f.lstAttribs.Select(Function(kv) "<tr><td>" & kv.Key & "</td><td>" &
                        If(kv.Value.ToUpper.EndsWith(".JPG"), "<img src=""images/" & kv.Value & """ width=""300""/>", kv.Value) & "</td></tr>"))
                    xFolder.Add(New XElement(ns + "Placemark", New XAttribute("id", f.sFOID), New XElement(ns + "name", f.sFOID),
                        New XElement(ns + "description", New XCData("<table>" & sRows & "</table>")),
                        New XElement(ns + "ExtendedData", f.lstAttribs.Select(Function(kv) New XElement(ns + "Data", New XAttribute("name", kv.Key), New XElement(ns + "value", kv.Value)))),
                        xGeom))
                Next
                xDoc.Add(xFolder)
            Next
            Call New XDocument(New XElement(ns + "kml", xDoc)).Save(sKML)
            Return True
        Catch ex As Exception
            logtofile("ConvertJFLtoKML " & sJFL & ": " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An Excel workbook of the features: a sheet a class, named after it, with the columns of the
    ''' CSV export and a row a feature; photo values as the EXPORTPHOTO options give them.
    ''' </summary>
    Public Function ConvertJFLtoXLSX(sJFL As String, sXLSX As String) As Boolean
        Try
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Create(sXLSX, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim wbPart As WorkbookPart = doc.AddWorkbookPart()
                wbPart.Workbook = New X.Workbook(New X.Sheets())
                For Each grp In ReadFeatures(sJFL, PhotoOptions(FolderOf(sXLSX))).GroupBy(Function(f) f.sClass)
                    Dim data As New X.SheetData
                    For Each aRow As String() In TableRows(grp.ToList, True)
                        data.AppendChild(New X.Row(aRow.Select(Function(s) New X.Cell With {.DataType = X.CellValues.InlineString, .InlineString = New X.InlineString(New X.Text(s))})))
                    Next
                    Dim wsPart As WorksheetPart = wbPart.AddNewPart(Of WorksheetPart)()
                    wsPart.Worksheet = New X.Worksheet(data)
                    Dim iSheet As Integer = wbPart.Workbook.Sheets.Count + 1
                    wbPart.Workbook.Sheets.AppendChild(New X.Sheet With {.Id = wbPart.GetIdOfPart(wsPart), .SheetId = CUInt(iSheet), .Name = Left(grp.Key, 31)})
                Next
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertJFLtoXLSX " & sJFL & ": " & ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region "Records, columns and coordinates"

    ' A feature of a JFL: its class, FOID, geometry (and nodes), _EDITTED date and its other
    ' pairs in their order.
    Friend Class JFLFeature
        Public sClass, sFOID, sGeom, sEdited As String
        Public lstNodes As New List(Of dPT3d)
        Public lstAttribs As New List(Of KeyValuePair(Of String, String))

        Public Function Attrib(sName As String) As String
            Return If(lstAttribs.FirstOrDefault(Function(kv) kv.Key = sName).Value, "")
        End Function

        ' POINT, LINESTRING or POLYGON.
        Public Function GeomType() As String
            Return getCSVField(0, sGeom, "(").Trim.ToUpper
        End Function

        ' The point, the middle of a line or the centre of a polygon; Nothing without a geometry.
        Public Function Centre() As dPT3d
            If lstNodes.Count = 0 Then Return Nothing
            If GeomType() = "LINESTRING" Then Return PolyLineMidPoint(lstNodes)
            If GeomType() = "POLYGON" Then Return PolyCentre(lstNodes)
            Return lstNodes(0)
        End Function
    End Class

    ' The features of the JFL; photo values go through oPhotos' options when it is given.
    Friend Shared Function ReadFeatures(sJFL As String, Optional oPhotos As ExportHelper = Nothing) As List(Of JFLFeature)
        Dim lst As New List(Of JFLFeature)
        For Each sLine As String In ReadAllLines(sJFL)
            Dim f As New JFLFeature With {.sClass = ExtractJSONfield("_CLASS", sLine), .sFOID = ExtractJSONfield("_FOID", sLine),
                                          .sGeom = ExtractJSONfield("_GEOM", sLine), .sEdited = ExtractJSONfield("_EDITTED", sLine)}
            If f.sClass = "" Then Continue For
            WKTtoPTS(f.sGeom, f.lstNodes)
            For Each sName As String In ExtractJSONFieldNames(sLine).Where(Function(s) Not s.StartsWith("_")).Distinct
                Dim sValue As String = ExtractJSONfield(sName, sLine)
                If oPhotos IsNot Nothing AndAlso sValue.ToUpper.EndsWith(".JPG") Then sValue = oPhotos.ExpandPathToJPG(sValue)
                f.lstAttribs.Add(New KeyValuePair(Of String, String)(sName, sValue))
            Next
            lst.Add(f)
        Next
        Return lst
    End Function

    ' The photo options of an export to sFolder: EXPORTPHOTO, then PHOTOONLINEURL.
    Friend Shared Function PhotoOptions(sFolder As String) As ExportHelper
        Dim oHelper As New ExportHelper
        oHelper.ReadJPGOptions(sFolder)
        oHelper.ForceHyperLinkExport()
        Return oHelper
    End Function

    ' The column names (Class, FOID, Edited, with bGeometry X, Y and WKT, then the attributes)
    ' and a row a feature.
    Private Function TableRows(lstFeatures As List(Of JFLFeature), bGeometry As Boolean) As List(Of String())
        Dim lstNames As List(Of String) = lstFeatures.SelectMany(Function(f) f.lstAttribs.Select(Function(kv) kv.Key)).Distinct.ToList
        Dim aGeomNames() As String = If(bGeometry, {"X", "Y", "WKT"}, {})
        Dim lstRows As New List(Of String()) From {{"Class", "FOID", "Edited"}.Concat(aGeomNames).Concat(lstNames).ToArray}
        For Each f As JFLFeature In lstFeatures
            Dim pt As dPT3d = f.Centre()
            Dim aGeom() As String = If(pt Is Nothing, {"", "", ""}, {getCSVField(0, pt.asXY, " "), getCSVField(1, pt.asXY, " "), f.sGeom})
            lstRows.Add({f.sClass, f.sFOID, f.sEdited}.Concat(If(bGeometry, aGeom, {})).Concat(lstNames.Select(Function(s) f.Attrib(s))).ToArray)
        Next
        Return lstRows
    End Function

    ' A new JFL with its job header (the job is the file's name); its folder is made when missing.
    Friend Shared Function OpenJFL(sJFL As String, sUser As String) As StreamWriter
        Dim sFolder As String = FolderOf(sJFL)
        If sFolder <> "" Then Directory.CreateDirectory(sFolder)
        Dim sw As New StreamWriter(sJFL)
        sw.WriteLine(ExportHelper.mkJobHeader(FileTitle(sJFL), sUser))
        Return sw
    End Function

    ' One record a geometry, styled for its class as the K-DB query results are; the parts of a
    ' multi-part feature get FOIDs "<FOID>-n".
    Friend Shared Sub WriteFeature(sw As StreamWriter, sClass As String, sFOID As String, lstGeoms As List(Of String), sAttribs As String)
        Dim sFilterField As String = ""
        Dim sStyle As String = ExportHelper.FindAppropiateStyle(sClass, sFilterField)
        For i As Integer = 0 To lstGeoms.Count - 1
            Dim sID As String = If(lstGeoms.Count > 1, sFOID & "-" & (i + 1), sFOID)
            Dim sRecord As String = "{" & mkJSONpair("_CLASS", sClass) & "," & mkJSONpair("_FOID", CleanValue(sID)) & "," & mkJSONpair("_GEOM", lstGeoms(i)) & "," & mkJSONpair("_STYLE", sStyle)
            If sAttribs <> "" Then sRecord &= "," & sAttribs.TrimEnd(","c)
            sRecord &= "},"
            If sFilterField <> "" Then ExportHelper.RestyleOnAttribute(sRecord, sFilterField, sClass)
            sw.WriteLine(sRecord)
        Next
    End Sub

    ' Name:"value", with the name made a JFL key and the value freed of quotes and line breaks.
    Friend Shared Function mkAttrib(sName As String, sValue As String) As String
        Dim sKey As String = Regex.Replace(If(sName, "").Trim, "[\s{},:""]+", "_")
        If sKey = "" Then Return ""
        Return mkJSONpair(sKey, CleanValue(sValue)) & ","
    End Function

    Private Shared Function CleanValue(sValue As String) As String
        Return Regex.Replace(If(sValue, "").Replace("""", "'"), "\s*[\r\n]+\s*", " ").Trim
    End Function

    Private Shared Function FileTitle(sFile As String) As String
        Return Path.GetFileNameWithoutExtension(sFile.Replace("\"c, "/"c))
    End Function

    ' The folder of a path whose separators may be "\".
    Friend Shared Function FolderOf(sFile As String) As String
        Return Path.GetDirectoryName(sFile.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    ' Every row of a delimited file, quoted fields allowed.
    Private Function ReadDelimited(sFile As String, sDelim As String) As List(Of String())
        Dim lstRows As New List(Of String())
        Using p As New FileIO.TextFieldParser(sFile)
            p.SetDelimiters(sDelim)
            p.HasFieldsEnclosedInQuotes = True
            Do While Not p.EndOfData
                lstRows.Add(p.ReadFields())
            Loop
        End Using
        Return lstRows
    End Function

    Private Function Cell(a() As String, i As Integer) As String
        If i < 0 OrElse i >= a.Length Then Return ""
        Return a(i).Trim
    End Function

    Private Function Tokens(s As String) As String()
        Return s.Split(New Char() {" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' The first column whose name is one of the alternatives (a regular expression), ignoring case.
    Private Function FindColumn(aNames() As String, sAlternatives As String) As Integer
        If sAlternatives = "" Then Return -1
        Return Array.FindIndex(aNames, Function(s) Regex.IsMatch(s.Trim, "^(" & sAlternatives & ")$", RegexOptions.IgnoreCase))
    End Function

    ' The easting and northing columns, or the latitude and longitude columns when bLatLng.
    Private Function FindXYColumns(aNames() As String, bLatLng As Boolean, ByRef iX As Integer, ByRef iY As Integer) As Boolean
        iX = FindColumn(aNames, If(bLatLng, "LON|LNG|LONG|LONGITUDE", "X|E|EAST|EASTING"))
        iY = FindColumn(aNames, If(bLatLng, "LAT|LATITUDE", "Y|N|NORTH|NORTHING"))
        Return iX >= 0 AndAlso iY >= 0
    End Function

    ' The text of a child element (or of a descendant when bDeep), whatever its namespace.
    Private Function KMLValue(x As XElement, sName As String, Optional bDeep As Boolean = True) As String
        Dim lst As IEnumerable(Of XElement) = If(bDeep, x.Descendants(), x.Elements())
        Dim xFound As XElement = lst.FirstOrDefault(Function(e) e.Name.LocalName = sName)
        Return If(xFound Is Nothing, "", xFound.Value.Trim)
    End Function

    Private Function DXFValue(ent As List(Of KeyValuePair(Of Integer, String)), iCode As Integer) As String
        For Each kv In ent
            If kv.Key = iCode Then Return kv.Value
        Next
        Return ""
    End Function

    ' The converter is built once, from GPSCOORDSYS, as the rest of the program builds it.
    Private _coordConv As DesktopCoordSysConverter

    Private Function CoordConv() As DesktopCoordSysConverter
        If _coordConv Is Nothing Then
            _coordConv = New DesktopCoordSysConverter(GetMyDaldarixFolder() & "\Resources\" & GetConfigSetting("GPSCOORDSYS") & ".DAT")
        End If
        Return _coordConv
    End Function

    ' A grid point; bLatLng: dX and dY are WGS84 longitude and latitude, converted to the
    ' GPSCOORDSYS grid.
    Private Function ToPoint(dX As Double, dY As Double, bLatLng As Boolean) As dPT3d
        If Not bLatLng Then Return New dPT3d(dX, dY, 0)
        Dim dE, dN, dZ As Double
        CoordConv().LatLngAlttoENZ(dY, dX, 100, dE, dN, dZ)
        Return New dPT3d(dE, dN, 0)
    End Function

    ' "longitude,latitude" (WGS84) of a grid point.
    Private Function LngLat(pt As dPT3d) As String
        Dim dLat, dLng, dAlt As Double
        CoordConv().ENZtoLatLngAlt(pt.X, pt.Y, 0, dLat, dLng, dAlt)
        Return dLng.ToString("0.000000000", Globalization.CultureInfo.InvariantCulture) & "," & dLat.ToString("0.000000000", Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

End Class
