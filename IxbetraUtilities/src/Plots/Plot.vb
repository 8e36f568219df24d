Imports NPlot

Namespace Global.Ixbetra.Plots
    ''' <summary>
    ''' Shows a plot surface and lets the user change its view, as the properties allow:
    ''' ZoomBySelection: drag a rectangle with the left button to zoom in on it;
    ''' Dragable: drag with the left button to move the view;
    ''' ZoomByDrag: drag with the right button to zoom (right/up zooms in, left/down out);
    ''' ZoomByMouseWheel: the wheel zooms in and out around the mouse;
    ''' KeyWorkable: arrows move the view by a tenth, +/- zoom in and out, Home shows it all.
    ''' </summary>
    Public Class Plot
        Inherits Control

        ''' <summary>
        ''' Which drag is in progress. OnMouseDown sets it, OnMouseMove acts on it, and OnMouseUp
        ''' always resets it to None.
        ''' </summary>
        Private Enum Gesture
            None
            Selecting
            Moving
            Zooming
        End Enum

        ''' <summary>
        ''' The plot area in pixels, taken again on each paint. Until the first paint it is an empty
        ''' rectangle, so Contains is false and no mouse gesture can start.
        ''' </summary>
        Private _Area As Rectangle
        Private _GestureNow As Gesture
        Private _Start As Point
        ''' <summary>
        ''' The previous mouse position. Moves and drag zooms act on the step since this point, not
        ''' on the distance from _Start.
        ''' </summary>
        Private _Last As Point

        Public ReadOnly Property PlotSurface As New PlotSurface2D
        Public Property ZoomBySelection As Boolean
        Public Property Dragable As Boolean
        Public Property ZoomByDrag As Boolean
        Public Property ZoomByMouseWheel As Boolean
        Public Property KeyWorkable As Boolean

        Public Sub New()
            ' Double buffering keeps the dashed rectangle from flickering on each move. Selectable
            ' lets Focus in OnMouseDown take the keyboard focus that the keys need.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            AddHandler PlotSurface.RefreshRequested, Sub() Refresh()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            PlotSurface.Draw(e.Graphics, ClientRectangle)
            ' Taken with the same Graphics and rectangle that Draw used, so FX, FY and Selection
            ' map pixels onto the area just drawn.
            _Area = PlotSurface.PlotArea(e.Graphics, ClientRectangle)
            If _GestureNow = Gesture.Selecting Then
                Using pen As New Pen(Color.Black) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    e.Graphics.DrawRectangle(pen, Selection(_Last))
                End Using
            End If
        End Sub

        ' Fractions of the plot area: FX from the left, FY from the bottom.
        Private Function FX(x As Integer) As Double
            ' Example: with an area left of 50 and a width of 200, x = 150 gives 0.5. FY counts
            ' upward because screen y grows downward.
            Return (x - _Area.Left) / CDbl(_Area.Width)
        End Function

        Private Function FY(y As Integer) As Double
            Return (_Area.Bottom - y) / CDbl(_Area.Height)
        End Function

        Private Function Selection(p As Point) As Rectangle
            ' Orders the corners so any drag direction gives a proper rectangle, then clips it to
            ' the plot area.
            Return Rectangle.Intersect(_Area, Rectangle.FromLTRB(Math.Min(_Start.X, p.X), Math.Min(_Start.Y, p.Y), Math.Max(_Start.X, p.X), Math.Max(_Start.Y, p.Y)))
        End Function

        ''' <summary>Zooms by kx and ky (below 1: in) keeping the point at fractions fx, fy in place.</summary>
        Private Sub ZoomAt(fx As Double, fy As Double, kx As Double, ky As Double)
            ' The new span is kx wide, and fx keeps its place in it. Example: fx = 0.25 and kx =
            ' 0.8 give 0.05 to 0.85, and (0.25 - 0.05) / 0.8 is again 0.25.
            PlotSurface.ZoomView(fx * (1 - kx), fx + (1 - fx) * kx, fy * (1 - ky), fy + (1 - fy) * ky)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            _Start = e.Location
            _Last = e.Location
            If Not _Area.Contains(e.Location) Then Return
            ' The left button is checked for selection first, so when both ZoomBySelection and
            ' Dragable are set, a left drag selects.
            If e.Button = MouseButtons.Left AndAlso ZoomBySelection Then
                _GestureNow = Gesture.Selecting
            ElseIf e.Button = MouseButtons.Left AndAlso Dragable Then
                _GestureNow = Gesture.Moving
            ElseIf e.Button = MouseButtons.Right AndAlso ZoomByDrag Then
                _GestureNow = Gesture.Zooming
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Select Case PlotSurface.plotCursor
                Case CursorType.Hand : Cursor = If(_Area.Contains(e.Location), Cursors.Hand, Cursors.Default)
                Case CursorType.ZoomCross : Cursor = If(_Area.Contains(e.Location), Cursors.Cross, Cursors.Default)
                Case Else : Cursor = Cursors.Default
            End Select
            ' The step as fractions of the plot area's size. dy is positive when the mouse moves
            ' down.
            Dim dx = (e.X - _Last.X) / CDbl(_Area.Width), dy = (e.Y - _Last.Y) / CDbl(_Area.Height)
            Select Case _GestureNow
                ' Dragging right by a tenth of the width shows -0.1 to 0.9, so the content follows
                ' the mouse.
                Case Gesture.Moving : PlotSurface.ZoomView(-dx, 1 - dx, dy, 1 + dy)
                ' The factors of all the steps multiply, and their exponents add, so the total
                ' zoom depends only on the net drag. Half a width to the right gives exp(-1),
                ' about 0.37, always around the point where the drag began.
                Case Gesture.Zooming : ZoomAt(FX(_Start.X), FY(_Start.Y), Math.Exp(-dx * 2), Math.Exp(dy * 2))
            End Select
            _Last = e.Location
            If _GestureNow <> Gesture.None Then Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _GestureNow = Gesture.Selecting Then
                Dim r = Selection(e.Location)
                ' Each axis zooms only if the selection spans that axis's minimum pixel distance;
                ' any other axis keeps 0 to 1. A wide, flat drag zooms x alone.
                Dim zx = r.Width >= PlotSurface.xAxisMinimumPixelDistanceForSelect
                Dim zy = r.Height >= PlotSurface.yAxisMinimumPixelDistanceForSelect
                If zx OrElse zy Then
                    PlotSurface.ZoomView(If(zx, FX(r.Left), 0), If(zx, FX(r.Right), 1), If(zy, FY(r.Bottom), 0), If(zy, FY(r.Top), 1))
                End If
            End If
            _GestureNow = Gesture.None
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If ZoomByMouseWheel AndAlso _Area.Contains(e.Location) Then
                ' One notch is a Delta of 120. Forward gives 0.8 (in), back gives 1.25 (out), and
                ' two notches give 0.64.
                Dim k = Math.Pow(0.8, e.Delta / 120.0)
                ZoomAt(FX(e.X), FY(e.Y), k, k)
            End If
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData
                ' Arrows are normally taken for focus moves; returning KeyWorkable lets them reach
                ' OnKeyDown.
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down : Return KeyWorkable
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If Not KeyWorkable Then Return
            Select Case e.KeyCode
                Case Keys.Left : PlotSurface.ZoomView(-0.1, 0.9, 0, 1)
                Case Keys.Right : PlotSurface.ZoomView(0.1, 1.1, 0, 1)
                Case Keys.Up : PlotSurface.ZoomView(0, 1, 0.1, 1.1)
                Case Keys.Down : PlotSurface.ZoomView(0, 1, -0.1, 0.9)
                Case Keys.Add, Keys.Oemplus : ZoomAt(0.5, 0.5, 0.8, 0.8)
                ' 1.25 is the inverse of 0.8, so + then - restores the view.
                Case Keys.Subtract, Keys.OemMinus : ZoomAt(0.5, 0.5, 1.25, 1.25)
                Case Keys.Home : PlotSurface.ResetView()
                ' Returns before Handled is set, so other keys pass on unhandled.
                Case Else : Return
            End Select
            e.Handled = True
            Invalidate()
        End Sub
    End Class
End Namespace
