' STAND-IN for the meter device (the two-probe thermocouple thermometer). It answers the meter's
' serial protocol, as SelverixDevices reads it, over loopback TCP: the Winsoft.ComPort
' stand-in carries the program's bytes here. It keeps real state (logged records, clock, alarm,
' offset and auto-record settings, readings, keys and LCD) and encodes it with the project's own
' encoders. Program.vb runs it from the command line; the tests start it in-process.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports TimeStamp = Selverix.Devices.TimeStamp

Public Class StandInMeter : Implements IDisposable
    Public Const ProductID As Byte = 80, Version As Byte = 1, MemoryCapacity As Integer = 4000
    Private Const SOH As Byte = &H1, ACK As Byte = &H6, NAK As Byte = &H15, CAN As Byte = &H18
    ''' <summary>Key bits of SendKeyStatus, from bit 0 up.</summary>
    Private Shared ReadOnly KeyNames As String() = {"POWER", "HOLD", "MAX/MIN", "TYPE", "UNIT", "REL", "T1/T2"}
    ''' <summary>Seven-segment patterns (segments a to g in bits 0 to 6) of the digits 0 to 9.</summary>
    Private Shared ReadOnly Segments As Byte() = {&H3F, &H6, &H5B, &H4F, &H66, &H6D, &H7D, &H7, &H7F, &H6F}

    Private ReadOnly _Lock As New Object
    Private ReadOnly _Records As New List(Of MeasuredDataset)
    Private _ClockOffset As TimeSpan
    Private _Alarm As New Alarm(100, 0, 100, 0)
    Private _Offset As New Offset(0, 0)
    Private _AutoRecord As New AutoRecord(False, 60)
    Private _LastAutoRecord As Date
    Private _Type As Thermocouple = Thermocouple.K
    Private _Quiet As Boolean
    ' Display state, changed by the keys.
    Private _Keys As Byte
    Private _PowerOff, _Hold, _Fahrenheit, _Swapped As Boolean
    Private _MaxMin As Integer ' 0 off, 1 MAX, 2 MIN
    Private _Rel As Double = Double.NaN, _Max As Double, _Min As Double
    Private _Held As Double()

    Private _Listener As TcpListener
    Private _Client As TcpClient
    Private _Timer As Timer

    ''' <summary>Current readings in °C, before the offsets; T2 is shown only with dual input.</summary>
    Public Property T1 As Double = 25
    Public Property T2 As Double = 25
    Public Property Input As DeviceInput = DeviceInput.Dual
    Public Property Battery As DeviceBattery = DeviceBattery.Normal
    ''' <summary>Where the one-line messages go (one per request received).</summary>
    Public Property Output As Action(Of String) = Sub(line) Console.WriteLine(line)

    Private Sub Log(line As String)
        Output.Invoke(line)
    End Sub

    Public Sub New(records As IEnumerable(Of MeasuredDataset))
        _Records.AddRange(records.Take(MemoryCapacity))
    End Sub

    ''' <summary>The records of a CSV log in the program's own format.</summary>
    Public Shared Function LoadLog(path As String) As List(Of MeasuredDataset)
        Dim list As New List(Of MeasuredDataset)
        Using reader As New IO.StreamReader(path, System.Text.Encoding.Default)
            Do
                Dim dataset = MeasuredDataset.Read(reader)
                If dataset Is Nothing Then Exit Do
                list.Add(dataset)
            Loop
        End Using
        Return list
    End Function

    Public ReadOnly Property RecordCount As Integer
        Get
            SyncLock _Lock
                Return _Records.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>The address to give the program, e.g. COM3=&lt;Address&gt;.</summary>
    Public ReadOnly Property Address As String
        Get
            Return _Listener.LocalEndpoint.ToString()
        End Get
    End Property

#Region " Connections "
    ''' <summary>Listens on the loopback port (0 takes a free one) and returns the port.</summary>
    Public Function Start(port As Integer) As Integer
        _Listener = New TcpListener(IPAddress.Loopback, port)
        _Listener.Start()
        Call New Thread(AddressOf AcceptLoop) With {.IsBackground = True}.Start()
        _Timer = New Timer(AddressOf AutoRecordTick, Nothing, 1000, 1000)
        Return CType(_Listener.LocalEndpoint, IPEndPoint).Port
    End Function

    Private Sub AcceptLoop()
        Try
            Do
                Dim client = _Listener.AcceptTcpClient()
                client.NoDelay = True
                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
            Loop
        Catch ' The listener was stopped.
        End Try
    End Sub

    ''' <summary>
    ''' A connection becomes the client when it first sends; then it replaces the previous one. A
    ''' probe that connects and closes without sending (the port list) leaves the client alone.
    ''' </summary>
    Private Sub Serve(client As TcpClient)
        Dim pending As New List(Of Byte), buffer(255) As Byte, last As Date
        Try
            Dim stream = client.GetStream()
            Do
                Dim n = stream.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                Dim previous As TcpClient = Nothing
                SyncLock _Lock
                    If _Client IsNot client Then
                        previous = _Client
                        _Client = client
                        Log("client connected" & If(previous Is Nothing, "", ", replacing the previous one"))
                    End If
                End SyncLock
                If previous IsNot Nothing Then previous.Close()
                ' Like the meter, forget an unfinished packet after a pause.
                If (Date.Now - last).TotalMilliseconds > 500 Then pending.Clear()
                last = Date.Now
                pending.AddRange(buffer.Take(n))
                ReadPackets(client, pending)
            Loop
        Catch ' Closed here or by the other side.
        End Try
        SyncLock _Lock
            If _Client Is client Then
                _Client = Nothing
                Log("client left")
            End If
        End SyncLock
        client.Close()
    End Sub

    Private Sub ReadPackets(client As TcpClient, pending As List(Of Byte))
        Do
            Do While pending.Count > 0 AndAlso Array.IndexOf({SOH, ACK, NAK, CAN}, pending(0)) < 0
                pending.RemoveAt(0)
            Loop
            If pending.Count < 4 OrElse pending.Count < pending(2) + 4 Then Return
            Dim packet = pending.GetRange(0, pending(2) + 4).ToArray()
            If Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length - 1) <> packet(packet.Length - 1) Then
                Log("bad CRC, skipping a byte")
                pending.RemoveAt(0)
                Continue Do
            End If
            pending.RemoveRange(0, packet.Length)
            Dim message = packet.Skip(3).Take(packet(2)).ToArray()
            If packet(0) = SOH Then
                Dim reply = Answer(packet(1), message)
                If reply IsNot Nothing Then Send(client, reply)
            Else
                Log(String.Format("<- {0} for {1} (from the program)", If(packet(0) = ACK, "ACK", If(packet(0) = NAK, "NAK", "CAN")), CommandName(packet(1))))
            End If
        Loop
    End Sub

    Private Shared Sub Send(client As TcpClient, packet As Byte())
        Try
            SyncLock client
                client.GetStream().Write(packet, 0, packet.Length)
            End SyncLock
        Catch ' The client went away.
        End Try
    End Sub

    ''' <summary>start identifier, command, length, message, CRC-8 Dallas over all before it.</summary>
    Private Shared Function Frame(identifier As Byte, command As Byte, message As Byte()) As Byte()
        Dim packet As New List(Of Byte) From {identifier, command, CByte(message.Length)}
        packet.AddRange(message)
        packet.Add(0)
        Dim bytes = packet.ToArray()
        bytes(bytes.Length - 1) = Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(bytes, bytes.Length - 1)
        Return bytes
    End Function

    Private Shared Function CommandName(command As Byte) As String
        Dim name = [Enum].GetName(GetType(RequestCommand), CInt(command))
        Return If(name, "0x" & command.ToString("X2"))
    End Function
#End Region

#Region " Requests "
    Private Function Answer(command As Byte, message As Byte()) As Byte()
        Dim line = String.Format("<- {0} [{1}]", CommandName(command), BitConverter.ToString(message))
        Try
            Dim note As String = ""
            Dim reply As Byte()
            SyncLock _Lock
                reply = Handle(CType(command, RequestCommand), message, note)
            End SyncLock
            If reply Is Nothing Then
                Log(line & " unknown command, no reply")
                Return Nothing
            End If
            Log(String.Format("{0} -> ACK, {1} bytes{2}", line, reply.Length, note))
            Return Frame(ACK, command, reply)
        Catch ex As Exception
            Log(String.Format("{0} -> NAK ({1})", line, ex.Message))
            Return Frame(NAK, command, {})
        End Try
    End Function

    ''' <summary>The reply's message, or Nothing for a command the meter does not know.</summary>
    Private Function Handle(command As RequestCommand, message As Byte(), ByRef note As String) As Byte()
        Select Case command
            Case RequestCommand.QueryNowMeasurement
                Return NowDataset().ToProtocol()
            Case RequestCommand.QueryDisplayImageData
                Return DisplayMap()
            Case RequestCommand.EnterExitQuietMode
                Need(message, 1)
                _Quiet = (message(0) = QuietMode.Enter)
                note = If(_Quiet, ", quiet mode on", ", quiet mode off")
                Return {}
            Case RequestCommand.RetrieveDeviceInformation
                Dim info(DeviceInformation.ProtocolLength - 1) As Byte
                info(0) = ProductID
                info(1) = Version
                info(2) = CByte(If(Input = DeviceInput.Dual, 1, 0) Or If(Battery = DeviceBattery.Normal, &H80, 0))
                BitConverter.GetBytes(CShort(MemoryCapacity)).CopyTo(info, 3)
                BitConverter.GetBytes(CShort(_Records.Count)).CopyTo(info, 5)
                note = String.Format(", {0}/{1} records, {2} input", _Records.Count, MemoryCapacity, Input)
                Return info
            Case RequestCommand.GetDeviceDateTime
                Return BitConverter.GetBytes(TimeStamp.FromDate(MeterNow))
            Case RequestCommand.SetDeviceDateTime
                Need(message, TimeStamp.ProtocolLEN_TimeStamp)
                Dim time = TimeStamp.ToDate(BitConverter.ToUInt32(message, 0))
                _ClockOffset = time - Date.Now
                note = ", clock set to " & time.ToString("yyyy-MM-dd HH:mm:ss")
                Return {}
            Case RequestCommand.EraseMeasurements
                note = String.Format(", {0} records erased", _Records.Count)
                _Records.Clear()
                Return {}
            Case RequestCommand.ReadMeasurements
                Need(message, 3)
                Dim index = BitConverter.ToInt16(message, 0) - 1 ' sent one-based, echoed as sent
                Dim count = Math.Min(Math.Min(CInt(message(2)), MeasuredDataset.ProtocolIndexRange.Maximum), _Records.Count - index)
                If index < 0 OrElse count < MeasuredDataset.ProtocolIndexRange.Minimum Then Throw New ArgumentException("no record at index " & index)
                Dim reply As New List(Of Byte)(message.Take(2))
                reply.Add(CByte(count))
                For i = index To index + count - 1
                    reply.AddRange(_Records(i).ToProtocol())
                Next
                note = String.Format(", records {0} to {1}", index, index + count - 1)
                Return reply.ToArray()
            Case RequestCommand.GetAlarmSettings
                Return _Alarm.ToProtocol()
            Case RequestCommand.SetAlarmSettings
                Need(message, Alarm.ProtocolLength)
                _Alarm = Alarm.FromProtocol(message, 0)
                note = String.Format(", T1 {0}..{1}, T2 {2}..{3}", _Alarm.T1Low.Value, _Alarm.T1High.Value, _Alarm.T2Low.Value, _Alarm.T2High.Value)
                Return {}
            Case RequestCommand.GetOffsetSettings
                Return _Offset.ToProtocol()
            Case RequestCommand.SetOffsetSettings
                Need(message, Offset.ProtocolLength)
                _Offset = Offset.FromProtocol(message, 0)
                note = String.Format(", T1 {0:+0.0;-0.0}, T2 {1:+0.0;-0.0}", _Offset.T1.Value, _Offset.T2.Value)
                Return {}
            Case RequestCommand.GetAutoRecordSettings
                Return _AutoRecord.ToProtocol()
            Case RequestCommand.SetAutoRecordSettings
                Need(message, AutoRecord.ProtocolLength)
                _AutoRecord = AutoRecord.FromProtocol(message, 0)
                _LastAutoRecord = Date.Now
                note = String.Format(", {0} every {1} s", If(_AutoRecord.Enabled, "on", "off"), _AutoRecord.Interval)
                Return {}
            Case RequestCommand.SendKeyStatus
                Need(message, 1)
                note = PressKeys(message(0))
                Return {}
            Case Else
                Return Nothing
        End Select
    End Function

    Private Shared Sub Need(message As Byte(), length As Integer)
        If message.Length <> length Then Throw New ArgumentException(String.Format("message of {0} bytes, {1} expected", message.Length, length))
    End Sub

    Private ReadOnly Property MeterNow As Date
        Get
            Return Date.Now + _ClockOffset
        End Get
    End Property

    ''' <summary>Reading of probe 1 or 2 in °C with its offset; NaN for T2 with single input.</summary>
    Private Function Reading(probe As Integer) As Double
        If probe = 2 AndAlso Input <> DeviceInput.Dual Then Return Double.NaN
        Return Math.Round(If(probe = 1, T1 + _Offset.T1.Value, T2 + _Offset.T2.Value), 1)
    End Function

    Private Function NowDataset() As MeasuredDataset
        Return New MeasuredDataset(Reading(1), _Type, Reading(2), _Type, MeterNow)
    End Function

    Private Sub AutoRecordTick(state As Object)
        SyncLock _Lock
            If Not _AutoRecord.Enabled OrElse _AutoRecord.Interval <= 0 OrElse _PowerOff Then Return
            If (Date.Now - _LastAutoRecord).TotalSeconds < _AutoRecord.Interval OrElse _Records.Count >= MemoryCapacity Then Return
            _LastAutoRecord = Date.Now
            _Records.Add(NowDataset())
            Log(String.Format("auto-record: record {0} logged", _Records.Count))
        End SyncLock
    End Sub
#End Region

#Region " Keys and LCD "
    ''' <summary>Acts on the keys that went down since the last key status.</summary>
    Private Function PressKeys(status As Byte) As String
        Dim pressed = status And Not _Keys
        _Keys = status
        Dim names = Enumerable.Range(0, KeyNames.Length).Where(Function(bit) (pressed >> bit And 1) = 1).Select(Function(bit) KeyNames(bit))
        Dim note = If(names.Any(), ", keys " & String.Join(" ", names), "")
        If (pressed And 1) <> 0 Then
            _PowerOff = Not _PowerOff
            _Hold = False : _MaxMin = 0 : _Rel = Double.NaN
        End If
        If _PowerOff Then Return note & ", power off"
        If (pressed And 2) <> 0 Then _Held = If(_Hold, Nothing, Shown())
        _Hold = _Held IsNot Nothing
        If (pressed And 4) <> 0 Then
            _MaxMin = (_MaxMin + 1) Mod 3
            _Max = Reading(MainProbe) : _Min = _Max
        End If
        If (pressed And 8) <> 0 Then _Type = CType((_Type + 1) Mod Thermocouple.TotalMember, Thermocouple)
        If (pressed And 16) <> 0 Then _Fahrenheit = Not _Fahrenheit
        If (pressed And 32) <> 0 Then _Rel = If(Double.IsNaN(_Rel), Reading(MainProbe), Double.NaN)
        If (pressed And 64) <> 0 AndAlso Input = DeviceInput.Dual Then _Swapped = Not _Swapped : _MaxMin = 0
        Return note
    End Function

    Private ReadOnly Property MainProbe As Integer
        Get
            Return If(_Swapped AndAlso Input = DeviceInput.Dual, 2, 1)
        End Get
    End Property

    ''' <summary>The main and second readings the LCD shows now, in °C.</summary>
    Private Function Shown() As Double()
        Dim main = Reading(MainProbe)
        If Not Double.IsNaN(main) Then _Max = Math.Max(_Max, main) : _Min = Math.Min(_Min, main)
        If _MaxMin = 1 Then main = _Max
        If _MaxMin = 2 Then main = _Min
        If Not Double.IsNaN(_Rel) Then main -= _Rel
        Return {main, Reading(3 - MainProbe)}
    End Function

    ''' <summary>
    ''' The 16-byte LCD map, bit i of the map being LCD symbol i: bytes 0-4 the main reading and
    ''' 5-9 the second one (five seven-segment digits, the point in bit 7 of the fourth), byte 10
    ''' minus main, minus second, HOLD, MAX, MIN, REL, °C, °F; byte 11 main T1, main T2, second T1,
    ''' second T2, low battery, PC (quiet mode), REC (auto-record), memory full; byte 12 the
    ''' thermocouple type K, J, T, E, R, S, N; byte 13 bit 0 blinks every second. All off when the
    ''' meter is switched off with POWER.
    ''' </summary>
    Private Function DisplayMap() As Byte()
        Dim map(15) As Byte
        If _PowerOff Then Return map
        Dim values = If(_Hold, _Held, Shown())
        PutNumber(map, 0, values(0), 0)
        If Input = DeviceInput.Dual Then PutNumber(map, 5, values(1), 1)
        map(10) = map(10) Or CByte(If(_Hold, 4, 0) Or If(_MaxMin = 1, 8, 0) Or If(_MaxMin = 2, 16, 0) Or
                                   If(Double.IsNaN(_Rel), 0, 32) Or If(_Fahrenheit, 128, 64))
        map(11) = CByte(If(MainProbe = 1, 1, 2) Or If(Input = DeviceInput.Dual, If(MainProbe = 1, 8, 4), 0) Or
                        If(Battery = DeviceBattery.Low, 16, 0) Or If(_Quiet, 32, 0) Or
                        If(_AutoRecord.Enabled, 64, 0) Or If(_Records.Count >= MemoryCapacity, 128, 0))
        map(12) = CByte(1 << _Type)
        map(13) = CByte(If(_Hold, 0, Date.Now.Second Mod 2))
        Return map
    End Function

    Private Sub PutNumber(map As Byte(), at As Integer, celsius As Double, minusBit As Integer)
        Dim value = If(_Fahrenheit, TemperatureValue.CelsiusToFahrenheit(celsius), celsius)
        If Double.IsNaN(value) Then
            For i = 0 To 4 : map(at + i) = &H40 : Next ' "-----": no probe
            Return
        End If
        If value < 0 Then map(10) = map(10) Or CByte(1 << minusBit)
        Dim tenths = CLng(Math.Round(Math.Abs(value) * 10))
        If tenths > 99999 Then
            map(at + 2) = &H3F : map(at + 3) = &H38 ' "OL"
            Return
        End If
        For i = 4 To 0 Step -1
            Dim digit = CInt(tenths Mod 10)
            tenths \= 10
            If i >= 3 OrElse digit <> 0 OrElse tenths > 0 Then map(at + i) = Segments(digit)
        Next
        map(at + 3) = map(at + 3) Or CByte(&H80)
    End Sub
#End Region

#Region " Console commands "
    ''' <summary>
    ''' One typed line: "t1 27.5", "t2 31", "input single|dual", "battery low|normal", "report".
    ''' Returns what to print.
    ''' </summary>
    Public Function Command(line As String) As String
        Dim words = line.Trim().ToLowerInvariant().Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 0 Then Return ""
        Dim value As Double
        SyncLock _Lock
            Select Case words(0)
                Case "t1", "t2"
                    If words.Length <> 2 OrElse Not Double.TryParse(words(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, value) Then Return "usage: " & words(0) & " <°C>"
                    If words(0) = "t1" Then T1 = value Else T2 = value
                    Return String.Format(Globalization.CultureInfo.InvariantCulture, "T1 {0} °C, T2 {1} °C", T1, T2)
                Case "input"
                    If words.Length <> 2 OrElse Not {"single", "dual"}.Contains(words(1)) Then Return "usage: input single|dual"
                    Input = If(words(1) = "single", DeviceInput.Single, DeviceInput.Dual)
                    Return "input " & Input.ToString().ToLowerInvariant()
                Case "battery"
                    If words.Length <> 2 OrElse Not {"low", "normal"}.Contains(words(1)) Then Return "usage: battery low|normal"
                    Battery = If(words(1) = "low", DeviceBattery.Low, DeviceBattery.Normal)
                    Return "battery " & words(1)
                Case "report"
                    If _Client Is Nothing Then Return "no client to report to"
                    Send(_Client, Frame(SOH, CByte(RequestCommand.ReportNowMeasurement), NowDataset().ToProtocol()))
                    Return "-> ReportNowMeasurement sent" & If(_Quiet, " (although in quiet mode)", "")
                Case Else
                    Return "commands: t1 <°C> | t2 <°C> | input single|dual | battery low|normal | report | quit"
            End Select
        End SyncLock
    End Function
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        If _Timer IsNot Nothing Then _Timer.Dispose()
        If _Listener IsNot Nothing Then _Listener.Stop()
        SyncLock _Lock
            If _Client IsNot Nothing Then _Client.Close()
            _Client = Nothing
        End SyncLock
    End Sub
End Class
