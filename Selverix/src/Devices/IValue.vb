' Declares a cloneable value that can be marked useless, overloaded or underloaded, and that
' reports each of these states and whether it is calculable.
Namespace Devices
    Public Interface IValue : Inherits ICloneable
        ReadOnly Property Overloaded() As Boolean
        ReadOnly Property Underloaded() As Boolean
        ReadOnly Property Useless() As Boolean
        ReadOnly Property Useful() As Boolean
        ReadOnly Property Calculable() As Boolean
        Sub ToUseless()
        Sub ToOverload()
        Sub ToUnderload()
    End Interface
End Namespace
