' Thermocouple types and temperature units that the temperature classes choose between.
Namespace Measurements.Temperature
	Public Enum Thermocouple
		K
		J
		T
		E
		R
		S
		N
		FinalMember = N
		TotalMember
	End Enum

	Public Enum TemperatureUnit
		Celsius
		Fahrenheit
		Kelvin
		All
	End Enum
End Namespace
