Imports Ixbetra.Utilities
Imports Xunit

Public Class UtilitiesTests
    <Fact>
    Public Sub ExtractBitsRLCountsFromTheRight()
        Assert.Equal(1, Bitwise.ExtractBitsRL(&H61, 0, 4))
        Assert.Equal(6, Bitwise.ExtractBitsRL(&H61, 4, 4))
        Assert.Equal(1, Bitwise.ExtractBitsRL(&H80, 7, 1))
    End Sub

    <Fact>
    Public Sub RangeContainsBothEnds()
        Dim r As New Range(Of Integer)(2, 9)
        Assert.True(r.Contains(2))
        Assert.True(r.Contains(9))
        Assert.False(r.Contains(1))
        Assert.False(r.Contains(10))
    End Sub

    <Fact>
    Public Sub Crc8DallasOfCheckString()
        Dim data = Text.Encoding.ASCII.GetBytes("123456789")
        Assert.Equal(CByte(&HA1), Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(data, data.Length))
    End Sub
End Class
