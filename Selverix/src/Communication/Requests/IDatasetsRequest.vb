Namespace Communication.Requests

    Public Interface IDatasetsRequest : Inherits IRequest
        ReadOnly Property Index() As Integer
        ReadOnly Property Length() As Integer

        ''' <summary>
        ''' Nothing in this interface ties the array's size to Length or Index; each implementation
        ''' sets that.
        ''' </summary>
        ReadOnly Property Datasets() As Devices.IDataset()
    End Interface
End Namespace
