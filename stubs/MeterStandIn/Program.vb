' STAND-IN for the meter device: the command line around StandInMeter.vb. Start it, then start
' the program with COMn=<address> so that the Winsoft.ComPort stand-in reaches it, e.g.
'   mono MeterStandIn.exe --port 47003 --log records.csv --t1 25.3 --t2 30.1 --input dual
'   COM3=127.0.0.1:47003 mono SelverixDevicesMeasurements.exe
' Lines typed on its standard input change it while it runs: "t1 27.5", "t2 31",
' "input single", "battery low", "report" (one unrequested now-measurement report), "quit".
Imports System.Globalization
Imports Selverix.Devices

Module Program
    Function Main(args As String()) As Integer
        Dim port = 47003, log As String = Nothing, t1 = 25.0, t2 = 25.0, input = DeviceInput.Dual
        Try
            For i = 0 To args.Length - 1 Step 2
                Dim value = args(i + 1)
                Select Case args(i)
                    Case "--port" : port = Integer.Parse(value, CultureInfo.InvariantCulture)
                    Case "--log" : log = value
                    Case "--t1" : t1 = Double.Parse(value, CultureInfo.InvariantCulture)
                    Case "--t2" : t2 = Double.Parse(value, CultureInfo.InvariantCulture)
                    Case "--input" : input = CType([Enum].Parse(GetType(DeviceInput), value, True), DeviceInput)
                    Case Else : Throw New ArgumentException(args(i))
                End Select
            Next
        Catch ex As Exception
            Console.Error.WriteLine("usage: MeterStandIn.exe [--port 47003] [--log records.csv] [--t1 25.0] [--t2 25.0] [--input single|dual]")
            Return 2
        End Try

        Dim records = If(log Is Nothing, New List(Of Measurements.MeasuredDataset), StandInMeter.LoadLog(log))
        Using meter As New StandInMeter(records) With {.T1 = t1, .T2 = t2, .Input = input}
            meter.Start(port)
            Console.WriteLine("meter stand-in listening on {0}, {1} records{2}", meter.Address, meter.RecordCount, If(log Is Nothing, "", " from " & log))
            Do
                Dim line = Console.ReadLine()
                If line Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite) ' no console: run until killed
                If line.Trim().ToLowerInvariant() = "quit" Then Exit Do
                Dim answer = meter.Command(line)
                If answer <> "" Then Console.WriteLine(answer)
            Loop
        End Using
        Return 0
    End Function
End Module
