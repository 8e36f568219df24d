' Runs the main window of a meter program: it searches serial ports for a device through a
' Connecter, draws the meter's LCD and virtual keys, sends key presses to the device, and polls
' live readings on a timer while online. Events from the protocol, Connecter, AutoStore, keys and
' graph form are attached by paired AddHandlerTo and RemoveHandlerFrom methods, and each Add
' removes first so a handler is not attached twice. Status is derived on each read, not stored.
' After each state change CheckToolsBAR_ALL and the status bar helpers bring the toolbar, both
' menus and the labels up to date.
Imports System.IO
Imports System.Math
Imports Ixbetra.UIThreadHelper
Imports Selverix.Communication
Imports Selverix.Communication.Requests
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Painting

Partial Public Class MainForm
    ''' <summary>
    ''' The member order is the index into MeterButton.Symbol and ButtonImage: POWER is 0 and T1T2
    ''' is 6. TotalMember is 7 and FinalMember is 6, the bound of the key loops.
    ''' </summary>
    Private Enum MeterKey
        [POWER]
        [HOLD]
        [MAXMIN]
        [TYPE]
        [UNIT]
        [REL]
        [T1T2]
        TotalMember
        FinalMember = [TotalMember] - 1
    End Enum

    ''' <summary>
    ''' Owns the protocol that every request goes through; Meter.Information is replaced by
    ''' Connecter_DeviceConnected and Protocol_ResponseDeviceInformation and supplies the input type
    ''' and memory counts shown here.
    ''' </summary>
    Public Meter As New Meter

    Private Shared TransparentCOLOR_LCD As Color
    Private MeterLCD As Selverix.Painting.Image
    ''' <summary>
    ''' Symbols handed to the Display built in InitMeterGraphics.
    ''' </summary>
    Private Shared ReadOnly LcdImage() As Selverix.Painting.Symbol
    Private MeterButton As Selverix.Devices.Button
    Private Shared MeterButtonText() As String
    ''' <summary>
    ''' The two places the POWER key can sit; Protocol_Online picks one by whether the device
    ''' reports a single or dual input.
    ''' </summary>
    Private Shared ReadOnly PowerButtonLocationBySingleInput As Point
    Private Shared ReadOnly PowerButtonLocationByDualInput As Point
    ''' <summary>
    ''' Indexed by MeterKey like MeterButtonText; all keys share MeterButtonSize, which
    ''' KeysPanel_Paint also uses to size the shape behind each key.
    ''' </summary>
    Private Shared MeterButtonLocation() As Point
    Private Shared MeterButtonSize As Size
    ''' <summary>
    ''' Rebuilt by InitMeterGraphics with one entry per key, from index 0 to FinalMember, and handed
    ''' whole to MeterButton.
    ''' </summary>
    Private Shared ButtonImage() As Selverix.Painting.Symbol

    Public RealtimeGraphForm As MeasurementsGraphForm
    Private OptionsForm As OptionsForm

    Friend AutoStore As AutoRecord
    ''' <summary>
    ''' Set only between ConnectDevice and EndConnect; while it exists and is enabled, Status
    ''' reports Connecting.
    ''' </summary>
    Private Connecter As Connecter
    ''' <summary>
    ''' Port names seen at the last check; MonitorPortTimer_Tick compares the current list against
    ''' it to find newly plugged ports, and Protocol_Offline and EndConnect refresh it so ports
    ''' already present do not start a search.
    ''' </summary>
    Private MonitoredPorts() As String

    Private Enum MyStatus
        Normal
        Connecting
        Downloading
    End Enum
    ''' <summary>
    ''' Connecting is checked first, so it wins when a search and a download are both running.
    ''' </summary>
    Private ReadOnly Property Status() As MyStatus
        Get
            If Connecter IsNot Nothing AndAlso Connecter.Enabled Then
                Return MyStatus.Connecting
            ElseIf MeasurementsGetter.IsDownloading Then
                Return MyStatus.Downloading
            Else
                Return MyStatus.Normal
            End If
        End Get
    End Property
    Private ReadOnly Property IsReady()
        Get
            Return Status = MyStatus.Normal
        End Get
    End Property
    Private ReadOnly Property IsBusy()
        Get
            Return Status <> MyStatus.Normal
        End Get
    End Property
    ''' <summary>
    ''' Returns False instead of failing when Meter or its protocol is Nothing.
    ''' </summary>
    Private ReadOnly Property IsOnline() As Boolean
        Get
            If Meter Is Nothing OrElse Meter.Protocol Is Nothing Then
                Return False
            End If
            Return Meter.Protocol.IsOnline
        End Get
    End Property
    ''' <summary>
    ''' Any communication status other than the two handled here leaves the label text empty.
    ''' </summary>
    Private Sub ShowStatusBAR_PortStatus()
        Dim COMPortStatusColor As Color
        Dim COMPortStatus As String = ""
        Select Case Meter.Protocol.CommunicationStatus
            Case CommunicationStatus.Offline
                COMPortStatus = "No COM"
                COMPortStatusColor = Color.Red
            Case CommunicationStatus.Online
                COMPortStatus = Meter.Protocol.PortName
                COMPortStatusColor = Color.Black
        End Select
        With PortStatusToolStripStatusLabel
            .Text = COMPortStatus
            .ForeColor = COMPortStatusColor
        End With
    End Sub
    Private Sub ShowStatusBAR_Message(ByVal Message As String)
        MessageToolStripStatusLabel.Text = Message
    End Sub
    Private Sub ShowStatusBAR_DateTime(ByVal DateTime As String)
        DateTimeToolStripStatusLabel.Text = DateTime
    End Sub

    ''' <summary>
    ''' The label is hidden unless Meter reports online; while visible it shows used over capacity,
    ''' for example 12/100 with 12 of 100 records stored, or -/- when the protocol itself is not
    ''' online.
    ''' </summary>
    Private Sub ShowStatusBAR_NumberOfLogs()
        If Meter.IsOnline Then
            Dim Logs As String = ""
            If Meter.Protocol.IsOnline Then
                Logs = String.Format("{0}/{1}", Meter.Information.TotalUsedMemory, Meter.Information.MemoryCapacity)
            Else
                Logs = "-/-"
            End If
            LogCountToolStripStatusLabel.Text = Logs
            LogCountToolStripStatusLabel.Visible = True
        Else
            LogCountToolStripStatusLabel.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' While recording, the record counter is appended: a time of 14:05:09 with AutoStore.Index 37
    ''' shows the short date, 14:05:09 - #37, and an index at or above AutoRecord.Max shows MAX
    ''' instead.
    ''' </summary>
    Private Sub ShowMeterDateTime(ByVal dateTime As Date)
        Dim strDateTime As String = String.Format("{0:d} {0:HH:mm:ss}", dateTime)
        If IsAutoRecordActive Then
            Dim index As String
            If AutoStore.Index >= AutoRecord.Max Then
                index = "MAX"
            Else
                index = AutoStore.Index
            End If
            strDateTime = String.Format("{0} - #{1}", strDateTime, index)
        End If
        Me.ShowStatusBAR_DateTime(strDateTime)
    End Sub

    ''' <summary>
    ''' Download and Erase need a connection and at least one stored record. Start recording is
    ''' disabled while recording, and Connect only while a search is running.
    ''' </summary>
    Public Sub CheckToolsBAR_ALL()
        OpenEnabled = True

        ViewChartEnabled = IsOnline

        OptionsEnabled = True

        StartLoggingEnabled = Not IsAutoRecordActive

        StopLoggingEnabled = IsAutoRecordActive

        ' Download and Erase share the same test; AndAlso means Meter.Information is read only
        ' once IsOnline is true.
        DownloadEnabled = (IsOnline AndAlso Meter.Information.TotalUsedMemory > 0)

        EraseEnabled = (IsOnline AndAlso Meter.Information.TotalUsedMemory > 0)

        LogCountToolStripStatusLabel.Enabled = IsOnline

        ' Connect comes back as soon as EndConnect clears the Connecter, because Status then falls
        ' back from Connecting.
        ConnectEnabled = Status <> MyStatus.Connecting
    End Sub

    ''' <summary>
    ''' Each of these Enabled properties sets the toolbar button and both menu items of one command
    ''' together and reads back only the main menu item, so the three controls stay in step.
    ''' </summary>
    Private Property OpenEnabled() As Boolean
        Get
            Return OpenToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            OpenToolStripButton.Enabled = value
            OpenToolStripMenuItem.Enabled = value
            Open2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property ViewChartEnabled() As Boolean
        Get
            Return ViewChartToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            ViewChartToolStripButton.Enabled = value
            ViewChartToolStripMenuItem.Enabled = value
            ViewChart2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property OptionsEnabled() As Boolean
        Get
            Return OptionsToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            OptionsToolStripButton.Enabled = value
            OptionsToolStripMenuItem.Enabled = value
            Options2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property StartLoggingEnabled() As Boolean
        Get
            Return StartRecordingToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            StartRecordingToolStripButton.Enabled = value
            StartRecordingToolStripMenuItem.Enabled = value
            StartRecording2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property StopLoggingEnabled() As Boolean
        Get
            Return StopRecordingToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            StopRecordingToolStripButton.Enabled = value
            StopRecordingToolStripMenuItem.Enabled = value
            StopRecording2ToolStripMenuItem.Enabled = value
        End Set
    End Property

    Private Property UploadEnabled() As Boolean
        Get
            Return UploadRecordsToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            UploadRecordsToolStripButton.Enabled = value
            UploadRecordsToolStripMenuItem.Enabled = value
            Upload2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property DownloadEnabled() As Boolean
        Get
            Return DownloadMeasurementsToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            DownloadMeasurementsToolStripButton.Enabled = value
            DownloadMeasurementsToolStripMenuItem.Enabled = value
            DownloadMeasurements2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property EraseEnabled() As Boolean
        Get
            Return EraseToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            EraseToolStripButton.Enabled = value
            EraseToolStripMenuItem.Enabled = value
            Erase2ToolStripMenuItem.Enabled = value
        End Set
    End Property
    Private Property ConnectEnabled() As Boolean
        Get
            Return ConnectToolStripMenuItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            ConnectToolStripButton.Enabled = value
            ConnectToolStripMenuItem.Enabled = value
            Connect2ToolStripMenuItem.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the LCD display and the virtual keys and sizes the form around them; MainForm_Load
    ''' runs it before the protocol handlers are attached, since Protocol_Online uses MeterButton.
    ''' </summary>
    Private Sub InitMeterGraphics()
        MeterLCD = New Display(LcdPictureBox, Meter.Protocol, LcdImage, True, TransparentCOLOR_LCD)

        Dim MeterGraphicsHeight As Integer
        Dim lcdSize As Size

        ' Worked numbers: a display rectangle of 200x80 gives a 208x88 picture box inside a 216x96
        ' panel, so the box placed at (2,2) has a border on every side.
        Dim rect As Rectangle = MeterLCD.GetRectangle
        rect.Width += 8
        rect.Height += 8
        lcdSize = rect.Size
        lcdSize.Width += 8
        lcdSize.Height += 8

        ' The form only widens here: a 216-wide LCD panel over a 180-wide KeysPanel adds 36, and a
        ' wider KeysPanel leaves the width as it is.
        Dim MeterFormWidth As Integer = Width
        If lcdSize.Width > KeysPanel.Width Then
            MeterFormWidth = Width + (lcdSize.Width - KeysPanel.Width)
        End If
        ' The height moves by the gap between what the LCD panel, KeysPanel and a 24-pixel margin
        ' need and the current layout panel height, so it can grow or shrink.
        MeterGraphicsHeight = Height + (lcdSize.Height + KeysPanel.Height + 24 - MainTableLayoutPanel.Height)

        LcdPanel.ClientSize = lcdSize
        LcdPictureBox.ClientSize = rect.Size
        LcdPictureBox.Location = New Point(2, 2)

        Me.Size = New Size(MeterFormWidth, MeterGraphicsHeight)

        ' One image per key from POWER to T1T2, each built from the text, location and shared size
        ' at the same index.
        ReDim ButtonImage(MeterKey.FinalMember)
        For i As Integer = 0 To MeterKey.FinalMember
            ButtonImage(i) = Selverix.Devices.Button.GetButtonImage(MeterButtonText(i), KeysPanel.Font, Color.Black, MeterButtonLocation(i).X, MeterButtonLocation(i).Y, MeterButtonSize.Width, MeterButtonSize.Height, ButtonStyle.WindowsStandard)
        Next
        MeterButton = New Selverix.Devices.Button(KeysPanel, ButtonImage)

        ' Attached only now, since MeterButton was Nothing before this point.
        AddHandlerToMeterButton()
    End Sub

    ''' <summary>
    ''' A click on any menu item calls ComplexButtonUp on the virtual keys.
    ''' </summary>
    Private Sub MenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
        MeterButton.ComplexButtonUp()
    End Sub

    ''' <summary>
    ''' The same call is made when the form loses activation or the menu strip gets focus.
    ''' </summary>
    Private Sub MainForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate, MenuStrip1.GotFocus
        MeterButton.ComplexButtonUp()
    End Sub

    Private Sub AddHandlerToMeterButton()
        RemoveHandlerFromMeterButton()
        If MeterButton IsNot Nothing Then
            AddHandler MeterButton.KeyChanged, AddressOf MeterButton_KeyChanged
        End If
    End Sub

    Private Sub RemoveHandlerFromMeterButton()
        If MeterButton IsNot Nothing Then
            RemoveHandler MeterButton.KeyChanged, AddressOf MeterButton_KeyChanged
        End If
    End Sub

    ''' <summary>
    ''' Copies e.KeyStatus into a one-byte array and sends it as a key status request; key changes
    ''' while Meter is offline are not sent.
    ''' </summary>
    Private Sub MeterButton_KeyChanged(ByVal sender As Object, ByVal e As ButtonEventArgs)
        If Meter.IsOnline Then
            Dim KeyStatus(0) As Byte
            e.KeyStatus.CopyTo(KeyStatus, 0)
            Meter.Protocol.SendRequest(New SendKeyStatusRequest(KeyStatus))
        End If
    End Sub

    ''' <summary>
    ''' Both report events go to the same handler, Protocol_ReceiveReport.
    ''' </summary>
    Private Sub AddHandlerToProtocol()
        RemoveHandlerFromProtocol()
        If Meter.Protocol IsNot Nothing Then
            AddHandler Meter.Protocol.Online, AddressOf Protocol_Online
            AddHandler Meter.Protocol.Offline, AddressOf Protocol_Offline
            AddHandler Meter.Protocol.ReportNowMeasurement, AddressOf Protocol_ReceiveReport
            AddHandler Meter.Protocol.ReportDisplayData, AddressOf Protocol_ReceiveReport
            AddHandler Meter.Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
            AddHandler Meter.Protocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
            AddHandler Meter.Protocol.ResponseEraseMeasurements, AddressOf Protocol_ResponseEraseMeasurements
        End If
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        If Meter.Protocol IsNot Nothing Then
            RemoveHandler Meter.Protocol.Online, AddressOf Protocol_Online
            RemoveHandler Meter.Protocol.Offline, AddressOf Protocol_Offline
            RemoveHandler Meter.Protocol.ReportNowMeasurement, AddressOf Protocol_ReceiveReport
            RemoveHandler Meter.Protocol.ReportDisplayData, AddressOf Protocol_ReceiveReport
            RemoveHandler Meter.Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
            RemoveHandler Meter.Protocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
            RemoveHandler Meter.Protocol.ResponseEraseMeasurements, AddressOf Protocol_ResponseEraseMeasurements
        End If
    End Sub

    ''' <summary>
    ''' On going online: sets up the keys for the device's input count, starts the live query timer,
    ''' saves the port so the next start tries it first, and refreshes the status bar and tools.
    ''' </summary>
    Private Sub Protocol_Online(ByVal sender As Object, ByVal e As EventArgs)
        ControlHelper.UIThread(Me,
                         Sub()
                             '所有虛擬按鍵初始化
                             If Meter.Information.Input = DeviceInput.[Single] Then
                                 ' A single-input device hides T1T2 and moves POWER to its
                                 ' single-input position; a dual-input device shows T1T2 and uses
                                 ' the other position.
                                 MeterButton.Symbol(MeterKey.[T1T2]).Visible = False
                                 MeterButton.Symbol(MeterKey.[POWER]).Location = PowerButtonLocationBySingleInput
                             Else
                                 MeterButton.Symbol(MeterKey.[T1T2]).Visible = True
                                 MeterButton.Symbol(MeterKey.[POWER]).Location = PowerButtonLocationByDualInput
                             End If

                             MeterButton.Symbol(MeterKey.[T1T2]).Visible = (Meter.Information.Input = DeviceInput.Dual)
                             ' The owner control is invalidated so moved and hidden symbols are
                             ' redrawn.
                             MeterButton.Owner.Invalidate()

                             QueryNowMeasurementTimer.Start()

                             My.Settings.PortName = Meter.Protocol.PortName
                             ShowStatusBAR_PortStatus()

                             ShowStatusBAR_NumberOfLogs()

                             CheckToolsBAR_ALL()
                         End Sub)
    End Sub
    Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As EventArgs)
        ControlHelper.UIThread(Me,
                         Sub()
                             ' The port list is taken at the moment of going offline, so
                             ' MonitorPortTimer_Tick reacts only to ports that appear after it.
                             MonitoredPorts = System.IO.Ports.SerialPort.GetPortNames

                             QueryNowMeasurementTimer.Stop()

                             ShowStatusBAR_PortStatus()

                             ShowStatusBAR_NumberOfLogs()

                             ShowStatusBAR_Message("")

                             ShowStatusBAR_DateTime("")

                             CheckToolsBAR_ALL()

                             ' Status is still read after the link drops, so a download that was
                             ' running is reported to the user as failed.
                             Select Case Status
                                 Case MyStatus.Downloading
                                     MsgBox(Selverix.Text.DownloadError, MsgBoxStyle.Critical, Selverix.Text.Downloading)
                             End Select
                         End Sub)
    End Sub

    ''' <summary>
    ''' Both report events end here and reply with a quiet mode Enter request on the protocol that
    ''' raised them; no control is touched, and the call is made directly.
    ''' </summary>
    Private Sub Protocol_ReceiveReport(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        DirectCast(sender, Selverix.Devices.Communication.Protocol).SendRequest(New SetQuietModeRequest(QuietMode.Enter))
    End Sub
    ''' <summary>
    ''' The dataset is cloned before use, and only a Useful one updates the status bar; the time
    ''' shown is the PC clock, not a time from the dataset.
    ''' </summary>
    Private Sub Protocol_ResponseNowMeasurement(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        ControlHelper.UIThread(Me, Sub()
                                       Dim nowDataset As MeasuredDataset = DirectCast(DirectCast(e.Response, NowMeasurementResponse).NowDataset.Clone, MeasuredDataset)
                                       If nowDataset.Useful Then
                                           Me.ShowMeterDateTime(Date.Now)
                                       End If
                                   End Sub)
    End Sub

    ''' <summary>
    ''' Meter.Information drives the record count and the Download and Erase states, so both are
    ''' refreshed right after it is replaced.
    ''' </summary>
    Private Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        ControlHelper.UIThread(Me, Sub()
                                       Me.Meter.Information = DirectCast(e.Response, DeviceInformationResponse).DeviceInformation
                                       Me.CheckToolsBAR_ALL()
                                       Me.ShowStatusBAR_NumberOfLogs()
                                   End Sub)
    End Sub

    ''' <summary>
    ''' After an erase, device information is asked for again; its reply reaches
    ''' Protocol_ResponseDeviceInformation and updates the record count and the tools.
    ''' </summary>
    Private Sub Protocol_ResponseEraseMeasurements(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        DirectCast(sender, Selverix.Devices.Communication.Protocol).SendRequest(New Selverix.Devices.Communication.Requests.Request(RequestCommand.RetrieveDeviceInformation))
    End Sub
    Private Sub RemoveAllHandlers()
        RemoveHandlerFromProtocol()
        RemoveHandlerFromMeterButton()
    End Sub

    ''' <summary>
    ''' Hides the input combo box, builds the meter graphics, places and titles the form, then
    ''' attaches protocol events and starts the first search.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        MeterInputComboBox.Visible = False
        InitMeterGraphics()
        ' The form is centred first; a stored location then overrides it.
        Me.Location = New Point((My.Computer.Screen.Bounds.Width - Width) \ 2, (My.Computer.Screen.Bounds.Height - Height) \ 2)
        ' The title carries major.minor and a two-digit revision: version 2.1 with revision 7
        ' gives 2.1.07 after the title text.
        Text = String.Format("{0} {1}.{2}.{3:d2}", Selverix.Devices.Text.MainFormTitle, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Revision)

        ' A negative X in the stored location means no position has been saved.
        If My.Settings.MainFormLocation.X >= 0 Then
            Me.Location = My.Settings.MainFormLocation
        End If
        CheckToolsBAR_ALL()
        AddHandlerToProtocol()
        ' The last port used is tried first.
        ConnectDevice(My.Settings.PortName)
    End Sub

    ''' <summary>
    ''' Timers stop and handlers are removed first, so no event reaches the form while it is torn
    ''' down; then a running search or download is cancelled, the display and keys are disposed,
    ''' recording is stopped, and Meter is disposed last, after AutoStore, which was built on its
    ''' protocol.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        MonitorPortTimer.Stop()
        QueryNowMeasurementTimer.Stop()

        RemoveAllHandlers()

        Select Case Status
            Case MyStatus.Connecting
                Disconnect()
            Case MyStatus.Downloading
                MeasurementsGetter.StopDownloadMeasurements()
        End Select

        MeterLCD.Dispose()

        MeterButton.Dispose()

        If AutoStore IsNot Nothing AndAlso AutoStore.Enabled Then
            StopAutoRecord()
        End If

        Meter.Dispose()

        ' DoEvents and the 300 ms pause let queued messages be handled before the form closes.
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(300)
    End Sub

    ''' <summary>
    ''' ResizeEnd also fires after the window is dragged, so the position is saved after a move.
    ''' </summary>
    Private Sub MainForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        My.Settings.MainFormLocation = Location
    End Sub

    ''' <summary>
    ''' Each tick asks for the live measurement and the display image, skipping either request while
    ''' one of the same kind is still being sent, so slow replies do not pile up requests. The timer
    ''' starts in Protocol_Online and stops in Protocol_Offline and on close.
    ''' </summary>
    Private Sub QueryNowMeasurementTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles QueryNowMeasurementTimer.Tick
        If Meter.IsOnline Then
            If Not Meter.Protocol.IsSendingRequest(RequestCommand.QueryNowMeasurement) Then
                Meter.Protocol.SendRequest(New Selverix.Devices.Communication.Requests.Request(RequestCommand.QueryNowMeasurement))
            End If
            If Not Meter.Protocol.IsSendingRequest(RequestCommand.QueryDisplayImageData) Then
                Meter.Protocol.SendRequest(New Selverix.Devices.Communication.Requests.Request(RequestCommand.QueryDisplayImageData))
            End If
        End If
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click, Open2ToolStripMenuItem.Click
        MeasurementsGetter.OpenMeasurementsLog(Me)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    ''' <summary>
    ''' The three chart controls share this handler. The sender's state is copied to the other two,
    ''' and only the change raised by ViewChartToolStripMenuItem opens or closes the form, so the
    ''' events echoed from the other two do nothing more.
    ''' </summary>
    Private Sub ViewChartToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ViewChartToolStripMenuItem.CheckedChanged, ViewChartToolStripButton.CheckedChanged, ViewChart2ToolStripMenuItem.CheckedChanged
        Dim view As Boolean = sender.Checked
        ViewChartToolStripMenuItem.Checked = view
        ViewChart2ToolStripMenuItem.Checked = view
        ViewChartToolStripButton.Checked = view

        If sender Is ViewChartToolStripMenuItem Then
            If ViewChartToolStripMenuItem.Checked Then
                ' A second check while the form is open does not create another one.
                If RealtimeGraphForm Is Nothing Then
                    RealtimeGraphForm = New MeasurementsGraphForm
                    ' The graph form takes the input type from the current Meter.Information and
                    ' is fed from Meter.Protocol; its zoom, drag and print buttons and its toolbar
                    ' are hidden.
                    RealtimeGraphForm.MeterInput = Meter.Information.Input
                    AddHandlerToRealtimeGraphForm()

                    With RealtimeGraphForm
                        .Text = Selverix.Devices.Text.TemperatureRealTimeGraph
                        With .ZoomToolStripButton
                            .Visible = False
                        End With
                        With .DragToolStripButton
                            .Visible = False
                        End With
                        With .PrintPreviewToolStripButton
                            .Visible = False
                        End With
                        With .PrintSetupToolStripButton
                            .Visible = False
                        End With
                        With .PrintToolStripButton
                            .Visible = False
                        End With
                        With .ToolStrip1
                            .Visible = False
                        End With

                        .BeginRealTimeGraph(Meter.Protocol)

                        .Show(Me)
                    End With
                End If
            Else
                If RealtimeGraphForm IsNot Nothing Then
                    RemoveHandlerFromRealtimeGraphForm()
                    RealtimeGraphForm.Close()
                    RealtimeGraphForm = Nothing
                End If
            End If
        End If
    End Sub
    Private Sub AddHandlerToRealtimeGraphForm()
        RemoveHandlerFromRealtimeGraphForm()
        If RealtimeGraphForm IsNot Nothing Then
            AddHandler RealtimeGraphForm.FormClosed, AddressOf RealtimeGraphForm_Closed
        End If
    End Sub
    Private Sub RemoveHandlerFromRealtimeGraphForm()
        If RealtimeGraphForm IsNot Nothing Then
            RemoveHandler RealtimeGraphForm.FormClosed, AddressOf RealtimeGraphForm_Closed
        End If
    End Sub
    ''' <summary>
    ''' When the user closes the graph window, the reference is cleared first, so the unchecking
    ''' below finds RealtimeGraphForm Nothing and does not try to close it again.
    ''' </summary>
    Private Sub RealtimeGraphForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        RemoveHandlerFromRealtimeGraphForm()
        RealtimeGraphForm = Nothing
        If ViewChartToolStripMenuItem.Checked Then
            ViewChartToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' An options window that is already visible is only activated. Otherwise a new one is shown
    ''' modally for Meter, then disposed, and OptionsForm is Nothing again afterwards.
    ''' </summary>
    Friend Sub ShowOptions(ByVal owner As Form)
        If OptionsForm IsNot Nothing AndAlso (Not OptionsForm.IsDisposed) AndAlso OptionsForm.Visible Then
            OptionsForm.Activate()
            Exit Sub
        End If

        OptionsForm = New OptionsForm
        OptionsForm.Initialize(Meter)
        OptionsForm.ShowDialog(owner)
        OptionsForm.Dispose()
        OptionsForm = Nothing
    End Sub

    Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripButton.Click, OptionsToolStripMenuItem.Click, Options2ToolStripMenuItem.Click
        ShowOptions(Me)
    End Sub

    ''' <summary>
    ''' Nothing is sent unless the user answers Yes; the erase response then starts a new device
    ''' information request.
    ''' </summary>
    Private Sub EraseToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EraseToolStripButton.Click, EraseToolStripMenuItem.Click, Erase2ToolStripMenuItem.Click
        If MsgBox(Selverix.Text.EraseWarning, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Selverix.Text.Erase) = MsgBoxResult.Yes Then
            Meter.Protocol.SendRequest(New Selverix.Devices.Communication.Requests.Request(RequestCommand.EraseMeasurements))
        End If
    End Sub

    ''' <summary>
    ''' True only for an AutoStore that exists and is enabled.
    ''' </summary>
    Public ReadOnly Property IsAutoRecordActive() As Boolean
        Get
            If AutoStore Is Nothing OrElse Not AutoStore.Enabled Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' An empty or cancelled file choice starts nothing. An interval of zero or less is reset to
    ''' one second and stored in settings, and the seconds go through CInt, so 2.6 s becomes 3.
    ''' </summary>
    Private Sub StartAutoRecord()
        Dim fileName As String = Selverix.IO.File.GetFileNameForSaveLog(My.Settings.MeasurementsSaveFolder)
        If String.IsNullOrEmpty(fileName) Then
            Exit Sub
        End If
        If My.Settings.AutoStoreInterval.TotalSeconds <= 0 Then
            My.Settings.AutoStoreInterval = New TimeSpan(0, 0, 1)
        End If
        ' AutoStore records from Meter.Protocol; its handlers are attached before Start so its
        ' first events reach the form.
        AutoStore = New AutoRecord(Meter.Protocol, fileName, CInt(My.Settings.AutoStoreInterval.TotalSeconds))
        AddHandlerToAutoStore()
        AutoStore.Start()

        CheckToolsBAR_ALL()
    End Sub

    ''' <summary>
    ''' Handlers are detached before Stop and Dispose, and the tools are refreshed even when no
    ''' recorder existed.
    ''' </summary>
    Private Sub StopAutoRecord()
        If AutoStore IsNot Nothing Then
            RemoveHandlerFromAutoStore()
            AutoStore.Stop()
            AutoStore.Dispose()
            AutoStore = Nothing
        End If
        CheckToolsBAR_ALL()
    End Sub

    Private Sub AddHandlerToAutoStore()
        RemoveHandlerFromAutoStore()
        If AutoStore IsNot Nothing Then
            AddHandler AutoStore.OpenFileError, AddressOf AutoStore_OpenFileError
            AddHandler AutoStore.WriteFileError, AddressOf AutoStore_WriteFileError
            AddHandler AutoStore.Recording, AddressOf AutoStore_Recording
        End If
    End Sub

    Private Sub RemoveHandlerFromAutoStore()
        If AutoStore IsNot Nothing Then
            RemoveHandler AutoStore.OpenFileError, AddressOf AutoStore_OpenFileError
            RemoveHandler AutoStore.WriteFileError, AddressOf AutoStore_WriteFileError
            RemoveHandler AutoStore.Recording, AddressOf AutoStore_Recording
        End If
    End Sub

    ''' <summary>
    ''' On either file error the recorder is stopped and disposed before the message is shown.
    ''' </summary>
    Private Sub AutoStore_OpenFileError(ByVal sender As Object, ByVal e As Selverix.Errors.ErrorEventArgs)
        StopAutoRecord()
        MsgBox(e.Message, MsgBoxStyle.Critical, "Record")
    End Sub

    Private Sub AutoStore_WriteFileError(ByVal sender As Object, ByVal e As Selverix.Errors.ErrorEventArgs)
        StopAutoRecord()
        MsgBox(e.Message, MsgBoxStyle.Critical, "Record")
    End Sub

    ''' <summary>
    ''' Each stored record puts its dataset time, with the record number, on the status bar.
    ''' </summary>
    Private Sub AutoStore_Recording(ByVal sender As Object, ByVal e As RecordEventArgs)
        Me.ShowMeterDateTime(e.Dataset.DateTime)
    End Sub

    Private Sub StartRecordingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StartRecordingToolStripButton.Click, StartRecordingToolStripMenuItem.Click
        StartAutoRecord()
    End Sub

    Private Sub StopRecordingToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopRecordingToolStripButton.Click, StopRecordingToolStripMenuItem.Click
        StopAutoRecord()
    End Sub

    ''' <summary>
    ''' MeasurementsGetter.IsDownloading is what makes Status report Downloading while this runs.
    ''' </summary>
    Private Sub DownloadMeasurementsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DownloadMeasurementsToolStripButton.Click, DownloadMeasurementsToolStripMenuItem.Click
        MeasurementsGetter.DownloadMeasurements(Me, Meter.Protocol)
    End Sub

    Private Sub ConnectDevice()
        ConnectDevice("", Nothing)
    End Sub
    Private Sub ConnectDevice(ByVal priorPort As String)
        ConnectDevice(priorPort, Nothing)
    End Sub
    Private Sub ConnectDevice(ByVal checkedPorts() As String)
        ConnectDevice("", checkedPorts)
    End Sub
    ''' <summary>
    ''' All overloads end here. Any earlier search is detached and disconnected. When automatic port
    ''' choice is off and a port is saved, that port becomes the first and only candidate, whatever
    ''' was passed: with AutoPort off and PortName COM3, a search started for a newly plugged COM5
    ''' still tries only COM3.
    ''' </summary>
    Private Sub ConnectDevice(ByVal priorPort As String, ByVal checkedPorts() As String)
        ' Port monitoring stays stopped until EndConnect restarts it.
        MonitorPortTimer.Stop()
        Me.Cursor = Cursors.WaitCursor
        ShowStatusBAR_Message(Selverix.Text.FindAndConnectDevice & "...")

        If Connecter IsNot Nothing Then
            RemoveHandlerFromConnecter()
            Connecter.Disconnect()
        End If
        If Not My.Settings.AutoPort AndAlso Not String.IsNullOrEmpty(My.Settings.PortName) Then
            priorPort = My.Settings.PortName
            checkedPorts = New String() {My.Settings.PortName}
        End If
        ' The Connecter gets the protocol, the candidate ports, which are Nothing when no list was
        ' passed, and a device information request.
        Connecter = New Connecter(Meter.Protocol, checkedPorts, New Selverix.Devices.Communication.Requests.Request(RequestCommand.RetrieveDeviceInformation))
        AddHandlerToConnecter()
        Connecter.Connect(priorPort)
        ' The tools are set once the search runs, so Connect is disabled for it.
        CheckToolsBAR_ALL()
    End Sub

    ''' <summary>
    ''' Does nothing unless a Connecter exists and is enabled.
    ''' </summary>
    Private Sub Disconnect()
        If Connecter IsNot Nothing AndAlso Connecter.Enabled Then
            Connecter.Disconnect()
        End If
    End Sub
    ''' <summary>
    ''' Common end of a search, whether a device was found or not: restores the cursor, drops the
    ''' Connecter so Status leaves Connecting, takes a new port snapshot and restarts port
    ''' monitoring.
    ''' </summary>
    Private Sub EndConnect()
        Me.Cursor = Cursors.Default
        RemoveHandlerFromConnecter()
        Connecter = Nothing
        MonitoredPorts = System.IO.Ports.SerialPort.GetPortNames
        MonitorPortTimer.Start()
        CheckToolsBAR_ALL()
        ShowStatusBAR_Message("")
    End Sub

    Private Sub ConnectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripButton.Click, ConnectToolStripMenuItem.Click
        ConnectDevice(My.Settings.PortName)
    End Sub

    Private Sub AddHandlerToConnecter()
        RemoveHandlerFromConnecter()
        If Connecter IsNot Nothing Then
            AddHandler Connecter.DeviceConnected, AddressOf Connecter_DeviceConnected
            AddHandler Connecter.DeviceNotFound, AddressOf Connecter_DeviceNotFound
        End If
    End Sub

    Private Sub RemoveHandlerFromConnecter()
        If Connecter IsNot Nothing Then
            RemoveHandler Connecter.DeviceConnected, AddressOf Connecter_DeviceConnected
            RemoveHandler Connecter.DeviceNotFound, AddressOf Connecter_DeviceNotFound
        End If
    End Sub

    ''' <summary>
    ''' Device information from the search becomes Meter.Information, and the port found is saved
    ''' for the next start.
    ''' </summary>
    Private Sub Connecter_DeviceConnected(ByVal sender As Object, ByVal e As ConnecterEventArgs)
        ControlHelper.UIThread(Me, Sub()
                                       Me.Meter.Information = e.DeviceInformation
                                       My.Settings.PortName = e.PortName
                                       EndConnect()
                                   End Sub)
    End Sub
    Private Sub Connecter_DeviceNotFound(ByVal sender As Object, ByVal e As EventArgs)
        ControlHelper.UIThread(Me,
                         Sub()
                             EndConnect()
                         End Sub)
    End Sub

    ''' <summary>
    ''' While a port is open, it is closed once it disappears from the system list. Otherwise, and
    ''' only when no search is running, ports present now but absent at the last tick start a search
    ''' limited to them: COM1 last time and COM1 and COM4 now tries only COM4. The snapshot is
    ''' renewed on each tick, so a port starts a search only on the tick where it first appears.
    ''' </summary>
    Private Sub MonitorPortTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MonitorPortTimer.Tick
        Dim PresentPorts() As String = System.IO.Ports.SerialPort.GetPortNames
        If Meter.Protocol.IsPortOpened Then
            If Array.IndexOf(Of String)(PresentPorts, Meter.Protocol.PortName) < 0 Then
                Meter.Protocol.ClosePort()
            End If
        ElseIf Status <> MyStatus.Connecting Then
            Dim Newports As New List(Of String)
            For Each port As String In PresentPorts
                If Array.IndexOf(Of String)(MonitoredPorts, port) < 0 Then Newports.Add(port)
            Next
            If Newports.Count > 0 Then
                Dim NewportArray(Newports.Count - 1) As String
                Newports.CopyTo(NewportArray)
                ConnectDevice(NewportArray)
            End If
        End If
        MonitoredPorts = PresentPorts
    End Sub

    ''' <summary>
    ''' Draws a dim gray rounded shape behind each visible key, 4 pixels out on the top and left and
    ''' 2 on the right and bottom: a key at (10,20) sized 40x24 gets a 46x30 rectangle at (6,16)
    ''' with 5-pixel corners.
    ''' </summary>
    Private Sub KeysPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KeysPanel.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim path As Drawing2D.GraphicsPath
        Dim rect As Rectangle
        Dim radius As Integer = 5
        Dim offset As Integer = 4

        For i As Integer = 0 To MeterKey.FinalMember
            If ButtonImage(i) IsNot Nothing AndAlso ButtonImage(i).Visible Then
                rect = New Rectangle(ButtonImage(i).Location.X - offset, ButtonImage(i).Location.Y - offset, MeterButtonSize.Width + offset + 2, MeterButtonSize.Height + offset + 2)
                path = RoundRect.GetPath(rect, radius)

                e.Graphics.FillPath(Brushes.DimGray, path)
                ' Each path is disposed as soon as it has been filled.
                path.Dispose()
            End If
        Next
    End Sub
End Class
