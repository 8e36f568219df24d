' Reads a file into a caller-supplied list on a BackgroundWorker while a modal progress dialog is
' shown. Read opens the file through CreateReader and checks the header. It then starts the worker
' and blocks in ShowDialog. DoWork calls ReadOne until end of stream, cancellation or Max items,
' and RunWorkerCompleted closes the dialog or sets Datasets to Nothing. TextReader and
' BinaryReader supply the stream members, and their subclasses supply ReadOne (plus the header
' check for binary files); the shared IdentifyHeader checks a binary header and the file length.
Imports System.IO
Imports System.ComponentModel

Public MustInherit Class Reader
    Inherits Errors.ErrorEvents
    Implements IDisposable

    ''' <summary>
    ''' A max of 0 or less reads to the end of the file. A positive max stops after that many items.
    ''' </summary>
    Public Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
        Me.Owner = owner
        Me.FileName = fileName
        Me.Datasets = datasets
        Me.Title = dialogBoxTitle
        Me.Message = message
        Me.Max = max
    End Sub

    Private Max As Integer
    Private Title As String
    Private Message As String
    ''' <summary>
    ''' Filled from the worker thread. It is set to Nothing on a read error or a cancel, and Read
    ''' then returns Nothing.
    ''' </summary>
    Protected Datasets As IList
    Private ReadFileProgressBarForm As ProgressBarForm

#Region " Abstract methods "
    Protected MustOverride ReadOnly Property EndOfStream() As Boolean
    Protected MustOverride Sub CreateReader()
    Protected MustOverride Sub CloseReader()
    Protected MustOverride Sub DisposeReader()
    Protected MustOverride Function IdentifyHeader() As Boolean
    Protected MustOverride Function ReadOne() As Object
    Protected MustOverride ReadOnly Property Position() As Long
    Protected MustOverride ReadOnly Property Length() As Long
#End Region

#Region " IDisposable "
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Read already sets this field to Nothing once its Using block has disposed the
                ' form. So this only acts if Dispose runs while a read is in progress.
                If Not (Me.ReadFileProgressBarForm Is Nothing) Then
                    Me.ReadFileProgressBarForm.Dispose()

                    Me.ReadFileProgressBarForm = Nothing
                End If

                Me.DisposeReader()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

#Region " Properties "
    Private _Owner As Form
    Public Property Owner() As Form
        Get
            Return _Owner
        End Get
        Private Set(ByVal Value As Form)
            _Owner = Value
        End Set
    End Property

    Private _FileName As String
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Private Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    ''' <summary>
    ''' False unless a subclass sets it. Until then, errors are reported only through the
    ''' OnOpenFileError and OnFileDataError events.
    ''' </summary>
    Private _ShowErrorMessage As Boolean
    Protected Property ShowErrorMessage() As Boolean
        Get
            Return _ShowErrorMessage
        End Get
        Set(ByVal Value As Boolean)
            _ShowErrorMessage = Value
        End Set
    End Property
#End Region

#Region " Read "
    ''' <summary>
    ''' Returns the filled Datasets. It returns Nothing when the open fails, the header is rejected,
    ''' reading fails, or the user cancels.
    ''' </summary>
    Public Function Read() As IList
        Try
            CreateReader()
        Catch ex As Exception
            'file open failed
            If Me.ShowErrorMessage Then
                MsgBox(Text.GetOpenFileErrorMessage(FileName, ex), MsgBoxStyle.Critical, Me.Title)
            End If
            OnOpenFileError(Me.FileName, ex)

            Return Nothing
        End Try

        If Not IdentifyHeader() Then
            Return Nothing
        End If

        ' A new worker is made for each Read and disposed at the end, and its handlers are added
        ' and removed around it.
        Me.BackgroundReader = New BackgroundWorker
        With Me.BackgroundReader
            .WorkerReportsProgress = True
            .WorkerSupportsCancellation = True
        End With
        ' Hook up the DoWork and ProgressChanged events.
        AddHandlerToBackgroundReader(Me.BackgroundReader)

        Me.ReadFileProgressBarForm = New ProgressBarForm
        Dim r As DialogResult
        Using ReadFileProgressBarForm
            ReadFileProgressBarForm.InitProgressBar(Title, Message)
            'Start reading a file.
            Me.BackgroundReader.RunWorkerAsync(Max)
            ' The worker starts before ShowDialog. The dialog's message loop then delivers
            ' ProgressChanged and RunWorkerCompleted on this thread while the dialog is open.
            r = ReadFileProgressBarForm.ShowDialog(Me.Owner)
        End Using
        ' Cancel covers a user close, and also the error path, which closes the dialog without
        ' setting OK. In the error case the worker has already finished, so IsBusy is False and
        ' the loop exits at once.
        If r = Windows.Forms.DialogResult.Cancel Then
            Me.BackgroundReader.CancelAsync()
            ' DoEvents pumps messages so RunWorkerCompleted can run and the worker can stop.
            Do While Me.BackgroundReader.IsBusy
                Application.DoEvents()
            Loop
        End If
        ' The form was already disposed by Using. Clearing the field keeps Dispose from disposing
        ' it again.
        Me.ReadFileProgressBarForm = Nothing

        RemoveHandlerFromBackgroundReader(Me.BackgroundReader)
        Me.BackgroundReader.Dispose()
        Me.BackgroundReader = Nothing

        Return Datasets
    End Function

    ''' <summary>
    ''' Returns True only when the read header equals fileHeader and fileLength is exact. For
    ''' example, with TotalItem 10, itemLength 8 and extendLength 4, the file must be
    ''' FileHeader.Length + 84 bytes. VersionTooNew shows FileTooNew. Every other failure, including
    ''' an exception from reading, falls through to the FileDataError message.
    ''' </summary>
    Public Shared Function IdentifyHeader(ByVal fileHeader As IO.FileHeader, _
                                          ByVal itemLength As Integer, _
                                          ByVal extendLength As Integer, _
                                          ByVal msgTitle As String, _
                                          ByVal r As System.IO.BinaryReader, _
                                          ByVal fileLength As Integer) As Boolean
        Try
            ' A file no longer than the header holds no items and is rejected.
            If fileLength <= IO.FileHeader.Length Then
            Else
                ' Reading the header moves r past it, so the next ReadOne starts at the first
                ' item.
                Dim readFileHeader As IO.FileHeader = IO.FileHeader.Read(r)
                Select Case IO.FileHeader.Compare(readFileHeader, fileHeader)
                    Case IO.FileHeaderComparedResult.Different
                    Case IO.FileHeaderComparedResult.Identity
                        If itemLength > 0 Then
                            If fileLength = (IO.FileHeader.Length + readFileHeader.TotalItem * itemLength + extendLength) Then
                                Return True
                            End If
                        End If
                    Case IO.FileHeaderComparedResult.VersionTooOld
                    Case IO.FileHeaderComparedResult.VersionTooNew
                        MsgBox(Text.FileTooNew, MsgBoxStyle.Critical, msgTitle)
                        Return False
                End Select
            End If
        Catch ex As Exception
        End Try

        MsgBox(Text.FileDataError, MsgBoxStyle.Critical, msgTitle)
        Return False
    End Function
#End Region

#Region " Add/Remove handlers "
    Private Sub AddHandlerToBackgroundReader(ByVal worker As BackgroundWorker)
        If Not worker Is Nothing Then
            AddHandler worker.DoWork, AddressOf BackgroundReader_DoWork
            AddHandler worker.ProgressChanged, AddressOf BackgroundReader_ProgressChanged
            AddHandler worker.RunWorkerCompleted, AddressOf BackgroundReader_RunWorkerCompleted
        End If
    End Sub

    Private Sub RemoveHandlerFromBackgroundReader(ByVal worker As BackgroundWorker)
        If Not worker Is Nothing Then
            RemoveHandler worker.DoWork, AddressOf BackgroundReader_DoWork
            RemoveHandler worker.ProgressChanged, AddressOf BackgroundReader_ProgressChanged
            RemoveHandler worker.RunWorkerCompleted, AddressOf BackgroundReader_RunWorkerCompleted
        End If
    End Sub
#End Region

#Region " Read file in background "
    Private BackgroundReader As BackgroundWorker

    ' The time-consuming code loaded in the BackgroundWorker thread.
    Private Sub BackgroundReader_DoWork(ByVal sender As Object, _
        ByVal e As DoWorkEventArgs)
        ' Runs on the worker thread, so ReadOne and Datasets.Add run there as well.
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        Dim i As Integer = 0
        Dim max As Integer = CInt(e.Argument)

        Try
            Do
                ' Cancellation and end of stream are each checked before every item is read.
                If worker.CancellationPending Then
                    e.Cancel = True
                    e.Result = False
                    Exit Do
                End If

                If EndOfStream Then
                    e.Result = True
                    Exit Do
                End If

                Datasets.Add(ReadOne)

                i += 1

                If max > 0 Then
                    ' For example, with max 3 the loop stops right after the third item and
                    ' reports 100, and the rest of the file is left unread.
                    If i >= max Then
                        i = 0
                        worker.ReportProgress(100)
                        e.Result = True
                        Exit Do
                    End If
                End If

                ' Progress is reported every 10 items as Position*100/Length. For example,
                ' position 5000 of 20000 reports 25.
                If i Mod 10 = 0 Then
                    worker.ReportProgress(Position * 100 / Length)
                End If
            Loop
        Catch ex As Exception
            ' Rethrowing lets BackgroundWorker pass the exception to RunWorkerCompleted as
            ' e.Error. Finally closes the reader in every outcome.
            Throw
        Finally
            CloseReader()
        End Try
    End Sub

    ' Update the progress bar with the most recent
    ' ProgressChanged value.
    Private Sub BackgroundReader_ProgressChanged(ByVal sender As Object, _
        ByVal e As ProgressChangedEventArgs)
        ' Runs on the UI thread while the dialog is open.
        ReadFileProgressBarForm.ShowProgressBar(e.ProgressPercentage)
    End Sub

    Private Sub BackgroundReader_RunWorkerCompleted( _
        ByVal sender As Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If Not (e.Error Is Nothing) Then
            'read file data error
            If Me.ShowErrorMessage Then
                ' Nothing is passed as the exception, so the message carries no detail of the
                ' failure.
                MsgBox(Text.GetFileDataErrorMessage(FileName, Nothing), MsgBoxStyle.Critical, Me.Title)
            End If

            Datasets = Nothing
            OnFileDataError(FileName)
        ElseIf e.Cancelled Then
            'user cancel
            Datasets = Nothing
            ' Cancellation is only requested after ShowDialog has returned Cancel, so there is no
            ' dialog left to close.
            Return
        Else
            'finished file reading.
            Me.ReadFileProgressBarForm.DialogResult = DialogResult.OK
        End If

        ' Setting DialogResult to OK already ends ShowDialog. Close is only called if the form is
        ' still visible.
        If Not (Me.ReadFileProgressBarForm Is Nothing) Then
            If Me.ReadFileProgressBarForm.Visible Then
                Me.ReadFileProgressBarForm.Close()
            End If
        End If
    End Sub
#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 偵測多餘的呼叫
#End Region
End Class

''' <summary>
''' Reads text with a StreamReader using Encoding.Default. Its header check always passes. Because
''' the StreamReader buffers, Position measures the underlying stream and moves ahead in
''' buffer-sized steps.
''' </summary>
Public MustInherit Class TextReader
    Inherits Reader

    Public Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
        MyBase.New(owner, fileName, datasets, dialogBoxTitle, message, max)
    End Sub

