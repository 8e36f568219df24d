Imports NPlot
Imports Xunit

Public Class PlotTests
    Private Shared ReadOnly T0 As Date = #3/1/2024 10:00:00 AM#

    Private Shared Function Surface(ByVal minY As Object, ByVal maxY As Object) As PlotSurface2D
        Dim s As New PlotSurface2D
        Dim times = {T0, T0.AddMinutes(1), T0.AddMinutes(2)}
        s.Add(New Plots.LinePlot({21.5, -3.25, 40.0}, times), XAxisPosition.Bottom, YAxisPosition.Left, True, True, Nothing, Nothing, minY, maxY, 0)
        s.Add(New Plots.LinePlot({22.0, 45.5, 20.0}, times), XAxisPosition.Bottom, YAxisPosition.Left, True, True, Nothing, Nothing, minY, maxY, 0)
        Return s
    End Function

    <Fact>
    Public Sub AutomaticRangeCoversAllTheData()
        Dim s = Surface(Nothing, Nothing)
        Dim x = s.XAxis1, y = s.YAxis1(0)
        Assert.True(y.WorldMin <= -3.25 AndAlso y.WorldMax >= 45.5)
        Assert.True(x.WorldMin <= T0.ToOADate AndAlso x.WorldMax >= T0.AddMinutes(2).ToOADate)
        Assert.Equal(y.WorldMin, y.Min)
        Assert.Equal(y.WorldMax, y.Max)
    End Sub

    <Fact>
    Public Sub GivenLimitsAreKeptAndZoomStopsAtTheLargestRatio()
        Dim s = Surface(0.0, 50.0)
        Assert.Equal(0.0, s.YAxis1(0).WorldMin)
        Assert.Equal(50.0, s.YAxis1(0).WorldMax)
        s.LargestAllowedZoomInRatio = 10
        s.ZoomView(0.5, 0.50001, 0.5, 0.50001)
        Assert.Equal(5.0, s.YAxis1(0).Max - s.YAxis1(0).Min, 6)
    End Sub
End Class
