' Base for outgoing requests. It holds the target ID, the command, the message bytes and the
' response timeout, while each subclass builds the Packet bytes that RequestQueue actually writes.
Namespace Communication.Requests
    Public MustInherit Class Request
        Implements IRequest

        Public Sub New(ByVal id As Integer, ByVal command As Integer, ByVal message As Byte(), ByVal responseTimeout As Integer)
            _ID = id
            _Command = command
            _Message = message
            _ResponseTimeout = responseTimeout
        End Sub

        ''' <summary>
        ''' Leaves ID, Command and ResponseTimeOut at 0 and Message at Nothing. With a timeout of 0,
        ''' RequestQueue writes the request but never waits for a reply.
        ''' </summary>
        Public Sub New()
        End Sub

        Private _ID As Integer
        Public ReadOnly Property ID() As Integer Implements IRequest.ID
            Get
                Return _ID
            End Get
        End Property

#Region " Command "
        Private _Command As Integer
        Public ReadOnly Property Command() As Integer Implements IRequest.Command
            Get
                Return _Command
            End Get
        End Property
#End Region

#Region " Message "
        Private _Message As Byte()
        Public ReadOnly Property Message() As Byte() Implements IRequest.Message
            Get
                ' Returns the stored array itself, so changes made by a caller show through here.
                Return _Message
            End Get
        End Property
#End Region

#Region " Response "
        Private _ResponseTimeout As Integer
        ' 等候response的最大時間, 單位爲ms
        Public ReadOnly Property ResponseTimeOut() As Integer Implements IRequest.ResponseTimeOut
            Get
                Return _ResponseTimeout
            End Get
        End Property

        Public MustOverride ReadOnly Property Packet() As Byte() Implements IRequest.Packet
#End Region
    End Class
End Namespace
