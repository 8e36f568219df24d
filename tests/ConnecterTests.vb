Imports System.Net
Imports System.Net.Sockets
Imports Selverix.Communication
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Xunit

''' <summary>
''' The project's Connecter searches the checked ports for the meter as MainForm.ConnectDevice
''' does: a Connecter over the meter's Protocol with a device-information request, then Connect.
''' </summary>
Public Class ConnecterTests
    ''' <summary>A COM name configured to a loopback port nothing listens on.</summary>
    Private Shared Function DeadPort() As String
        ' Port 0 lets the system choose a free port. Stopping the listener at once leaves that
        ' port closed, so a connection to it is refused and ComPort's connect gives up without
        ' waiting.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        ' Naming the COM after the TCP port keeps names from separate calls apart. The value uses
        ' the host:port form that ComPort splits at the last colon.
        Environment.SetEnvironmentVariable("COM" & port, "127.0.0.1:" & port)
        Return "COM" & port
    End Function

    ''' <summary>Runs one search over the checked ports on a forms thread and hands its outcome to check.</summary>
    Private Shared Sub Search(ByVal checkedPorts() As String, ByVal check As Action(Of Selverix.Devices.Communication.Protocol, Connecter, ConnecterEventArgs, Boolean))
        OnFormsThread(Sub()
                          Using protocol As New Selverix.Devices.Communication.Protocol()
                              ' This request is what the Connecter sends on each port to recognise
                              ' the meter.
                              Dim connecter As New Connecter(protocol, checkedPorts, New Request(RequestCommand.RetrieveDeviceInformation))
                              Dim found As ConnecterEventArgs = Nothing, notFound As Boolean
                              AddHandler connecter.DeviceConnected, Sub(s, e) found = e
                              AddHandler connecter.DeviceNotFound, Sub(s, e) notFound = True
                              connecter.Connect("")
                              ' 15000 ms leaves room for every checked port to be tried and to
                              ' time out.
                              Assert.True(PumpUntil(Function() found IsNot Nothing OrElse notFound, 15000), "the search did not end")
                              ' A condition that never holds makes PumpUntil run the full 300 ms,
                              ' so an event that arrives late still reaches found or notFound
                              ' before check runs.
                              PumpUntil(Function() False, 300) ' late events must not change the outcome
                              check(protocol, connecter, found, notFound)
                          End Using
                      End Sub)
    End Sub

    <Fact>
    Public Sub FindsTheMeterOnTheSecondCheckedPortAndStaysOnline()
        Dim records = Harness.Records(7)
        ' The dead port is listed first, so the search has to move past a refused port before it
        ' reaches the meter.
        Dim meterPort As String = Nothing, deadCom = DeadPort()
        Dim meter = StartMeter(records, meterPort)
        Try
            Search({deadCom, meterPort},
                   Sub(protocol, connecter, found, notFound)
                       Assert.False(notFound)
                       Assert.NotNull(found)
                       Assert.Equal(meterPort, found.PortName)
                       ' Seven records make TotalUsedMemory a nonzero count that could only come
                       ' from the meter's reply.
                       Assert.Equal(records.Count, found.DeviceInformation.TotalUsedMemory)
                       Assert.True(protocol.IsPortOpened)
                       Assert.Equal(meterPort, protocol.PortName)
                       Assert.True(protocol.IsOnline)
                       ' Enabled is False once the search is over.
                       Assert.False(connecter.Enabled)
                   End Sub)
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(meterPort, Nothing)
            Environment.SetEnvironmentVariable(deadCom, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub ReportsNotFoundWhenNoMeterAnswers()
        ' One port refuses the connection, the other accepts it but never answers.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        ' The listener accepts connections into its backlog but never reads or writes, so the
        ' device-information request gets no answer.
        silent.Start()
        Dim silentCom = "COM" & CType(silent.LocalEndpoint, IPEndPoint).Port, deadCom = DeadPort()
        ' LocalEndpoint.ToString() gives the address in host:port form, which is the form ComPort
        ' expects.
        Environment.SetEnvironmentVariable(silentCom, silent.LocalEndpoint.ToString())
        Try
            Search({deadCom, silentCom},
                   Sub(protocol, connecter, found, notFound)
                       Assert.True(notFound)
                       Assert.Null(found)
                       ' After no port answers, the protocol must leave no port open.
                       Assert.False(protocol.IsPortOpened)
                       Assert.False(protocol.IsOnline)
                       Assert.False(connecter.Enabled)
                   End Sub)
            ' Pending is True only when a connection is waiting in the backlog, which shows that
            ' the search went on past the refused port.
            Assert.True(silent.Pending(), "the silent port was not tried")
        Finally
            silent.Stop()
            Environment.SetEnvironmentVariable(silentCom, Nothing)
            Environment.SetEnvironmentVariable(deadCom, Nothing)
        End Try
    End Sub
End Class
