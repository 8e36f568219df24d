' Sends requests through a Protocol so that at most one at a time waits for a response.
' SendRequest(request) writes the request at once when nothing is pending and the queue is empty.
' Otherwise it appends the request and starts a Windows Forms polling timer, whose Tick sends the
' head of the queue once the current request stops waiting. The request in flight starts a
' one-shot System.Timers.Timer set to its ResponseTimeOut. When that timer elapses,
' ResponseTimeout is raised and the request is resent unless a handler clears ResendRequest.
' SyncResponseTimer is shared between the timer thread and StopWaitingResponse, so a stop waits
' until a running timeout handler has finished.
Imports System.Threading

Namespace Communication
    Public Class RequestQueue
        Implements IDisposable

        ''' <summary>
        ''' Holds only the requests not yet written. Index 0 is always the next one sent, and the
        ''' request in flight lives in _RequestNow instead.
        ''' </summary>
        Private Queue As New List(Of Requests.Request)
        Private Protocol As Protocol
        Private _RequestNow As Requests.Request
        ''' <summary>
        ''' Acts as a wildcard ID in CompareRequest.
        ''' </summary>
        Private _BroadCastID As Integer
        ''' <summary>
        ''' Enabled only between StartWaitingResponse and either a stop or the single elapse, so
        ''' IsWaitingResponse reads its state directly from this timer.
        ''' </summary>
        Private WithEvents WaitResponseTimer As New System.Timers.Timer
        ''' <summary>
        ''' 0 means free, 1 means the timeout handler is running, and -1 means StopWaitingResponse
        ''' has claimed it.
        ''' </summary>
        Private SyncResponseTimer As Integer = 0
        ''' <summary>
        ''' The thread running the timeout handler, while it runs.
        ''' </summary>
        Private ResponseTimeoutThread As Thread
        Public Event ResponseTimeout As EventHandler(Of ResponseTimeOutEventArgs)
        ''' <summary>
        ''' Its Interval is left at the default of 100 ms. Tick runs on the message loop of the
        ''' thread that created the timer.
        ''' </summary>
        Private WithEvents PollingRequestTimer As New System.Windows.Forms.Timer

        Public Sub New(ByVal protocol As Protocol, ByVal broadCastID As Integer)
            Me.Protocol = protocol
            _BroadCastID = broadCastID
        End Sub

        Public ReadOnly Property RequestNow() As Requests.Request
            Get
                Return _RequestNow
            End Get
        End Property

