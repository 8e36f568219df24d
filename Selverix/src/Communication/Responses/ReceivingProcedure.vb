Namespace Communication.Responses
    ''' <summary>
    ''' Response's default sequence omits Message; message bytes are collected during the CRC step.
    ''' The Lf steps are those of packets without an ID byte; each is handled as the step it names,
    ''' and LfMessage, like CRC, collects the message and then checks the CRC.
    ''' </summary>
    Public Enum ReceivingProcedure
        StartIdentifier
        ID
        Command
        Length
        Message
        CRC
        LfStartIdentifier = StartIdentifier
        LfCommand = Command
        LfMessageLength = Length
        LfMessage = CRC
    End Enum
End Namespace
