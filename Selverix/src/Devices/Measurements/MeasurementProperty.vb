' Describes how one kind of measured quantity is shown, read and sent. It defines which doubles
' mean overload, underload and useless, their display texts and integer protocol codes, the unit
' texts, the unit prefixes with their powers of ten and rates, and the per-range data. ToString
' turns a double into text, scaling by a prefix. Get turns a double or a text into a
' MeasuredValueBase and picks its range from RangeData, and ToProtocol and FromProtocol map
' doubles to and from scaled integers using a range's decimal places and prefix exponent. Unit and
' prefix lookups fall back to neutral values when their tables count as empty, and parse patterns
' are cached per instance.
Imports System.Text.RegularExpressions


Namespace Devices.Measurements


Public NotInheritable Class MeasurementProperty


    ''' <summary>
    ''' The default protocol codes are 32767, -32767 and -32768, and the shorter constructors keep
    ''' them. FromProtocol tests them in this order, so if a constructor passes equal codes, the
    ''' first match wins.
    ''' </summary>
    Public ReadOnly OverloadValuePF As Integer = Short.MaxValue
    Public ReadOnly UnderloadValuePF As Integer = -Short.MaxValue
    Public ReadOnly UselessValuePF As Integer = -Short.MaxValue - 1


    ''' <summary>
    ''' Being infinite or NaN, these sentinels never equal a finite reading, which is what
    ''' IsCalculable relies on.
    ''' </summary>
    Public Const OverloadValue As Double = Double.PositiveInfinity
    Public Const UnderloadValue As Double = Double.NegativeInfinity
    Public Const UselessValue As Double = Double.NaN

    Public ReadOnly OverloadText As String = "OL"
    Public ReadOnly UnderloadText As String = "-OL"
    Public ReadOnly UselessText As String = "-"

    Public ReadOnly MinValue As Double
    Public ReadOnly MaxValue As Double
    Public ReadOnly MaxDecimalPlaces As Integer

    ''' <summary>
    ''' TotalUnit and TotalPrefix treat a single empty entry as no table at all, so lookups return
    ''' the neutral value. The constructors that take no such arrays keep these defaults.
    ''' </summary>
    Private ReadOnly _UnitText As String() = {""}
    Private ReadOnly _PrefixExponentOf10 As Integer() = {0}
    Private ReadOnly _PrefixRate As Double() = {1}
    Private ReadOnly _PrefixSymbol As String() = {""}
    ''' <summary>
    ''' Get(Double, Integer) expects entries ordered by rising MeasurementRange minimum, and
    ''' ToProtocol and FromProtocol index this array by range number.
    ''' </summary>
    Public ReadOnly RangeData As MeterRangeData() = New MeterRangeData() {}


    Public Sub New()
    End Sub

    ''' <summary>
    ''' The four prefix arrays are parallel and indexed by the same prefix number. TotalPrefix
    ''' counts only prefixSymbol, so the other three must be at least as long. The arrays are kept
    ''' by reference, not copied.
    ''' </summary>
    Public Sub New(ByVal minValue As Double, ByVal maxValue As Double, ByVal maxDecimalPlaces As Integer, ByVal overloadValuePF As Integer, ByVal underloadValuePF As Integer, ByVal uselessValuePF As Integer, ByVal overloadText As String, ByVal underloadText As String, ByVal uselessText As String, ByVal unitText As String(), ByVal prefixExponentof10 As Integer(), ByVal prefixRate As Double(), ByVal prefixSymbol As String())

        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.MaxDecimalPlaces = maxDecimalPlaces
        Me.OverloadValuePF = overloadValuePF
        Me.UnderloadValuePF = underloadValuePF
        Me.UselessValuePF = uselessValuePF
        Me.OverloadText = overloadText
        Me.UnderloadText = underloadText
        Me.UselessText = uselessText
        Me._UnitText = unitText
        Me._PrefixExponentOf10 = prefixExponentof10
        Me._PrefixRate = prefixRate
        Me._PrefixSymbol = prefixSymbol

    End Sub
    Public Sub New(ByVal minValue As Double, ByVal maxValue As Double, ByVal maxDecimalPlaces As Integer, ByVal overloadValuePF As Integer, ByVal underloadValuePF As Integer, ByVal uselessValuePF As Integer, ByVal overloadText As String, ByVal underloadText As String, ByVal uselessText As String, ByVal unitText As String())

        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.MaxDecimalPlaces = maxDecimalPlaces
        Me.OverloadValuePF = overloadValuePF
        Me.UnderloadValuePF = underloadValuePF
        Me.UselessValuePF = uselessValuePF
        Me.OverloadText = overloadText
        Me.UnderloadText = underloadText
        Me.UselessText = uselessText
        Me._UnitText = unitText

    End Sub
    Public Sub New(ByVal minValue As Double, ByVal maxValue As Double, ByVal maxDecimalPlaces As Integer, ByVal overloadValuePF As Integer, ByVal underloadValuePF As Integer, ByVal uselessValuePF As Integer, ByVal overloadText As String, ByVal underloadText As String, ByVal uselessText As String)

        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.MaxDecimalPlaces = maxDecimalPlaces
        Me.OverloadValuePF = overloadValuePF
        Me.UnderloadValuePF = underloadValuePF
        Me.UselessValuePF = uselessValuePF
        Me.OverloadText = overloadText
        Me.UnderloadText = underloadText
        Me.UselessText = uselessText

    End Sub
    Public Sub New(ByVal minValue As Double, ByVal maxValue As Double, ByVal maxDecimalPlaces As Integer)

        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.MaxDecimalPlaces = maxDecimalPlaces

    End Sub
    Public Sub New(ByVal minValue As Double, ByVal maxValue As Double, ByVal maxDecimalPlaces As Integer, ByVal unitText As String())

        Me.MinValue = minValue
        Me.MaxValue = maxValue
        Me.MaxDecimalPlaces = maxDecimalPlaces
        Me._UnitText = unitText

    End Sub


    ''' <summary>
    ''' This is the default property, so Me(unit) in this class reads it. With no units it returns
    ''' an empty string for any index; otherwise an index outside the array throws.
    ''' </summary>
    Default Public ReadOnly Property UnitText(ByVal unit As Integer) As String
        Get
            If TotalUnit = 0 Then Return ""
            Return Me._UnitText(unit)
        End Get
    End Property
    ''' <summary>
    ''' With no prefixes, exponent 0, rate 1 and an empty symbol make every prefix number neutral.
    ''' </summary>
    Public ReadOnly Property PrefixExponentOf10(ByVal prefix As Integer) As Integer
        Get
            If TotalPrefix = 0 Then Return 0
            Return Me._PrefixExponentOf10(prefix)
        End Get
    End Property
    Public ReadOnly Property PrefixRate(ByVal prefix As Integer) As Double
        Get
            If TotalPrefix = 0 Then Return 1
            Return Me._PrefixRate(prefix)
        End Get
    End Property
    Public ReadOnly Property PrefixSymbol(ByVal prefix As Integer) As String
        Get
            If TotalPrefix = 0 Then Return ""
            Return Me._PrefixSymbol(prefix)
        End Get
    End Property


    Public ReadOnly Property TotalRange() As Integer
        Get
            If Me.RangeData Is Nothing Then Return 0
            Return Me.RangeData.Length
        End Get
    End Property
    Public ReadOnly Property TotalPrefix() As Integer
        Get
            If Me._PrefixSymbol Is Nothing Then Return 0
            ' A lone empty symbol counts as no prefix: {""} gives 0, while {"", "k"} gives 2.
            If Me._PrefixSymbol.Length = 1 AndAlso String.IsNullOrEmpty(Me._PrefixSymbol(0)) Then Return 0
            Return Me._PrefixSymbol.Length
        End Get
    End Property
    Public ReadOnly Property TotalUnit() As Integer
        Get
            If Me._UnitText Is Nothing Then Return 0
            If Me._UnitText.Length = 1 AndAlso String.IsNullOrEmpty(Me._UnitText(0)) Then Return 0
            Return Me._UnitText.Length
        End Get
    End Property


    Public Shared Function IsOverload(ByVal Value As Double) As Boolean
        Return Double.IsPositiveInfinity(Value)
    End Function
    Public Shared Function IsUnderload(ByVal value As Double) As Boolean
        Return Double.IsNegativeInfinity(value)
    End Function
    Public Shared Function IsUseless(ByVal value As Double) As Boolean
        Return Double.IsNaN(value)
    End Function
    ''' <summary>
    ''' Only finite values are calculable, whereas IsUseful also accepts overload and underload.
    ''' </summary>
    Public Shared Function IsCalculable(ByVal value As Double) As Boolean
        If IsOverload(value) OrElse IsUnderload(value) OrElse IsUseless(value) Then Return False
        Return True
    End Function
    Public Shared Function IsUseful(ByVal value As Double) As Boolean
        Return Not IsUseless(value)
    End Function


    ''' <summary>
    ''' Divides by the prefix rate before formatting: with rate 1000 and 2 decimal places, 1500
    ''' prints as "1.50 " followed by symbol and unit. The "f" format always uses a point, as Get
    ''' reads it back, whatever the current culture.
    ''' </summary>
    Public Function ToString(ByVal value As Double, ByVal decimalPlaces As Integer, ByVal unitPrefix As Integer, ByVal unit As String) As String
        Try
            If IsCalculable(value) Then
                Dim rate As Double = PrefixRate(unitPrefix)
                If rate <> 1 Then value /= rate
                Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:f" & decimalPlaces & "} {1}{2}", value, PrefixSymbol(unitPrefix), unit)
            End If
            ' Only non-finite values reach this call, so it always returns one of the three texts
            ' and the empty unit is never printed.
            Return ToString(value, decimalPlaces, "")
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Me(unit) resolves the unit index through UnitText, giving an empty unit when the table is
    ''' empty.
    ''' </summary>
    Public Function ToString(ByVal value As Double, ByVal decimalPlaces As Integer, ByVal unitPrefix As Integer, ByVal unit As Integer) As String
        Try
            Return ToString(value, decimalPlaces, unitPrefix, Me(unit))
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' There is no prefix scaling: 2.5 with 3 places and unit "V" gives "2.500 V". The Try/Catch
    ''' rethrows unchanged, as in the other methods here.
    ''' </summary>
    Public Function ToString(ByVal value As Double, ByVal decimalPlace As Integer, ByVal unit As String) As String
        Try
            If IsOverload(value) Then Return OverloadText
            If IsUnderload(value) Then Return UnderloadText
            If IsUseless(value) Then Return UselessText
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:f" & decimalPlace & "} {1}", value, unit)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function ToString(ByVal value As Double, ByVal decimalPlace As Integer, ByVal unit As Integer) As String
        Try
            Return ToString(value, decimalPlace, Me(unit))
        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Function [Get](ByVal value As Double, ByVal unit As Integer) As MeasuredValueBase
        Try
            If IsCalculable(value) Then
                ' Math.Round uses its default to-even rule at MaxDecimalPlaces before the range
                ' search, so a value just under a range boundary may round onto it.
                value = Math.Round(value, MaxDecimalPlaces)
                Dim range As Integer
                ' The loop stops at the first range whose next range starts above the value; if
                ' none does, the counter ends at the last index. With minimums 0, 2 and 20, the
                ' value 5 stops at range 1 and 25 runs through to range 2. With zero or one entry
                ' the body never runs and range stays 0.
                For range = 0 To UBound(Me.RangeData) - 1
                    If value < Me.RangeData(range + 1).MeasurementRange(unit).Minimum Then
                        Exit For
                    End If
                Next
                Return New MeasuredValueBase(value, range, unit)
            End If
            ' Overload, underload and useless values keep range 0 and unit 0.
            Return New MeasuredValueBase(value)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function [Get](ByVal value As Double) As MeasuredValueBase
        Try
            ' The range search uses unit 0.
            Return [Get](value, 0)
        Catch ex As Exception
            Throw
        End Try
    End Function


    Public Function [Get](ByVal strValue As String, ByVal strRange As String) As MeasuredValueBase
        Try
            ' Upper-casing here lets the sentinel texts and the prefix symbol match regardless of
            ' case, and an empty or blank string reads as useless.
            strValue = strValue.Trim().ToUpper()
            Select Case strValue
                Case OverloadText.ToUpper : Return GetOverload()
                Case UnderloadText.ToUpper : Return GetUnderload()
                Case UselessText.ToUpper, "" : Return GetUseless()
            End Select

            ' A Static local in an instance method is created once per instance. Reading right to
            ' left, it finds the last digit of the matched text.
            Static rgxNumber As Regex = New Regex("\d", RegexOptions.RightToLeft)

            ' The cache has one slot per prefix, or one slot when there are none, and is filled
            ' lazily.
            If _PrefixRgx Is Nothing Then
                If TotalPrefix = 0 Then
                    ReDim _PrefixRgx(0)
                Else
                    ReDim _PrefixRgx(TotalPrefix - 1)
                End If
            End If
            ' Only prefix 0 is tried: its symbol and rate, together with unit 0's text, build the
            ' one pattern used. With no symbol and no unit, the pattern reduces to a signed number
            ' followed by spaces.
            Dim prefix As Integer = 0
            Dim symbol As String = ""
            Dim unit As String = ""
            If TotalUnit > 0 Then unit = Me(0)
            If TotalPrefix > 0 Then symbol = PrefixSymbol(0)
            If _PrefixRgx(prefix) Is Nothing Then
                Dim rgxString As String = String.Format("-?\d+\.?\d* *{0} *({1}|{2})", symbol.ToUpper(), unit.ToLower(), unit.ToUpper())
                _PrefixRgx(prefix) = New Regex(rgxString)
            End If
            Dim rgxMatch As Match = _PrefixRgx(prefix).Match(strValue)
            Dim d As Double
            If rgxMatch.Success Then
                strValue = rgxMatch.Value
                rgxMatch = rgxNumber.Match(strValue)
                If rgxMatch.Success Then
                    ' Everything after the last digit, meaning the symbol and the unit, is cut
                    ' off. If prefix 0 has symbol "k" and rate 1000 and unit 0 is "V", then "1.5
                    ' kV" becomes "1.5 KV", matches whole, is cut to "1.5" and yields 1500.
                    strValue = strValue.Remove(rgxMatch.Index + 1)
                    d = Double.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
                    If TotalPrefix > 0 Then d *= PrefixRate(prefix)
                Else : Throw New ArgumentException()
                End If
            Else : Throw New ArgumentException()
            End If

            Dim range As Integer = 0
            ' With at most one range entry, the result always carries range 0.
            If Me.RangeData IsNot Nothing AndAlso Me.RangeData.Length > 1 Then
                strRange = strRange.Replace(" ", "").ToLower()
                If String.IsNullOrEmpty(strRange) Then
                    ' The range is inferred from how the text was written: the digits after the
                    ' point in the cut number must equal a range's DecimalPlaces, and that range's
                    ' Prefix must be 0. "1.50" gives 4 - 1 - 1 = 2 places. The last matching entry
                    ' wins; with none, the number goes to Get(Double), which rounds it and picks
                    ' the range by magnitude.
                    Dim intdec As Integer = strValue.LastIndexOf("."c)
                    If intdec >= 0 Then
                        intdec = strValue.Length - 1 - intdec
                    Else
                        intdec = 0
                    End If
                    range = -1
                    For i As Integer = 0 To Me.RangeData.Length - 1
                        If intdec = Me.RangeData(i).DecimalPlaces AndAlso prefix = Me.RangeData(i).Prefix Then
                            range = i
                        End If
                    Next
                    If range < 0 Then Return [Get](d)

                Else
                    range = -1
                    ' The first NameCompare equal to the text without spaces, lowered as
                    ' NameCompare is, wins; no match throws ArgumentException.
                    For i As Integer = 0 To Me.RangeData.Length - 1
                        If strRange = Me.RangeData(i).NameCompare Then
                            range = i
                            Exit For
                        End If
                    Next
                    If range < 0 Then Throw New ArgumentException()
                End If
            End If

            ' The named or inferred range is stored with unit 0 and, unlike in Get(Double),
            ' without rounding.
            Return New MeasuredValueBase(d, range)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function [Get](ByVal strValue As String) As MeasuredValueBase
        Try
            Return [Get](strValue, "")
        Catch ex As Exception
            Throw
        End Try
    End Function
    Private _PrefixRgx As Regex()


    Public Function ToProtocol(ByVal value As Double, ByVal range As Integer) As Integer
        Try
            ' range must be a valid RangeData index; any other value throws.
            Dim rangeData As MeterRangeData = Me.RangeData(range)
            Return ToProtocol(value, rangeData.DecimalPlaces, rangeData.Prefix)
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function ToProtocol(ByVal value As Double, ByVal decimalPlace As Integer, ByVal prefix As Integer) As Integer
        Try
            Select Case True
                Case IsOverload(value)
                    Return OverloadValuePF
                Case IsUnderload(value)
                    Return UnderloadValuePF
                Case IsUseless(value)
                    Return UselessValuePF
                Case Else
                    ' This is the inverse of FromProtocol: 1.234 with 3 places and exponent 0
                    ' gives 1234, and 0.01234 with 2 places and exponent -3 also gives 1234. CInt
                    ' rounds halves to even and throws OverflowException beyond the Integer range.
                    ' A finite value that scales to a sentinel code reads back as that sentinel.
                    Return CInt(value * Math.Pow(10, decimalPlace - PrefixExponentOf10(prefix)))
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Function
    Public Function FromProtocol(ByVal valuePF As Integer, ByVal decimalPlace As Integer, ByVal prefix As Integer) As Double

        Try
            Select Case valuePF
                Case OverloadValuePF
                    Return OverloadValue
                Case UnderloadValuePF
                    Return UnderloadValue
                Case UselessValuePF
                    Return UselessValue
                Case Else
                    Dim exponentOf10 As Integer = 0
                    If TotalPrefix > 0 Then exponentOf10 = PrefixExponentOf10(prefix)
                    ' Inverse of ToProtocol: 1234 with 3 places and exponent 0 gives 1.234, and
                    ' with 2 places and exponent -3 gives 0.01234. Rounding to the digits the
                    ' scaling leaves removes binary error from the power of 10; Math.Round throws
                    ' unless this is between 0 and 15.
                    Return Math.Round(valuePF * Math.Pow(10, -decimalPlace + exponentOf10), Math.Max(decimalPlace, decimalPlace - exponentOf10))
            End Select
        Catch ex As Exception
            Throw
        End Try

    End Function
    Public Function FromProtocol(ByVal valuePF As Integer, ByVal range As Integer) As Double
        Try
            ' Decimal places and prefix come from the range entry, matching ToProtocol(Double,
            ' Integer).
            Dim rangeData As MeterRangeData = Me.RangeData(range)
            Return FromProtocol(valuePF, rangeData.DecimalPlaces, rangeData.Prefix)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Each call returns a fresh instance with range and unit 0, so callers may modify it freely.
    ''' </summary>
    Public Function GetOverload() As MeasuredValueBase
        Return New MeasuredValueBase(OverloadValue)
    End Function
    Public Function GetUnderload() As MeasuredValueBase
        Return New MeasuredValueBase(UnderloadValue)
    End Function
    Public Function GetUseless() As MeasuredValueBase
        Return New MeasuredValueBase(UselessValue)
    End Function

End Class

End Namespace
