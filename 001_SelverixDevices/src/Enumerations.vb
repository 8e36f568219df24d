Public Enum DeviceInput
	''' <summary>
	''' Unknow (-1) lies outside Single (0) and Dual (1).
	''' </summary>
	Unknow = -1
	[Single]
	Dual
End Enum
Public Enum DeviceBattery
	Low
	Normal
End Enum
