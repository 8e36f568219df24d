' Frames an outgoing command for the device protocol: one start byte, one command byte, one length
' byte, the message bytes, then one CRC byte. The three constructors all pass the base a zero
' first argument and differ only in message and reply timeout. Packet rebuilds the whole frame
' from Command and Message on every read.
Imports Selverix.Communication.Requests
Imports Selverix.Communication

Namespace Communication.Requests
	Public Class Request : Inherits Selverix.Communication.Requests.Request
#Region "Protocol Sizes"
		Private Const StartIdentifierSIZE As Integer = 1
		Private Const CommandSIZE As Integer = 1
		Private Const MessageLengthSIZE As Integer = 1
		Private Const CrcSIZE As Integer = 1
#End Region
#Region "Protocol Indexes"
		Private Const StartIdentifierINDEX As Byte = 0
		Private Const CommandINDEX As Byte = StartIdentifierINDEX + StartIdentifierSIZE
		Private Const MessageLengthINDEX As Byte = CommandINDEX + CommandSIZE
		Private Const MessageINDEX As Byte = MessageLengthINDEX + MessageLengthSIZE
#End Region

		''' <summary>
		''' Timeout for the first two constructors; it is shared, so changing it affects every
		''' request built afterwards.
		''' </summary>
		Private Shared defaultResponseTimeout As Integer = 1000
		Public Sub New(ByVal command As RequestCommand)
			MyBase.New(0, command, Nothing, defaultResponseTimeout)
		End Sub
		Public Sub New(ByVal command As RequestCommand, ByVal message() As Byte)
			MyBase.New(0, command, message, defaultResponseTimeout)
		End Sub
		Public Sub New(ByVal command As RequestCommand, ByVal message() As Byte, ByVal responseTimeout As Integer)
			MyBase.New(0, command, message, responseTimeout)
		End Sub

		Public Overrides ReadOnly Property Packet() As Byte()
			Get
				Dim requestLength As Integer = 0
				If Me.Message Is Nothing = False Then
					requestLength = Me.Message.Length
				End If
				' Frame size is header plus message plus CRC: a 3-byte message gives 3 + 3 + 1 = 7
				' bytes with the CRC at index 6, and a null message gives 4 bytes with the CRC at
				' index 3.
				Dim PacketSize As Integer = MessageINDEX + requestLength + CrcSIZE
				Dim CrcINDEX As Integer = MessageINDEX + requestLength
				Dim pPacket(PacketSize - 1) As Byte

				pPacket(StartIdentifierINDEX) = CByte(StartIdentifier.Command)
				pPacket(CommandINDEX) = CByte(Me.Command)
				' The message length travels in a single byte, so a message must stay within 255
				' bytes.
				pPacket(MessageLengthINDEX) = CByte(requestLength)

				If requestLength > 0 Then _
					Me.Message.CopyTo(pPacket, MessageINDEX)

				' The CRC routine is given the frame and the count of bytes ahead of the CRC slot,
				' and its result fills the last byte.
				pPacket(CrcINDEX) = Ixbetra.CheckSum.CRC8_Dallas_1_Wire.PacketCRC(pPacket, PacketSize - 1)

				Return pPacket
			End Get
		End Property
	End Class
End Namespace
