Namespace Communication
    ''' <summary>
    ''' ReceivedResponse and ReceivedRequest carry ReceiverEventArgs; the other events carry plain
    ''' EventArgs.
    ''' </summary>
    Public Interface IProtocol

#Region " PF "
        ''' <summary>
        ''' Connected Proudcut ID
        ''' </summary>
        ''' <remarks></remarks>
        ReadOnly Property ProductID() As Integer
#End Region

#Region " Communication "
        ReadOnly Property IsOnline() As Boolean
        ReadOnly Property CommunicationStatus() As CommunicationStatus
        ''' <summary>
        ''' A method rather than a property setter, so CommunicationStatus stays read-only on the
        ''' interface yet can be changed through it.
        ''' </summary>
        Sub SetCommunicationStatus(ByVal value As CommunicationStatus)
#End Region

#Region " Events "
        ''' <summary>
        ''' Occurs when the app can't communication with the device, error hanfing. 
        ''' </summary>
        ''' <remarks></remarks>
        Event CommunicationError As EventHandler


        ''' <summary>
        ''' Occurs when the device send response. 
        ''' </summary>
        ''' <remarks></remarks>
        Event Online As EventHandler

        ''' <summary>
        ''' Occurs when the device can't send response. 
        ''' </summary>
        ''' <remarks></remarks>
        Event Offline As EventHandler

        ''' <summary>
        ''' Occurs when the device send response. 
        ''' </summary>
        ''' <remarks></remarks>
        Event ReceivedResponse As EventHandler(Of ReceiverEventArgs)

        ''' <summary>
        ''' Occurs when the app send requests. 
        ''' </summary>
        ''' <remarks></remarks>
        Event ReceivedRequest As EventHandler(Of ReceiverEventArgs)

        ''' <summary>
        ''' Occurs when the app send or pass NAK to the device. 
        ''' </summary>
        ''' <remarks></remarks>
        Event ReceivedNAK As EventHandler

        ''' <summary>
        ''' Occurs when the app send or pass CAN to the device. 
        ''' </summary>
        ''' <remarks></remarks>
        Event ReceivedCAN As EventHandler
#End Region
    End Interface
End Namespace
