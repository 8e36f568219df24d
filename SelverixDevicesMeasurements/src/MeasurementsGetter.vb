''' <summary>
''' Shared entry points load measurement lists, either from a saved log file or by downloading them
''' from the device. Both paths end in MeasurementsGot, which shows the results in one shared list
''' form owned by the main form. That form is created on demand and recreated after it is disposed.
''' Its FormClosed handler clears the shared reference, so the next result builds a fresh form.
''' During a download the downloader is kept in a shared property, so IsDownloading and
''' StopDownloadMeasurements can reach it until Download returns.
''' </summary>
Public NotInheritable Class MeasurementsGetter

#Region "参照"
    Public Shared Property MeasurementsListForm() As MeasurementsListForm

    Public Shared Sub InitMeasurementsListForm()
        ' A new form is made only when none exists or the old one is disposed, and it is
        ' subscribed to FormClosed at once.
        If MeasurementsListForm Is Nothing OrElse _
        MeasurementsListForm.IsDisposed Then
            MeasurementsListForm = New MeasurementsListForm()
            AddHandlerToMeasurementsListForm()
        End If
    End Sub

    Private Shared Sub MakeMeasurementsListFormTitle(ByVal strSource As String)
        MeasurementsListForm.DataSource = strSource
        ' The title is the source followed by " - " and the log-list caption, for example "log.csv
        ' - " plus that text.
        MeasurementsListForm.Text = String.Format("{0} - {1}", strSource, Selverix.Devices.Text.TemperatureLogList)
    End Sub

    Private Shared Sub MeasurementsGot(ByVal strSource As String, _
                                       ByVal datasets As System.Collections.IList)
        InitMeasurementsListForm()
        MakeMeasurementsListFormTitle(strSource)
        ' The cast requires the list to be a List(Of MeasuredDataset); any other IList type throws
        ' InvalidCastException here.
        MeasurementsListForm.SetMeasurements(DirectCast(datasets, List(Of MeasuredDataset)))
        ' Show with an owner is called only for a hidden form, but Activate brings the form
        ' forward in either case.
        If MeasurementsListForm.Visible = False Then
            MeasurementsListForm.Show(My.Forms.MainForm)
        End If
        MeasurementsListForm.Activate()
        ' If the graph view is open, it is redrawn so it matches the new measurements.
        If MeasurementsListForm.IsViewingGraph Then
            MeasurementsListForm.ViewMeterValueGraph()
        End If
    End Sub

#Region "参照のハンドラ関数"
    Private Shared Sub AddHandlerToMeasurementsListForm()
        ' Removing first keeps the handler from being attached twice.
        RemoveHandlerFromMeasurementsListForm()
        If MeasurementsListForm IsNot Nothing Then
            AddHandler MeasurementsListForm.FormClosed, AddressOf MeasurementsListForm_FormClosed
        End If
    End Sub

    Private Shared Sub RemoveHandlerFromMeasurementsListForm()
        If MeasurementsListForm IsNot Nothing Then
            RemoveHandler MeasurementsListForm.FormClosed, AddressOf MeasurementsListForm_FormClosed
        End If
    End Sub

    Private Shared Sub MeasurementsListForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Clearing the reference makes the next InitMeasurementsListForm call create a new form.
        RemoveHandlerFromMeasurementsListForm()
        MeasurementsListForm = Nothing
    End Sub

#End Region
#End Region

#Region "開く"
    Public Shared Function OpenMeasurementsLog(ByVal Owner As System.Windows.Forms.Form) As Boolean
        Dim strFullFileName As String = Selverix.IO.File.GetFileNameForOpenLog(My.Settings.MeasurementsSaveFolder)
        ' A null or empty name from the file picker returns False without reading anything.
        If String.IsNullOrEmpty(strFullFileName) Then
            Return False
        End If
        Dim datasets As System.Collections.IList
        Dim reader As New MeasurementsReader(Owner, _
                                             strFullFileName, _
                                             Selverix.Text.OpenFile, _
                                             Selverix.Text.Reading & "...", _
                                             DeviceStatus.NONE)
        datasets = reader.Read()
        reader.Dispose()
        ' Read returning Nothing leaves the settings untouched and returns False.
        If datasets IsNot Nothing Then
            My.Settings.MeasurementsSaveFolder = System.IO.Path.GetDirectoryName(strFullFileName)
            ' GetDirectoryName returns Nothing for a root path such as "C:\", so the root itself
            ' is saved instead.
            If String.IsNullOrEmpty(My.Settings.MeasurementsSaveFolder) Then
                My.Settings.MeasurementsSaveFolder = System.IO.Path.GetPathRoot(strFullFileName)
            End If
            ' Only the file name, not the full path, becomes the source shown in the title.
            MeasurementsGot(System.IO.Path.GetFileName(strFullFileName), datasets)
            Return True
        End If
        Return False
    End Function
#End Region

#Region "読む"
#Region "参照"
    Private Shared _MeasurementsDownloader As MeasurementsDownloader
    Private Shared Property MeasurementsDownloader() As MeasurementsDownloader
        Get
            Return _MeasurementsDownloader
        End Get
        Set(ByVal value As MeasurementsDownloader)
            _MeasurementsDownloader = value
        End Set
    End Property

    ''' <summary>
    ''' 読み込み中かどうか。
    ''' </summary>
    Public Shared ReadOnly Property IsDownloading() As Boolean
        Get
            ' A download counts as running only while a downloader exists and is Enabled.
            If MeasurementsDownloader Is Nothing OrElse _
                MeasurementsDownloader.Enabled = False Then
                Return False
            End If
            Return True
        End Get
    End Property
#End Region

    Public Shared Sub DownloadMeasurements(ByVal owner As System.Windows.Forms.Form, _
                                           ByVal protocol As Selverix.Devices.Communication.Protocol)
        ' The downloader is stored before Download runs, so StopDownloadMeasurements and
        ' IsDownloading can see it meanwhile.
        MeasurementsDownloader = New MeasurementsDownloader(owner, protocol)

        My.Forms.MainForm.Cursor = Cursors.WaitCursor
        ' The main form's toolbar check runs once while the downloader is set and again after it
        ' is cleared.
        My.Forms.MainForm.CheckToolsBAR_ALL()

        'データのダウンロード。
        Dim datasets As System.Collections.IList = MeasurementsDownloader.Download()
        ' Disposing and clearing the downloader before the results are shown makes IsDownloading
        ' return False from here on.
        MeasurementsDownloader.Dispose()
        MeasurementsDownloader = Nothing

        ' A Nothing result shows no list form.
        If datasets IsNot Nothing Then
            MeasurementsGot(Selverix.Devices.Text.MeterMemory, datasets)
        End If

        My.Forms.MainForm.Cursor = Cursors.Default
        My.Forms.MainForm.CheckToolsBAR_ALL()
    End Sub

    Public Shared Sub StopDownloadMeasurements()
        ' Does nothing when no download is in progress.
        If MeasurementsDownloader IsNot Nothing Then
            MeasurementsDownloader.Stop()
        End If
    End Sub
#End Region

End Class
