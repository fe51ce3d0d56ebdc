Imports System.IO
Imports NTS = NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri

' Converts between JFL jobs and ESRI shapefiles (NuGet NetTopologySuite.IO.Esri.Shapefile).
Public Class JFLtoSHP

#Region "Imports into JFL"

    ''' <summary>
    ''' One feature a shape, with its DBF row as attributes. The class is the value of the
    ''' SHPFEATUREFIELD field (else the file name), the FOID the IMPORTCSVFOIDFIELD field (else the
    ''' record number). Points, lines and polygons (outer rings) are written in the files' WKT
    ''' dialect; each part of a multi-part shape is a feature of its own.
    ''' </summary>
    Public Function ConvertSHPtoJFL(sSHP As String, sJFL As String, sUser As String) As Boolean
        Try
            Dim sClassField As String = GetConfigSetting("SHPFEATUREFIELD")
            Dim sFOIDField As String = GetConfigSetting("IMPORTCSVFOIDFIELD")
            Dim iRecord As Integer = 0
            ' The library opens the companions by lower-case extensions, so the DBF is read as found.
            Dim sDBF As String = GetFilesAnyCase(Path.GetDirectoryName(sSHP), Path.GetFileNameWithoutExtension(sSHP) & ".dbf").First
            Using sw As StreamWriter = JFLtoASCII.OpenJFL(sJFL, sUser), shp As Stream = File.OpenRead(sSHP), dbf As Stream = File.OpenRead(sDBF)
                For Each f As NetTopologySuite.Features.Feature In Shapefile.ReadAllFeatures(shp, dbf)
                    iRecord += 1
                    Dim sClass As String = Path.GetFileNameWithoutExtension(sSHP.Replace("\"c, "/"c))
                    Dim sFOID As String = iRecord.ToString
                    Dim sAttribs As String = ""
                    For Each sName As String In f.Attributes.GetNames()
                        Dim oValue As Object = f.Attributes(sName)
                        Dim sValue As String = If(TypeOf oValue Is Date, StandardDate(oValue, False), Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture))
                        If sName.Equals(sClassField, StringComparison.OrdinalIgnoreCase) AndAlso sValue <> "" Then sClass = sValue
                        If sName.Equals(sFOIDField, StringComparison.OrdinalIgnoreCase) Then sFOID = sValue
                        sAttribs &= JFLtoASCII.mkAttrib(sName, sValue)
                    Next
                    Dim lstGeoms As New List(Of String)
                    For i As Integer = 0 To f.Geometry.NumGeometries - 1
                        Dim g As NTS.Geometry = f.Geometry.GetGeometryN(i)
                        If TypeOf g Is NTS.Polygon Then g = DirectCast(g, NTS.Polygon).ExteriorRing
                        Dim lstPts As List(Of dPT3d) = g.Coordinates.Select(Function(c) New dPT3d(c.X, c.Y, 0)).ToList()
                        If lstPts.Count = 0 Then Continue For
                        If TypeOf g Is NTS.Point Then
                            lstGeoms.Add(lstPts(0).asWKT())
                        Else
                            lstGeoms.Add(PolyLinetoWKT(lstPts, TypeOf g Is NTS.LinearRing))
                        End If
                    Next
                    JFLtoASCII.WriteFeature(sw, sClass, sFOID, lstGeoms, sAttribs)
                Next
            End Using
            Return True
        Catch ex As Exception
            logtofile("ConvertSHPtoJFL " & sSHP & ": " & ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region "Exports out of JFL"

    ''' <summary>
    ''' A shapefile set (.shp, .shx, .dbf and the .prj that GPSPROJECTION names in Resources) a class
    ''' in sOutFolder, named after the class; a class with features of several geometry types
    ''' gets a set a type ("&lt;class&gt;_POINT" ...). The DBF fields are those of the class's form
    ''' (ExportHelper.LoadFormDefinition: _FOID, _EDITTED, then text, numeric and date fields; date
    ''' and time fields are dates when SHPTIMESASDATES is "1"), then any other attribute as text;
    ''' photo values as the EXPORTPHOTO options give them. bOverwrite replaces a set of the same
    ''' name, else a free name is taken. Returns the number of features written.
    ''' </summary>
    Public Function ConvertJFLtoSHP(sJFL As String, sOutFolder As String, bOverwrite As Boolean) As Integer
        Dim iCount As Integer = 0
        Try
            Dim sPRJ As String = ReadCompleteFile(GetFilesAnyCase(GetMyDaldarixFolder() & "\Resources", GetConfigSetting("GPSPROJECTION") & ".prj").FirstOrDefault)
            Dim lstFeatures As List(Of JFLtoASCII.JFLFeature) = JFLtoASCII.ReadFeatures(sJFL, JFLtoASCII.PhotoOptions(sOutFolder))
            For Each grpClass In lstFeatures.Where(Function(f) f.lstNodes.Count > 0).GroupBy(Function(f) f.sClass)
                Dim lstDefs As New List(Of ExportHelper.FieldDefEntry)
                Call New ExportHelper().LoadFormDefinition(grpClass.Key, lstDefs)
                For Each sName As String In grpClass.SelectMany(Function(f) f.lstAttribs.Select(Function(kv) kv.Key)).Distinct
                    If Not lstDefs.Any(Function(d) d.sFieldName = sName) Then lstDefs.Add(New ExportHelper.FieldDefEntry(sName, "C", 254, 0))
                Next
                ' A DBF name has 10 characters at most; one that the cut makes a duplicate ends in a number.
                Dim lstFields As New List(Of Dbf.Fields.DbfField)
                For Each d As ExportHelper.FieldDefEntry In lstDefs
                    Dim sName As String = Left(d.sFieldName, 10)
                    Dim n As Integer = 1
                    Do While lstFields.Any(Function(x) x.Name.Equals(sName, StringComparison.OrdinalIgnoreCase))
                        n += 1
                        sName = Left(d.sFieldName, 10 - n.ToString.Length) & n
                    Loop
                    lstFields.Add(ToDbfField(d, sName))
                Next
                Dim lstTypes = grpClass.GroupBy(Function(f) f.GeomType).ToList
                For Each grp In lstTypes
                    Dim sSHP As String = sOutFolder & "\" & grpClass.Key & If(lstTypes.Count > 1, "_" & grp.Key, "") & ".shp"
                    If Not bOverwrite Then sSHP = MkUnique(sSHP)
                    Dim options As New Shapefiles.Writers.ShapefileWriterOptions(If(grp.Key = "POINT", ShapeType.Point, If(grp.Key = "POLYGON", ShapeType.Polygon, ShapeType.PolyLine)), lstFields.ToArray)
                    If sPRJ <> "" Then options.Projection = sPRJ
                    Using w As Shapefiles.Writers.ShapefileWriter = Shapefile.OpenWrite(sSHP, options)
                        For Each f As JFLtoASCII.JFLFeature In grp
                            w.Geometry = ToGeometry(f)
                            For i As Integer = 0 To lstDefs.Count - 1
                                Dim sValue As String = If(lstDefs(i).sFieldName = "_FOID", f.sFOID, If(lstDefs(i).sFieldName = "_EDITTED", f.sEdited, f.Attrib(lstDefs(i).sFieldName)))
                                Select Case lstDefs(i).sFieldType
                                    Case "N"
                                        w.Fields(i).Value = If(sValue = "", Nothing, CType(ToDouble(sValue), Double?))
                                    Case "D"
                                        w.Fields(i).Value = If(sValue = "", Nothing, CType(ToDate(sValue), Date?))
                                    Case Else
                                        w.Fields(i).Value = Left(sValue, lstDefs(i).iFieldLength)
                                End Select
                            Next
                            w.Write()
                            iCount += 1
                        Next
                    End Using
                Next
            Next
        Catch ex As Exception
            logtofile("ConvertJFLtoSHP " & sJFL & ": " & ex.Message)
        End Try
        Return iCount
    End Function

    Private Function ToDbfField(d As ExportHelper.FieldDefEntry, sName As String) As Dbf.Fields.DbfField
        Select Case d.sFieldType
            Case "N"
                Return New Dbf.Fields.DbfNumericDoubleField(sName, 18, d.iFieldDecs)
            Case "D"
                Return New Dbf.Fields.DbfDateField(sName)
        End Select
        Return New Dbf.Fields.DbfCharacterField(sName, Math.Min(Math.Max(d.iFieldLength, 1), 254))
    End Function

    ' A point, a line, or a polygon whose ring is closed.
    Private Function ToGeometry(f As JFLtoASCII.JFLFeature) As NTS.Geometry
        Dim lstCoords As List(Of NTS.Coordinate) = f.lstNodes.Select(Function(p) New NTS.Coordinate(p.X, p.Y)).ToList
        Dim factory As New NTS.GeometryFactory()
        If f.GeomType = "POINT" Then Return factory.CreatePoint(lstCoords(0))
        If f.GeomType <> "POLYGON" Then Return factory.CreateLineString(lstCoords.ToArray)
        If Not lstCoords.Last.Equals2D(lstCoords(0)) Then lstCoords.Add(lstCoords(0))
        Return factory.CreatePolygon(lstCoords.ToArray)
    End Function

#End Region

End Class
