Namespace Communication.Responses
    ''' <summary>
    ''' The condition when the App receives a responce. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ReceiveStatus
        ''' <summary>
        ''' Waiting is 0, the default of an unset field; member order sets the numeric values.
        ''' </summary>
        Waiting         '.... in Waiting List.
        Abandon         '.... in Abandon List.
        OK              '.... Success!!
        [Error]         '.... Error.
        Cancel          '.... Cancel.
        Request         '.... Request (commands)
        BadRequest      '.... BadRequest (commands)
    End Enum
End Namespace
