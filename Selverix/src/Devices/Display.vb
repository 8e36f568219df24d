' Mirrors a device's display on an Image by listening to a Protocol. Each display-data reply sets
' the status from its image map on the owner's thread, and going offline resets the status to 0.
' Subscriptions follow the current protocol: they move when Protocol is replaced and also take
' part in the base class's add-all and remove-all calls.
Imports Ixbetra.UIThreadHelper.ControlHelper
Imports System.Windows.Forms

Imports Selverix.Communication
Imports Selverix.Communication.Responses
Imports Selverix.Painting

Namespace Devices
    Public Class Display
        Inherits Image

#Region "Constructor"
        Public Sub New(ByVal owner As Control, ByVal protocol As Protocol, ByVal symbol() As Symbol, ByVal useTransparentColor As Boolean, ByVal transparentColor As Color)
            MyBase.New(owner, symbol, useTransparentColor, transparentColor)
            Me._Protocol = protocol
            ' Hooked here as well as in AddHandlerAll. AddHandlerToProtocol removes first, so both
            ' calls together leave one subscription.
            AddHandlerToProtocol()
        End Sub

        Public Sub New(ByVal owner As Control, ByVal protocol As Protocol, ByVal symbol() As Symbol)
            ' No transparent color: the flag is False and the color is Color.Empty.
            Me.New(owner, protocol, symbol, False, System.Drawing.Color.Empty)
        End Sub
#End Region

#Region "Handlers"
        Protected Overrides Sub AddHandlerAll()
            MyBase.AddHandlerAll()
            AddHandlerToProtocol()
        End Sub

        Protected Overrides Sub RemoveHandlerAll()
            MyBase.RemoveHandlerAll()
            RemoveHandlerFromProtocol()
        End Sub
#End Region

#Region "Protocol"
        Private _Protocol As Protocol
        Public Property Protocol() As Protocol
            Get
                Return _Protocol
            End Get
            Set(ByVal value As Protocol)
                ' Unhooks from the old protocol before the field changes, since the remove acts on
                ' whatever the field holds.
                RemoveHandlerFromProtocol()
                _Protocol = value
                AddHandlerToProtocol()
            End Set
        End Property
#End Region

#Region "Handles Protocol"
        Private Sub AddHandlerToProtocol()
            RemoveHandlerFromProtocol()
            If Me._Protocol IsNot Nothing Then
                AddHandler Me.Protocol.ResponseDisplayData, AddressOf Me.Protocol_ResponseDisplayData
                AddHandler Me.Protocol.Offline, AddressOf Me.Protocol_Offline
            End If
        End Sub

        Private Sub RemoveHandlerFromProtocol()
            If Me._Protocol IsNot Nothing Then
                RemoveHandler Me.Protocol.ResponseDisplayData, AddressOf Me.Protocol_ResponseDisplayData
                RemoveHandler Me.Protocol.Offline, AddressOf Me.Protocol_Offline
            End If
        End Sub

        Private Sub Protocol_ResponseDisplayData(ByVal sender As Object, ByVal e As ResponseEventArgs)
            UIThread(Me.Owner, Sub()
                                   Me.SetStatus(CType(e.Response, IDisplayDataResponse).ImageMap)
                                   ' Disposed inside the delegate, after SetStatus has read
                                   ' ImageMap, so the reply is released only once it has been
                                   ' used.
                                   e.Response.Dispose()
                               End Sub)
        End Sub

        Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As System.EventArgs)
            UIThread(Me.Owner, Sub() Me.InitStatus(0))
        End Sub
#End Region

    End Class
End Namespace
