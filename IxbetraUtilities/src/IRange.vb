' Declares a generic range over comparable values with a membership test.
Imports System

Public Interface IRange(Of T As IComparable(Of T))
    ReadOnly Property Start As T
    ReadOnly Property [End] As T
    Function Contains(valueToFind As T) As Boolean
End Interface
