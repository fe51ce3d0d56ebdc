Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

' Word documents of a job's features (DocumentFormat.OpenXml). viewDeskTopSync imports the class,
' so its ConvertJFLtoDOCX calls reach the shared function below.
Namespace Global.kmtJFLtoIceDOCX

    Public Class ICEDOCX

        ''' <summary>
        ''' Raised for each feature before its page is written: the handler draws the map around the
        ''' feature sFOID of sJFL into sImageFile (PNG). No file means no map on the page.
        ''' </summary>
        Public Shared Event eRequestMap(sJFL As String, sFOID As String, sImageFile As String)

        ' The drawing of an inline picture: width and height (EMU), picture id, image part id.
        Private Const PictureXml As String = "<w:drawing xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main"" " &
            "xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"" xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main"" " &
            "xmlns:pic=""http://schemas.openxmlformats.org/drawingml/2006/picture"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships"">" &
            "<wp:inline><wp:extent cx=""{0}"" cy=""{1}""/><wp:docPr id=""{2}"" name=""Picture {2}""/><a:graphic>" &
            "<a:graphicData uri=""http://schemas.openxmlformats.org/drawingml/2006/picture""><pic:pic><pic:nvPicPr><pic:cNvPr id=""{2}"" name=""Picture {2}""/>" &
            "<pic:cNvPicPr/></pic:nvPicPr><pic:blipFill><a:blip r:embed=""{3}""/><a:stretch><a:fillRect/></a:stretch></pic:blipFill>" &
            "<pic:spPr><a:xfrm><a:off x=""0"" y=""0""/><a:ext cx=""{0}"" cy=""{1}""/></a:xfrm><a:prstGeom prst=""rect""/></pic:spPr>" &
            "</pic:pic></a:graphicData></a:graphic></wp:inline></w:drawing>"

        ''' <summary>
        ''' A document a feature: a title (class and FOID), a table of its attributes, then its
        ''' photos (from the image library) and its map, JPGPRINTSIZE pixels wide (480 when not
        ''' set). K-DOCX.TXT's "&lt;class&gt;-FOLDER" is the folder of the class's documents (else
        ''' sOutFolder, else the export folder) and "&lt;class&gt;-DOCNAME" the field whose value
        ''' names them (else DOCXFILENAMEFIELD, else the FOID). USESINGLEDOC other than "" and "0"
        ''' puts every feature on a page of one document, named after the job ("1") or the setting.
        ''' With DOCXWARNOVERWRITE "1" an existing document is kept: the new one takes a free name
        ''' and the log says so. Returns False when no document was written.
        ''' </summary>
        Public Shared Function ConvertJFLtoDOCX(sJFL As String, Optional sOutFolder As String = "") As Boolean
            Try
                If sOutFolder = "" Then sOutFolder = ExportHelper.GetExportFolder()
                Dim sDOCXFile As String = GetMyDaldarixDesktopDataFolder() & "\K-DOCX.TXT"
                Dim sSingle As String = GetConfigSetting("USESINGLEDOC")
                If sSingle = "0" Then sSingle = ""
                If sSingle = "1" Then sSingle = Path.GetFileNameWithoutExtension(sJFL.Replace("\"c, "/"c))
                ' The documents, each with its features.
                Dim dicDocs As New Dictionary(Of String, List(Of fenneDex.JFLtoASCII.JFLFeature))
                For Each f As fenneDex.JFLtoASCII.JFLFeature In fenneDex.JFLtoASCII.ReadFeatures(sJFL)
                    Dim sFolder As String = kmtUtils.GetSetting(f.sClass & "-FOLDER", sDOCXFile, -1)
                    If sFolder = "" Then sFolder = sOutFolder
                    Dim sNameField As String = kmtUtils.GetSetting(f.sClass & "-DOCNAME", sDOCXFile, -1)
                    If sNameField = "" Then sNameField = GetConfigSetting("DOCXFILENAMEFIELD")
                    Dim sName As String = If(sSingle <> "", sSingle, f.Attrib(sNameField))
                    If sName = "" Then sName = f.sFOID
                    Dim sDOCX As String = sFolder & "\" & Regex.Replace(sName, "[\\/:*?""<>|]", "_") & ".docx"
                    If Not dicDocs.ContainsKey(sDOCX) Then dicDocs(sDOCX) = New List(Of fenneDex.JFLtoASCII.JFLFeature)
                    dicDocs(sDOCX).Add(f)
                Next
                For Each kv In dicDocs
                    Dim sDOCX As String = kv.Key
                    Directory.CreateDirectory(fenneDex.JFLtoASCII.FolderOf(sDOCX))
                    If File.Exists(sDOCX) AndAlso GetConfigSetting("DOCXWARNOVERWRITE") = "1" Then
                        sDOCX = MkUnique(sDOCX)
                        logtofile("ConvertJFLtoDOCX: " & kv.Key & " exists, written as " & sDOCX)
                    End If
                    WriteDocument(sJFL, sDOCX, kv.Value)
                Next
                Return dicDocs.Count > 0
            Catch ex As Exception
                logtofile("ConvertJFLtoDOCX " & sJFL & ": " & ex.Message)
                Return False
            End Try
        End Function

        Private Shared Sub WriteDocument(sJFL As String, sDOCX As String, lstFeatures As List(Of fenneDex.JFLtoASCII.JFLFeature))
            Dim iWidth As Integer = ToInt(GetConfigSetting("JPGPRINTSIZE"))
            If iWidth <= 0 Then iWidth = 480
            ' The handler may save with GDI+, which takes no "\" for a separator on Linux.
            Dim sMap As String = (GetTempFolder() & "\DOCXMap.png").Replace("\"c, Path.DirectorySeparatorChar)
            Using doc As WordprocessingDocument = WordprocessingDocument.Create(sDOCX, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                Dim main As MainDocumentPart = doc.AddMainDocumentPart()
                Dim body As New W.Body
                For Each f As fenneDex.JFLtoASCII.JFLFeature In lstFeatures
                    If body.HasChildren Then body.AppendChild(New W.Paragraph(New W.Run(New W.Break With {.Type = W.BreakValues.Page})))
                    body.AppendChild(New W.Paragraph(New W.Run(New W.RunProperties(New W.Bold, New W.FontSize With {.Val = "32"}), New W.Text(f.sClass & " " & f.sFOID))))
                    Dim table As New W.Table(New W.TableProperties(New W.TableBorders(
                        New W.TopBorder With {.Val = W.BorderValues.Single, .Size = 4}, New W.BottomBorder With {.Val = W.BorderValues.Single, .Size = 4},
                        New W.LeftBorder With {.Val = W.BorderValues.Single, .Size = 4}, New W.RightBorder With {.Val = W.BorderValues.Single, .Size = 4},
                        New W.InsideHorizontalBorder With {.Val = W.BorderValues.Single, .Size = 4}, New W.InsideVerticalBorder With {.Val = W.BorderValues.Single, .Size = 4})))
                    For Each kvRow In {New KeyValuePair(Of String, String)("Edited", f.sEdited)}.Concat(f.lstAttribs)
                        table.AppendChild(New W.TableRow(New W.TableCell(New W.Paragraph(New W.Run(New W.Text(kvRow.Key)))),
                                                         New W.TableCell(New W.Paragraph(New W.Run(New W.Text(kvRow.Value))))))
                    Next
                    body.AppendChild(table)
                    DeleteFile(sMap)
                    RaiseEvent eRequestMap(sJFL, f.sFOID, sMap)
                    Dim lstImages As IEnumerable(Of String) = f.lstAttribs.Where(Function(kv) kv.Value.ToUpper.EndsWith(".JPG")).Select(Function(kv) GetMyDaldarixDesktopImageLibraryFolder() & "\" & kv.Value)
                    For Each sImage As String In lstImages.Concat({sMap}).Where(Function(s) File.Exists(s))
                        body.AppendChild(New W.Paragraph(New W.Run(Picture(main, sImage, iWidth))))
                    Next
                Next
                main.Document = New W.Document(body)
            End Using
        End Sub

        Private Shared _iPicture As Integer = 0

        ' The image as an inline picture iWidth pixels wide, its height in proportion.
        Private Shared Function Picture(main As MainDocumentPart, sImage As String, iWidth As Integer) As W.Drawing
            Dim iHeight As Integer
            Using img As Image = LoadImageFromFileNoLocking(sImage)
                iHeight = CInt(iWidth * img.Height / img.Width)
            End Using
            Dim part As ImagePart = main.AddImagePart(If(sImage.ToUpper.EndsWith(".PNG"), ImagePartType.Png, ImagePartType.Jpeg))
            Using fs As FileStream = File.OpenRead(sImage)
                part.FeedData(fs)
            End Using
            _iPicture += 1
            Return New W.Drawing(String.Format(PictureXml, iWidth * 9525L, iHeight * 9525L, _iPicture, main.GetIdOfPart(part)))
        End Function

    End Class

End Namespace
