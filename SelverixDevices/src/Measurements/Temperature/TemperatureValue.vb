' Holds a temperature reading with its unit and converts between Celsius, Fahrenheit and Kelvin,
' rounding every converted result to one decimal. Values pass to and from the device as integers
' in Celsius through the shared MeasurementProperty, which also formats the text. TemperatureData
' pairs a reading with its thermocouple type and forwards its status checks to that reading.
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Measurements.Temperature

Namespace Measurements.Temperature
	Public Class TemperatureValue : Inherits MeasuredValueBase
		Public Const MinValue As Double = -2999.9
		Public Const MaxValue As Double = 2999.9
		Public Const DecimalPlace As Integer = 1
		Public Const ProtocolLength As Integer = 2
		Public Shared UnitText() As String = New String() {"°C", "°F", "K"}
		''' <summary>
		''' Shared range, decimal count and unit labels used for protocol scaling and text; UnitText
		''' is in the same order as TemperatureUnit: Celsius, Fahrenheit, Kelvin.
		''' </summary>
		Public Shared Properties As MeasurementProperty = New MeasurementProperty(MinValue, MaxValue, DecimalPlace, UnitText)

		Public Sub New()
			MyBase.New()
		End Sub
		Public Sub New(ByVal value As Double)
			MyBase.New(value, 0)
		End Sub
		Public Sub New(ByVal value As Double, ByVal unit As Integer)
			MyBase.New(value, 0, unit)
		End Sub
		''' <summary>
		''' Returns the value in the requested unit, converting from the stored unit; a unit equal
		''' to the stored one, or one no branch matches, returns the stored number. For example, 25
		''' stored in Celsius and read as Kelvin gives 298.2.
		''' </summary>
		Default Public Overloads Overrides ReadOnly Property Value(ByVal unit As Integer) As Double
			Get
				If unit <> Me.Unit Then
					Select Case Me.Unit
						Case TemperatureUnit.Celsius
							Select Case unit
								Case TemperatureUnit.Fahrenheit : Return CelsiusToFahrenheit(Me.Value)
								Case TemperatureUnit.Kelvin : Return CelsiusToKelvin(Me.Value)
							End Select
						Case TemperatureUnit.Fahrenheit
							Select Case unit
								Case TemperatureUnit.Celsius : Return FahrenheitToCelsius(Me.Value)
								Case TemperatureUnit.Kelvin : Return FahrenheitToKelvin(Me.Value)
							End Select
						Case TemperatureUnit.Kelvin
							Select Case unit
								Case TemperatureUnit.Celsius : Return KelvinToCelsius(Me.Value)
								Case TemperatureUnit.Fahrenheit : Return KelvinToFahrenheit(Me.Value)
							End Select
					End Select
				End If
				Return Me.Value
			End Get
		End Property

		Public Overrides Function Clone() As Object
			Return New TemperatureValue(Me.Value, Me.Unit)
		End Function

		Public Shared Function FahrenheitToCelsius(ByVal value As Double) As Double
			Return System.Math.Round((value - 32.0) * 5.0 / 9.0, DecimalPlace)
		End Function
		Public Shared Function CelsiusToFahrenheit(ByVal value As Double) As Double
			' 100 °C gives 100 × 9 / 5 + 32 = 212.0 °F, and 37 °C gives 98.6 °F.
			Return System.Math.Round(value * 9.0 / 5.0 + 32.0, DecimalPlace)
		End Function
		Public Shared Function KelvinToCelsius(ByVal value As Double) As Double
			' The Kelvin offset is 273.2, so 0 K reads as −273.2 °C and 100 °C as 373.2 K.
			Return System.Math.Round(value - 273.2, DecimalPlace)
		End Function
		Public Shared Function CelsiusToKelvin(ByVal value As Double) As Double
			Return System.Math.Round(value + 273.2, DecimalPlace)
		End Function
		Public Shared Function FahrenheitToKelvin(ByVal value As Double) As Double
			' Goes through Celsius with each step rounded: 212 °F becomes 100.0 °C, then 373.2 K.
			Return System.Math.Round(CelsiusToKelvin(FahrenheitToCelsius(value)), DecimalPlace)
		End Function
		Public Shared Function KelvinToFahrenheit(ByVal value As Double) As Double
			Return System.Math.Round(CelsiusToFahrenheit(KelvinToCelsius(value)), DecimalPlace)
		End Function

		''' <summary>
		''' Scales by DecimalPlace through MeasurementProperty; the number passed must already be in
		''' Celsius.
		''' </summary>
		Public Shared Function ToProtocol(ByVal value As Double) As Integer
			Return Properties.ToProtocol(value, TemperatureValue.DecimalPlace, 0)
		End Function
		''' <summary>
		''' This value in °C, as the protocol carries it.
		''' </summary>
		Public Function ToProtocol() As Integer
			Return ToProtocol(Me.Value(TemperatureUnit.Celsius))
		End Function
		Public Shared Function FromProtocol(ByVal valuePF As Integer) As Double
			Return Properties.FromProtocol(valuePF, TemperatureValue.DecimalPlace, 0)
		End Function
		''' <summary>
		''' Copies only the number from another measured value; the result takes the unit of the
		''' one-argument constructor, not the source's unit.
		''' </summary>
		Public Shared Shadows Function [Get](ByVal value As MeasuredValueBase) As TemperatureValue
			Return New TemperatureValue(value.Value)
		End Function

		Public Overrides Function ToString() As String
			Return Properties.ToString(Me.Value, TemperatureValue.DecimalPlace, Me.Unit)
		End Function
		''' <summary>
		''' Fahrenheit and Kelvin text are converted from the stored number as if it were Celsius,
		''' while Celsius text uses ToString(), which formats in the stored unit. All joins the
		''' three with " / ", and any other value throws ArgumentException.
		''' </summary>
		Public Overloads Function ToString(ByVal unit As TemperatureUnit) As String
			Select Case unit
				Case TemperatureUnit.Celsius : Return ToString()
				Case TemperatureUnit.Fahrenheit : Return Properties.ToString(CelsiusToFahrenheit(Me.Value), DecimalPlace, CInt(unit))
				Case TemperatureUnit.Kelvin : Return Properties.ToString(CelsiusToKelvin(Me.Value), DecimalPlace, CInt(unit))
				Case TemperatureUnit.All : Return String.Format("{0} / {1} / {2}", _
																ToString(TemperatureUnit.Celsius), _
																ToString(TemperatureUnit.Fahrenheit), _
																ToString(TemperatureUnit.Kelvin))
				Case Else : Throw New ArgumentException
			End Select
		End Function
	End Class

	''' <summary>
	''' Pairs a reading with its thermocouple type. The status properties and ToUseless act on the
	''' held TemperatureValue, which is a class, so ToUseless also changes the reading for every
	''' other holder of that object.
	''' </summary>
	Public Class TemperatureData
		Sub New(ByVal temperature As TemperatureValue, ByVal type As Thermocouple)
			Me.Value = temperature
			Me.Type = type
		End Sub
		Public Property Value() As TemperatureValue
			Get
				Return Me._Value
			End Get
			Set(ByVal value As TemperatureValue)
				Me._Value = value
			End Set
		End Property
		Public Property Type() As Thermocouple
			Get
				Return Me._Type
			End Get
			Set(ByVal value As Thermocouple)
				Me._Type = value
			End Set
		End Property
		Public ReadOnly Property Overloaded() As Boolean
			Get
				Return Me.Value.Overloaded
			End Get
		End Property
		Public ReadOnly Property Underloaded() As Boolean
			Get
				Return Me.Value.Underloaded
			End Get
		End Property
		Public ReadOnly Property Useless() As Boolean
			Get
				Return Me.Value.Useless
			End Get
		End Property
		Public ReadOnly Property Useful() As Boolean
			Get
				Return Me.Value.Useful
			End Get
		End Property
		Public Sub ToUseless()
			Me.Value.ToUseless()
		End Sub

		''' <summary>
		''' Equal when the readings compare equal under TemperatureValue's = and the types match;
		''' passing Nothing for either argument throws when its Value is read.
		''' </summary>
		Public Shared Operator =(ByVal param1 As TemperatureData, ByVal param2 As TemperatureData) As Boolean
			If param1.Value = param2.Value AndAlso param1.Type = param2.Type Then
				Return True
			End If
			Return False
		End Operator
		Public Shared Operator <>(ByVal param1 As TemperatureData, ByVal param2 As TemperatureData) As Boolean
			If param1.Value <> param2.Value OrElse param1.Type <> param2.Type Then
				Return True
			End If
			Return False
		End Operator

		Private _Value As TemperatureValue
		Private _Type As Thermocouple
	End Class
End Namespace
