' Requests that carry data to the device. Each builds its message bytes inside the base
' constructor call, then keeps the source values so a caller can read back what was sent. Saving
' measurements packs a slice of a dataset array behind a three-byte header. The settings requests
' send whatever their settings object's ToProtocol returns, and the key status request sends a
' single byte.
Imports Selverix.Devices.Measurements

Namespace Communication.Requests
	Public Class SaveMeasurementsRequest : Inherits Request
		Public ReadOnly Property MeasuredDatasets() As MeasuredDataset()
			Get
				Return Me._MeasuredDatasets
			End Get
		End Property
		Private _MeasuredDatasets() As MeasuredDataset

		Public ReadOnly Property SourceIndex() As Integer
			Get
				Return Me._SourceIndex
			End Get
		End Property
		Private _SourceIndex As Integer

		Public ReadOnly Property DestinationIndex() As Integer
			Get
				Return Me._DestinationIndex
			End Get
		End Property
		Private _DestinationIndex As Integer

		Public ReadOnly Property Length() As Integer
			Get
				Return Me._Length
			End Get
		End Property
		Private _Length As Integer

		''' <summary>
		''' sourceIndex and length pick the slice to send; destinationIndex goes on the wire plus
		''' one, matching the minus one that read and save replies apply to the index they carry.
		''' </summary>
		Public Sub New(ByVal measuredDataset() As MeasuredDataset, ByVal sourceIndex As Integer, ByVal destinationIndex As Integer, ByVal length As Integer)
			MyBase.New(RequestCommand.SaveMeasurements, SaveMeasurementsRequest.ToMessage(measuredDataset, sourceIndex, destinationIndex, length))
			' The base call has to come first, so the message is encoded from the caller's array
			' before this copy; the property then holds exactly length elements.
			ReDim Me._MeasuredDatasets(length - 1)
			Array.Copy(measuredDataset, sourceIndex, Me._MeasuredDatasets, 0, length)
			Me._SourceIndex = sourceIndex
			Me._DestinationIndex = destinationIndex
			Me._Length = length
		End Sub
		Private Shared Function ToMessage(ByVal measuredDatasets() As MeasuredDataset, ByVal sourceIndex As Integer, ByVal destinationIndex As Integer, ByVal length As Integer) As Byte()
			' Three header bytes, then one fixed-size record per dataset: for length 2 the message
			' is 3 + 2 × ProtocolLength bytes.
			Dim PacketLEN As Integer = 3 + (length * MeasuredDataset.ProtocolLength)
			Dim pPacket(PacketLEN - 1) As Byte

			Dim pIndex As Integer

			' Offsets 0–1 carry destinationIndex + 1 in BitConverter's byte order; offset 2 is
			' then set to the count, which must fit in one byte.
			BitConverter.GetBytes(destinationIndex + 1).CopyTo(pPacket, 0)
			pPacket(2) = CType(length, Byte)

			pIndex = 3
			' Walks source positions sourceIndex to sourceIndex + length − 1: with sourceIndex 5
			' and length 2, items 5 and 6 land at offsets 3 and 3 + ProtocolLength.
			For i As Integer = sourceIndex To length + sourceIndex - 1
				measuredDatasets(i).ToProtocol().CopyTo(pPacket, pIndex)
				pIndex += MeasuredDataset.ProtocolLength
			Next

			Return pPacket
		End Function
	End Class

	Public Class SetAlarmSettingRequest : Inherits Request
		Public ReadOnly Property Alarm() As Devices.Alarm
			Get
				Return Me._Alarm
			End Get
		End Property
		Private _Alarm As Devices.Alarm

		Public Sub New(ByVal alarm As Devices.Alarm)
			MyBase.New(RequestCommand.SetAlarmSettings, alarm.ToProtocol)

			Me._Alarm = alarm
		End Sub
	End Class

	Public Class SetOffsetSettingRequest : Inherits Request
		Public ReadOnly Property Offset() As Devices.Offset
			Get
				Return Me._Offset
			End Get
		End Property
		Private _Offset As Devices.Offset

		Public Sub New(ByVal offset As Devices.Offset)
			MyBase.New(RequestCommand.SetOffsetSettings, offset.ToProtocol)

			Me._Offset = offset
		End Sub
	End Class

	Public Class SetAutoRecordSettingRequest : Inherits Request
		Public ReadOnly Property AutoRecord() As Devices.AutoRecord
			Get
				Return Me._AutoRecord
			End Get
		End Property
		Private _AutoRecord As Devices.AutoRecord
		Public Sub New(ByVal autoRecord As Devices.AutoRecord)
			MyBase.New(RequestCommand.SetAutoRecordSettings, autoRecord.ToProtocol)

			Me._AutoRecord = autoRecord
		End Sub
	End Class

	Public Class SendKeyStatusRequest : Inherits Request
		Public Const ProtocolLEN_KeyStatus As Integer = 1

		Public ReadOnly Property KeyStatus() As UInt16
			Get
				Return Me._KeyStatus
			End Get
		End Property
		Private _KeyStatus As UInt16

		''' <summary>
		''' The status is sent as one byte (ProtocolLEN_KeyStatus), so the value must lie in 0–255
		''' even though the property is 16-bit.
		''' </summary>
		Public Sub New(ByVal keyStatus As UInt16)
			MyBase.New(Communication.RequestCommand.SendKeyStatus, New Byte() {CType(keyStatus, Byte)})

			Me._KeyStatus = keyStatus
		End Sub
		''' <summary>
		''' The bytes are sent as given, but KeyStatus records only the first, so the array must
		''' hold at least one byte.
		''' </summary>
		Public Sub New(ByVal keyStatus() As Byte)
			MyBase.New(Communication.RequestCommand.SendKeyStatus, keyStatus)

			Me._KeyStatus = keyStatus(0)
		End Sub
	End Class
End Namespace
