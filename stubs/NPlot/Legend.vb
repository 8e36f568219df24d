' STAND-IN for the NPlot charting library, which no registry serves. Written from the program's
' calls only: a box listing the labelled lines, attached to one horizontal and one vertical edge
' of the plot area.
Namespace Global.NPlot
    Public Class Legend
        ''' <summary>Whether the legend sits inside the plot area at an edge, or outside it.</summary>
        Public Enum Placement
            Inside
            Outside
        End Enum

        Private xEdge As XAxisPosition = XAxisPosition.Top
        Private yEdge As YAxisPosition = YAxisPosition.Right

        ''' <summary>The edges the legend is placed at: the top or bottom one, and the left or right one.</summary>
        Public Sub AttachTo(ByVal xAxisPosition As XAxisPosition, ByVal yAxisPosition As YAxisPosition)
            xEdge = xAxisPosition
            yEdge = yAxisPosition
        End Sub

        ''' <summary>Placement at the top or bottom edge given by AttachTo.</summary>
        Public Property HorizontalEdgePlacement As Placement = Placement.Inside
        ''' <summary>Placement at the left or right edge given by AttachTo.</summary>
        Public Property VerticalEdgePlacement As Placement = Placement.Inside
        ''' <summary>Rows of entries. Entries fill a column before the next one starts.</summary>
        Public Property NumberItemsVertically As Integer = 10
        ''' <summary>Pixels the legend is moved down (negative: up) from its place.</summary>
        Public Property YOffset As Integer

        Private Const Sample As Single = 20

        Friend Function Size(ByVal g As Graphics, ByVal font As Font, ByVal labels As List(Of String)) As SizeF
            If labels.Count = 0 Then Return SizeF.Empty
            Dim rows = Math.Max(1, Math.Min(NumberItemsVertically, labels.Count))
            Dim cols = (labels.Count + rows - 1) \ rows
            Return New SizeF(cols * CellWidth(g, font, labels) + 4, rows * (font.GetHeight(g) + 2) + 4)
        End Function

        ''' <summary>Space taken outside the plot area on each side: bottom, top, left, right.</summary>
        Friend Function Reserve(ByVal size As SizeF) As Single()
            Dim r(3) As Single
            If size.IsEmpty Then Return r
            If HorizontalEdgePlacement = Placement.Outside Then
                If xEdge = XAxisPosition.Top Then r(1) = size.Height + 2 + Math.Max(0, -YOffset) Else r(0) = size.Height + 2 + Math.Max(0, YOffset)
            End If
            If VerticalEdgePlacement = Placement.Outside Then
                If yEdge = YAxisPosition.Left Then r(2) = size.Width + 2 Else r(3) = size.Width + 2
            End If
            Return r
        End Function

        ''' <summary>Draws the entries; axes(i) is the room the axes take on side i (bottom, top, left, right).</summary>
        Friend Sub Draw(ByVal g As Graphics, ByVal font As Font, ByVal area As Rectangle, ByVal axes As Single(), ByVal lines As List(Of Plots.LinePlot))
            Dim labelled = lines.Where(Function(p) Not String.IsNullOrEmpty(p.Label)).ToList
            Dim size = Me.Size(g, font, labelled.Select(Function(p) p.Label).ToList)
            If size.IsEmpty Then Return
            Dim outX = VerticalEdgePlacement = Placement.Outside
            Dim outY = HorizontalEdgePlacement = Placement.Outside
            Dim x As Single = If(yEdge = YAxisPosition.Left,
                If(outX, area.Left - axes(2) - size.Width - 2, area.Left + 2),
                If(outX, area.Right + axes(3) + 2, area.Right - size.Width - 2))
            Dim y As Single = YOffset + If(xEdge = XAxisPosition.Top,
                If(outY, area.Top - axes(1) - size.Height - 2, area.Top + 2),
                If(outY, area.Bottom + axes(0) + 2, area.Bottom - size.Height - 2))
            g.FillRectangle(Brushes.White, x, y, size.Width, size.Height)
            g.DrawRectangle(Pens.Black, x, y, size.Width, size.Height)
            Dim rows = Math.Max(1, Math.Min(NumberItemsVertically, labelled.Count))
            Dim w = CellWidth(g, font, labelled.Select(Function(p) p.Label).ToList)
            Dim h = font.GetHeight(g) + 2
            For i As Integer = 0 To labelled.Count - 1
                Dim cx = x + 2 + (i \ rows) * w
                Dim cy = y + 2 + (i Mod rows) * h
                g.DrawLine(labelled(i).Pen, cx + 2, cy + h / 2, cx + 2 + Sample, cy + h / 2)
                g.DrawString(labelled(i).Label, font, Brushes.Black, cx + Sample + 6, cy + 1)
            Next
        End Sub

        Private Function CellWidth(ByVal g As Graphics, ByVal font As Font, ByVal labels As List(Of String)) As Single
            Return labels.Max(Function(s) g.MeasureString(s, font).Width) + Sample + 10
        End Function
    End Class
End Namespace
