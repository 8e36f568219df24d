Namespace Communication
    ''' <summary>
    ''' The communication status of the app to a device.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum CommunicationStatus
        ''' <summary>
        ''' Offline is 0, so an unset status reads as Offline.
        ''' </summary>
        Offline
        Online
    End Enum
End Namespace
