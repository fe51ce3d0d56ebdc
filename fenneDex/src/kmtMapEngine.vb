Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

' The map engine: holds a job's features and draws them with their _STYLE ("Colour,symbol[,anno]")
' on a bitmap with GDI+. The view is a world centre and a scale (world units a pixel); y grows
' upwards in the world and downwards on the screen.
Public Class kmtMapEngine

    Public lstFeatures As New List(Of kmtFeature)
    ' Features drawn with a halo (the selection, highlighted edits).
    Public lstHighlights As New List(Of kmtFeature)
    Public bLabelsOn As Boolean = True
    ' The WMS background (MapReview.Web): an image of a box of the world, drawn under the features.
    Public imgWMS As Image
    Public rectWMS As kmtMaths.dRECT3d
    Private _lstSuppressed As New List(Of String)
    Private _dCentreX As Double
    Private _dCentreY As Double
    Private _dScale As Double = 1
    Private _iWidth As Integer = 1
    Private _iHeight As Integer = 1

    Public Sub LoadJFL(sJFL As String)
        lstFeatures = LoadJobFeatures(sJFL)
        lstHighlights.Clear()
    End Sub

    Public Sub Clear()
        lstFeatures.Clear()
        lstHighlights.Clear()
    End Sub

#Region "Suppressed classes"

    ' The comma list of classes that are not drawn (frmLocalLayerControl's eRedrawNow list).
    Public Property sSuppressedClasses As String
        Get
            Return String.Join(",", _lstSuppressed)
        End Get
        Set(value As String)
            _lstSuppressed = value.Split(","c).Where(Function(s) s <> "").ToList
        End Set
    End Property

    Public Function isClassSuppressed(sClass As String) As Boolean
        Return _lstSuppressed.Contains(sClass, StringComparer.OrdinalIgnoreCase)
    End Function

#End Region

#Region "View"

    Public Sub SetViewSize(iWidth As Integer, iHeight As Integer)
        _iWidth = Math.Max(iWidth, 1)
        _iHeight = Math.Max(iHeight, 1)
    End Sub

    Public Function GetExtents() As kmtMaths.dRECT3d
        Return kmtMaths.GetNodeListRectangle(lstFeatures.SelectMany(Function(f) f.NodeList).ToList)
    End Function

    ' Fits all features in the view with a margin; a single point keeps one unit a pixel.
    Public Sub ZoomToExtents()
        If lstFeatures.Sum(Function(f) f.NodeList.Count) = 0 Then Exit Sub
        ZoomToRect(GetExtents())
    End Sub

    Public Sub ZoomToRect(r As kmtMaths.dRECT3d)
        _dCentreX = (r.pLL.X + r.pUR.X) / 2
        _dCentreY = (r.pLL.Y + r.pUR.Y) / 2
        _dScale = Math.Max((r.pUR.X - r.pLL.X) / _iWidth, (r.pUR.Y - r.pLL.Y) / _iHeight) * 1.2
        If _dScale = 0 Then _dScale = 1
    End Sub

    ' Centres the view on the screen point and zooms by dFactor (2 in, 0.5 out, 1 a pan).
    Public Sub PanAndZoom(iX As Integer, iY As Integer, dFactor As Double)
        Dim pt As kmtMaths.dPT3d = ScreenToWorld(iX, iY)
        _dCentreX = pt.X
        _dCentreY = pt.Y
        _dScale /= dFactor
    End Sub

    Public Function ScreenToWorld(iX As Double, iY As Double) As kmtMaths.dPT3d
        Return New kmtMaths.dPT3d(_dCentreX + (iX - _iWidth / 2) * _dScale, _dCentreY - (iY - _iHeight / 2) * _dScale, 0)
    End Function

    Public Function WorldToScreen(pt As kmtMaths.dPT3d) As PointF
        Return New PointF(CSng((pt.X - _dCentreX) / _dScale + _iWidth / 2), CSng(_iHeight / 2 - (pt.Y - _dCentreY) / _dScale))
    End Function

    Public Function GetViewRect() As kmtMaths.dRECT3d
        Return New kmtMaths.dRECT3d(ScreenToWorld(0, _iHeight), ScreenToWorld(_iWidth, 0))
    End Function

#End Region

