Namespace Devices
    ''' <summary>
    ''' Exposes a settable IDeviceInformation, so holders can replace it, and the device's protocol.
    ''' </summary>
    Public Interface IDevice
        Property DeviceInformation() As IDeviceInformation
        ReadOnly Property Protocol() As Communication.IProtocol
    End Interface
End Namespace
