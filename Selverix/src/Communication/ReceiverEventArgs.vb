' Carries one received response to event handlers, together with a Cancel flag that a handler can
' set. The packet is fixed when the object is built.
Namespace Communication
    Public Class ReceiverEventArgs
        Inherits EventArgs

        Public Sub New(ByVal packet As Responses.Response)
            _Packet = packet
        End Sub

        Private _Packet As Responses.Response
        Public ReadOnly Property Packet() As Responses.Response
            Get
                Return _Packet
            End Get
        End Property

        ' 設 True 表示取消原事件的後續處理行為
        Public Cancel As Boolean = False
    End Class
End Namespace