#Region " StreamReader "
    ''' <summary>
    ''' Created by CreateReader, closed in the worker's Finally block, and disposed in
    ''' DisposeReader.
    ''' </summary>
    Protected StreamReader As StreamReader
#End Region

#Region " Abstract methods "
    Protected MustOverride Overrides Function ReadOne() As Object
#End Region

#Region " Override "
    Protected Overrides ReadOnly Property EndOfStream() As Boolean
        Get
            Return Me.StreamReader.EndOfStream
        End Get
    End Property

    Protected Overrides ReadOnly Property Length() As Long
        Get
            Return Me.StreamReader.BaseStream.Length
        End Get
    End Property

    Protected Overrides ReadOnly Property Position() As Long
        Get
            Return Me.StreamReader.BaseStream.Position
        End Get
    End Property

    Protected Overrides Sub CloseReader()
        If Not (Me.StreamReader Is Nothing) Then
            Me.StreamReader.Close()
        End If
    End Sub

    Protected Overrides Sub CreateReader()
        Try
            Me.StreamReader = New StreamReader(FileName, System.Text.Encoding.Default)
        Catch ex As Exception
            '異常
            Throw
        End Try
    End Sub

    Protected Overrides Function IdentifyHeader() As Boolean
        Return True
    End Function

    Protected Overrides Sub DisposeReader()
        If Not (Me.StreamReader Is Nothing) Then
            Me.StreamReader.Dispose()

            Me.StreamReader = Nothing
        End If
    End Sub
