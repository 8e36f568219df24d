' Runs the options dialog that edits PC-side settings kept in My.Settings and, when the meter
' passed to Initialize is online, the meter's alarm, offset, clock and auto-record setup. Meter
' values are read and written as request chains. DownloadMeterSetup and UpdateMeterSetup send one
' request per MeterSetup step and record that step in MeterSetupStep. Each response handler checks
' Status and that step, then moves the chain on from the UI thread. The Old* fields hold the meter
' values last read or written and serve as baselines for the *Changed properties, which decide
' whether Apply is enabled. Status disables the dialog while a chain runs, and OK waits for the
' update chain to end before closing.
Imports Ixbetra.Utilities
Imports Ixbetra.UIThreadHelper

Imports System.IO.Ports

Imports Selverix.Communication.Responses

Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Devices.Measurements.Temperature

Partial Public Class OptionsForm

#Region "Property"
    ''' <summary>
    ''' Nothing until Initialize supplies a meter, which also makes IsOnline False.
    ''' </summary>
    Private ReadOnly Property Protocol As Protocol
        Get
            If (Me.CurrentMeter Is Nothing) Then _
                Return Nothing

            Return Me.CurrentMeter.Protocol
        End Get
    End Property
    ''' <summary>
    ''' Set only by Initialize; the form reads the meter's Protocol and Information.Input through
    ''' it.
    ''' </summary>
    Private Property CurrentMeter As Meter
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Must run before the form loads for meter options to work: Load reads IsOnline and Protocol,
    ''' and without a meter both report offline, so the Normal status keeps the meter panel
    ''' disabled.
    ''' </summary>
    Public Sub Initialize(ByVal meter As Meter)
        Me.CurrentMeter = meter

        ' Connection and date/time events are attached here for the form's whole life, so the
        ' dialog follows the meter going online or offline while it is open.
        Me.AddHandlerToProtocol()
    End Sub
#End Region

#Region "Status"
    ''' <summary>
    ''' False without a protocol, which switches off the meter panel and every meter comparison when
    ''' no meter was given.
    ''' </summary>
    Private ReadOnly Property IsOnline As Boolean
        Get
            If (Me.Protocol Is Nothing) Then Return False
            Return Me.Protocol.IsOnline
        End Get
    End Property

    ''' <summary>
    ''' Initialize is only the field's starting value: the Status setter has no branch for it, so
    ''' nothing is enabled or disabled until Load sets Normal or starts a download.
    ''' </summary>
    Private Enum MyStatus
        [Initialize]
        Normal
        DownloadMeterSetup
        UpdateMeterSetup
    End Enum
    Private _Status As MyStatus = MyStatus.Initialize
    ''' <summary>
    ''' Setting Status also reconfigures the UI. Normal re-enables everything, then limits Apply to
    ''' whether anything changed and the meter panel to whether the meter is online. The two chain
    ''' states disable the tree, the panels and all three buttons and show a wait cursor until the
    ''' chain sets Normal again.
    ''' </summary>
    Private Property Status As MyStatus
        Get
            Return _Status
        End Get
        Set(ByVal value As MyStatus)
            _Status = value
            Select Case value
                Case MyStatus.Normal
                    Me.AllEnabled = True
                    ' Must follow AllEnabled, which has just switched Apply on unconditionally.
                    Me.ApplyButton.Enabled = Me.Changed
                    Me.MeterEnabled = Me.IsOnline
                    Me.MeterCursor = Cursors.Default
                    Me.Cursor = Cursors.Default
                Case MyStatus.DownloadMeterSetup
                    Me.AllEnabled = False
                    Me.Cursor = Cursors.WaitCursor
                Case MyStatus.UpdateMeterSetup
                    Me.AllEnabled = False
                    Me.Cursor = Cursors.WaitCursor

            End Select
        End Set
    End Property
    Private WriteOnly Property MeterEnabled As Boolean
        Set(ByVal value As Boolean)
            Me.MeterPanel.Enabled = value
        End Set
    End Property
    Private WriteOnly Property MeterCursor As Cursor
        Set(ByVal value As Cursor)
            Me.MeterPanel.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' Covers navigation and all three buttons, so the user can neither edit, close nor apply while
    ''' a meter request chain is running.
    ''' </summary>
    Private WriteOnly Property AllEnabled As Boolean
        Set(ByVal value As Boolean)
            Me.OptionsTreeView.Enabled = value
            Me.OptionsPanel.Enabled = value

            Me.OkButton.Enabled = value
            Me.CancelButton_.Enabled = value
            Me.ApplyButton.Enabled = value
        End Set
    End Property
#End Region

#Region "Changed"
    ''' <summary>
    ''' Any difference between the PC controls and My.Settings counts; unlike meter options this
    ''' needs no connection.
    ''' </summary>
    Private ReadOnly Property PcOptionsChanged As Boolean
        Get
            If (Me.PcSerialPortChanged _
                OrElse Me.PcAutoLoggingChanged _
                OrElse Me.RealTimeGraphChanged _
                OrElse Me.LogGraphChanged) Then Return True

            Return False
        End Get
    End Property
    ''' <summary>
    ''' AlarmChanged and OffsetChanged read the OldAlarm and OldOffset baselines, which only a
    ''' download fills. Meter comparisons therefore run only online and outside a running chain; in
    ''' any other state meter options never count as changed.
    ''' </summary>
    Private ReadOnly Property MeterOptionsChanged As Boolean
        Get
            If IsOnline AndAlso Status = MyStatus.Normal Then
                If (Me.AlarmChanged _
                    OrElse Me.OffsetChanged _
                    OrElse Me.MeterDateTimeChanged _
                    OrElse Me.SynchronizeWithComputerTimeCheckBox.Checked <> My.Settings.SynchronizeMeterWithPcTime _
                    OrElse Me.MeterAutoRecordChanged) Then Return True
            End If

            Return False
        End Get
    End Property
    ''' <summary>
    ''' Drives ApplyButton.Enabled wherever it is refreshed; Or evaluates both sides every time.
    ''' </summary>
    Private ReadOnly Property Changed As Boolean
        Get
            Return (Me.PcOptionsChanged Or Me.MeterOptionsChanged)
        End Get
    End Property
#End Region

#Region "ChangeInput"
    ''' <summary>
    ''' Called on load and on every online or offline change, because the input type is known only
    ''' from a connected meter.
    ''' </summary>
    Private Sub ChangeInput()
        ' T2 controls are shown offline and for dual-input meters, and hidden only when an online
        ' meter reports another input type.
        Dim isVisible = Not (Me.IsOnline AndAlso Me.CurrentMeter.Information.Input <> DeviceInput.Dual)


        Me.T2AlarmGroupBox.Visible = isVisible
        Me.T2OffsetGroupBox.Visible = isVisible
        Me.T2GraphColorPanel.Visible = isVisible
    End Sub
#End Region

