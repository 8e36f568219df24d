' STAND-IN for the NPlot charting library, which no registry serves. Written from the program's
' calls only: a line through values over date/time, drawn in its pen's colour.
Namespace Global.NPlot.Plots
    Public Class LinePlot
        Friend ReadOnly Xs As Double()
        Friend ReadOnly Ys As Double()

        ''' <summary>The line through ordinate(i) at abscissa(i). A NaN value breaks the line; a lone value shows as a dot.</summary>
        Public Sub New(ByVal ordinate As Double(), ByVal abscissa As Date())
            Ys = ordinate
            Xs = abscissa.Select(Function(d) d.ToOADate).ToArray
        End Sub

        ''' <summary>The legend text. Lines without a label have no legend entry.</summary>
        Public Property Label As String = ""
        Public ReadOnly Property Pen As New Pen(Color.Black)

        Public Property Color As Color
            Get
                Return Pen.Color
            End Get
            Set(ByVal value As Color)
                Pen.Color = value
            End Set
        End Property

        Friend Sub Draw(ByVal g As Graphics, ByVal toPixel As Func(Of Double, Double, PointF))
            Dim run As New List(Of PointF)
            For i As Integer = 0 To Math.Min(Xs.Length, Ys.Length)
                If i < Math.Min(Xs.Length, Ys.Length) AndAlso Not Double.IsNaN(Ys(i)) AndAlso Not Double.IsInfinity(Ys(i)) Then
                    run.Add(toPixel(Xs(i), Ys(i)))
                Else
                    If run.Count > 1 Then g.DrawLines(Pen, run.ToArray)
                    If run.Count = 1 Then g.DrawEllipse(Pen, run(0).X - 1, run(0).Y - 1, 2, 2)
                    run.Clear()
                End If
            Next
        End Sub
    End Class
End Namespace