#Region " Queue "
        Private ReadOnly Property Count() As Integer
            Get
                If Queue Is Nothing Then
                    Return 0
                Else
                    Return Queue.Count
                End If
            End Get
        End Property

        Public Overridable ReadOnly Property BroadCastID() As Integer
            Get
                Return _BroadCastID
            End Get
        End Property

        Public Function IsSendingRequest(ByVal command As Integer) As Boolean
            Return IsSendingRequest(_BroadCastID, command)
        End Function

        ''' <summary>
        ''' Returns True if a queued request matches, or if the request in flight matches and its
        ''' timer is still running.
        ''' </summary>
        Public Function IsSendingRequest(ByVal id As Integer, ByVal command As Integer) As Boolean
            For Each r As Requests.Request In Queue
                If CompareRequest(r, id, command) Then
                    Return True
                End If
            Next
            ' The And-Also check means RequestNow, which may be Nothing, is only read while a
            ' response is awaited.
            If Me.IsWaitingResponse AndAlso (CompareRequest(Me.RequestNow, id, command)) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' The command must match, and then any wildcard match is enough. With _BroadCastID 0,
        ''' querying id 0 matches every request with that command, and a request stored with ID 0
        ''' matches any queried id.
        ''' </summary>
        Private Function CompareRequest(ByVal r As Requests.Request, ByVal id As Integer, ByVal command As Integer) As Boolean
            If r.Command = command Then
                If _BroadCastID = id OrElse _
                    (r.ID = _BroadCastID) OrElse _
                    (r.ID = id) Then
                    Return True
                End If
            End If
            Return False
        End Function

        Private Sub SetRequestNow(ByVal value As Requests.Request)
            ' A running timeout handler finishes with the request it timed out before this one
            ' replaces it.
            StopWaitingResponse()
            ' A timeout of 0 means no response is awaited. The request was already written, so it
            ' is dropped here and the next queued request can go out on the following tick.
            If (Not value Is Nothing) AndAlso _
               value.ResponseTimeOut = 0 Then
                '直接將該request清掉
                value = Nothing
            End If

            ' Must be assigned before StartWaitingResponse, which reads
            ' _RequestNow.ResponseTimeOut.
            Me._RequestNow = value
            If value Is Nothing Then
                StopWaitingResponse()
            Else
                StartWaitingResponse()
            End If
        End Sub

        ' 請勿在其它執行緒中使用
        Private Sub Add(ByVal request As Requests.Request)
            Queue.Add(request)

            ' Restarts polling so the newly queued request is eventually sent.
            StartPollingRequest()
        End Sub

        ' 請勿在其它執行緒中使用
        Private Sub Remove(ByVal request As Requests.Request)
            Queue.Remove(request)

            If Me.Count = 0 Then
                StopPollingRequest()
            End If
        End Sub

        ' 請勿在其它執行緒中使用
        Private Sub RemoveAt(ByVal index As Integer)
            Queue.RemoveAt(index)

            If Me.Count = 0 Then
                StopPollingRequest()
            End If
        End Sub

        ''' <summary>
        ''' Waits for any running timeout handler, then drops everything. A polling timer still
        ''' running finds Count 0 at its next Tick and does not restart.
        ''' </summary>
        Public Sub Clear()
            SetRequestNow(Nothing)
            Queue.Clear()
        End Sub

        '送出request
        Public Function SendRequest(ByVal request As Requests.Request) As Boolean
            ' Returns True only when the request is written now. A queued request and a closed
            ' port both return False, and with a closed port the request is discarded rather than
            ' queued.
            If Me.Protocol.IsPortOpened Then
                ' A non-empty queue also forces queuing, so a new request never overtakes earlier
                ' ones.
                If Me.IsWaitingResponse OrElse _
                   Me.Count > 0 Then
                    '繼續累積送
                    Add(request)
                Else
                    '送出
                    Me.Protocol.Write(request.Packet)
                    ' The response timeout is counted from after the write.
                    SetRequestNow(request)

                    Return True
                End If
            End If
            Return False
        End Function

        Public Function SendRequest() As Boolean
            ' Used by the polling Tick. It does nothing while a response is awaited, so the Tick
            ' simply tries again.
            If Me.Protocol.IsPortOpened AndAlso _
                Not IsWaitingResponse AndAlso _
                Me.Count > 0 Then
                '上一個已收到response
                '并且port已開啟
                '并且已有累積的request要傳出
                '即從累積的request取第0個送出
                StopPollingRequest()

                Me.Protocol.Write(Queue(0).Packet)
                ' Queue(0) is read for both the write and RequestNow before RemoveAt shifts the
                ' list. RemoveAt stops polling when this was the last entry.
                SetRequestNow(Queue(0))

                RemoveAt(0)

                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Rewrites the current packet and restarts the full timeout. It needs RequestNow to be
        ''' set. If the port is closed, the timer stays stopped and the request no longer counts as
        ''' waiting.
        ''' </summary>
        Public Sub ResendRequest()
            StopWaitingResponse()

            If Me.Protocol.IsPortOpened Then
                '重送一次原本的request
                Me.Protocol.Write(RequestNow.Packet)

                StartWaitingResponse()
            End If
        End Sub

#End Region

        Private disposedValue As Boolean = False        ' 偵測多餘的呼叫

