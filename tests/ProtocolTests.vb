Imports System.Net
Imports System.Net.Sockets
Imports Ixbetra.CheckSum
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

''' <summary>
''' The meter's Protocol against replies built here by hand from the layouts in the code: the test
''' plays the meter on its own loopback listener, reached through the Winsoft.ComPort stand-in.
''' </summary>
Public Class ProtocolTests
    Private Const SOH As Byte = &H1, ACK As Byte = &H6
    Private Shared ReadOnly Epoch As Date = #10/1/2000#

    ''' <summary>start identifier, command, length, message, CRC-8 Dallas of all before it.</summary>
    Private Shared Function Frame(identifier As Byte, command As Integer, ParamArray message As Byte()) As Byte()
        Dim packet = {identifier, CByte(command), CByte(message.Length)}.Concat(message).Concat({CByte(0)}).ToArray()
        packet(packet.Length - 1) = CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length - 1)
        Return packet
    End Function

    ''' <summary>A 9-byte record: stamp (4, LE), T1 and T2 in tenths (2 each, LE), types (T1 low nibble).</summary>
    Private Shared Function Record(stamp As UInteger, t1 As Short, t2 As Short, t1Type As Thermocouple, t2Type As Thermocouple) As Byte()
        Return {CByte(stamp And &HFF), CByte(stamp >> 8 And &HFF), CByte(stamp >> 16 And &HFF), CByte(stamp >> 24),
                CByte(t1 And &HFF), CByte(t1 >> 8 And &HFF), CByte(t2 And &HFF), CByte(t2 >> 8 And &HFF),
                CByte(t1Type Or CInt(t2Type) << 4)}
    End Function

    Private Shared Sub AssertRecord(expected As Date, t1 As Double, t1Type As Thermocouple, t2 As Double, t2Type As Thermocouple, actual As IDataset)
        Dim d = DirectCast(actual, MeasuredDataset)
        Assert.Equal(expected, d.DateTime)
        Assert.Equal(t1, d.T1.Value.Value)
        Assert.Equal(t1Type, d.T1.Type)
        Assert.Equal(t2, d.T2.Value.Value)
        Assert.Equal(t2Type, d.T2.Type)
    End Sub

    ''' <summary>
    ''' Opens a meter Protocol, online like the connected program, on a COM name that leads to a
    ''' listener here; body gets the protocol, the meter's socket and the typed reply events.
    ''' </summary>
    Private Shared Sub WithMeter(body As Action(Of Protocol, Socket, List(Of Selverix.Communication.Responses.Response)))
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
        Dim comName = "COM" & port
        Environment.SetEnvironmentVariable(comName, "127.0.0.1:" & port)
        Try
            OnFormsThread(
                Sub()
                    Using protocol As New Protocol()
                        Dim events As New List(Of Selverix.Communication.Responses.Response)
                        AddHandler protocol.ResponseDeviceInformation, Sub(s, e) events.Add(e.Response)
                        AddHandler protocol.ResponseNowMeasurement, Sub(s, e) events.Add(e.Response)
                        AddHandler protocol.ResponseReadMeasurements, Sub(s, e) events.Add(e.Response)
                        Assert.True(protocol.OpenPort(comName), "OpenPort failed")
                        protocol.SetCommunicationStatus(Selverix.Communication.CommunicationStatus.Online)
                        Using meter = listener.AcceptSocket()
                            meter.ReceiveTimeout = 5000
                            body(protocol, meter, events)
                        End Using
                        protocol.ClosePort()
                    End Using
                End Sub)
        Finally
            listener.Stop()
            Environment.SetEnvironmentVariable(comName, Nothing)
        End Try
    End Sub

    ''' <summary>Sends request, checks the bytes the meter reads, then answers with reply.</summary>
    Private Shared Sub Ask(protocol As Protocol, meter As Socket, request As Request, expected As Byte(), reply As Byte())
        If meter.Available > 0 Then meter.Receive(New Byte(meter.Available - 1) {})
        protocol.SendRequest(request)
        Dim got(expected.Length - 1) As Byte, n = 0
        Do While n < got.Length
            Dim r = meter.Receive(got, n, got.Length - n, SocketFlags.None)
            If r = 0 Then Exit Do
            n += r
        Loop
        Assert.Equal(expected, got)
        meter.Send(reply)
    End Sub

    ''' <summary>Pumps until the count-th event, or for a while when none should come.</summary>
    Private Shared Function WaitFor(events As List(Of Selverix.Communication.Responses.Response), count As Integer, Optional timeoutMs As Integer = 5000) As Selverix.Communication.Responses.Response
        Return If(PumpUntil(Function() events.Count >= count, timeoutMs), events(count - 1), Nothing)
    End Function

    <Fact>
    Public Sub RequestPacketsEndInTheCrcThatZeroesTheReceiversCrc()
        Dim at = #1/2/2024 10:00:00 AM#
        Dim stamp = CUInt((at - Epoch).TotalSeconds)
        Dim cases = {Tuple.Create(New Request(RequestCommand.RetrieveDeviceInformation).Packet, New Byte() {SOH, &H49, 0}),
                     Tuple.Create(New SetDateTimeRequest(at).Packet, New Byte() {SOH, &H54, 4, CByte(stamp And &HFF), CByte(stamp >> 8 And &HFF), CByte(stamp >> 16 And &HFF), CByte(stamp >> 24)}),
                     Tuple.Create(New ReadMeasurementsRequest(299, 7).Packet, New Byte() {SOH, &H52, 3, &H2C, &H1, 7})}
        For Each c In cases
            Dim packet = c.Item1
            Assert.Equal(c.Item2, packet.Take(packet.Length - 1).ToArray())
            Assert.Equal(CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length - 1), packet(packet.Length - 1))
            Assert.Equal(CByte(0), CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length))
        Next
    End Sub

    <Fact>
    Public Sub RepliesRaiseTypedResponsesWithTheirValues()
        WithMeter(
            Sub(protocol, meter, events)
                ' Now measurement: 25.3 (J) and -12.5 (N).
                Dim now = Record(&H1020304UI, 253, -125, Thermocouple.J, Thermocouple.N)
                Assert.Equal(now, New MeasuredDataset(25.3, Thermocouple.J, -12.5, Thermocouple.N, Epoch.AddSeconds(&H1020304)).ToProtocol())
                ' Sent in two parts, as a serial port delivers bytes, after a stray byte; the
                ' receiver keeps its state and skips the stray byte, CRC and all.
                Dim nowReply = Frame(ACK, &H4E, now)
                Ask(protocol, meter, New Request(RequestCommand.QueryNowMeasurement), Frame(SOH, &H4E), {CByte(&H55)}.Concat(nowReply.Take(5)).ToArray())
                PumpUntil(Function() False, 10)
                meter.Send(nowReply.Skip(5).ToArray())
                AssertRecord(Epoch.AddSeconds(&H1020304), 25.3, Thermocouple.J, -12.5, Thermocouple.N,
                             DirectCast(WaitFor(events, 1), NowMeasurementResponse).NowDataset)

                ' Records 4 and 5: the meter echoes index 5 (one-based), count 2, then 9 bytes each;
                ' the second record has T1 over range (32767) and the first T2 useless (-32768).
                Dim reply = {CByte(5), CByte(0), CByte(2)}.Concat(Record(1000, 200, Short.MinValue, Thermocouple.K, Thermocouple.K)) _
                    .Concat(Record(2000, Short.MaxValue, 1001, Thermocouple.T, Thermocouple.E)).ToArray()
                Ask(protocol, meter, New ReadMeasurementsRequest(4, 2), Frame(SOH, &H52, 5, 0, 2), Frame(ACK, &H52, reply))
                Dim read = DirectCast(WaitFor(events, 2), ReadMeasurementsResponse)
                Assert.Equal(4, read.Index)
                Assert.Equal(2, read.Length)
                Assert.Equal(2, read.Datasets.Length)
                AssertRecord(Epoch.AddSeconds(1000), 20.0, Thermocouple.K, Double.NaN, Thermocouple.K, read.Datasets(0))
                AssertRecord(Epoch.AddSeconds(2000), Double.PositiveInfinity, Thermocouple.T, 100.1, Thermocouple.E, read.Datasets(1))

                ' An unrequested display report raises ReportDisplayData.
                AddHandler protocol.ReportDisplayData, Sub(s, e) events.Add(e.Response)
                meter.Send(Frame(SOH, &H47, New Byte(DisplayDataResponse.MessageLength - 1) {}))
                Assert.IsType(Of DisplayDataResponse)(WaitFor(events, 3))
            End Sub)
    End Sub

    <Fact>
    Public Sub RepliesWithABadCrcOrAWrongIndexAreDropped()
        WithMeter(
            Sub(protocol, meter, events)
                ' A bad CRC: no event; the request is still awaited, so the good reply then counts.
                Dim good = Frame(ACK, &H49, 80, 3, 0, &H40, &H9C, 5, 0)
                Dim bad = good.ToArray()
                bad(bad.Length - 1) = CByte(bad(bad.Length - 1) Xor &H5A)
                Ask(protocol, meter, New Request(RequestCommand.RetrieveDeviceInformation), Frame(SOH, &H49), bad)
                Assert.Null(WaitFor(events, 1, 400))
                meter.Send(good)
                Dim info = DirectCast(WaitFor(events, 1), DeviceInformationResponse).DeviceInformation
                Assert.Equal(DeviceInput.Single, CType(info, DeviceInformation).Input)
                Assert.Equal(5, info.TotalUsedMemory)
                Assert.Equal(40000, info.MemoryCapacity)

                ' A read reply that echoes the request's own index 2 instead of 3: dropped.
                Dim records = Record(60, 1, 2, Thermocouple.K, Thermocouple.J).Concat(Record(120, 3, 4, Thermocouple.K, Thermocouple.J)).ToArray()
                Ask(protocol, meter, New ReadMeasurementsRequest(2, 2), Frame(SOH, &H52, 3, 0, 2),
                    Frame(ACK, &H52, {CByte(2), CByte(0), CByte(2)}.Concat(records).ToArray()))
                Assert.Null(WaitFor(events, 2, 400))
                meter.Send(Frame(ACK, &H52, {CByte(3), CByte(0), CByte(2)}.Concat(records).ToArray()))
                Dim read = DirectCast(WaitFor(events, 2), ReadMeasurementsResponse)
                Assert.Equal(2, read.Index)
                AssertRecord(Epoch.AddSeconds(120), 0.3, Thermocouple.K, 0.4, Thermocouple.J, read.Datasets(1))
                Assert.Equal(2, events.Count)
            End Sub)
    End Sub
End Class
