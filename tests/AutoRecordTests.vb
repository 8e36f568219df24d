Imports System.IO
Imports Selverix.Communication
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Measurements
Imports Xunit
Imports Recorder = Selverix.Devices.Measurements.AutoRecord

''' <summary>
''' The program's AutoRecord recorder (003) writes the live readings the protocol reports to a CSV
''' log, one line per interval, while the protocol polls the meter stand-in every 200 ms as
''' MainForm's QueryNowMeasurementTimer does.
''' </summary>
Public Class AutoRecordTests
    <Fact>
    Public Sub RecordsOneLineOfTheLatestReadingPerInterval()
        ' The GUID makes each run write its own log, and the Finally block deletes it whether or
        ' not the assertions pass.
        Dim port As String = Nothing, file = Path.Combine(Path.GetTempPath(), "autorecord-" & Guid.NewGuid().ToString("N") & ".csv")
        ' StartMeter hands back through port the COM name it configured; that name is also the
        ' environment variable cleared in the Finally block, so later port lists no longer show
        ' it.
        Dim meter = StartMeter({}, port)
        ' These are the starting readings. Each Recording event adds 10 to T1 and takes 1 from T2,
        ' so line i should hold 21.5 + 10i and -3.2 - i; the third line, for example, should hold
        ' 41.5 and -5.2.
        meter.T1 = 21.5 : meter.T2 = -3.2
        Dim recorded As New List(Of MeasuredDataset), index As Integer
        Try
            ' The poll timer needs a message loop, and ComPort posts RxChar and Closed to the
            ' SynchronizationContext that was current when the port opened.
            OnFormsThread(Sub()
                              ' Using disposes in reverse order: the recorder first, then the
                              ' timer, and the protocol last.
                              Using protocol As New Selverix.Devices.Communication.Protocol(), poll As New Windows.Forms.Timer With {.Interval = 200},
                                    recorder As New Recorder(protocol, file, 1)
                                  ' The port must be open before any request can reach the meter,
                                  ' so a False here ends the test early.
                                  Assert.True(protocol.OpenPort(port))
                                  protocol.SetCommunicationStatus(CommunicationStatus.Online)
                                  AddHandler poll.Tick, Sub()
                                                            ' Skipping a tick while a QueryNowMeasurement is
                                                            ' still outstanding keeps at most one such request
                                                            ' in flight.
                                                            If protocol.IsOnline AndAlso Not protocol.IsSendingRequest(RequestCommand.QueryNowMeasurement) Then
                                                                protocol.SendRequest(New Request(RequestCommand.QueryNowMeasurement))
                                                            End If
                                                        End Sub
                                  ' The meter's readings change after each line, before the next interval.
                                  AddHandler recorder.Recording, Sub(s, e)
                                                                     ' Recording is raised once per written line.
                                                                     ' Changing the readings right after each line gives
                                                                     ' every line different values, so a repeated or
                                                                     ' skipped reading fails the value checks below.
                                                                     recorded.Add(e.Dataset)
                                                                     meter.T1 += 10 : meter.T2 -= 1
                                                                 End Sub
                                  poll.Start()
                                  recorder.Start()
                                  ' Messages are pumped until three lines are recorded or 8000 ms
                                  ' pass; a timeout shows up in the count assertions below.
                                  PumpUntil(Function() recorded.Count >= 3, 8000)
                                  ' The recorder is stopped before Index is read, so no fourth
                                  ' line can be written after the count is taken.
                                  recorder.Stop()
                                  index = recorder.Index
                              End Using
                          End Sub)
            ' The CSV is parsed back with the meter's own log reader, so the file format is
            ' checked end to end.
            Dim lines = MeterStandIn.StandInMeter.LoadLog(file)
            Assert.Equal(3, recorded.Count)
            Assert.Equal(3, index)
            Assert.Equal(3, lines.Count)
            For i = 0 To 2
                ' The last argument is the number of decimal places compared.
                Assert.Equal(21.5 + 10 * i, lines(i).T1.Value.Value, 6)
                Assert.Equal(-3.2 - i, lines(i).T2.Value.Value, 6)
                ' The timestamp written to the file must be the one the Recording event carried.
                Assert.Equal(recorded(i).DateTime, lines(i).DateTime)
                ' Each timestamp must fall within the last minute and not lie in the future.
                Assert.True(lines(i).DateTime <= Date.Now AndAlso lines(i).DateTime > Date.Now.AddMinutes(-1))
            Next
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(port, Nothing)
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub TheMainWindowRecordsToOneFileAtATime()
        Dim file = Path.Combine(Path.GetTempPath(), "window-" & Guid.NewGuid().ToString("N") & ".csv")
        Try
            WithMainWindow(Records(1),
                Sub(main, meter, lines)
                    Using watch As New ModalWatch(15000, AddressOf IsFileDialog, Sub(f) AnswerFileDialog(f, file))
                        Item(main, "StartRecordingToolStripButton").PerformClick()
                    End Using
                    ' Start is off while recording, so no second recorder replaces this one.
                    Assert.False(Item(main, "StartRecordingToolStripButton").Enabled)
                    Assert.True(Item(main, "StopRecordingToolStripButton").Enabled)
                    Item(main, "StopRecordingToolStripButton").PerformClick()
                    Assert.True(Item(main, "StartRecordingToolStripButton").Enabled)
                End Sub)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AFileInAMissingFolderRaisesOpenFileErrorAndRecordsNothing()
        Dim file = Path.Combine(Path.GetTempPath(), "missing-" & Guid.NewGuid().ToString("N"), "log.csv")
        Dim errors As New List(Of Selverix.Errors.ErrorEventArgs)
        Using protocol As New Selverix.Devices.Communication.Protocol(), recorder As New Recorder(protocol, file, 1)
            AddHandler recorder.OpenFileError, Sub(s, e) errors.Add(e)
            recorder.Start()
            Assert.False(recorder.Enabled)
            Assert.Equal(0, recorder.Index)
        End Using
        Assert.Equal(file, Assert.Single(errors).Filename)
        Assert.NotNull(errors(0).Exception)
        Assert.False(Directory.Exists(Path.GetDirectoryName(file)))
    End Sub
End Class
