Namespace Communication.Responses
    ''' <summary>
    ''' Byte-by-byte receiver for one packet: start identifier, ID, command, length, message bytes,
    ''' CRC. State persists between Write calls. A finished packet raises one event and resets the
    ''' state.
    ''' </summary>
    Public Class Response : Implements IDisposable, ICloneable
#Region " Dispose "
        Private disposedValue As Boolean

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If WaitingNextByteTimer IsNot Nothing Then
                        WaitingNextByteTimer.Stop()
                        WaitingNextByteTimer.Dispose()
                    End If
                    If Message IsNot Nothing Then
                        Message.Dispose()
                    End If
                End If

                WaitingNextByteTimer = Nothing
                _Message = Nothing
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Visual Basic 添加此代码是为了正确实现可处置模式。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' 不要更改此代码。请将清理代码放入上面的 Dispose(ByVal disposing As Boolean) 中。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
#End Region

#Region " New "
        Public Sub New()
        End Sub

        Public Sub New(ByVal request As Requests.Request)
            ' Set request. 
            Me._Request = request
        End Sub

        Public Sub New(ByVal maxMessageLength As Integer)
            ' Set max message length. 
            Me._MaxMessageLength = maxMessageLength
        End Sub

        Public Sub New(ByVal request As Requests.Request, ByVal maxMessageLength As Integer)
            ' Set request. 
            Me._Request = request
            ' Set max message length. 
            Me._MaxMessageLength = maxMessageLength
        End Sub

        ''' <summary>
        ''' Passing Nothing keeps the default receiving sequence.
        ''' </summary>
        Public Sub New(ByVal receivingProcedures() As ReceivingProcedure)
            ' Set receiving procedure
            If receivingProcedures IsNot Nothing Then
                Me._ReceivingProcedures = receivingProcedures
            End If
        End Sub

        Public Sub New(ByVal request As Requests.Request, ByVal receivingProcedures() As ReceivingProcedure)
            ' Set request. 
            Me._Request = request
            ' Set receiving procedure
            If receivingProcedures IsNot Nothing Then
                Me._ReceivingProcedures = receivingProcedures
            End If
        End Sub

        Public Sub New(ByVal maxMessageLength As Integer, ByVal receivingProcedures() As ReceivingProcedure)
            Me.New(Nothing, maxMessageLength, receivingProcedures)
        End Sub

        Public Sub New(ByVal request As Requests.Request, ByVal maxMessageLength As Integer, ByVal receivingProcedures() As ReceivingProcedure)
            MyBase.New()
            ' Set request. 
            Me._Request = request
            ' Set max message length. 
            Me._MaxMessageLength = maxMessageLength
            ' Set receiving procedure
            If receivingProcedures IsNot Nothing Then
                Me._ReceivingProcedures = receivingProcedures
            End If
        End Sub
#End Region

#Region " Property "
#Region " PF Property "
        ''' <summary>
        ''' The reques to check that if the responce is right. 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private _Request As Requests.Request
        Public Property Request() As Requests.Request
            Get
                Return Me._Request
            End Get
            Set(ByVal value As Requests.Request)
                Me._Request = value
            End Set
        End Property

        ''' <summary>
        ''' Start identifying character.
        ''' </summary>
        ''' <remarks></remarks>
        Private _StartIdentifier As StartIdentifier
        Protected ReadOnly Property StartIdentifier() As StartIdentifier
            Get
                Return Me._StartIdentifier
            End Get
        End Property

        Private _ID As Integer
        Public ReadOnly Property ID() As Integer
            Get
                Return Me._ID
            End Get
        End Property

        Private _Command As Integer
        Public ReadOnly Property Command() As Integer
            Get
                Return Me._Command
            End Get
        End Property

        Private _Message As System.IO.MemoryStream = New System.IO.MemoryStream()
        Protected ReadOnly Property Message() As System.IO.MemoryStream
            Get
                Return Me._Message
            End Get
        End Property

        Private _CRC As Byte
        Protected ReadOnly Property CRC() As Byte
            Get
                Return Me._CRC
            End Get
        End Property
