' Wraps a serial port into a request/acknowledge protocol endpoint that tracks whether the device
' link is online. Incoming bytes are pushed into a single shared Response parser, whose ACK, NAK,
' CAN and request events come back here and are matched against the request in flight held by
' RequestQueue. ACKs advance the queue, while NAKs, timeouts and port closure feed an error
' counter that can drop the link offline. Going offline always resets the parser, the queue and
' the counter. Subclasses override the On* hooks and MaxCommunicationError to change how these
' events are raised.
Namespace Communication
Public Class Protocol
    Implements IProtocol
    Implements IDisposable
    ''' <summary>
    ''' Device address given to the constructor; nothing in this class changes it afterwards, and it
    ''' defaults to 0 when the shorter constructors are used.
    ''' </summary>
    Private _ID As Integer

    ''' <summary>
    ''' Resets the three pieces of session state together: the parser's buffer, any queued or
    ''' in-flight requests, and the error streak. It runs on every request to go offline, including
    ''' repeated ones.
    ''' </summary>
    Protected Sub Initialize()
        _Response.Initialize()
        RequestQueue.Clear()
        _CommunicationErrorCount = 0
    End Sub

    ''' <summary>
    ''' Chains to the full constructor with device ID 0 and broadcast ID -1.
    ''' </summary>
    Public Sub New()
        MyClass.New(New Responses.Response())
    End Sub
    Public Sub New(ByVal response As Responses.Response)
        MyClass.New(0, -1, response)
    End Sub
    ''' <summary>
    ''' The port must exist before its handlers are attached. The queue is built with this instance
    ''' as its owner before the response parser is stored, so the parser handlers are wired last.
    ''' </summary>
    Public Sub New(ByVal deviceID As Integer, ByVal broadCastDeviceID As Integer, ByVal response As Responses.Response)
        _ID = deviceID
        SerialPort = New Winsoft.ComPort.ComPort()
        AddHandlerToSerialPort()
        RequestQueue = New RequestQueue(Me, broadCastDeviceID)
        AddHandlerToRequestQueue()
        _Response = response
        AddHandlerToResponse()
    End Sub
    Public ReadOnly Property BroadCastID As Integer
        Get
            Return RequestQueue.BroadCastID
        End Get
    End Property
    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property

    ''' <summary>
    ''' Base protocol reports 0; subclasses for specific devices override it.
    ''' </summary>
    Public Overridable ReadOnly Property ProductID() As Integer Implements IProtocol.ProductID
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The in-flight request has been answered, so waiting stops, the error streak ends, and the
    ''' queue is asked to send its next request.
    ''' </summary>
    Protected Sub ReceivedACK()
        RequestQueue.StopWaitingResponse()
        _CommunicationErrorCount = 0
        RequestQueue.SendRequest()
    End Sub

    Protected Overridable Sub OnCommunicationError()
        RaiseEvent CommunicationError(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnOnline()
        RaiseEvent Online(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnOffline()
        RaiseEvent Offline(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnReceivedNAK()
        RaiseEvent ReceivedNAK(Me, EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnReceivedCAN()
        RaiseEvent ReceivedCAN(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The ACK is built from the shared parser's current Command, not from the response argument,
    ''' and it is sent before handlers run.
    ''' </summary>
    Protected Overridable Sub OnReceivedRequest(ByVal response As Responses.Response)
        SendACK(_Response.Command)
        RaiseEvent ReceivedRequest(Me, New ReceiverEventArgs(response))
    End Sub

    ''' <summary>
    ''' A handler can set Cancel to keep the queue waiting; otherwise ReceivedACK advances to the
    ''' next request.
    ''' </summary>
    Protected Overridable Sub OnReceivedResponse(ByVal response As Responses.Response)
        Dim e As New ReceiverEventArgs(response)
        RaiseEvent ReceivedResponse(Me, e)
        If Not e.Cancel Then
            ReceivedACK()
        End If
    End Sub
    ''' <summary>
    ''' Each of these hooks raises its event only for a non-null response, so overriding code can
    ''' pass Nothing to suppress the event.
    ''' </summary>
    Protected Overridable Sub OnReportNowMeasurement(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ReportNowMeasurement(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnReportDisplayData(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ReportDisplayData(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseNowMeasurement(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseNowMeasurement(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseDisplayData(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseDisplayData(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseControlQuietMode(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseControlQuietMode(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseDeviceInformation(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseDeviceInformation(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseGetDateTime(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseGetDateTime(Me, New Responses.ResponseEventArgs(response))
    End Sub
    Protected Overridable Sub OnResponseSetDateTime(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseSetDateTime(Me, New Responses.ResponseEventArgs(response))
    End Sub
    Protected Overridable Sub OnResponseEraseMeasurements(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseEraseMeasurements(Me, New Responses.ResponseEventArgs(response))
    End Sub
    Protected Overridable Sub OnResponseReadMeasurements(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseReadMeasurements(Me, New Responses.ResponseEventArgs(response))
    End Sub
    Protected Overridable Sub OnResponseSaveMeasurements(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseSaveMeasurements(Me, New Responses.ResponseEventArgs(response))
    End Sub

    '警報設定を取得
    Protected Overridable Sub OnResponseGetAlarmSettings(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseGetAlarmSetting(Me, New Responses.ResponseEventArgs(response))
    End Sub
    '警報設定を行う
    Protected Overridable Sub OnResponseSetAlarmSettings(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseSetAlarmSetting(Me, New Responses.ResponseEventArgs(response))
    End Sub

    '測定値補正を取得
    Protected Overridable Sub OnResponseGetOffsetSettings(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseGetOffsetSettings(Me, New Responses.ResponseEventArgs(response))
    End Sub
    '測定値補正を行う
    Protected Overridable Sub OnResponseSetOffsetSettings(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseSetOffsetSettings(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Protected Overridable Sub OnResponseSendKeyStatus(ByVal response As Responses.Response)
        If response IsNot Nothing Then RaiseEvent ResponseSendKeyStatus(Me, New Responses.ResponseEventArgs(response))
    End Sub

    Public Event CommunicationError As EventHandler Implements IProtocol.CommunicationError
    Public Event Online As EventHandler Implements IProtocol.Online
    Public Event Offline As EventHandler Implements IProtocol.Offline
    Public Event ReceivedNAK As EventHandler Implements IProtocol.ReceivedNAK
    Public Event ReceivedCAN As EventHandler Implements IProtocol.ReceivedCAN
    Public Event ReceivedRequest As EventHandler(Of ReceiverEventArgs) Implements IProtocol.ReceivedRequest
    Public Event ReceivedResponse As EventHandler(Of ReceiverEventArgs) Implements IProtocol.ReceivedResponse
    Public Event ReportNowMeasurement As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ReportDisplayData As EventHandler(Of Responses.ResponseEventArgs)

    Public Event ResponseNowMeasurement As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseDisplayData As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseControlQuietMode As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseDeviceInformation As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseGetDateTime As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseSetDateTime As EventHandler(Of Responses.ResponseEventArgs)
    Public Event ResponseEraseMeasurements As EventHandler(Of Responses.ResponseEventArgs)                 '履歴データの削除
    Public Event ResponseReadMeasurements As EventHandler(Of Responses.ResponseEventArgs)                 '履歴データの読み込み
    Public Event ResponseSaveMeasurements As EventHandler(Of Responses.ResponseEventArgs)                 '履歴データの保存
    Public Event ResponseGetAlarmSetting As EventHandler(Of Responses.ResponseEventArgs)                  '警報設定を取得
    Public Event ResponseSetAlarmSetting As EventHandler(Of Responses.ResponseEventArgs)                  '警報設定を行う
    Public Event ResponseGetOffsetSettings As EventHandler(Of Responses.ResponseEventArgs)                '測定値補正を取得
    Public Event ResponseSetOffsetSettings As EventHandler(Of Responses.ResponseEventArgs)                '測定値補正を行う
    Public Event ResponseSendKeyStatus As EventHandler(Of Responses.ResponseEventArgs)                '測定情報の表示


#Region "PortName"
    ''' <summary>
    ''' Strips everything before "COM", so a stored device name of "\\.\COM12" reads back as
    ''' "COM12".
    ''' </summary>
    Public Property PortName() As String
        Get
            Return SerialPort.DeviceName.Substring(SerialPort.DeviceName.IndexOf("COM"))
        End Get
        Set(ByVal value As String)
            ' The Windows device-namespace prefix is added so that names such as COM10 and above
            ' can be opened.
            SerialPort.DeviceName = "\\.\" & value
        End Set
    End Property

    Public ReadOnly Property IsPortOpened() As Boolean
        Get
            Return SerialPort.Active
        End Get
    End Property

    ''' <summary>
    ''' Any open port is closed first, then the method waits 300 ms before opening the new one.
    ''' Exceptions are swallowed, so the only signal of failure is the returned open state.
    ''' </summary>
    Public Function OpenPort(ByVal newPortName As String) As Boolean
        Try
            ClosePort()
            System.Threading.Thread.Sleep(300)
            Me.PortName = newPortName
            SerialPort.Open()
        Catch ex As Exception
        End Try
        Return IsPortOpened
    End Function

    Public Sub ClosePort()
        Try
            If IsPortOpened Then SerialPort.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' A failing read of the input count closes the port, which raises Closed and so takes the link
    ''' offline, and then reports 0 bytes.
    ''' </summary>
    Public ReadOnly Property BytesToRead() As Integer
        Get
            Try
                Return SerialPort.InputCount
            Catch ex As Exception
                ClosePort()
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns False instead of throwing when the port write fails.
    ''' </summary>
    Public Function Write(ByVal value() As Byte) As Boolean
        Try
            SerialPort.WriteBytes(value)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing when the port read fails.
    ''' </summary>
    Public Function Read(ByVal count As Integer) As Byte()
        Try
            Return SerialPort.ReadBytes(count)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Handlers are removed before they are added, so calling this again does not attach duplicate
    ''' subscriptions.
    ''' </summary>
    Private Sub AddHandlerToSerialPort()
        RemoveHandlerFromSerialPort()
        If SerialPort IsNot Nothing Then
            AddHandler Me.SerialPort.Closed, AddressOf SerialPort_Closed
            AddHandler Me.SerialPort.RxChar, AddressOf SerialPort_RxChar
        End If
    End Sub
    Private Sub RemoveHandlerFromSerialPort()
        If SerialPort IsNot Nothing Then
            RemoveHandler Me.SerialPort.Closed, AddressOf SerialPort_Closed
            RemoveHandler Me.SerialPort.RxChar, AddressOf SerialPort_RxChar
        End If
    End Sub

    ''' <summary>
    ''' Any port closure, including ClosePort and a failing BytesToRead, takes the link offline and
    ''' resets session state.
    ''' </summary>
    Private Sub SerialPort_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
        SetCommunicationStatus(CommunicationStatus.Offline)
    End Sub

    ''' <summary>
    ''' Whatever bytes are waiting are handed to the shared parser, which raises the ACK, NAK, CAN
    ''' or request events handled below.
    ''' </summary>
    Private Sub SerialPort_RxChar(ByVal sender As Object, ByVal e As System.EventArgs)
        If BytesToRead > 0 Then
            _Response.Write(Read(BytesToRead))
        End If
    End Sub

    ''' <summary>
    ''' While offline this reports 0, so in AddCommunicationError the first error already reaches
    ''' the limit. That error raises CommunicationError but not Offline again, because the link is
    ''' already offline.
    ''' </summary>
    Protected Overridable Property MaxCommunicationError As Integer
        Get
            If IsOnline = False Then Return 0
            Return _MaxCommunicationError
        End Get
        Set(ByVal value As Integer)
            _MaxCommunicationError = value
        End Set
    End Property
    ''' <summary>
    ''' Default limit: with 3, the first two consecutive errors are only counted and the third takes
    ''' the link offline.
    ''' </summary>
    Private _MaxCommunicationError As Integer = 3
    Private _CommunicationStatus As CommunicationStatus

    Public ReadOnly Property IsOnline As Boolean Implements IProtocol.IsOnline
        Get
            Return CommunicationStatus = CommunicationStatus.Online
        End Get
    End Property
    ''' <summary>
    ''' A missing or closed port always reads as Offline, whatever the stored status says.
    ''' </summary>
    Public ReadOnly Property CommunicationStatus As CommunicationStatus Implements IProtocol.CommunicationStatus
        Get
            If SerialPort Is Nothing OrElse IsPortOpened = False Then Return Selverix.Communication.CommunicationStatus.Offline
            Return _CommunicationStatus
        End Get
    End Property
    Private ReadOnly Property CommunicationErrorCount As Integer
        Get
            Return _CommunicationErrorCount
        End Get
    End Property
    Private _CommunicationErrorCount As Integer

    ''' <summary>
    ''' Offline always reinitializes the session but raises Offline only on a real transition.
    ''' Online resets the error streak and raises Online only on a transition. Any other value
    ''' leaves everything unchanged.
    ''' </summary>
    Public Overridable Sub SetCommunicationStatus(ByVal value As CommunicationStatus) Implements IProtocol.SetCommunicationStatus
        Select Case value
            Case CommunicationStatus.Offline
                Initialize()
                If _CommunicationStatus <> CommunicationStatus.Offline Then
                    _CommunicationStatus = CommunicationStatus.Offline
                    OnOffline()
                End If
            Case CommunicationStatus.Online
                If _CommunicationStatus <> CommunicationStatus.Online Then
                    _CommunicationStatus = CommunicationStatus.Online
                    _CommunicationErrorCount = 0
                    OnOnline()
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Counts consecutive errors. On reaching the limit, the count is reset and the link goes
    ''' offline before CommunicationError is raised, so handlers of that event already see IsOnline
    ''' as False.
    ''' </summary>
    Public Overridable Sub AddCommunicationError()
        _CommunicationErrorCount += 1
        If _CommunicationErrorCount >= MaxCommunicationError Then
            _CommunicationErrorCount = 0
            SetCommunicationStatus(CommunicationStatus.Offline)
            OnCommunicationError()
        End If
    End Sub
    Private _Response As Responses.Response
    ''' <summary>
    ''' Handlers are removed first so repeated wiring cannot double-subscribe to the parser.
    ''' </summary>
    Private Sub AddHandlerToResponse()
        RemoveHandlerFromResponse()
        If _Response IsNot Nothing Then
            AddHandler _Response.ReceivedRequest, AddressOf Response_ReceiveRequest
            AddHandler _Response.ReceivedACK, AddressOf Response_ReceiveACK
            AddHandler _Response.ReceivedNAK, AddressOf Response_ReceiveNAK
            AddHandler _Response.ReceivedCAN, AddressOf Response_ReceiveCAN

        End If
    End Sub
    Private Sub RemoveHandlerFromResponse()
        If _Response IsNot Nothing Then
            RemoveHandler _Response.ReceivedRequest, AddressOf Response_ReceiveRequest
            RemoveHandler _Response.ReceivedACK, AddressOf Response_ReceiveACK
            RemoveHandler _Response.ReceivedNAK, AddressOf Response_ReceiveNAK
            RemoveHandler _Response.ReceivedCAN, AddressOf Response_ReceiveCAN
        End If
    End Sub

    ''' <summary>
    ''' The ACK is accepted only when its device ID and command match the request in flight. The
    ''' matching request is attached to the parser before Clone is called, so handlers receive the
    ''' object returned by Clone rather than the shared parser that keeps receiving bytes.
    ''' </summary>
    Private Sub Response_ReceiveACK(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsSendingRequest(_Response.ID, _Response.Command) Then
            _Response.Request = RequestQueue.RequestNow
            OnReceivedResponse(DirectCast(_Response.Clone(), Responses.Response))
        End If
    End Sub
    ''' <summary>
    ''' A matching NAK is reported but neither stops the wait nor advances the queue here.
    ''' </summary>
    Private Sub Response_ReceiveNAK(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsSendingRequest(_Response.ID, _Response.Command) Then
            _Response.Request = RequestQueue.RequestNow
            OnReceivedNAK()
        End If
    End Sub
    ''' <summary>
    ''' A matching CAN is handled like a NAK: it is reported, and the queue is left waiting.
    ''' </summary>
    Private Sub Response_ReceiveCAN(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsSendingRequest(_Response.ID, _Response.Command) Then
            _Response.Request = RequestQueue.RequestNow
            OnReceivedCAN()
        End If
    End Sub
    ''' <summary>
    ''' An unsolicited request from the device is not matched against the queue; it is passed on as
    ''' the object returned by Clone.
    ''' </summary>
    Private Sub Response_ReceiveRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        OnReceivedRequest(DirectCast(_Response.Clone(), Responses.Response))
    End Sub

    Public ReadOnly Property IsWaitingResponse As Boolean
        Get
            Return RequestQueue.IsWaitingResponse
        End Get
    End Property

    ''' <summary>
    ''' Both overloads delegate to the queue's check of the request currently in flight; the
    ''' two-argument form also matches the device ID.
    ''' </summary>
    Public Function IsSendingRequest(ByVal command As Integer) As Boolean
        Return RequestQueue.IsSendingRequest(command)
    End Function
    Public Function IsSendingRequest(ByVal deviceID As Integer, ByVal command As Integer) As Boolean
        Return RequestQueue.IsSendingRequest(deviceID, command)
    End Function

    ''' <summary>
    ''' Requests go through the queue, which decides when they are actually written.
    ''' </summary>
    Public Sub SendRequest(ByVal request As Communication.Requests.Request)
        RequestQueue.SendRequest(request)
    End Sub

    Protected Sub SendACK(ByVal command As Integer)
        ' Sending an ACK ends the current error streak.
        _CommunicationErrorCount = 0
        ' Packet layout is control byte (ACK), command, a zero byte, then the CRC slot. The
        ' command is converted to Byte, so it must lie in 0 to 255.
        Dim packet() As Byte = {StartIdentifier.ACK, CType(command, Byte), 0, 0}
        ' The CRC is computed over the bytes before the last position and stored in that final
        ' byte.
        packet(packet.Length - 1) = Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length - 1)
        Write(packet)
    End Sub
    ''' <summary>
    ''' Nothing is sent while offline. Each NAK also counts as an error, and if that error takes the
    ''' link offline no NAK is written; with the default limit of 3, the third consecutive NAK call
    ''' writes nothing.
    ''' </summary>
    Protected Sub SendNAK(ByVal command As Integer)
        If IsOnline = False Then Exit Sub
        AddCommunicationError()
        If IsOnline = False Then Exit Sub
        ' Same four-byte layout as the ACK, with NAK as the control byte.
        Dim packet() As Byte = {StartIdentifier.NAK, CType(command, Byte), 0, 0}
        packet(packet.Length - 1) = Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(packet, packet.Length - 1)
        Write(packet)
    End Sub

    ''' <summary>
    ''' Owns request ordering, the in-flight request and the response timeout; it is created with
    ''' this instance and the broadcast ID.
    ''' </summary>
    Private RequestQueue As RequestQueue
    Private Sub AddHandlerToRequestQueue()
        RemoveHandlerFromRequestQueue()
        If RequestQueue IsNot Nothing Then AddHandler RequestQueue.ResponseTimeout, AddressOf RequestQueue_ResponseTimeout
    End Sub
    Private Sub RemoveHandlerFromRequestQueue()
        If RequestQueue IsNot Nothing Then RemoveHandler RequestQueue.ResponseTimeout, AddressOf RequestQueue_ResponseTimeout
    End Sub
    ''' <summary>
    ''' Each timeout counts as an error, and a resend is requested only while still online. With the
    ''' default limit, the third consecutive timeout drops the link and the request is not resent.
    ''' </summary>
    Private Sub RequestQueue_ResponseTimeout(ByVal sender As Object, ByVal e As ResponseTimeOutEventArgs)
        Dim queue As RequestQueue = TryCast(sender, RequestQueue)
        If queue IsNot Nothing Then
            AddCommunicationError()
            e.ResendRequest = IsOnline
        End If
    End Sub

    ''' <summary>
    ''' Protected so subclasses can use the port directly; this class also replaces it with Nothing
    ''' on dispose.
    ''' </summary>
    Protected SerialPort As Winsoft.ComPort.ComPort

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するために使用されます

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Handlers are detached even when not disposing, so parser, queue and port events can no
        ' longer call back into this object. The owned objects are disposed only when disposing is
        ' True.
        If Not Me.disposedValue Then
            RemoveHandlerFromRequestQueue()
            RemoveHandlerFromSerialPort()
            RemoveHandlerFromResponse()
            If disposing Then
                RequestQueue.Dispose()
                SerialPort.Dispose()
                _Response.Dispose()
            End If
            RequestQueue = Nothing
            SerialPort = Nothing
            _Response = Nothing
        End If
        ' Set after the first pass, so later calls do nothing.
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
End Namespace
