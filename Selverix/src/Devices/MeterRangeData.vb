' Describes one meter range: its number, display name, measurement intervals, decimal places and
' prefix. It also holds a normalized name for comparisons.
Imports Ixbetra.Utilities

Namespace Devices
    Public Structure MeterRangeData
        Public Sub New(ByVal meterRange As Integer, _
                       ByVal name As String, _
                       ByVal measurementRange() As Range(Of Double), _
                       ByVal decimalPlaces As Integer, _
                       ByVal prefix As Integer)
            Me.MeterRange = meterRange
            Me.Name = name
            ' Removes spaces and lower-cases the name, so "DC 20 V" becomes "dc20v". A Nothing
            ' name throws here.
            Me.NameCompare = name.Replace(" ", "").ToLower
            Me.MeasurementRange = measurementRange
            Me.DecimalPlaces = decimalPlaces
            Me.Prefix = prefix
        End Sub

        Public ReadOnly MeterRange As Integer
        Public ReadOnly Name As String
        Public ReadOnly NameCompare As String
        Public ReadOnly MeasurementRange() As Range(Of Double)
        Public ReadOnly DecimalPlaces As Integer
        Public ReadOnly Prefix As Integer
    End Structure
End Namespace
