' Declares a response that carries an array of datasets along with an integer length and index.
Namespace Communication.Responses
    ''' <summary>
    ''' Response of Datasets. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Interface IDatasetsResponse
        ReadOnly Property Length() As Integer
        ReadOnly Property Index() As Integer
        ReadOnly Property Datasets() As Devices.IDataset()
    End Interface
End Namespace
