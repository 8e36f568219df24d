Imports System.IO
Imports Selverix.Devices
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

''' <summary>
''' CSV logs written with MeasuredDataset.Write are read back through the program's own path,
''' MeasurementsReader (003) over 004's TextReader, behind its modal progress form.
''' </summary>
Public Class LogFileTests
    Private Const Title As String = "Open log"

    ''' <summary>Reads file with MeasurementsReader on a forms thread, as MeasurementsGetter does.</summary>
    Private Shared Function ReadLog(ByVal file As String, ByRef watch As ModalWatch, ByRef dataErrors As Integer) As IList
        Dim got As IList = Nothing, w As ModalWatch = Nothing, n As Integer
        OnFormsThread(Sub()
                          Using owner As New Form, reader As New MeasurementsReader(owner, file, Title, "Reading...", DeviceStatus.NONE)
                              owner.Show()
                              AddHandler reader.FileDataError, Sub(s, e) n += 1
                              ' A message box is closed as a user would; the progress form only at the deadline.
                              w = New ModalWatch(15000, Function(f) TypeOf f IsNot Selverix.ProgressBarForm)
                              Using w
                                  got = reader.Read()
                              End Using
                          End Using
                      End Sub)
        watch = w : dataErrors = n
        Return got
    End Function

    Private Shared Function WriteLog(ByVal write As Action(Of StreamWriter)) As String
        Dim file = Path.Combine(Path.GetTempPath(), "log-" & Guid.NewGuid().ToString("N") & ".csv")
        Using writer As New StreamWriter(file, False, System.Text.Encoding.Default)
            write(writer)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub OneAndTwoProbeRecordsComeBackThroughTheReader()
        Dim records = Enumerable.Range(0, 25).Select(
            Function(i) New MeasuredDataset(-40.5 + i * 7.3, CType(i Mod 7, Thermocouple), If(i Mod 4 = 1, Double.NaN, 100 - i * 0.5), CType((i + 3) Mod 7, Thermocouple), #12/31/2023 11:59:30 PM#.AddSeconds(i * 61))).ToList()
        Dim file = WriteLog(Sub(w) records.ForEach(Sub(r) r.Write(w)))
        Try
            Dim watch As ModalWatch = Nothing, dataErrors As Integer
            Dim got = ReadLog(file, watch, dataErrors)
            Assert.False(watch.Expired, "the progress form was still open at the deadline")
            Assert.Empty(watch.Picked)
            Assert.Equal(0, dataErrors)
            Assert.NotNull(got)
            Assert.Equal(records.Count, got.Count)
            For i = 0 To records.Count - 1
                Dim want = records(i), have = DirectCast(got(i), MeasuredDataset)
                Assert.Equal(want.DateTime, have.DateTime)
                Assert.Equal(want.T1.Value.Value, have.T1.Value.Value, 6)
                Assert.Equal(want.T1.Type, have.T1.Type)
                Assert.Equal(want.T2.Useless, have.T2.Useless)
                If want.T2.Useful Then
                    Assert.Equal(want.T2.Value.Value, have.T2.Value.Value, 6)
                    Assert.Equal(want.T2.Type, have.T2.Type)
                End If
            Next
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ABadLineShowsTheDataErrorAndReadsNothing()
        Dim good As New MeasuredDataset(25.3, Thermocouple.K, 30.1, Thermocouple.J, #1/2/2024 10:00:00 AM#)
        Dim file = WriteLog(Sub(w)
                                good.Write(w)
                                w.WriteLine("not a record")
                                good.Write(w)
                            End Sub)
        Try
            Dim watch As ModalWatch = Nothing, dataErrors As Integer
            Dim got = ReadLog(file, watch, dataErrors)
            Assert.False(watch.Expired, "a dialog was still open at the deadline")
            Assert.Equal(Title, Assert.Single(watch.Picked).Text)
            Assert.Equal(1, dataErrors)
            Assert.Null(got)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
