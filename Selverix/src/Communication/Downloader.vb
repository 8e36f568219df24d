' Downloads every dataset from a device over a Protocol while a modal progress form is shown, and
' returns them or Nothing. Download resets the state and sends a device-information request. Its
' reply sets ItemCount, which either reports that nothing is stored or moves on to the dataset
' step. Each accepted dataset reply appends to Datasets, advances Index and then, on the progress
' form's thread, either sends another read or steps past the last step, which marks the form OK
' and stops. Step gates every reply handler, and a communication error marks the form Cancel and
' stops.
Imports System.Collections
Imports Ixbetra.UIThreadHelper.ControlHelper
Imports System.Windows.Forms
Imports Selverix.Communication.Requests
Imports Selverix.Communication.Responses
Imports Selverix.Errors

Namespace Communication
    Public MustInherit Class Downloader
        Inherits Selverix.Errors.ErrorEvents
        Implements System.IDisposable

#Region "Private Fields"
        ''' <summary>
        ''' Number of datasets received so far. A dataset reply is accepted only when its Index
        ''' equals this value, and this value grows by each accepted reply's length.
        ''' </summary>
        Protected Index As Integer
        ''' <summary>
        ''' Holds the current DownloadStep value, or -1 once Download(step) has run past the last
        ''' step. Reply handlers compare against it, so a reply for a step that is not in progress
        ''' is dropped.
        ''' </summary>
        Protected [Step] As Integer

        Private MsgBoxTitle As String = Nothing
        ''' <summary>
        ''' Created anew by each Download call and reset to Nothing when that call ends. Stop, the
        ''' error handler and the progress updates all act on it while a download runs.
        ''' </summary>
        Private DownloaderProgressBarForm As ProgressBarForm
#End Region

#Region "Constructor and Destructor"
        Sub New(ByVal owner As Form, ByVal protocol As Protocol, ByVal datasets As IList, ByVal msgBoxTitle As String)
            _Owner = owner
            _Protocol = protocol
            _Datasets = datasets
            Me.MsgBoxTitle = msgBoxTitle
        End Sub

        ' Dispose method which invokes Dispose(Boolean disposing)
        Public Sub Dispose() Implements System.IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Closes the progress form only when called from Dispose. In both cases it unhooks every
        ''' Protocol handler and drops the form, the protocol and the dataset list, so no further
        ''' download can run.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If Me.DownloaderProgressBarForm IsNot Nothing Then
                        Me.DownloaderProgressBarForm.Close()
                    End If
                End If
                Me.RemoveAllHandlers()
                Me.DownloaderProgressBarForm = Nothing
                Me.Protocol = Nothing
                Datasets = Nothing
            End If
            Me.disposedValue = True
        End Sub
        Protected disposedValue As Boolean   ' To detect redundant calls
#End Region

#Region "Properties"
        Protected Property Datasets() As IList

        Protected Property Protocol() As Protocol

        Private _Owner As Form
        Public ReadOnly Property Owner() As Form
            Get
                Return Me._Owner
            End Get
        End Property

        Private _ItemCount As Integer

        ''' <summary>
        ''' Setting this value is what advances the download. Zero shows the no-record message on
        ''' the owner's thread, which then stops. Any other value starts the dataset step at once,
        ''' on the calling thread.
        ''' </summary>
        Protected Property ItemCount() As Integer
            Get
                Return _ItemCount
            End Get
            Set(ByVal value As Integer)
                _ItemCount = value
                If value = 0 Then
                    UIThread(Owner, AddressOf ShowNoRecordFound)
                Else
                    DownloadNext()
                End If
            End Set
        End Property

        Private _Enabled As Boolean
        Public ReadOnly Property Enabled() As Boolean
            Get
                Return _Enabled
            End Get
        End Property

        Protected Enum DownloadStep
            GetDeviceInformation
            GetDataset
        End Enum
#End Region

