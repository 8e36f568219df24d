Imports System.IO
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports MeterStandIn
Imports Xunit

''' <summary>
''' The project's own Protocol talks, through the Winsoft.ComPort stand-in, to the meter stand-in
''' started in-process on a free loopback port with a small CSV log.
''' </summary>
Public Class MeterStandInTests
    <Fact>
    Public Sub ProtocolReadsTheStandInsDeviceInformationAndRecords()
        Dim records = {New MeasuredDataset(25.3, Thermocouple.K, 30.1, Thermocouple.J, #1/2/2024 10:00:00 AM#),
                       New MeasuredDataset(25.4, Thermocouple.K, 30.0, Thermocouple.J, #1/2/2024 10:01:00 AM#),
                       New MeasuredDataset(-5.5, Thermocouple.T, Double.NaN, Thermocouple.K, #1/2/2024 10:02:00 AM#)}
        Dim csv = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N") & ".csv")
        Using writer As New StreamWriter(csv, False, System.Text.Encoding.Default)
            For Each record In records
                record.Write(writer)
            Next
        End Using

        Dim lines As New List(Of String)
        Dim comName As String = Nothing
        Dim meter = StartMeter(StandInMeter.LoadLog(csv), comName)
        meter.Output = Sub(line)
                           SyncLock lines
                               lines.Add(line)
                           End SyncLock
                       End Sub

        Dim opened As Boolean, information As IDeviceInformation = Nothing, read As ReadMeasurementsResponse = Nothing
        Try
            OnFormsThread(
                Sub()
                    Using protocol As New Protocol()
                        AddHandler protocol.ResponseDeviceInformation, Sub(s, e) information = DirectCast(e.Response, DeviceInformationResponse).DeviceInformation
                        AddHandler protocol.ResponseReadMeasurements, Sub(s, e) read = DirectCast(e.Response, ReadMeasurementsResponse)
                        opened = protocol.OpenPort(comName)
                        If Not opened Then Return
                        protocol.SendRequest(New Request(RequestCommand.RetrieveDeviceInformation))
                        protocol.SendRequest(New ReadMeasurementsRequest(0, records.Length))
                        PumpUntil(Function() information IsNot Nothing AndAlso read IsNot Nothing)
                        protocol.ClosePort()
                    End Using
                End Sub)
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(comName, Nothing)
            File.Delete(csv)
        End Try

        Assert.True(opened, "Protocol.OpenPort failed")
        Dim log = String.Join(Environment.NewLine, lines)
        Assert.True(information IsNot Nothing, "no device information; stand-in said:" & Environment.NewLine & log)
        Assert.Equal(records.Length, information.TotalUsedMemory)
        Assert.Equal(StandInMeter.MemoryCapacity, information.MemoryCapacity)
        Assert.Equal(80, information.ProductID)
        Assert.Contains("<- RetrieveDeviceInformation", log)

        Assert.True(read IsNot Nothing, "no records; stand-in said:" & Environment.NewLine & log)
        Assert.Equal(0, read.Index)
        Assert.Equal(records.Length, read.Length)
        For i = 0 To records.Length - 1
            Dim got = DirectCast(read.Datasets(i), MeasuredDataset)
            Assert.Equal(records(i).DateTime, got.DateTime)
            Assert.Equal(records(i).T1.Value.Value, got.T1.Value.Value)
            Assert.Equal(records(i).T1.Type, got.T1.Type)
            Assert.Equal(records(i).T2.Useless, got.T2.Useless)
        Next
        Assert.Equal(30.1, DirectCast(read.Datasets(0), MeasuredDataset).T2.Value.Value)
    End Sub
End Class
