''' <summary>
''' Holds an auto-record on/off flag and an interval, and packs both into one 32-bit word, with
''' Interval in bits 0 to 30 and Enabled in bit 31. FromProtocol reads four bytes at index and
''' splits the word, and ToProtocol shifts the two fields into place and combines them with Or,
''' giving the 4-byte ProtocolLength.
''' </summary>
Public Structure AutoRecord
    Public Sub New(ByVal enabled As Boolean, ByVal interval As Int32)
        Me.Enabled = enabled
        Me.Interval = interval
    End Sub

    Public Property Enabled As Boolean
    Public Property Interval As Int32


    Public Shared Operator =(ByVal param1 As AutoRecord, ByVal param2 As AutoRecord) As Boolean
        If param1.Enabled = param2.Enabled AndAlso _
           param1.Interval = param2.Interval Then
            Return True
        End If
        Return False
    End Operator

    ''' <summary>
    ''' Returns exactly the negation of =.
    ''' </summary>
    Public Shared Operator <>(ByVal param1 As AutoRecord, ByVal param2 As AutoRecord) As Boolean
        If param1.Enabled = param2.Enabled AndAlso _
           param1.Interval = param2.Interval Then
            Return False
        End If
        Return True
    End Operator


#Region " ToProtocol "

    Public Const ProtocolLength As Integer = 4

    ''' <summary>
    ''' Interval takes 31 bits starting at bit 0, so Enabled starts at bit 0 + 31 = 31.
    ''' </summary>
    Private Const StartBIT_T As Integer = 0
    Private Const BitCOUNT_T As Integer = 31
    Private Const StartBIT_E As Integer = StartBIT_T + BitCOUNT_T
    Private Const BitCOUNT_E As Integer = 1

    Public Shared Function FromProtocol(ByVal protocolBytes() As Byte, ByVal index As Integer) As AutoRecord
        Try
            Dim word As UInt32 = BitConverter.ToUInt32(protocolBytes, index)
            ' ExtractBitsRL is called with each field's start bit and bit count, and CBool turns
            ' the one-bit flag into True or False.
            Return New AutoRecord(CBool(Ixbetra.Utilities.Bitwise.ExtractBitsRL(word, StartBIT_E, BitCOUNT_E)), _
                                  Ixbetra.Utilities.Bitwise.ExtractBitsRL(word, StartBIT_T, BitCOUNT_T))
        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Shared Function ToProtocol(ByVal value As AutoRecord) As Byte()
        Try
            ' The shift runs before Or. For example, Enabled True and Interval 60 give (1 << 31)
            ' Or 60 = &H8000003C, which on a little-endian machine is the bytes 3C 00 00 80.
            Return BitConverter.GetBytes(CUInt(If(value.Enabled, 1, 0)) << StartBIT_E Or _
                                         CUInt(value.Interval) << StartBIT_T)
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

End Structure
