Imports Selverix.Communication.Responses
Imports Selverix.Devices.Measurements
Imports MeterStandIn
Imports Xunit

''' <summary>
''' The program's main window as it starts: it connects to the meter stand-in, mirrors its LCD,
''' sends its keys, answers its reports, follows the port coming and going, and erases its log.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Public Sub MirrorsTheMeterSendsItsKeysAndAnswersItsReports()
        ' Filled by the handler added in prepare, before Show, so no display map sent after
        ' connecting is missed.
        Dim maps As New List(Of Byte())
        WithMainWindow(Records(3),
            Sub(main, meter, lines)
                ' Three records are stored out of the meter's capacity of 4000.
                Assert.Equal("3/4000", Item(main, "LogCountToolStripStatusLabel").Text)

                ' HOLD, the key at (15, 16) of the key panel, is bit 1 of the key status.
                Dim keys = Find(Of Panel)(main, "KeysPanel")
                ' A press and a release make one click; the coordinates are relative to the key
                ' panel.
                Raise(keys, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 30, 0))
                Raise(keys, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 30, 0))
                Assert.True(PumpUntil(Function() Said(lines, "SendKeyStatus [02]")), "HOLD was not sent")

                ' Held, the meter's LCD stands still: the window shows the last map received.
                PumpUntil(Function() False, 1000)
                ' LcdImage holds MainForm's shared LCD symbols, made new for this window by
                ' WithMainWindow.
                Dim map = maps.Last()
                Dim lcd = DirectCast(Field(GetType(MainForm), "LcdImage"), Selverix.Painting.Symbol())
                For i = 0 To lcd.Length - 1
                    ' Symbol i is bit i Mod 8 of byte i \ 8; for example, symbol 10 is bit 2 of
                    ' byte 1.
                    Assert.Equal((map(i \ 8) >> (i Mod 8)) And 1, lcd(i).Status)
                Next
                ' At least one lit symbol keeps the check above from passing on an all-off
                ' display.
                Assert.Contains(lcd, Function(symbol) symbol.Status = 1)

                meter.Command("report")
                Assert.True(PumpUntil(Function() Said(lines, "quiet mode on")), "the report was not answered with quiet mode")
            End Sub,
            Sub(main) AddHandler main.Meter.Protocol.ResponseDisplayData, Sub(s, e) maps.Add(DirectCast(e.Response, IDisplayDataResponse).ImageMap))
    End Sub

    <Fact>
    Public Sub GoesOfflineWhenTheMeterLeavesAndConnectsWhenItIsBack()
        WithMainWindow(Records(2),
            Sub(main, meter, lines)
                Dim comName = main.Meter.Protocol.PortName
                meter.Dispose()
                Assert.True(PumpUntil(Function() Item(main, "PortStatusToolStripStatusLabel").Text = "No COM"), "still online")
                For Each tool In {"ViewChartToolStripButton", "DownloadMeasurementsToolStripButton", "EraseToolStripButton"}
                    Assert.False(Item(main, tool).Enabled, tool)
                Next

                Using back As New StandInMeter(Records(5)) With {.Output = Sub(line) Return}
                    back.Start(0)
                    Environment.SetEnvironmentVariable(comName, back.Address)
                    Assert.True(PumpUntil(Function() Item(main, "PortStatusToolStripStatusLabel").Text = comName, 15000), "did not connect again")
                    Assert.True(PumpUntil(Function() Item(main, "LogCountToolStripStatusLabel").Text = "5/4000"))
                    Assert.True(Item(main, "DownloadMeasurementsToolStripButton").Enabled)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EraseAfterYesEmptiesTheMetersLog()
        WithMainWindow(Records(4),
            Sub(main, meter, lines)
                ' Any modal window is picked, and setting its DialogResult to Yes closes it as if
                ' Yes were pressed.
                Using watch As New ModalWatch(10000, Function(f) True, Sub(f) f.DialogResult = DialogResult.Yes)
                    Item(main, "EraseToolStripButton").PerformClick()
                    Assert.Single(watch.Picked)
                End Using
                Assert.True(PumpUntil(Function() Item(main, "LogCountToolStripStatusLabel").Text = "0/4000"), "the count shown is " & Item(main, "LogCountToolStripStatusLabel").Text)
                Assert.True(Said(lines, "<- EraseMeasurements"))
                Assert.Equal(0, meter.RecordCount)
                ' With the log empty, erasing is disabled.
                Assert.False(Item(main, "EraseToolStripButton").Enabled)
            End Sub)
    End Sub
End Class
