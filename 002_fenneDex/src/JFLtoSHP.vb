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
            Using sw As StreamWriter = JFLtoASCII.OpenJFL(sJFL, sUser)
                For Each f As NetTopologySuite.Features.Feature In Shapefile.ReadAllFeatures(sSHP)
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

End Class
