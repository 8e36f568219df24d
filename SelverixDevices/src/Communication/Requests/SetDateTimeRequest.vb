' Sends a device date/time change as the BitConverter bytes of TimeStamp.FromDate, and keeps the
' original Date for callers.
Namespace Communication.Requests

Public Class SetDateTimeRequest
    Inherits Request

#Region " Properties "

    Private _DateTime As Date

    Public ReadOnly Property DateTime As Date
        Get
            Return _DateTime
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(dateTime As Date)

        MyBase.New(RequestCommand.SetDeviceDateTime, BitConverter.GetBytes(TimeStamp.FromDate(dateTime)))
        _DateTime = dateTime

    End Sub

#End Region

End Class

End Namespace