#Region " Waiting for response "
        Public ReadOnly Property ResponseTimeoutLength() As Integer
            Get
                If Me.WaitResponseTimer Is Nothing Then
                    Return 0
                Else
                    ' The timer's Double interval in ms, converted to Integer.
                    Return Me.WaitResponseTimer.Interval
                End If
            End Get
        End Property

        Public ReadOnly Property IsWaitingResponse() As Boolean
            Get
                If Me.WaitResponseTimer Is Nothing Then
                    Return False
                ElseIf Me.WaitResponseTimer.Interval <= 0 Then
                    Return False
                ElseIf Not Me.WaitResponseTimer.Enabled Then
                    Return False
                End If

                Return True
            End Get
        End Property

        Public Sub StartWaitingResponse()
            StopWaitingResponse()
            ' A negative ResponseTimeOut makes this assignment throw. Zero never gets here because
            ' SetRequestNow drops it.
            Me.WaitResponseTimer.Interval = _RequestNow.ResponseTimeOut
            Me.WaitResponseTimer.AutoReset = False
            Me.WaitResponseTimer.Start()
        End Sub

        Public Sub StopWaitingResponse()
            Me.WaitResponseTimer.Stop()
            ' The handler's own thread (ResendRequest or Clear called from OnResponseTimeout) skips
            ' this wait instead of spinning on the 1 its own handler holds.
            If Thread.CurrentThread IsNot ResponseTimeoutThread Then
                ' Claims the guard by swapping 0 for -1, yielding while a handler holds 1. Then it
                ' releases the guard at once; the point is only to wait for the handler to end.
                While Interlocked.CompareExchange(SyncResponseTimer, -1, 0) <> 0
                    Thread.Sleep(0)
                End While
                SyncResponseTimer = 0
            End If
        End Sub

        Private Sub WaitResponseTimer_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs) Handles WaitResponseTimer.Elapsed
            ' The handler runs only if the guard is free. If a stopper holds -1, this elapse is
            ' ignored.
            If Interlocked.CompareExchange(SyncResponseTimer, &H1, &H0) = 0 Then
                ' Recorded so that StopWaitingResponse, called from inside the handler, skips the
                ' spin.
                ResponseTimeoutThread = Thread.CurrentThread
                OnResponseTimeout()
                ResponseTimeoutThread = Nothing
                SyncResponseTimer = 0
            End If
        End Sub
#End Region

#Region " Raise event  "
        ''' <summary>
        ''' ResendRequest starts as True. Without subscribers, every timeout rewrites the request
        ''' and restarts the timer. When a handler sets it False, the timer stays off and polling
        ''' moves on to the queue.
        ''' </summary>
        Protected Sub OnResponseTimeout()
            Dim e As New ResponseTimeOutEventArgs()

            RaiseEvent ResponseTimeout(Me, e)

            If e.ResendRequest Then
                '重送一次request, 並且reset timer
                ResendRequest()
            End If
        End Sub
#End Region

#Region " PollingRequest "
        Public Sub StopPollingRequest()
            Me.PollingRequestTimer.Stop()
        End Sub

        Public Sub StartPollingRequest()
            Me.PollingRequestTimer.Start()
        End Sub

        Private Sub PollingRequestTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PollingRequestTimer.Tick
            ' Stopped while sending and restarted only while requests remain queued.
            StopPollingRequest()

            SendRequest()

            If Me.Count = 0 Then
                Return
            End If
            StartPollingRequest()
        End Sub
#End Region

        ' 由 Dispose() 呼叫以釋放您的類別使用的所有資源。
        Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The timers are set to Nothing here, which is why ResponseTimeoutLength and
            ' IsWaitingResponse check for Nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    StopPollingRequest()
                    StopWaitingResponse()

                    Me.PollingRequestTimer.Dispose()
                    Me.WaitResponseTimer.Dispose()
                End If

                Me.PollingRequestTimer = Nothing
                Me.WaitResponseTimer = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' 程式碼增加後, 新增此 Dispose() 可正確實作可處置的模式。
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' 請勿變更這個程式碼。請將清除程式碼放入上方的 Dispose(ByVal disposing As Boolean) 中。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    Public Class ResponseTimeOutEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Defaults to True, so a timeout resends unless a subscriber opts out.
        ''' </summary>
        Private _ResendRequest As Boolean = True
        ' 設 True 表示重新送出此request
        Public Property ResendRequest() As Boolean
            Get
                Return _ResendRequest
            End Get
            Set(ByVal Value As Boolean)
                _ResendRequest = Value
            End Set
        End Property
    End Class
End Namespace
