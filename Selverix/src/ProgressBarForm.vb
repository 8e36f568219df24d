''' <summary>
''' A progress dialog showing a percentage bar and a running hh:mm:ss clock. InitProgressBar sets
''' the title and message, zeroes the bar and calls StartProgress, which restarts the stopwatch and
''' the ElapsedTimer whose ticks refresh the clock label. Any close, including Cancel, runs
''' StopProgress, which halts both.
''' </summary>
Public Class ProgressBarForm

    ''' <summary>
    ''' Nothing before StartProgress and after StopProgress.
    ''' </summary>
    Private objElapsedTime As Stopwatch

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub ProgressBarForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        StopProgress()
    End Sub

    Private Sub ElapsedTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElapsedTimer.Tick
        ShowElapsedTime(objElapsedTime.Elapsed)
    End Sub

    Public Sub StartProgress()
        ElapsedTimer.Stop()
        objElapsedTime = Stopwatch.StartNew
        ElapsedTimer.Start()
        ShowElapsedTime(New TimeSpan)
    End Sub

    Public Sub StopProgress()
        ElapsedTimer.Stop()

        ' Lets StopProgress run again, for example when called directly and then once more on
        ' close.
        If objElapsedTime IsNot Nothing Then
            objElapsedTime.Stop()
            objElapsedTime = Nothing
        End If
    End Sub

    Public Sub ShowProgressBar(ByVal intPercentage As Integer)
        PercentageLabel.Text = intPercentage & "%"
        ' A value outside the bar's Minimum to Maximum range throws ArgumentOutOfRangeException.
        WorkingProgressBar.Value = intPercentage
    End Sub

    Public Sub ShowProgressBar(ByVal Now As Long, ByVal Max As Long)
        ' Integer division truncates, so Now=1 and Max=3 gives 33; a Max of zero throws
        ' DivideByZeroException.
        Dim intPercentage As Integer = Now * 100 \ Max
        ShowProgressBar(intPercentage)
    End Sub

    Private Sub ShowElapsedTime(ByVal objTime As TimeSpan)
        ' Hours wraps at 24, so 25 hours shows as 01:00:00.
        ElapsedTime_ValueLabel.Text = String.Format("{0:00}:{1:00}:{2:00}", objTime.Hours, objTime.Minutes, objTime.Seconds)
    End Sub

    Public Sub InitProgressBar(Optional ByRef strTitle As String = Nothing, Optional ByRef strMessage As String = Nothing)
        Me.Text = strTitle
        MessageLabel.Text = strMessage
        ShowProgressBar(0)
        StartProgress()
    End Sub

End Class
