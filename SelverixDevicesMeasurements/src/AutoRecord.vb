Imports Selverix.Communication.Responses

''' <summary>
''' Records live readings to a CSV log on the PC: at each interval the latest useful reading that
''' the protocol reported is appended as one line (MeasuredDataset.Write), until Max lines. The
''' timer runs on the thread that calls Start, so Recording is raised there.
''' </summary>
Public Class AutoRecord
    Inherits Selverix.Errors.ErrorEvents
    Implements IDisposable

#Region "Fields"
    ''' <summary>
    ''' Cap on lines per recording: once Index reaches it, ticks write nothing more, though the
    ''' timer keeps running until Stop.
    ''' </summary>
    Public Shared ReadOnly Max As Integer = 65535

    Private ReadOnly Protocol As Selverix.Devices.Communication.Protocol
    Private ReadOnly FileName As String
    Private Writer As System.IO.StreamWriter
    ''' <summary>
    ''' The newest useful reading not yet written. Each tick takes and clears it, so one reading is
    ''' written at most once, and a tick with no new reading writes no line.
    ''' </summary>
    Private Latest As MeasuredDataset
    Private WithEvents IntervalTimer As New System.Windows.Forms.Timer
#End Region

#Region "Constructor and Destructor"
    Public Sub New(ByVal protocol As Selverix.Devices.Communication.Protocol, ByVal fileName As String, ByVal intervalSeconds As Integer)
        Me.Protocol = protocol
        Me.FileName = fileName
        ' intervalSeconds goes through the Interval setter, so it must be at least 1 for the forms
        ' timer.
        Interval = intervalSeconds
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
        IntervalTimer.Dispose()
    End Sub
#End Region

#Region "Properties"
    Private _Index As Integer
    ''' <summary>
    ''' The number of lines written.
    ''' </summary>
    Public ReadOnly Property Index As Integer
        Get
            Return _Index
        End Get
    End Property

    ''' <summary>
    ''' The recording interval in seconds.
    ''' </summary>
    Public Property Interval As Integer
        Get
            Return IntervalTimer.Interval \ 1000
        End Get
        Set(ByVal value As Integer)
            IntervalTimer.Interval = value * 1000
        End Set
    End Property

    Public ReadOnly Property Enabled As Boolean
        Get
            Return IntervalTimer.Enabled
        End Get
    End Property
#End Region

#Region "Recording"
    Public Sub Start()
        Try
            ' Append is False, so an existing file is overwritten. If opening fails, the error
            ' event is raised and nothing is started.
            Writer = New System.IO.StreamWriter(FileName, False, System.Text.Encoding.Default)
        Catch ex As Exception
            OnOpenFileError(FileName, ex)
            Exit Sub
        End Try
        ' Count and pending reading are reset before subscribing, so the first line comes from a
        ' reading received after this Start.
        _Index = 0
        Latest = Nothing
        AddHandlerToProtocol()
        IntervalTimer.Start()
    End Sub

    Public Sub [Stop]()
        IntervalTimer.Stop()
        RemoveHandlerFromProtocol()
        ' Stop may come before Start: Writer is then Nothing, and removing a handler that was
        ' never added does nothing.
        If Writer IsNot Nothing Then Writer.Close()
        Writer = Nothing
    End Sub

    Private Sub IntervalTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles IntervalTimer.Tick
        Dim dataset = Latest
        If dataset Is Nothing OrElse _Index >= Max OrElse Writer Is Nothing Then Exit Sub
        ' Cleared before writing, so a reading whose write fails is dropped, not retried. Index
        ' stays unchanged and Recording is not raised for it.
        Latest = Nothing
        Try
            dataset.Write(Writer)
            ' Flushing after each line puts it in the file even if the program ends without Stop.
            Writer.Flush()
        Catch ex As Exception
            OnWriteFileError(FileName, ex)
            Exit Sub
        End Try
        _Index += 1
        RaiseEvent Recording(Me, New RecordEventArgs(dataset))
    End Sub
#End Region

#Region "Handles Protocol"
    Private Sub AddHandlerToProtocol()
        ' Removing first keeps a single subscription when Start is called again.
        RemoveHandlerFromProtocol()
        AddHandler Protocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        RemoveHandler Protocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
    End Sub

    Private Sub Protocol_ResponseNowMeasurement(ByVal sender As Object, ByVal e As ResponseEventArgs)
        Dim dataset = TryCast(TryCast(e.Response, INowDatasetResponse)?.NowDataset, MeasuredDataset)
        ' Responses without a MeasuredDataset, and readings with a useless timestamp, are ignored.
        ' A clone is stored instead of the response's own object.
        If dataset IsNot Nothing AndAlso dataset.Useful Then Latest = DirectCast(dataset.Clone(), MeasuredDataset)
    End Sub
#End Region

#Region "Events"
    Public Event Recording As EventHandler(Of RecordEventArgs)
#End Region
End Class

Public Class RecordEventArgs
    Inherits EventArgs

    Public Sub New(ByVal dataset As MeasuredDataset)
        Me.Dataset = dataset
    End Sub

    Public ReadOnly Property Dataset As MeasuredDataset
End Class
