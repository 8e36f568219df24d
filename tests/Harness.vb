Imports System.Threading
Imports MeterStandIn

''' <summary>
''' The protocol's receiver and request queue use Windows Forms timers, and the ComPort stand-in
''' posts its events to the opening thread's context: tests run their exchange on a thread with a
''' WindowsFormsSynchronizationContext and pump it, every wait bounded.
''' </summary>
Public Module Harness
    ''' <summary>Runs body on a forms thread; its exception, if any, is thrown here.</summary>
    Public Sub OnFormsThread(ByVal body As Action, Optional ByVal timeoutMs As Integer = 30000)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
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
