Imports System.Drawing
Imports System.Drawing.Imaging
Imports DocumentFormat.OpenXml.Packaging
Imports kmtJFLtoIceDOCX

' The converters out of JFL (JFLtoASCII, JFLtoSHP, ICEDOCX) on a small job each test writes.
Public Class ExportConverterTests

    ''' <summary>
    ''' POLE1 has every field and a photo. POLE2 has empty date fields, a comma inside Site, and two
    ''' fields the Pole form lacks. KERB is a two-node line of a second class.
    ''' </summary>
    Private Const POLE1 As String = "{_CLASS:""Pole"",_FOID:""P1"",_GEOM:""POINT(600010.000 750020.000)"",_STYLE:""Red,2"",_EDITTED:""01/02/2024 10:30:00"",Height:""12.5"",Inspected:""01/02/2024 10:30:00"",Site:""Mill Lane"",Photo:""P1.JPG""},"
    Private Const POLE2 As String = "{_CLASS:""Pole"",_FOID:""P2"",_GEOM:""POINT(600030.000 750040.000)"",_STYLE:""Red,2"",_EDITTED:"""",Height:""9"",Inspected:"""",Site:""High St, East"",InspectionNote:""Leaning"",InspectionTime:""10:30""},"
    Private Const KERB As String = "{_CLASS:""Kerb"",_FOID:""K1"",_GEOM:""LINESTRING(600000.000 750000.000,600100.000 750000.000)"",_STYLE:""Blue,1"",_EDITTED:""02/02/2024 09:00:00"",Stone:""Granite""},"

    ' A job of two poles and a kerb, the Pole form (Height numeric, Inspected a date), and the
    ' pole's photo in the image library. The grid is ITM, on WGS84 with its origin at 53.5N 8W.
    Private Function NewJob() As String
        Dim sRoot As String = NewDataRoot()
        pelritoUtils.SetConfigSetting("GPSCOORDSYS", "Integrated Ireland ITM")
        ' The first form line gives the geometry type and style; each later line defines one
        ' field.
        File.WriteAllLines(pelritoUtils.GetFormFilePath("Pole"), {"{FeatureType:""Point"",FeatureStyling:""Red,2""},",
            "{FieldName:""Height"",FieldType:""Numeric"",FieldDecimals:""1""},", "{FieldName:""Inspected"",FieldType:""Date/Time"",Default:""!D""},"})
        Directory.CreateDirectory(sRoot & "/ImageLibrary")
        ' A blank 40×20 JPEG stands for the photo that POLE1's Photo field names.
        Using bmp As New Bitmap(40, 20)
            bmp.Save(sRoot & "/ImageLibrary/P1.JPG", ImageFormat.Jpeg)
        End Using
        Dim sJFL As String = sRoot & "/Job1.JFL"
        ' The job header comes first. Features() later drops it because it has no _CLASS.
        File.WriteAllLines(sJFL, {ExportHelper.mkJobHeader("Job1", "ann"), POLE1, POLE2, KERB})
        Return sJFL
    End Function

    Private Function Features(sJFL As String) As List(Of String)
        ' Keeps only the feature lines, which are those with a non-empty _CLASS.
        Return File.ReadAllLines(sJFL).Where(Function(s) pelritoUtils.ExtractJSONfield("_CLASS", s) <> "").ToList()
    End Function

    <Fact>
    Public Sub SHPRoundTripKeepsGeometryFieldsAndProjection()
        Dim sJFL As String = NewJob()
        Dim sOut As String = Path.GetDirectoryName(sJFL) & "/shp"
        Directory.CreateDirectory(sOut)
        Directory.CreateDirectory(pelritoUtils.GetMyDaldarixFolder() & "/Resources")
        ' The .prj under Resources named by GPSPROJECTION is copied unchanged beside each class's
        ' shapefile.
        File.WriteAllText(pelritoUtils.GetMyDaldarixFolder() & "/Resources/ITM.prj", "PROJCS[""IRENET95_Irish_Transverse_Mercator""]")
        pelritoUtils.SetConfigSetting("GPSPROJECTION", "ITM")
        ' Two poles and one kerb give 3, written to one shapefile per class.
        Assert.Equal(3, New JFLtoSHP().ConvertJFLtoSHP(sJFL, sOut, True))
        Assert.Equal("PROJCS[""IRENET95_Irish_Transverse_Mercator""]", File.ReadAllText(sOut & "/Pole.prj"))

        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", "_FOID")
        Dim oSHP As New JFLtoSHP
        Assert.True(oSHP.ConvertSHPtoJFL(sOut & "/Pole.shp", sOut & "/Pole.JFL", "ann"))
        ' Inspected, a Date/Time field, comes back as a date without its time. InspectionNote and
        ' InspectionTime become Inspection and Inspectio2 because dBASE field names hold at most
        ' ten characters. Every row carries every column, so P1 gets empty Inspection fields and
        ' P2 an empty Photo.
        Assert.Equal({"{_CLASS:""Pole"",_FOID:""P1"",_GEOM:""POINT(600010.000 750020.000)"",_STYLE:""Red,2"",_FOID:""P1"",_EDITTED:""01/02/2024 10:30:00"",Height:""12.5"",Inspected:""01/02/2024"",Site:""Mill Lane"",Photo:""P1.JPG"",Inspection:"""",Inspectio2:""""},",
                      "{_CLASS:""Pole"",_FOID:""P2"",_GEOM:""POINT(600030.000 750040.000)"",_STYLE:""Red,2"",_FOID:""P2"",_EDITTED:"""",Height:""9"",Inspected:"""",Site:""High St, East"",Photo:"""",Inspection:""Leaning"",Inspectio2:""10:30""},"}, Features(sOut & "/Pole.JFL"))
        Assert.True(oSHP.ConvertSHPtoJFL(sOut & "/Kerb.shp", sOut & "/Kerb.JFL", "ann"))
        Assert.Equal("LINESTRING(600000.000 750000.000,600100.000 750000.000)", pelritoUtils.ExtractJSONfield("_GEOM", Features(sOut & "/Kerb.JFL").Single))

        ' Without overwrite, a second export keeps the first.
        Assert.Equal(3, New JFLtoSHP().ConvertJFLtoSHP(sJFL, sOut, False))
        Assert.True(File.Exists(sOut & "/Pole(2).shp") AndAlso File.Exists(sOut & "/Pole(2).dbf"))
    End Sub

    <Fact>
    Public Sub CSVRoundTripAndTheSeparateEditedTABFiles()
        Dim sJFL As String = NewJob()
        Dim sOut As String = Path.GetDirectoryName(sJFL) & "/csv"
        Directory.CreateDirectory(sOut)
        pelritoUtils.SetConfigSetting("EXPORTPHOTO", "WITHJOB")
        Dim sAttachment As String = ""
        ' sAttachment is passed by reference and comes back as the output path. EXPORTPHOTO
        ' WITHJOB copies P1.JPG into the output folder.
        Assert.True(New JFLtoASCII().ConvertJFLtoCSV(sJFL, sOut & "\Job1.CSV", False, False, True, sAttachment))
        Assert.Equal(sOut & "\Job1.CSV", sAttachment)
        Assert.True(File.Exists(sOut & "/P1.JPG"))
        Dim aLines() As String = File.ReadAllLines(sOut & "/Job1.CSV")
        ' Five fixed columns come first, then WKT, then the union of attribute fields in
        ' first-seen order: the Pole fields, POLE2's two extras, then the Kerb's Stone.
        Assert.Equal("Class,FOID,Edited,X,Y,WKT,Height,Inspected,Site,Photo,InspectionNote,InspectionTime,Stone", aLines(0))
        ' For this two-node line, X is halfway along it: (600000 + 600100) / 2 = 600050. The WKT
        ' is quoted because it contains a comma, and the pole columns stay empty.
        Assert.Equal("Kerb,K1,02/02/2024 09:00:00,600050.000,750000.000,""LINESTRING(600000.000 750000.000,600100.000 750000.000)"",,,,,,,Granite", aLines(3))

        ' Index 1 of the read-back features is P2, and the comma inside its Site value survives
        ' the round trip.
        pelritoUtils.SetConfigSetting("IMPORTCSVFEATURE", "Pole")
        pelritoUtils.SetConfigSetting("IMPORTCSVFOIDFIELD", "FOID")
        Assert.True(New JFLtoASCII().ConvertCSVtoJFL(sOut & "/Job1.CSV", sOut & "/Back.JFL", "ann"))
        Dim sP2 As String = Features(sOut & "/Back.JFL")(1)
        Assert.Equal("P2", pelritoUtils.ExtractJSONfield("_FOID", sP2))
        Assert.Equal("POINT(600030.000 750040.000)", pelritoUtils.ExtractJSONfield("_GEOM", sP2))
        Assert.Equal("High St, East", pelritoUtils.ExtractJSONfield("Site", sP2))

        ' SEPARATECSV: a file a class; only the edited features, without a header row.
        pelritoUtils.SetConfigSetting("SEPARATECSV", "1")
        ' With SEPARATECSV each class gets its own file, named by a class suffix, and the
        ' attachment list joins them with ";". P2 has an empty _EDITTED, so P1 is the Pole file's
        ' only line. Its ten values end at Photo.
        Assert.True(New JFLtoASCII().ConvertJFLtoCSV(sJFL, sOut & "\Job1.TAB", True, True, False, sAttachment))
        Assert.Equal(sOut & "/Job1-Pole.TAB;" & sOut & "/Job1-Kerb.TAB", sAttachment.Replace("\", "/"))
        Assert.Equal({"Pole", "P1", "01/02/2024 10:30:00", "600010.000", "750020.000", "POINT(600010.000 750020.000)", "12.5", "01/02/2024 10:30:00", "Mill Lane", "P1.JPG"},
                     File.ReadAllLines(sOut & "/Job1-Pole.TAB").Single.Split(vbTab))
    End Sub

    <Fact>
    Public Sub MIDMIFCarriesTheProjectionHeaderAndRows()
        Dim sJFL As String = NewJob()
        Dim sOut As String = Path.GetDirectoryName(sJFL) & "/mif"
        Directory.CreateDirectory(pelritoUtils.GetMyDaldarixFolder() & "/Resources")
        ' The template's CoordSys line is copied into each MIF. Its other lines are not what the
        ' asserts below expect.
        File.WriteAllLines(pelritoUtils.GetMyDaldarixFolder() & "/Resources/ITM.mif", {"Version 300", "CoordSys Earth Projection 8, 115, ""m"", -8, 53.5, 0.99982, 600000, 750000", "Columns 1", "  A Char(1)", "Data"})
        pelritoUtils.SetConfigSetting("GPSMAPINFOPROJECTION", "ITM")
        ' Each doubled single quote becomes a double quote, so Index ''FOID'' is written as Index
        ' "FOID".
        pelritoUtils.SetConfigSetting("MIDMIFHEADER", "Index ''FOID''")
        Directory.CreateDirectory(sOut)
        Assert.True(New JFLtoASCII().ConvertJFLtoMIDMIF(sJFL, sOut))
        Dim aMIF() As String = File.ReadAllLines(sOut & "/Pole.MIF")
        ' Columns 9 counts Class, FOID, Edited and the six Pole attribute fields, as the MID row
        ' below also shows with nine values.
        Assert.Equal({"Version 300", "Charset ""WindowsLatin1""", "Delimiter "",""", "CoordSys Earth Projection 8, 115, ""m"", -8, 53.5, 0.99982, 600000, 750000", "Index ""FOID""",
                      "Columns 9", "  Class Char(254)"}, aMIF.Take(7))
        ' Skip(15) passes the seven lines above and eight more column lines, leaving Data and one
        ' Point per pole.
        Assert.Equal({"Data", "Point 600010.000 750020.000", "Point 600030.000 750040.000"}, aMIF.Skip(15))
        ' The MID file's second line is P2: its empty Edited, Inspected and Photo are written as
        ' empty quoted strings.
        Assert.Equal("""Pole"",""P2"","""",""9"","""",""High St, East"","""",""Leaning"",""10:30""", File.ReadAllLines(sOut & "/Pole.MID")(1))
        ' Kerb.MIF has five header lines, Columns 4, four column lines and Data, so the Pline
        ' starts at index 11. Pline 2 is followed by one node per line.
        Assert.Equal({"Pline 2", "600000.000 750000.000", "600100.000 750000.000"}, File.ReadAllLines(sOut & "/Kerb.MIF").Skip(11))

        ' Read back, the line keeps its nodes and its row.
        Assert.True(New JFLtoASCII().ConvertMIDMIFtoJFL(sOut & "/Kerb.MID", sOut & "/Kerb.JFL", "ann"))
        Dim sKerb As String = Features(sOut & "/Kerb.JFL").Single
        Assert.Equal("LINESTRING(600000.000 750000.000,600100.000 750000.000)", pelritoUtils.ExtractJSONfield("_GEOM", sKerb))
        Assert.Equal("Granite", pelritoUtils.ExtractJSONfield("Stone", sKerb))
    End Sub

    <Fact>
    Public Sub KMLHasWGS84CoordinatesDataAndPhotos()
        Dim sJFL As String = NewJob()
        ' The KML path uses backslashes; the photo is copied to an images folder beside it.
        Dim sKML As String = Path.GetDirectoryName(sJFL) & "\kml\Job1.KML"
        Directory.CreateDirectory(Path.GetDirectoryName(sJFL) & "/kml")
        Assert.True(New JFLtoASCII().ConvertJFLtoKML(sJFL, sKML))
        Assert.True(File.Exists(Path.GetDirectoryName(sJFL) & "/kml/images/P1.JPG"))
        ' Forward slashes are used to load the file here.
        Dim xKML As XDocument = XDocument.Load(sKML.Replace("\", "/"))
        Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
        ' Each Placemark's id is the FOID, and its parent element's name is the class.
        Dim xP1 As XElement = xKML.Descendants(ns + "Placemark").First(Function(x) x.Attribute("id").Value = "P1")
        Assert.Equal("Pole", xP1.Parent.Element(ns + "name").Value)
        Assert.Equal("Mill Lane", xP1.Descendants(ns + "Data").First(Function(x) x.Attribute("name").Value = "Site").Value)
        Assert.Contains("<img src=""images/P1.JPG""", xP1.Element(ns + "description").Value)
        ' K1's first node, 600000 750000, is the grid origin, so it converts to longitude -8 and
        ' latitude 53.5. They are written longitude first with nine decimals.
        Dim aLngLat() As String = xKML.Descendants(ns + "Placemark").First(Function(x) x.Attribute("id").Value = "K1").Descendants(ns + "coordinates").Single.Value.Split(" "c)(0).Split(","c)
        Assert.Equal({"-8.000000000", "53.500000000"}, aLngLat)

        ' Read back, the point is where it was.
        Dim sWarnings As String = ""
        ' Reading the KML back projects the point onto the same grid coordinates it started from.
        Assert.True(New JFLtoASCII().ConvertKMLtoJFL(sKML, Path.GetDirectoryName(sJFL) & "/kml/Back.JFL", sWarnings))
        Assert.Equal("POINT(600010.000 750020.000)", pelritoUtils.ExtractJSONfield("_GEOM", Features(Path.GetDirectoryName(sJFL) & "/kml/Back.JFL")(0)))
    End Sub

    <Fact>
    Public Sub XLSXHasASheetAClass()
        Dim sJFL As String = NewJob()
        Dim sXLSX As String = Path.GetDirectoryName(sJFL) & "/Job1.XLSX"
        Assert.True(New JFLtoASCII().ConvertJFLtoXLSX(sJFL, sXLSX))
        Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(sXLSX, False)
            Dim wb As WorkbookPart = doc.WorkbookPart
            ' There is one sheet per class, in first-seen order.
            Assert.Equal({"Pole", "Kerb"}, wb.Workbook.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Sheet).Select(Function(s) s.Name.Value))
            Dim sheet As DocumentFormat.OpenXml.Spreadsheet.Sheet = wb.Workbook.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Sheet).First
            ' The three rows are a header and the two poles. P1's row ends with two empty cells
            ' for the inspection fields it lacks.
            Dim rows = CType(wb.GetPartById(sheet.Id), WorksheetPart).Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Row).ToList
            Assert.Equal(3, rows.Count)
            Assert.Equal({"Pole", "P1", "01/02/2024 10:30:00", "600010.000", "750020.000", "POINT(600010.000 750020.000)", "12.5", "01/02/2024 10:30:00", "Mill Lane", "P1.JPG", "", ""},
                         rows(1).Elements(Of DocumentFormat.OpenXml.Spreadsheet.Cell).Select(Function(c) c.InnerText))
        End Using
    End Sub

    ''' <summary>
    ''' Handles ICEDOCX's map request by writing a blank 100×50 PNG to the requested file; the JFL
    ''' and FOID arguments are ignored.
    ''' </summary>
    Private Sub DrawMap(sJFL As String, sFOID As String, sImageFile As String)
        Using bmp As New Bitmap(100, 50)
            bmp.Save(sImageFile, ImageFormat.Png)
        End Using
    End Sub

    <Fact>
    Public Sub DOCXHasAPageAFeatureWithItsPhotoAndMap()
        Dim sJFL As String = NewJob()
        Dim sRoot As String = Path.GetDirectoryName(sJFL)
        ' Each image is 200 pixels wide. At 9525 EMU per pixel, that is 1905000 EMU in the drawing
        ' extent.
        pelritoUtils.SetConfigSetting("JPGPRINTSIZE", "200")
        ' Each document is named by the feature's Site value, so P1's document takes its Site as
        ' the file name.
        pelritoUtils.SetConfigSetting("DOCXFILENAMEFIELD", "Site")
        ' This line sends Kerb documents to a separate folder, where the kerb's document is named
        ' K1.docx.
        File.WriteAllText(pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/K-DOCX.TXT", "Kerb-FOLDER:""" & sRoot & "/kerbs"",")
        ' eRequestMap is shared, so the handler is removed in Finally and no later test receives
        ' it.
        AddHandler ICEDOCX.eRequestMap, AddressOf DrawMap
        Try
            Assert.True(ICEDOCX.ConvertJFLtoDOCX(sJFL, sRoot & "/docx"))
            Assert.True(File.Exists(sRoot & "/kerbs/K1.docx"))
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(sRoot & "/docx/Mill Lane.docx", False)
                Dim body As DocumentFormat.OpenXml.Wordprocessing.Body = doc.MainDocumentPart.Document.Body
                Assert.Contains("Pole P1", body.InnerText)
                ' InnerText joins text runs without a separator, so the field name and its value
                ' run together.
                Assert.Contains("SiteMill Lane", body.InnerText)
                ' The photo and the map, 200 pixels wide.
                Assert.Equal(2, doc.MainDocumentPart.ImageParts.Count)
                Assert.All(body.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent), Sub(x) Assert.Equal(200L * 9525, x.Cx.Value))
            End Using

            ' An existing document is kept when DOCXWARNOVERWRITE is set; one document for the job.
            pelritoUtils.SetConfigSetting("DOCXWARNOVERWRITE", "1")
            pelritoUtils.SetConfigSetting("USESINGLEDOC", "1")
            ' An empty Job1.docx already exists, so with DOCXWARNOVERWRITE set the single job
            ' document is written to Job1(2).docx.
            File.WriteAllText(sRoot & "/docx/Job1.docx", "")
            Assert.True(ICEDOCX.ConvertJFLtoDOCX(sJFL, sRoot & "/docx"))
            Using doc As WordprocessingDocument = WordprocessingDocument.Open(sRoot & "/docx/Job1(2).docx", False)
                Assert.Contains("Pole P2", doc.MainDocumentPart.Document.Body.InnerText)
            End Using
        Finally
            RemoveHandler ICEDOCX.eRequestMap, AddressOf DrawMap
        End Try
    End Sub

    <Fact>
    Public Sub M7_ExportWritesTheOpenJobInTheFormatAUTOEXPORTPicksOrInAll()
        Dim sJFL As String = NewJob()
        Dim view As MapReview = ShowMain().viewMap
        view.OpenJobFile(sJFL)
        Dim sExports As String = pelritoUtils.GetMyDaldarixDesktopDataFolder() & "/Exports"
        ' With AUTOEXPORT at 3, only shapefiles are written, one per class, and no CSV is made.
        pelritoUtils.SetConfigSetting("AUTOEXPORT", "3")
        view.btnExport.PerformClick()
        Assert.Equal({"Kerb.shp", "Pole.shp"}, Directory.GetFiles(sExports, "*.shp").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Assert.False(File.Exists(sExports & "/Job1.CSV"))

        ' None set: every format. The DOCX page has the photo and the map that the view draws.
        pelritoUtils.SetConfigSetting("AUTOEXPORT", "0")
        ' The first export's shapefiles stay in place, so this one writes Pole(2).shp. Here the
        ' pole document is named by its FOID, P1.docx.
        view.btnExport.PerformClick()
        Assert.All({"Job1.CSV", "Job1.TAB", "Pole(2).shp", "Pole.MIF", "Pole.MID", "P1.docx", "Job1.XLSX"}, Sub(s) Assert.True(File.Exists(sExports & "/" & s), s))
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(sExports & "/P1.docx", False)
            Assert.Equal(2, doc.MainDocumentPart.ImageParts.Count)
        End Using
        ' The status text joins the folder to Exports with a backslash.
        Assert.Equal("Exported to " & pelritoUtils.GetMyDaldarixDesktopDataFolder() & "\Exports", view.lblMapStatusPrompt.Text)
        CloseAllForms()
    End Sub

End Class
