' Decodes a 7-byte device status block into a structure: product ID, version, an option byte,
' memory capacity and used memory. FromProtocol reads every field at a fixed offset from the start
' of the array. Bit 0 of the option byte sets Input and bit 7 sets Battery. Clone copies each
' property into a new instance and returns it boxed as Object.
Imports Ixbetra

Public Structure DeviceInformation
    Implements System.ICloneable
    Implements IDeviceInformation

#Region " BAES DEFINITION "

    Private Const ProtocolLEN_P As Integer = 1
    Private Const ProtocolLEN_V As Integer = 1
    Private Const ProtocolLEN_O As Integer = 1
    Private Const ProtocolLEN_X As Integer = 2
    Private Const ProtocolLEN_N As Integer = 2

    ''' <summary>
    ''' Adds up to 1 + 1 + 1 + 2 + 2 = 7 bytes.
    ''' </summary>
    Public Const ProtocolLength As Integer = 1 * ProtocolLEN_P + _
                                             1 * ProtocolLEN_V + _
                                             1 * ProtocolLEN_O + _
                                             1 * ProtocolLEN_X + _
                                             1 * ProtocolLEN_N

    ''' <summary>
    ''' The offsets are P at 0, V at 1, O at 2, X at 3 and N at 5; each is the sum of the lengths
    ''' before it.
    ''' </summary>
    Private Const ProtocolIndex_P As Integer = 0
    Private Const ProtocolIndex_V As Integer = 0 + ProtocolLEN_P
    Private Const ProtocolIndex_O As Integer = 0 + ProtocolLEN_P + ProtocolLen_V
    Private Const ProtocolIndex_X As Integer = 0 + ProtocolLEN_P + ProtocolLen_V + ProtocolLen_O
    Private Const ProtocolIndex_N As Integer = 0 + ProtocolLEN_P + ProtocolLen_V + ProtocolLen_O + ProtocolLen_X

    ''' <summary>
    ''' Only bits 0 and 7 of the option byte are decoded, and bits 1 to 6 are ignored.
    ''' </summary>
    Private Const StartBIT_O_DIN As Integer = 0
    Private Const BitCOUNT_O_DIN As Integer = 1
    Private Const StartBIT_O_BAT As Integer = 7
    Private Const BitCOUNT_O_BAT As Integer = 1

#End Region

#Region " PROPERITES "

    Public Property ProductID As Integer Implements IDeviceInformation.ProductID

    Public Property Version As Integer Implements IDeviceInformation.Version

    Public Property Battery As DeviceBattery

    Public Property MemoryCapacity As Integer Implements IDeviceInformation.MemoryCapacity

    Public Property TotalUsedMemory As Integer Implements IDeviceInformation.TotalUsedMemory

    Public Property Input As DeviceInput

#End Region

    ''' <summary>
    ''' Reading always starts at offset 0 with no index parameter, so the array needs at least 7
    ''' bytes, otherwise indexing or BitConverter throws.
    ''' </summary>
    Public Shared Function FromProtocol(ByVal sourceArray As Byte()) As DeviceInformation
        Try
            ' Nothing gives a structure with default field values, and each property is then set
            ' below.
            Dim reVal As DeviceInformation = Nothing
            reVal.ProductID = sourceArray(ProtocolIndex_P)
            reVal.Version = sourceArray(ProtocolIndex_V)
            Dim optionByte As Int32 = sourceArray(ProtocolIndex_O)
            ' The extracted bit is 0 or 1 and is assigned directly to the DeviceInput and
            ' DeviceBattery properties.
            reVal.Input = Ixbetra.Utilities.Bitwise.ExtractBitsRL(optionByte, StartBIT_O_DIN, BitCOUNT_O_DIN)
            reVal.Battery = Ixbetra.Utilities.Bitwise.ExtractBitsRL(optionByte, StartBIT_O_BAT, BitCOUNT_O_BAT)
            ' Both memory fields are read as unsigned UInt16, so they range from 0 to 65535. For
            ' example, the raw bytes FF FF give 65535.
            reVal.MemoryCapacity = BitConverter.ToUInt16(sourceArray, ProtocolIndex_X)
            reVal.TotalUsedMemory = BitConverter.ToUInt16(sourceArray, ProtocolIndex_N)
            Return reVal
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Copies the six properties one by one into a new value, and the caller must cast the returned
    ''' Object back to DeviceInformation.
    ''' </summary>
    Public Overloads Function Clone() As Object Implements System.ICloneable.Clone
        Dim reVal As New DeviceInformation
        With reVal
            .ProductID = Me.ProductID
            .Version = Me.Version
            .Battery = Me.Battery
            .MemoryCapacity = Me.MemoryCapacity
            .TotalUsedMemory = Me.TotalUsedMemory
            .Input = Me.Input
        End With
        Return reVal
    End Function

End Structure
