' Sends a quiet-mode change as one byte holding the QuietMode value; CByte throws
' OverflowException for values outside 0 to 255.
Namespace Communication.Requests

Public Class SetQuietModeRequest
    Inherits Request

#Region " Properties "

    Private _Control As QuietMode

    Public ReadOnly Property Control As QuietMode
        Get
            Return _Control
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(control As QuietMode)

        MyBase.New(RequestCommand.EnterExitQuietMode, {CByte(control)})
        _Control = control

    End Sub


#End Region

End Class

End Namespace
