Namespace Global.Ixbetra.Controls
    ''' <summary>
    ''' The NumericUpDown that the measurement boxes build on.
    ''' </summary>
    Public Class NumericUpDownEx : Inherits NumericUpDown
    End Class
End Namespace
