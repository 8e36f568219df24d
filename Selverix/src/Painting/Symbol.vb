' Represents one drawable item holding several bitmaps, one per state, where Status chooses which
' bitmap DrawImage paints at Location. Setting Status raises StatusChanged, which a containing
' Image uses to repaint the item's Rectangle. Dispose releases the bitmaps.
Imports System.Drawing
Imports System

Namespace Painting

Partial Public Class Symbol
    Implements IDisposable

    'Multi-states Image
    Dim _Image As Bitmap()
    Dim _Rectangle As Rectangle
    Dim _Status As Integer
    Dim _Visible As Boolean

    ''' <summary>
    ''' Image1 becomes index 0 and Image2 index 1, so status 0 draws Image1 and status 1 draws
    ''' Image2.
    ''' </summary>
    Public Sub New(ByRef Image1 As Bitmap, ByRef Image2 As Bitmap, ByVal location As Point)
        Me.New(New Bitmap() {Image1, Image2}, location)
    End Sub

    Default Public Property Image(ByVal index As Integer) As Bitmap
        Get
            Return _Image(index)
        End Get
        Set(ByVal value As Bitmap)
            _Image(index) = value
        End Set
    End Property

    Public Property Rectangle As Rectangle
        Get
            Return _Rectangle
        End Get
        Set(ByVal value As Rectangle)
            _Rectangle = value
        End Set
    End Property

    Public Property Location As Point
        Get
            Return _Rectangle.Location
        End Get
        Set(ByVal value As Point)
            ' This works because _Rectangle is a field: the structure is changed in place and its
            ' size is kept. Through a property, the change would go to a copy.
            _Rectangle.Location = value
        End Set
    End Property

    Public Property Status As Integer
        Get
            Return _Status
        End Get
        Set(ByVal value As Integer)
            ' There is no check against the old value, so every assignment raises StatusChanged.
            _Status = value

            Me.OnStatusChanged()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal value As Boolean)
            _Visible = value
        End Set
    End Property

    Public Sub DrawImage(g As Graphics)
        If Me.Visible = False Then Return

        ' _Status must be a valid index into the bitmap array; otherwise this throws
        ' IndexOutOfRangeException.
        g.DrawImage(_Image(_Status), Me.Location)
    End Sub

    Protected Sub OnStatusChanged()
        RaiseEvent StatusChanged(Me, EventArgs.Empty)
    End Sub

    Public Event StatusChanged As EventHandler

#Region " IDisposable "

    Private disposedValue As Boolean    ' Để phát hiện cuộc gọi dư thừa

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Disposes the bitmaps it was given, so a bitmap shared with another symbol becomes
            ' unusable there as well.
            If disposing AndAlso _Image IsNot Nothing Then
                For Each im As Bitmap In _Image
                    If im IsNot Nothing Then
                        im.Dispose()
                    End If
                Next
            End If

            If _Image IsNot Nothing Then
                Array.Clear(_Image, 0, _Image.Length)
                _Image = Nothing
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
