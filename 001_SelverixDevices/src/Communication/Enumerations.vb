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
End Namespace
