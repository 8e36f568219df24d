' Holds one two-channel temperature record, T1 and T2 plus a time stamp, and moves it between
' three forms: objects, text lines and a 9-byte device record. Read and Write handle the text
' line, comma-separated, with 3 fields when T2 is useless and 5 otherwise. ToProtocol and
' FromProtocol handle the device record. The time lives only in a TimeStamp field, which DateTime,
' Useless and ToUseless all read or replace. The constructor overloads fall into three groups,
' taking the time as a Date, a TimeStamp or a raw UInt32, and each group funnels into its
' TemperatureData overload.
Imports Ixbetra.Utilities
Imports Selverix.Devices.Measurements.Temperature

Namespace Measurements

Public Class MeasuredDataset

    Implements IDataset
    Implements IComparable(Of MeasuredDataset)


#Region " Properties "

#Region " Temperatures "

    Private _T1 As TemperatureData

    Public Property T1 As TemperatureData
        Get
            Return _T1
        End Get
        Set(value As TemperatureData)
            _T1 = value
        End Set
    End Property

    Private _T2 As TemperatureData

    Public Property T2 As TemperatureData
        Get
            Return _T2
        End Get
        Set(value As TemperatureData)
            _T2 = value
        End Set
    End Property

#End Region


#Region " Implements IDataset "


#Region " DateTime "

    ''' <summary>
    ''' The default value and the value ToUseless restores both come from TimeStamp.FromUseless;
    ''' Useless and Useful read only this stamp, never T1 or T2.
    ''' </summary>
    Dim TimeStamp As TimeStamp = TimeStamp.FromUseless

    Public Property DateTime As Date Implements IDataset.DateTime
        Get
            Return TimeStamp.ToDate
        End Get
        Set(value As Date)
            ' The Date is stored as a new stamp built from TimeStamp.FromDate, the same raw form
            ' ToProtocol writes, and the getter converts it back through ToDate.
            TimeStamp = New TimeStamp(TimeStamp.FromDate(value))
        End Set
    End Property

#End Region


    Public ReadOnly Property Useless As Boolean Implements IDataset.Useless
        Get
            Return TimeStamp.Useless
        End Get
    End Property

    Public ReadOnly Property Useful As Boolean Implements IDataset.Useful
        Get
            Return Not Useless
        End Get
    End Property

    Public Sub ToUseless() Implements IDataset.ToUseless

        TimeStamp = TimeStamp.FromUseless

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' These are field positions in a text line: Final* is the last index and Total* the field
    ''' count for each form. T2Value equals TotalMemberBySingleInput because the T2 fields come
    ''' right after the three single-input fields.
    ''' </summary>
    Public Enum FileMember

        DateTime
        T1Value
        T1Type

        FinalMemberBySingleInput = 2
        TotalMemberBySingleInput = 3

        T2Value = 3
        T2Type

        FinalMemberByDualInput = 4
        TotalMemberByDualInput = 5

    End Enum


    Public Shared ReadOnly ProtocolIndexRange As New Range(Of Integer)(ProtocolLowestIndex, ProtocolLength)


#Region " Init "

    ''' <summary>
    ''' A type's position in this table is the Thermocouple number used by the lookups and by Write,
    ''' so "J" maps to 1.
    ''' </summary>
    Private Shared ReadOnly ThermocoupleTypeText As String() = {"K", "J", "T", "E", "R", "S", "N"}

    Public Shared Function GetThermocoupleType(value As String) As Thermocouple

        For n As Integer = 0 To ThermocoupleTypeText.Length - 1

            ' The comparison ignores case, so "j" also gives 1. No match, including a Nothing
            ' value, falls through to -1.
            If String.Compare(value, ThermocoupleTypeText(n), True) = 0 Then Return CType(n, Thermocouple)

        Next

        Return CType(-1, Thermocouple)

    End Function

    Public Shared Function GetThermocoupleTypeText() As String()

        ' A copy is returned so that callers cannot alter the shared table.
        Return CType(ThermocoupleTypeText.Clone, String())

    End Function

    Public Shared Function GetThermocoupleTypeText(ThermocoupleType As Thermocouple) As String

        ' A type outside 0 to 6, such as the -1 from a failed lookup, throws
        ' IndexOutOfRangeException.
        Return ThermocoupleTypeText(ThermocoupleType)

    End Function

#End Region


#Region " Operator "

    ''' <summary>
    ''' Both operands are dereferenced directly, so neither may be Nothing. T1, T2 and DateTime must
    ''' all match.
    ''' </summary>
    Public Shared Operator =(param1 As MeasuredDataset, param2 As MeasuredDataset) As Boolean

        If param1.T1 <> param2.T1 Then Return False
        If param1.T2 <> param2.T2 Then Return False
        If param1.DateTime <> param2.DateTime Then Return False

        Return True

    End Operator

    ''' <summary>
    ''' Written as the exact negation of =, returning False only when all three members match.
    ''' </summary>
    Public Shared Operator <>(param1 As MeasuredDataset, param2 As MeasuredDataset) As Boolean

        If param1.T1 = param2.T1 Then
            If param1.T2 = param2.T2 Then
                If param1.DateTime = param2.DateTime Then
                    Return False
                End If
            End If
        End If

        Return True

    End Operator

