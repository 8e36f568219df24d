' Declares a response that exposes one current dataset.
Namespace Communication.Responses
    Public Interface INowDatasetResponse
        ReadOnly Property NowDataset() As Devices.IDataset
    End Interface
End Namespace
