Namespace Communication
    ''' <summary>
    ''' The characters before a command-string. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum StartIdentifier As Integer
        ''' <summary>
        ''' Start Of Header. 
        ''' </summary>
        SOH = &H1
        ''' <summary>
        ''' Acknowledge
        ''' </summary>
        ACK = &H6
        ''' <summary>
        ''' Negative Acknowledge
        ''' </summary>
        NAK = &H15
        ''' <summary>
        ''' Cancel
        ''' </summary>
        CAN = &H18
        ''' <summary>
        ''' A request or a device's own report (sent as SOH).
        ''' </summary>
        Command = SOH
        Cancel = CAN
    End Enum
End Namespace