#Region "ChangeUnit"
    ''' <summary>
    ''' Relabels the graph scale, alarm and offset fields with the unit chosen in PcUnitComboBox
    ''' rather than the saved unit, so the labels follow the combo before Apply.
    ''' </summary>
    Private Sub ChangeUnit()
        Dim t1Name As String
        Dim t1UnitName As String

        ' UnitText is indexed by the combo's SelectedIndex, the same index that is stored as
        ' My.Settings.Unit.
        Dim unitText = TemperatureValue.UnitText(Me.PcUnitComboBox.SelectedIndex)

        Me.LogGraphYScaleMinLabel.Text = String.Format("Minimum ({0} :)", unitText)
        Me.LogGraphYScaleMaxLabel.Text = String.Format("Maximum ({0} :)", unitText)
        ' The real-time graph labels copy the log graph ones, so both graphs always use the same
        ' wording.
        Me.RealtimeGraphYScaleMinLabel.Text = Me.LogGraphYScaleMinLabel.Text
        Me.RealtimeGraphYScaleMaxLabel.Text = Me.LogGraphYScaleMaxLabel.Text

        ' A single-input meter has one channel, so its labels drop the T1 prefix.
        If (Me.IsOnline AndAlso Me.CurrentMeter.Information.Input = DeviceInput.[Single]) Then
            t1Name = ""
            t1UnitName = "Temperature"
        Else
            t1Name = "T1 "
            t1UnitName = "T1"
        End If
        ' With u as the unit text, a single-input meter shows "High (u) :" and "Temperature Offset
        ' (u)". Otherwise the labels read "T1 High (u) :" and "T1 Offset (u)".
        Me.T1HighAlarmLabel.Text = String.Format("{0}High ({1}) :", t1Name, unitText)
        Me.T1LowAlarmLabel.Text = String.Format("{0}Low ({1}) :", t1Name, unitText)
        Me.T2HighAlarmLabel.Text = String.Format("T2 High ({0}) :", unitText)
        Me.T2LowAlarmLabel.Text = String.Format("T2 Low ({0}) :", unitText)
        Me.T1OffsetLabel.Text = String.Format("{0} Offset ({1})", t1UnitName, unitText)
        Me.T2OffsetLabel.Text = String.Format("T2 Offset ({0})", unitText)
    End Sub
#End Region

#Region "Apply"
    ''' <summary>
    ''' Saves every PC option to My.Settings whether changed or not, passes only the changes to open
    ''' windows, then starts the meter update chain when online. For OK, the form closes here when
    ''' offline or at the end of that chain.
    ''' </summary>
    Private Sub Apply()
        ' Captured before the settings are written below; afterwards each comparison would find
        ' the controls equal to My.Settings and report no change.
        Dim isPcAutoLoggingChanged = Me.PcAutoLoggingChanged
        Dim isRealTimeGraphChanged = Me.RealTimeGraphChanged
        Dim isLogGraphChanged = Me.LogGraphChanged

        ' PC options
        My.Settings.Unit = Me.PcUnitComboBox.SelectedIndex
        My.Settings.GraphBackColor = Me.GraphBackColorPictureBox.BackColor
        My.Settings.AutoPort = Me.AutoPortCheckBox.Checked
        ' With automatic selection on, the previously saved PortName is left untouched.
        If (My.Settings.AutoPort = False) Then
            My.Settings.PortName = Me.SerialPortComboBox.Text
        End If
        ' Only the picker's time of day counts: a picker showing 01:30:00 stores a 5400-second
        ' interval.
        My.Settings.AutoStoreInterval = New TimeSpan(Me.PcAutoLoggingIntervalDateTimePicker.Value.Hour, Me.PcAutoLoggingIntervalDateTimePicker.Value.Minute, Me.PcAutoLoggingIntervalDateTimePicker.Value.Second)
        My.Settings.T1GraphColor = Me.T1GraphColorPictureBox.BackColor
        My.Settings.T2GraphColor = Me.T2GraphColorPictureBox.BackColor
        My.Settings.RealtimeGraphYScaleMin = Convert.ToDouble(Me.RealtimeGraphYScaleMinNumericUpDown.Value)
        My.Settings.RealtimeGraphYScaleMax = Convert.ToDouble(Me.RealTimeGraphYScaleMaxNumericUpDown.Value)
        My.Settings.LogGraphYScaleAuto = Me.LogGraphYScaleAutoCheckBox.Checked
        My.Settings.LogGraphYScaleMin = Convert.ToDouble(Me.LogGraphYScaleMinNumericUpDown.Value)
        My.Settings.LogGraphYScaleMax = Convert.ToDouble(Me.LogGraphYScaleMaxNumericUpDown.Value)

        ' Update Pc options that change
        If isPcAutoLoggingChanged AndAlso MainForm.IsAutoRecordActive Then
            MainForm.AutoStore.Interval = CInt((My.Settings.AutoStoreInterval.TotalSeconds))
        End If
        ' Redraws only when the real-time graph window exists, is not disposed and is visible.
        If isRealTimeGraphChanged AndAlso _
            MainForm.RealtimeGraphForm IsNot Nothing AndAlso _
            Not MainForm.RealtimeGraphForm.IsDisposed AndAlso _
            MainForm.RealtimeGraphForm.Visible Then _
            MainForm.RealtimeGraphForm.RedrawRealTimeGraph()

        ' The log graph is redrawn only while the measurements list is showing its graph view.
        If isLogGraphChanged AndAlso _
            MeasurementsGetter.MeasurementsListForm IsNot Nothing AndAlso _
            Not MeasurementsGetter.MeasurementsListForm.IsDisposed AndAlso _
            MeasurementsGetter.MeasurementsListForm.IsViewingGraph Then _
            MeasurementsGetter.MeasurementsListForm.ViewMeterValueGraph()

        ' Update Meter options that change
        My.Settings.SynchronizeMeterWithPcTime = Me.SynchronizeWithComputerTimeCheckBox.Checked
        ' The sync flag was saved just above, so the checkbox now equals the setting and no longer
        ' counts in MeterOptionsChanged; the DateTime step reads the checkbox itself.
        If IsOnline Then
            ' Returns once the first request is sent; the chain continues from the response
            ' handlers and closes the form at its end if OK started it.
            Me.UpdateMeterSetup()
        Else
            ' Offline there is no chain to wait for, so OK closes immediately.
            If (Me.IsClosingAfterApply) Then Me.Close()
        End If
    End Sub

#Region "PC options"

#Region "Serial port"
    ''' <summary>
    ''' A change to either the auto flag or the port text counts, even when auto is on and the text
    ''' would not be saved.
    ''' </summary>
    Private ReadOnly Property PcSerialPortChanged As Boolean
        Get
            If (Me.AutoPortCheckBox.Checked = My.Settings.AutoPort) _
                AndAlso (Me.SerialPortComboBox.Text = My.Settings.PortName) Then Return False

            Return True


        End Get
    End Property

#End Region

#Region "PC Auto logging"
    ''' <summary>
    ''' Compares the whole-second total of the picker's time of day with the saved interval; the
    ''' picker's date part plays no role.
    ''' </summary>
    Private ReadOnly Property PcAutoLoggingChanged As Boolean
        Get
            Dim newInterval = New TimeSpan(Me.PcAutoLoggingIntervalDateTimePicker.Value.Hour, Me.PcAutoLoggingIntervalDateTimePicker.Value.Minute, Me.PcAutoLoggingIntervalDateTimePicker.Value.Second)
            If (My.Settings.AutoStoreInterval.TotalSeconds = newInterval.TotalSeconds) Then Return False

            Return True

        End Get
    End Property
#End Region

#Region "General"
    Private ReadOnly Property PcUnitChanged As Boolean
        Get
            If (Me.PcUnitComboBox.SelectedIndex = My.Settings.Unit) Then Return False

            Return True
        End Get
    End Property
    Private ReadOnly Property GraphBackColorChanged As Boolean
        Get
            If (My.Settings.GraphBackColor = Me.GraphBackColorPictureBox.BackColor) Then Return False

            Return True
        End Get
    End Property
#End Region

#Region "Real-time Graph"
    ''' <summary>
    ''' True when any setting the real-time graph draws with differs: unit, background, either trace
    ''' colour or its Y-scale bounds. The control values are converted to Double to match the stored
    ''' type.
    ''' </summary>
    Private ReadOnly Property RealTimeGraphChanged As Boolean
        Get
            If Not Me.PcUnitChanged AndAlso _
                Not Me.GraphBackColorChanged AndAlso _
                My.Settings.T1GraphColor = Me.T1GraphColorPictureBox.BackColor AndAlso _
                My.Settings.T2GraphColor = Me.T2GraphColorPictureBox.BackColor AndAlso _
                My.Settings.RealtimeGraphYScaleMin = Convert.ToDouble(Me.RealtimeGraphYScaleMinNumericUpDown.Value) AndAlso _
                My.Settings.RealtimeGraphYScaleMax = Convert.ToDouble(Me.RealTimeGraphYScaleMaxNumericUpDown.Value) Then Return False

            Return True
        End Get
    End Property
