' Decodes frames received from the device. Response tells the shared receiver how long each
' message should be, choosing by start byte and command byte, and reads start, command, length and
' message in that order. Each subclass is filled in two steps: CreateFrom copies a received
' Response into a new instance through CopyTo, then calls DecodeMessage and gives Nothing when
' decoding fails. CopyTo and Clone carry decoded fields only between objects of exactly the same
' class.
Imports Selverix.Communication
Imports Selverix.Communication.Responses
Imports Selverix.Devices.Communication

Namespace Communication.Responses
	Public Class Response : Inherits Selverix.Communication.Responses.Response
		Private Const MaxMessageLength As Integer = 128
		''' <summary>
		''' Order of fields handed to the base receiver: start identifier, command, message length,
		''' then message, the same order Request.Packet writes them.
		''' </summary>
		Public Shared ReadOnly ReceivingProcedures() As ReceivingProcedure = New ReceivingProcedure() {ReceivingProcedure.LfStartIdentifier, _
																		ReceivingProcedure.LfCommand, _
																		ReceivingProcedure.LfMessageLength, _
																		ReceivingProcedure.LfMessage}
		''' <summary>
		''' Every subclass is built through this constructor, so all of them share one buffer limit
		''' and one field order.
		''' </summary>
		Public Sub New()
			MyBase.New(Response.MaxMessageLength, ReceivingProcedures)
		End Sub

		''' <summary>
		''' Returns the expected message length for a start identifier and command, or -1 when the
		''' pair is unknown. A Command start byte marks a report from the device, and an Ack start
		''' byte marks a reply whose length is looked up by the command byte of the request.
		''' </summary>
		Protected Overrides Function GetMessgeLength(ByVal identifier As StartIdentifier, ByVal command As Integer) As Integer
			Select Case identifier
				Case StartIdentifier.Command
					Select Case command
						' Only live measurement and display data reports have a known length; any
						' other report command gives -1.
						Case Communication.RequestCommand.ReportNowMeasurement : Return NowMeasurementResponse.MessageLength
						Case Communication.RequestCommand.ReportDisplayImageData : Return DisplayDataResponse.MessageLength
						Case Else : Return -1
					End Select
				Case StartIdentifier.Ack
					Select Case command
						Case Communication.RequestCommand.QueryNowMeasurement : Return NowMeasurementResponse.MessageLength
						Case Communication.RequestCommand.QueryDisplayImageData : Return DisplayDataResponse.MessageLength
						' Commands that only set or control something are acknowledged with an
						' empty message.
						Case Communication.RequestCommand.EnterExitQuietMode : Return 0
						Case Communication.RequestCommand.RetrieveDeviceInformation : Return DeviceInformationResponse.MessageLength
						Case Communication.RequestCommand.GetDeviceDateTime : Return DateTimeResponse.MessageLength
						Case Communication.RequestCommand.SetDeviceDateTime : Return 0
						Case Communication.RequestCommand.EraseMeasurements : Return 0
						' Read replies vary in length, so the largest allowed size is given here
						' and DoRecvMessageLength narrows it once the length byte arrives.
						Case Communication.RequestCommand.ReadMeasurements : Return ReadMeasurementsResponse.MessageLengthRange.Maximum
						Case Communication.RequestCommand.SaveMeasurements : Return 0
						Case Communication.RequestCommand.GetAlarmSettings : Return AlarmSettingsResponse.MessageLength
						Case Communication.RequestCommand.SetAlarmSettings : Return 0
						Case Communication.RequestCommand.GetOffsetSettings : Return OffsetSettingsResponse.MessageLength
						Case Communication.RequestCommand.SetOffsetSettings : Return 0
						Case Communication.RequestCommand.GetAutoRecordSettings : Return AutoRecordResponse.MessageLength
						Case Communication.RequestCommand.SetAutoRecordSettings : Return 0
						Case Communication.RequestCommand.SendKeyStatus : Return 0
						Case Else : Return -1
					End Select
				' Nak and Cancel frames carry no message, whatever the command.
				Case StartIdentifier.Nak, StartIdentifier.Cancel
					Return 0
				Case Else : Return -1
			End Select
		End Function
		''' <summary>
		''' Runs when the length byte arrives. For read replies the length must lie in
		''' MessageLengthRange: Message is then resized to it before the base handles it, while any
		''' other value calls Initialize and returns before the base sees it. Lengths for other
		''' commands pass straight to the base.
		''' </summary>
		Protected Overrides Sub DoRecvMessageLength(ByVal length As Integer)
			If Me.Command = Communication.RequestCommand.ReadMeasurements Then
				If ReadMeasurementsResponse.MessageLengthRange.Contains(length) Then
					Me.Message.SetLength(length)
				Else
					Me.Initialize()
					Exit Sub
				End If
			End If
			MyBase.DoRecvMessageLength(length)
		End Sub
	End Class

	''' <summary>
	''' Live measurement, received either as a report or as the reply to a query; the message is one
	''' dataset record.
	''' </summary>
	Public Class NowMeasurementResponse : Inherits Response
		Implements Selverix.Communication.Responses.INowDatasetResponse
		Public Const MessageLength As Integer = Measurements.MeasuredDataset.ProtocolLength
		Public ReadOnly Property NowDataset() As IDataset Implements Selverix.Communication.Responses.INowDatasetResponse.NowDataset
			Get
				Return Me._NowMeasurement
			End Get
		End Property
		Private _NowMeasurement As Measurements.MeasuredDataset

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' GetType Is GetType compares exact types, so the decoded dataset reaches only a
		''' NowMeasurementResponse and not a derived class.
		''' </summary>
		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(NowMeasurementResponse) = True Then
				Dim dDestination As NowMeasurementResponse = CType(destination, NowMeasurementResponse)
				dDestination._NowMeasurement = Me._NowMeasurement
			End If
		End Sub
		''' <summary>
		''' Clone is a new instance filled through CopyTo, so it carries both the base fields and
		''' the decoded dataset without decoding again.
		''' </summary>
		Public Overrides Function Clone() As Object
			Dim dDestination As New NowMeasurementResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		''' <summary>
		''' Copies the received frame into a new instance and decodes it; returns Nothing if
		''' FromProtocol throws.
		''' </summary>
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As NowMeasurementResponse
			Dim dDestination As New NowMeasurementResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Me._NowMeasurement = Measurements.MeasuredDataset.FromProtocol(Me.Message.ToArray, 0)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class

	Public Class DisplayDataResponse : Inherits Response
		Implements Selverix.Communication.Responses.IDisplayDataResponse
		Public Const ProtocolLEN_ImageMap As Integer = 16

		Public Const MessageLength As Integer = ProtocolLEN_ImageMap
		''' <summary>
		''' Raw 16-byte display map copied out of Message on each read; there is no decoding step,
		''' so CreateFrom always returns an instance.
		''' </summary>
		Public ReadOnly Property ImageMap() As Byte() Implements Selverix.Communication.Responses.IDisplayDataResponse.ImageMap
			Get
				Return Me.Message.ToArray
			End Get
		End Property

		Public Sub New()
			MyBase.New()
		End Sub

		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As DisplayDataResponse
			Dim dDestination As New DisplayDataResponse
			source.CopyTo(dDestination)
			Return dDestination
		End Function
	End Class

	Public Class DeviceInformationResponse : Inherits Response
		Implements Selverix.Communication.Responses.IDeviceInformationResponse
		Public Const MessageLength As Integer = 7
		Public Property DeviceInformation() As IDeviceInformation Implements Selverix.Communication.Responses.IDeviceInformationResponse.DeviceInformation

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(DeviceInformationResponse) = True Then
				Dim dDestination As DeviceInformationResponse = CType(destination, DeviceInformationResponse)
				' _DeviceInformation is the backing field of the auto-implemented
				' DeviceInformation property.
				dDestination._DeviceInformation = Me._DeviceInformation
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New DeviceInformationResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As DeviceInformationResponse
			Dim dDestination As New DeviceInformationResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		''' <summary>
		''' The whole 7-byte message goes to DeviceInformation.FromProtocol; if it throws, decoding
		''' fails and CreateFrom returns Nothing.
		''' </summary>
		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Me._DeviceInformation = Devices.DeviceInformation.FromProtocol(Me.Message.ToArray)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class

	Public Class DateTimeResponse : Inherits Response
		Public Const MessageLength As Integer = 4
		Public ReadOnly Property DateTime() As DateTime
			Get
				Return Me._DateTime
			End Get
		End Property
		Private _DateTime As DateTime

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(DateTimeResponse) = True Then
				Dim dDestination As DateTimeResponse = CType(destination, DateTimeResponse)
				dDestination._DateTime = Me._DateTime
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New DateTimeResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As DateTimeResponse
			Dim dDestination As New DateTimeResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		Protected Overrides Function DecodeMessage() As Boolean
			Try
				' The four message bytes are read as an unsigned 32-bit count in BitConverter's
				' byte order and turned into a date by TimeStamp.ToDate; a message that is too
				' short throws and decoding fails.
				Me._DateTime = TimeStamp.ToDate(BitConverter.ToUInt32(Me.Message.ToArray, 0))
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class

	Public Class ReadMeasurementsResponse : Inherits Response
		Implements Selverix.Communication.Responses.IDatasetsResponse

		Public Const ProtocolLEN_Index As Integer = 2
		Public Const ProtocolLEN_m As Integer = 1

		Private Const MessageINDEX_Index As Integer = 0
		Private Const MessageINDEX_m As Integer = MessageINDEX_Index + ProtocolLEN_Index
		Private Const MessageINDEX_Dataset As Integer = MessageINDEX_m + ProtocolLEN_m
		''' <summary>
		''' Allowed message sizes: 3 header bytes (two for the index, one for the count) plus
		''' between ProtocolIndexRange.Minimum and ProtocolIndexRange.Maximum dataset records.
		''' </summary>
		Public Shared ReadOnly MessageLengthRange As New Ixbetra.Utilities.Range(Of Integer)(MessageINDEX_Dataset + (Measurements.MeasuredDataset.ProtocolIndexRange.Minimum * Measurements.MeasuredDataset.ProtocolLength), MessageINDEX_Dataset + (Measurements.MeasuredDataset.ProtocolIndexRange.Maximum * Measurements.MeasuredDataset.ProtocolLength))

		Public ReadOnly Property Index() As Integer Implements Selverix.Communication.Responses.IDatasetsResponse.Index
			Get
				Return Me._Index
			End Get
		End Property
		Public ReadOnly Property Length() As Integer Implements Selverix.Communication.Responses.IDatasetsResponse.Length
			Get
				Return Me._Length
			End Get
		End Property
		Public ReadOnly Property Datasets() As IDataset() Implements Selverix.Communication.Responses.IDatasetsResponse.Datasets
			Get
				Return Me._Measurements
			End Get
		End Property
		Private _Index As Integer
		Private _Length As Integer
		Private _Measurements() As Selverix.Devices.Measurements.MeasuredDataset

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Index, count and the dataset array move together to an exact ReadMeasurementsResponse;
		''' the array reference is shared and not duplicated.
		''' </summary>
		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(ReadMeasurementsResponse) = True Then
				With CType(destination, ReadMeasurementsResponse)
					._Index = Me._Index
					._Length = Me._Length
					._Measurements = Me._Measurements
				End With
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New ReadMeasurementsResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As ReadMeasurementsResponse
			Dim dDestination As New ReadMeasurementsResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Accepts the reply only if its index and count match those of the ReadMeasurementsRequest
		''' that caused it and its size fits the count. Any mismatch or exception, including a
		''' Request of another type, returns False.
		''' </summary>
		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Dim pMessage() As Byte = Me.Message.ToArray

				' The device counts slots from one, so the index is shifted to zero-based; it is
				' read as a signed 16-bit value in BitConverter's byte order.
				Me._Index = BitConverter.ToInt16(pMessage, MessageINDEX_Index) - 1
				Me._Length = pMessage(MessageINDEX_m)

				' The size must equal Minimum + (count − 1) × ProtocolLength. When
				' ProtocolIndexRange.Minimum is 1 this is 3 + count × ProtocolLength, so a count
				' of 2 needs 3 + 2 × ProtocolLength bytes.
				If Me._Index = CType(Me.Request, Requests.ReadMeasurementsRequest).Index AndAlso Me._Length = CType(Me.Request, Requests.ReadMeasurementsRequest).Length AndAlso Me.Message.Length = MessageLengthRange.Minimum + ((Me._Length - 1) * Measurements.MeasuredDataset.ProtocolLength) Then
					ReDim Me._Measurements(Me._Length - 1)
					Dim pIndex As Integer = MessageINDEX_Dataset
					' Datasets returns the same array as _Measurements, so writing through it
					' fills the field; records start at offset 3 and follow each other back to
					' back.
					For i As Integer = 0 To Me.Length - 1
						Me.Datasets(i) = Selverix.Devices.Measurements.MeasuredDataset.FromProtocol(pMessage, pIndex)
						pIndex += Measurements.MeasuredDataset.ProtocolLength
					Next
					Return True
				End If
			Catch ex As Exception
			End Try
			Return False
		End Function
	End Class

	Public Class SaveMeasurementsResponse : Inherits Response
		Implements Selverix.Communication.Responses.IDatasetsResponse

		Public Const ProtocolLEN_Index As Integer = 2
		Public Const ProtocolLEN_m As Integer = 1

		''' <summary>
		''' The reply head has a two-byte index at offset 0 and a one-byte count at offset 2, the
		''' same head a read reply has.
		''' </summary>
		Private Const MessageINDEX_Index As Integer = 0
		Private Const MessageINDEX_m As Integer = MessageINDEX_Index + ProtocolLEN_Index

		Public ReadOnly Property Index() As Integer Implements Selverix.Communication.Responses.IDatasetsResponse.Index
			Get
				Return Me._Index
			End Get
		End Property
		Public ReadOnly Property Length() As Integer Implements Selverix.Communication.Responses.IDatasetsResponse.Length
			Get
				Return Me._Length
			End Get
		End Property
		Private ReadOnly Property IDatasetsResponse_Datasets() As IDataset() Implements Selverix.Communication.Responses.IDatasetsResponse.Datasets
			Get
				Return Nothing
			End Get
		End Property
		Private _Index As Integer
		Private _Length As Integer

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Only index and count are carried, and only to a destination of exactly this class.
		''' </summary>
		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(SaveMeasurementsResponse) = True Then
				With CType(destination, SaveMeasurementsResponse)
					._Index = Me._Index
					._Length = Me._Length
				End With
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New SaveMeasurementsResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As SaveMeasurementsResponse
			Dim dDestination As New SaveMeasurementsResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Dim pMessage() As Byte = Me.Message.ToArray

				Me._Index = BitConverter.ToInt16(pMessage, MessageINDEX_Index) - 1
				Me._Length = pMessage(MessageINDEX_m)
			Catch ex As Exception
			End Try
			Return False
		End Function
	End Class

	Public Class AlarmSettingsResponse : Inherits Response
		Public Const MessageLength As Integer = 8

		Public ReadOnly Property Alarm() As Devices.Alarm
			Get
				Return Me._Alarm
			End Get
		End Property
		Private _Alarm As Devices.Alarm

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(AlarmSettingsResponse) = True Then
				With CType(destination, AlarmSettingsResponse)
					._Alarm = Me._Alarm
				End With
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New AlarmSettingsResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As AlarmSettingsResponse
			Dim dDestination As New AlarmSettingsResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Alarm.FromProtocol reads the 8-byte message from offset 0; any exception it throws makes
		''' CreateFrom return Nothing.
		''' </summary>
		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Me._Alarm = Devices.Alarm.FromProtocol(Me.Message.ToArray, 0)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class

	Public Class OffsetSettingsResponse : Inherits Response
		Public Const MessageLength As Integer = 4

		Public ReadOnly Property Offset() As Devices.Offset
			Get
				Return Me._Offset
			End Get
		End Property
		Private _Offset As Devices.Offset

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(OffsetSettingsResponse) = True Then
				With CType(destination, OffsetSettingsResponse)
					._Offset = Me._Offset
				End With
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New OffsetSettingsResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As OffsetSettingsResponse
			Dim dDestination As New OffsetSettingsResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Offset.FromProtocol reads the 4-byte message from offset 0; any exception it throws
		''' makes CreateFrom return Nothing.
		''' </summary>
		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Me._Offset = Devices.Offset.FromProtocol(Me.Message.ToArray, 0)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class

	Public Class AutoRecordResponse : Inherits Response
		Public Const MessageLength As Integer = 4

		Public ReadOnly Property AutoRecord() As Devices.AutoRecord
			Get
				Return Me._AutoRecord
			End Get
		End Property
		Private _AutoRecord As Devices.AutoRecord

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overrides Sub CopyTo(ByVal destination As Selverix.Communication.Responses.Response)
			MyBase.CopyTo(destination)
			If destination.GetType Is GetType(AutoRecordResponse) = True Then
				With CType(destination, AutoRecordResponse)
					._AutoRecord = Me._AutoRecord
				End With
			End If
		End Sub
		Public Overrides Function Clone() As Object
			Dim dDestination As New AutoRecordResponse
			Me.CopyTo(dDestination)
			Return dDestination
		End Function
		Public Shared Function CreateFrom(ByVal source As Selverix.Communication.Responses.Response) As AutoRecordResponse
			Dim dDestination As New AutoRecordResponse
			source.CopyTo(dDestination)
			If dDestination.DecodeMessage() = True Then
				Return dDestination
			End If
			Return Nothing
		End Function

		''' <summary>
		''' AutoRecord.FromProtocol reads the 4-byte message from offset 0; any exception it throws
		''' makes CreateFrom return Nothing.
		''' </summary>
		Protected Overrides Function DecodeMessage() As Boolean
			Try
				Me._AutoRecord = Devices.AutoRecord.FromProtocol(Me.Message.ToArray, 0)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function
	End Class
End Namespace
