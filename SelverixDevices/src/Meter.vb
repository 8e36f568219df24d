''' <summary>
''' Device wrapper that owns its Protocol. Disposing the Meter disposes that Protocol.
''' </summary>
Public Class Meter

    Implements IDisposable,
               IDevice


#Region " Properties "

    Public Const ProductID As Integer = 130

    Public Property Protocol As Communication.Protocol

    Private ReadOnly Property DeviceProtocol As Selverix.Communication.IProtocol Implements IDevice.Protocol
        Get
            Return Protocol
        End Get
    End Property

    Private _Information As IDeviceInformation

    ''' <summary>
    ''' The meter's own device information, with its input kind.
    ''' </summary>
    Public Property Information As DeviceInformation
        Get
            Return DirectCast(_Information, DeviceInformation)
        End Get
        Set(value As DeviceInformation)
            _Information = value
        End Set
    End Property

    Public Property DeviceInformation As IDeviceInformation Implements IDevice.DeviceInformation
        Get
            Return _Information
        End Get
        Set(value As IDeviceInformation)
            _Information = value
        End Set
    End Property

    ''' <summary>
    ''' A Meter without a Protocol reads as offline instead of throwing.
    ''' </summary>
    Public ReadOnly Property IsOnline As Boolean

        Get

            If Protocol Is Nothing Then
                Return False
            End If

            Return Protocol.IsOnline

        End Get

    End Property

#End Region

#Region " Constructor "

    Public Sub New()

        Me.Protocol = New Communication.Protocol

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean

    'IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)

        ' The Protocol, when there is one, is disposed at most once. Later calls do nothing.
        If Not Me.disposedValue Then
            If disposing AndAlso Me.Protocol IsNot Nothing Then
                Me.Protocol.Dispose()
            End If
        End If

        Me.disposedValue = True

    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

End Class
