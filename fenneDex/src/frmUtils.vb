' A Windows form that gathers data-maintenance utilities behind link clicks; each handler prompts
' with input boxes or reads the form's text boxes, then runs a routine and reports by message box
' or report file. Most routines stream JFL files line by line, treating each line as one JSON
' feature, and read or rewrite fields through ExtractJSONfield and related helpers. Regrading
' copies ratings from saved route files, the photo tools report missing library images or rename
' photos in a data source, tiling splits features into square tiles and indexes their extents, and
' location descriptions match each asset to its nearest property record. The only state held by
' the form is the MapReview reference stored through mySetMapReview.
Imports System.IO
Imports kmtUtils
Imports kmtMaths
Imports welsaRio

Partial Public Class frmUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the MapReview handed in through mySetMapReview; no routine below reads or changes it.
    ''' </summary>
    Private _cMapReview As MapReview

    Private Sub lnkReGrade_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkReGrade.LinkClicked
        ' The three prompts come with fixed default folders and a default route. An empty route
        ' means every .jfl in the saved folder is regraded, one after another.
        Dim sSavedFolder As String = InputBox("Enter SAVED Folder", "", "C:\Users\jsample\Documents\Daldarix\CUSTOMERSETUPS\TELBERA Daldarix\DesktopData\NRA-CentreReflect\RAWROUTES\preReGrade")
        Dim sRawroutes As String = InputBox("Enter RAWROUTES Folder", "", "C:\Users\jsample\Documents\Daldarix\CUSTOMERSETUPS\TELBERA Daldarix\DesktopData\NRA-CentreReflect\RAWROUTES")
        Dim sRoute As String = InputBox("Enter Single Route", "", "N03")


        For Each sJFLsaved As String In GetFilesAnyCase(sSavedFolder, "*.jfl")
            ' With a single route given, the loop only supplies the folder: that route's file is
            ' processed once and the loop exits, and nothing runs if the saved folder holds no
            ' .jfl file. The route's file is found whatever the case of its name.
            If sRoute <> "" Then sJFLsaved = If(GetFilesAnyCase(sSavedFolder, sRoute & ".JFL").FirstOrDefault, Path.GetDirectoryName(sJFLsaved) & "\" & sRoute & ".JFL")

            ' The target keeps the saved file's name but sits in the RAWROUTES folder, so a saved
            ' ...\preReGrade\N03.JFL is applied to RAWROUTES\N03.JFL.
            Dim sJFLrawroutes As String = sRawroutes & "\" & Path.GetFileName(sJFLsaved)

            RegradeRatings(sJFLsaved, sJFLrawroutes)
            ' A beep and a tenth-of-a-second pause after each file give audible progress on long
            ' runs.
            Beep()
            pauseForSecs(0.1)

            ' With a single route the first pass is the only pass.
            If sRoute <> "" Then Exit For
        Next

        MsgBox("done")
    End Sub

    ''' <summary>
    ''' Puts the ratings of the saved copy of a route back on the route: each feature of the route
    ''' takes the Rating of the saved feature nearest to its middle.
    ''' </summary>
    Private Sub RegradeRatings(sSavedJFL As String, sRouteJFL As String)
        ' The route file is given in both the first and the last position, the saved file second,
        ' and the third argument is empty.
        ApplyRatingFromReferencePointJFL(sRouteJFL, sSavedJFL, "", sRouteJFL)
    End Sub

    ''' <summary>
    ''' Collects every field value containing ".JPG" in any case as a photo reference and checks it
    ''' against the image library folder. For each missing photo, the name and the feature's
    ''' CaptureDate go tab-separated to MissingPhotos.TXT, and the whole feature line goes to
    ''' MissingPhotos.JFL. A feature with two missing photos is written and counted twice. Both
    ''' reports sit in the temp folder and are overwritten on each run.
    ''' </summary>
    Private Sub GenerateMissingPhotoReport(sJFL As String)
        Dim oJFLreader As New StreamReader(sJFL)
        Dim sTEXTreport As String = GetTempFolder() & "\MissingPhotos.TXT"
        Dim sJFLreport As String = GetTempFolder() & "\MissingPhotos.JFL"

        Dim oRepWriter As New StreamWriter(sTEXTreport)
        Dim oJFLrepWriter As New StreamWriter(sJFLreport)
        Dim sLibFolder As String = GetMyDaldarixDesktopImageLibraryFolder()

        Dim nTotFeats As Integer = 0
        Dim nMissingPhotos As Integer = 0
        Dim nTotPhotosInDB As Integer = 0
        Dim nPhotosInLib As Integer
        While True
            Dim sJSON As String = oJFLreader.ReadLine
            If sJSON Is Nothing Then Exit While
            Dim alFieldNames As List(Of String) = ExtractJSONFieldNames(sJSON)
            For Each sFieldNames As String In alFieldNames
                Dim sFieldValue As String = ExtractJSONfield(sFieldNames, sJSON)
                ' The test matches anywhere in the value, so "site.jpg.old" also counts as a
                ' photo.
                If sFieldValue.ToUpper.Contains(".JPG") Then
                    nTotPhotosInDB += 1
                    Dim sListToCheck As String = sLibFolder & "\" & sFieldValue
                    If Not File.Exists(sListToCheck) Then
                        Dim sDate As String = ExtractJSONfield("CaptureDate", sJSON)
                        oRepWriter.WriteLine(sFieldValue & vbTab & sDate)
                        oJFLrepWriter.WriteLine(sJSON)
                        nMissingPhotos += 1
                    End If
                End If
            Next

            ' Every line read counts as a feature, including blank lines and lines with no photo
            ' fields.
            nTotFeats += 1
            Dim b As Boolean = True
        End While

        ' The library count covers all .JPG files in the folder, referenced or not, so it can
        ' differ from the database count.
        nPhotosInLib = GetFilesAnyCase(sLibFolder, "*.JPG").Length


        oRepWriter.WriteLine("")
        oRepWriter.WriteLine("Photos in Database:" & nTotPhotosInDB)
        oRepWriter.WriteLine("Photos in Library:" & nPhotosInLib)
        oRepWriter.WriteLine("Photos Missing:" & nMissingPhotos)

        oJFLreader.Close()
        oRepWriter.Close()
        oJFLrepWriter.Close()

        ' The message pairs missing photos with features read, for example "3/120"; the numerator
        ' counts photos and the denominator counts lines, so the two are not the same unit.
        MessageBox.Show(nMissingPhotos & "/" & nTotFeats)

    End Sub

    Private Sub lnkPhotoReport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPhotoReport.LinkClicked
        Dim sJFL = InputBox("JFL Containing Data To Check", "K-Util", GetTempFolder() & "\Drag.JFL")
        ' Cancelling the prompt returns an empty string and ends the action.
        If sJFL = "" Then Exit Sub

        GenerateMissingPhotoReport(sJFL)

    End Sub

    Private Sub lnkNRAshow_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkNRAshow.LinkClicked
        ' The group box is moved onto Panel1's spot so every tool panel opens in the same place;
        ' each click toggles it.
        GroupBox1.Location = Panel1.Location
        GroupBox1.Visible = Not GroupBox1.Visible
    End Sub

    ''' <summary>
    ''' Reads the named source's table, image-ID column and details, then selects the rows to
    ''' rename. Each row gets a new name of the form SignRoute-FieldName plus the date with dots,
    ''' the file in the image library is copied to that name, and the original is deleted. The row
    ''' is then updated by its mobile image ID. Each step and error is written to a unique report
    ''' file, which is opened at the end.
    ''' </summary>
    Private Sub UpdatePhotoNames(sSourceName As String, sFieldName As String, sDateField As String)
        Dim oSource As New DesktopExternalDataSource

        Dim sDataClass As String = ""
        Dim sTableName As String = ""
        Dim sImageField As String = ""
        Dim sMobileImageID As String = ""
        Dim sNativeFilePath As String = ""
        Dim bNativeDBediting, bTablechanges, bAutoSyncTables As Boolean

        ' GetIndividualSourceDetails fills the ByRef strings and flags; a False result means the
        ' name was not resolved, and nothing is queried or written.
        If Not oSource.GetIndividualSourceDetails(sSourceName, sDataClass, sImageField, sTableName, sMobileImageID, sNativeFilePath, bNativeDBediting, bTablechanges, bAutoSyncTables) Then
            MsgBox("No Source")
            Exit Sub
        End If

        ' Only rows whose photo name starts with "Velrezo" are renamed.
        Dim sSQL As String = "SELECT " & sFieldName & ",SIGN_ROUTE," & sDateField & "," & sMobileImageID & " FROM " & sTableName & " WHERE " & sFieldName & " LIKE 'Velrezo%'"

        Dim sRes As String = oSource.SimpleQueryWithResults(sSourceName, sSQL)

        ' Result rows arrive one per line with tab-separated fields, in the SELECT order: photo
        ' name, SIGN_ROUTE, date, mobile ID.
        Dim sLines() As String = sRes.Split(Environment.NewLine)

        Dim sRepTXT As String = MkUnique(GetTempFolder() & "\PhotoRenameReport.txt")
        Dim osRepW As New StreamWriter(sRepTXT)

        For Each sLine As String In sLines
            Dim sError As String = ""

            Dim sFields() = sLine.Split(vbTab)

            ' Lines with two or fewer fields, such as a trailing blank line, are passed over.
            If sFields.Length > 2 Then
                ' Each returned field reads as label:value, and index 1 keeps the part after the
                ' first colon. A date such as "D:03/05/2019 10:00" yields "03/05/2019 10", which
                ' still starts with the ten date characters used below.
                Dim sCurName As String = getCSVField(1, sFields(0), ":")
                Dim sRtgID As String = getCSVField(1, sFields(1), ":")
                Dim sInspDate As String = getCSVField(1, sFields(2), ":")
                Dim sMobID As String = getCSVField(1, sFields(3), ":")

                osRepW.WriteLine(sCurName)

                If sRtgID = "" Then sError = "No SignID"
                ' The date check runs second, so when both tests fail the report shows "No
                ' Inspection Date".
                If getCharCount(sInspDate, "/") <> 2 Then sError = "No Inspection Date"

                If sError = "" Then
                    ' Example: SIGN_ROUTE "R12", field "Photo1" and date "03/05/2019 10" give
                    ' "R12-Photo103.05.2019", and then "R12-Photo103.05.2019.JPG".
                    sRtgID = sRtgID & "-" & sFieldName & sInspDate.Substring(0, 10).Replace("/", ".")
                    sRtgID = sRtgID & ".JPG"

                    osRepW.WriteLine("  " & sRtgID)

                    Dim sOrigPath As String = GetMyDaldarixDesktopImageLibraryFolder() & "\" & sCurName
                    Dim sNewPath As String = GetMyDaldarixDesktopImageLibraryFolder() & "\" & sRtgID

                    ' The later test overwrites the earlier one, so when the original is missing
                    ' and the target exists, only the exists message is reported.
                    If Not File.Exists(sOrigPath) Then sError = "Original Missing " & sOrigPath
                    If File.Exists(sNewPath) Then sError = "File Alreasy Exists" & sOrigPath
                    If sError = "" Then
                        ' The original is deleted, and the database row changed, only after the
                        ' copy reports success. A failed copy leaves file and row as they were and
                        ' adds no line to the report.
                        If CopyFile(sOrigPath, sNewPath) Then
                            osRepW.WriteLine("  Copied " & sNewPath)
                            DeleteFile(sOrigPath)

                            'Now the DB
                            Dim sSQLchange As String = "UPDATE " & sTableName & " SET " & sFieldName & "=" & sqlTextDelim(sRtgID) & " WHERE " & sMobileImageID & " =" & sqlTextDelim(sMobID)
                            ' The UPDATE targets the single row whose mobile image ID matches the
                            ' one read for this line.
                            oSource.SimpleQueryWithResults(sSourceName, sSQLchange)

                        End If
                    Else
                        osRepW.WriteLine("  " & sError)
                    End If


                Else
                    osRepW.WriteLine("  " & sError)

                End If

            End If
        Next

        osRepW.Close()

        ' Opens the finished report so the user sees every renamed file and every skipped one.
        StartNewApp(sRepTXT, "", True, False, False)
    End Sub


    Private Sub lnkRunPhotoNameChange_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkRunPhotoNameChange.LinkClicked
        ' The source name, photo field and date field come straight from the panel's text boxes.
        UpdatePhotoNames(txtPhotoUpdateSource.Text, txtPhotoField.Text, txtPhotoDate.Text)
    End Sub

    Private Sub lnkPhotoRenaming_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPhotoRenaming.LinkClicked
        ' Works the same way as the NRA group box: the panel is placed over Panel1 and its
        ' visibility toggled.
        Panel2.Location = Panel1.Location
        Panel2.Visible = Not Panel2.Visible
    End Sub

    Private Sub lnkBulkEdit_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkBulkEdit.LinkClicked
        Dim f As New frmBulkUpdate
        f.Show()
    End Sub

    ''' <summary>
    ''' Each report line gives a start X,Y as its first two comma-separated fields. From there, six
    ''' forms, A to F, are written as POINT features, each moved up to 10 units right and 10 down
    ''' from the last by random steps. ProjectID is 12001 plus the line index, and nFoid runs on
    ''' across all lines.
    ''' </summary>
    Private Sub GenerateRailForms1(sReport As String, sJFL As String)
        'Reads each line of the Report and creates 6 FORMS per line
        Dim alLines As List(Of String)

        alLines = ReadAllLines(sReport)

        Dim sWriter As New StreamWriter(sJFL)

        Dim nFoid As Integer = 0
        Dim nForm As Integer = 0

        ' The {…} tokens are filled per form. The trailing comma is kept, so every written line
        ' ends with one.
        Dim sTemplate As String = "{_CLASS:""Form"",_FOID:""{FOID}"",_GEOM:""POINT({XYZ})"",_STYLE:""Red,3"",_EDITTED:""25/01/2016 18:41:50"",ProjectID:""{PROJID}"",Location:""Loughborough"",ELR:""SPC5"",Line:""Up Fast"",From:""111m 836y"",To:""111m 902y"",Patroller:""Sam Sample"",FormType:""{FORM}"",InspectionDate:""{INPECTDATE}"",InspectionTime:""18:41"",ProjectStatus:""Completed""},"

        Dim r As New Random

        For Each sLine In alLines
            Dim xStart As Double = getCSVFieldN(0, sLine, ",")
            Dim yStart As Double = getCSVFieldN(1, sLine, ",")

            For i = 0 To 5
                Dim sNew As String = sTemplate
                sNew = sNew.Replace("{FOID}", "UID-" & nFoid)
                sNew = sNew.Replace("{XYZ}", xStart.ToString("0.000") & " " & yStart.ToString("0.000"))
                sNew = sNew.Replace("{PROJID}", (12001 + nForm).ToString)
                sNew = sNew.Replace("{FORM}", "FORM " & Chr(65 + i).ToString)
                ' nForm / 5 is floating-point division, and "00" rounds the result. nForm 2 gives
                ' 1.4, so "01"; nForm 3 gives 1.6, so "02"; nForm 7 gives 2.4, so "02".
                sNew = sNew.Replace("{INPECTDATE}", (1 + nForm / 5).ToString("00") & "/01/2016")
                xStart += r.NextDouble * 10
                yStart -= r.NextDouble * 10

                sWriter.WriteLine(sNew)
                nFoid += 1
            Next
            nForm += 1
        Next

        sWriter.Close()

        MsgBox("done")

    End Sub

    ''' <summary>
    ''' The whole report file is read as one JSON record, and its _GEOM linestring becomes the
    ''' centreline. The centreline is written first. Then, starting 100 units along it and every 500
    ''' to 750 units after, a group of six short LINESTRING forms is written beside the line.
    ''' </summary>
    Private Sub GenerateRailForms2(sReport As String, sJFL As String)
        'Reads LINESTRING in Report and creates 6 FORMS at intervals along it
        Dim rPTS As New List(Of dPT3d)
        Dim sWKT As String = ReadCompleteFile(sReport)
        WKTtoPTS(ExtractJSONfield("_GEOM", sWKT), rPTS)

        Dim totLength As Double = CalcTotalLength(rPTS, False)
        Dim maxDist As Double = 100

        Dim sWriter As New StreamWriter(sJFL)

        Dim nFoid As Integer = 0
        Dim nForm As Integer = 0

        Dim sTemplate As String = "{_CLASS:""Form"",_FOID:""{FOID}"",_GEOM:""LINESTRING({XYZ1},{XYZ2})"",_STYLE:""Red,1"",_EDITTED:""25/01/2016 18:41:50"",ProjectID:""{PROJID}"",Location:""Loughborough"",ELR:""SPC5"",Line:""Up Fast"",From:""111m 836y"",To:""111m 902y"",Patroller:""Sam Sample"",FormType:""{FORM}"",InspectionDate:""{INPECTDATE}"",InspectionTime:""18:41"",ProjectStatus:""Completed""},"

        Dim r As New Random

        sWriter.WriteLine(sWKT)

        ' A centreline no longer than 100 units gets no forms, only its own record.
        While maxDist < totLength
            For i = 0 To 5
                ' The six offsets are -5, -3, -1, 1, 3 and 5, so the forms of one group lie in
                ' parallel 2-unit steps across the line.
                Dim offset As Double = -5 + i * 2
                Dim p1 As dPT3d = CalcXYDownLine(rPTS, maxDist + r.NextDouble * 20, offset)
                ' Each form starts 0–20 units past maxDist and ends 100–130 units past it, so its
                ' length along the line is roughly 80 to 130 units.
                Dim p2 As dPT3d = CalcXYDownLine(rPTS, maxDist + 100 + r.NextDouble * 30, offset)

                Dim sNew As String = sTemplate
                sNew = sNew.Replace("{FOID}", "UID-" & nFoid)
                sNew = sNew.Replace("{XYZ1}", p1.X.ToString("0.000") & " " & p1.Y.ToString("0.000"))
                sNew = sNew.Replace("{XYZ2}", p2.X.ToString("0.000") & " " & p2.Y.ToString("0.000"))
                sNew = sNew.Replace("{PROJID}", (12001 + nForm).ToString)
                sNew = sNew.Replace("{FORM}", "FORM " & Chr(65 + i).ToString)
                sNew = sNew.Replace("{INPECTDATE}", (1 + nForm / 5).ToString("00") & "/01/2016")

                sWriter.WriteLine(sNew)
                nFoid += 1
            Next


            maxDist += 500 + r.NextDouble * 250
            nForm += 1
        End While

        sWriter.Close()

        MsgBox("done")

    End Sub

    Private Sub lnkGenRailForms_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkGenRailForms.LinkClicked
        ' Input CL.JFL holds the centreline record; output Reports.JFL is overwritten.
        Dim sFolder As String = "C:\Users\jsample\Documents\Daldarix\CUSTOMERSETUPS\Rail Daldarix\temp"

        GenerateRailForms2(sFolder & "\CL.JFL", sFolder & "\Reports.JFL")

    End Sub

    ''' <summary>
    ''' Adds an _EXTENTS pair just before the first "_GEOM" text, so {_CLASS:"A",_GEOM:"…"} becomes
    ''' {_CLASS:"A",&lt;_EXTENTS pair&gt;,_GEOM:"…"}. A line without _GEOM comes back unchanged.
    ''' </summary>
    Private Function InsertExtentsGeom(sJSON As String, sExtentsGEOM As String) As String
        Dim startPos As Integer = sJSON.IndexOf("_GEOM")
        If startPos < 0 Then Return sJSON

        Dim sNew As String = sJSON.Substring(0, startPos) & ExportHelper.mkJSONpair("_EXTENTS", sExtentsGEOM) & "," & sJSON.Substring(startPos)

        Return sNew
    End Function

    ''' <summary>
    ''' Produces one index line per tile file: the file name without extension, then minX, maxY,
    ''' maxX and minY of the union of its features' _EXTENTS. These are the left, top, right and
    ''' bottom edges.
    ''' </summary>
    Private Function CompileFullExtentsList(sFolder As String) As String
        Dim sRes As String = ""
        For Each sFile As String In Directory.GetFiles(sFolder, "*.JFL")
            Dim sRT As New StreamReader(sFile)
            ' The rectangle starts inverted, with a huge low corner and a tiny high corner, so the
            ' first union takes the first feature's extents.
            Dim rOverAllExtents As New dRECT3d(New dPT3d(9999999, 9999999, 999), New dPT3d(-9999999, -9999999, -999))

            While True
                Dim sJSON As String = sRT.ReadLine
                If sJSON Is Nothing Then Exit While

                ' Renaming RECTANGLE to LINESTRING lets WKTtoPTS read the two corners, the first
                ' being the low corner and the last the high one.
                Dim sExtent As String = ExtractJSONfield("_EXTENTS", sJSON).Replace("RECTANGLE", "LINESTRING")
                Dim rPTs As New List(Of dPT3d)
                Dim nPTs As Integer = WKTtoPTS(sExtent, rPTs)

                Dim rFeatureExtents As New dRECT3d(rPTs.First, rPTs.Last)

                rOverAllExtents = GetRectUnion(rOverAllExtents, rFeatureExtents)

                Dim b As Boolean = True
            End While
            sRT.Close()

            ' GetFileName on the extension-less name leaves only the tile name, such as "2x-1".
            Dim sLine As String = Path.GetFileName(Path.GetFileNameWithoutExtension(sFile)) & "," & rOverAllExtents.pLL.X & "," & rOverAllExtents.pUR.Y & "," & rOverAllExtents.pUR.X & "," & rOverAllExtents.pLL.Y & vbCrLf
            sRes &= sLine

        Next
        Return sRes
    End Function

    ''' <summary>
    ''' Splits features into square tiles 100000 units wide, keyed on the centre of each feature's
    ''' bounding box. Each line gets an _EXTENTS rectangle and, where present, the area-name value
    ''' as its FOID. Lines are appended to their tile file, and index.inx is built last from all
    ''' tiles.
    ''' </summary>
    Private Sub SplitConvertJFL(sJFL As String, sFolder As String, sAreaName As String)
        Dim nSide As Double = 100000

        Dim oRT As New StreamReader(sJFL)
        Dim nFeats As Integer = 0

        Directory.CreateDirectory(sFolder)
        ' Old tiles must go first because lines are appended; otherwise a rerun would add every
        ' feature to files that already hold it.
        For Each sOldTile As String In GetFilesAnyCase(sFolder, "*.jfl")
            DeleteFile(sOldTile)
        Next
        DeleteFiles(sFolder, "*.tmp")

        While True
            Dim sJSON As String = oRT.ReadLine
            If sJSON Is Nothing Then Exit While

            Dim sGEOM As String = ExtractJSONfield("_GEOM", sJSON)

            If sGEOM <> "" Then
                Dim rPTS As New List(Of dPT3d)
                Dim nPTs As Integer = WKTtoPTS(sGEOM, rPTS)
                Dim rExtents As dRECT3d = GetNodeListRectangle(rPTS)
                Dim ptCentre As New dPT3d((rExtents.pLL.X + rExtents.pUR.X) / 2, (rExtents.pLL.Y + rExtents.pUR.Y) / 2, 0)

                ' Int rounds down, also below zero. A centre X of 250000 gives tile 2 and -50000
                ' gives -1, so that feature lands in a file such as "2x-1.JFL".
                Dim posXtile As Integer = Int(ptCentre.X / nSide)
                Dim posYtile As Integer = Int(ptCentre.Y / nSide)

                'Add Extents field
                Dim sExtentsGEOM As String = "RECTANGLE(" & rExtents.pLL.X.ToString & " " & rExtents.pLL.Y.ToString & "," & rExtents.pUR.X.ToString & " " & rExtents.pUR.Y.ToString & ")"
                sJSON = InsertExtentsGeom(sJSON, sExtentsGEOM)

                'Replace FOID with the area name field to create more sensible FOID
                Dim sNewFOID As String = ExtractJSONfield(sAreaName, sJSON)
                ' For example, AREANAME "LE11" turns _FOID into "LE11". Lines without that field
                ' keep their old FOID.
                If sNewFOID <> "" Then sJSON = ReplaceJSONfield("_FOID", sNewFOID, sJSON)

                'Write to appropraite file
                Dim sNewJFL As String = sFolder & "\" & posXtile.ToString & "x" & posYtile.ToString & ".JFL"
                kmtUtils.AppendToFile(sNewJFL, sJSON)


                nFeats += 1
            End If


            Dim b As Boolean = True
        End While

        oRT.Close()

        'Generate inx
        Dim sIndexFile As String = sFolder & "\index.inx"
        ' The index is built only after the reader is closed and every tile written, since it
        ' reads each tile file in full.
        Dim sIndex As String = CompileFullExtentsList(sFolder)
        File.WriteAllText(sIndexFile, sIndex)

        ' Lines without _GEOM are not written to any tile and are not counted.
        MessageBox.Show(nFeats & " Features Complete")
    End Sub

    Private Sub lnkGenPointInPoly_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkGenPointInPoly.LinkClicked
        Dim sJFL = InputBox("JFL Containing Polygon Data", "K-Util", GetTempFolder() & "\Drag.JFL")
        If sJFL = "" Then Exit Sub

        Dim sAreaName = InputBox("Area Name Field", "K-Util", "AREANAME")
        If sAreaName = "" Then Exit Sub

        Dim sUpDateFolder As String = GetMyMappingDeskTopFolder()

        ' Tiles and index go into a PostCode subfolder of the mapping desktop folder.
        SplitConvertJFL(sJFL, sUpDateFolder & "\PostCode", sAreaName)


    End Sub

    Private Sub lblMultiSource_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblMultiSource.LinkClicked
        Dim oFTA As New DesktopExternalDataSource
        ' The default shows the form expected: <TABLE> stands for each source's table. The count
        ' shown is whatever MultiSourceSelect returns.
        Dim sSQL As String = InputBox("Enter Multi Source SQL statement", "K-Util", "SELECT '<TABLE>',FOID FROM <TABLE>")
        If sSQL = "" Then Exit Sub

        Dim sFunc As String = InputBox("Enter Function to run", "K-Util", "REPORT")

        MessageBox.Show(oFTA.MultiSourceSelect(sSQL, sFunc).ToString & " Rows Affected")

    End Sub

    ''' <summary>
    ''' Copies every line holding both _CLASS and _EDITTED to the output file and counts them. With
    ''' bCheckFoidInSQliteDB left False, no database lookup runs. Setting it True would skip lines
    ''' whose FOID already counts above zero in tblFeatures.
    ''' </summary>
    Private Sub FindMissingDBentries(sJFL As String, sMissingJFL As String)

        Dim fin As New StreamReader(sJFL)
        Dim fout As New StreamWriter(sMissingJFL)
        Dim oDB As New kmtDBaccess("")
        Dim nCnt As Integer
        Dim bCheckFoidInSQliteDB As Boolean = False

        While True
            Dim sJSON = fin.ReadLine
            If sJSON Is Nothing Then Exit While

            Dim sClass As String = ExtractJSONfield("_CLASS", sJSON)
            Dim sEditted As String = ExtractJSONfield("_EDITTED", sJSON)
            Dim sFOID As String = ExtractJSONfield("_FOID", sJSON)

            If sClass <> "" And sEditted <> "" Then
                Dim bVrequired As Boolean = True
                If bCheckFoidInSQliteDB Then
                    'Check if in DB - then no need to verify
                    Dim nInDB As Integer = oDB.SimpleQuery("SELECT Count(*) FROM tblFeatures WHERE foid=" & sqlTextDelim(sFOID))
                    If nInDB > 0 Then bVrequired = False

                End If

                If bVrequired Then
                    fout.WriteLine(sJSON)
                    nCnt += 1
                End If
            End If

            Dim b As Boolean = True
        End While

        fin.Close()
        fout.Close()

        MessageBox.Show(nCnt & " Missing Records located")

    End Sub

    Private Sub lblMissingDB_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLocationDescs.LinkClicked
        Dim sJFL As String = InputBox("JFL Containing ALL Data", "K-Util", GetTempFolder() & "\Drag.JFL")
        Dim sMissingJFL As String = InputBox("New JFL Containing missin Data", "K-Util", GetTempFolder() & "\DragMissing.JFL")

        ' Both prompts are shown before either answer is checked, so cancelling the first still
        ' asks the second.
        If sJFL = "" Then Exit Sub
        If sMissingJFL = "" Then Exit Sub

        FindMissingDBentries(sJFL, sMissingJFL)
    End Sub


    Private Sub LinkLabel6_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Bounds all _GEOM points of the first file, widens the box by 50 units on each side, and
    ''' copies to the new file the property lines whose point falls inside, edges included. Points
    ''' spanning x 100 to 300 give a box of 50 to 350, so a property at 350 is kept and one at 351
    ''' dropped. Returns the number copied. With no geometry in the first file, the box stays
    ''' inverted, and no property passes.
    ''' </summary>
    Private Function ExtractNearbyProperties(sJFL As String, sPropertyJFL As String, sNEWJFL As String) As Integer
        Dim nCnt As Integer
        Dim sJFLlines() As String

        sJFLlines = File.ReadAllLines(sJFL)

        Dim rAreaExtends As New dRECT3d(New dPT3d(999999, 999999, 999), New dPT3d(-999999, -999999, -999))

        For Each sJSON As String In sJFLlines
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sJSON)
            If sGEOM = "" Then Continue For

            Dim pt As New dPT3d(sGEOM)
            If pt.X < rAreaExtends.pLL.X Then rAreaExtends.pLL.X = pt.X
            If pt.Y < rAreaExtends.pLL.Y Then rAreaExtends.pLL.Y = pt.Y

            If pt.X > rAreaExtends.pUR.X Then rAreaExtends.pUR.X = pt.X
            If pt.Y > rAreaExtends.pUR.Y Then rAreaExtends.pUR.Y = pt.Y

        Next

        Dim nBorder As Double = 50
        rAreaExtends.pLL.X -= nBorder
        rAreaExtends.pLL.Y -= nBorder
        rAreaExtends.pUR.X += nBorder
        rAreaExtends.pUR.Y += nBorder

        Dim rProp As New StreamReader(sPropertyJFL)
        Dim wNew As New StreamWriter(sNEWJFL)

        While True
            Dim sJSON As String = rProp.ReadLine
            If sJSON Is Nothing Then Exit While

            Dim sGEOM As String = ExtractJSONfield("_GEOM", sJSON)
            If sGEOM = "" Then Continue While

            Dim pt As New dPT3d(sGEOM)
            If pt.X < rAreaExtends.pLL.X Then Continue While
            If pt.Y < rAreaExtends.pLL.Y Then Continue While

            If pt.X > rAreaExtends.pUR.X Then Continue While
            If pt.Y > rAreaExtends.pUR.Y Then Continue While

            'OK INSIDE
            wNew.WriteLine(sJSON)
            nCnt += 1

            Dim b As Boolean = True
        End While

        rProp.Close()
        wNew.Close()

        Return nCnt

    End Function

    ''' <summary>
    ''' Reduces a geometry to one point: a POINT as given, a POLYGON to its PolyCentre, a LINESTRING
    ''' to its PolyLineMidPoint. Prefixes are matched case-sensitively; any other or empty geometry
    ''' gives a new default dPT3d.
    ''' </summary>
    Private Function BestAssetLocation(sGEOM As String) As dPT3d
        Dim ptRes As New dPT3d

        If sGEOM.StartsWith("POINT") Then
            ptRes = New dPT3d(sGEOM)
        ElseIf sGEOM.StartsWith("POLYGON") Then
            Dim pts As New List(Of dPT3d)
            WKTtoPTS(sGEOM, pts)
            ptRes = PolyCentre(pts)
        ElseIf sGEOM.StartsWith("LINESTRING") Then
            Dim pts As New List(Of dPT3d)
            WKTtoPTS(sGEOM, pts)
            ptRes = PolyLineMidPoint(pts)
        End If

        Return ptRes

    End Function

    ''' <summary>
    ''' For each asset without an LLPGdesc, finds the nearest property under 100 units away, leaving
    ''' out several classifications. From its Postal_Address it builds a description of at most 64
    ''' characters. The result goes to a CSV when sResults contains ".CSV" in capitals; otherwise it
    ''' is written back to the asset's source by FOID.
    ''' </summary>
    Private Function UpdateLocationDesc(sJFL As String, sPropertyJFL As String, sResults As String)
        Dim bResAsCSV As Boolean = False
        Dim sAllJFLlines() As String = File.ReadAllLines(sJFL) 'JFL from DB to be updated
        Dim sAllPropJFLLines() As String = File.ReadAllLines(sPropertyJFL) 'LLPG

        Dim oOutCSV As StreamWriter = Nothing

        If sResults.Contains(".CSV") Then
            bResAsCSV = True
            oOutCSV = New StreamWriter(sResults)
        End If

        For Each sJSON As String In sAllJFLlines
            Dim sCLASS As String = ExtractJSONfield("_CLASS", sJSON)
            Dim sGEOM As String = ExtractJSONfield("_GEOM", sJSON)
            Dim sFOID As String = ExtractJSONfield("_FOID", sJSON)
            Dim sSiteName As String = ExtractJSONfield("SiteName", sJSON)
            Dim sLocDesc As String = ExtractJSONfield("LocationDesc", sJSON)
            Dim sLLog As String = ExtractJSONfield("LLPGdesc", sJSON)

            Dim ptBest As dPT3d = BestAssetLocation(sGEOM)
            Dim nMatchDist As Double = 100
            Dim sClosestPostal As String = ""
            Dim sResult As String = ""

            Dim oSource As New DesktopExternalDataSource

            ' Assets that already have an LLPGdesc are left out entirely, from the CSV as well as
            ' from updates.
            If sLLog <> "" Then Continue For 'Leave This one

            For Each sPropJSON As String In sAllPropJFLLines
                Dim sPostGEOM As String = ExtractJSONfield("_GEOM", sPropJSON)
                Dim sClassification As String = ExtractJSONfield("Classification", sPropJSON)
                If sClassification.Contains("Parent Shell") Then Continue For
                If sClassification.Contains("Advertising") Then Continue For
                If sClassification.Contains("Land") Then Continue For
                If sClassification.Contains("Military") Then Continue For
                If sClassification.Contains("Mixed") Then Continue For

                Dim ptPost As New dPT3d(sPostGEOM)
                Dim nDist As Double = GetDist(ptBest.X, ptBest.Y, ptPost.X, ptPost.Y)
                ' The comparison is strict, so among equally near properties the first in the file
                ' is kept; one exactly 100 away is never matched.
                If nDist < nMatchDist Then
                    nMatchDist = nDist
                    sClosestPostal = sPropJSON
                End If
            Next

            If sClosestPostal <> "" Then
                Dim sPostAddress As String = ExtractJSONfield("Postal_Address", sClosestPostal)

                'Clean Up London;;
                Dim nPos As Integer = sPostAddress.ToLower.IndexOf("london")
                ' The cut also drops the two characters before "london". "1 High St, London" has
                ' "london" at 11, which leaves "1 High St".
                If nPos > 2 Then sPostAddress = sPostAddress.Substring(0, nPos - 2)


                ' An empty SiteName is found at position 0, so it falls to the "Side Of" branch.
                Dim nPostalPosInAddress As Integer = sPostAddress.ToLower.IndexOf(sSiteName.ToLower)
                Dim sAddPreFix As String = ""
                ' With the site name past the start, only the part before it is used. Address "12
                ' Park Road" and site "Park Road" give "OU 12", or "Nearby (35m) 12" at 35.4
                ' units. Distances up to 20 keep the short prefixes.
                If nPostalPosInAddress > 2 Then
                    sAddPreFix = "OU"
                    If nMatchDist > 20 Then sAddPreFix = "Nearby (" & nMatchDist.ToString("0") & "m)"
                    sResult = sAddPreFix & " " & sPostAddress.Substring(0, nPostalPosInAddress)
                Else
                    sAddPreFix = "Side Of"
                    If nMatchDist > 20 Then sAddPreFix = "Close to side (" & nMatchDist.ToString("0") & "m)"
                    sResult = sAddPreFix & " " & sPostAddress
                End If

            End If

            sResult = sResult.Replace(";;", ";").Trim
            If sResult = "" Then sResult = "No LLPG Found"

            ' Trims at the last ';' until 64 characters or fewer remain. If there is no ';' beyond
            ' position 0, it cuts to 60. An 80-character text with its last ';' at 50 becomes 50
            ' characters.
            While sResult.Length > 64
                Dim nLastDlim As Integer = sResult.LastIndexOf(";")
                If nLastDlim > 0 Then sResult = sResult.Substring(0, nLastDlim)
                If nLastDlim <= 0 Then sResult = sResult.Substring(0, 60)
            End While

            If bResAsCSV Then
                If oOutCSV IsNot Nothing Then
                    ' Each row holds the FOID, the existing LocationDesc and the new description,
                    ' each quoted by CsvField only when needed.
                    oOutCSV.WriteLine(CsvField(sFOID) & "," & CsvField(sLocDesc) & "," & CsvField(sResult))
                End If
            Else
                'UPDATE SOURCE OR SQLITE
                Dim sUpdateSQL As String = "UPDATE <DATASOURCE> SET LLPGdesc=" & sqlTextDelim(sResult) & " WHERE FOID=" & sqlTextDelim(sFOID)
                ' The asset's _CLASS serves as the source name, and <DATASOURCE> in the SQL stands
                ' for that source's table.
                oSource.SimpleQueryWithResults(sCLASS, sUpdateSQL)

            End If

        Next

        If oOutCSV IsNot Nothing Then oOutCSV.Close()


    End Function

    ''' <summary>
    ''' Follows the usual CSV quoting: plain values pass unchanged, and any value holding a comma,
    ''' quote, CR or LF is wrapped in quotes with its quotes doubled. He said "hi" becomes "He said
    ''' ""hi""". Nothing becomes an empty string.
    ''' </summary>
    Private Function CsvField(s As String) As String
        If s Is Nothing Then Return ""
        If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return s
        Return """" & s.Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Rewrites the file in place, keeping only lines with an empty LLPGdesc, and returns how many
    ''' were kept. All lines are read before the StreamWriter opens, because opening it empties the
    ''' file. A missing file gives 0 and is not created.
    ''' </summary>
    Private Function RemovePreDescripedRoads(sJFL As String) As Integer
        If Not File.Exists(sJFL) Then Return 0
        Dim alAllJFLlines() As String = File.ReadAllLines(sJFL) 'Existing JFL from DB to be updated

        Dim oFout As New StreamWriter(sJFL)

        Dim nCnt As Integer = 0
        For Each sJSON As String In alAllJFLlines
            Dim sCurDesc As String = ExtractJSONfield("LLPGdesc", sJSON)

            If sCurDesc = "" Then
                oFout.WriteLine(sJSON)
                nCnt += 1
            End If
        Next
        oFout.Close()

        Return nCnt
    End Function

    ''' <summary>
    ''' Replaces any earlier reference; the form keeps only the latest one.
    ''' </summary>
    Public Sub mySetMapReview(c As MapReview)
        _cMapReview = c
    End Sub

End Class
