' Declares settable device details: product ID, version, memory capacity and total used memory.
Namespace Devices
    Public Interface IDeviceInformation
        Property ProductID() As Integer
        Property Version() As Integer

        Property MemoryCapacity() As Integer
        Property TotalUsedMemory() As Integer
    End Interface
End Namespace
