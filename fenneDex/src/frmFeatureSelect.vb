' Lets the user pick a feature name from the .JSN files in the forms folder, skipping SETTINGS and
' JOBCARD and, if SetFilter was called before the form loads, any feature whose geometry type
' differs. On load it reselects the feature remembered under LASTFEATURE. For "Area" features it
' can show the standard sizes kept in the comma-separated STANDARDAREASIZES setting, and it lets
' the user add new sizes. After closing, the caller reads GetAcceptedFeature, which stays empty
' unless the user accepted a selection, and GetAcceptedFeatureStandardShape.
Imports System.IO

Public Class frmFeatureSelect
    Dim _sAcceptedFeature As String = "" 'Output of the choosing process...

    Dim _bForceShowStandardShapes As Boolean = False  'if true, show standard sizes menu even if not available
    ''' <summary>
    ''' Empty means no filter. It is only read during Load, so SetFilter must be called before the
    ''' form is shown.
    ''' </summary>
    Dim _sFilterGeomType As String = ""

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Function GetAcceptedFeature() As String
        Return _sAcceptedFeature
    End Function

    ''' <summary>
    ''' Returns whatever size text is in the box, whether typed or picked from the list; it may be
    ''' empty.
    ''' </summary>
    Public Function GetAcceptedFeatureStandardShape() As String
        Return txtNextSize.Text
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With nothing selected the form stays open and the accepted feature stays empty.
        If lstFeatures.SelectedIndex < 0 Then Exit Sub
        _sAcceptedFeature = lstFeatures.SelectedItem.ToString
        kmtUtils.SetConfigSetting("LASTFEATURE", _sAcceptedFeature)
        Me.Close()
    End Sub

    Private Sub RemoveFromList(ByVal sClass As String)
        Dim id As Integer = 0
        For Each lo As Object In lstFeatures.Items
            If (lo = sClass) Then
                lstFeatures.Items.RemoveAt(id)
            End If
            id = id + 1
        Next
    End Sub

    Public Sub SetFilter(ByVal sGeomType As String)
        _sFilterGeomType = sGeomType
    End Sub

    Private Sub FrmFeatureSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim myFiles() As String = Directory.GetFiles(kmtUtils.GetMyDaldarixFormsFolder(), "*.JSN")

        lstFeatures.Items.Clear()

        For Each s As String In myFiles
            Dim sFile As String = Path.GetFileNameWithoutExtension(s)
            If sFile.ToUpper = "SETTINGS" Then
                Continue For
            End If
            If sFile.ToUpper = "JOBCARD" Then
                Continue For
            End If

            'filter by geomtype
            If _sFilterGeomType <> "" Then
                Dim sGeom As String = kmtUtils.GetGeomType(sFile)
                If sGeom <> _sFilterGeomType Then
                    ' Blanking the name lets the single check below skip filtered-out files.
                    sFile = "" 'nope
                End If
            End If


            If sFile <> "" Then lstFeatures.Items.Add(sFile)

        Next
        ' Sizes must be loaded before the reselection below, because ShowStandardShapesList
        ' decides visibility from their count.
        LoadStandardSizes()

        'see if there is a "last import setting" we can load
        Dim sLast As String = kmtUtils.GetConfigSetting("LASTFEATURE")
        If sLast <> "" Then
            ' FindString matches case-insensitively on a prefix, so the first item starting with
            ' the saved text is chosen. Setting SelectedIndex also raises SelectedIndexChanged.
            Dim iFind As Integer = lstFeatures.FindString(sLast)
            If iFind >= 0 Then
                lstFeatures.SelectedIndex = iFind
                ShowStandardShapesList()
            End If
        End If
    End Sub

    Private Sub ShowStandardShapesList()

        ' Requires a selected item; this method is called only after a selection has been made.
        Dim sFeature As String = lstFeatures.SelectedItem.ToString
        Dim bShowStandardShapes As Boolean = False 'by default, do not show standard shapes
        Dim sGeom As String = kmtUtils.GetGeomType(sFeature)


        If sGeom = "Area" Then
            lnkForceStandard.Visible = True

            'show standard shapes automatically if they are available
            If lstStandardSizes.Items.Count > 0 Then bShowStandardShapes = True

            ' Once the link is clicked, the flag stays set for the life of the form.
            If _bForceShowStandardShapes = True Then
                bShowStandardShapes = True
            End If

        Else
            lnkForceStandard.Visible = False
        End If


        If bShowStandardShapes = True Then
            ' The feature list ends where the sizes list begins; the else branch stretches it down
            ' to the sizes list's bottom, filling the hidden list's space.
            lstFeatures.Height = lstStandardSizes.Top - lstFeatures.Top
            ' During Load the form is not yet visible, so the sizes list stays hidden when this
            ' runs from Load.
            lstStandardSizes.Visible = Me.Visible
            lnkAdd.Visible = True
        Else
            lstStandardSizes.Visible = False
            lstFeatures.Height = lstStandardSizes.Top + lstStandardSizes.Height - lstFeatures.Top
            lnkAdd.Visible = False
        End If
    End Sub



    Private Sub LstFeatures_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFeatures.SelectedIndexChanged
        txtNextSize.Text = ""
        lstStandardSizes.SelectedIndex = -1
        ShowStandardShapesList()
    End Sub


    Private Sub LstFeatures_DoubleClick(sender As Object, e As EventArgs) Handles lstFeatures.DoubleClick
        ' A double click goes through the same accept path as the button.
        Button1_Click(sender, e)
    End Sub

    Private Sub LoadStandardSizes()
        Dim sSizes As String = kmtUtils.GetConfigSetting("STANDARDAREASIZES")

        lstStandardSizes.Items.Clear()
        txtNextSize.Text = ""
        ' For "100x200,50x50" the list gets two entries, and parts without "x" are dropped.
        If sSizes.Contains("x") = False Then Exit Sub

        Dim sParts() As String = sSizes.Split(","c)
        For Each s As String In sParts
            If s.Contains("x") = True Then
                lstStandardSizes.Items.Add(s)
            End If
        Next
    End Sub

    Private Sub LnkAdd_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAdd.LinkClicked
        Dim sSizes As String = kmtUtils.GetConfigSetting("STANDARDAREASIZES")

        'if user is at least trying to add like a valid string in the correct format
        If txtNextSize.Text.Contains("x") = False Then Exit Sub

        'if it's already present, then don't bother adding it to the file!
        If Array.IndexOf(sSizes.Split(","c), txtNextSize.Text) >= 0 Then Exit Sub

        'save it
        Dim sNewSizes As String = sSizes + "," + txtNextSize.Text
        ' An empty setting becomes ",10x20"; the empty leading part has no "x", so
        ' LoadStandardSizes ignores it. The duplicate check above is an exact, case-sensitive
        ' match.
        kmtUtils.SetConfigSetting("STANDARDAREASIZES", sNewSizes)

        LoadStandardSizes()
    End Sub

    Private Sub LstStandardSizes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstStandardSizes.SelectedIndexChanged
        ' Clearing the selection in LstFeatures_SelectedIndexChanged fires this handler with no
        ' item, and exiting here keeps the size box empty.
        If lstStandardSizes.SelectedItem Is Nothing Then Exit Sub
        txtNextSize.Text = lstStandardSizes.SelectedItem.ToString
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkForceStandard.LinkClicked
        _bForceShowStandardShapes = True
        ShowStandardShapesList()
    End Sub
End Class
