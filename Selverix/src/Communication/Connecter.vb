Imports Selverix.Communication.Responses

Namespace Communication
    ''' <summary>
    ''' Searches the serial ports for the device: the prior port first, then the checked ports, or
    ''' every port of the system when none are checked. On each port it sends the request and waits
    ''' for the device information within the request's timeout. The first port that answers stays
    ''' open and the protocol goes online. Runs on the caller's thread by its timer, so the window
    ''' is not blocked.
    ''' </summary>
    Public Class Connecter

#Region "Private Fields"
        Private ReadOnly Protocol As Protocol
        Private ReadOnly CheckedPorts() As String
        Private ReadOnly Request As Requests.Request
        Private ReadOnly Ports As New Queue(Of String)
        Private WithEvents ResponseTimer As New System.Windows.Forms.Timer
#End Region

#Region "Constructor"
        Public Sub New(ByVal protocol As Protocol, ByVal checkedPorts() As String, ByVal request As Requests.Request)
            Me.Protocol = protocol
            Me.CheckedPorts = checkedPorts
            Me.Request = request
        End Sub
#End Region

#Region "Properties"
        Private _Enabled As Boolean
        ''' <summary>
        ''' True while a search is running.
        ''' </summary>
        Public ReadOnly Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
        End Property
#End Region

#Region "Search"
        Public Sub Connect(ByVal priorPort As String)
            Disconnect()
            Ports.Clear()
            Dim candidates = If(CheckedPorts IsNot Nothing AndAlso CheckedPorts.Length > 0, CheckedPorts, System.IO.Ports.SerialPort.GetPortNames())
            If Not String.IsNullOrEmpty(priorPort) Then Ports.Enqueue(priorPort)
            For Each port In candidates
                If Not Ports.Contains(port) Then Ports.Enqueue(port)
            Next
            _Enabled = True
            AddHandlerToProtocol()
            TryNextPort()
        End Sub

        ''' <summary>
        ''' Stops a running search; neither DeviceConnected nor DeviceNotFound is raised.
        ''' </summary>
        Public Sub Disconnect()
            If Not _Enabled Then Exit Sub
            StopSearch()
            Protocol.ClosePort()
        End Sub

        Private Sub StopSearch()
            _Enabled = False
            ResponseTimer.Stop()
            RemoveHandlerFromProtocol()
        End Sub

        Private Sub TryNextPort()
            ResponseTimer.Stop()
            ' Offline clears what the previous port left in the queue.
            Protocol.SetCommunicationStatus(CommunicationStatus.Offline)
            Do While Ports.Count > 0
                Dim port = Ports.Dequeue()
                If Protocol.OpenPort(port) Then
                    Protocol.SendRequest(Request)
                    ResponseTimer.Interval = Request.ResponseTimeOut
                    ResponseTimer.Start()
                    Exit Sub
                End If
            Loop
            StopSearch()
            Protocol.ClosePort()
            RaiseEvent DeviceNotFound(Me, EventArgs.Empty)
        End Sub

        Private Sub ResponseTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ResponseTimer.Tick
            If _Enabled Then TryNextPort()
        End Sub
#End Region

#Region "Handles Protocol"
        Private Sub AddHandlerToProtocol()
            RemoveHandlerFromProtocol()
            AddHandler Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
        End Sub

        Private Sub RemoveHandlerFromProtocol()
            RemoveHandler Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
        End Sub

        Private Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As ResponseEventArgs)
            Dim response = TryCast(e.Response, IDeviceInformationResponse)
            If Not _Enabled OrElse response Is Nothing Then Exit Sub
            StopSearch()
            Protocol.SetCommunicationStatus(CommunicationStatus.Online)
            RaiseEvent DeviceConnected(Me, New ConnecterEventArgs(Protocol.PortName, response.DeviceInformation))
        End Sub
#End Region

#Region "Events"
        Public Event DeviceConnected As EventHandler(Of ConnecterEventArgs)
        Public Event DeviceNotFound As EventHandler
#End Region
    End Class

    Public Class ConnecterEventArgs
        Inherits EventArgs

        Public Sub New(ByVal portName As String, ByVal deviceInformation As Devices.IDeviceInformation)
            Me.PortName = portName
            Me.DeviceInformation = deviceInformation
        End Sub

        Public ReadOnly Property PortName As String
        Public ReadOnly Property DeviceInformation As Devices.IDeviceInformation
    End Class
End Namespace
