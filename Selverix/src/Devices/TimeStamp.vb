Namespace Devices
    ''' <summary>
    ''' Wraps the meter's 4-byte seconds count; the value with all bits set marks a missing time.
    ''' </summary>
    Public Class TimeStamp
        Public Const ProtocolLEN_TimeStamp As Integer = 4
        ''' <summary>
        ''' Protocol useless timeSatmp which's represented in FFh FFh FFh FFh
        ''' </summary>
        Public Const UselessTimeStampPF As UInt32 = &HFFFFFFFFUI
        ''' <summary>
        ''' October 1, 2000 00:00:00. 
        ''' </summary>
        Private Shared TimeStampStartDate As DateTime = New DateTime(2000, 10, 1)
        Public Sub New(ByVal value As UInt32)
            Me.Value = value
        End Sub

        Private _Value As UInt32
        Public Property Value() As UInt32
            Get
                Return Me._Value
            End Get
            Set(ByVal value As UInt32)
                Me._Value = value
            End Set
        End Property

        Public ReadOnly Property Useless() As Boolean
            Get
                Return TimeStamp.IsUseless(Me.Value)
            End Get
        End Property

        Public ReadOnly Property Useful() As Boolean
            Get
                Return TimeStamp.IsUseful(Me.Value)
            End Get
        End Property

#Region " Shared Functions "
        Public Shared Function IsUseless(ByVal timeStamp As UInt32) As Boolean
            Return timeStamp = UselessTimeStampPF
        End Function

        Public Shared Function IsUseful(ByVal timeStamp As UInt32) As Boolean
            Return Not IsUseless(timeStamp)
        End Function

        ''' <summary>
        ''' Convert timeStamp to Date object. 
        ''' </summary>
        ''' <param name="timeStamp">The timeStamp which its calue is number of seconds from October 1, 2000 00:00:00.</param>
        ''' <returns>The value which has been converted to Date object. </returns>
        ''' <remarks></remarks>
        Public Shared Function ToDate(ByVal timeStamp As UInt32) As System.DateTime
            ' Counts seconds from the start date, with no special case for the useless marker, so
            ' check Useless first. Example: 86400 gives 2 October 2000 00:00. The largest value
            ' lands in 2136. Kind is Unspecified, with no time zone conversion.
            Try
                '' Roll forward the date. 
                Return DateAdd(DateInterval.Second, CDbl(timeStamp), TimeStampStartDate)
            Catch ex As Exception
                Throw
            End Try
        End Function
        Public Function ToDate() As System.DateTime
            Return ToDate(Me.Value)
        End Function

        ''' <summary>
        ''' Convert a Date to TimeStamp. 
        ''' </summary>
        ''' <param name="date">The Date.</param>
        ''' <returns>The timeStamp.</returns>
        ''' <remarks></remarks>
        Public Shared Function FromDate(ByVal [date] As Date) As UInt32
            ' The week arguments do not affect a seconds difference. DateDiff returns a Long, so a
            ' date before the start date gives a negative count that does not fit the UInt32
            ' result. Example: 1 October 2000 01:00 gives 3600.
            Try
                ' count the secons to timeStamp. 
                Return DateDiff( _
                    DateInterval.Second, _
                    TimeStampStartDate, [date], _
                    FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Catch ex As Exception
                Throw
            End Try

        End Function

        Public Shared Function FromUseless() As TimeStamp
            Return New TimeStamp(UselessTimeStampPF)
        End Function
#End Region
    End Class
End Namespace
