' Plots temperature readings from one probe or two as lines on an NPlot surface. A chart can be
' drawn from a list of datasets given by the caller, or built in real time from a device
' protocol's now-measurement event. In real time the event handler only keeps the latest useful
' reading and stamps it with the local time. The timer tick then moves that reading into the list,
' slides the time window and redraws. BeginRealTimeGraph must run before the timer or
' RedrawRealTimeGraph can work on the list, and closing the form stops the timer and detaches the
' handler.
Imports Selverix.Devices
Imports Selverix.Devices.Measurements.Temperature
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Communication.Responses

Partial Public Class MeasurementsGraphForm

#Region " Properties and Private Properties "
    ''' <summary>
    ''' Decides whether the T2 series and the legend are drawn. With the default, Dual, both probes
    ''' are plotted.
    ''' </summary>
    Private _MeterInput As DeviceInput = DeviceInput.Dual
    ''' <summary>
    ''' Setting this does not redraw anything; DrawChart reads it again on each call, so a change
    ''' shows on the next draw or tick.
    ''' </summary>
    Public Property MeterInput() As DeviceInput
        Get
            Return _MeterInput
        End Get
        Set(ByVal value As DeviceInput)
            _MeterInput = value
        End Set
    End Property

    ''' <summary>
    ''' These hold the time range of the last DrawChart call, so RedrawRealTimeGraph can redraw
    ''' without moving the window.
    ''' </summary>
    Private Property ChartMinDateTime() As Date
    Private Property ChartMaxDateTime() As Date
#End Region

#Region "Form events"
    ''' <summary>
    ''' The timer is stopped first so no tick draws on the closing form, then the handler is removed
    ''' so the protocol's event stops calling into it.
    ''' </summary>
    Private Sub MeasurementsGraphForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RealtimeGraphTimer.Stop()
        RemoveHandlerFromProtocol()
    End Sub

    Private Sub MeasurementsGraphForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        MeasurementsPlot.PlotSurface.TicksIndependentOfPhysicalExtent = True
        MeasurementsPlot.PlotSurface.TicksInsideOriginalWorld = True

        ' Zooming is bounded between 1 and 1000 times, and a selection must span at least 5 pixels
        ' on each axis before it counts.
        MeasurementsPlot.PlotSurface.LargestAllowedZoomInRatio = 1000
        MeasurementsPlot.PlotSurface.SmallestAllowedZoomOutRatio = 1
        MeasurementsPlot.PlotSurface.xAxisMinimumPixelDistanceForSelect = 5
        MeasurementsPlot.PlotSurface.yAxisMinimumPixelDistanceForSelect = 5

        MeasurementsPlot.PlotSurface.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

        MeasurementsPlot.PlotSurface.ShowCoordinates = False
    End Sub
#End Region

#Region "Translations"
    ''' <summary>
    ''' Turning zoom off leaves the cursor as it was; only enabling a mode sets its cursor.
    ''' </summary>
    Private WriteOnly Property Zoom() As Boolean
        Set(ByVal Value As Boolean)
            MeasurementsPlot.ZoomBySelection = Value

            If Value Then
                MeasurementsPlot.PlotSurface.plotCursor = NPlot.CursorType.ZoomCross
            End If
        End Set
    End Property


    Private WriteOnly Property Drag() As Boolean
        Set(ByVal Value As Boolean)
            MeasurementsPlot.Dragable = Value
            MeasurementsPlot.ZoomByDrag = Value

            If Value Then
                MeasurementsPlot.PlotSurface.plotCursor = NPlot.CursorType.Hand
            End If
        End Set
    End Property

    ''' <summary>
    ''' Acts only when the drag button is checked: drag goes on, zoom goes off and the zoom button
    ''' is unchecked. That raises the zoom button's CheckedChanged, whose update does nothing
    ''' because the button is now unchecked.
    ''' </summary>
    Private Sub UpdateDragToolStripButton()
        If DragToolStripButton.Checked Then
            Drag = True
            Zoom = False
            ZoomToolStripButton.Checked = False
        End If
    End Sub

    Private Sub UpdateZoomToolStripButton()
        If ZoomToolStripButton.Checked Then
            Zoom = True
            Drag = False
            DragToolStripButton.Checked = False
        End If
    End Sub

    Private Sub DragToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DragToolStripButton.CheckedChanged
        UpdateDragToolStripButton()
    End Sub

    Private Sub ZoomToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripButton.CheckedChanged
        UpdateZoomToolStripButton()
    End Sub

