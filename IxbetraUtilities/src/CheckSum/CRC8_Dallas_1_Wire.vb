Namespace Global.Ixbetra.CheckSum
    ''' <summary>
    ''' Dallas/Maxim 1-Wire CRC-8 (x^8 + x^5 + x^4 + 1, bits taken least significant first,
    ''' starting from 0). The CRC over data followed by its own CRC byte is 0.
    ''' </summary>
    Public NotInheritable Class CRC8_Dallas_1_Wire
        Private Sub New()
        End Sub

        ''' <summary>One step: the running crc after value.</summary>
        Public Shared Function CalculateCRC(crc As Byte, value As Byte) As Byte
            Dim c As Integer = crc Xor value
            For bit As Integer = 0 To 7
                If (c And 1) <> 0 Then c = (c >> 1) Xor &H8C Else c >>= 1
            Next
            Return CByte(c)
        End Function

        ''' <summary>The CRC of the first count bytes of packet.</summary>
        Public Shared Function PacketCRC(packet As Byte(), count As Integer) As Byte
            Dim crc As Byte = 0
            For i As Integer = 0 To count - 1
                crc = CalculateCRC(crc, packet(i))
            Next
            Return crc
        End Function
    End Class
End Namespace
