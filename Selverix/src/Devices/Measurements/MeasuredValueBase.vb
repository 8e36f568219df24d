' Holds one reading as a Double plus integer range and unit indexes. Positive infinity, negative
' infinity and NaN stand for overload, underload and useless, as MeasurementProperty classifies
' them. The flag properties and ToOverload, ToUnderload and ToUseless work on the backing field
' directly, and Clone copies value, range and unit into a new base instance.
Namespace Devices.Measurements

Public Class MeasuredValueBase : Implements IValue

    Public Sub New()
    End Sub
    Public Sub New(ByVal value As Double)
        Me.Value = value
    End Sub
    Public Sub New(ByVal value As Double, ByVal range As Integer)
        [Set](value, range)
    End Sub
    Public Sub New(ByVal value As Double, ByVal range As Integer, ByVal unit As Integer)
        [Set](value, range, unit)
    End Sub


    ''' <summary>
    ''' A new instance starts as NaN, so it reads as useless until a value is set. The indexed
    ''' overload ignores its unit argument here and returns the stored value as is; derived classes
    ''' may override it.
    ''' </summary>
    Public Overridable Property Value() As Double = Double.NaN
    Public Overridable ReadOnly Property Value(ByVal unit As Integer) As Double
        Get
            Return _Value
        End Get
    End Property
    Public Overridable Property Range() As Integer
    Public Overridable Property Unit() As Integer

    Public ReadOnly Property Overloaded() As Boolean Implements IValue.Overloaded
        Get
            Return MeasurementProperty.IsOverload(_Value)
        End Get
    End Property
    Public ReadOnly Property Underloaded() As Boolean Implements IValue.Underloaded
        Get
            Return MeasurementProperty.IsUnderload(_Value)
        End Get
    End Property
    Public ReadOnly Property Useless() As Boolean Implements IValue.Useless
        Get
            Return MeasurementProperty.IsUseless(_Value)
        End Get
    End Property
    Public ReadOnly Property Calculable() As Boolean Implements IValue.Calculable
        Get
            Return MeasurementProperty.IsCalculable(_Value)
        End Get
    End Property
    Public ReadOnly Property Useful() As Boolean Implements IValue.Useful
        Get
            Return MeasurementProperty.IsUseful(_Value)
        End Get
    End Property

    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Return New MeasuredValueBase(Me.Value, Me.Range, Me.Unit)
    End Function

    ''' <summary>
    ''' These write the backing field, not the Overridable Value property, so any override of Value
    ''' is bypassed.
    ''' </summary>
    Public Sub ToUseless() Implements IValue.ToUseless
        _Value = Double.NaN
    End Sub
    Public Sub ToOverload() Implements IValue.ToOverload
        _Value = Double.PositiveInfinity
    End Sub
    Public Sub ToUnderload() Implements IValue.ToUnderload
        _Value = Double.NegativeInfinity
    End Sub

    Public Overridable Sub [Set](ByVal value As Double, ByVal range As Integer, ByVal unit As Integer)

        Me.Value = value
        Me.Range = range
        Me.Unit = unit

    End Sub
    ''' <summary>
    ''' Unit keeps its previous value.
    ''' </summary>
    Public Overridable Sub [Set](ByVal value As Double, ByVal range As Integer)
        Me.Value = value
        Me.Range = range
    End Sub

    ''' <summary>
    ''' Only Value is compared; Range and Unit are ignored. Since NaN equals nothing, two useless
    ''' values give False for = and True for &lt;&gt;.
    ''' </summary>
    Public Shared Operator =(ByVal param1 As MeasuredValueBase, ByVal param2 As MeasuredValueBase) As Boolean
        Return param1.Value = param2.Value
    End Operator
    Public Shared Operator <>(ByVal param1 As MeasuredValueBase, ByVal param2 As MeasuredValueBase) As Boolean
        Return Not param1.Value = param2.Value
    End Operator

End Class

End Namespace
