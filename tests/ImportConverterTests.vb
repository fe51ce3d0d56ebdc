Imports Ionic.Zip
Imports NetTopologySuite.Features
Imports NTS = NetTopologySuite.Geometries

' The converters into JFL (JFLtoASCII, JFLtoSHP) on small files each test writes.
Public Class ImportConverterTests

    ' The feature lines of a JFL (those with a _CLASS).
    Private Function Features(sJFL As String) As List(Of String)
        ' A line whose _CLASS extracts as empty, such as the JFL header, is not counted as a
        ' feature, so callers compare only feature records.
        Return File.ReadAllLines(sJFL).Where(Function(s) pelritoUtils.ExtractJSONfield("_CLASS", s) <> "").ToList()
    End Function

    <Fact>
    Public Sub CSVTakesItsClassAndFOIDFromTheImportSettings()
        Dim sRoot As String = NewDataRoot()
        ' The class is taken from IMPORTCSVFEATURE rather than from the file name, and the FOID
        ' comes from the column named by IMPORTCSVFOIDFIELD; the CsvSign form supplies the "Red,2"
        ' style.
        pelritoUtils.SetConfigSetting("IMPORTCSVFEATURE", "CsvSign")
        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", "AssetID")
        File.WriteAllText(pelritoUtils.GetFormFilePath("CsvSign"), "{FeatureType:""Point"",FeatureStyling:""Red,2""},")
        Dim sCSV As String = sRoot & "/signs.csv"
        ' The Note cell is quoted, with an embedded comma and doubled quotes, so it reads as Big,
        ' "red"; in the output the inner double quotes become single quotes, giving Big, 'red'.
        File.WriteAllLines(sCSV, {"AssetID,Easting,Northing,Type,Note", "A1,100.5,200,Stop,""Big, """"red"""""""})
        Dim sJFL As String = sRoot & "/out/Signs.JFL"
        ' Easting and Northing are used up as the point, written with three decimals (100.5
        ' becomes 100.500), and they do not appear as attributes; the header's Name is the output
        ' file name without its extension, and its User is the user argument.
        Assert.True(New JFLtoASCII().ConvertCSVtoJFL(sCSV, sJFL, "ann"))

        Dim sHeader As String = File.ReadAllLines(sJFL)(0)
        Assert.Equal("Signs", pelritoUtils.ExtractJSONfield("Name", sHeader))
        Assert.Equal("ann", pelritoUtils.ExtractJSONfield("User", sHeader))
        Assert.Equal({"{_CLASS:""CsvSign"",_FOID:""A1"",_GEOM:""POINT(100.500 200.000)"",_STYLE:""Red,2"",AssetID:""A1"",Type:""Stop"",Note:""Big, 'red'""},"}, Features(sJFL))
    End Sub

    <Fact>
    Public Sub DXFPointsLinesAndPolylinesTakeTheirLayerAsClass()
        Dim sRoot As String = NewDataRoot()
        Dim sDXF As String = sRoot & "/site.dxf"
        ' These are DXF group codes: 0 is the entity type, 5 the handle, 8 the layer, 10/20/30 the
        ' coordinates, 11/21 a LINE's end, 90 an LWPOLYLINE's vertex count and 70 its flags, where
        ' 1 means closed.
        File.WriteAllLines(sDXF, {"0", "SECTION", "2", "ENTITIES",
            "0", "POINT", "5", "1A", "8", "Poles", "10", "5.0", "20", "6.0", "30", "0.0",
            "0", "LINE", "8", "Kerbs", "10", "0", "20", "0", "11", "10", "21", "0",
            "0", "LWPOLYLINE", "8", "Kerbs", "90", "3", "70", "1", "10", "0", "20", "0", "10", "4", "20", "0", "10", "4", "20", "3",
            "0", "ENDSEC", "0", "EOF"})
        ' The style comes from the class's form; a class without one keeps the default.
        File.WriteAllText(pelritoUtils.GetFormFilePath("Poles"), "{FeatureType:""Point"",FeatureStyling:""Red,2""},")
        Dim sJFL As String = sRoot & "/site.JFL"
        Assert.True(New JFLtoASCII().ConvertDXFtoJFL(sDXF, sJFL, "ann"))
        ' The POINT's handle 1A becomes its FOID; the LINE and the LWPOLYLINE have no handle and
        ' get 2 and 3, their places in the entity order. The closed polyline becomes a POLYGON of
        ' its three vertices, with no repeated first point.
        Assert.Equal({"{_CLASS:""Poles"",_FOID:""1A"",_GEOM:""POINT(5.000 6.000)"",_STYLE:""Red,2""},",
                      "{_CLASS:""Kerbs"",_FOID:""2"",_GEOM:""LINESTRING(0.000 0.000,10.000 0.000)"",_STYLE:""Blue,3""},",
                      "{_CLASS:""Kerbs"",_FOID:""3"",_GEOM:""POLYGON(0.000 0.000,4.000 0.000,4.000 3.000)"",_STYLE:""Blue,3""},"}, Features(sJFL))

        ' "Append geomtype to layername".
        pelritoUtils.SetConfigSetting("APPENDDXFGEOMTYPE", "1")
        ' Converting again to the same path replaces the earlier output, since only three features
        ' are read back.
        Call New JFLtoASCII().ConvertDXFtoJFL(sDXF, sJFL, "ann")
        ' With the setting on, each class becomes the layer name plus _Point, _Linear or _Area, so
        ' the two Kerbs entities now fall into different classes.
        Assert.Equal({"Poles_Point", "Kerbs_Linear", "Kerbs_Area"}, Features(sJFL).Select(Function(s) pelritoUtils.ExtractJSONfield("_CLASS", s)))
    End Sub

    <Fact>
    Public Sub MIDMIFPointsLinesAndRegionsCarryTheirRow()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", "ID")
        ' The MIF declares two columns. Its Data section holds a Point, a Line and a four-vertex
        ' Region, and the Symbol, Pen, Brush and Center lines are styling that is not turned into
        ' geometry.
        File.WriteAllLines(sRoot & "/Assets.MIF", {"Version 300", "Charset ""WindowsLatin1""", "Delimiter "","" ",
            "CoordSys Earth Projection 8, 79, ""m"", -2, 49, 0.9996012717, 400000, -100000", "Columns 2", "  ID Integer", "  Name Char(10)", "Data", "",
            "Point 1 2", "    Symbol (35,0,12)", "Line 0 0 10 10", "    Pen (1,2,0)",
            "Region 1", "  4", "0 0", "10 0", "10 10", "0 0", "    Pen (1,2,0)", "    Brush (2,16777215,16777215)", "    Center 5 5"})
        ' MID rows are matched to MIF objects by position, and the quoted "Wall, old" stays a
        ' single value despite its comma.
        File.WriteAllLines(sRoot & "/Assets.MID", {"7,""Lamp""", "8,""Wall, old""", "9,""Park"""})
        Dim sJFL As String = sRoot & "/Assets.JFL"
        Assert.True(New JFLtoASCII().ConvertMIDMIFtoJFL(sRoot & "/Assets.MID", sJFL, "ann"))
        ' The class is the file's base name, and the FOID comes from the ID column through the
        ' same IMPORTCSVFOIDFIELD setting the CSV import uses. The Region keeps its closing
        ' vertex, unlike the DXF polygon.
        Assert.Equal({"{_CLASS:""Assets"",_FOID:""7"",_GEOM:""POINT(1.000 2.000)"",_STYLE:""Blue,3"",ID:""7"",Name:""Lamp""},",
                      "{_CLASS:""Assets"",_FOID:""8"",_GEOM:""LINESTRING(0.000 0.000,10.000 10.000)"",_STYLE:""Blue,3"",ID:""8"",Name:""Wall, old""},",
                      "{_CLASS:""Assets"",_FOID:""9"",_GEOM:""POLYGON(0.000 0.000,10.000 0.000,10.000 10.000,0.000 0.000)"",_STYLE:""Blue,3"",ID:""9"",Name:""Park""},"}, Features(sJFL))
    End Sub

    <Fact>
    Public Sub KMLPlacemarksKeepTheirDataAndKMZSegmentsAreReflect()
        Dim sRoot As String = NewDataRoot()
        ' ITM lies on WGS84, and its origin 53.5N 8W is 600000 750000.
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        ' The class comes from the Folder name and the FOID from the Placemark id. Data/value and
        ' SchemaData/SimpleData pairs both become attributes. Coordinates are in KML's
        ' longitude,latitude order, and the second Placemark has no geometry.
        Dim sKML As String = "<?xml version=""1.0""?><kml xmlns=""http://www.opengis.net/kml/2.2""><Document><Folder><name>Hydrants</name>" &
            "<Placemark id=""h1""><name>H1</name><ExtendedData><Data name=""Flow""><value>20</value></Data>" &
            "<SchemaData schemaUrl=""#s""><SimpleData name=""Status"">OK</SimpleData></SchemaData></ExtendedData>" &
            "<Point><coordinates>-8,53.5,0</coordinates></Point></Placemark><Placemark><name>empty</name></Placemark></Folder></Document></kml>"
        File.WriteAllText(sRoot & "/h.kml", sKML)
        Dim sWarnings As String = ""
        Assert.True(New JFLtoASCII().ConvertKMLtoJFL(sRoot & "/h.kml", sRoot & "/h.JFL", sWarnings))
        ' Name and Description are always written, with Description empty here.
        Assert.Equal({"{_CLASS:""Hydrants"",_FOID:""h1"",_GEOM:""POINT(600000.000 750000.000)"",_STYLE:""Blue,3"",Name:""H1"",Description:"""",Flow:""20"",Status:""OK""},"}, Features(sRoot & "/h.JFL"))
        ' The geometry-less Placemark is skipped, and it is reported by its position in the
        ' warnings passed in.
        Assert.Contains("Placemark 2", sWarnings)

        ' A reflectivity KMZ: its segments come out as Reflect with their Rating.
        Dim sKMZ As String = sRoot & "/M7 North.kmz"
        Using zip As New ZipFile()
            zip.AddEntry("doc.kml", sKML.Replace("<Point><coordinates>-8,53.5,0</coordinates></Point>", "<LineString><coordinates>-8,53.5,0 -8,53.5009,0</coordinates></LineString>").Replace("""Flow""", """Rating""").Replace(">20<", ">Good<"))
            zip.Save(sKMZ)
        End Using
        Dim sJFL As String = sRoot & "/Reflect/M7 North.JFL"
        Call New JFLtoASCII().ConvertKMLtoJFL(sKMZ, sJFL, "")
        ' The output goes under a Reflect folder, and the single segment comes out with class
        ' Reflect rather than the folder name Hydrants.
        Dim sLine As String = Features(sJFL).Single()
        Assert.Equal("Reflect", pelritoUtils.ExtractJSONfield("_CLASS", sLine))
        Assert.Equal("Good", pelritoUtils.ExtractJSONfield("Rating", sLine))
        ' 0.0009 degrees of latitude is about 100 m, so the end northing is matched as 7501xx.xxx
        ' rather than as an exact value.
        Assert.Matches("^LINESTRING\(600000\.000 750000\.000,600000\.000 7501\d\d\.\d{3}\)$", pelritoUtils.ExtractJSONfield("_GEOM", sLine))
    End Sub

    <Fact>
    Public Sub MX7PanoramaRowsGivePanoBatchAndPanoNum()
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        Dim sCSV As String = sRoot & "/panorama1.csv"
        ' The file column's path ends in pano_000042.jpg, and latitude 53.5 with longitude -8 is
        ' the ITM origin, 600000 750000.
        File.WriteAllLines(sCSV, {"File,Time,Latitude,Longitude", "C:\MX7\Run1\pano_000042.jpg,10:00:01,53.5,-8"})
        Dim sJFL As String = sRoot & "/Processed/NB.JFL"
        Assert.True(New JFLtoASCII().ConvertMX7toJFL(sCSV, sJFL, "", True))
        ' The FOID is the file name without its extension. PanoBatch is the path up to the
        ' trailing digits, with backslashes turned to forward slashes, and PanoNum is those
        ' digits. File, Latitude and Longitude are not kept as attributes.
        Assert.Equal({"{_CLASS:""MX7"",_FOID:""pano_000042"",_GEOM:""POINT(600000.000 750000.000)"",_STYLE:""Blue,3"",PanoBatch:""C:/MX7/Run1/pano"",PanoNum:""000042"",Time:""10:00:01""},"}, Features(sJFL))
    End Sub

    <Fact>
    Public Sub SegmentsCutALineAtTheInterval()
        Dim sRoot As String = NewDataRoot()
        Dim sIn As String = sRoot & "/drag.JFL"
        ' The line runs 100 along x, then 50 up y, for 150 in all.
        File.WriteAllLines(sIn, {"{Name:""Job""},", "{_CLASS:""Road"",_FOID:""L1"",_GEOM:""LINESTRING(0 0,100 0,100 50)"",ROAD:""M7""},",
                                 "{_CLASS:""Sign"",_FOID:""P1"",_GEOM:""POINT(1 1)""},"})
        Dim sOut As String = sRoot & "/Segments.JFL"
        ' Cutting every 40 gives cuts at 40, 80 and 120, and 120 lies 20 up the second leg at
        ' (100,20). That makes pieces of 40, 40, 40 and 30, so 4 segments are made; the point is
        ' not counted.
        Assert.Equal(4, New JFLtoASCII().ConvertJFLtoSegments(sIn, sOut, 40))
        ' The third piece keeps the corner vertex (100,0). The pieces take FOIDs L1-1 to L1-4 and
        ' copy ROAD, while the header and the point line pass through unchanged, with the point
        ' not reformatted.
        Assert.Equal({"{Name:""Job""},",
                      "{_CLASS:""Road"",_FOID:""L1-1"",_GEOM:""LINESTRING(0.000 0.000,40.000 0.000)"",ROAD:""M7""},",
                      "{_CLASS:""Road"",_FOID:""L1-2"",_GEOM:""LINESTRING(40.000 0.000,80.000 0.000)"",ROAD:""M7""},",
                      "{_CLASS:""Road"",_FOID:""L1-3"",_GEOM:""LINESTRING(80.000 0.000,100.000 0.000,100.000 20.000)"",ROAD:""M7""},",
                      "{_CLASS:""Road"",_FOID:""L1-4"",_GEOM:""LINESTRING(100.000 20.000,100.000 50.000)"",ROAD:""M7""},",
                      "{_CLASS:""Sign"",_FOID:""P1"",_GEOM:""POINT(1 1)""},"}, File.ReadAllLines(sOut))
    End Sub

    <Fact>
    Public Sub SHPTakesItsClassFromTheFeatureFieldAndSplitsParts()
        Dim sRoot As String = NewDataRoot()
        ' The class is read from the Kind field, and the FOID from the same import FOID setting
        ' the CSV and MIF imports use.
        pelritoUtils.SetConfigSetting("SHPFEATUREFIELD", "Kind")
        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", "AssetID")
        Dim gf As New NTS.GeometryFactory()
        Dim line1 As NTS.LineString = gf.CreateLineString({New NTS.Coordinate(0, 0), New NTS.Coordinate(10, 0)})
        Dim line2 As NTS.LineString = gf.CreateLineString({New NTS.Coordinate(20, 0), New NTS.Coordinate(20, 5)})
        Dim at1 As New AttributesTable : at1.Add("Kind", "Main") : at1.Add("AssetID", "P7")
        ' An empty Kind makes the class fall back to the shapefile's base name, pipes.
        Dim at2 As New AttributesTable : at2.Add("Kind", "") : at2.Add("AssetID", "P8")
        Dim lst As New List(Of IFeature) From {New Feature(line1, at1), New Feature(gf.CreateMultiLineString({line1, line2}), at2)}
        Dim sFolder As String = sRoot & "/Outbox/ann/Road1"
        Directory.CreateDirectory(sFolder)
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(lst, sFolder & "/pipes.shp", Nothing, Nothing)

        Dim sJFL As String = sRoot & "/Outbox/ann/Road1.JFL"
        Assert.True(New JFLtoSHP().ConvertSHPtoJFL(sFolder & "/pipes.shp", sJFL, "ann"))
        ' The two-part MultiLineString is split into one feature per part, with the FOID suffixed
        ' -1 and -2 and the attributes copied to each.
        Assert.Equal({"{_CLASS:""Main"",_FOID:""P7"",_GEOM:""LINESTRING(0.000 0.000,10.000 0.000)"",_STYLE:""Blue,3"",Kind:""Main"",AssetID:""P7""},",
                      "{_CLASS:""pipes"",_FOID:""P8-1"",_GEOM:""LINESTRING(0.000 0.000,10.000 0.000)"",_STYLE:""Blue,3"",Kind:"""",AssetID:""P8""},",
                      "{_CLASS:""pipes"",_FOID:""P8-2"",_GEOM:""LINESTRING(20.000 0.000,20.000 5.000)"",_STYLE:""Blue,3"",Kind:"""",AssetID:""P8""},"}, Features(sJFL))
    End Sub

End Class
