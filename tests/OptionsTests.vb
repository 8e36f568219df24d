Imports Selverix.Devices
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports AutoRecord = Selverix.Devices.AutoRecord
Imports Xunit

''' <summary>
''' The options dialog as the main window opens it for the connected meter: it shows the meter's
''' settings, and OK writes back the ones changed.
''' </summary>
Public Class OptionsTests
    <Fact>
    Public Sub OptionsShowTheMetersSettingsAndOkSendsTheChangedOnes()
        ProgramSettings()("Unit") = CInt(TemperatureUnit.Celsius)
        WithMainWindow(Records(0),
            Sub(main, meter, lines)
                ' The meter holds settings other than the dialog's own starting values.
                main.Meter.Protocol.SendRequest(New SetAlarmSettingRequest(New Alarm(123.4, -20.2, 200.0, 10.0)))
                main.Meter.Protocol.SendRequest(New SetOffsetSettingRequest(New Offset(1.5, -2.3)))
                main.Meter.Protocol.SendRequest(New SetAutoRecordSettingRequest(New AutoRecord(True, 300)))
                Assert.True(PumpUntil(Function() Said(lines, "on every 300 s")))
                Dim before As Integer
                SyncLock lines
                    before = lines.Count
                End SyncLock

                Dim boxes = {"T1HighAlarm", "T1LowAlarm", "T2HighAlarm", "T2LowAlarm", "T1Offset", "T2Offset"}
                Dim shown As String = Nothing, interval As Date, port As String = Nothing
                ' The auto-record setting is the last one the dialog reads.
                Using watch As New ModalWatch(15000,
                    Function(f) TypeOf f Is OptionsForm AndAlso Find(Of CheckBox)(f, "MeterAutoLoggingCheckBox").Checked,
                    Sub(f)
                        shown = String.Join(" ", boxes.Select(Function(name) Find(Of NumericUpDown)(f, name & "NumericUpDown").Value))
                        interval = Find(Of DateTimePicker)(f, "MeterAutoRecordIntervalDateTimePicker").Value
                        port = Find(Of ComboBox)(f, "SerialPortComboBox").Text
                        Find(Of NumericUpDown)(f, "T1HighAlarmNumericUpDown").Value = 80D
                        Find(Of Windows.Forms.Button)(f, "OkButton").PerformClick()
                    End Sub)
                    Item(main, "OptionsToolStripButton").PerformClick()
                    Assert.False(watch.Expired, "the dialog did not show the meter's settings, or did not close after OK")
                End Using
                Assert.Equal("123.4 -20.2 200 10 1.5 -2.3", shown)
                Assert.Equal(New TimeSpan(0, 5, 0), interval.TimeOfDay)
                ' The meter's own port is listed although it is in use, and OK keeps it.
                Assert.Equal(main.Meter.Protocol.PortName, port)
                Assert.Equal(port, ProgramSettings()("PortName"))

                Dim sent As List(Of String)
                SyncLock lines
                    sent = lines.Skip(before).ToList()
                End SyncLock
                Assert.Contains(sent, Function(line) line.Contains("SetAlarmSettings") AndAlso line.Contains("T1 -20.2..80, T2 10..200"))
                Assert.DoesNotContain(sent, Function(line) line.Contains("SetOffsetSettings") OrElse line.Contains("SetAutoRecordSettings"))
            End Sub)
    End Sub
End Class