#End Region
End Class

''' <summary>
''' Reads a binary file through FileReader. The subclass supplies the header check and ReadOne.
''' </summary>
Public MustInherit Class BinaryReader
    Inherits Reader

    ''' <summary>
    ''' Opens the file as a FileStream wrapped in a BinaryReader. Subclasses read the header and
    ''' items through FileReader.
    ''' </summary>
    Public Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
        MyBase.New(owner, fileName, datasets, dialogBoxTitle, message, max)
    End Sub

#Region " FileStream, BinaryReader "
    Protected FileStream As FileStream
    Protected FileReader As System.IO.BinaryReader
#End Region

#Region " Abstract methods "
    Protected MustOverride Overrides Function IdentifyHeader() As Boolean
    Protected MustOverride Overrides Function ReadOne() As Object
#End Region

#Region " Override "
    Protected Overrides ReadOnly Property EndOfStream() As Boolean
        Get
            ' The position is compared with the length, so no bytes are decoded as text.
            Return (Me.FileReader.BaseStream.Position >= Me.FileReader.BaseStream.Length)
        End Get
    End Property

    Protected Overrides ReadOnly Property Length() As Long
        Get
            Return Me.FileReader.BaseStream.Length
        End Get
    End Property

    Protected Overrides ReadOnly Property Position() As Long
        Get
            Return Me.FileReader.BaseStream.Position
        End Get
    End Property

    ''' <summary>
    ''' Closing the BinaryReader also closes the FileStream it wraps.
    ''' </summary>
    Protected Overrides Sub CloseReader()
        If Not (Me.FileReader Is Nothing) Then
            Me.FileReader.Close()
        End If
    End Sub

    Protected Overrides Sub CreateReader()
        Try
            ' FileShare.Read lets other readers open the file meanwhile but not writers.
            Me.FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            '開啟檔案
            Me.FileReader = New System.IO.BinaryReader(Me.FileStream)
            '開啟讀取器
        Catch ex As Exception
            '異常
            Throw
        End Try
    End Sub

    Protected Overrides Sub DisposeReader()
        If Not (Me.FileReader Is Nothing) Then
            ' FileReader is closed before the FileStream it wraps is disposed.
            Me.FileReader.Close()
            Me.FileReader = Nothing
        End If
        If Not (Me.FileStream Is Nothing) Then
            Me.FileStream.Dispose()
            Me.FileStream = Nothing
        End If
    End Sub
#End Region
End Class