#End Region

#Region " Message Length "
        ''' <summary>
        ''' Max message length == 2^8 - 1 (255). 
        ''' </summary>
        ''' <remarks></remarks>
        Private _MaxMessageLength As Integer = 255
#End Region

#Region " Receiving Procedure "
        Private _ReceivingProcedureIndex As Integer = 0
        ''' <summary>
        ''' The default sequence has no Message step. The CRC step stores message bytes until the
        ''' stream is full and treats the next byte as the CRC. A custom array must end in CRC,
        ''' because only DoRecvCRC returns the index to 0 on success; otherwise Write indexes past
        ''' the end.
        ''' </summary>
        Private _ReceivingProcedures() As ReceivingProcedure = New ReceivingProcedure() { _
               ReceivingProcedure.StartIdentifier, _
               ReceivingProcedure.ID, _
               ReceivingProcedure.Command, _
               ReceivingProcedure.Length, _
               ReceivingProcedure.CRC}
#End Region

#End Region

#Region " Public Function "
        ''' <summary>
        ''' Resets CRC, step and message so the next byte is read as a start identifier. It also
        ''' stops the timeout, so calling it from Tick ends the timer too.
        ''' </summary>
        Public Overridable Sub Initialize()
            StopWaitNextByte()
            _CRC = 0
            Me._ReceivingProcedureIndex = 0
            Me._Message.Position = 0
            Me._Message.SetLength(0)
        End Sub

        ''' <summary>
        ''' Copy this response to an other one. 
        ''' </summary>
        ''' <param name="destination">The other response.</param>
        ''' <remarks></remarks>
        Public Overridable Sub CopyTo(ByVal destination As Response)
            ' Store the request. 
            destination._Request = Me._Request
            ' Store the ID.
            destination._ID = Me._ID
            ' Store the command. 
            destination._Command = Me._Command
            ' Store the CRC
            destination._CRC = Me._CRC
            ' Store the Max message length.
            destination._MaxMessageLength = Me._MaxMessageLength
            ' Store the receiving procedure index. 
            destination._ReceivingProcedureIndex = Me._ReceivingProcedureIndex
            ' Store the receiving procedures. 
            destination._ReceivingProcedures = Me._ReceivingProcedures
            ' Store the start identifier. 
            destination._StartIdentifier = Me._StartIdentifier
            ' Store the message, and how far it has been collected. 
            Me._Message.WriteTo(destination._Message)
            destination._Message.Position = Me._Message.Position
        End Sub
#End Region

#Region " Receive Functions "
        ''' <summary>
        ''' Expected message length for an identifier and command. The base returns 0, so this class
        ''' accepts only empty messages. A negative value rejects the packet.
        ''' </summary>
        Protected Overridable Function GetMessgeLength( _
             ByVal identifier As StartIdentifier, ByVal command As Integer) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Called only for ACK packets with a good CRC. Returning False drops the packet without
        ''' raising any event.
        ''' </summary>
        Protected Overridable Function DecodeMessage() As Boolean
            Return True
        End Function

        Protected Overridable Sub DoRecvStartIdentifier( _
            ByVal identifire As StartIdentifier)
#Region " Check Start Identifier "
            ' Any byte other than SOH, ACK, NAK or CAN leaves the step unchanged, so the next byte
            ' is again tried as a start identifier; the skipped byte is taken out of the CRC.
            Select Case identifire
                Case StartIdentifier.SOH, StartIdentifier.ACK, StartIdentifier.NAK, StartIdentifier.CAN
                Case Else
                    _CRC = 0
                    GoTo Ending
            End Select
#End Region
            ' Store the start identifier. 
            _StartIdentifier = identifire
            ' Increase the procedure. 
            _ReceivingProcedureIndex += 1
Ending:
        End Sub

        Protected Overridable Sub DoRecvDeviceID( _
            ByVal id As Integer)
            ' Store the producute ID. 
            _ID = id
            ' Increase the procedure. 
            _ReceivingProcedureIndex += 1
        End Sub

        Protected Overridable Sub DoRecvCommand( _
            ByVal cmd As Integer)
#Region " Store the command "
            ' Store the command. 
            _Command = cmd
            ' Increase the procedure. 
            _ReceivingProcedureIndex += 1
#End Region
#Region " Update the message length "
            ' Get the message length. 
            Dim lenMsg As Integer
            ' The message is sized here, before the length byte arrives, so DoRecvMessageLength
            ' can compare the sender's length with this one.
            lenMsg = GetMessgeLength(_StartIdentifier, _Command)

            ' Set the message length. 
            If lenMsg < 0 Then
                ' Initialize undoes the step advanced above, so the remaining bytes of this buffer
                ' start over at the start-identifier step.
                Initialize()
                GoTo Ending
            End If
            ' SetLength fills with zero bytes but leaves Position at 0, and DoRecvCRC tracks
            ' progress by Position. Example: length 3 means three message bytes, then the CRC
            ' byte.
            Message.SetLength(lenMsg)
#End Region
Ending:
        End Sub

        ''' <summary>
        ''' A length byte that differs from the expected length abandons the packet. The step is
        ''' advanced first, then reset by Initialize.
        ''' </summary>
        Protected Overridable Sub DoRecvMessageLength(ByVal length As Integer)
            ' Increase the procedure. 
            _ReceivingProcedureIndex += 1
            ' Verify the message. 
            If Message.Length <> length Then
                ' Initialize the datastocker. 
                Initialize()
                GoTo Ending
            End If
Ending:
        End Sub

        ''' <summary>
        ''' Handles both message bytes and the final CRC byte. While Position is below Length the
        ''' byte is stored; once they are equal the byte is the CRC. The running CRC already
        ''' includes this byte, and a Dallas CRC8 over data plus its own check byte gives 0, so zero
        ''' means intact.
        ''' </summary>
        Protected Overridable Sub DoRecvCRC(ByVal data As Integer)
            ' Make sure that the message have been completely collected.
            If Message.Position = Message.Length Then
                ' Check CRC
                If CRC = 0 Then
                    ' Events fire before Initialize below clears Message and CRC, so handlers must
                    ' copy any data they need to keep.
                    Select Case _StartIdentifier
                        Case StartIdentifier.SOH
                            OnReceivedRequest()
                        Case StartIdentifier.ACK
                            If DecodeMessage() Then
                                OnReceivedACK()
                            End If
                        Case StartIdentifier.NAK
                            OnReceivedNAK()
                        Case StartIdentifier.CAN
                            OnReceivedCAN()
                    End Select
                Else
                    OnWroingCRC()
                End If
                ' Initialize the datastocker. 
                Initialize()
            Else
                ' Store the data to message. 
                Message.WriteByte(CByte(data))
            End If
        End Sub
#End Region

#Region " Write Function "
        ''' <summary>
        ''' Null or empty input leaves state and timer untouched. The timeout restarts after each
        ''' non-empty buffer and runs only while a packet is incomplete.
        ''' </summary>
        Public Sub Write(ByVal value As Byte())
            ' Check parameter. 
            If value Is Nothing _
            OrElse value.Length < 1 Then
                GoTo Ending
            End If
            ' Stop the waiting time. 
            StopWaitNextByte()
#Region " ReportProgress "
            Dim target As Byte
            Dim i As Integer = 0
            Do While i < value.Length
                ' The CRC is updated before dispatch, so the CRC step sees a total that includes
                ' its own byte.
                target = value(i)
                ' Calculate the CRC from the target data. 
                _CRC = Ixbetra.CheckSum.CRC8_Dallas_1_Wire.CalculateCRC(_CRC, target)

                ' A Message entry has no case here, so such a byte only updates the CRC.
                Select Case _ReceivingProcedures(_ReceivingProcedureIndex)
                    Case ReceivingProcedure.StartIdentifier
                        ' This byte is the start identifier. 
                        DoRecvStartIdentifier(target)
                    Case ReceivingProcedure.ID
                        ' This byte is Product ID. 
                        DoRecvDeviceID(target)
                    Case ReceivingProcedure.Command
                        ' This byte is the command
                        DoRecvCommand(target)
                    Case ReceivingProcedure.Length
                        ' This byte is the message length. 
                        DoRecvMessageLength(target)
                    Case ReceivingProcedure.CRC
                        ' This byte is CRC
                        DoRecvCRC(target)
                End Select
                i += 1
            Loop
#End Region
            ' Make sure that it's not Start Identifier. 
            If _ReceivingProcedures(_ReceivingProcedureIndex) <> ReceivingProcedure.StartIdentifier Then
                ' Start waiting the next byte. 
                StartWaitNextByte()
            End If
#Region " End  "
Ending:
#End Region
        End Sub

#Region " WaitingNextByteTimer "
        ''' <summary>
        ''' Interval is never set in this class, so the Windows Forms default of 100 ms applies.
        ''' Tick runs on the UI message loop and abandons an incomplete packet.
        ''' </summary>
        Private WithEvents WaitingNextByteTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
        Private Sub StartWaitNextByte()
            WaitingNextByteTimer.Start()
        End Sub

        Private Sub StopWaitNextByte()
            WaitingNextByteTimer.Stop()
        End Sub

        ''' <summary>
        ''' Initialize the ReceivingProcedure if WaitingNextByteTimer is tick (run out of time).
        ''' </summary>
        ''' <param name="sender">The WaitignNextByteTimer.</param>
        ''' <param name="e">Nothing</param>
        ''' <remarks></remarks>
        Private Sub WaitingNextByteTimer_Tick( _
                   ByVal sender As Object, ByVal e As System.EventArgs) _
                   Handles WaitingNextByteTimer.Tick
            Dim timer As System.Windows.Forms.Timer
            timer = TryCast(sender, System.Windows.Forms.Timer)
            If timer IsNot Nothing Then
                Initialize()
            End If
        End Sub
#End Region

#End Region

#Region " Event Definings "
        ''' <summary>
        ''' Occurs when the response has wrong CRC (wrong data). 
        ''' </summary>
        ''' <remarks></remarks>
        Public Event WrongCRC As EventHandler

        ''' <summary>
        ''' Occurs when the response is ACK. 
        ''' </summary>
        ''' <remarks></remarks>
        Public Event ReceivedACK As EventHandler

        ''' <summary>
        ''' Occurs when the response is NAK. 
        ''' </summary>
        ''' <remarks></remarks>
        Public Event ReceivedNAK As EventHandler

        ''' <summary>
        ''' Occurs when the response is CAN. 
        ''' </summary>
        ''' <remarks></remarks>
        Public Event ReceivedCAN As EventHandler

        ''' <summary>
        ''' Occurs when the response is request(SOH). 
        ''' </summary>
        ''' <remarks></remarks>
        Public Event ReceivedRequest As EventHandler

#Region " Event Invokers "
        Protected Overridable Sub OnWroingCRC()
            RaiseEvent WrongCRC(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnReceivedACK()
            RaiseEvent ReceivedACK(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnReceivedNAK()
            RaiseEvent ReceivedNAK(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnReceivedCAN()
            RaiseEvent ReceivedCAN(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnReceivedRequest()
            RaiseEvent ReceivedRequest(Me, EventArgs.Empty)
        End Sub
#End Region
#End Region

#Region " ICloneable "
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            ' Builds a base Response, so the clone is not of a derived type unless Clone is
            ' overridden. CopyTo shares the procedure array by reference.
            Dim result As Response = New Response()
            Me.CopyTo(result)
            Return result
        End Function
#End Region

    End Class
End Namespace
