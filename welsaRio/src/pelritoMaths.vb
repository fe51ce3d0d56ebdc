Imports System.Globalization
Imports System.Text.RegularExpressions

' Points, rectangles and WKT in the files' dialect: POINT(x y), LINESTRING(x y,x y),
' POLYGON(x y,...) with single parentheses. fenneDex reaches this module as kmtMaths.
Public Module pelritoMaths

    Public Class dPT3d
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New()
        End Sub

        Public Sub New(dX As Double, dY As Double, dZ As Double)
            X = dX
            Y = dY
            Z = dZ
        End Sub

        ' Takes the first vertex of any WKT; text without one gives 0,0,0.
        Public Sub New(sWKT As String)
            Dim lst As New List(Of dPT3d)
            If WKTtoPTS(sWKT, lst) > 0 Then clone(lst(0))
        End Sub

        Public Sub clone(src As dPT3d)
            X = src.X
            Y = src.Y
            Z = src.Z
        End Sub

        Public Function asXY() As String
            Return FormatXY(X, Y)
        End Function

        Public Function asWKT() As String
            Return "POINT(" & asXY() & ")"
        End Function
    End Class

    Public Class dRECT3d
        Public pLL As dPT3d
        Public pUR As dPT3d

        Public Sub New(ptLL As dPT3d, ptUR As dPT3d)
            pLL = ptLL
            pUR = ptUR
        End Sub
    End Class

    Private Function FormatXY(dX As Double, dY As Double) As String
        Return dX.ToString("0.000", CultureInfo.InvariantCulture) & " " & dY.ToString("0.000", CultureInfo.InvariantCulture)
    End Function

#Region "WKT"

    ' Adds every vertex of the WKT to the list and returns how many were added.
    Public Function WKTtoPTS(sWKT As String, lst As List(Of dPT3d)) As Integer
        If String.IsNullOrEmpty(sWKT) OrElse Not sWKT.Contains("(") Then Return 0
        Dim sBody As String = sWKT.Substring(sWKT.IndexOf("(")).Replace("(", "").Replace(")", "")
        Dim n As Integer = 0
        For Each sPair As String In sBody.Split(","c)
            Dim a() As String = sPair.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If a.Length < 2 Then Continue For
            lst.Add(New dPT3d(ToDouble(a(0)), ToDouble(a(1)), If(a.Length > 2, ToDouble(a(2)), 0)))
            n += 1
        Next
        Return n
    End Function

    Public Function WKTtoPT(sWKT As String) As dPT3d
        Return New dPT3d(sWKT)
    End Function

    Public Function PTtoWKT(pt As dPT3d) As String
        Return pt.asWKT()
    End Function

    Public Function PolyLinetoWKT(lst As List(Of dPT3d), bClosed As Boolean) As String
        Dim sPTs As String = String.Join(",", lst.Select(Function(p) FormatXY(p.X, p.Y)))
        If bClosed Then Return "POLYGON(" & sPTs & ")"
        Return "LINESTRING(" & sPTs & ")"
    End Function

    ' Drops the third ordinate of every vertex.
    Public Function To2D(sWKT As String) As String
        Return Regex.Replace(sWKT, "(-?[\d.Ee+-]+)\s+(-?[\d.Ee+-]+)\s+(-?[\d.Ee+-]+)", "$1 $2")
    End Function

#End Region

