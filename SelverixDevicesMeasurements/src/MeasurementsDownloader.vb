' Reads measured datasets from a device by supplying the base Downloader with its requests and its
' response wiring. The base class is given a new List(Of MeasuredDataset) to fill. It is also
' given a reused device-information request and a read request sized from the current Index and
' ItemCount. The protocol's ResponseReadMeasurements event is connected to the base class's
' dataset handler.
Imports Selverix.Communication.Responses
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests

Public Class MeasurementsDownloader
    Inherits Selverix.Communication.Downloader

#Region "初期化"
    ''' <summary>
    ''' The empty List(Of MeasuredDataset) is the collection the downloader returns, and
    ''' MeasurementsGetter casts the result back to that exact type.
    ''' </summary>
    Public Sub New(ByVal owner As System.Windows.Forms.Form, ByVal protocol As Selverix.Devices.Communication.Protocol)
        MyBase.New(owner, _
                   protocol, _
                   New List(Of MeasuredDataset), _
                   Selverix.Text.Download)
    End Sub
#End Region

#Region "命令"
    ''' <summary>
    ''' The same Request instance is returned every time the property is read.
    ''' </summary>
    Private _DeviceInformationRequest As New Request(RequestCommand.RetrieveDeviceInformation)
    Protected Overrides ReadOnly Property DeviceInformationRequest() As Selverix.Communication.Requests.Request
        Get
            Return _DeviceInformationRequest
        End Get
    End Property

    Protected Overrides ReadOnly Property ReadDatasetsRequest() As Selverix.Communication.Requests.IDatasetsRequest
        Get
            ' Reads the items from Index onward, capped at ProtocolIndexRange.Maximum per request:
            ' with ItemCount 250 and Index 100, 150 remain, and if 150 exceeds Maximum only
            ' Maximum items are requested.
            Dim intCount As Integer = ItemCount - Index
            If intCount > MeasuredDataset.ProtocolIndexRange.Maximum Then
                intCount = MeasuredDataset.ProtocolIndexRange.Maximum
            End If
            Return New ReadMeasurementsRequest(Index, intCount)
        End Get
    End Property
#End Region

#Region "応答"
    ''' <summary>
    ''' プロトコール。
    ''' </summary>
    Private ReadOnly Property Protocol() As Selverix.Devices.Communication.Protocol
        Get
            ' Narrows the base protocol to the device protocol type; DirectCast throws
            ' InvalidCastException if the base holds a different protocol type.
            Return DirectCast(MyBase.Protocol, Selverix.Devices.Communication.Protocol)
        End Get
    End Property

    ''' <summary>
    ''' データセットの応答にハンドラを追加。
    ''' </summary>
    Protected Overrides Sub AddHandlerToDatasetsResponse()
        ' Removing first keeps a repeated call from subscribing the handler twice.
        RemoveHandlerFromDatasetsResponse()
        If Protocol IsNot Nothing Then
            AddHandler Protocol.ResponseReadMeasurements, AddressOf Me.Protocol_ResponseDatasets
        End If
    End Sub

    ''' <summary>
    ''' データセットの応答からハンドラを削除。
    ''' </summary>
    Protected Overrides Sub RemoveHandlerFromDatasetsResponse()
        If Protocol IsNot Nothing Then
            RemoveHandler Protocol.ResponseReadMeasurements, AddressOf Me.Protocol_ResponseDatasets
        End If
    End Sub
#End Region

End Class