#Region "Download"
        Protected MustOverride ReadOnly Property DeviceInformationRequest() As Requests.Request
        ''' <summary>
        ''' Supplied by each subclass and sent for every read. Its Length must equal a reply's
        ''' Length for that reply to be accepted.
        ''' </summary>
        Protected MustOverride ReadOnly Property ReadDatasetsRequest() As IDatasetsRequest

        ''' <summary>
        ''' Blocks until the download ends. It returns the filled list only when the form's result
        ''' is OK, which is set only after the last read; a no-record result or a communication
        ''' error gives Nothing.
        ''' </summary>
        Public Function Download() As IList
            Me._Enabled = True

            Me.Index = 0
            Me.Step = DownloadStep.GetDeviceInformation
            ' The list given to the constructor is reused and emptied, so a caller still holding
            ' it from an earlier download sees it cleared.
            Datasets.Clear()

            Me.AddHandlerToCommunicationError()

            Me.DownloaderProgressBarForm = New ProgressBarForm()
            Dim result As DialogResult
            Using Me.DownloaderProgressBarForm
                Me.DownloaderProgressBarForm.InitProgressBar(Text.Downloading & "...", Text.Downloading & "...")
                ' The first request goes out once the progress form exists. A reply or an error
                ' that ends the download before the form is shown leaves its result on the form.
                Me.DownloadFirst()
                If Me.Enabled Then
                    result = Me.DownloaderProgressBarForm.ShowDialog(Owner)
                Else
                    result = Me.DownloaderProgressBarForm.DialogResult
                End If
            End Using
            Me.DownloaderProgressBarForm = Nothing
            ' The form is already gone here, so this only makes sure every handler is unhooked and
            ' Enabled is False.
            Me.Stop()

            If result = DialogResult.OK Then
                Return Datasets
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Sends the request for the given step and returns that step, which the caller stores in
        ''' Step. Any value past GetDataset means the reads are done: the form is marked OK, the
        ''' download stops and -1 is returned.
        ''' </summary>
        Protected Overridable Function Download(ByVal [step] As DownloadStep) As Integer
            Select Case [step]
                Case DownloadStep.GetDeviceInformation
                    Me.SendRequestDeviceInformation()
                Case DownloadStep.GetDataset
                    Me.SendReadDatasetsRequest()
                Case Else
                    Me.DownloaderProgressBarForm.DialogResult = DialogResult.OK
                    Me.Stop()
                    Return -1
            End Select
            Return [step]
        End Function

        Protected Overridable Sub DownloadNext()
            ' Step values are consecutive, so GetDeviceInformation + 1 is GetDataset, and
            ' GetDataset + 1 = 2 reaches Case Else.
            Me.Step = Me.Download(Me.Step + 1)
        End Sub

        Protected Overridable Sub DownloadFirst()
            Me.Step = Me.Download(DownloadStep.GetDeviceInformation)
        End Sub

        Public Sub [Stop]()
            Me._Enabled = False
            Me.RemoveAllHandlers()
            If Me.DownloaderProgressBarForm IsNot Nothing Then
                Me.DownloaderProgressBarForm.Close()
            End If
        End Sub

        Private Sub SendRequestDeviceInformation()
            ' The handler is hooked before the request goes out, so a reply raised during
            ' SendRequest itself is not missed.
            Me.AddHandlerToDeviceInformationResponse()
            Me.Protocol.SendRequest(Me.DeviceInformationRequest)
        End Sub


#Region "Handles DeviceInformationResponse"
        Protected Overridable Sub AddHandlerToDeviceInformationResponse()
            ' Removing first keeps a single subscription however often this runs; removing a
            ' handler that is not hooked has no effect.
            Me.RemoveHandlerFromDeviceInformationResponse()
            If Me.Protocol IsNot Nothing Then
                AddHandler Me.Protocol.ResponseDeviceInformation, AddressOf Me.Protocol_ResponseDeviceInformation
            End If
        End Sub
        Protected Overridable Sub RemoveHandlerFromDeviceInformationResponse()
            If Me.Protocol IsNot Nothing Then
                RemoveHandler Me.Protocol.ResponseDeviceInformation, AddressOf Me.Protocol_ResponseDeviceInformation
            End If
        End Sub
        Protected Overridable Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As ResponseEventArgs)
            If Me.Step <> DownloadStep.GetDeviceInformation Then Return

            Dim response As IDeviceInformationResponse = TryCast(e.Response, IDeviceInformationResponse)
            If response Is Nothing Then Return
            Me.RemoveHandlerFromDeviceInformationResponse()
            ' The device's used-memory count is taken as the number of datasets to read. This
            ' assignment starts the next step through the ItemCount setter.
            Me.ItemCount = response.DeviceInformation.TotalUsedMemory
        End Sub
