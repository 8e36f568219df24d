Namespace Communication.Responses
    ''' <summary>
    ''' Response that carries the device information.
    ''' </summary>
    Public Interface IDeviceInformationResponse
        Property DeviceInformation() As Devices.IDeviceInformation
    End Interface
End Namespace
