Imports System.Drawing
Imports System.Windows.Forms
Imports Selverix.Painting

Namespace Devices
    ''' <summary>
    ''' Virtual keys of a device drawn on the owner: each symbol is one key, state 0 up and state 1
    ''' pressed. Pressing the mouse on a visible key and releasing it raise KeyChanged.
    ''' </summary>
    Public Class Button
        Inherits Painting.Image

#Region "Private Fields"
        ''' <summary>
        ''' Index of the key held down, or -1 when none is held. Only one key is held at a time.
        ''' </summary>
        Private _Pressed As Integer = -1
#End Region

#Region "Constructor"
        Public Sub New(ByVal owner As Control, ByVal symbol() As Symbol)
            MyBase.New(owner, symbol)
        End Sub
#End Region

#Region "Handlers"
        Protected Overrides Sub AddHandlerAll()
            MyBase.AddHandlerAll()
            ' Removing first means repeated calls never subscribe twice; RemoveHandler on a
            ' handler that was never added does nothing.
            RemoveHandlerFromOwner()
            If Owner IsNot Nothing Then
                AddHandler Owner.MouseDown, AddressOf Owner_MouseDown
                AddHandler Owner.MouseUp, AddressOf Owner_MouseUp
            End If
        End Sub

        Protected Overrides Sub RemoveHandlerAll()
            MyBase.RemoveHandlerAll()
            RemoveHandlerFromOwner()
        End Sub

        Private Sub RemoveHandlerFromOwner()
            If Owner IsNot Nothing Then
                RemoveHandler Owner.MouseDown, AddressOf Owner_MouseDown
                RemoveHandler Owner.MouseUp, AddressOf Owner_MouseUp
            End If
        End Sub
#End Region

#Region "Key Images"
        ''' <summary>
        ''' A two-state key of the given size at (x, y) with text centred on it.
        ''' </summary>
        Public Shared Function GetButtonImage(ByVal text As String, ByVal font As Font, ByVal color As Color,
                                              ByVal x As Integer, ByVal y As Integer, ByVal width As Integer,
                                              ByVal height As Integer, ByVal style As ButtonStyle) As Symbol
            ' Index 0 is the up image and index 1 the pressed image, matching the Status values
            ' that the handlers below set.
            Dim images(1) As Bitmap
            For state As Integer = 0 To 1
                images(state) = New Bitmap(width, height)
                Using g As Graphics = Graphics.FromImage(images(state)), brush As New SolidBrush(color),
                      format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                    ControlPaint.DrawButton(g, 0, 0, width, height, If(state = 0, ButtonState.Normal, ButtonState.Pushed))
                    ' In the pressed state, state 1 shifts the text one pixel right and down so it
                    ' looks pushed in.
                    g.DrawString(text, font, brush, New RectangleF(state, state, width, height), format)
                End Using
            Next
            Return New Symbol(images, New Point(x, y))
        End Function
#End Region

#Region "Keys"

        ''' <summary>
        ''' Releases the key held down, if any.
        ''' </summary>
        Public Sub ComplexButtonUp()
            ' With nothing held, no KeyChanged is raised.
            If _Pressed < 0 Then Exit Sub
            Symbol(_Pressed).Status = 0
            _Pressed = -1
            OnKeyChanged()
        End Sub

        Private Sub Owner_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Releasing any held key first means that key's release is reported before the new
            ' press.
            ComplexButtonUp()
            ' The first visible key under the mouse wins when keys overlap; empty slots are
            ' skipped.
            For i As Integer = 0 To Count - 1
                If Symbol(i) IsNot Nothing AndAlso Symbol(i).Visible AndAlso Symbol(i).Rectangle.Contains(e.Location) Then
                    _Pressed = i
                    Symbol(i).Status = 1
                    OnKeyChanged()
                    Exit For
                End If
            Next
        End Sub

        Private Sub Owner_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' Any mouse-up on the owner releases the key, even one outside it, and no click event
            ' is needed.
            ComplexButtonUp()
        End Sub
#End Region

#Region "Events"
        Private Sub OnKeyChanged()
            Dim status(0) As Byte
            ' The key index becomes the bit. Key 2 gives 4, and with no key held the byte stays 0.
            If _Pressed >= 0 Then status(0) = CByte(1 << _Pressed)
            RaiseEvent KeyChanged(Me, New ButtonEventArgs(status))
        End Sub

        Public Event KeyChanged As EventHandler(Of ButtonEventArgs)
#End Region
    End Class

    ''' <summary>
    ''' KeyStatus holds one bit per key, set while that key is pressed.
    ''' </summary>
    Public Class ButtonEventArgs
        Inherits EventArgs

        Public Sub New(ByVal keyStatus() As Byte)
            ' Keeps the array given, without copying it.
            Me.KeyStatus = keyStatus
        End Sub

        Public ReadOnly Property KeyStatus As Byte()
    End Class
End Namespace
