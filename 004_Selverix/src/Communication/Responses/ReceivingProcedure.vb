Namespace Communication.Responses
    ''' <summary>
    ''' Response's default sequence omits Message; message bytes are collected during the CRC step.
    ''' </summary>
    Public Enum ReceivingProcedure
        StartIdentifier
        ID
        Command
        Length
        Message
        CRC
    End Enum
End Namespace