#Region "Hit test"

    ' The features drawn within iTolerance pixels of the screen point, the topmost first
    ' (points, then lines, then polygons, as they are drawn).
    Public Function HitTest(iX As Integer, iY As Integer, iTolerance As Integer) As List(Of kmtFeature)
        Dim pt As kmtMaths.dPT3d = ScreenToWorld(iX, iY)
        Dim dTol As Double = iTolerance * _dScale
        Dim lst As New List(Of kmtFeature)
        For Each iType As Integer In {1, 2, 3}
            For Each f As kmtFeature In lstFeatures.Where(Function(x) x.iFeaturetype = iType AndAlso Not isClassSuppressed(x.sCLASS))
                Dim lstEdges As List(Of kmtMaths.dPT3d) = f.NodeList
                If iType = 3 Then lstEdges = f.NodeList.Concat({f.NodeList(0)}).ToList
                Dim dDist As Double = kmtMaths.GetDist(pt.X, pt.Y, f.NodeList(0).X, f.NodeList(0).Y)
                For i As Integer = 1 To lstEdges.Count - 1
                    dDist = Math.Min(dDist, DistToSegment(pt, lstEdges(i - 1), lstEdges(i)))
                Next
                If dDist <= dTol OrElse (iType = 3 AndAlso kmtMaths.PointInActualPolygon(pt, f.NodeList)) Then lst.Add(f)
            Next
        Next
        Return lst
    End Function

    Private Function DistToSegment(pt As kmtMaths.dPT3d, a As kmtMaths.dPT3d, b As kmtMaths.dPT3d) As Double
        Dim dLen2 As Double = (b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2
        Dim t As Double = 0
        If dLen2 > 0 Then t = Math.Max(0, Math.Min(1, ((pt.X - a.X) * (b.X - a.X) + (pt.Y - a.Y) * (b.Y - a.Y)) / dLen2))
        Return kmtMaths.GetDist(pt.X, pt.Y, a.X + t * (b.X - a.X), a.Y + t * (b.Y - a.Y))
    End Function

#End Region

#Region "Drawing"

    ' Polygons first, then lines, then points, so that points stay on top.
    Public Function Render() As Bitmap
        Dim bmp As New Bitmap(_iWidth, _iHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            If imgWMS IsNot Nothing Then g.DrawImage(imgWMS, RectangleF.FromLTRB(WorldToScreen(rectWMS.pLL).X, WorldToScreen(rectWMS.pUR).Y, WorldToScreen(rectWMS.pUR).X, WorldToScreen(rectWMS.pLL).Y))
            g.SmoothingMode = SmoothingMode.AntiAlias
            DrawBackgrounds(g)
            For Each iType As Integer In {3, 2, 1}
                For Each f As kmtFeature In lstFeatures.Where(Function(x) x.iFeaturetype = iType AndAlso Not isClassSuppressed(x.sCLASS))
                    DrawFeature(g, f)
                Next
            Next
        End Using
        Return bmp
    End Function

    Public Sub RenderToFile(sFile As String)
        Using bmp As Bitmap = Render()
            bmp.Save(sFile, If(sFile.ToUpper.EndsWith(".JPG"), ImageFormat.Jpeg, ImageFormat.Png))
        End Using
    End Sub

    Private Sub DrawFeature(g As Graphics, f As kmtFeature)
        Dim col As Color = kmtUtils.GetColorFromName(kmtUtils.getCSVField(0, f.sSTYLE, ",").Trim)
        If col.A = 0 Then col = Color.Blue
        Dim iSymbol As Integer = kmtUtils.getCSVFieldI(1, f.sSTYLE, ",")
        Dim aPts() As PointF = f.NodeList.Select(Function(p) WorldToScreen(p)).ToArray
        Dim bHighlight As Boolean = lstHighlights.Contains(f)
        Using pen As New Pen(col, If(iSymbol = 2 OrElse iSymbol = 4 OrElse iSymbol = 5, 5, 2)), brush As New SolidBrush(col), halo As New Pen(Color.FromArgb(160, Color.Cyan), 8)
            If f.iFeaturetype = 1 Then
                If bHighlight Then g.DrawEllipse(halo, aPts(0).X - 10, aPts(0).Y - 10, 20, 20)
                DrawSymbol(g, aPts(0), iSymbol, pen, brush)
            ElseIf f.iFeaturetype = 2 AndAlso aPts.Length > 1 Then
                If bHighlight Then g.DrawLines(halo, aPts)
                If iSymbol = 3 Then pen.DashStyle = DashStyle.Dot
                g.DrawLines(pen, aPts)
            ElseIf f.iFeaturetype = 3 AndAlso aPts.Length > 2 Then
                ' 1 solid, 2 hollow, other values transparent.
                If iSymbol = 1 Then g.FillPolygon(brush, aPts)
                If iSymbol <> 1 AndAlso iSymbol <> 2 Then g.FillPolygon(New SolidBrush(Color.FromArgb(80, col)), aPts)
                pen.Width = 2
                g.DrawPolygon(pen, aPts)
                If bHighlight Then g.DrawPolygon(halo, aPts)
            End If
        End Using
        If bLabelsOn AndAlso f.sLabel <> "" AndAlso aPts.Length > 0 Then
            g.DrawString(f.sLabel, SystemFonts.DefaultFont, Brushes.Black, aPts(0).X + 7, aPts(0).Y - 7)
        End If
    End Sub

    ' The point symbols of the form designer's list (one-based): 1 Cone, 2 Square, 3 Dot,
    ' 4 Circle, 5 Diamond, 6 Triangle, 7 Plus, 8 Star, 9 No Symbol, 10 Hollow circle ...
    Private Sub DrawSymbol(g As Graphics, pt As PointF, iSymbol As Integer, pen As Pen, brush As Brush)
        Dim r As Single = 5
        pen.Width = 2
        Select Case iSymbol
            Case 2, 12
                If iSymbol = 2 Then g.FillRectangle(brush, pt.X - r, pt.Y - r, 2 * r, 2 * r) Else g.DrawRectangle(pen, pt.X - r, pt.Y - r, 2 * r, 2 * r)
            Case 4, 10, 11, 16
                g.DrawEllipse(pen, pt.X - r, pt.Y - r, 2 * r, 2 * r)
            Case 1, 5, 6
                Dim aCorners() As PointF = {New PointF(pt.X, pt.Y - r), New PointF(pt.X + r, pt.Y + r), New PointF(pt.X - r, pt.Y + r)}
                If iSymbol = 5 Then aCorners = {New PointF(pt.X, pt.Y - r), New PointF(pt.X + r, pt.Y), New PointF(pt.X, pt.Y + r), New PointF(pt.X - r, pt.Y)}
                g.FillPolygon(brush, aCorners)
            Case 7, 8, 14, 15, 17, 18
                g.DrawLine(pen, pt.X - r, pt.Y, pt.X + r, pt.Y)
                g.DrawLine(pen, pt.X, pt.Y - r, pt.X, pt.Y + r)
            Case 9
            Case Else
                If iSymbol = 19 Then r = 9
                g.FillEllipse(brush, pt.X - r, pt.Y - r, 2 * r, 2 * r)
        End Select
    End Sub

#End Region

End Class
