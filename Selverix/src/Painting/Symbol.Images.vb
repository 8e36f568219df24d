Imports System.Drawing

Namespace Painting

Partial Public Class Symbol
    ''' <summary>
    ''' images(i) is drawn for state i; the Rectangle starts at location with the size of the
    ''' first image, and a new Symbol is visible in state 0.
    ''' </summary>
    Public Sub New(ByVal images As Bitmap(), ByVal location As Point)
        _Image = images
        _Rectangle = New Rectangle(location, images(0).Size)
        _Visible = True
    End Sub
End Class

End Namespace
