Imports System.Globalization
Imports Selverix.Painting

Partial Public Class MainForm
    ''' <summary>
    ''' The LCD holds one symbol per *_OFF/*_ON bitmap pair of My.Resources (state 0 off, state 1
    ''' on), in name order and laid out in rows of nine; bit i of the display map drives
    ''' LcdImage(i). The keys sit in a grid of three columns in MeterKey order; POWER takes the place
    ''' of the hidden T1/T2 key on a single-input meter.
    ''' </summary>
    Shared Sub New()
        TransparentCOLOR_LCD = Color.FromArgb(224, 224, 224)
        Dim names As New List(Of String)
        For Each entry As DictionaryEntry In My.Resources.ResourceManager.GetResourceSet(CultureInfo.InvariantCulture, True, True)
            Dim name = CStr(entry.Key)
            If name.EndsWith("_ON") Then names.Add(name.Substring(0, name.Length - 3))
        Next
        names.Sort(StringComparer.Ordinal)
        LcdImage = New Symbol(names.Count - 1) {}
        For i As Integer = 0 To names.Count - 1
            LcdImage(i) = New Symbol(CType(My.Resources.ResourceManager.GetObject(names(i) & "_OFF"), Bitmap),
                                     CType(My.Resources.ResourceManager.GetObject(names(i) & "_ON"), Bitmap),
                                     New Point(4 + (i Mod 9) * 16, 4 + (i \ 9) * 16))
        Next

        MeterButtonText = {"POWER", "HOLD", "MAX/MIN", "TYPE", "UNIT", "REL", "T1/T2"}
        MeterButtonSize = New Size(70, 28)
        PowerButtonLocationByDualInput = New Point(100, 108)
        PowerButtonLocationBySingleInput = New Point(185, 62)
        MeterButtonLocation = {PowerButtonLocationByDualInput, New Point(15, 16), New Point(100, 16), New Point(185, 16),
                               New Point(15, 62), New Point(100, 62), New Point(185, 62)}
    End Sub
End Class
