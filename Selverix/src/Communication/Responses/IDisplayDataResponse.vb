' Declares a response that exposes an image map as raw bytes.
Namespace Communication.Responses
    Public Interface IDisplayDataResponse
        ReadOnly Property ImageMap() As Byte()
    End Interface
End Namespace
