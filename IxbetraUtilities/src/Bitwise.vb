''' <summary>
''' Bit helpers; RL counts bit positions from the right, bit 0 being the least significant.
''' </summary>
Public Module Bitwise
    ''' <summary>
    ''' The bitCount bits of value that start at startBit, shifted down to bit 0.
    ''' </summary>
    Public Function ExtractBitsRL(value As Long, startBit As Integer, bitCount As Integer) As Integer
        Return CInt((value >> startBit) And ((1L << bitCount) - 1))
    End Function
End Module
