' Event arguments that carry a single Response, set once in the constructor and afterwards
' available only for reading.
Namespace Communication.Responses
    Public Class ResponseEventArgs : Inherits EventArgs
        Public Sub New(ByVal response As Response)
            Me._Response = response
        End Sub

        Private _Response As Response
        Public ReadOnly Property Response() As Response
            Get
                Return _Response
            End Get
        End Property
    End Class
End Namespace