#End Region


#Region " Clone "

    Public Function Clone() As Object Implements ICloneable.Clone

        ' The clone is built from the raw stamp Value rather than through DateTime, so no Date
        ' conversion sits between the original and the copy.
        Return New MeasuredDataset(Me.T1, Me.T2, Me.TimeStamp.Value)

    End Function

#End Region


#Region " Constructor "

    Public Sub New()

    End Sub

    Public Sub New(t1 As TemperatureData, t2 As TemperatureData, dateTime As Date)

        Me.T1 = t1
        Me.T2 = t2
        Me.DateTime = dateTime

    End Sub

    Public Sub New(t1value As Double, t1type As Thermocouple,
                   t2value As Double, t2type As Thermocouple, dateTime As Date)

        Me.New(New TemperatureValue(t1value), t1type,
               New TemperatureValue(t2value), t2type, dateTime)

    End Sub

    Public Sub New(t1value As TemperatureValue, t1type As Thermocouple,
                   t2value As TemperatureValue, t2type As Thermocouple, dateTime As Date)

        Me.New(New TemperatureData(t1value, t1type),
               New TemperatureData(t2value, t2type), dateTime)

    End Sub


    Public Sub New(t1 As TemperatureData, t2 As TemperatureData, timeStamp As TimeStamp)

        Me.T1 = t1
        Me.T2 = t2
        Me.TimeStamp = timeStamp

    End Sub

    Public Sub New(t1value As Double, t1type As Thermocouple,
                   t2value As Double, t2type As Thermocouple, timeStamp As TimeStamp)

        Me.New(New TemperatureValue(t1value), t1type,
               New TemperatureValue(t2value), t2type, timeStamp)

    End Sub

    Public Sub New(t1value As TemperatureValue, t1type As Thermocouple,
                   t2value As TemperatureValue, t2type As Thermocouple, timeStamp As TimeStamp)

        Me.New(New TemperatureData(t1value, t1type),
               New TemperatureData(t2value, t2type), timeStamp)

    End Sub


    Public Sub New(t1 As TemperatureData, t2 As TemperatureData, timeStamp As UInt32)

        Me.T1 = t1
        Me.T2 = t2
        Me.TimeStamp = New TimeStamp(timeStamp)

    End Sub

    Public Sub New(t1value As Double, t1type As Thermocouple,
                   t2value As Double, t2type As Thermocouple, timeStamp As UInt32)

        Me.New(New TemperatureValue(t1value), t1type,
               New TemperatureValue(t2value), t2type, timeStamp)

    End Sub

    Public Sub New(t1value As TemperatureValue, t1type As Thermocouple,
                   t2value As TemperatureValue, t2type As Thermocouple, timeStamp As UInt32)

        Me.New(New TemperatureData(t1value, t1type),
               New TemperatureData(t2value, t2type), timeStamp)

    End Sub

#End Region

