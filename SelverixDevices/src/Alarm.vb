' Holds two high/low temperature threshold pairs and converts them to and from an 8-byte record
' made of four consecutive 16-bit values. ToProtocol turns each threshold into its protocol
' number, narrows it to Int16 and writes it at a fixed offset. FromProtocol reads the same offsets
' relative to a caller-given start index in a larger buffer and rebuilds each TemperatureValue.
' The instance ToProtocol simply passes the structure to the shared one.
Imports Selverix.Devices.Measurements.Temperature

Public Structure Alarm
    Public Sub New(ByVal t1high As TemperatureValue, ByVal t1low As TemperatureValue, ByVal t2high As TemperatureValue, ByVal t2low As TemperatureValue)
        Me.T1High = t1high
        Me.T1Low = t1low
        Me.T2High = t2high
        Me.T2Low = t2low
    End Sub
    ''' <summary>
    ''' Wraps each number in a TemperatureValue and delegates to the first constructor, so both
    ''' overloads set the same four properties.
    ''' </summary>
    Public Sub New(ByVal t1high As Double, ByVal t1low As Double, ByVal t2high As Double, ByVal t2low As Double)
        Me.New(New TemperatureValue(t1high), _
               New TemperatureValue(t1low), _
               New TemperatureValue(t2high), _
               New TemperatureValue(t2low))
    End Sub

#Region " PROPERTIES "

    Public Property T1High As TemperatureValue

    Public Property T1Low As TemperatureValue

    Public Property T2High As TemperatureValue

    Public Property T2Low As TemperatureValue

#End Region

    ''' <summary>
    ''' The alarms are equal only when all four thresholds match under TemperatureValue's =
    ''' operator; the first mismatch returns False.
    ''' </summary>
    Public Shared Operator =(ByVal param1 As Alarm, ByVal param2 As Alarm) As Boolean
        If Not param1.T1High = param2.T1High OrElse _
           Not param1.T1Low = param2.T1Low OrElse _
           Not param1.T2High = param2.T2High OrElse _
           Not param1.T2Low = param2.T2Low Then
            Return False
        End If
        Return True
    End Operator

    ''' <summary>
    ''' Returns False only when every one of the four pairs compares as not unequal under
    ''' TemperatureValue's &lt;&gt; operator; any differing pair returns True.
    ''' </summary>
    Public Shared Operator <>(ByVal param1 As Alarm, ByVal param2 As Alarm) As Boolean
        If Not param1.T1High <> param2.T1High AndAlso _
           Not param1.T1Low <> param2.T1Low AndAlso _
           Not param1.T2High <> param2.T2High AndAlso _
           Not param1.T2Low <> param2.T2Low Then
            Return False
        End If
        Return True
    End Operator


#Region " ToProtocol "

    Private Const ProtocolLEN_T1HI As Integer = 2
    Private Const ProtocolLEN_T1LO As Integer = 2
    Private Const ProtocolLEN_T2HI As Integer = 2
    Private Const ProtocolLEN_T2LO As Integer = 2
    ''' <summary>
    ''' The record is 2 + 2 + 2 + 2 = 8 bytes, one Int16 per threshold.
    ''' </summary>
    Public Const ProtocolLength As Integer = 1 * ProtocolLEN_T1HI + _
                                             1 * ProtocolLEN_T1LO + _
                                             1 * ProtocolLEN_T2HI + _
                                             1 * ProtocolLEN_T2LO

    ''' <summary>
    ''' Each offset is the sum of the lengths before it, which puts T1High at 0, T1Low at 2, T2High
    ''' at 4 and T2Low at 6.
    ''' </summary>
    Private Const ProtocolINDEX_T1HI As Integer = 0
    Private Const ProtocolINDEX_T1LO As Integer = 0 + ProtocolLEN_T1HI
    Private Const ProtocolINDEX_T2HI As Integer = 0 + ProtocolLEN_T1HI + ProtocolLEN_T1LO
    Private Const ProtocolINDEX_T2LO As Integer = 0 + ProtocolLEN_T1HI + ProtocolLEN_T1LO + ProtocolLEN_T2HI

    Public Shared Function ToProtocol(ByVal value As Alarm) As Byte()
        Try
            Dim reVal(ProtocolLength - 1) As Byte
            ' CShort narrows each value so that GetBytes yields exactly two bytes, and the byte
            ' order follows BitConverter.IsLittleEndian.
            BitConverter.GetBytes(CShort(value.T1High.ToProtocol)).CopyTo(reVal, ProtocolINDEX_T1HI)
            BitConverter.GetBytes(CShort(value.T1Low.ToProtocol)).CopyTo(reVal, ProtocolINDEX_T1LO)
            BitConverter.GetBytes(CShort(value.T2High.ToProtocol)).CopyTo(reVal, ProtocolINDEX_T2HI)
            BitConverter.GetBytes(CShort(value.T2Low.ToProtocol)).CopyTo(reVal, ProtocolINDEX_T2LO)
            Return reVal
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

#End Region

#Region " FromProtocol "


    ''' <summary>
    ''' index is where the record starts in protocolBytes, and the buffer needs at least index + 8
    ''' bytes or BitConverter throws. For example, with index 10, T2Low is read from bytes 16 and
    ''' 17.
    ''' </summary>
    Public Shared Function FromProtocol(ByVal protocolBytes() As Byte, ByVal index As Integer) As Alarm
        Try
            Return New Alarm(TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T1HI)), _
                             TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T1LO)), _
                             TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T2HI)), _
                             TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, index + ProtocolINDEX_T2LO)))
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

End Structure
