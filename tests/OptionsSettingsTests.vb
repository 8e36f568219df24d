Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Devices.Measurements
Imports AutoRecord = Selverix.Devices.AutoRecord
Imports Xunit

''' <summary>
''' The meter's settings, written with the requests the Options dialog sends (limits and offsets in
''' Celsius, the interval in seconds) to the meter stand-in started in-process, come back through the
''' Protocol's ResponseGet* events.
''' </summary>
Public Class OptionsSettingsTests
    <Fact>
    Public Sub MeterSettingsWrittenByTheOptionsRequestsReadBack()
        Dim comName As String = Nothing
        Dim meter = StartMeter(New MeasuredDataset() {}, comName)
        Dim clockSet = New Date(2024, 3, 5, 14, 7, 9)
        Dim written As Integer, opened As Boolean
        Dim alarm As Alarm?, offset As Offset?, autoRecord As AutoRecord?, clock As Date?
        Try
            OnFormsThread(
                Sub()
                    Using protocol As New Protocol()
                        AddHandler protocol.ResponseSetAlarmSetting, Sub(s, e) written += 1
                        AddHandler protocol.ResponseSetOffsetSettings, Sub(s, e) written += 1
                        AddHandler protocol.ResponseSetDateTime, Sub(s, e) written += 1
                        AddHandler protocol.ResponseSetAutoRecord, Sub(s, e) written += 1
                        AddHandler protocol.ResponseGetAlarmSetting, Sub(s, e) alarm = DirectCast(e.Response, AlarmSettingsResponse).Alarm
                        AddHandler protocol.ResponseGetOffsetSettings, Sub(s, e) offset = DirectCast(e.Response, OffsetSettingsResponse).Offset
                        AddHandler protocol.ResponseGetAutoRecord, Sub(s, e) autoRecord = DirectCast(e.Response, AutoRecordResponse).AutoRecord
                        AddHandler protocol.ResponseGetDateTime, Sub(s, e) clock = DirectCast(e.Response, DateTimeResponse).DateTime
                        opened = protocol.OpenPort(comName)
                        If Not opened Then Return

                        protocol.SendRequest(New SetAlarmSettingRequest(New Alarm(123.4, -20.2, 200.0, 10.0)))
                        protocol.SendRequest(New SetOffsetSettingRequest(New Offset(1.5, -2.3)))
                        protocol.SendRequest(New SetDateTimeRequest(clockSet))
                        protocol.SendRequest(New SetAutoRecordSettingRequest(New AutoRecord(True, 300)))
                        protocol.SendRequest(New Request(RequestCommand.GetAlarmSettings))
                        protocol.SendRequest(New Request(RequestCommand.GetOffsetSettings))
                        protocol.SendRequest(New Request(RequestCommand.GetDeviceDateTime))
                        protocol.SendRequest(New Request(RequestCommand.GetAutoRecordSettings))
                        PumpUntil(Function() written = 4 AndAlso alarm.HasValue AndAlso offset.HasValue AndAlso clock.HasValue AndAlso autoRecord.HasValue)
                        protocol.ClosePort()
                    End Using
                End Sub)
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(comName, Nothing)
        End Try

        Assert.True(opened, "Protocol.OpenPort failed")
        Assert.Equal(4, written)
        Assert.True(alarm.HasValue AndAlso offset.HasValue AndAlso clock.HasValue AndAlso autoRecord.HasValue, "a setting was not read back")
        Assert.Equal(123.4, alarm.Value.T1High.Value, 1)
        Assert.Equal(-20.2, alarm.Value.T1Low.Value, 1)
        Assert.Equal(200.0, alarm.Value.T2High.Value, 1)
        Assert.Equal(10.0, alarm.Value.T2Low.Value, 1)
        Assert.Equal(1.5, offset.Value.T1.Value, 1)
        Assert.Equal(-2.3, offset.Value.T2.Value, 1)
        Assert.InRange(clock.Value, clockSet, clockSet.AddSeconds(5))
        Assert.True(autoRecord.Value.Enabled)
        Assert.Equal(300, autoRecord.Value.Interval)
    End Sub
End Class