#End Region

#Region "Log Graph"
    ''' <summary>
    ''' Works like the real-time check but uses the log graph's auto-scale flag and bounds. Unit,
    ''' background and trace colours count for both graphs, so one such change redraws both.
    ''' </summary>
    Private ReadOnly Property LogGraphChanged As Boolean
        Get
            If Not Me.PcUnitChanged AndAlso _
                Not Me.GraphBackColorChanged AndAlso _
                My.Settings.T1GraphColor = Me.T1GraphColorPictureBox.BackColor AndAlso _
                My.Settings.T2GraphColor = Me.T2GraphColorPictureBox.BackColor AndAlso _
                My.Settings.LogGraphYScaleAuto = Me.LogGraphYScaleAutoCheckBox.Checked AndAlso _
                My.Settings.LogGraphYScaleMin = Convert.ToDouble(Me.LogGraphYScaleMinNumericUpDown.Value) AndAlso _
                My.Settings.LogGraphYScaleMax = Convert.ToDouble(Me.LogGraphYScaleMaxNumericUpDown.Value) Then Return False

            Return True
        End Get
    End Property
#End Region
#End Region

#Region "Meter options"

#Region "Meter Setup"

    ''' <summary>
    ''' Starts reading the meter's setup into the controls; the wait status is set before the first
    ''' request so that no edit or Apply can interleave.
    ''' </summary>
    Private Sub DownloadMeterSetup()
        Me.Status = MyStatus.DownloadMeterSetup
        ' Each step call returns the step whose response it now waits for, or -1 once the chain is
        ' over.
        Me.MeterSetupStep = Me.DownloadMeterSetup(MeterSetup.FirstStep)
    End Sub
    ''' <summary>
    ''' Called from a response handler once its step is done; the step after the recorded one is
    ''' tried next.
    ''' </summary>
    Private Sub DownloadMeterNext()
        Me.MeterSetupStep = Me.DownloadMeterSetup(CType(Me.MeterSetupStep + 1, MeterSetup))
    End Sub
    ''' <summary>
    ''' Sends the request for a step, attaches its one-shot handler and returns that step. Steps
    ''' with nothing to read are skipped by recursion. Going offline, or any step past the last one,
    ''' ends the chain: Status becomes Normal and -1 is returned. For example, Alarm (0) waits and
    ''' Offset (1) waits. DateTime (2) recurses to AutoRecord (3), which waits, and after its
    ''' response step 4 matches no case and ends the download.
    ''' </summary>
    Private Function DownloadMeterSetup(ByVal step_ As MeterSetup) As MeterSetup
        If (Me.IsOnline) Then
            Select Case step_
                Case MeterSetup.Alarm
                    ' Removing before adding keeps exactly one subscription, so a repeated
                    ' download cannot run the handler twice for one response.
                    RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Me.Protocol_ResponseGetAlarm
                    AddHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Me.Protocol_ResponseGetAlarm
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetAlarmSettings))
                    Return step_

                Case MeterSetup.Offset
                    RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Me.Protocol_ResponseGetOffset
                    AddHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Me.Protocol_ResponseGetOffset
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetOffsetSettings))
                    Return step_
                ' The clock is not read as a chain step; the date/time handler stays attached for
                ' the form's life and the timer keeps requesting the time.
                Case MeterSetup.DateTime
                    Return Me.DownloadMeterSetup(CType(step_ + 1, MeterSetup))

                Case MeterSetup.AutoRecord
                    RemoveHandler Me.Protocol.ResponseGetAutoRecord, AddressOf Me.Protocol_ResponseGetMeterAutoRecord
                    AddHandler Me.Protocol.ResponseGetAutoRecord, AddressOf Me.Protocol_ResponseGetMeterAutoRecord
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetAutoRecordSettings))
                    Return step_


            End Select
        End If

        ' Reached when offline or past AutoRecord; setting Normal re-enables the dialog and
        ' recomputes Apply.
        Me.Status = MyStatus.Normal
        Return CType(-1, MeterSetup)
    End Function

    ''' <summary>
    ''' Shared by the download and update chains. Status tells which chain a response belongs to,
    ''' and each handler also checks this step, so a late or unrelated response does not move the
    ''' chain on.
    ''' </summary>
    Private MeterSetupStep As MeterSetup
    ''' <summary>
    ''' Writes only the parts that differ from the baselines; Status is set first so the chain runs
    ''' with the dialog disabled.
    ''' </summary>
    Private Sub UpdateMeterSetup()
        Me.Status = MyStatus.UpdateMeterSetup
        Me.MeterSetupStep = Me.UpdateMeterSetup(MeterSetup.FirstStep)
    End Sub
    Private Sub UpdateMeterNext()
        Me.MeterSetupStep = Me.UpdateMeterSetup(CType(Me.MeterSetupStep + 1, MeterSetup))
    End Sub
    ''' <summary>
    ''' Unchanged steps leave the Select, fall to NextStep and recurse to the next step, so only
    ''' changed parts produce requests. For example, if only the offset was edited and sync and the
    ''' date are unchanged, Alarm is skipped and Offset sends its request and returns 1. Its
    ''' response calls UpdateMeterNext, which skips DateTime and AutoRecord and reaches Case Else at
    ''' step 4.
    ''' </summary>
    Private Function UpdateMeterSetup(ByVal step_ As MeterSetup) As MeterSetup
        Select Case step_
            Case MeterSetup.Alarm
                If (Me.AlarmChanged) Then
                    RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Me.Protocol_ResponseSetAlarm
                    AddHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Me.Protocol_ResponseSetAlarm
                    ' Alarm values are sent in Celsius whatever unit the boxes display.
                    Me.Protocol.SendRequest(New SetAlarmSettingRequest(New Alarm(Me.T1HighAlarmNumericUpDown.GetValue().Value(TemperatureUnit.Celsius), _
                                                                                 Me.T1LowAlarmNumericUpDown.GetValue().Value(TemperatureUnit.Celsius), _
                                                                                 Me.T2HighAlarmNumericUpDown.GetValue().Value(TemperatureUnit.Celsius), _
                                                                                 Me.T2LowAlarmNumericUpDown.GetValue().Value(TemperatureUnit.Celsius))))
                    Return step_
                End If

            Case MeterSetup.Offset
                If (Me.OffsetChanged) Then
                    RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Me.Protocol_ResponseSetOffset
                    AddHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Me.Protocol_ResponseSetOffset
                    Me.Protocol.SendRequest(New SetOffsetSettingRequest(New Offset(Me.T1OffsetNumericUpDown.GetValue().Value(TemperatureUnit.Celsius), _
                                                                                   Me.T2OffsetNumericUpDown.GetValue().Value(TemperatureUnit.Celsius))))
                    Return step_
                End If

            Case MeterSetup.DateTime
                Dim newDateTime As Date
                ' With sync on, the PC clock is sent on every meter update, even when nothing else
                ' changed.
                If (Me.SynchronizeWithComputerTimeCheckBox.Checked) Then
                    newDateTime = Now()
                Else
                    If (Me.MeterDateTimeChanged) Then
                        ' The date comes from the date picker and the time of day from the time
                        ' picker; their other parts are ignored.
                        newDateTime = New Date(Me.MeterDateDateTimePicker.Value.Year, _
                                                Me.MeterDateDateTimePicker.Value.Month, _
                                                Me.MeterDateDateTimePicker.Value.Day, _
                                                Me.MeterTimeDateTimePicker.Value.Hour, _
                                                Me.MeterTimeDateTimePicker.Value.Minute, _
                                                Me.MeterTimeDateTimePicker.Value.Second)

                    Else
                        GoTo NextStep
                    End If
                End If

                RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Me.Protocol_ResponseSetDateTime
                AddHandler Me.Protocol.ResponseSetDateTime, AddressOf Me.Protocol_ResponseSetDateTime
                Me.Protocol.SendRequest(New SetDateTimeRequest(newDateTime))

                Return step_

            Case MeterSetup.AutoRecord
                If (Me.MeterAutoRecordChanged) Then
                    RemoveHandler Me.Protocol.ResponseSetAutoRecord, AddressOf Me.Protocol_ResponseSetMeterAutoRecord
                    AddHandler Me.Protocol.ResponseSetAutoRecord, AddressOf Me.Protocol_ResponseSetMeterAutoRecord
                    Me.Protocol.SendRequest(New SetAutoRecordSettingRequest(Me.GetMeterAutoRecord()))

                    Return step_

                End If

            ' Past the last step the chain is over: the form either closes for OK or returns to
            ' Normal, and -1 marks that no step is awaited.
            Case Else
                If (Me.IsClosingAfterApply) Then
                    Me.Close()
                Else
                    Me.Status = MyStatus.Normal
                End If
                Return CType(-1, MeterSetup)
        End Select
NextStep:
        Return Me.UpdateMeterSetup(CType(step_ + 1, MeterSetup))
    End Function

    ''' <summary>
    ''' FirstStep and Alarm share the value 0, so the alarm handlers test FirstStep as the Alarm
    ''' step. Steps run in declaration order, and the value one past AutoRecord (4) ends a chain.
    ''' </summary>
    Private Enum MeterSetup
        FirstStep
        Alarm = 0
        Offset
        DateTime
        AutoRecord
    End Enum
#End Region

#Region "Alarm"
    ''' <summary>
    ''' The meter's alarm as last read or written; AlarmChanged compares the four boxes against it.
    ''' </summary>
    Private OldAlarm As Alarm
    Private ReadOnly Property AlarmChanged As Boolean
        Get
            If Me.T1HighAlarmNumericUpDown.GetValue() <> Me.OldAlarm.T1High OrElse _
                Me.T1LowAlarmNumericUpDown.GetValue() <> Me.OldAlarm.T1Low OrElse _
                Me.T2HighAlarmNumericUpDown.GetValue() <> Me.OldAlarm.T2High OrElse _
                Me.T2LowAlarmNumericUpDown.GetValue() <> Me.OldAlarm.T2Low Then Return True

            Return False
        End Get
    End Property


    ''' <summary>
    ''' Accepts only the response to the download's Alarm step. It detaches itself, keeps the
    ''' meter's alarm as the baseline, shows clones in the boxes, then moves the download on.
    ''' </summary>
    Private Sub Protocol_ResponseGetAlarm(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.FirstStep Then
            RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Me.Protocol_ResponseGetAlarm
            ' The work goes through UIThread because it sets controls and issues the next request
            ' of the chain.
            Me.UIThread(Sub()
                            ' The boxes get copies, so edits do not write into the baseline.
                            Me.OldAlarm = DirectCast(e.Response, AlarmSettingsResponse).Alarm
                            Me.T1HighAlarmNumericUpDown.SetValue(CType(Me.OldAlarm.T1High.Clone(), TemperatureValue))
                            Me.T1LowAlarmNumericUpDown.SetValue(CType(Me.OldAlarm.T1Low.Clone(), TemperatureValue))
                            Me.T2HighAlarmNumericUpDown.SetValue(CType(Me.OldAlarm.T2High.Clone(), TemperatureValue))
                            Me.T2LowAlarmNumericUpDown.SetValue(CType(Me.OldAlarm.T2Low.Clone(), TemperatureValue))

                            Me.DownloadMeterNext()
                        End Sub)

        End If
    End Sub

    ''' <summary>
    ''' Once the meter confirms the new alarm, the edited values become the baseline, so
    ''' AlarmChanged turns False; the clones keep later edits out of it.
    ''' </summary>
    Private Sub Protocol_ResponseSetAlarm(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.FirstStep Then
            RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Me.Protocol_ResponseSetAlarm
            Me.UIThread(Sub()
                            Me.OldAlarm.T1High = CType(Me.T1HighAlarmNumericUpDown.GetValue().Clone(), TemperatureValue)
                            Me.OldAlarm.T1Low = CType(Me.T1LowAlarmNumericUpDown.GetValue().Clone(), TemperatureValue)
                            Me.OldAlarm.T2High = CType(Me.T2HighAlarmNumericUpDown.GetValue().Clone(), TemperatureValue)
                            Me.OldAlarm.T2Low = CType(Me.T2LowAlarmNumericUpDown.GetValue().Clone(), TemperatureValue)

                            Me.UpdateMeterNext()
                        End Sub)

        End If
    End Sub
#End Region

#Region "Offset"
    ''' <summary>
    ''' Baseline of the meter's T1 and T2 offsets, set by the download and after each confirmed
    ''' write.
    ''' </summary>
    Private OldOffset As Offset
    Private ReadOnly Property OffsetChanged As Boolean
        Get
            If Me.T1OffsetNumericUpDown.GetValue() <> Me.OldOffset.T1 OrElse _
                Me.T2OffsetNumericUpDown.GetValue() <> Me.OldOffset.T2 Then Return True

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Same one-shot pattern as the alarm read, for the Offset step.
    ''' </summary>
    Private Sub Protocol_ResponseGetOffset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.Offset Then
            RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Me.Protocol_ResponseGetOffset
            Me.UIThread(Sub()
                            Me.OldOffset = DirectCast(e.Response, OffsetSettingsResponse).Offset
                            Me.T1OffsetNumericUpDown.SetValue(CType(Me.OldOffset.T1.Clone(), TemperatureValue))
                            Me.T2OffsetNumericUpDown.SetValue(CType(Me.OldOffset.T2.Clone(), TemperatureValue))

                            Me.DownloadMeterNext()
                        End Sub)
        End If
    End Sub
    ''' <summary>
    ''' After confirmation the boxes' values become the offset baseline, then the chain moves on to
    ''' the DateTime step.
    ''' </summary>
    Private Sub Protocol_ResponseSetOffset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.Offset Then
            RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Me.Protocol_ResponseSetOffset
            Me.UIThread(Sub()
                            Me.OldOffset.T1 = CType(Me.T1OffsetNumericUpDown.GetValue().Clone(), TemperatureValue)
                            Me.OldOffset.T2 = CType(Me.T2OffsetNumericUpDown.GetValue().Clone(), TemperatureValue)

                            Me.UpdateMeterNext()
                        End Sub)
        End If
    End Sub
#End Region

#Region "Meter DateTime"
    ''' <summary>
    ''' Each flag setter refreshes Apply, because the date and time pickers are not among the
    ''' controls wired to Options_ValueChanged.
    ''' </summary>
    Private Property IsMeterDateChanged As Boolean
        Get
            Return Me._IsMeterDateChanged
        End Get
        Set(ByVal value As Boolean)
            Me._IsMeterDateChanged = value
            Me.ApplyButton.Enabled = Me.Changed
        End Set
    End Property
    Private _IsMeterDateChanged As Boolean
    Private Property IsMeterTimeChanged As Boolean
        Get
            Return Me._IsMeterTimeChanged
        End Get
        Set(ByVal value As Boolean)
            Me._IsMeterTimeChanged = value
            Me.ApplyButton.Enabled = Me.Changed
        End Set
    End Property
    Private _IsMeterTimeChanged As Boolean
    ''' <summary>
    ''' True once the user has edited either picker; cleared after the meter confirms a new time or
    ''' the meter goes offline.
    ''' </summary>
    Private ReadOnly Property MeterDateTimeChanged As Boolean
        Get
            Return (Me.IsMeterDateChanged Or Me.IsMeterTimeChanged)
        End Get
    End Property
    Private Sub UpdateMeterDateTime()
        Dim newDateTime As Date
        If (Me.SynchronizeWithComputerTimeCheckBox.Checked) Then
            newDateTime = Now()
        Else
            If (Me.MeterDateTimeChanged) Then
                newDateTime = New Date(Me.MeterDateDateTimePicker.Value.Year, _
                                        Me.MeterDateDateTimePicker.Value.Month, _
                                        Me.MeterDateDateTimePicker.Value.Day, _
                                        Me.MeterTimeDateTimePicker.Value.Hour, _
                                        Me.MeterTimeDateTimePicker.Value.Minute, _
                                        Me.MeterTimeDateTimePicker.Value.Second)
            Else
                Return
            End If
        End If
        Me.Protocol.SendRequest(New SetDateTimeRequest(newDateTime))
    End Sub
    ''' <summary>
    ''' Writing both pickers raises their ValueChanged handlers, which mark an edit only when
    ''' UserSetValue is set on the picker.
    ''' </summary>
    Private Sub SetMeterDateTime(ByVal dateTime As Date)
        Me.MeterDateDateTimePicker.Value = dateTime
        Me.MeterTimeDateTimePicker.Value = dateTime
    End Sub

    ''' <summary>
    ''' Shows the meter's clock unless sync is on. An edited time is left alone. If only the date
    ''' was edited, the user's date is kept with the meter's running time: picking day 5 while the
    ''' meter reports day 3 at 10:20:30 shows day 5 at 10:20:30.
    ''' </summary>
    Private Sub Protocol_ResponseGetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        Me.UIThread(Sub()
                        If Not Me.SynchronizeWithComputerTimeCheckBox.Checked Then
                            Dim dateTime = DirectCast(e.Response, DateTimeResponse).DateTime
                            If (Me.MeterDateTimeChanged) Then
                                If (Me.IsMeterTimeChanged) Then Return

                                dateTime = New Date(Me.MeterDateDateTimePicker.Value.Year, _
                                        Me.MeterDateDateTimePicker.Value.Month, _
                                        Me.MeterDateDateTimePicker.Value.Day, _
                                        dateTime.Hour, _
                                        dateTime.Minute, _
                                        dateTime.Second)
                            End If
                            Me.SetMeterDateTime(dateTime)

                            ' The pickers are enabled once a meter time has been shown.
                            Me.MeterDateDateTimePicker.Enabled = True
                            Me.MeterTimeDateTimePicker.Enabled = True
                        End If
                    End Sub)

        ' Outside the UI lambda; a download is moved on only while it waits at the DateTime step.
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.DateTime Then
            Me.DownloadMeterNext()
        End If
    End Sub
    ''' <summary>
    ''' After confirmation both edit flags are cleared, making MeterDateTimeChanged False before the
    ''' chain continues.
    ''' </summary>
    Private Sub Protocol_ResponseSetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.DateTime Then
            RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Me.Protocol_ResponseSetDateTime
            Me.UIThread(Sub()
                            Me.IsMeterDateChanged = False
                            Me.IsMeterTimeChanged = False

                            Me.UpdateMeterNext()
                        End Sub)
        End If
    End Sub
    ''' <summary>
    ''' Keeps the meter pickers current while online. With sync on they show the PC clock directly;
    ''' otherwise the meter's clock is requested, with no new request while one is still pending.
    ''' </summary>
    Private Sub DateTimeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DateTimeTimer.Tick
        If IsOnline Then
            If (Me.SynchronizeWithComputerTimeCheckBox.Checked) Then
                Me.SetMeterDateTime(Now)
                Return
            End If

            If (Me.Protocol.IsSendingRequest(RequestCommand.GetDeviceDateTime)) Then Return

            Me.Protocol.SendRequest(New Request(RequestCommand.GetDeviceDateTime))

        End If
    End Sub
    ''' <summary>
    ''' Only a value flagged by UserSetValue marks the date as edited; the flag's setter then
    ''' refreshes Apply.
    ''' </summary>
    Private Sub MeterDateDateTimePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MeterDateDateTimePicker.ValueChanged
        If (Me.MeterDateDateTimePicker.UserSetValue) Then Me.IsMeterDateChanged = True
    End Sub

    Private Sub MeterTimeDateTimePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MeterTimeDateTimePicker.ValueChanged
        If (Me.MeterTimeDateTimePicker.UserSetValue) Then Me.IsMeterTimeChanged = True
    End Sub
    ''' <summary>
    ''' Sync on locks the pickers to the PC clock; turning it off asks the meter for its time so the
    ''' pickers show that time again.
    ''' </summary>
    Private Sub SynchronizeWithComputerTimeCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SynchronizeWithComputerTimeCheckBox.CheckedChanged
        Me.MeterDateDateTimePicker.Enabled = Not Me.SynchronizeWithComputerTimeCheckBox.Checked
        Me.MeterTimeDateTimePicker.Enabled = Not Me.SynchronizeWithComputerTimeCheckBox.Checked

        If (Not Me.SynchronizeWithComputerTimeCheckBox.Checked AndAlso Not Me.Protocol.IsSendingRequest(RequestCommand.GetDeviceDateTime)) Then
            Me.Protocol.SendRequest(New Request(RequestCommand.GetDeviceDateTime))
        End If
        Me.ApplyButton.Enabled = Me.Changed
    End Sub
#End Region

#Region "Meter Auto Record"
    ''' <summary>
    ''' Baseline for the meter's auto-record setting, compared with a value rebuilt from the
    ''' controls.
    ''' </summary>
    Private OldMeterAutoRecord As Selverix.Devices.AutoRecord
    Private ReadOnly Property MeterAutoRecordChanged As Boolean
        Get
            Return Not (Me.OldMeterAutoRecord = Me.GetMeterAutoRecord())
        End Get
    End Property
    ''' <summary>
    ''' Builds the setting from the checkbox and the interval picker's time of day in whole seconds;
    ''' for example, 00:02:30 gives 150.
    ''' </summary>
    Private Function GetMeterAutoRecord() As Selverix.Devices.AutoRecord
        Dim interval = New TimeSpan(Me.MeterAutoRecordIntervalDateTimePicker.Value.Hour, _
                                    Me.MeterAutoRecordIntervalDateTimePicker.Value.Minute, _
                                    Me.MeterAutoRecordIntervalDateTimePicker.Value.Second)


        Return New Selverix.Devices.AutoRecord(Me.MeterAutoLoggingCheckBox.Checked, CInt(interval.TotalSeconds))
    End Function
    ''' <summary>
    ''' Reverses GetMeterAutoRecord: the seconds become a TimeSpan whose hours, minutes and seconds
    ''' set the picker on today's date, and any whole days are dropped.
    ''' </summary>
    Private Sub SetMeterAutoRecord(ByVal autoRecord As Selverix.Devices.AutoRecord)
        Me.MeterAutoLoggingCheckBox.Checked = autoRecord.Enabled

        Dim interval = New TimeSpan(CLng(autoRecord.Interval * TimeSpan.TicksPerSecond))
        Me.MeterAutoRecordIntervalDateTimePicker.Value = New DateTime(Now.Year, Now.Month, Now.Day, interval.Hours, interval.Minutes, interval.Seconds)

    End Sub

    ''' <summary>
    ''' One-shot handler for AutoRecord, the last download step, so DownloadMeterNext ends the
    ''' download.
    ''' </summary>
    Private Sub Protocol_ResponseGetMeterAutoRecord(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.AutoRecord Then
            RemoveHandler Me.Protocol.ResponseGetAutoRecord, AddressOf Me.Protocol_ResponseGetMeterAutoRecord
            Me.UIThread(Sub()
                            Me.OldMeterAutoRecord = DirectCast(e.Response, AutoRecordResponse).AutoRecord
                            Me.SetMeterAutoRecord(Me.OldMeterAutoRecord)

                            Me.DownloadMeterNext()

                        End Sub)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the baseline from the controls once the meter confirms, then ends the update chain
    ''' through the step past AutoRecord.
    ''' </summary>
    Private Sub Protocol_ResponseSetMeterAutoRecord(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.AutoRecord Then
            RemoveHandler Me.Protocol.ResponseSetAutoRecord, AddressOf Me.Protocol_ResponseSetMeterAutoRecord
            Me.UIThread(Sub()
                            Me.OldMeterAutoRecord = Me.GetMeterAutoRecord()
                            Me.UpdateMeterNext()
                        End Sub)
        End If
    End Sub

    ''' <summary>
    ''' The interval box can be used only while meter auto-logging is checked.
    ''' </summary>
    Private Sub MeterAutoLoggingCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MeterAutoLoggingCheckBox.CheckedChanged
        Me.MeterAutoLoggingGroupBox.Enabled = Me.MeterAutoLoggingCheckBox.Checked
    End Sub
#End Region

#End Region

#End Region

#Region "Handler"
    ''' <summary>
    ''' Detaches first so repeated calls never leave duplicate subscriptions. Only the connection
    ''' and date/time events are attached here; the other handlers are attached per step.
    ''' </summary>
    Private Sub AddHandlerToProtocol()
        Me.RemoveHandlerFromProtocol()
        If Me.Protocol Is Nothing Then Return

        AddHandler Me.Protocol.Offline, AddressOf Me.Protocol_Offline
        AddHandler Me.Protocol.Online, AddressOf Me.Protocol_Online
        AddHandler Me.Protocol.ResponseGetDateTime, AddressOf Me.Protocol_ResponseGetDateTime
    End Sub
    ''' <summary>
    ''' Detaches every handler this form attaches, including per-step ones still waiting, so no
    ''' response reaches the form after it closes.
    ''' </summary>
    Private Sub RemoveHandlerFromProtocol()
        If Me.Protocol Is Nothing Then Return

        RemoveHandler Me.Protocol.Offline, AddressOf Me.Protocol_Offline
        RemoveHandler Me.Protocol.Online, AddressOf Me.Protocol_Online
        RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Me.Protocol_ResponseGetAlarm
        RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Me.Protocol_ResponseSetAlarm
        RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Me.Protocol_ResponseGetOffset
        RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Me.Protocol_ResponseSetOffset
        RemoveHandler Me.Protocol.ResponseGetDateTime, AddressOf Me.Protocol_ResponseGetDateTime
        RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Me.Protocol_ResponseSetDateTime
        RemoveHandler Me.Protocol.ResponseGetAutoRecord, AddressOf Me.Protocol_ResponseGetMeterAutoRecord
        RemoveHandler Me.Protocol.ResponseSetAutoRecord, AddressOf Me.Protocol_ResponseSetMeterAutoRecord
    End Sub

    ''' <summary>
    ''' Relabels for the now unknown input type and returns to Normal, which disables the meter
    ''' panel. It also drops date/time edits that were not sent.
    ''' </summary>
    Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As EventArgs)
        Me.UIThread(Sub()
                        Me.ChangeUnit()
                        Me.ChangeInput()
                        Me.Status = MyStatus.Normal
                        Me.IsMeterDateChanged = False
                        Me.IsMeterTimeChanged = False
                    End Sub)
    End Sub
    ''' <summary>
    ''' A reconnect refreshes the labels for the meter's input and reads its setup again, replacing
    ''' the baselines.
    ''' </summary>
    Private Sub Protocol_Online(ByVal sender As Object, ByVal e As EventArgs)

        Me.UIThread(Sub()
                        Me.ChangeUnit()
                        Me.ChangeInput()
                        Me.DownloadMeterSetup()
                    End Sub)


    End Sub

    ''' <summary>
    ''' Shared handler for controls whose only side effect here is on whether Apply is enabled.
    ''' </summary>
    Private Sub Options_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RealtimeGraphYScaleMinNumericUpDown.ValueChanged, _
                                                                                           RealTimeGraphYScaleMaxNumericUpDown.ValueChanged, _
                                                                                           LogGraphYScaleMinNumericUpDown.ValueChanged, _
                                                                                           LogGraphYScaleMaxNumericUpDown.ValueChanged, _
                                                                                           T1HighAlarmNumericUpDown.ValueChanged, _
                                                                                           T1LowAlarmNumericUpDown.ValueChanged, _
                                                                                           T2HighAlarmNumericUpDown.ValueChanged, _
                                                                                           T2LowAlarmNumericUpDown.ValueChanged, _
                                                                                           T1OffsetNumericUpDown.ValueChanged, _
                                                                                           T2OffsetNumericUpDown.ValueChanged, _
                                                                                           PcAutoLoggingIntervalDateTimePicker.ValueChanged, _
                                                                                           MeterAutoRecordIntervalDateTimePicker.ValueChanged, _
                                                                                           MeterAutoLoggingCheckBox.CheckedChanged
        Me.ApplyButton.Enabled = Me.Changed
    End Sub
#End Region

    ''' <summary>
    ''' Fills every control from My.Settings, then reads the meter when online. Apply is disabled
    ''' last because filling the controls fires handlers that recompute it.
    ''' </summary>
    Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.AutoPortCheckBox.Checked = My.Settings.AutoPort
        ' Only ports that can be opened right now are listed, and the port the meter is connected
        ' on. The saved port is selected only when it is among them.
        Dim portNames As String() = SerialPort.GetPortNames()
        ' A temporary protocol used only to probe whether each port opens; it is disposed after
        ' the loop.
        Dim portProtocol = New Selverix.Communication.Protocol()
        If (portNames IsNot Nothing AndAlso portNames.Length > 0) Then
            For i As Integer = 0 To portNames.Length - 1 Step 1
                ' The meter's own port is already open on its protocol, so it is listed even when
                ' the probe fails.
                If (portProtocol.OpenPort(portNames(i))) OrElse (Me.IsOnline AndAlso portNames(i) = Me.Protocol.PortName) Then
                    Me.SerialPortComboBox.Items.Add(portNames(i))
                    If (portNames(i) = My.Settings.PortName) Then
                        Me.SerialPortComboBox.SelectedIndex = Me.SerialPortComboBox.Items.Count - 1
                    End If

                    portProtocol.ClosePort()
                End If
            Next i
        End If
        portProtocol.Dispose()


        Me.PcUnitComboBox.Items.AddRange(TemperatureValue.UnitText)
        ' Setting the index raises SelectedIndexChanged, whose handler relabels and sets the box
        ' units; the calls below also cover the input type.
        Me.PcUnitComboBox.SelectedIndex = My.Settings.Unit
        Me.ChangeUnit()
        Me.ChangeInput()


        ' One range per unit: the same Celsius limits converted to Fahrenheit and Kelvin, in that
        ' order.
        Dim tempRanges = New Range(Of Decimal)() {New Range(Of Decimal)(TemperatureValue.MinValue, TemperatureValue.MaxValue), _
                                                    New Range(Of Decimal)(TemperatureValue.CelsiusToFahrenheit(TemperatureValue.MinValue), TemperatureValue.CelsiusToFahrenheit(TemperatureValue.MaxValue)), _
                                                    New Range(Of Decimal)(TemperatureValue.CelsiusToKelvin(TemperatureValue.MinValue), TemperatureValue.CelsiusToKelvin(TemperatureValue.MaxValue))}

        Me.T1HighAlarmNumericUpDown.ValueRange = tempRanges
        Me.T1HighAlarmNumericUpDown.Unit = My.Settings.Unit

        Me.T1LowAlarmNumericUpDown.ValueRange = tempRanges
        Me.T1LowAlarmNumericUpDown.Unit = My.Settings.Unit

        Me.T2HighAlarmNumericUpDown.ValueRange = tempRanges
        Me.T2HighAlarmNumericUpDown.Unit = My.Settings.Unit

        Me.T2LowAlarmNumericUpDown.ValueRange = tempRanges
        Me.T2LowAlarmNumericUpDown.Unit = My.Settings.Unit

        ' Offsets are limited to -5 to 5 in Celsius, with the same two conversions for the other
        ' units.
        tempRanges = {New Range(Of Decimal)(-5D, 5D), _
                      New Range(Of Decimal)(TemperatureValue.CelsiusToFahrenheit(-5.0), TemperatureValue.CelsiusToFahrenheit(5.0)), _
                      New Range(Of Decimal)(TemperatureValue.CelsiusToKelvin(-5.0), TemperatureValue.CelsiusToKelvin(5.0))}
        Me.T1OffsetNumericUpDown.ValueRange = tempRanges
        Me.T1OffsetNumericUpDown.Unit = My.Settings.Unit

        Me.T2OffsetNumericUpDown.ValueRange = tempRanges
        Me.T2OffsetNumericUpDown.Unit = My.Settings.Unit

        Me.PcAutoLoggingIntervalDateTimePicker.Value = New Date(Now().Year, Now.Month, Now.Day, My.Settings.AutoStoreInterval.Hours, My.Settings.AutoStoreInterval.Minutes, My.Settings.AutoStoreInterval.Seconds)

        Me.GraphBackColorPictureBox.BackColor = My.Settings.GraphBackColor
        Me.T1GraphColorPictureBox.BackColor = My.Settings.T1GraphColor
        Me.T2GraphColorPictureBox.BackColor = My.Settings.T2GraphColor
        ' Graph bounds use fixed limits in whatever unit is shown; limits are set before the value
        ' so a saved bound outside the default range fits.
        Me.RealtimeGraphYScaleMinNumericUpDown.Minimum = -9999.9D
        Me.RealtimeGraphYScaleMinNumericUpDown.Maximum = 9999.9D
        Me.RealtimeGraphYScaleMinNumericUpDown.Unit = My.Settings.Unit
        ' The saved number is read as being in the saved unit.
        Me.RealtimeGraphYScaleMinNumericUpDown.SetValue(New TemperatureValue(My.Settings.RealtimeGraphYScaleMin, _
                                                                              My.Settings.Unit))

        Me.RealTimeGraphYScaleMaxNumericUpDown.Minimum = Me.RealtimeGraphYScaleMinNumericUpDown.Minimum
        Me.RealTimeGraphYScaleMaxNumericUpDown.Maximum = Me.RealtimeGraphYScaleMinNumericUpDown.Maximum
        Me.RealTimeGraphYScaleMaxNumericUpDown.Unit = My.Settings.Unit
        Me.RealTimeGraphYScaleMaxNumericUpDown.SetValue(New TemperatureValue(My.Settings.RealtimeGraphYScaleMax, _
                                                                             My.Settings.Unit))


        Me.LogGraphYScaleAutoCheckBox.Checked = My.Settings.LogGraphYScaleAuto

        Me.LogGraphYScaleMinNumericUpDown.Minimum = Me.RealtimeGraphYScaleMinNumericUpDown.Minimum
        Me.LogGraphYScaleMinNumericUpDown.Maximum = Me.RealtimeGraphYScaleMinNumericUpDown.Maximum
        Me.LogGraphYScaleMinNumericUpDown.Unit = My.Settings.Unit
        Me.LogGraphYScaleMinNumericUpDown.SetValue(New TemperatureValue(My.Settings.LogGraphYScaleMin, _
                                                                          My.Settings.Unit))

        Me.LogGraphYScaleMaxNumericUpDown.Minimum = Me.LogGraphYScaleMinNumericUpDown.Minimum
        Me.LogGraphYScaleMaxNumericUpDown.Maximum = Me.LogGraphYScaleMinNumericUpDown.Maximum
        Me.LogGraphYScaleMaxNumericUpDown.Unit = My.Settings.Unit
        Me.LogGraphYScaleMaxNumericUpDown.SetValue(New TemperatureValue(My.Settings.LogGraphYScaleMax, _
                                                                        My.Settings.Unit))


        ' Its CheckedChanged handler sets the pickers' enabled state and may request the meter
        ' time.
        Me.SynchronizeWithComputerTimeCheckBox.Checked = My.Settings.SynchronizeMeterWithPcTime


        ' Online, the dialog stays disabled until the setup download finishes.
        If Me.IsOnline Then
            Me.DownloadMeterSetup()
        Else
            Me.Status = MyStatus.Normal
        End If

        ' Each tick refreshes the meter clock pickers while the form is open.
        Me.DateTimeTimer.Start()

        Me.OptionsTreeView.SelectedNode = Me.OptionsTreeView.Nodes(0)

        Me.ApplyButton.Enabled = False
    End Sub
    ''' <summary>
    ''' Stops polling and detaches from the meter's protocol, which belongs to the meter passed to
    ''' Initialize.
    ''' </summary>
    Private Sub OptionsForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Me.DateTimeTimer.Stop()
        Me.RemoveHandlerFromProtocol()
    End Sub
#Region "Ui Handler"

    ''' <summary>
    ''' The unit choice applies at once to the labels and boxes but is saved only by Apply; a
    ''' differing index counts as a change to both graphs.
    ''' </summary>
    Private Sub PcUnitComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PcUnitComboBox.SelectedIndexChanged
        Me.ChangeUnit()

        Dim unit = Me.PcUnitComboBox.SelectedIndex

        Me.RealtimeGraphYScaleMinNumericUpDown.SetUnit(unit)
        Me.RealTimeGraphYScaleMaxNumericUpDown.SetUnit(unit)
        Me.LogGraphYScaleMinNumericUpDown.SetUnit(unit)
        Me.LogGraphYScaleMaxNumericUpDown.SetUnit(unit)

        ' The alarm and offset controls follow offline too, so the meter's values read when it
        ' comes online show in the unit their labels name.
        Me.T1HighAlarmNumericUpDown.SetUnit(unit)
        Me.T1LowAlarmNumericUpDown.SetUnit(unit)
        Me.T2HighAlarmNumericUpDown.SetUnit(unit)
        Me.T2LowAlarmNumericUpDown.SetUnit(unit)

        Me.T1OffsetNumericUpDown.SetUnit(unit)
        Me.T2OffsetNumericUpDown.SetUnit(unit)

        Me.ApplyButton.Enabled = Me.Changed
    End Sub

    ''' <summary>
    ''' Manual bounds can be edited only while auto-scale is off.
    ''' </summary>
    Private Sub LogGraphYScaleAutoCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LogGraphYScaleAutoCheckBox.CheckedChanged
        Me.LogGraphYScaleManuGroupBox.Enabled = Not Me.LogGraphYScaleAutoCheckBox.Checked
        Me.ApplyButton.Enabled = Me.Changed
    End Sub


    ''' <summary>
    ''' A manual port can be chosen only while automatic selection is off.
    ''' </summary>
    Private Sub AutoPortCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoPortCheckBox.CheckedChanged
        Me.SerialPortComboBox.Enabled = Not Me.AutoPortCheckBox.Checked
        Me.ApplyButton.Enabled = Me.Changed
    End Sub

    ''' <summary>
    ''' Shared by the three colour boxes. The chosen colour is kept in the clicked box's BackColor,
    ''' which Apply saves, and cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub GraphColorPictureBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GraphBackColorPictureBox.Click, T1GraphColorPictureBox.Click, T2GraphColorPictureBox.Click
        Using colorDlg = New ColorDialog()

            If (colorDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                DirectCast(sender, PictureBox).BackColor = colorDlg.Color
                Me.ApplyButton.Enabled = Me.Changed
            End If
        End Using
    End Sub
    Private Sub OptionsTreeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles OptionsTreeView.AfterSelect
        ' Nodes are told apart by their Tags GeneralNode and MeterNode (Mono loses their Name). Both
        ' panels fill OptionsPanel, and BringToFront shows the selected one.
        If CStr(e.Node.Tag) = "GeneralNode" Then
            Me.PcPanel.BringToFront()
        ElseIf CStr(e.Node.Tag) = "MeterNode" Then
            Me.MeterPanel.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' The flag makes Apply close the form at once when offline, or at the end of the update chain
    ''' when online.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.IsClosingAfterApply = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Apply()
    End Sub
    ''' <summary>
    ''' Set only by OK; Apply on its own leaves the form open.
    ''' </summary>
    Private IsClosingAfterApply As Boolean
    ''' <summary>
    ''' Closes without saving; FormClosing detaches the handlers.
    ''' </summary>
    Private Sub CancelButton__Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton_.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps the dialog open; when online, the update chain returns the form to Normal once it
    ''' finishes.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ApplyButton.Click
        Me.Apply()
    End Sub
#End Region


End Class
