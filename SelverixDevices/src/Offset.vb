''' <summary>
''' Holds a pair of temperature offsets, T1 and T2, and converts them to and from a 4-byte device
''' form. Equality compares both channels. ToProtocol writes each value's ToProtocol result as an
''' Int16 through BitConverter in host order, T1 at bytes 0 and 1 and T2 at bytes 2 and 3; CShort
''' throws OverflowException if a value falls outside the Int16 range. FromProtocol reads the two
''' Int16 values at index and index + 2, converts each with TemperatureValue.FromProtocol and builds
''' a new Offset, so the buffer needs index + 4 bytes. The instance ToProtocol just passes itself to
''' the shared one.
''' </summary>
Public Structure Offset


#Region " Properties "


#Region " Temperatures "

    Private _T1 As Measurements.Temperature.TemperatureValue

    ''' <summary> Gets the T1 temperature offset. </summary>
    Public Property T1 As Measurements.Temperature.TemperatureValue
        Get
            Return _T1
        End Get
        Set(value As Measurements.Temperature.TemperatureValue)
            _T1 = value
        End Set
    End Property

    Private _T2 As Measurements.Temperature.TemperatureValue

    ''' <summary> Gets the T2 temperature offset. </summary>
    Public Property T2 As Measurements.Temperature.TemperatureValue
        Get
            Return _T2
        End Get
        Set(value As Measurements.Temperature.TemperatureValue)
            _T2 = value
        End Set
    End Property

#End Region

#End Region


#Region " Operators "

    Public Shared Operator =(param1 As Offset, param2 As Offset) As Boolean

        If Not param1.T1 = param2.T1 Then Return False
        If Not param1.T2 = param2.T2 Then Return False

        Return True

    End Operator

    Public Shared Operator <>(param1 As Offset, param2 As Offset) As Boolean

        If Not param1.T1 <> param2.T1 Then
            If Not param1.T2 <> param2.T2 Then Return False
        End If

        Return True

    End Operator

#End Region

#Region " Protocol "

    Private Const ProtocolLEN_T1 As Integer = 2
    Private Const ProtocolLEN_T2 As Integer = 2
    Public Const ProtocolLength As Integer = 4

    Private Const ProtocolINDEX_T1 As Integer = 0
    Private Const ProtocolINDEX_T2 As Integer = 2


    Public Shared Function ToProtocol(value As Offset) As Byte()

        Try

            Dim ret(0 To ProtocolLength - 1) As Byte

            BitConverter.GetBytes(CShort(value.T1.ToProtocol)).CopyTo(ret, ProtocolINDEX_T1)
            BitConverter.GetBytes(CShort(value.T2.ToProtocol)).CopyTo(ret, ProtocolINDEX_T2)

            Return ret

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function ToProtocol() As Byte()

        Try

            Return ToProtocol(Me)

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Shared Function FromProtocol(protocolBytes As Byte(), index As Integer) As Devices.Offset

        Try

            Return New Offset(Measurements.Temperature.TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T1)),
                              Measurements.Temperature.TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T2)))

        Catch ex As Exception
            Throw

        End Try

    End Function

#End Region

#Region " Constructor "

    Public Sub New(t1 As Measurements.Temperature.TemperatureValue, t2 As Measurements.Temperature.TemperatureValue)

        Me.T1 = t1
        Me.T2 = t2

    End Sub

    Public Sub New(t1 As Double, t2 As Double)

        Me.New(New Measurements.Temperature.TemperatureValue(t1),
               New Measurements.Temperature.TemperatureValue(t2))

    End Sub

#End Region

End Structure
