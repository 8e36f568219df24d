' Declares the read-only members every request exposes: ID and command codes, its message bytes,
' its full packet bytes, and a response timeout.
Namespace Communication.Requests
    ''' <summary>
    ''' Universal Request interface. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IRequest
        ReadOnly Property ID() As Integer
        ReadOnly Property Command() As Integer
        ReadOnly Property Message() As Byte()
        ReadOnly Property Packet() As Byte()
        ReadOnly Property ResponseTimeOut() As Integer
    End Interface
End Namespace
