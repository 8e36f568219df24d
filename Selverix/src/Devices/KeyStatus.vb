Namespace Devices
    ''' <summary>
    ''' The status of a button on the device.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum KeyStatus
        ''' <summary>
        ''' KeyUp is 0, so an unset KeyStatus reads as released.
        ''' </summary>
        KeyUp
        KeyDown
    End Enum
End Namespace