#End Region

#Region "Drawing chart"
    ''' <summary>
    ''' Splits the datasets into parallel arrays of times and T1 values, and of T2 values in Dual
    ''' mode, with each value converted to the unit in My.Settings.Unit. Outside Dual mode the T2
    ''' array stays all zeros and is not plotted. An empty list gives zero-length arrays and an
    ''' empty chart.
    ''' </summary>
    Public Sub DrawChart(ByVal datasets As List(Of MeasuredDataset), ByVal minMeasurementScale As Object, ByVal maxMeasurementScale As Object, ByVal minDateTime As Object, ByVal maxDateTime As Object, ByVal t1color As Color, ByVal t2color As Color)
        Dim ts(datasets.Count - 1) As Date
        Dim t1s(datasets.Count - 1) As Double
        Dim t2s(datasets.Count - 1) As Double

        For i As Integer = 0 To datasets.Count - 1
            ts(i) = datasets(i).DateTime
            t1s(i) = datasets(i).T1.Value.Value(My.Settings.Unit)
            If MeterInput = DeviceInput.Dual Then
                t2s(i) = datasets(i).T2.Value.Value(My.Settings.Unit)
            End If
        Next

        DrawChart(t1s, t2s, ts, minMeasurementScale, maxMeasurementScale, minDateTime, maxDateTime, t1color, t2color)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole plot on each call: it clears the surface, then adds the lines, the legend
    ''' in Dual mode and the axis label again. The realtime timer calls it on every tick. The scale
    ''' and time bounds are Objects, so My.Settings values and dates can be passed as they are.
    ''' </summary>
    Public Sub DrawChart(ByVal t1 As Double(), ByVal t2 As Double(), ByVal dateTime As Date(), ByVal minMeasurementScale As Object, ByVal maxMeasurementScale As Object, ByVal minDateTime As Object, ByVal maxDateTime As Object, ByVal t1Color As Color, ByVal t2color As Color)
        ' minDateTime and maxDateTime must convert to Date, and the stored range is what
        ' RedrawRealTimeGraph reuses.
        ChartMinDateTime = CDate(minDateTime)
        ChartMaxDateTime = CDate(maxDateTime)

        MeasurementsPlot.PlotSurface.Clear()

        MeasurementsPlot.PlotSurface.PlotBackColor = My.Settings.GraphBackColor

        ' Applies the checked toolbar mode to the plot again on every redraw.
        UpdateDragToolStripButton()
        UpdateZoomToolStripButton()

        MeasurementsPlot.PlotSurface.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

        ' A legend only makes sense with two lines, so it is built only in Dual mode and placed in
        ' one row above the top-left corner of the plot.
        If MeterInput = DeviceInput.Dual Then
            MeasurementsPlot.PlotSurface.Legend = New NPlot.Legend
            MeasurementsPlot.PlotSurface.Legend.AttachTo(NPlot.XAxisPosition.Top, NPlot.YAxisPosition.Left)
            MeasurementsPlot.PlotSurface.Legend.HorizontalEdgePlacement = NPlot.Legend.Placement.Outside
            MeasurementsPlot.PlotSurface.Legend.VerticalEdgePlacement = NPlot.Legend.Placement.Inside
            MeasurementsPlot.PlotSurface.Legend.NumberItemsVertically = 1
            MeasurementsPlot.PlotSurface.Legend.YOffset = -10
        End If

        Dim t1plot As New NPlot.Plots.LinePlot(t1, dateTime)

        If MeterInput = DeviceInput.Dual Then
            t1plot.Label = "T1"
        End If

        t1plot.Color = t1Color
        t1plot.Pen.Width = 1

        ' T1 and T2 are added against the same bottom and left axes with the same bounds, so both
        ' lines share one time scale and one temperature scale.
        MeasurementsPlot.PlotSurface.Add(t1plot, NPlot.XAxisPosition.Bottom, NPlot.YAxisPosition.Left, True, True, minDateTime, maxDateTime, minMeasurementScale, maxMeasurementScale, 0)
        If MeterInput = DeviceInput.Dual Then
            Dim t2plot As New NPlot.Plots.LinePlot(t2, dateTime)

            t2plot.Label = "T2"
            t2plot.Color = t2color
            t2plot.Pen.Width = 1
            MeasurementsPlot.PlotSurface.Add(t2plot, NPlot.XAxisPosition.Bottom, NPlot.YAxisPosition.Left, True, True, minDateTime, maxDateTime, minMeasurementScale, maxMeasurementScale, 0)
        End If

        ' The axis label uses the same My.Settings.Unit that converted the values, so the label
        ' and the numbers agree.
        MeasurementsPlot.PlotSurface.YAxis1(0).Label = String.Format("Temperature ({0})", TemperatureValue.UnitText(My.Settings.Unit))

        MeasurementsPlot.PlotSurface.Refresh()
    End Sub
#End Region

#Region "Realtime graph"
    ''' <summary>
    ''' RealtimeMeasurements is the list that gets drawn. NewRealtimeMeasurement holds the reading
    ''' waiting for the next tick, and LastValidMeasurement is the reading added last.
    ''' </summary>
    Private RealtimeMeasurements As List(Of Selverix.Devices.Measurements.MeasuredDataset)
    Private NewRealtimeMeasurement As MeasuredDataset
    Private LastValidMeasurement As MeasuredDataset

    ''' <summary>
    ''' The protocol is kept so its handler can be removed later from this same object.
    ''' </summary>
    Private DeviceProtocol As Selverix.Devices.Communication.Protocol

    Public Sub BeginRealTimeGraph(ByVal protocol As Selverix.Devices.Communication.Protocol)
        ' The handler comes off the previous protocol before another takes its place.
        RemoveHandlerFromProtocol()
        DeviceProtocol = protocol

        ' The parameterless overload resets the list and attaches the handler to the protocol just
        ' stored.
        BeginRealTimeGraph()
    End Sub

    ''' <summary>
    ''' The timer is stopped so no tick touches the old list while it is replaced. The first window
    ''' runs from now to width − 1 seconds later; with a width of 60 that is 0 to 59 s. The first
    ''' tick then sets the full 60 s.
    ''' </summary>
    Public Sub BeginRealTimeGraph()
        RealtimeGraphTimer.Stop()

        RealtimeMeasurements = New List(Of MeasuredDataset)
        NewRealtimeMeasurement = New MeasuredDataset
        LastValidMeasurement = New MeasuredDataset

        Dim currentDateTime As Date
        currentDateTime = Now
        Dim lastDateTime As Date = DateAdd(DateInterval.Second, My.Settings.RealtimeGraphTimeWidth - 1, currentDateTime)

        DrawChart(RealtimeMeasurements, My.Settings.RealtimeGraphYScaleMin, My.Settings.RealtimeGraphYScaleMax, currentDateTime, lastDateTime, My.Settings.T1GraphColor, My.Settings.T2GraphColor)

        ' Attaching happens after the empty chart is drawn, so a reading cannot arrive before the
        ' list exists.
        AddHandlerToProtocol()

        RealtimeGraphTimer.Start()
    End Sub

    ''' <summary>
    ''' Needs BeginRealTimeGraph to have run first; otherwise RealtimeMeasurements is Nothing and
    ''' DrawChart fails on datasets.Count. It picks up changed settings without waiting for a tick.
    ''' </summary>
    Public Sub RedrawRealTimeGraph()
        DrawChart(RealtimeMeasurements, My.Settings.RealtimeGraphYScaleMin, My.Settings.RealtimeGraphYScaleMax, ChartMinDateTime, ChartMaxDateTime, My.Settings.T1GraphColor, My.Settings.T2GraphColor)
    End Sub

    Private Sub AddHandlerToProtocol()
        ' Removing first means repeated calls never attach the handler twice; in VB, RemoveHandler
        ' on a handler that is not attached does nothing.
        RemoveHandlerFromProtocol()

        If Not DeviceProtocol Is Nothing Then AddHandler DeviceProtocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        If Not DeviceProtocol Is Nothing Then RemoveHandler DeviceProtocol.ResponseNowMeasurement, AddressOf Protocol_ResponseNowMeasurement
    End Sub

    ''' <summary>
    ''' The response must be a NowMeasurementResponse or the cast throws. The handler works on a
    ''' clone of the dataset rather than on the response's own. A reading is kept only while the
    ''' timer runs, and a newer one before the next tick replaces it. The time stamp is the local
    ''' arrival time.
    ''' </summary>
    Private Sub Protocol_ResponseNowMeasurement(ByVal sender As Object, ByVal e As ResponseEventArgs)
        With CType(e.Response, NowMeasurementResponse)
            Dim newMeasurement As MeasuredDataset
            newMeasurement = CType(.NowDataset.Clone, MeasuredDataset)

            If newMeasurement.Useful AndAlso RealtimeGraphTimer.Enabled Then
                Me.NewRealtimeMeasurement = newMeasurement
                Me.NewRealtimeMeasurement.DateTime = Now
            End If
        End With
    End Sub

    ''' <summary>
    ''' A pending reading stamped later than now means the clock went back: the history is dropped
    ''' and the reading is discarded. A reading older than the last one added also clears the list
    ''' before it is appended. After that the time window is chosen and the chart is redrawn.
    ''' </summary>
    Private Sub RealtimeGraphTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RealtimeGraphTimer.Tick
        If NewRealtimeMeasurement.Useful Then
            If Now < NewRealtimeMeasurement.DateTime Then
                RealtimeMeasurements.Clear()
                LastValidMeasurement.ToUseless()
            Else
                If LastValidMeasurement.Useful AndAlso NewRealtimeMeasurement.DateTime < LastValidMeasurement.DateTime Then
                    LastValidMeasurement = NewRealtimeMeasurement
                    RealtimeMeasurements.Clear()
                End If

                RealtimeMeasurements.Add(NewRealtimeMeasurement)
                LastValidMeasurement = NewRealtimeMeasurement
            End If

            NewRealtimeMeasurement = New MeasuredDataset
        End If

        Dim firstDateTime As Date
        Dim lastDateTime As Date

        ' With no samples the window starts now, and while the oldest sample is younger than the
        ' width the window starts at that sample.
        If Me.RealtimeMeasurements.Count = 0 Then
            firstDateTime = Now
            lastDateTime = DateAdd(DateInterval.Second, My.Settings.RealtimeGraphTimeWidth, firstDateTime)
        ElseIf DateDiff(DateInterval.Second, RealtimeMeasurements(0).DateTime, Now) < My.Settings.RealtimeGraphTimeWidth Then
            firstDateTime = RealtimeMeasurements(0).DateTime
            lastDateTime = DateAdd(DateInterval.Second, My.Settings.RealtimeGraphTimeWidth, firstDateTime)
        Else
            ' Once the data spans the width, the window ends now. Older samples are trimmed but
            ' one sample before the start is kept, so the line reaches the left edge. Example:
            ' samples at 0..70 s, width 60, now 70: the start is 10, FindIndex gives 10, and
            ' removing 9 samples leaves the 9 s sample first. If none qualifies, FindIndex's −1
            ' becomes −2 and nothing is removed.
            lastDateTime = Now
            firstDateTime = DateAdd(DateInterval.Second, -My.Settings.RealtimeGraphTimeWidth, lastDateTime)

            Dim firstIndex As Integer = RealtimeMeasurements.FindIndex(Function(x As MeasuredDataset) x.DateTime >= firstDateTime) - 1
            If firstIndex >= 0 Then RealtimeMeasurements.RemoveRange(0, firstIndex)
        End If

        DrawChart(RealtimeMeasurements, My.Settings.RealtimeGraphYScaleMin, My.Settings.RealtimeGraphYScaleMax, firstDateTime, lastDateTime, My.Settings.T1GraphColor, My.Settings.T2GraphColor)
    End Sub

