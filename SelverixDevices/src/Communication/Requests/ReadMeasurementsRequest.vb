' Builds the read-measurements request, a 3-byte payload holding the start index and the record
' count, while keeping both values for the IDatasetsRequest interface.
Namespace Communication.Requests

Public Class ReadMeasurementsRequest
    Inherits Request
    Implements Selverix.Communication.Requests.IDatasetsRequest


#Region " Properties "

    Private _Index As Integer
    Private _Length As Integer

    Public ReadOnly Property Index As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Index
        Get
            Return _Index
        End Get
    End Property

    Public ReadOnly Property Length As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Length
        Get
            Return _Length
        End Get
    End Property

    Private Shared Function ToMessage(index As Integer, length As Integer) As Byte()

        Dim message(0 To 2) As Byte
        ' The index is sent one higher than given and as a 2-byte Short in BitConverter's host
        ' order, so index 0 with length 5 gives {1, 0, 5} on a little-endian host. An index above
        ' 32766 or a length above 255 makes CShort or CByte throw OverflowException.
        BitConverter.GetBytes(CShort(index + 1)).CopyTo(message, 0) 'Index
        message(2) = CByte(length) 'Length

        Return message

    End Function


    Public ReadOnly Property Datasets As Devices.IDataset() Implements Selverix.Communication.Requests.IDatasetsRequest.Datasets
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(index As Integer, length As Integer)

        MyBase.New(RequestCommand.ReadMeasurements, ToMessage(index, length))
        _Index = index
        _Length = length

    End Sub

#End Region

End Class

End Namespace
