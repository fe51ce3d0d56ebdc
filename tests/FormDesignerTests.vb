' F1-F3: the form designer view in the main window: forms made, edited and saved as <forms>\<class>.JSN,
' published to and retrieved from the cloud folder, the Word template and data source links.
Public Class FormDesignerTests

    ' The main window with the designer's page shown, so that the view's Load has run.
    Private Function ShowDesigner() As viewFormDesigner
        Dim f As New frmMain
        f.Show()
        ' The view's parent is taken to be the TabPage that holds it, so the CType fails if the
        ' view is ever nested inside another control on that page; DoEvents then lets the tab
        ' change and the view's Load run before the caller touches its controls.
        f.tabViews.SelectedTab = CType(f.viewForms.Parent, TabPage)
        Application.DoEvents()
        Return f.viewForms
    End Function

    <Fact>
    Public Sub F1_AFormMadeWithTwoFieldsIsSavedReopenedReorderedAndCut()
        NewDataRoot()
        Dim v As viewFormDesigner = ShowDesigner()
        v.btnNew.PerformClick()
        v.txtFeatureName.Text = "Gully"
        ' Area is the geometry type written on the header line, and GetFormGeomType reads it back
        ' from there.
        v.cboFeatureType.SelectedItem = "Area"
        v.btnAdd.PerformClick()
        v.txtFieldName.Text = "Depth"
        v.cboFieldType.SelectedItem = "Numeric"
        v.txtNumberLength.Text = "6"
        v.txtNumberDecimals.Text = "2"
        v.btnAdd.PerformClick()
        ' No Add click follows Condition, yet the saved file has a header and two field lines, so
        ' Save also keeps the field still sitting in the boxes.
        v.txtFieldName.Text = "Condition"
        v.cboFieldType.SelectedItem = "List"
        ' List entries typed one per line are stored as a single comma-joined value, with a
        ' bracketed suffix such as [Red] kept as typed: "Good" & vbCrLf & "Poor[Red]" becomes
        ' "Good,Poor[Red]".
        v.txtListEntries.Text = "Good" & vbCrLf & "Poor[Red]"
        v.btnSave.PerformClick()

        Dim sForm As String = pelritoUtils.GetFormFilePath("Gully")
        Dim aLines() As String = File.ReadAllLines(sForm)
        ' Three lines are one header line for the feature plus one line for each of the two
        ' fields.
        Assert.Equal(3, aLines.Length)
        Assert.Equal("Area", pelritoUtils.GetFormGeomType("Gully"))
        Assert.Equal("Good,Poor[Red]", pelritoUtils.ExtractJSONfield("ListEntries", aLines(2)))
        ' The exports read the fields from the same file.
        Dim lst As New List(Of ExportHelper.FieldDefEntry)
        Call New ExportHelper().LoadFormDefinition("Gully", lst)
        ' LoadFormDefinition puts _FOID and _EDITTED ahead of the form's own fields, so Depth is
        ' at index 2 and not 0.
        Assert.Equal({"_FOID", "_EDITTED", "Depth", "Condition"}, lst.Select(Function(x) x.sFieldName))
        ' Numeric is mapped to type "N", and its length and decimals come from the two number
        ' boxes (6 and 2).
        Assert.Equal("N", lst(2).sFieldType)
        Assert.Equal(6, lst(2).iFieldLength)
        Assert.Equal(2, lst(2).iFieldDecs)

        ' Reopened, the grid holds the file's lines; moved up and the other field cut, then saved.
        Assert.Equal({"Gully"}, v.cboFeature.Items.Cast(Of String))
        v.cboFeature.SelectedItem = "Gully"
        Assert.Equal({"Depth", "Condition"}, v.gridFields.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        ' Grid column 0 holds the field name and column 2 holds the field's raw line, which
        ' matches the file line for line once the header is skipped.
        Assert.Equal(aLines.Skip(1), v.gridFields.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)))
        ' Condition (row 1) moves up to row 0, which pushes Depth down to row 1, so RemoveField(1)
        ' cuts Depth; the saved file is the old header plus Condition's original line, byte for
        ' byte.
        v.SelectField(1)
        v.btnUp.PerformClick()
        v.RemoveField(1)
        v.btnSave.PerformClick()
        Assert.Equal({aLines(0), aLines(2)}, File.ReadAllLines(sForm))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub F1_KeysTheDesignerDoesNotEditSurviveASave()
        NewDataRoot()
        Dim sFolder As String = pelritoUtils.GetMyDaldarixFormsFolder()
        ' Owner on the header, and Photos and Multiple on the field, are keys the designer has no
        ' box for; the asserts below show they come back unchanged after a save.
        File.WriteAllLines(sFolder & "/Sign.JSN", {"{FeatureType:""Point"",FeatureStyling:""Red,25"",MapAnno:""2"",Owner:""Roads""},",
                                                  "{FieldName:""SignType"",FieldType:""List"",ListEntries:""Stop,Give Way"",Photos:""2"",Multiple:""True""},"})
        ' An empty SETTINGS.JSN and an empty JOBCARD.JSN sit beside Sign.JSN, yet only Sign is
        ' offered as a feature.
        File.WriteAllText(sFolder & "/SETTINGS.JSN", "")
        File.WriteAllText(sFolder & "/JOBCARD.JSN", "")
        Dim v As viewFormDesigner = ShowDesigner()
        Assert.Equal({"Sign"}, v.cboFeature.Items.Cast(Of String))

        v.cboFeature.SelectedItem = "Sign"
        v.SelectField(0)
        v.txtFieldDesc.Text = "Type of sign"
        v.btnSave.PerformClick()

        Dim aLines() As String = File.ReadAllLines(sFolder & "/Sign.JSN")
        Assert.Equal("Roads", pelritoUtils.ExtractJSONfield("Owner", aLines(0)))
        ' Bitmap 25 is the style list's 21st entry: the number is kept, not the place.
        Assert.Equal("Red,25", pelritoUtils.ExtractJSONfield("FeatureStyling", aLines(0)))
        Assert.Equal("2", pelritoUtils.ExtractJSONfield("MapAnno", aLines(0)))
        Assert.Equal("2", pelritoUtils.ExtractJSONfield("Photos", aLines(1)))
        ' Only the description box was edited, and it is written into the field's line under the
        ' key Description.
        Assert.Equal("Type of sign", pelritoUtils.ExtractJSONfield("Description", aLines(1)))
        Assert.Equal("Stop,Give Way", pelritoUtils.ExtractJSONfield("ListEntries", aLines(1)))
        Assert.Equal("True", pelritoUtils.ExtractJSONfield("Multiple", aLines(1)))
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub F2_FormsArePublishedPackagedOrLooseAndRetrieved()
        NewDataRoot()
        Dim sCloudForms As String = UseTestServers() & "/Cloud/Forms"
        ' The cloud folder is cleared first, so the file listing after each publish holds only
        ' what that publish wrote.
        If Directory.Exists(sCloudForms) Then Directory.Delete(sCloudForms, True)
        Dim sFolder As String = pelritoUtils.GetMyDaldarixFormsFolder()
        File.WriteAllText(sFolder & "/Gully.JSN", "{FeatureType:""Point""},")
        File.WriteAllText(sFolder & "/JOBCARD.JSN", "{FeatureType:""None""},")
        Dim v As viewFormDesigner = ShowDesigner()

        For Each sPackaged As String In {"1", "0"}
            pelritoUtils.SetConfigSetting("PACKAGEDFORMS", sPackaged)
            ' PublishForms returns 2, so JOBCARD.JSN is published along with the feature form in
            ' both modes; with PACKAGEDFORMS "1" both go into a single Forms.zip.
            Assert.Equal(2, v.PublishForms())
            Dim aCloud() As String = Directory.GetFiles(sCloudForms).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray
            Assert.Equal(If(sPackaged = "1", {"Forms.zip"}, {"Gully.JSN", "JOBCARD.JSN"}), aCloud)
            ' The local forms are deleted, so RetrieveForms has to restore both files, text for
            ' text, from whichever layout was published.
            pelritoUtils.DeleteFiles(sFolder, "*.JSN")
            Assert.Equal(2, v.RetrieveForms())
            Assert.Equal("{FeatureType:""Point""},", File.ReadAllText(sFolder & "/Gully.JSN"))
            Assert.Equal("{FeatureType:""None""},", File.ReadAllText(sFolder & "/JOBCARD.JSN"))
            ' The cloud folder is emptied between passes, so the loose pass cannot pick up the zip
            ' left by the packaged pass.
            Directory.Delete(sCloudForms, True)
        Next
        CloseAllForms()
    End Sub

    <Fact>
    Public Sub F3_TheWordTemplateIsMadeAndAnEditedDataSourceIsKept()
        NewDataRoot()
        ' The view is created without frmMain, so EditWordTemplate and ConfigureDataSource work
        ' without a shown window.
        Dim v As New viewFormDesigner
        ' The returned template opens as a zip holding word/document.xml, which is the package
        ' layout of a Word .docx file.
        Dim sTemplate As String = v.EditWordTemplate("Gully")
        Using z As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sTemplate)
            Assert.True(z.ContainsEntry("word/document.xml"))
        End Using

        Dim ds As New DesktopExternalDataSource
        Dim sType As String = ""
        ' With no saved connection, ConfigureDataSource leaves the class's source type as
        ' "internal".
        v.ConfigureDataSource("Gully")
        Assert.True(ds.GetDataSourceType("Gully", sType))
        Assert.Equal("internal", sType)
        ds.SaveConnectionDetails("Gully", "SQLITE", "<DESKTOPDATA>\Gully.sqlite", "gullies", "foid", "AsText(geom)", "", "", False, False, "", False)
        ' Once SQLITE details are saved, a second ConfigureDataSource call keeps them and does not
        ' reset the type to internal.
        v.ConfigureDataSource("Gully")
        ds.GetDataSourceType("Gully", sType)
        Assert.Equal("SQLITE", sType)
    End Sub

End Class