#End Region


#Region "Handles DatasetsResponse"
        Private Sub SendReadDatasetsRequest()
            Me.AddHandlerToDatasetsResponse()
            Me.Protocol.SendRequest(Me.ReadDatasetsRequest)
        End Sub

        Protected Overridable Sub AddHandlerToDatasetsResponse()
            Me.RemoveHandlerFromDatasetsResponse()
            If Me.Protocol IsNot Nothing Then
                AddHandler Me.Protocol.ResponseReadMeasurements, AddressOf Me.Protocol_ResponseDatasets
            End If
        End Sub
        Protected Overridable Sub RemoveHandlerFromDatasetsResponse()
            If Me.Protocol IsNot Nothing Then
                RemoveHandler Me.Protocol.ResponseReadMeasurements, AddressOf Me.Protocol_ResponseDatasets
            End If
        End Sub
        Protected Overridable Sub Protocol_ResponseDatasets(ByVal sender As Object, ByVal e As ResponseEventArgs)
            If Me.Step <> DownloadStep.GetDataset Then Return

            Dim response As IDatasetsResponse = TryCast(e.Response, IDatasetsResponse)
            If response Is Nothing Then Return

            ' A reply for another position, or one whose length differs from the request's, is
            ' ignored, and the handler stays hooked for the right one.
            If response.Index <> Me.Index Then Return
            If response.Length <> TryCast(e.Response.Request, IDatasetsRequest).Length Then Return

            Me.RemoveHandlerFromDatasetsResponse()
            For i As Integer = 0 To response.Length - 1
                Datasets.Add(response.Datasets(i))
            Next
            ' Example: with ItemCount 25 and 10 datasets per reply, Index goes 10, 20, 30. The
            ' third reply ends the download because 30 >= 25.
            Me.Index += response.Length
            UIThread(DownloaderProgressBarForm, AddressOf ShowProgressBar)
        End Sub
#End Region


#Region "Handles CommunicationError"
        Private Sub AddHandlerToCommunicationError()
            Me.RemoveHandlerFromCommunicationError()
            If Me.Protocol IsNot Nothing Then
                AddHandler Me.Protocol.CommunicationError, AddressOf Me.Protocol_CommunicationError
            End If
        End Sub
        Private Sub RemoveHandlerFromCommunicationError()
            If Me.Protocol IsNot Nothing Then
                RemoveHandler Me.Protocol.CommunicationError, AddressOf Me.Protocol_CommunicationError
            End If
        End Sub
#End Region

        Private Sub RemoveAllHandlers()
            Me.RemoveHandlerFromDeviceInformationResponse()
            Me.RemoveHandlerFromDatasetsResponse()
            Me.RemoveHandlerFromCommunicationError()
        End Sub

        ''' <summary>
        ''' Marshals to the progress form's thread, where the result is set to Cancel and the
        ''' download stops.
        ''' </summary>
        Public Sub Protocol_CommunicationError(ByVal sender As Object, ByVal e As EventArgs)
            UIThread(DownloaderProgressBarForm, AddressOf HandlesCommunicationError)
        End Sub
#End Region

#Region "UI Thread Functions"
        Private Sub ShowNoRecordFound()
            MsgBox(Text.NoRecordFound, MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.MsgBoxSetForeground, Me.MsgBoxTitle)
            ' Closing the form without setting OK makes Download return Nothing.
            [Stop]()
        End Sub

        Private Sub ShowProgressBar()
            Me.DownloaderProgressBarForm.ShowProgressBar(Me.Index, Me._ItemCount)
            If Me.Index >= Me._ItemCount Then
                DownloadNext()
            Else
                SendReadDatasetsRequest()
            End If
        End Sub

        Private Sub HandlesCommunicationError()
            Me.DownloaderProgressBarForm.DialogResult = DialogResult.Cancel
            [Stop]()
        End Sub

#End Region
    End Class
End Namespace
