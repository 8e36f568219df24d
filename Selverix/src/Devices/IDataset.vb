' Declares a cloneable dataset that has a date and time, a useless or useful state, and a Write
' that accepts any object.
Namespace Devices
    Public Interface IDataset : Inherits ICloneable
        ReadOnly Property Useless() As Boolean
        ReadOnly Property Useful() As Boolean
        Property DateTime() As Date
        Sub ToUseless()
        Sub Write(ByVal w As Object)
    End Interface
End Namespace
