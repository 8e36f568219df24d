Namespace Devices
    ''' <summary>
    ''' Exposes only a settable IDeviceInformation, so holders can replace it.
    ''' </summary>
    Public Interface IDevice
        Property DeviceInformation() As IDeviceInformation
    End Interface
End Namespace