#End Region

#Region "Print"

    ''' <summary>
    ''' A single document serves preview, setup and print, so printer settings chosen once carry
    ''' over to later prints.
    ''' </summary>
    Private WithEvents GraphPrintDOC As New System.Drawing.Printing.PrintDocument

    Private EverSetUpPrint As Boolean

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Using PrintPreviewDialog As New System.Windows.Forms.PrintPreviewDialog
            With PrintPreviewDialog
                .Document = GraphPrintDOC
                .ShowDialog()
            End With
        End Using
    End Sub

    Private Sub PrintSetupToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripButton.Click
        SetUpPrint()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Short-circuit: the print dialog appears only until it has once been accepted, and
        ' cancelling it aborts this print.
        If EverSetUpPrint OrElse SetUpPrint() Then
            GraphPrintDOC.Print()
        End If
    End Sub

    Private Sub GraphPrintDOC_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GraphPrintDOC.BeginPrint
        ' With the origin at the margins, PrintPage only has to place the plot within the
        ' MarginBounds size.
        GraphPrintDOC.OriginAtMargins = True
    End Sub

    Private Sub GraphPrintDOC_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles GraphPrintDOC.PrintPage
        Dim scale As Double
        Dim scaleX As Double
        Dim scaleY As Double

        ' The larger ratio makes the plot fit both page dimensions while keeping its aspect,
        ' shrinking or enlarging it. Example: an 800×600 plot in 650×900 margins gives a scale of
        ' about 1.23, a size of 650×488 (CInt rounds 487.5 to even) and an offset of (0, 206) that
        ' centres it vertically.
        scaleX = MeasurementsPlot.Width / e.MarginBounds.Width
        scaleY = MeasurementsPlot.Height / e.MarginBounds.Height
        scale = Math.Max(scaleX, scaleY)

        Dim printSize As Size = New Size(CInt(MeasurementsPlot.Width / scale), CInt(MeasurementsPlot.Height / scale))

        Dim printLocation As Point
        printLocation = New Point( _
                  CInt((e.MarginBounds.Width - printSize.Width) / 2), _
                  CInt((e.MarginBounds.Height - printSize.Height) / 2))

        MeasurementsPlot.PlotSurface.Draw(e.Graphics, New Rectangle(printLocation, printSize))
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog is accepted; only then are the settings stored and
    ''' EverSetUpPrint set. A cancel keeps the earlier settings.
    ''' </summary>
    Private Function SetUpPrint() As Boolean
        Dim result As DialogResult
        Using PrintDialog As New System.Windows.Forms.PrintDialog
            With PrintDialog
                .Document = GraphPrintDOC

                If Not GraphPrintDOC.PrinterSettings Is Nothing Then
                    .PrinterSettings = GraphPrintDOC.PrinterSettings
                End If

                result = .ShowDialog

                If result = DialogResult.OK Then
                    EverSetUpPrint = True
                    GraphPrintDOC.PrinterSettings = .PrinterSettings
                End If
            End With
        End Using

        Return (result = DialogResult.OK)
    End Function

#End Region

    Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripButton.Click
        My.Forms.MainForm.ShowOptions(Me)
    End Sub
End Class
