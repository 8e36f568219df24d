' Shows one MeasuredValueBase in a numeric spin box whose limits depend on the unit. ValueRange
' holds one Range per unit, indexed by Unit, and MinValue and MaxValue read the current entry.
' Every path that sets the value clamps against those limits. SetValue and SetUnit push the
' measured value into the box, and OnValueChanged writes edits back into the same object that was
' passed to SetValue. GetValue hands out a copy.
Imports System.ComponentModel
Imports Selverix.Devices.Measurements

Namespace Controls

Public Class MeasurementUpDown : Inherits Ixbetra.Controls.NumericUpDownEx

    Private _MeasuredValue As MeasuredValueBase
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private Property MeasuredValue() As MeasuredValueBase
        Get
            Return _MeasuredValue
        End Get
        Set(ByVal value As MeasuredValueBase)
            _MeasuredValue = value
        End Set
    End Property


    Private _ValueRange As Ixbetra.Utilities.Range(Of Decimal)()
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ValueRange() As Ixbetra.Utilities.Range(Of Decimal)()
        Get
            Return _ValueRange
        End Get
        Set(ByVal value As Ixbetra.Utilities.Range(Of Decimal)())
            _ValueRange = value
            ' Opening the base limits stops the base from clamping to its old Minimum and Maximum,
            ' so the limits are left to this class. The current value is then pulled in: with 0 to
            ' 10 for the current unit, 15 becomes 10.
            If ValueRange IsNot Nothing AndAlso ValueRange.Length > 0 Then
                MyBase.Minimum = Decimal.MinValue
                MyBase.Maximum = Decimal.MaxValue
            End If
            CorrectValueWithinRange()
        End Set
    End Property

    Private _Unit As Integer
    Public Property Unit() As Integer
        Get
            Return _Unit
        End Get
        Set(ByVal value As Integer)
            _Unit = value
        End Set
    End Property

    ''' <summary>
    ''' Unit must be a valid index into ValueRange whenever the array is non-empty; with no ranges,
    ''' the base limits apply.
    ''' </summary>
    Private ReadOnly Property MinValue() As Decimal
        Get
            If ValueRange Is Nothing OrElse ValueRange.Length = 0 Then Return MyBase.Minimum
            Return ValueRange(Unit).Minimum
        End Get
    End Property
    Private ReadOnly Property MaxValue() As Decimal
        Get
            If ValueRange Is Nothing OrElse ValueRange.Length = 0 Then Return MyBase.Maximum
            Return ValueRange(Unit).Maximum
        End Get
    End Property


    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        ' A clamped value stops here, before the write-back and before the base raises the event.
        ' The comparison skips the write-back when the box only shows what SetValue put in;
        ' otherwise Set keeps the object's Range.
        If CorrectValueWithinRange() Then Exit Sub
        If MeasuredValue IsNot Nothing AndAlso CDbl(Me.Value) <> MeasuredValue.Value(Unit) Then
            MeasuredValue.Set(CDbl(Me.Value), MeasuredValue.Range, Unit)
        End If
        MyBase.OnValueChanged(e)
    End Sub


    Private Function CorrectValueWithinRange() As Boolean
        If Me.Value > MaxValue Then
            Me.Value = MaxValue
            Return True
        ElseIf Me.Value < MinValue Then
            Me.Value = MinValue
            Return True
        End If
        Return False
    End Function


    Private Sub SetValue(ByVal value As Decimal)
        If value > MaxValue Then
            value = MaxValue
        ElseIf value < MinValue Then
            value = MinValue
        End If
        Me.Value = value
    End Sub
    Public Sub SetValue(ByVal value As MeasuredValueBase)
        Me.MeasuredValue = value
        If value IsNot Nothing Then
            SetValue(CDec(Me.MeasuredValue.Value(Unit)))
        End If
    End Sub
    ''' <summary>
    ''' A value must have been passed to SetValue first; the copy does not change with later edits
    ''' in the box.
    ''' </summary>
    Public Function GetValue() As MeasuredValueBase
        Return DirectCast(Me.MeasuredValue.Clone(), MeasuredValueBase)
    End Function

    Public Sub SetUnit(ByVal unit As Integer)
        Me.Unit = unit
        If MeasuredValue IsNot Nothing Then
            SetValue(CDec(Me.MeasuredValue.Value(Unit)))
        End If
    End Sub

End Class

End Namespace
