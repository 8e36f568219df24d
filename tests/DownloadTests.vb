Imports Selverix.Communication
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

''' <summary>
''' The program's MeasurementsDownloader (003) reads the meter stand-in's log through the
''' project's Downloader: device information, then ReadMeasurements requests of at most
''' MeasuredDataset.ProtocolIndexRange.Maximum records each, behind its modal progress form.
''' </summary>
Public Class DownloadTests
    <Fact>
    Public Sub DownloadsEveryRecordInOrderInSeveralChunks()
        ' The count is two full chunks plus two, so the last request is a partial one.
        ' Thermocouple types cycle through seven values, every third T2 is NaN, and timestamps are
        ' 37 s apart, so ordering mistakes and lost fields both show up.
        Dim records = Enumerable.Range(0, 2 * MeasuredDataset.ProtocolIndexRange.Maximum + 2).Select(
            Function(i) New MeasuredDataset(10 + i * 1.5, CType(i Mod 7, Thermocouple), If(i Mod 3 = 0, Double.NaN, -20 - i), Thermocouple.J, #3/4/2024 8:00:00 AM#.AddSeconds(i * 37))).ToList()
        Dim port As String = Nothing
        Dim meter = StartMeter(records, port), reads As New List(Of String)
        ' Only ReadMeasurements request lines are kept. The lock guards the list, because the
        ' meter's callback can run while other code uses it.
        meter.Output = Sub(line)
                           SyncLock reads
                               If line.StartsWith("<- ReadMeasurements") Then reads.Add(line)
                           End SyncLock
                       End Sub
        Dim got As IList = Nothing, expired As Boolean
        Try
            OnFormsThread(Sub()
                              Using owner As New Form, protocol As New Selverix.Devices.Communication.Protocol()
                                  owner.Show()
                                  Assert.True(protocol.OpenPort(port))
                                  protocol.SetCommunicationStatus(CommunicationStatus.Online)
                                  ' Download blocks behind its modal progress form. Expired is
                                  ' read before the watch is disposed, so the assertion below can
                                  ' tell whether the form outlived the 20000 ms deadline.
                                  Using watch As New ModalWatch(20000), downloader As New Selverix.Devices.Measurements.MeasurementsDownloader(owner, protocol)
                                      got = downloader.Download()
                                      expired = watch.Expired
                                  End Using
                              End Using
                          End Sub, 40000)
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(port, Nothing)
        End Try
        Assert.False(expired, "the progress form was still open at the deadline")
        Assert.NotNull(got)
        ' Three requests (9, 9 and 2 records), each answered.
        Assert.Equal(CInt(Math.Ceiling(records.Count / MeasuredDataset.ProtocolIndexRange.Maximum)), reads.Count)
        ' Every logged request line must carry the ACK reply.
        Assert.All(reads, Sub(line) Assert.Contains("-> ACK", line))
        Assert.Equal(records.Count, got.Count)
        For i = 0 To records.Count - 1
            Dim want = records(i), have = DirectCast(got(i), MeasuredDataset)
            Assert.Equal(want.DateTime, have.DateTime)
            Assert.Equal(want.T1.Value.Value, have.T1.Value.Value)
            Assert.Equal(want.T1.Type, have.T1.Type)
            ' A NaN T2 makes the reading useless. Values are compared only when the expected
            ' reading is useful.
            Assert.Equal(want.T2.Useless, have.T2.Useless)
            If want.T2.Useful Then Assert.Equal(want.T2.Value.Value, have.T2.Value.Value)
        Next
    End Sub
End Class
