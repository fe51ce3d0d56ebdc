Imports System.IO

' The map's backgrounds, drawn under the features: the current background (a converted raster
' folder, or the overlay the Overlay Manager zoomed to), then the overlays of the Overlay Manager
' (frmOverMan): the folders under <data root>\OS DATA (else ALTERNATIVEFOLDER), those that
' K-Overlay.txt lists in LEVEL<zoom level>, in MASTERORDER with the first on top. A background is
' a folder whose index.inx has one "name,left,top,right,bottom" line a tile: name.JFL (vector) or
' an image beside it.
Partial Public Class kmtMapEngine

    ' The current background's folder ("" for none).
    Public sBackgroundFolder As String = ""

    Private Shared ReadOnly _aImageTypes() As String = {".JPG", ".JPEG", ".PNG", ".TIF", ".TIFF", ".BMP", ".GIF"}

    Public Shared Function GetOverlaySettingsFile() As String
        Return kmtUtils.GetMyDaldarixFolder() & "\K-Overlay.txt"
    End Function

    ' The Overlay Manager's folder, "" when there is none.
    Public Shared Function GetOverlayFolder() As String
        Dim s As String = kmtUtils.GetMyDaldarixFolder() & "\OS DATA"
        If Directory.Exists(s) Then Return s
        s = kmtUtils.GetSetting("ALTERNATIVEFOLDER", GetOverlaySettingsFile(), -1)
        If s <> "" AndAlso Directory.Exists(s) Then Return s
        Return ""
    End Function

    ' The folder of an overlay the Overlay Manager names: its index.inx, or a X.GRP beside folder X.
    Public Shared Function GetBackgroundFolder(sOverlay As String) As String
        If sOverlay.ToUpper.EndsWith(".GRP") Then Return sOverlay.Substring(0, sOverlay.Length - 4)
        Return Path.GetDirectoryName(sOverlay)
    End Function

    Public Shared Function isImageFile(sFile As String) As Boolean
        Return _aImageTypes.Contains(Path.GetExtension(sFile).ToUpper)
    End Function

    ' 1 to 10, the Overlay Manager's levels: 10 at a quarter of a unit a pixel or closer, one less
    ' for each doubling of the scale.
    Public Function GetZoomLevel() As Integer
        Return CInt(Math.Max(1, Math.Min(10, 10 - Math.Ceiling(Math.Log(_dScale / 0.25, 2)))))
    End Function

    ' The tiles of a background: name, then the left, top, right and bottom of each.
    Public Shared Function ReadBackgroundIndex(sFolder As String) As List(Of String())
        Return kmtUtils.ReadAllLines(sFolder & "\index.inx").Where(Function(s) s.Contains(",")).Select(Function(s) s.Split(","c)).ToList
    End Function

    Public Shared Function GetBackgroundExtents(sFolder As String) As kmtMaths.dRECT3d
        Dim lst As New List(Of kmtMaths.dPT3d)
        For Each a As String() In ReadBackgroundIndex(sFolder)
            lst.Add(New kmtMaths.dPT3d(kmtUtils.ToDouble(a(1)), kmtUtils.ToDouble(a(4)), 0))
            lst.Add(New kmtMaths.dPT3d(kmtUtils.ToDouble(a(3)), kmtUtils.ToDouble(a(2)), 0))
        Next
        Return kmtMaths.GetNodeListRectangle(lst)
    End Function

    Private Sub DrawBackgrounds(g As Graphics)
        If sBackgroundFolder <> "" Then DrawBackground(g, sBackgroundFolder)
        Dim sOverlays As String = GetOverlayFolder()
        If sOverlays = "" Then Exit Sub
        Dim lstShown() As String = kmtUtils.GetSetting("LEVEL" & GetZoomLevel(), GetOverlaySettingsFile(), -1).Split(","c)
        Dim lstOrder() As String = kmtUtils.GetSetting("MASTERORDER", GetOverlaySettingsFile(), -1).Split(","c)
        For Each sOverlay As String In Enumerable.Reverse(lstOrder).Where(Function(s) s <> "" AndAlso lstShown.Contains(s))
            If Not Directory.Exists(sOverlays & "\" & sOverlay) Then Continue For
            For Each sIndex As String In Directory.GetFiles(sOverlays & "\" & sOverlay, "index.inx", SearchOption.AllDirectories)
                DrawBackground(g, Path.GetDirectoryName(sIndex))
            Next
        Next
    End Sub

    ' Draws the background's tiles that meet the view.
    Private Sub DrawBackground(g As Graphics, sFolder As String)
        Dim rView As kmtMaths.dRECT3d = GetViewRect()
        For Each a As String() In ReadBackgroundIndex(sFolder)
            If a.Length < 5 Then Continue For
            Dim ptUL As New kmtMaths.dPT3d(kmtUtils.ToDouble(a(1)), kmtUtils.ToDouble(a(2)), 0)
            Dim ptLR As New kmtMaths.dPT3d(kmtUtils.ToDouble(a(3)), kmtUtils.ToDouble(a(4)), 0)
            If ptLR.X < rView.pLL.X OrElse ptUL.X > rView.pUR.X OrElse ptUL.Y < rView.pLL.Y OrElse ptLR.Y > rView.pUR.Y Then Continue For
            Dim sTile As String = sFolder & "\" & a(0)
            If File.Exists(sTile & ".JFL") Then
                For Each f As kmtFeature In LoadJobFeatures(sTile & ".JFL", False)
                    If f.iFeaturetype > 0 Then DrawFeature(g, f)
                Next
                Continue For
            End If
            Dim sImage As String = Directory.GetFiles(sFolder, a(0) & ".*").FirstOrDefault(AddressOf isImageFile)
            If sImage Is Nothing Then Continue For
            Dim pfUL As PointF = WorldToScreen(ptUL)
            Dim pfLR As PointF = WorldToScreen(ptLR)
            Using img As Image = kmtUtils.LoadImageFromFileNoLocking(sImage)
                g.DrawImage(img, RectangleF.FromLTRB(pfUL.X, pfUL.Y, pfLR.X, pfLR.Y))
            End Using
        Next
    End Sub

End Class
