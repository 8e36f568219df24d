Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

''' <summary>
''' The graph window as the program opens it: from the list of a download, and as the real-time
''' chart of the main window.
''' </summary>
Public Class GraphTests
    <Fact>
    Public Sub LogGraphDrawsTheDownloadInTimeOrderOnTheManualScale()
        ' Stored out of time order, as a meter whose clock was set back would hold them.
        Dim records = {New MeasuredDataset(25.3, Thermocouple.K, 30.1, Thermocouple.J, #1/2/2024 10:05:00 AM#),
                       New MeasuredDataset(21.0, Thermocouple.K, 28.4, Thermocouple.J, #1/2/2024 10:00:00 AM#),
                       New MeasuredDataset(33.7, Thermocouple.K, 35.2, Thermocouple.J, #1/2/2024 10:09:00 AM#)}
        ' The settings select Celsius and a manual Y scale from -10 to 60, which overrides any
        ' scale taken from the data.
        Dim settings = ProgramSettings()
        settings("Unit") = CInt(TemperatureUnit.Celsius)
        settings("LogGraphYScaleAuto") = False
        settings("LogGraphYScaleMin") = -10.0
        settings("LogGraphYScaleMax") = 60.0
        WithMainWindow(records,
            Sub(main, meter, lines)
                Using watch As New ModalWatch(20000)
                    Item(main, "DownloadMeasurementsToolStripButton").PerformClick()
                    Assert.False(watch.Expired, "the download did not end")
                End Using
                Dim list = MeasurementsGetter.MeasurementsListForm
                Item(list, "GraphToolStripButton").PerformClick()
                ' The graph window is picked by its owner, the list window, and Single fails if
                ' none or more than one is open.
                Dim graph = Application.OpenForms.OfType(Of MeasurementsGraphForm)().Single(Function(f) f.Owner Is list)
                Dim plot = Find(Of Ixbetra.Plots.Plot)(graph, "MeasurementsPlot")

                ' In time order the expected points are 10:00, 10:05 and 10:09, which differs from
                ' the stored order.
                Dim inTime = records.OrderBy(Function(r) r.DateTime).ToList()
                ' Y values are compared at one decimal place.
                Dim tenths = Function(values As IEnumerable(Of Double)) values.Select(Function(v) Math.Round(v, 1)).ToArray()
                Dim drawn = Plotted(plot)
                Assert.Equal(2, drawn.Count)
                ' X values are OLE Automation dates, which are days as doubles, and they must
                ' follow time order.
                Assert.Equal(inTime.Select(Function(r) r.DateTime.ToOADate()), drawn(0).Xs)
                Assert.Equal(tenths(inTime.Select(Function(r) r.T1.Value.Value)), tenths(drawn(0).Ys))
                Assert.Equal(tenths(inTime.Select(Function(r) r.T2.Value.Value)), tenths(drawn(1).Ys))
                With plot.PlotSurface
                    ' The X axis spans exactly from the first timestamp to the last.
                    Assert.Equal(inTime.First().DateTime.ToOADate(), .XAxis1.WorldMin, 6)
                    Assert.Equal(inTime.Last().DateTime.ToOADate(), .XAxis1.WorldMax, 6)
                    ' The manual scale sets the Y axis to -10..60 even though the data only spans
                    ' about 21 to 35.
                    Assert.Equal(-10.0, .YAxis1(0).WorldMin)
                    Assert.Equal(60.0, .YAxis1(0).WorldMax)
                End With
                list.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub RealtimeGraphAddsTheReadingsInTheUnitOfTheSettings()
        ' With Fahrenheit selected, a reading of 25 °C becomes 77 °F, 30 °C becomes 86 °F and 40
        ' °C becomes 104 °F.
        ProgramSettings()("Unit") = CInt(TemperatureUnit.Fahrenheit)
        WithMainWindow(Records(0),
            Sub(main, meter, lines)
                meter.T1 = 25
                meter.T2 = 30
                Item(main, "ViewChartToolStripButton").PerformClick()
                Dim plot = Find(Of Ixbetra.Plots.Plot)(main.RealtimeGraphForm, "MeasurementsPlot")
                ' At least two points are required, so the All checks below cover more than one
                ' reading.
                Assert.True(PumpUntil(Function() Plotted(plot)(0).Ys.Length >= 2), "no readings were added")
                Assert.All(Plotted(plot)(0).Ys, Sub(y) Assert.Equal(77.0, y, 1))
                Assert.All(Plotted(plot)(1).Ys, Sub(y) Assert.Equal(86.0, y, 1))
                Assert.Equal("Temperature (°F)", plot.PlotSurface.YAxis1(0).Label)

                meter.T1 = 40
                ' The chart must pick up a changed reading: 40 °C is 40 × 9/5 + 32 = 104 °F,
                ' within 0.05.
                Assert.True(PumpUntil(Function() Math.Abs(Plotted(plot)(0).Ys.Last() - 104.0) < 0.05), "the new reading was not added")
                Item(main, "ViewChartToolStripButton").PerformClick()
                ' A second click closes the chart and clears the window's reference to it.
                Assert.Null(main.RealtimeGraphForm)
            End Sub)
        ' The unit is set back to Celsius for the tests that follow.
        ProgramSettings()("Unit") = CInt(TemperatureUnit.Celsius)
    End Sub
End Class
