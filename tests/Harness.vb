Imports System.Reflection
Imports System.Threading
Imports MeterStandIn
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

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

    ''' <summary>count two-probe records a minute apart, T1 rising by 1.5 °C.</summary>
    Public Function Records(ByVal count As Integer) As List(Of MeasuredDataset)
        Return Enumerable.Range(0, count).Select(Function(i) New MeasuredDataset(20 + i * 1.5, Thermocouple.K, 30 - i, Thermocouple.J, #1/2/2024 10:00:00 AM#.AddMinutes(i))).ToList()
    End Function

    ''' <summary>
    ''' The program's My.Settings, each setting assigned once as MyApplication.OnStartup does, so
    ''' that a save under Mono keeps every value.
    ''' </summary>
    Public Function ProgramSettings() As Configuration.ApplicationSettingsBase
        Dim settings = DirectCast(GetType(MainForm).Assembly.GetType("Selverix.Devices.Measurements.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        For Each setting As Configuration.SettingsProperty In settings.Properties
            settings(setting.Name) = settings(setting.Name)
        Next
        Return settings
    End Function

    ''' <summary>
    ''' Starts a meter stand-in holding records, points the program's port setting at it, and runs
    ''' body on a forms thread with the program's main window (My.Forms.MainForm) shown and
    ''' connected; the window is closed afterwards. lines collects what the stand-in says;
    ''' prepare sees the window before it is shown.
    ''' </summary>
    Public Sub WithMainWindow(ByVal records As IEnumerable(Of MeasuredDataset), ByVal body As Action(Of MainForm, StandInMeter, List(Of String)), Optional ByVal prepare As Action(Of MainForm) = Nothing)
        Dim comName As String = Nothing, lines As New List(Of String)
        Dim meter = StartMeter(records, comName)
        meter.Output = Sub(line)
                           SyncLock lines
                               lines.Add(line)
                           End SyncLock
                       End Sub
        Dim settings = ProgramSettings()
        settings("AutoPort") = False
        settings("PortName") = comName
        Try
            OnFormsThread(Sub()
                              ' The program makes one main window per run, and closing it disposes the LCD
                              ' symbols made by MainForm's Shared constructor: each window here starts from
                              ' new ones, as a new run would.
                              GetType(MainForm).TypeInitializer.Invoke(Nothing, Nothing)
                              Dim forms = GetType(MainForm).Assembly.GetType("Selverix.Devices.Measurements.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
                              Dim main = DirectCast(forms.GetType().GetProperty("MainForm").GetValue(forms), MainForm)
                              prepare?.Invoke(main)
                              main.Show()
                              Try
                                  Assert.True(PumpUntil(Function() Item(main, "PortStatusToolStripStatusLabel").Text = comName), "the window did not connect to the meter")
                                  body(main, meter, lines)
                              Finally
                                  main.Close()
                              End Try
                          End Sub, 60000)
        Finally
            meter.Dispose()
            Environment.SetEnvironmentVariable(comName, Nothing)
        End Try
    End Sub

    ''' <summary>Whether the stand-in said a line holding text.</summary>
    Public Function Said(ByVal lines As List(Of String), ByVal text As String) As Boolean
        SyncLock lines
            Return lines.Any(Function(line) line.Contains(text))
        End SyncLock
    End Function

    Private Iterator Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In Descendants(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>The control of that name in a window.</summary>
    Public Function Find(Of T As Control)(ByVal window As Control, ByVal name As String) As T
        Return DirectCast(window.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>The tool strip, menu or status bar item of that name in a window.</summary>
    Public Function Item(ByVal window As Control, ByVal name As String) As ToolStripItem
        Return Descendants(window).OfType(Of ToolStrip)().SelectMany(Function(strip) strip.Items.Find(name, True)).First()
    End Function

    ''' <summary>Calls a control's protected On... method, as the user's action would.</summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>A field that the code keeps to itself; owner is the instance, or the type of a Shared field.</summary>
    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim type = If(TypeOf owner Is Type, DirectCast(owner, Type), owner.GetType())
        Return type.GetField(name, BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(If(TypeOf owner Is Type, Nothing, owner))
    End Function

    ''' <summary>The lines a plot shows, in the order added, as OLE dates and values.</summary>
    Public Function Plotted(ByVal plot As Ixbetra.Plots.Plot) As List(Of (Xs As Double(), Ys As Double()))
        Return DirectCast(Field(plot.PlotSurface, "plots"), IEnumerable).Cast(Of Object)().Select(
            Function(entry)
                Dim line = Field(entry, "Item1")
                Return (DirectCast(Field(line, "Xs"), Double()), DirectCast(Field(line, "Ys"), Double()))
            End Function).ToList()
    End Function

    ''' <summary>Whether a modal window is Mono's open or save file dialog.</summary>
    Public Function IsFileDialog(ByVal window As Form) As Boolean
        Return window.GetType().Name = "DialogForm"
    End Function

    ''' <summary>Types path into Mono's open or save file dialog and presses its Open or Save button.</summary>
    Public Sub AnswerFileDialog(ByVal dialog As Form, ByVal path As String)
        Dim controls = Descendants(dialog).ToList()
        controls.OfType(Of ComboBox)().First(Function(box) box.GetType() Is GetType(ComboBox) AndAlso box.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        controls.OfType(Of Button)().First(Function(button) button.Text = "Open" OrElse button.Text = "Save").PerformClick()
    End Sub
End Module

''' <summary>
''' Watches the modal windows of the forms thread it is made on: every 100 ms it answers those
''' that pick chooses (closing them unless answer is given), and once the deadline passes it closes
''' every modal one, marking Expired, so a dialog that never ends fails its test instead of hanging
''' the run.
''' </summary>
Public Class ModalWatch : Implements IDisposable
    Private WithEvents Timer As New Windows.Forms.Timer With {.Interval = 100}
    Private ReadOnly Deadline As Date, Pick As Func(Of Form, Boolean), Answer As Action(Of Form)
    Public Expired As Boolean
    ''' <summary>The picked forms, answered before the deadline.</summary>
    Public ReadOnly Picked As New List(Of Form)

    Public Sub New(ByVal timeoutMs As Integer, Optional ByVal pick As Func(Of Form, Boolean) = Nothing, Optional ByVal answer As Action(Of Form) = Nothing)
        Deadline = Date.Now.AddMilliseconds(timeoutMs)
        Me.Pick = If(pick, Function(f) False)
        Me.Answer = If(answer, Sub(f) f.Close())
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        Expired = Expired OrElse Date.Now > Deadline
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            If Expired Then
                form.Close()
            ElseIf Not Picked.Contains(form) AndAlso Pick(form) Then
                Picked.Add(form)
                Answer(form)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class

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
