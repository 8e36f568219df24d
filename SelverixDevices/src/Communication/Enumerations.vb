Namespace Communication
	''' <summary>
	''' Enter sends 0xFF and Exit sends 0x00. Enable and Disable share the same values.
	''' </summary>
	Public Enum QuietMode
		[Exit] = &H0
		Enter = &HFF

		Disable = [Exit]
		Enable = Enter
	End Enum

	''' <summary>
	''' Each value is the ASCII letter noted beside it and is sent as the command byte.
	''' </summary>
	Public Enum RequestCommand
		ReportNowMeasurement = &H44 'D
		QueryNowMeasurement = &H4E 'N
		ReportDisplayImageData = &H47 'G
		QueryDisplayImageData = &H4D 'M
		EnterExitQuietMode = &H51 'Q
		RetrieveDeviceInformation = &H49 'I
		GetDeviceDateTime = &H41 'A
		SetDeviceDateTime = &H54 'T
		EraseMeasurements = &H45 'E
		ReadMeasurements = &H52 'R
		SaveMeasurements = &H53 'S
		GetAlarmSettings = &H4C 'L
		SetAlarmSettings = &H42 'B
		GetOffsetSettings = &H4F 'O
		SetOffsetSettings = &H46 'F
		GetAutoRecordSettings = &H55 'U
		SetAutoRecordSettings = &H43 'C
		SendKeyStatus = &H4B 'K
	End Enum

	''' <summary>
	''' The command of a received packet. A reply carries the command byte of its request; the
	''' last three are reports that no command byte here carries.
	''' </summary>
	Public Enum ResponseCommand
		GetNowMeasurement = RequestCommand.QueryNowMeasurement
		GetDisplayData = RequestCommand.QueryDisplayImageData
		ControlQuietMode = RequestCommand.EnterExitQuietMode
		GetDeviceInformation = RequestCommand.RetrieveDeviceInformation
		GetDeviceDateTime = RequestCommand.GetDeviceDateTime
		SetDeviceDateTime = RequestCommand.SetDeviceDateTime
		EraseMeasurements = RequestCommand.EraseMeasurements
		ReadMeasurements = RequestCommand.ReadMeasurements
		SaveMeasurements = RequestCommand.SaveMeasurements
		GetAlarmSetting = RequestCommand.GetAlarmSettings
		SetAlarmSetting = RequestCommand.SetAlarmSettings
		GetOffsetSetting = RequestCommand.GetOffsetSettings
		SetOffsetSetting = RequestCommand.SetOffsetSettings
		GetAutoRecordSetting = RequestCommand.GetAutoRecordSettings
		SetAutoRecordSetting = RequestCommand.SetAutoRecordSettings
		SendKeyStatus = RequestCommand.SendKeyStatus
		ReportNowMeasurement = RequestCommand.ReportNowMeasurement
		ReportDisplayData = RequestCommand.ReportDisplayImageData
		ReportUserKeyCode = &H100
		SendDeviceInformation = &H101
		ReportReceiveError = &H102
	End Enum
End Namespace
