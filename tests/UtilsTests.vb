Imports pelritoDesktopCoordSys

' The rules the utilities, maths and coordinate converter rest on.
Public Class UtilsTests

    <Fact>
    Public Sub JFLFieldsAreMatchedOnTheWholeKey()
        ' CLASS, _CLASS and SubCLASS overlap as substrings, and _STYLE holds commas inside quotes.
        Dim sLine As String = "{_CLASS:""Sign"",CLASS:""B"",_STYLE:""Red,2,5"",SubCLASS:""x""},"
        Assert.Equal("Sign", pelritoUtils.ExtractJSONfield("_CLASS", sLine))
        Assert.Equal("B", pelritoUtils.ExtractJSONfield("CLASS", sLine))
        Assert.Equal("Red,2,5", pelritoUtils.ExtractJSONfield("_STYLE", sLine))
        ' A key that is only a fragment of real keys matches nothing and gives "".
        Assert.Equal("", pelritoUtils.ExtractJSONfield("LASS", sLine))

        ' Only the exact key CLASS changes; _CLASS and SubCLASS are left as they were.
        Dim sNew As String = pelritoUtils.ReplaceJSONfield("CLASS", "C", sLine)
        Assert.Equal("{_CLASS:""Sign"",CLASS:""C"",_STYLE:""Red,2,5"",SubCLASS:""x""},", sNew)
        ' A missing key is added before the closing brace.
        Assert.Equal("{_CLASS:""Sign"",Rating:""3""},", pelritoUtils.ReplaceJSONfield("Rating", "3", "{_CLASS:""Sign""},"))
        ' Names come back in the order they appear in the line.
        Assert.Equal(New List(Of String) From {"_CLASS", "CLASS", "_STYLE", "SubCLASS"}, pelritoUtils.ExtractJSONFieldNames(sLine))
    End Sub

    <Fact>
    Public Sub CSVFieldsOutOfRangeAreEmpty()
        ' Field indices start at 0.
        Assert.Equal("b", pelritoUtils.getCSVField(1, "a,b", ","))
        ' An index past the last field gives "", and the integer form gives 0.
        Assert.Equal("", pelritoUtils.getCSVField(2, "a,b", ","))
        Assert.Equal(0, pelritoUtils.getCSVFieldI(5, "1|2", "|"))
        ' " 2.5" still parses despite its leading space.
        Assert.Equal(2.5, pelritoUtils.getCSVFieldN(1, "x; 2.5", ";"))
    End Sub

    <Fact>
    Public Sub ConfigSettingsRoundTripAndMissingKeysAreEmpty()
        ' The settings start from a fresh data root, so the config holds only what this test
        ' writes.
        NewDataRoot()
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated UK OSTN02")
        pelritoUtils.SetConfigSetting("GPS", "1")
        ' Writing GPSCOORDSYS again replaces its value and leaves GPS alone.
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        Assert.Equal("Integrated Ireland ITM", pelritoUtils.GetConfigSetting("GPSCOORDSYS"))
        Assert.Equal("1", pelritoUtils.GetConfigSetting("GPS"))
        Assert.Equal("", pelritoUtils.GetConfigSetting("NOSUCHKEY"))
        ' A settings file that does not exist yields "".
        Assert.Equal("", pelritoUtils.GetSetting("ROLE", "/no/such/file.TXT", -1))
    End Sub

    <Fact>
    Public Sub WKTIsReadAndWrittenInTheFilesDialect()
        Dim lst As New List(Of pelritoMaths.dPT3d)
        ' The count returned is the number of vertices: 4, with no repeated closing point.
        Assert.Equal(4, pelritoMaths.WKTtoPTS("POLYGON(0 0,10 0,10 10,0 10)", lst))
        ' True writes POLYGON, and coordinates get three decimals.
        Assert.Equal("POLYGON(0.000 0.000,10.000 0.000,10.000 10.000,0.000 10.000)", pelritoMaths.PolyLinetoWKT(lst, True))
        Assert.Equal("POINT(1.500 2.000)", New pelritoMaths.dPT3d("POINT(1.5 2)").asWKT())
        Assert.Equal(0, New pelritoMaths.dPT3d("").X)
        ' The 10 by 10 square gives 100. Abs is taken because the sign follows the winding.
        Assert.Equal(100, Math.Abs(pelritoMaths.CalcTotalArea(lst)))
    End Sub

    <Fact>
    Public Sub PointInPolygonHandlesConcaveShapes()
        ' A U shape: the notch at x 4..6 above y 2 is outside.
        Dim lst As New List(Of pelritoMaths.dPT3d)
        pelritoMaths.WKTtoPTS("POLYGON(0 0,10 0,10 10,6 10,6 2,4 2,4 10,0 10)", lst)
        ' (2, 5) is in the left arm, (5, 5) in the notch, and (5, 1) in the base below y 2.
        Assert.True(pelritoMaths.PointInActualPolygon(New pelritoMaths.dPT3d(2, 5, 0), lst))
        Assert.False(pelritoMaths.PointInActualPolygon(New pelritoMaths.dPT3d(5, 5, 0), lst))
        Assert.True(pelritoMaths.PointInActualPolygon(New pelritoMaths.dPT3d(5, 1, 0), lst))

        Dim sJFL As String = Path.GetTempFileName()
        File.WriteAllLines(sJFL, {"{_CLASS:""Area"",_FOID:""A1"",_GEOM:""POLYGON(0 0,10 0,10 10,6 10,6 2,4 2,4 10,0 10)""},",
                                  "{_CLASS:""Area"",_FOID:""A2"",_GEOM:""POLYGON(20 20,30 20,30 30)""},"})
        ' Matching lines come back separated by carriage returns. One CR and an A1 _FOID mean only
        ' the U shape contains (2, 5).
        Dim sHits As String = pelritoMaths.PointInPolygon(sJFL, New pelritoMaths.dPT3d(2, 5, 0))
        Assert.Equal(1, pelritoUtils.getCharCount(sHits, vbCr))
        Assert.Equal("A1", pelritoUtils.ExtractJSONfield("_FOID", sHits))
    End Sub

    <Fact>
    Public Sub CoordinateConverterGivesThePublishedTransverseMercatorPoint()
        ' The Ordnance Survey's worked example on Airy 1830: 52°39'27.2531"N 1°43'4.5177"E.
        NewDataRoot()
        Dim sDat As String = pelritoUtils.GetMyDaldarixFolder() & "/Resources/AIRY.DAT"
        Directory.CreateDirectory(Path.GetDirectoryName(sDat))
        ' The converter reads the projection's parameters from key:"value" lines in the DAT file.
        File.WriteAllLines(sDat, {"ELLIPSOIDA:""6377563.396"",", "ELLIPSOIDB:""6356256.909"",", "ORIGINLAT:""49"",", "ORIGINLNG:""-2"",",
                                  "SCALE:""0.9996012717"",", "FALSEEASTING:""400000"",", "FALSENORTHING:""-100000"","})
        Dim dE, dN, dZ As Double
        Dim conv As New DesktopCoordSysConverter(sDat)
        ' Degrees, minutes and seconds are turned into decimal degrees, about 52.6576 N and 1.7179
        ' E.
        conv.LatLngAlttoENZ(52 + 39 / 60 + 27.2531 / 3600, 1 + 43 / 60 + 4.5177 / 3600, 100, dE, dN, dZ)
        Assert.Equal(651409.903, dE, 2)
        Assert.Equal(313177.27, dN, 2)

        ' ITM lies on WGS84 itself: its origin gives the false origin.
        conv = New DesktopCoordSysConverter(pelritoUtils.GetMyDaldarixFolder() & "\Resources\Integrated Ireland ITM.DAT")
        conv.LatLngAlttoENZ(53.5, -8, 100, dE, dN, dZ)
        ' The origin maps to the false origin within three decimal places.
        Assert.Equal(600000, dE, 3)
        Assert.Equal(750000, dN, 3)
    End Sub

    <Fact>
    Public Sub AFileRenamedOntoItselfIsKept()
        Dim sFile As String = Path.GetTempFileName()
        ' Renaming a file onto its own path reports success and does not delete it.
        Assert.True(pelritoUtils.RenameFile(sFile, sFile))
        Assert.True(File.Exists(sFile))
    End Sub

End Class
