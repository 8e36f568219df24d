''' <summary>
''' A closed range of values: Contains is true from Minimum to Maximum, both ends included.
''' </summary>
Public Class Range(Of T As IComparable(Of T))
    Implements IRange(Of T)

    Public Sub New(minimum As T, maximum As T)
        Me.Minimum = minimum
        Me.Maximum = maximum
    End Sub

    Public ReadOnly Property Minimum As T
    Public ReadOnly Property Maximum As T

    Public ReadOnly Property Start As T Implements IRange(Of T).Start
        Get
            Return Minimum
        End Get
    End Property

    Public ReadOnly Property [End] As T Implements IRange(Of T).End
        Get
            Return Maximum
        End Get
    End Property

    Public Function Contains(valueToFind As T) As Boolean Implements IRange(Of T).Contains
        Return valueToFind.CompareTo(Minimum) >= 0 AndAlso valueToFind.CompareTo(Maximum) <= 0
    End Function
End Class
