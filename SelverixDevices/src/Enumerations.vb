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
''' <summary>
''' NONE (0) sets no item limit: a reader given it reads to the end.
''' </summary>
Public Enum DeviceStatus
	NONE = 0
End Enum
