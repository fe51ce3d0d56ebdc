' Stand-in for the framework's chart control (System.Windows.Forms.DataVisualization), whose Mono
' build throws NotImplementedException on ChartAreas.Add and Series.Add. It holds only the types
' and members DashboardView uses, and draws with GDI+: the titles, the first chart area with its
' axes, and every series' points as columns (Column, the default) or stacked horizontal bars
' (StackedBar), with their axis labels, value labels and colours. SaveImage writes that drawing
' as a PNG.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only four palettes exist here. The library's enumeration also has others, such as Bright,
    ''' Pastel and BrightPastel.
    ''' </summary>
    Public Enum ChartColorPalette
        None
        Excel
        EarthTones
        SeaGreen
    End Enum

    ''' <summary>
    ''' Only Column and StackedBar exist, and Draw handles just these two. The library has many more
    ''' chart types, such as Line, Bar and Pie.
    ''' </summary>
    Public Enum SeriesChartType
        Column
        StackedBar
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dot
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        Yes
    End Enum

    Public Enum ChartValueType
        Auto
        [String]
    End Enum

    Public Enum AreaAlignmentOrientations
        None
        Horizontal
    End Enum

    Public Enum ChartImageFormat
        Png
    End Enum

    ' A list whose changes make its chart draw again.
    Public Class ChartElementCollection(Of T)
        Inherits Collection(Of T)

        ''' <summary>
        ''' Items are reached by position only. The library's chart collections also look items up
        ''' by name, as in Series("name"), and have an Add overload that takes a name; those are not
        ''' here.
        ''' </summary>
        Friend Owner As Chart

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            If TypeOf item Is Series Then CType(CObj(item), Series).Owner = Owner
            If TypeOf item Is ChartArea Then CType(CObj(item), ChartArea).AxisX.ScaleView.Owner = Owner
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits Collection(Of DataPoint)

        Private _series As Series

        Friend Sub New(s As Series)
            _series = s
        End Sub

        ' A new point with these Y values; its X value is 0.
        Public Overloads Function Add(ParamArray y() As Double) As DataPoint
            Dim dp As New DataPoint With {.YValues = y}
            Add(dp)
            Return dp
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As DataPoint)
            MyBase.InsertItem(index, item)
            If _series.Owner IsNot Nothing Then _series.Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If _series.Owner IsNot Nothing Then _series.Owner.Invalidate()
        End Sub
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = {0}
        Public Property AxisLabel As String = ""
        Public Property Label As String = ""
        ''' <summary>
        ''' LabelAngle is stored but never read, so point labels are always drawn level, whereas the
        ''' library rotates them by this angle.
        ''' </summary>
        Public Property LabelAngle As Integer
        Public Property LabelFormat As String = ""
        Public Property Color As Color = Color.Empty
        ' Unset, the series' setting holds.
        Private _bValueShown As Boolean?

        Public Sub New()
        End Sub

        Public Sub New(x As Double, y As Double)
            XValue = x
            YValues = {y}
        End Sub

        Public Property IsValueShownAsLabel As Boolean
            Get
                Return _bValueShown.GetValueOrDefault
            End Get
            Set(value As Boolean)
                _bValueShown = value
            End Set
        End Property

        ' The text drawn by the point: its label, else its value when the point or its series says.
        Friend Function LabelText(s As Series) As String
            If Label <> "" Then Return Label
            If _bValueShown.GetValueOrDefault(s.IsValueShownAsLabel) Then Return YValues(0).ToString(LabelFormat)
            Return ""
        End Function
    End Class

    Public Class SmartLabelStyle
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class Series
        Friend Owner As Chart

        Public Property Name As String = ""
        ''' <summary>
        ''' ChartArea is stored but never read: every series is drawn in the first chart area, while
        ''' the library places each series in the area it names.
        ''' </summary>
        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property IsValueShownAsLabel As Boolean
        ''' <summary>
        ''' LabelBorderDashStyle, XValueType, XValueMember, YValueMembers and SmartLabelStyle are
        ''' only stored. No label border, smart label placement or data binding from these members
        ''' takes place here, unlike the library.
        ''' </summary>
        Public Property LabelBorderDashStyle As ChartDashStyle
        Public Property LabelForeColor As Color = Color.Black
        Public Property Palette As ChartColorPalette
        Public Property XValueType As ChartValueType
        Public Property XValueMember As String = ""
        Public Property YValueMembers As String = ""
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle
        Public ReadOnly Property Points As DataPointCollection

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    Public Class Title
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Font As Font = New Font(FontFamily.GenericSansSerif, 8)
        Public Property ForeColor As Color = Color.Black
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleCenter
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
    End Class

    Public Class TickMark
        Public Property LineColor As Color = Color.Black
    End Class

    ' The part of the category axis in view: all of it, or the window last zoomed to.
    Public Class AxisScaleView
        Friend Owner As Chart
        Friend ViewMinimum As Double = Double.NaN
        Friend ViewMaximum As Double = Double.NaN

        ''' <summary>
        ''' The window is stored as given, with no zoom history kept.
        ''' </summary>
        Public Sub Zoom(viewStart As Double, viewEnd As Double)
            ViewMinimum = viewStart
            ViewMaximum = viewEnd
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        ''' <summary>
        ''' This clears any zoom at once and shows every category again. The library's ZoomReset()
        ''' undoes only the last zoom, stepping back through earlier ones in turn.
        ''' </summary>
        Public Sub ZoomReset()
            Zoom(Double.NaN, Double.NaN)
        End Sub
    End Class

    Public Class Axis
        Public Property Interval As Double
        Public Property IsLogarithmic As Boolean
        Public Property LineColor As Color = Color.Black
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property ScaleView As New AxisScaleView
    End Class

    Public Class ChartArea
        Public Property Name As String = ""
        Public Property BackColor As Color = Color.Transparent
        Public Property AlignmentOrientation As AreaAlignmentOrientations
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public Property BorderlineColor As Color = Color.Black
        ''' <summary>
        ''' The default here is Excel. The library's default palette is BrightPastel, which this
        ''' enumeration lacks.
        ''' </summary>
        Public Property Palette As ChartColorPalette = ChartColorPalette.Excel
        Public Property PaletteCustomColors As Color() = {}
        Public ReadOnly Property ChartAreas As New ChartElementCollection(Of ChartArea) With {.Owner = Me}
        Public ReadOnly Property Series As New ChartElementCollection(Of Series) With {.Owner = Me}
        Public ReadOnly Property Titles As New ChartElementCollection(Of Title) With {.Owner = Me}

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>
        ''' The format argument is ignored and the file is always PNG, the only value its
        ''' enumeration has. The library writes the format it is given.
        ''' </summary>
        Public Sub SaveImage(imageFileName As String, format As ChartImageFormat)
            Using bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
                Using g As Graphics = Graphics.FromImage(bmp)
                    Draw(g)
                End Using
                ' Through a FileStream, so that the file name goes through the runtime's own file layer.
                Using fs As New IO.FileStream(imageFileName, IO.FileMode.Create)
                    bmp.Save(fs, ImageFormat.Png)
                End Using
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Draw(e.Graphics)
            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' These six colours a palette are this stub's own, so drawn colours differ from the
        ''' library's palettes of the same names.
        ''' </summary>
        Private Shared ReadOnly _Palettes As New Dictionary(Of ChartColorPalette, Color()) From {
            {ChartColorPalette.Excel, {Color.SteelBlue, Color.Firebrick, Color.OliveDrab, Color.SlateBlue, Color.Teal, Color.DarkOrange}},
            {ChartColorPalette.EarthTones, {Color.Sienna, Color.DarkGoldenrod, Color.OliveDrab, Color.Peru, Color.SaddleBrown, Color.DarkKhaki}},
            {ChartColorPalette.SeaGreen, {Color.SeaGreen, Color.MediumSeaGreen, Color.LightSeaGreen, Color.DarkSeaGreen, Color.Teal, Color.MediumAquamarine}}}

        ' A point's own colour, else its place in its series' palette, else the series' place in
        ' the chart's palette (the custom colours when the chart has none).
        Private Function PointColor(s As Series, iSeries As Integer, dp As DataPoint, iPoint As Integer) As Color
            If Not dp.Color.IsEmpty Then Return dp.Color
            If s.Palette <> ChartColorPalette.None Then Return _Palettes(s.Palette)(iPoint Mod 6)
            If Palette <> ChartColorPalette.None Then Return _Palettes(Palette)(iSeries Mod 6)
            If PaletteCustomColors.Length > 0 Then Return PaletteCustomColors(iSeries Mod PaletteCustomColors.Length)
            Return Color.SteelBlue
        End Function

        ' A round step near a fifth of the top value: 1, 2 or 5 times a power of ten.
        Private Shared Function NiceStep(dTop As Double) As Double
            Dim dRaw As Double = Math.Max(dTop / 5, 1)
            Dim dPow As Double = Math.Pow(10, Math.Floor(Math.Log10(dRaw)))
            For Each d As Double In {1, 2, 5, 10}
                If d * dPow >= dRaw Then Return d * dPow
            Next
            Return 10 * dPow
        End Function

        Private Sub Draw(g As Graphics)
            g.Clear(BackColor)
            Dim fTop As Single = 2
            For Each t As Title In Titles
                If t.Text = "" Then Continue For
                Dim sz As SizeF = g.MeasureString(t.Text, t.Font)
                Dim fX As Single = (Width - sz.Width) / 2
                If t.Alignment = ContentAlignment.TopLeft OrElse t.Alignment = ContentAlignment.MiddleLeft OrElse t.Alignment = ContentAlignment.BottomLeft Then fX = 4
                If t.Alignment = ContentAlignment.TopRight OrElse t.Alignment = ContentAlignment.MiddleRight OrElse t.Alignment = ContentAlignment.BottomRight Then fX = Width - sz.Width - 4
                Using b As New SolidBrush(t.ForeColor)
                    g.DrawString(t.Text, t.Font, b, fX, fTop)
                End Using
                fTop += sz.Height
            Next
            If ChartAreas.Count = 0 OrElse Series.Count = 0 Then Exit Sub
            ' Only the first chart area is drawn, whereas the library lays out and draws every
            ' chart area. BorderlineColor and AlignmentOrientation are not used in drawing.
            Dim area As ChartArea = ChartAreas(0)
            ' The first series' ChartType is applied to every series, while the library draws each
            ' series by its own type.
            Dim bBar As Boolean = Series(0).ChartType = SeriesChartType.StackedBar

            ' The categories in view and the top of the value axis.
            Dim iCount As Integer = Series.Max(Function(s) s.Points.Count)
            Dim iFirst As Integer = 0
            Dim iSlots As Integer = Math.Max(iCount, 1)
            If Not Double.IsNaN(area.AxisX.ScaleView.ViewMinimum) Then
                iFirst = CInt(Math.Floor(area.AxisX.ScaleView.ViewMinimum))
                iSlots = Math.Max(CInt(Math.Ceiling(area.AxisX.ScaleView.ViewMaximum - area.AxisX.ScaleView.ViewMinimum)), 1)
            End If
            Dim dMax As Double = 0
            For i As Integer = 0 To iCount - 1
                Dim dSum As Double = 0
                For Each s As Series In Series
                    If i >= s.Points.Count Then Continue For
                    ' Negative Y values count as 0 here, so they add nothing and draw no column.
                    ' The library draws negative columns below the zero line.
                    Dim dY As Double = Math.Max(s.Points(i).YValues(0), 0)
                    If bBar Then dSum += dY Else dSum = Math.Max(dSum, dY)
                Next
                dMax = Math.Max(dMax, dSum)
            Next
            Dim lTicks As New List(Of Double)
            Dim dTop As Double
            If area.AxisY.IsLogarithmic Then
                dTop = Math.Pow(10, Math.Max(1, Math.Ceiling(Math.Log10(Math.Max(dMax, 1)))))
                Dim d As Double = 1
                Do While d <= dTop
                    lTicks.Add(d)
                    d *= 10
                Loop
            Else
                Dim dStep As Double = If(area.AxisY.Interval > 0, area.AxisY.Interval, NiceStep(dMax))
                dTop = (Math.Floor(dMax / dStep) + 1) * dStep
                For i As Integer = 0 To CInt(dTop / dStep)
                    lTicks.Add(i * dStep)
                Next
            End If
            Dim fnPart As Func(Of Double, Single) = Function(v) If(area.AxisY.IsLogarithmic, CSng(Math.Log10(Math.Max(v, 1)) / Math.Log10(dTop)), CSng(v / dTop))

            ' The plot: the area less room for the category labels and the value labels.
            Dim sCategory(iCount - 1) As String
            For i As Integer = 0 To iCount - 1
                sCategory(i) = ""
                For Each s As Series In Series
                    If i < s.Points.Count AndAlso s.Points(i).AxisLabel <> "" Then sCategory(i) = s.Points(i).AxisLabel : Exit For
                Next
            Next
            Dim fCatSize As Single = If(iCount = 0, 0, sCategory.Max(Function(sc) g.MeasureString(sc, Font).Width))
            Dim fValSize As Single = g.MeasureString(dTop.ToString, Font).Width
            Dim fLineH As Single = Font.GetHeight(g)
            Dim rPlot As RectangleF
            If bBar Then
                rPlot = RectangleF.FromLTRB(Math.Min(fCatSize, Width / 3) + 8, fTop + 4, Width - fValSize - 4, Height - fLineH - 8)
            Else
                rPlot = RectangleF.FromLTRB(fValSize + 8, fTop + 4, Width - 8, Height - fLineH - 8)
            End If
            If rPlot.Width < 4 OrElse rPlot.Height < 4 Then Exit Sub
            Using b As New SolidBrush(area.BackColor)
                g.FillRectangle(b, rPlot)
            End Using

            ' The value axis: grid lines, ticks and their numbers.
            Using pGrid As New Pen(area.AxisY.MajorGrid.LineColor), pTick As New Pen(area.AxisY.MajorTickMark.LineColor), bText As New SolidBrush(area.AxisY.LabelStyle.ForeColor)
                For Each d As Double In lTicks
                    Dim f As Single = fnPart(d)
                    Dim sVal As String = d.ToString
                    Dim sz As SizeF = g.MeasureString(sVal, Font)
                    If bBar Then
                        Dim fX As Single = rPlot.Left + f * rPlot.Width
                        If area.AxisY.MajorGrid.Enabled Then g.DrawLine(pGrid, fX, rPlot.Top, fX, rPlot.Bottom)
                        g.DrawLine(pTick, fX, rPlot.Bottom, fX, rPlot.Bottom + 3)
                        g.DrawString(sVal, Font, bText, fX - sz.Width / 2, rPlot.Bottom + 3)
                    Else
                        Dim fY As Single = rPlot.Bottom - f * rPlot.Height
                        If area.AxisY.MajorGrid.Enabled Then g.DrawLine(pGrid, rPlot.Left, fY, rPlot.Right, fY)
                        g.DrawLine(pTick, rPlot.Left - 3, fY, rPlot.Left, fY)
                        g.DrawString(sVal, Font, bText, rPlot.Left - 4 - sz.Width, fY - sz.Height / 2)
                    End If
                Next
            End Using

            ' The points: a column or bar segment each, in its category's slot, with its label.
            Dim fSlot As Single = If(bBar, rPlot.Height, rPlot.Width) / iSlots
            Dim iEvery As Integer = Math.Max(CInt(area.AxisX.Interval), 1)
            Using pTick As New Pen(area.AxisX.MajorTickMark.LineColor), bCat As New SolidBrush(area.AxisX.LabelStyle.ForeColor)
                For i As Integer = iFirst To Math.Min(iCount, iFirst + iSlots) - 1
                    Dim fMid As Single = (i - iFirst + 0.5F) * fSlot
                    Dim dBase As Double = 0
                    For iSer As Integer = 0 To Series.Count - 1
                        Dim s As Series = Series(iSer)
                        If i >= s.Points.Count Then Continue For
                        Dim dp As DataPoint = s.Points(i)
                        Dim dY As Double = Math.Max(dp.YValues(0), 0)
                        Dim r As RectangleF
                        If bBar Then
                            Dim fThick As Single = fSlot * 0.7F
                            Dim fY As Single = rPlot.Bottom - fMid - fThick / 2
                            r = RectangleF.FromLTRB(rPlot.Left + fnPart(dBase) * rPlot.Width, fY, rPlot.Left + fnPart(dBase + dY) * rPlot.Width, fY + fThick)
                            dBase += dY
                        Else
                            Dim fThick As Single = fSlot * 0.7F / Series.Count
                            Dim fX As Single = rPlot.Left + fMid - fSlot * 0.35F + iSer * fThick
                            r = RectangleF.FromLTRB(fX, rPlot.Bottom - fnPart(dY) * rPlot.Height, fX + fThick, rPlot.Bottom)
                        End If
                        Using b As New SolidBrush(PointColor(s, iSer, dp, i))
                            g.FillRectangle(b, r)
                        End Using
                        Dim sLabel As String = dp.LabelText(s)
                        If sLabel = "" Then Continue For
                        Dim sz As SizeF = g.MeasureString(sLabel, Font)
                        Using b As New SolidBrush(s.LabelForeColor)
                            If bBar Then
                                g.DrawString(sLabel, Font, b, r.Left + Math.Max((r.Width - sz.Width) / 2, 2), r.Top + (r.Height - sz.Height) / 2)
                            Else
                                g.DrawString(sLabel, Font, b, r.Left + (r.Width - sz.Width) / 2, Math.Max(r.Top - sz.Height, rPlot.Top))
                            End If
                        End Using
                    Next
                    If (i - iFirst) Mod iEvery <> 0 Then Continue For
                    Dim szCat As SizeF = g.MeasureString(sCategory(i), Font)
                    If bBar Then
                        g.DrawLine(pTick, rPlot.Left - 3, rPlot.Bottom - fMid, rPlot.Left, rPlot.Bottom - fMid)
                        g.DrawString(sCategory(i), Font, bCat, New RectangleF(0, rPlot.Bottom - fMid - szCat.Height / 2, rPlot.Left - 4, szCat.Height), New StringFormat With {.Alignment = StringAlignment.Far, .Trimming = StringTrimming.EllipsisCharacter})
                    Else
                        g.DrawLine(pTick, rPlot.Left + fMid, rPlot.Bottom, rPlot.Left + fMid, rPlot.Bottom + 3)
                        g.DrawString(sCategory(i), Font, bCat, New RectangleF(rPlot.Left + fMid - fSlot / 2, rPlot.Bottom + 3, fSlot, szCat.Height), New StringFormat With {.Alignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter})
                    End If
                Next
            End Using

            ' The axis lines.
            Using pX As New Pen(area.AxisX.LineColor), pY As New Pen(area.AxisY.LineColor)
                g.DrawLine(If(bBar, pY, pX), rPlot.Left, rPlot.Bottom, rPlot.Right, rPlot.Bottom)
                g.DrawLine(If(bBar, pX, pY), rPlot.Left, rPlot.Top, rPlot.Left, rPlot.Bottom)
            End Using
        End Sub

    End Class

End Namespace