#Region " DataFileOperation "

    ''' <summary>
    ''' Returns Nothing at end of stream. A malformed line throws instead: a wrong field count gives
    ''' OverflowException, and CDate or the temperature parsing throw their own errors.
    ''' </summary>
    Public Shared Function Read(r As System.IO.StreamReader) As MeasuredDataset

        Try


            'Get a line and trim the space()...
            Dim Line As String

            ' Lines that are empty or all whitespace are skipped, so blank lines between records
            ' are allowed.
            Do

                Line = r.ReadLine
                If Line Is Nothing Then Return Nothing
                Line = Line.Trim


            Loop While Line = ""

            ' For example, "x,12.5,K" splits into 3 fields and "x,12.5,K,20.1,J" into 5; any other
            ' count is rejected.
            Dim buf() As String = Line.Split(","c)

            'Convert the line to memberList...
            If buf.Length <> FileMember.TotalMemberBySingleInput AndAlso buf.Length <> FileMember.TotalMemberByDualInput Then Throw New OverflowException


            ' CDate parses with the current culture, the same culture Write used for its short
            ' date and HH:mm:ss text.
            Dim t1dateTime As Date = CDate(buf(MeasuredDataset.FileMember.DateTime))
            Dim t1value As TemperatureValue = TemperatureValue.Get(TemperatureValue.Properties.Get(buf(MeasuredDataset.FileMember.T1Value)))
            Dim t1type As Thermocouple = GetThermocoupleType(buf(MeasuredDataset.FileMember.T1Type))

            Dim t2value As TemperatureValue
            Dim t2type As Thermocouple

            ' For a 3-field line, T2 gets a useless value and t2type keeps its default of 0.
            If buf.Length = FileMember.TotalMemberBySingleInput Then
                t2value = TemperatureValue.Get(TemperatureValue.Properties.GetUseless())
            Else
                t2value = TemperatureValue.Get(TemperatureValue.Properties.Get(buf(MeasuredDataset.FileMember.T2Value)))
                t2type = GetThermocoupleType(buf(MeasuredDataset.FileMember.T2Type))
            End If

            Return New MeasuredDataset(t1value, t1type, t2value, t2type, t1dateTime)


        Catch ex As Exception
            ' Exceptions are rethrown unchanged, with their original stack trace.
            Throw

        End Try

    End Function

    ''' <summary>
    ''' w must be a StreamWriter or the cast throws InvalidCastException. An unknown thermocouple
    ''' type throws IndexOutOfRangeException through the text table.
    ''' </summary>
    Public Sub Write(w As Object) Implements IDataset.Write

        Try

            ' A useless T2 selects the 3-field form that Read maps back to a useless T2.
            If T2.Useless Then

                DirectCast(w, System.IO.StreamWriter).WriteLine("{0:d} {0:HH:mm:ss}" &
                                                         ",{1}" &
                                                         ",{2}",
                                                         DateTime,
                                                         T1.Value.ToString(Temperature.TemperatureUnit.All),
                                                         ThermocoupleTypeText(T1.Type))


            Else

                DirectCast(w, System.IO.StreamWriter).WriteLine("{0:d} {0:HH:mm:ss}" &
                                                         ",{1}" &
                                                         ",{2}" &
                                                         ",{3}" &
                                                         ",{4}",
                                                         DateTime,
                                                         T1.Value.ToString(Temperature.TemperatureUnit.All),
                                                         ThermocoupleTypeText(T1.Type),
                                                         T2.Value.ToString(Temperature.TemperatureUnit.All),
                                                         ThermocoupleTypeText(T2.Type))

            End If


        Catch ex As Exception
            Throw

        End Try

    End Sub

#End Region