#Region "Measures"

    Public Function GetDist(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function

    ' The length along the nodes; bClosed adds the closing edge back to the first node.
    Public Function CalcTotalLength(lst As List(Of dPT3d), bClosed As Boolean) As Double
        Dim d As Double = 0
        For i As Integer = 1 To lst.Count - 1
            d += GetDist(lst(i - 1).X, lst(i - 1).Y, lst(i).X, lst(i).Y)
        Next
        If bClosed AndAlso lst.Count > 2 Then d += GetDist(lst.Last.X, lst.Last.Y, lst(0).X, lst(0).Y)
        Return d
    End Function

    ' Signed area (shoelace); callers take Math.Abs.
    Public Function CalcTotalArea(lst As List(Of dPT3d)) As Double
        Dim d As Double = 0
        For i As Integer = 0 To lst.Count - 1
            Dim p As dPT3d = lst(i)
            Dim q As dPT3d = lst((i + 1) Mod lst.Count)
            d += p.X * q.Y - q.X * p.Y
        Next
        Return d / 2
    End Function

    ' The point dDist along the line, moved dOffset to its right (negative: left).
    Public Function CalcXYDownLine(lst As List(Of dPT3d), dDist As Double, dOffset As Double) As dPT3d
        If lst.Count = 0 Then Return New dPT3d()
        If lst.Count = 1 Then Return New dPT3d(lst(0).X, lst(0).Y, lst(0).Z)
        Dim dRemain As Double = Math.Max(dDist, 0)
        For i As Integer = 1 To lst.Count - 1
            Dim p As dPT3d = lst(i - 1)
            Dim q As dPT3d = lst(i)
            Dim dSeg As Double = GetDist(p.X, p.Y, q.X, q.Y)
            If dSeg = 0 Then Continue For
            If dRemain <= dSeg OrElse i = lst.Count - 1 Then
                Dim t As Double = Math.Min(dRemain / dSeg, 1)
                Dim dx As Double = (q.X - p.X) / dSeg
                Dim dy As Double = (q.Y - p.Y) / dSeg
                Return New dPT3d(p.X + dx * dSeg * t + dy * dOffset, p.Y + dy * dSeg * t - dx * dOffset, p.Z + (q.Z - p.Z) * t)
            End If
            dRemain -= dSeg
        Next
        Return New dPT3d(lst.Last.X, lst.Last.Y, lst.Last.Z)
    End Function

    Public Function PolyLineMidPoint(lst As List(Of dPT3d)) As dPT3d
        Return CalcXYDownLine(lst, CalcTotalLength(lst, False) / 2, 0)
    End Function

    ' The area centroid; a polygon without area gives the mean of its nodes.
    Public Function PolyCentre(lst As List(Of dPT3d)) As dPT3d
        Dim dArea As Double = CalcTotalArea(lst)
        If lst.Count = 0 Then Return New dPT3d()
        If dArea = 0 Then Return New dPT3d(lst.Average(Function(p) p.X), lst.Average(Function(p) p.Y), 0)
        Dim cx As Double = 0
        Dim cy As Double = 0
        For i As Integer = 0 To lst.Count - 1
            Dim p As dPT3d = lst(i)
            Dim q As dPT3d = lst((i + 1) Mod lst.Count)
            Dim f As Double = p.X * q.Y - q.X * p.Y
            cx += (p.X + q.X) * f
            cy += (p.Y + q.Y) * f
        Next
        Return New dPT3d(cx / (6 * dArea), cy / (6 * dArea), 0)
    End Function

#End Region

#Region "Rectangles and polygons"

    Public Function GetNodeListRectangle(lst As List(Of dPT3d)) As dRECT3d
        If lst.Count = 0 Then Return New dRECT3d(New dPT3d(), New dPT3d())
        Return New dRECT3d(New dPT3d(lst.Min(Function(p) p.X), lst.Min(Function(p) p.Y), lst.Min(Function(p) p.Z)),
                           New dPT3d(lst.Max(Function(p) p.X), lst.Max(Function(p) p.Y), lst.Max(Function(p) p.Z)))
    End Function

    ' The lower of the lower-left corners and the upper of the upper-right ones, so a rectangle
    ' whose corners are inverted (as a start value) adds nothing.
    Public Function GetRectUnion(r1 As dRECT3d, r2 As dRECT3d) As dRECT3d
        Return New dRECT3d(New dPT3d(Math.Min(r1.pLL.X, r2.pLL.X), Math.Min(r1.pLL.Y, r2.pLL.Y), Math.Min(r1.pLL.Z, r2.pLL.Z)),
                           New dPT3d(Math.Max(r1.pUR.X, r2.pUR.X), Math.Max(r1.pUR.Y, r2.pUR.Y), Math.Max(r1.pUR.Z, r2.pUR.Z)))
    End Function

    Public Function is_between(pt As dPT3d, pLL As dPT3d, pUR As dPT3d) As Boolean
        Return pt.X >= pLL.X AndAlso pt.X <= pUR.X AndAlso pt.Y >= pLL.Y AndAlso pt.Y <= pUR.Y
    End Function

    ' Ray casting: True when the point lies inside the polygon the nodes outline.
    Public Function PointInActualPolygon(pt As dPT3d, lst As List(Of dPT3d)) As Boolean
        Dim bInside As Boolean = False
        Dim j As Integer = lst.Count - 1
        For i As Integer = 0 To lst.Count - 1
            If (lst(i).Y > pt.Y) <> (lst(j).Y > pt.Y) AndAlso
               pt.X < (lst(j).X - lst(i).X) * (pt.Y - lst(i).Y) / (lst(j).Y - lst(i).Y) + lst(i).X Then bInside = Not bInside
            j = i
        Next
        Return bInside
    End Function

    ' Every line of the polygon JFL whose POLYGON holds the point, each ended by a line break.
    Public Function PointInPolygon(sPolygonJFL As String, pt As dPT3d) As String
        Dim sResult As New Text.StringBuilder
        For Each sLine As String In ReadAllLines(sPolygonJFL)
            Dim sWKT As String = ExtractJSONfield("_GEOM", sLine)
            If Not sWKT.StartsWith("POLYGON") Then Continue For
            Dim lst As New List(Of dPT3d)
            WKTtoPTS(sWKT, lst)
            If PointInActualPolygon(pt, lst) Then sResult.Append(sLine & vbCrLf)
        Next
        Return sResult.ToString()
    End Function

#End Region

End Module
