' Hosts a checklist of the current job's feature classes that lets the user switch map layers on
' and off, recolour one class, or strip unchecked classes from the job file. Ticking items arms
' TimerRefresh, whose tick builds a comma-separated list of unchecked class names and raises
' eRedrawNow with it; the all-on and all-off buttons raise the same list at once.
' SetSuppressedCheckboxes fills the checklist from a list in that same format, so the check states
' and that string are two views of the same data. ChangeFeatureColor and RemoveOffLayers rewrite
' the job file in place and then raise eReload with its path. The checklist is disabled during
' bulk changes so its ItemCheck handler does not arm the timer.
Imports System.IO

Public Class frmLocalLayerControl
    Public _sSuppressedLayers As String
    ''' <summary>
    ''' Raised with the comma-joined names of unchecked classes and no trailing comma; the string is
    ''' empty when every item is checked or the list is empty.
    ''' </summary>
    Public Event eRedrawNow(sSuppressedList As String)
    ''' <summary>
    ''' Raised with the job file path once this form has finished rewriting that file.
    ''' </summary>
    Public Event eReload(sJFL As String)

    ''' <summary>
    ''' SetItemChecked raises ItemCheck for each item, so the list is disabled around the loop to
    ''' make the handler ignore those events; callers then request a single redraw themselves.
    ''' </summary>
    Private Sub TurnAllOn(bON As Boolean)
        chklstActiveLocalLayers.Enabled = False
        For ixx = 0 To chklstActiveLocalLayers.Items.Count - 1
            chklstActiveLocalLayers.SetItemChecked(ixx, bON)
        Next
        chklstActiveLocalLayers.Enabled = True
    End Sub

    ''' <summary>
    ''' Checks every item and redraws straight away instead of waiting for the timer.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        TurnAllOn(True)
        ReqRefreshMap()
    End Sub

    ''' <summary>
    ''' Unchecks every item, so the redraw list then names every class.
    ''' </summary>
    Private Sub btnAllOff_Click(sender As Object, e As EventArgs) Handles btnAllOff.Click
        TurnAllOn(False)
        ReqRefreshMap()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new check state is applied, so reading the states here would see
    ''' the old value; arming the timer defers ReqRefreshMap until after the change, and because the
    ''' tick disables the timer, several quick clicks lead to one redraw.
    ''' </summary>
    Private Sub chklstActiveLocalLayers_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chklstActiveLocalLayers.ItemCheck
        If chklstActiveLocalLayers.Enabled = False Then Exit Sub
        TimerRefresh.Enabled = True
    End Sub

    Private Sub chklstActiveLocalLayers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chklstActiveLocalLayers.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' sList names the classes to show unchecked. For example, "Roads,Trees" against job classes
    ''' Roads, Rivers and Trees gives Roads off, Rivers on and Trees off. Names match whole and
    ''' exact through List.Contains. The items are rebuilt from the current job's class list, so
    ''' names not in the job are dropped and earlier check states are lost.
    ''' </summary>
    Public Sub SetSuppressedCheckboxes(sList As String)
        ' Disabled while repopulating so that any ItemCheck raised by the adds does not arm the
        ' refresh timer.
        chklstActiveLocalLayers.Enabled = False
        Dim sActiveList As List(Of String) = sList.Split(","c).ToList
        Dim sJobName As String = kmtDataEngine.GetCurrentJob
        Dim oExportHlpr As New ExportHelper
        Dim allClasses As List(Of ExportHelper.ClassSummaryType) = oExportHlpr.ExtractClassList(sJobName)
        chklstActiveLocalLayers.Items.Clear()
        For Each aClass In allClasses
            Dim bON As Boolean = True
            If sActiveList.Contains(aClass.sClass) Then bON = False
            chklstActiveLocalLayers.Items.Add(aClass.sClass, bON)
        Next
        chklstActiveLocalLayers.Enabled = True
    End Sub

    ''' <summary>
    ''' Does double duty. While the colour picker is showing, it applies the chosen colour to the
    ''' selected class and hides the picker; with no item selected, it only hides the picker.
    ''' Otherwise it closes the form.
    ''' </summary>
    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click

        If cboColor.Visible Then
            If chklstActiveLocalLayers.SelectedItem IsNot Nothing Then
                ChangeFeatureColor(chklstActiveLocalLayers.SelectedItem.ToString, cboColor.Text)
            End If
            cboColor.Visible = False
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Collects the unchecked items. For example, A on, B off and C off give "B,C,", and Trim
    ''' removes the trailing comma to leave "B,C". This is the format SetSuppressedCheckboxes reads
    ''' back.
    ''' </summary>
    Private Sub ReqRefreshMap()
        Dim sList As String = ""
        For ixL As Integer = 0 To chklstActiveLocalLayers.Items.Count - 1
            If chklstActiveLocalLayers.GetItemChecked(ixL) = False Then sList &= chklstActiveLocalLayers.Items(ixL).ToString & ","
        Next
        RaiseEvent eRedrawNow(sList.Trim(","c))
    End Sub

    Private Sub chklstActiveLocalLayers_SelectedValueChanged(sender As Object, e As EventArgs) Handles chklstActiveLocalLayers.SelectedValueChanged
    End Sub

    Private Sub TimerRefresh_Tick(sender As Object, e As EventArgs) Handles TimerRefresh.Tick
        ' Disabled first so each burst of check changes produces one redraw rather than one per
        ' tick.
        TimerRefresh.Enabled = False
        ReqRefreshMap()
    End Sub

    ''' <summary>
    ''' Rewrites every line whose _CLASS equals sFeature, putting the new colour name in place of
    ''' the first comma field of its _STYLE. For example, style "Red,2,Solid" with sNewCol "Blue"
    ''' becomes "Blue,2,Solid". Replace works on the whole style text, so every "Red," inside it
    ''' changes, not just the first field. Lines of other classes are written back unchanged.
    ''' </summary>
    Private Sub ChangeFeatureColor(sFeature As String, sNewCol As String)
        Dim sJFL As String = kmtUtils.GetConfigSetting("CURRENTJOB")
        ' The path comes from the CURRENTJOB setting; if no file exists there, nothing is written
        ' and no reload is raised.
        If File.Exists(sJFL) = False Then Exit Sub

        Dim linesJFL = File.ReadAllLines(sJFL)  '// fetch all of the lines of the file into an array
        ' All lines are already in memory at this point, which matters because opening a
        ' StreamWriter on the path truncates the file.
        Dim writer As StreamWriter = New StreamWriter(sJFL)

        For Each line As String In linesJFL
            If kmtUtils.ExtractJSONfield("_CLASS", line) = sFeature Then
                Dim sSTYLE As String = kmtUtils.ExtractJSONfield("_STYLE", line)
                Dim sOldColour As String = kmtUtils.getCSVField(0, sSTYLE, ",")
                sSTYLE = sSTYLE.Replace(sOldColour & ",", sNewCol & ",")
                line = kmtUtils.ReplaceJSONfield("_STYLE", sSTYLE, line)
            End If
            writer.WriteLine(line)  ' write the file line: new line in edited text or old line from file
        Next line
        writer.Close()
        ' Raised only after the writer is closed, so listeners reload the finished file.
        RaiseEvent eReload(sJFL)
    End Sub

    ''' <summary>
    ''' Shows a context menu at the mouse pointer with one entry per comma-separated item in sList;
    ''' a click on an entry reaches PopUpMenuItem_Click through ItemClicked.
    ''' </summary>
    Private Function myPopupMenu(sList As String) As String
        Dim popupMenu As ContextMenuStrip = New ContextMenuStrip()

        Dim aList() As String = sList.Split(","c)
        For Each sItem In aList
            popupMenu.Items.Add(sItem)
        Next

        AddHandler popupMenu.ItemClicked,
            AddressOf PopUpMenuItem_Click
        popupMenu.Show(Cursor.Position.X, Cursor.Position.Y)
    End Function

    Private Sub PopUpMenuItem_Click(sender As Object, e As EventArgs)
        ' The cast matches the argument type that ItemClicked passes; the item's text is then
        ' compared with the exact label "Change Feature Colour".
        Dim clickedItem As ToolStripItemClickedEventArgs = CType(e, ToolStripItemClickedEventArgs)
        Dim sItem As String = clickedItem.ClickedItem.ToString
        If sItem <> "Change Feature Colour" Then Exit Sub

    End Sub

    Private Sub frmLocalLayerControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' True only for a class that is listed and unchecked. A name not in the list counts as on, so
    ''' RemoveOffLayers keeps lines of unknown classes. FindStringExact ignores case.
    ''' </summary>
    Private Function isTurnedOff(sFearure As String) As Boolean
        Dim ix As Integer = chklstActiveLocalLayers.FindStringExact(sFearure)
        If ix < 0 Then Return False
        If chklstActiveLocalLayers.GetItemChecked(ix) = True Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Rewrites the job file, keeping only lines whose class is on. Lines with no _CLASS value,
    ''' where the extract returns "", are always kept. For example, with Trees unchecked, every line
    ''' whose _CLASS is Trees is dropped.
    ''' </summary>
    Private Sub RemoveOffLayers()
        Dim sJFL As String = kmtUtils.GetConfigSetting("CURRENTJOB")
        If File.Exists(sJFL) = False Then Exit Sub

        Dim linesJFL = File.ReadAllLines(sJFL)  '// fetch all of the lines of the file into an array
        ' As in ChangeFeatureColor, the lines must be read before this writer truncates the file.
        Dim writer As StreamWriter = New StreamWriter(sJFL)

        For Each line As String In linesJFL
            Dim bRemove As Boolean = False
            Dim sClass As String = kmtUtils.ExtractJSONfield("_CLASS", line)
            If sClass <> "" Then
                If isTurnedOff(sClass) Then bRemove = True
            End If
            If bRemove = False Then writer.WriteLine(line) ' write the file line: new line in edited text or old line from file
        Next line
        writer.Close()
        ' Raised with the path so listeners reload the shortened file.
        RaiseEvent eReload(sJFL)
    End Sub

    ''' <summary>
    ''' Acts on the current check states directly, without asking for confirmation.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        RemoveOffLayers()
    End Sub

    ''' <summary>
    ''' Fills the picker with colour names; cboColor_DrawItem turns each name back into a colour
    ''' through kmtUtils.GetColorFromName, so every entry must be a name that call understands.
    ''' </summary>
    Private Sub AddNewColors()
        cboColor.Items.Add("AliceBlue")           ' #F0F8FF 
        cboColor.Items.Add("AntiqueWhite")        ' #FAEBD7 
        cboColor.Items.Add("Aqua")                ' #00FFFF 
        cboColor.Items.Add("AquaMarine")          ' #7FFFD4 
        cboColor.Items.Add("Azure")               ' #F0FFFF 
        cboColor.Items.Add("Beige")               ' #F5F5DC 
        cboColor.Items.Add("Bisque")              ' #FFE4C4 
        cboColor.Items.Add("BlanchedAlmond")      ' #FFEBCD 
        cboColor.Items.Add("BlueViolet")          ' #8A2BE2 
        cboColor.Items.Add("BurlyWood")           ' #DEB887 
        cboColor.Items.Add("CadetBlue")           ' #5F9EA0 
        cboColor.Items.Add("Chartreuse")          ' #7FFF00 
        cboColor.Items.Add("Chocolate")           ' #D2691E 
        cboColor.Items.Add("Coral")               ' #FF7F50 
        cboColor.Items.Add("CornflowerBlue")      ' #6495ED 
        cboColor.Items.Add("Cornsilk")            ' #FFF8DC 
        cboColor.Items.Add("Crimson")             ' #DC143C 
        cboColor.Items.Add("DarkBlue")            ' #00008B 
        cboColor.Items.Add("DarkCyan")            ' #008B8B 
        cboColor.Items.Add("DarkGoldenRod")       ' #B8860B 
        cboColor.Items.Add("DarkGray")            ' #A9A9A9 
        cboColor.Items.Add("DarkGreen")           ' #006400 
        cboColor.Items.Add("DarkKhaki")           ' #BDB76B 
        cboColor.Items.Add("DarkMagenta")         ' #8B008B 
        cboColor.Items.Add("DarkOliveGreen")      ' #556B2F 
        cboColor.Items.Add("DarkOrange")          ' #FF8C00 
        cboColor.Items.Add("DarkOrchid")          ' #9932CC 
        cboColor.Items.Add("DarkRed")             ' #8B0000 
        cboColor.Items.Add("DarkSalmon")          ' #E9967A 
        cboColor.Items.Add("DarkSeaGreen")        ' #8FBC8F 
        cboColor.Items.Add("DarkSlateBlue")       ' #483D8B 
        cboColor.Items.Add("DarkSlateGray")       ' #2F4F4F 
        cboColor.Items.Add("DeepPink")            ' #FF1493 
        cboColor.Items.Add("DarkTurquoise")       ' #00CED1 
        cboColor.Items.Add("DarkViolet")          ' #9400D3 
        cboColor.Items.Add("DeepSkyBlue")         ' #00BFFF 
        cboColor.Items.Add("DimGray")             ' #696969 
        cboColor.Items.Add("DodgerBlue")          ' #1E90FF 
        cboColor.Items.Add("FireBrick")           ' #B22222 
        cboColor.Items.Add("FloralWhite")         ' #FFFAF0 
        cboColor.Items.Add("ForestGreen")         ' #228B22 
        cboColor.Items.Add("Gainsboro")           ' #DCDCDC 
        cboColor.Items.Add("GhostWhite")          ' #F8F8FF 
        cboColor.Items.Add("Gold")                ' #FFD700 
        cboColor.Items.Add("Goldenrod")           ' #DAA520 
        cboColor.Items.Add("GreenYellow")         ' #ADFF2F 
        cboColor.Items.Add("HoneyDew")            ' #F0FFF0 
        cboColor.Items.Add("HotPink")             ' #FF69B4 
        cboColor.Items.Add("IndianRed")           ' #CD5C5C 
        cboColor.Items.Add("Indigo")              ' #4B0082 
        cboColor.Items.Add("Ivory")               ' #FFFFF0 
        cboColor.Items.Add("Khaki")               ' #F0E68C 
        cboColor.Items.Add("Lavender")            ' #E6E6FA 
        cboColor.Items.Add("LavenderBlush")       ' #FFF0F5 
        cboColor.Items.Add("LawnGreen")           ' #7CFC00 
        cboColor.Items.Add("LemonChiffon")        ' #FFFACD 
        cboColor.Items.Add("LightBlue")           ' #ADD8E6 
        cboColor.Items.Add("LightCoral")          ' #F08080 
        cboColor.Items.Add("LightCyan")           ' #E0FFFF 
        cboColor.Items.Add("LightGoldenrodYellow")   '  #FAFAD2 
        cboColor.Items.Add("LightGray")           ' #D3D3D3 
        cboColor.Items.Add("LightGreen")          ' #90EE90 
        cboColor.Items.Add("LightPink")           ' #FFB6C1 
        cboColor.Items.Add("LightSalmon")         ' #FFA07A 
        cboColor.Items.Add("LightSeaGreen")       ' #20B2AA 
        cboColor.Items.Add("LightSkyBlue")        ' #87CEFA 
        cboColor.Items.Add("LightSlateGray")      ' #778899 
        cboColor.Items.Add("LightSteelBlue")      ' #B0C4DE 
        cboColor.Items.Add("LightYellow")         ' #FFFFE0 
        cboColor.Items.Add("Linen")               ' #FAF0E6 
        cboColor.Items.Add("MediumAquamarine")    ' #66CDAA 
        cboColor.Items.Add("MediumBlue")          ' #0000CD 
        cboColor.Items.Add("MediumOrchid")        ' #BA55D3 
        cboColor.Items.Add("MediumPurple")        ' #9370DB 
        cboColor.Items.Add("MediumSeaGreen")      ' #3CB371 
        cboColor.Items.Add("MediumSpringGreen")   ' #00FA9A 
        cboColor.Items.Add("MediumSlateBlue")     ' #7B68EE 
        cboColor.Items.Add("MediumTurquoise")     ' #48D1CC 
        cboColor.Items.Add("MediumVioletRed")     ' #C71585 
        cboColor.Items.Add("MidnightBlue")        ' #191970 
        cboColor.Items.Add("MintCream")           ' #F5FFFA 
        cboColor.Items.Add("MistyRose")           ' #FFE4E1 
        cboColor.Items.Add("Moccasin")            ' #FFE4B5 
        cboColor.Items.Add("NavajoWhite")         ' #FFDEAD 
        cboColor.Items.Add("OldLace")             ' #FDF5E6 
        cboColor.Items.Add("OliveDrab")           ' #6B8E23 
        cboColor.Items.Add("Orange")              ' #FFA500 
        cboColor.Items.Add("OrangeRed")           ' #FF4500 
        cboColor.Items.Add("Orchid")              ' #DA70D6 
        cboColor.Items.Add("PaleGoldenRod")       ' #EEE8AA 
        cboColor.Items.Add("PaleGreen")           ' #98FB98 
        cboColor.Items.Add("PaleTurquoise")       ' #AFEEEE 
        cboColor.Items.Add("PaleVioletRed")       ' #DB7093 
        cboColor.Items.Add("PapayaWhip")          ' #FFEFD5 
        cboColor.Items.Add("PeachPuff")           ' #FFDAB9 
        cboColor.Items.Add("Peru")                ' #CD853F 
        cboColor.Items.Add("Pink")                ' #FFC0CB 
        cboColor.Items.Add("Plum")                ' #DDA0DD 
        cboColor.Items.Add("PowderBlue")          ' #B0E0E6 
        cboColor.Items.Add("RosyBrown")           ' #BC8F8F 
        cboColor.Items.Add("RoyalBlue")           ' #4169E1 
        cboColor.Items.Add("SaddleBrown")         ' #8B4513 
        cboColor.Items.Add("Salmon")              ' #FA8072 
        cboColor.Items.Add("SandyBrown")          ' #F4A460 
        cboColor.Items.Add("SeaGreen")            ' #2E8B57 
        cboColor.Items.Add("SeaShell")            ' #FFF5EE 
        cboColor.Items.Add("Sienna")              ' #A0522D 
        cboColor.Items.Add("SkyBlue")             ' #87CEEB 
        cboColor.Items.Add("SlateBlue")           ' #6A5ACD 
        cboColor.Items.Add("SlateGray")           ' #708090 
        cboColor.Items.Add("Snow")                ' #FFFAFA 
        cboColor.Items.Add("SpringGreen")         ' #00FF7F 
        cboColor.Items.Add("SteelBlue")           ' #4682B4 
        cboColor.Items.Add("Tan")                 ' #D2B48C 
        cboColor.Items.Add("Teal")                ' #008080 
        cboColor.Items.Add("Thistle")             ' #D8BFD8 
        cboColor.Items.Add("Tomato")              ' #FF6347 
        cboColor.Items.Add("Turquoise")           ' #40E0D0 
        cboColor.Items.Add("Violet")              ' #EE82EE 
        cboColor.Items.Add("Wheat")               ' #F5DEB3 
        cboColor.Items.Add("WhiteSmoke")          ' #F5F5F5 
        cboColor.Items.Add("YellowGreen")         ' #9ACD32 
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The full colour list is well over 20 entries, so this check fills the picker on first
        ' use only and repeated toggles add no duplicates.
        If cboColor.Items.Count < 20 Then AddNewColors()
        cboColor.Visible = Not cboColor.Visible

    End Sub

    ''' <summary>
    ''' Selects the item whose text matches sLayer, ignoring case, which is the item btnAccept
    ''' recolours; an unknown name leaves the selection as it was.
    ''' </summary>
    Public Sub SelectFeature(sLayer As String)
        Dim ix As Integer = chklstActiveLocalLayers.FindStringExact(sLayer)
        If ix > -1 Then chklstActiveLocalLayers.SelectedIndex = ix
    End Sub

    ''' <summary>
    ''' Owner-draws each entry as a swatch filled with its own colour, with its name drawn on top.
    ''' </summary>
    Private Sub cboColor_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cboColor.DrawItem
        e.DrawBackground()

        Dim brush As SolidBrush
        Dim i As Integer

        '// Get the Item Index
        i = e.Index()

        '// Check the Index and Set it to 0 if it's less than 0. (Don't wanna brake the program.)
        If i < 0 Then i = 0

        '// Create a new SolidBrush and give it the Color of the current Item i.
        Dim rectColor As Drawing.Color = kmtUtils.GetColorFromName(cboColor.Items(i).ToString)
        ' A fresh brush is made per item and disposed right after the fill, since its colour
        ' differs for each entry.
        brush = New SolidBrush(rectColor)

        '// Fill the Rectangle with the SolidBrush.
        e.Graphics.FillRectangle(brush, e.Bounds)
        brush.Dispose()

        ' The text is white only when the colour equals Color.Black and black otherwise, so names
        ' stay readable on a black swatch.
        e.Graphics.DrawString(cboColor.Items(i).ToString, e.Font,
                              If(rectColor = Color.Black, Brushes.White, Brushes.Black),
                              New PointF(e.Bounds.X, e.Bounds.Y))

        '// Just to add som spice... the Focus Rectangle. 
        e.DrawFocusRectangle()
    End Sub

    Private Sub CboColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColor.SelectedIndexChanged

    End Sub
End Class
