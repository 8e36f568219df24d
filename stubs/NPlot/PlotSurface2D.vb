' STAND-IN for the NPlot charting library, which no registry serves. Written from the program's
' calls only: a surface holding line plots over a date/time X axis and value Y axes, with a
' legend, that draws itself into any Graphics (screen or printer page). The view into each
' axis's original world can be zoomed and moved (ZoomView), within the allowed zoom ratios.
Imports System.Drawing.Drawing2D

Namespace Global.NPlot
    Public Enum XAxisPosition
        Top
        Bottom
    End Enum

    Public Enum YAxisPosition
        Left
        Right
    End Enum

    ''' <summary>The mouse cursor a host control shows over the plot area.</summary>
    Public Enum CursorType
        Arrow
        Hand
        ZoomCross
    End Enum

    ''' <summary>
    ''' One axis. WorldMin..WorldMax is its original world, set by PlotSurface2D.Add; Min..Max is
    ''' the part of it (or beyond) that is shown. X axes hold dates as OLE automation dates.
    ''' </summary>
    Public Class Axis
        Public Property Label As String = ""
        Public ReadOnly Property WorldMin As Double
        Public ReadOnly Property WorldMax As Double
        Public ReadOnly Property Min As Double
        Public ReadOnly Property Max As Double
        Friend ReadOnly IsDate As Boolean
        Friend HasRange As Boolean

        Friend Sub New(ByVal isDate As Boolean)
            Me.IsDate = isDate
        End Sub

        ''' <summary>Widens the world to take in lo..hi and shows the whole world.</summary>
        Friend Sub Include(ByVal lo As Double, ByVal hi As Double)
            If hi < lo Then Dim t = lo : lo = hi : hi = t
            If HasRange Then lo = Math.Min(lo, _WorldMin) : hi = Math.Max(hi, _WorldMax)
            If hi = lo Then
                Dim pad = If(IsDate, 1 / 1440.0, Math.Max(1, Math.Abs(lo) * 0.05))
                lo -= pad : hi += pad
            End If
            _WorldMin = lo : _WorldMax = hi : _Min = lo : _Max = hi
            HasRange = True
        End Sub

        Friend Sub ResetView()
            _Min = _WorldMin : _Max = _WorldMax
        End Sub

        ''' <summary>
        ''' Shows f0..f1 of the current view. The shown span stays within world/largest and
        ''' world/smallest; when it is held there, the fixed point of the change stays in place.
        ''' </summary>
        Friend Sub Zoom(ByVal f0 As Double, ByVal f1 As Double, ByVal largest As Double, ByVal smallest As Double)
            If Not HasRange Then Return
            Dim span = _Max - _Min, world = _WorldMax - _WorldMin
            Dim lo = _Min + f0 * span, hi = _Min + f1 * span
            Dim s = Math.Min(Math.Max(hi - lo, world / Math.Max(largest, 1.0E-300)), world / Math.Max(smallest, 1.0E-300))
            If s <> hi - lo Then
                Dim k = f1 - f0
                If Math.Abs(1 - k) < 0.000000001 Then
                    lo = (lo + hi - s) / 2
                Else
                    Dim a = f0 / (1 - k)
                    lo = _Min + a * span - a * s
                End If
                hi = lo + s
            End If
            _Min = lo : _Max = hi
        End Sub

        Private Shared ReadOnly DateSteps As Double() = {1, 2, 5, 10, 15, 30, 60, 120, 300, 600, 900, 1800, 3600, 7200, 10800, 21600, 43200, 86400, 172800, 604800, 1209600}

        ''' <summary>Tick values in the view, about target of them, with their labels.</summary>
        Friend Function Ticks(ByVal target As Integer, ByVal insideWorld As Boolean, ByRef [step] As Double) As List(Of (Value As Double, Text As String))
            Dim span = _Max - _Min
            Dim raw = span / Math.Max(1, target)
            [step] = 0
            If IsDate Then [step] = DateSteps.Select(Function(s) s / 86400).FirstOrDefault(Function(s) s >= raw * 0.7)
            If [step] = 0 Then
                Dim mag = Math.Pow(10, Math.Floor(Math.Log10(raw)))
                [step] = {1, 2, 5, 10}.Select(Function(m) m * mag).First(Function(s) s >= raw * 0.999999)
            End If
            Dim result As New List(Of (Value As Double, Text As String))
            Dim digits = Math.Max(0, CInt(-Math.Floor(Math.Log10([step]) + 0.000000001)))
            Dim previous = Date.MinValue
            Dim v = Math.Ceiling(_Min / [step] - 0.000000001) * [step]
            Do While v <= _Max + [step] * 0.000000001 AndAlso result.Count < 1000
                If Not insideWorld OrElse (v >= _WorldMin - [step] * 0.000000001 AndAlso v <= _WorldMax + [step] * 0.000000001) Then
                    If IsDate Then
                        Dim d = Date.FromOADate(v)
                        Dim text = If([step] >= 1, d.ToShortDateString, d.ToString(If([step] < 1 / 1440.0, "HH:mm:ss", "HH:mm")))
                        If [step] < 1 AndAlso d.Date <> previous.Date Then text &= vbLf & d.ToShortDateString
                        previous = d
                        result.Add((v, text))
                    Else
                        result.Add((v, If(Math.Abs(v) < [step] * 0.000001, 0.0, v).ToString("F" & digits)))
                    End If
                End If
                v += [step]
            Loop
            Return result
        End Function
    End Class

    ''' <summary>The plot surface: the lines, their axes and legend, and the settings for drawing and zooming.</summary>
    Public Class PlotSurface2D
        Private ReadOnly plots As New List(Of (Plot As Plots.LinePlot, X As Axis, Y As Axis))
        Private ReadOnly font As New Font(FontFamily.GenericSansSerif, 8.25F)

        ''' <summary>Raised by Refresh, so that the control showing the surface draws it again.</summary>
        Public Event RefreshRequested As EventHandler

        ''' <summary>The bottom X axis.</summary>
        Public ReadOnly Property XAxis1 As New Axis(True)
        ''' <summary>The left Y axes; Add's last argument picks one, the first is nearest the plot area.</summary>
        Public ReadOnly Property YAxis1 As New List(Of Axis)
        Public Property Legend As Legend
        Public Property PlotBackColor As Color = Color.White
        Public Property SmoothingMode As SmoothingMode = SmoothingMode.None
        ''' <summary>True: about the same number of ticks whatever the size drawn; False: more ticks on larger plots.</summary>
        Public Property TicksIndependentOfPhysicalExtent As Boolean
        ''' <summary>True: no ticks where the view goes beyond the original world.</summary>
        Public Property TicksInsideOriginalWorld As Boolean
        ''' <summary>Largest allowed world span / shown span.</summary>
        Public Property LargestAllowedZoomInRatio As Double = 1000
        ''' <summary>Smallest allowed world span / shown span (1: never more than the world).</summary>
        Public Property SmallestAllowedZoomOutRatio As Double = 0.1
        ''' <summary>Smallest selection width, in pixels, that zooms the X axes.</summary>
        Public Property xAxisMinimumPixelDistanceForSelect As Integer = 5
        ''' <summary>Smallest selection height, in pixels, that zooms the Y axes.</summary>
        Public Property yAxisMinimumPixelDistanceForSelect As Integer = 5
        ''' <summary>Whether a host control shows the world coordinates under the mouse.</summary>
        Public Property ShowCoordinates As Boolean
        Public Property plotCursor As CursorType = CursorType.Arrow

        ''' <summary>Removes the lines and the legend, and forgets the axes' ranges and labels.</summary>
        Public Sub Clear()
            plots.Clear()
            Legend = Nothing
            XAxis1.HasRange = False : XAxis1.Label = ""
            YAxis1.Clear()
        End Sub

        ''' <summary>
        ''' Adds a line against the bottom X axis and the left Y axis number yAxisIndex (the
        ''' program uses no other positions). With updateXAxis/updateYAxis the axis world is widened to take in the
        ''' limits, where a limit that is Nothing means the data's own end (widened by 5% on Y).
        ''' </summary>
        Public Sub Add(ByVal plot As Plots.LinePlot, ByVal xPosition As XAxisPosition, ByVal yPosition As YAxisPosition, ByVal updateXAxis As Boolean, ByVal updateYAxis As Boolean, ByVal minX As Object, ByVal maxX As Object, ByVal minY As Object, ByVal maxY As Object, ByVal yAxisIndex As Integer)
            Dim xa = XAxis1
            Do While YAxis1.Count <= yAxisIndex
                YAxis1.Add(New Axis(False))
            Loop
            Dim ya = YAxis1(yAxisIndex)
            If updateXAxis Then Fit(xa, plot.Xs, minX, maxX, 0)
            If updateYAxis Then Fit(ya, plot.Ys, minY, maxY, 0.05)
            If Not xa.HasRange Then xa.Include(Today.ToOADate, Today.AddDays(1).ToOADate)
            If Not ya.HasRange Then ya.Include(0, 1)
            plots.Add((plot, xa, ya))
        End Sub

        Private Shared Sub Fit(ByVal axis As Axis, ByVal data As Double(), ByVal minV As Object, ByVal maxV As Object, ByVal margin As Double)
            Dim f = data.Where(Function(v) Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)).ToArray
            Dim pad = If(f.Length > 0, (f.Max - f.Min) * margin, 0)
            Dim lo = If(minV Is Nothing, If(f.Length > 0, f.Min - pad, Double.NaN), ToWorld(minV))
            Dim hi = If(maxV Is Nothing, If(f.Length > 0, f.Max + pad, Double.NaN), ToWorld(maxV))
            If Double.IsNaN(lo) Then lo = hi
            If Double.IsNaN(hi) Then hi = lo
            If Not Double.IsNaN(lo) Then axis.Include(lo, hi)
        End Sub

        Private Shared Function ToWorld(ByVal v As Object) As Double
            Return If(TypeOf v Is Date, CDate(v).ToOADate, CDbl(v))
        End Function

        Public Sub Refresh()
            RaiseEvent RefreshRequested(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Shows fx0..fx1 of every X axis's view and fy0..fy1 (from the bottom) of every Y axis's
        ''' view: 0..1 keeps it, 0.1..1.1 moves it by a tenth, 0.25..0.75 zooms in on the middle.
        ''' </summary>
        Public Sub ZoomView(ByVal fx0 As Double, ByVal fx1 As Double, ByVal fy0 As Double, ByVal fy1 As Double)
            XAxis1.Zoom(fx0, fx1, LargestAllowedZoomInRatio, SmallestAllowedZoomOutRatio)
            For Each a In YAxis1
                a.Zoom(fy0, fy1, LargestAllowedZoomInRatio, SmallestAllowedZoomOutRatio)
            Next
        End Sub

        ''' <summary>Shows every axis's whole original world again.</summary>
        Public Sub ResetView()
            For Each a In YAxis1.Concat({XAxis1})
                a.ResetView()
            Next
        End Sub

        ''' <summary>The rectangle the lines are drawn in when the surface is drawn into bounds.</summary>
        Public Function PlotArea(ByVal g As Graphics, ByVal bounds As Rectangle) As Rectangle
            Return Layout(g, bounds)
        End Function

        ''' <summary>Draws axes, lines and legend into bounds, e.g. the control or a printer page.</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            Dim area = Layout(g, bounds)
            Dim outer = g.Save()
            Using b As New SolidBrush(PlotBackColor)
                g.FillRectangle(b, area)
            End Using
            Dim inner = g.Save()
            g.SetClip(area, CombineMode.Intersect)
            g.SmoothingMode = SmoothingMode
            For Each p In plots
                Dim xa = p.X, ya = p.Y
                p.Plot.Draw(g, Function(x, y) New PointF(
                    CSng(area.Left + (x - xa.Min) / (xa.Max - xa.Min) * area.Width),
                    CSng(area.Bottom - (y - ya.Min) / (ya.Max - ya.Min) * area.Height)))
            Next
            g.Restore(inner)
            g.DrawRectangle(Pens.Black, area)
            Dim offset(3) As Single
            For Each s In Sides()
                For Each a In s.Axes
                    DrawAxis(g, a, area, s.Side, offset(s.Side))
                    offset(s.Side) += Thickness(g, a, s.Side, bounds)
                Next
            Next
            If Legend IsNot Nothing Then Legend.Draw(g, font, area, offset, plots.Select(Function(p) p.Plot).ToList)
            g.Restore(outer)
        End Sub

        ' Sides are numbered 0 bottom, 1 top, 2 left, 3 right; axes stand on the bottom and left.
        Private Iterator Function Sides() As IEnumerable(Of (Side As Integer, Axes As List(Of Axis)))
            Yield (0, If(XAxis1.HasRange, New List(Of Axis) From {XAxis1}, New List(Of Axis)))
            Yield (2, YAxis1)
        End Function

        Private Function Layout(ByVal g As Graphics, ByVal bounds As Rectangle) As Rectangle
            Dim m(3) As Single
            For Each s In Sides()
                m(s.Side) = s.Axes.Sum(Function(a) Thickness(g, a, s.Side, bounds))
            Next
            Dim h = font.GetHeight(g)
            Dim minimum = {h / 2, h, h / 2, 3 * h}
            Dim legendRoom = If(Legend Is Nothing, New Single(3) {},
                Legend.Reserve(Legend.Size(g, font, plots.Select(Function(p) p.Plot.Label).Where(Function(l) Not String.IsNullOrEmpty(l)).ToList)))
            For i As Integer = 0 To 3
                m(i) = Math.Max(m(i), minimum(i)) + legendRoom(i) + 4
            Next
            Return New Rectangle(CInt(bounds.Left + m(2)), CInt(bounds.Top + m(1)),
                Math.Max(1, CInt(bounds.Width - m(2) - m(3))), Math.Max(1, CInt(bounds.Height - m(0) - m(1))))
        End Function

        Private Function Target(ByVal side As Integer, ByVal length As Single) As Integer
            If TicksIndependentOfPhysicalExtent Then Return If(side < 2, 6, 8)
            Return Math.Max(2, CInt(length / If(side < 2, 100, 40)))
        End Function

        ''' <summary>Room the tick labels of an axis take across it.</summary>
        Private Function LabelRoom(ByVal g As Graphics, ByVal a As Axis, ByVal side As Integer, ByVal length As Single) As Single
            Dim [step] As Double
            Dim ticks = a.Ticks(Target(side, length), TicksInsideOriginalWorld, [step])
            If side < 2 Then Return font.GetHeight(g) * If(a.IsDate AndAlso [step] < 1, 2, 1)
            Return If(ticks.Count = 0, 0, ticks.Max(Function(t) g.MeasureString(t.Text, font).Width))
        End Function

        Private Function Thickness(ByVal g As Graphics, ByVal a As Axis, ByVal side As Integer, ByVal bounds As Rectangle) As Single
            Dim length = If(side < 2, bounds.Width, bounds.Height)
            Return 6 + LabelRoom(g, a, side, length) + If(a.Label = "", 0, 2 + font.GetHeight(g)) + 4
        End Function

        Private Sub DrawAxis(ByVal g As Graphics, ByVal a As Axis, ByVal area As Rectangle, ByVal side As Integer, ByVal offset As Single)
            Dim horizontal = side = 0
            Dim dir = If(horizontal, 1, -1)
            Dim base = If(horizontal, area.Bottom, area.Left) + dir * offset
            Dim length = If(horizontal, area.Width, area.Height)
            Dim [step] As Double
            Dim near = If(dir > 0, StringAlignment.Near, StringAlignment.Far)
            Using sf As New StringFormat
                If horizontal Then
                    g.DrawLine(Pens.Black, area.Left, base, area.Right, base)
                    sf.Alignment = StringAlignment.Center : sf.LineAlignment = near
                Else
                    g.DrawLine(Pens.Black, base, area.Top, base, area.Bottom)
                    sf.Alignment = near : sf.LineAlignment = StringAlignment.Center
                End If
                For Each t In a.Ticks(Target(side, length), TicksInsideOriginalWorld, [step])
                    Dim f = CSng((t.Value - a.Min) / (a.Max - a.Min))
                    If horizontal Then
                        Dim x = area.Left + f * area.Width
                        g.DrawLine(Pens.Black, x, base, x, base + dir * 4)
                        g.DrawString(t.Text, font, Brushes.Black, x, base + dir * 6, sf)
                    Else
                        Dim y = area.Bottom - f * area.Height
                        g.DrawLine(Pens.Black, base, y, base + dir * 4, y)
                        g.DrawString(t.Text, font, Brushes.Black, base + dir * 6, y, sf)
                    End If
                Next
                If a.Label = "" Then Return
                Dim at = base + dir * (6 + LabelRoom(g, a, side, length) + 2)
                sf.Alignment = StringAlignment.Center
                If horizontal Then
                    g.DrawString(a.Label, font, Brushes.Black, (area.Left + area.Right) / 2.0F, at, sf)
                Else
                    Dim state = g.Save()
                    g.TranslateTransform(at, (area.Top + area.Bottom) / 2.0F)
                    g.RotateTransform(-90)
                    sf.LineAlignment = StringAlignment.Far
                    g.DrawString(a.Label, font, Brushes.Black, 0, 0, sf)
                    g.Restore(state)
                End If
            End Using
        End Sub
    End Class
End Namespace