#Region " Protocol "

    ''' <summary>
    ''' Record layout: bytes 0 to 3 hold the time stamp, 4 and 5 hold T1, 6 and 7 hold T2, and byte
    ''' 8 packs both thermocouple types, 9 bytes in all.
    ''' </summary>
    Private Const ProtocolLEN_T1 As Integer = 2
    Private Const ProtocolLEN_T2 As Integer = 2
    Private Const ProtocolLEN_EXTRA As Integer = 1
    Public Const ProtocolLength As Integer = 9
    Public Const ProtocolLowestIndex As Integer = 1

    Private Const ProtocolIndex_TS As Integer = 0
    Private Const ProtocolIndex_T1 As Integer = 4
    Private Const ProtocolIndex_T2 As Integer = 6
    Private Const ProtocolIndex_EXTRA As Integer = 8

    Private Const StartBIT_EXTRA_T1 As Integer = 0
    Private Const BitCOUNT_EXTRA_T1 As Integer = 4

    Private Const StartBIT_EXTRA_T2 As Integer = 4
    Private Const BitCOUNT_EXTRA_T2 As Integer = 4


    Public Shared Function ToProtocol(value As MeasuredDataset) As Byte()

        Try

            Dim ret(0 To ProtocolLength - 1) As Byte

            ' The stamp bytes come from BitConverter in host order, while the temperatures below
            ' are split by hand, low byte first.
            BitConverter.GetBytes(TimeStamp.FromDate(value.DateTime)).CopyTo(ret, ProtocolIndex_TS)

            Dim t1value As Integer = value.T1.Value.ToProtocol
            Dim t2value As Integer = value.T2.Value.ToProtocol

            ' Masking keeps two's complement, so a protocol value of -10 becomes F6 FF, and
            ' ToInt16 reads it back as -10.
            ret(ProtocolIndex_T1 + 0) = CByte(t1value And &HFF)
            ret(ProtocolIndex_T1 + 1) = CByte(t1value >> 8 And &HFF)

            ret(ProtocolIndex_T2 + 0) = CByte(t2value And &HFF)
            ret(ProtocolIndex_T2 + 1) = CByte(t2value >> 8 And &HFF)

            ' T1's type fills bits 0 to 3 and T2's bits 4 to 7, so J (1) and T (2) give &H21. A T2
            ' type of 16 or more makes CByte throw OverflowException.
            ret(ProtocolIndex_EXTRA) = CByte(value.T1.Type << StartBIT_EXTRA_T1 Or
                                             value.T2.Type << StartBIT_EXTRA_T2)

            Return ret

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Function ToProtocol() As Byte()

        Try

            Return ToProtocol(Me)

        Catch ex As Exception
            Throw

        End Try

    End Function


    ''' <summary>
    ''' index is where the record starts inside a larger buffer, so the record at index 9 has T1 at
    ''' bytes 13 and 14. The buffer needs index + 9 bytes, or BitConverter throws.
    ''' </summary>
    Public Shared Function FromProtocol(protocolBytes() As Byte, index As Integer) As MeasuredDataset

        Try

            Dim t1value As New TemperatureValue(TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, ProtocolIndex_T1 + index)))
            Dim t2value As New TemperatureValue(TemperatureValue.FromProtocol(BitConverter.ToInt16(protocolBytes, ProtocolIndex_T2 + index)))
            Dim stamp As UInt32 = BitConverter.ToUInt32(protocolBytes, ProtocolIndex_TS + index)

            Dim extra As Integer = protocolBytes(ProtocolIndex_EXTRA + index)

            ' These start and count pairs mirror the shifts used when packing byte 8 in
            ' ToProtocol.
            Dim t1type As Integer = Bitwise.ExtractBitsRL(extra, StartBIT_EXTRA_T1, BitCOUNT_EXTRA_T1)
            Dim t2type As Integer = Bitwise.ExtractBitsRL(extra, StartBIT_EXTRA_T2, BitCOUNT_EXTRA_T2)

            Return New MeasuredDataset(New TemperatureData(t1value, CType(t1type, Thermocouple)),
                                       New TemperatureData(t2value, CType(t2type, Thermocouple)),
                                       stamp)

        Catch ex As Exception
            Throw

        End Try

    End Function

#End Region

#Region " Sort "

    ''' <summary>
    ''' Ordering uses only the date, so records with equal times compare as 0 even if their
    ''' temperatures differ. Any instance sorts after Nothing.
    ''' </summary>
    Public Function CompareTo(other As MeasuredDataset) As Integer Implements IComparable(Of MeasuredDataset).CompareTo

        If other Is Nothing Then Return 1

        Return DateTime.CompareTo(other.DateTime)

    End Function

#End Region

End Class

End Namespace
