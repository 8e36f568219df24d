' Sets up the serial link for one meter model and sorts the frames the base protocol receives into
' typed responses and events. Unrequested device reports arrive through OnReceivedRequest, which
' converts the measurement and display reports before handing them on. Answers to requests arrive
' through OnReceivedResponse: payload-carrying answers are rebuilt with the matching CreateFrom,
' while set and control answers pass through in their generic form. Only a matched answer that is
' not Nothing after conversion is acknowledged, and the ACK follows its handler. The auto-record
' answers end in public events raised with this instance as the sender.
Namespace Communication

Public Class Protocol

    Inherits Selverix.Communication.Protocol


#Region " Constructor "


    Public Sub New()

        ' The base class is given a fresh generic Response instance; the serial settings below are
        ' applied to the base's SerialPort after that constructor has run.
        MyBase.New(New Communication.Responses.Response)


        With Me.SerialPort

            ' Apart from the baud rate, the line settings are raw numbers cast to the
            ' Winsoft.ComPort enums, so their meaning comes from those enum definitions and not
            ' from this code.
            .BaudRate = 19200

            .Parity = CType(1, Winsoft.ComPort.Parity)

            .DataBits = CType(5, Winsoft.ComPort.DataBits)

            .StopBits = CType(1, Winsoft.ComPort.StopBits)

            .FlowControl.Dtr = CType(2, Winsoft.ComPort.DtrControl)

            .FlowControl.Rts = CType(2, Winsoft.ComPort.RtsControl)

            .FlowControl.XOnXOff = CType(1, Winsoft.ComPort.XOnXOffControl)

        End With

    End Sub


#End Region

    Public Overrides ReadOnly Property ProductID As Integer
        Get
            Return 80
        End Get
    End Property

#Region " Protocols "


    ''' <summary>
    ''' Only the two report commands are dispatched, each rebuilt as its typed response before its
    ''' handler runs; any other command is ignored here and gets no ACK from this method.
    ''' </summary>
    Protected Overrides Sub OnReceivedRequest(response As Selverix.Communication.Responses.Response)

        Select Case response.Command

            Case ResponseCommand.ReportNowMeasurement
                OnReportNowMeasurement(Responses.NowMeasurementResponse.CreateFrom(response))

            Case ResponseCommand.ReportDisplayData
                OnReportDisplayData(Responses.DisplayDataResponse.CreateFrom(response))

        End Select

    End Sub


    ''' <summary>
    ''' Each matched command reassigns response to its typed form where one exists, so the final ACK
    ''' check looks at the converted object and not the raw frame.
    ''' </summary>
    Protected Overrides Sub OnReceivedResponse(response As Selverix.Communication.Responses.Response)

        Select Case response.Command

            Case ResponseCommand.GetNowMeasurement
                response = Responses.NowMeasurementResponse.CreateFrom(response)
                OnResponseNowMeasurement(response)

            Case ResponseCommand.GetDisplayData
                response = Responses.DisplayDataResponse.CreateFrom(response)
                OnResponseDisplayData(response)

            Case ResponseCommand.ControlQuietMode
                OnResponseControlQuietMode(response)

            Case ResponseCommand.GetDeviceInformation
                response = Responses.DeviceInformationResponse.CreateFrom(response)
                OnResponseDeviceInformation(response)

            Case ResponseCommand.GetDeviceDateTime
                response = Responses.DateTimeResponse.CreateFrom(response)
                OnResponseGetDateTime(response)

            Case ResponseCommand.SetDeviceDateTime
                OnResponseSetDateTime(response)

            Case ResponseCommand.EraseMeasurements
                OnResponseEraseMeasurements(response)

            Case ResponseCommand.ReadMeasurements
                response = Responses.ReadMeasurementsResponse.CreateFrom(response)
                OnResponseReadMeasurements(response)

            Case ResponseCommand.SaveMeasurements
                response = Responses.SaveMeasurementsResponse.CreateFrom(response)
                OnResponseSaveMeasurements(response)

            Case ResponseCommand.GetAlarmSetting
                response = Responses.AlarmSettingsResponse.CreateFrom(response)
                OnResponseGetAlarmSettings(response)

            Case ResponseCommand.SetAlarmSetting
                OnResponseSetAlarmSettings(response)

            Case ResponseCommand.GetOffsetSetting
                response = Responses.OffsetSettingsResponse.CreateFrom(response)
                OnResponseGetOffsetSettings(response)

            Case ResponseCommand.SetOffsetSetting
                OnResponseSetOffsetSettings(response)

            Case ResponseCommand.GetAutoRecordSetting
                response = Responses.AutoRecordResponse.CreateFrom(response)
                OnResponseGetAutoRecord(response)

            Case ResponseCommand.SetAutoRecordSetting
                OnResponseSetAutoRecord(response)

            Case ResponseCommand.SendKeyStatus
                OnResponseSendKeyStatus(response)

            'These are unrequested responses, just ignore them...
            Case ResponseCommand.ReportNowMeasurement, ResponseCommand.ReportDisplayData,
                 ResponseCommand.ReportUserKeyCode, ResponseCommand.SendDeviceInformation,
                 ResponseCommand.ReportReceiveError
                Return

            ' Commands not listed above also leave here, so neither a handler nor ReceivedACK runs
            ' for them.
            Case Else
                Return

        End Select


        ' ReceivedACK runs after the handler, and only when the conversion above left a
        ' non-Nothing response.
        If response IsNot Nothing Then ReceivedACK()

    End Sub

    ''' <summary>
    ''' Both auto-record handlers drop a Nothing response silently; otherwise they wrap it in
    ''' ResponseEventArgs and raise the event with this protocol as the sender.
    ''' </summary>
    Protected Sub OnResponseGetAutoRecord(response As Selverix.Communication.Responses.Response)

        If response IsNot Nothing Then RaiseEvent ResponseGetAutoRecord(Me, New Selverix.Communication.Responses.ResponseEventArgs(response))

    End Sub

    Protected Sub OnResponseSetAutoRecord(response As Selverix.Communication.Responses.Response)

        If response IsNot Nothing Then RaiseEvent ResponseSetAutoRecord(Me, New Selverix.Communication.Responses.ResponseEventArgs(response))

    End Sub

    Public Event ResponseGetAutoRecord As EventHandler(Of Selverix.Communication.Responses.ResponseEventArgs)

    Public Event ResponseSetAutoRecord As EventHandler(Of Selverix.Communication.Responses.ResponseEventArgs)

#End Region

End Class

End Namespace
