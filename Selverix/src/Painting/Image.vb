' Draws a set of Symbol objects onto a WinForms control and keeps the control repainted as their
' states change. The image subscribes to its owner's Paint event and draws every non-null symbol
' on each paint. It also subscribes to each symbol's StatusChanged event and invalidates only that
' symbol's rectangle, so the next paint shows the new state. Replacing Owner or Symbol moves these
' subscriptions, and Dispose removes them and disposes the symbols.
Imports System.Windows.Forms
Imports System.Drawing

Namespace Painting

Public Class Image
    Implements IDisposable

    Dim _Owner As Control
    Dim _TransparentColor As Color
    Dim _Symbol As Symbol()

    Public Sub New(ByVal owner As Control, ByVal symbol As Symbol(), ByVal useTransparentColor As Boolean, ByVal transparentColor As Color)
        _Owner = owner
        _Symbol = symbol

        ' Applied only when requested, because setting TransparentColor changes the symbols'
        ' bitmaps.
        If useTransparentColor Then
            Me.TransparentColor = transparentColor
        End If

        ' The fields were set directly above, bypassing the property setters, so handlers are
        ' attached once here.
        Me.AddHandlerAll()
    End Sub

    Public Sub New(ByVal owner As Control, ByVal symbol As Symbol())
        Me.New(owner, symbol, False, Color.Empty)
    End Sub

    Public Property Owner As Control
        Get
            Return _Owner
        End Get
        Set(ByVal value As Control)
            ' Detaching from the old control first stops it from painting these symbols.
            Me.RemoveHandlerOwner()

            _Owner = value

            Me.AddHandlerOwner()
        End Set
    End Property

    Public Property TransparentColor As Color
        Get
            Return _TransparentColor
        End Get
        Set(ByVal value As Color)
            _TransparentColor = value

            ' Only images 0 and 1 of each symbol are made transparent, and MakeTransparent changes
            ' those bitmaps in place.
            For i As Integer = 0 To Me.Count - 1
                If _Symbol(i) IsNot Nothing Then
                    _Symbol(i)(0).MakeTransparent(Me.TransparentColor)
                    _Symbol(i)(1).MakeTransparent(Me.TransparentColor)
                End If
            Next
        End Set
    End Property

    Public Property Symbol As Symbol()
        Get
            Return _Symbol
        End Get
        Set(ByVal value As Symbol())
            ' The old array's symbols are unsubscribed first; otherwise they would go on
            ' invalidating the owner.
            Me.RemoveHandlerSymbol()

            _Symbol = value

            Me.AddHandlerSymbol()
        End Set
    End Property

    Public ReadOnly Property Count As Integer
        Get
            If _Symbol Is Nothing Then Return 0
            Return _Symbol.Length
        End Get
    End Property

    ''' <summary>
    ''' Returns the union of the symbols' bounds, sized from each symbol's first image. For example,
    ''' symbols at (10,5) sized 20×10 and at (40,0) sized 8×8 give left 10, top 0, right 48 and
    ''' bottom 15, so the result is Rectangle(10, 0, 38, 15).
    ''' </summary>
    Public Function GetRectangle() As Rectangle
        Dim left As Integer = Integer.MaxValue
        Dim top As Integer = Integer.MaxValue
        Dim right As Integer = Integer.MinValue
        Dim bottom As Integer = Integer.MinValue

        For i As Integer = 0 To _Symbol.Length - 1
            If _Symbol(i) IsNot Nothing Then
                With _Symbol(i)
                    If .Location.X < left Then left = .Location.X
                    If .Location.X + .Image(0).Width > right Then right = .Location.X + .Image(0).Width
                    If .Location.Y < top Then top = .Location.Y
                    If .Location.Y + .Image(0).Height > bottom Then bottom = .Location.Y + .Image(0).Height
                End With
            End If
        Next

        Return New Rectangle(left, top, right - left, bottom - top)
    End Function

    ''' <summary>
    ''' BitArray reads each byte least-significant bit first, so bit i comes from byte i \ 8, bit i
    ''' Mod 8. A single byte &amp;H05 sets symbols 0 and 2 to status 1 and symbols 1 and 3 to 7 to
    ''' status 0.
    ''' </summary>
    Public Sub SetStatus(ByVal status As Byte())
        Me.SetStatus(New System.Collections.BitArray(status))
    End Sub

    Public Sub SetStatus(ByVal status As System.Collections.BitArray)
        For i As Integer = 0 To Me.Count - 1
            ' Symbols beyond the end of the bits keep their status. Each assignment raises
            ' StatusChanged, and so invalidates the symbol, even when the value is unchanged.
            If i < status.Count AndAlso _Symbol(i) IsNot Nothing Then
                _Symbol(i).Status = If(status(i), 1, 0)
            End If
        Next
    End Sub

    Public Sub InitStatus(ByVal status As Integer)
        For Each s As Symbol In _Symbol
            If s IsNot Nothing Then
                s.Status = status
            End If
        Next
    End Sub

    Public Sub DrawImage(g As System.Drawing.Graphics)
        For Each s As Symbol In _Symbol
            If s IsNot Nothing Then
                s.DrawImage(g)
            End If
        Next
    End Sub

    Protected Overridable Sub AddHandlerAll()
        Me.AddHandlerOwner()
        Me.AddHandlerSymbol()
    End Sub

    Protected Overridable Sub RemoveHandlerAll()
        Me.RemoveHandlerOwner()
        Me.RemoveHandlerSymbol()
    End Sub

    Private Sub AddHandlerSymbol()
        For i As Integer = 0 To Me.Count - 1
            Me.AddHandlerSymbol(i)
        Next
    End Sub

    Private Sub RemoveHandlerSymbol()
        For i As Integer = 0 To Me.Count - 1
            Me.RemoveHandlerSymbol(i)
        Next
    End Sub

    Private Sub AddHandlerSymbol(ByVal index As Integer)
        If _Symbol(index) IsNot Nothing Then
            ' Removing first keeps at most one subscription per symbol. RemoveHandler on an absent
            ' handler does nothing, while a second AddHandler would add a duplicate.
            RemoveHandlerSymbol(index)

            AddHandler _Symbol(index).StatusChanged, AddressOf Symbol_StatusChanged
        End If
    End Sub

    Private Sub RemoveHandlerSymbol(ByVal index As Integer)
        If _Symbol(index) IsNot Nothing Then
            RemoveHandler _Symbol(index).StatusChanged, AddressOf Symbol_StatusChanged
        End If
    End Sub

    Private Sub Symbol_StatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim s As Symbol = TryCast(sender, Symbol)
        If s Is Nothing Then Return

        ' Only the symbol's own area is invalidated, and the owner's next Paint then redraws it
        ' through Owner_Paint.
        _Owner.Invalidate(s.Rectangle)
    End Sub

    Private Sub AddHandlerOwner()
        If _Owner IsNot Nothing Then
            ' Same reason as for symbols: this prevents Owner_Paint from running twice per paint.
            Me.RemoveHandlerOwner()

            AddHandler _Owner.Paint, AddressOf Owner_Paint
        End If
    End Sub

    Private Sub RemoveHandlerOwner()
        If _Owner IsNot Nothing Then
            RemoveHandler _Owner.Paint, AddressOf Owner_Paint
        End If
    End Sub

    ''' <summary>
    ''' Draws every non-null symbol whatever area was invalidated; the graphics clip limits the
    ''' visible redraw to the invalid region.
    ''' </summary>
    Private Sub Owner_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        For i As Integer = 0 To Me.Count - 1
            If _Symbol(i) IsNot Nothing Then
                _Symbol(i).DrawImage(e.Graphics)
            End If
        Next
    End Sub

    Public Sub OnInvalidate(ByVal invalidRect As Rectangle)
        RaiseEvent Invalidate(Me, New InvalidateEventArgs(invalidRect))
    End Sub

    Public Event Invalidate As InvalidateEventHandler

#Region " IDisposable Support "

    Private disposedValue As Boolean    ' Để phát hiện cuộc gọi dư thừa

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Handlers are removed on the first call even when disposing is False.
            Me.RemoveHandlerAll()

            If disposing AndAlso _Symbol IsNot Nothing Then
                For Each s As Symbol In _Symbol
                    If s IsNot Nothing Then
                        s.Dispose()
                    End If
                Next
            End If

            If _Symbol IsNot Nothing Then
                ' The entries become Nothing but the array stays, so Count is unchanged and later
                ' loops skip every symbol.
                Array.Clear(_Symbol, 0, _Symbol.Length)
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Không thay đổi mã này. Hãy đặt mã dọn dẹp trong Dispose(ByVal disposing As Boolean) bên trên.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
