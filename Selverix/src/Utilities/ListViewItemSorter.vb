' Provides a generic comparer for sorting list view items. A derived class supplies the raw
' comparison, and this base class applies the chosen sort order to it.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Collections

Namespace Utilities

Public MustInherit Class ListViewItemSorter(Of T)
    Inherits Comparer(Of T)

    ''' <summary>
    ''' Compare itself does not read this; a derived CompareTwoObjects can use it to choose what to
    ''' compare.
    ''' </summary>
    Private _SortColumn As Integer
    Private _Order As System.Windows.Forms.SortOrder = SortOrder.Ascending

    ' In your derived class implement this function, that compares 2 entities.
    ' E.g. if you have a LvwItem class you would implement:
    '         Return x.Name.CompareTo(y.Name)
    Protected MustOverride Function CompareTwoObjects(ByVal x As T, ByVal y As T) As Integer

    Public Property SortColumn As Integer
        Get
            Return _SortColumn
        End Get
        Set(ByVal value As Integer)
            _SortColumn = value
        End Set
    End Property

    Public Property Order As System.Windows.Forms.SortOrder
        Get
            Return _Order
        End Get
        Set(ByVal value As System.Windows.Forms.SortOrder)
            _Order = value
        End Set
    End Property

    ''' <summary>
    ''' Ascending returns the derived result as it is, and Descending negates it, so 3 becomes -3.
    ''' SortOrder.None returns 0, so every pair counts as equal.
    ''' </summary>
    Public Overrides Function Compare(ByVal x As T, ByVal y As T) As Integer

        Dim compareResult As Integer = Me.CompareTwoObjects(x, y)

        If Order = Windows.Forms.SortOrder.Ascending Then
            Return compareResult
        ElseIf Order = Windows.Forms.SortOrder.Descending Then
            Return -compareResult
        Else
            Return 0
        End If
    End Function

End Class

End Namespace
