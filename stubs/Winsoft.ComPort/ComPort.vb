' STAND-IN for the third-party serial port component Winsoft.ComPort, which no registry serves.
' It carries the bytes over loopback TCP to the meter stand-in (stubs/MeterStandIn). Which COM
' names exist, and the address each goes to, is set by environment variables such as
' COM3=127.0.0.1:47003. Only the members that the project calls are here.
' It also stands in for Windows' list of serial ports: when this component is first used it
' patches System.IO.Ports.SerialPort.GetPortNames (with Harmony) to return the configured COM
' names whose meter stand-in answers at that moment; Mono on Linux would list /dev/tty paths.
' As a serial port, a COM name is open at most once at a time in the process.
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

Namespace Global.Winsoft.ComPort
    Public Enum Parity
        None
        Odd
        Even
        Mark
        Space
    End Enum
    Public Enum DataBits
        Bits4
        Bits5
        Bits6
        Bits7
        Bits8
    End Enum
    Public Enum StopBits
        One
        OneAndHalf
        Two
    End Enum
    Public Enum DtrControl
        Disable
        Enable
        Handshake
    End Enum
    Public Enum RtsControl
        Disable
        Enable
        Handshake
        Toggle
    End Enum
    Public Enum XOnXOffControl
        Disable
        Enable
    End Enum

    Public Class FlowControlSettings
        Public Property Dtr As DtrControl
        Public Property Rts As RtsControl
        Public Property XOnXOff As XOnXOffControl
    End Class

    Public Class ComPort : Implements IDisposable
        Public Property DeviceName As String = ""
        Public Property BaudRate As Integer
        Public Property Parity As Parity
        Public Property DataBits As DataBits
        Public Property StopBits As StopBits
        Public ReadOnly Property FlowControl As New FlowControlSettings

        Public Event RxChar As EventHandler
        Public Event Closed As EventHandler

        ''' <summary>How long a port-list probe waits (a refused loopback connection fails at once).</summary>
        Private Const ProbeTimeout As Integer = 200
        Private Const OpenTimeout As Integer = 1000

        Private _Client As TcpClient
        Private _Context As SynchronizationContext
        Private ReadOnly _Input As New List(Of Byte)
        Private ReadOnly _Lock As New Object
        Private _Name As String
        ''' <summary>The COM names open in this process.</summary>
        Private Shared ReadOnly OpenNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Patches SerialPort.GetPortNames once, when this component is first used: the program
        ''' creates its ComPort (with its Meter) before it asks for the port list.
        ''' </summary>
        Shared Sub New()
            Try
                Dim original = GetType(IO.Ports.SerialPort).GetMethod("GetPortNames", BindingFlags.Public Or BindingFlags.Static)
                Dim prefix = GetType(ComPort).GetMethod(NameOf(GetPortNamesPrefix), BindingFlags.NonPublic Or BindingFlags.Static)
                Call New HarmonyLib.Harmony("Winsoft.ComPort.StandIn").Patch(original, New HarmonyLib.HarmonyMethod(prefix))
            Catch ex As Exception
                Console.Error.WriteLine("Winsoft.ComPort stand-in: SerialPort.GetPortNames not patched: " & ex.Message)
            End Try
        End Sub

        ''' <summary>Runs instead of SerialPort.GetPortNames.</summary>
        Private Shared Function GetPortNamesPrefix(ByRef __result As String()) As Boolean
            __result = AnsweringPorts()
            Return False
        End Function

        Public ReadOnly Property Active As Boolean
            Get
                Return _Client IsNot Nothing
            End Get
        End Property

        ''' <summary>The configured COM names (environment variables COMn=host:port).</summary>
        Public Shared Function ConfiguredPorts() As Dictionary(Of String, String)
            Dim ports As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each entry As DictionaryEntry In Environment.GetEnvironmentVariables()
                Dim name = CStr(entry.Key)
                If Text.RegularExpressions.Regex.IsMatch(name, "^COM\d+$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    ports(name.ToUpperInvariant()) = CStr(entry.Value)
                End If
            Next
            Return ports
        End Function

        Private Shared Function Connect(ByVal address As String, ByVal timeout As Integer) As TcpClient
            Dim client As TcpClient = Nothing
            Try
                Dim colon = address.LastIndexOf(":"c)
                Dim host = address.Substring(0, colon).Trim()
                Dim port = CInt(address.Substring(colon + 1))
                client = New TcpClient()
                If Not client.ConnectAsync(host, port).Wait(timeout) Then Throw New TimeoutException()
                client.NoDelay = True
                Return client
            Catch
                If client IsNot Nothing Then client.Close()
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The configured COM names whose meter stand-in answers now (connect, then close at once).
        ''' </summary>
        Public Shared Function AnsweringPorts() As String()
            Dim names As New List(Of String)
            For Each port In ConfiguredPorts()
                Dim client = Connect(port.Value, ProbeTimeout)
                If client IsNot Nothing Then
                    names.Add(port.Key)
                    client.Close()
                End If
            Next
            names.Sort(StringComparer.Ordinal)
            Return names.ToArray()
        End Function

        ''' <summary>
        ''' Throws, leaving Active False, when the name is unknown, already open or nothing answers.
        ''' </summary>
        Public Sub Open()
            If Active Then Exit Sub
            Dim name = DeviceName.Substring(DeviceName.LastIndexOf("\"c) + 1)
            Dim address As String = Nothing
            If Not ConfiguredPorts().TryGetValue(name, address) Then Throw New IO.IOException("No such port: " & name)
            SyncLock OpenNames
                If Not OpenNames.Add(name) Then Throw New IO.IOException("Port in use: " & name)
            End SyncLock
            Dim client = Connect(address, OpenTimeout)
            If client Is Nothing Then
                Release(name)
                Throw New IO.IOException("Nothing answers at " & name)
            End If
            _Name = name
            _Context = SynchronizationContext.Current
            SyncLock _Lock
                _Input.Clear()
            End SyncLock
            _Client = client
            Dim reader As New Thread(Sub() ReadLoop(client)) With {.IsBackground = True, .Name = "ComPort " & name}
            reader.Start()
        End Sub

        Private Sub ReadLoop(ByVal client As TcpClient)
            Dim buffer(255) As Byte
            Try
                Dim stream = client.GetStream()
                Do
                    Dim n = stream.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    SyncLock _Lock
                        _Input.AddRange(buffer.Take(n))
                    End SyncLock
                    Raise(Sub() RaiseEvent RxChar(Me, EventArgs.Empty))
                Loop
            Catch
            End Try
            ' The meter went away unless this port was closed on purpose.
            If Interlocked.CompareExchange(_Client, Nothing, client) Is client Then
                client.Close()
                Release(_Name)
                Raise(Sub() RaiseEvent Closed(Me, EventArgs.Empty))
            End If
        End Sub

        ''' <summary>Raises on the opening thread's SynchronizationContext, when it had one.</summary>
        Private Sub Raise(ByVal action As Action)
            Dim context = _Context
            If context IsNot Nothing Then
                context.Post(Sub(state) action(), Nothing)
            Else
                action()
            End If
        End Sub

        Public Sub Close()
            Dim client = Interlocked.Exchange(_Client, Nothing)
            If client IsNot Nothing Then
                client.Close()
                Release(_Name)
            End If
        End Sub

        Private Shared Sub Release(ByVal name As String)
            SyncLock OpenNames
                OpenNames.Remove(name)
            End SyncLock
        End Sub

        Public ReadOnly Property InputCount As Integer
            Get
                If Not Active Then Throw New InvalidOperationException("Port closed")
                SyncLock _Lock
                    Return _Input.Count
                End SyncLock
            End Get
        End Property

        Public Function ReadBytes(ByVal count As Integer) As Byte()
            SyncLock _Lock
                count = Math.Min(count, _Input.Count)
                Dim result = _Input.GetRange(0, count).ToArray()
                _Input.RemoveRange(0, count)
                Return result
            End SyncLock
        End Function

        Public Sub WriteBytes(ByVal bytes As Byte())
            Dim client = _Client
            If client Is Nothing Then Throw New InvalidOperationException("Port closed")
            client.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class
End Namespace
