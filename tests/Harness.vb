Imports System.Threading
Imports MeterStandIn

''' <summary>
''' The protocol's receiver and request queue use Windows Forms timers, and the ComPort stand-in
''' posts its events to the opening thread's context: tests run their exchange on a thread with a
''' Windows Forms context (ThreadFormsContext) and pump it, every wait bounded.
''' </summary>
Public Module Harness
    ''' <summary>Runs body on a forms thread; its exception, if any, is thrown here.</summary>
    Public Sub OnFormsThread(ByVal body As Action, Optional ByVal timeoutMs As Integer = 30000)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         SynchronizationContext.SetSynchronizationContext(New ThreadFormsContext())
                                         body()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.IsBackground = True
        worker.Start()
        If Not worker.Join(timeoutMs) Then Throw New TimeoutException("the exchange did not end in time")
        If failure IsNot Nothing Then Throw New Exception("failed on the forms thread", failure)
    End Sub

    ''' <summary>Pumps messages until condition holds or timeoutMs passes; returns the condition.</summary>
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 10000) As Boolean
        Dim clock = Stopwatch.StartNew()
        Do Until condition() OrElse clock.ElapsedMilliseconds > timeoutMs
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return condition()
    End Function

    ''' <summary>Starts a meter stand-in on a free loopback port and names a COM port for it.</summary>
    Public Function StartMeter(ByVal records As IEnumerable(Of Selverix.Devices.Measurements.MeasuredDataset), ByRef comName As String) As StandInMeter
        Dim meter As New StandInMeter(records) With {.Output = Sub(line) Return}
        comName = "COM" & meter.Start(0)
        Environment.SetEnvironmentVariable(comName, meter.Address)
        Return meter
    End Function
End Module

''' <summary>
''' Posts through a control made on the thread that creates this context, as the program's one UI
''' thread does. Mono's WindowsFormsSynchronizationContext posts every instance's work through one
''' control, made on the first thread that used the class, so a later forms thread (another test)
''' would never get its posts.
''' </summary>
Public NotInheritable Class ThreadFormsContext : Inherits SynchronizationContext
    Private ReadOnly Target As New Control()
    Public Sub New()
        ' Mono would otherwise put a WindowsFormsSynchronizationContext back on every new control.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Dim handle = Target.Handle
    End Sub
    Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
        Target.BeginInvoke(d, state)
    End Sub
    Public Overrides Sub Send(ByVal d As SendOrPostCallback, ByVal state As Object)
        Target.Invoke(d, state)
    End Sub
    Public Overrides Function CreateCopy() As SynchronizationContext
        Return Me
    End Function
End Class
