''' <summary>
''' UI strings are read from the assembly's resources, so the text follows the resource culture
''' in use.
''' </summary>
Public Class Text : Inherits Selverix.Text
	''' <summary>
	''' Each property reads My.Resources on every access and keeps no copy, so a changed resource
	''' culture shows up on the next read.
	''' </summary>
	Public Shared ReadOnly Property MainFormTitle() As String
		Get
			Return My.Resources.strMainFormTitle
		End Get
	End Property
	Public Shared ReadOnly Property MeterMemory() As String
		Get
			Return My.Resources.strMeterMemory
		End Get
	End Property
	Public Shared ReadOnly Property Temperature() As String
		Get
			Return My.Resources.strTemperature
		End Get
	End Property
	''' <summary>
	''' The log list, log graph and real-time graph titles are separate resource strings, so each
	''' view's caption can be changed on its own.
	''' </summary>
	Public Shared ReadOnly Property TemperatureLogList() As String
		Get
			Return My.Resources.strTemperatureLogList
		End Get
	End Property
	Public Shared ReadOnly Property TemperatureLogGraph() As String
		Get
			Return My.Resources.strTemperatureLogGraph
		End Get
	End Property
	Public Shared ReadOnly Property TemperatureRealTimeGraph() As String
		Get
			Return My.Resources.strTemperatureRealTimeGraph
		End Get
	End Property
	Public Shared ReadOnly Property ThermocoupleType() As String
		Get
			Return My.Resources.strThermocoupleType
		End Get
	End Property
End Class
