Imports System.IO
Imports Selverix.Devices
Imports Selverix.Devices.Measurements
Imports Selverix.Devices.Measurements.Temperature
Imports Xunit

''' <summary>
''' CSV logs: the main window opens one into the list window, which sorts and saves it; logs are
''' read back through the program's own path, MeasurementsReader (003) over 004's TextReader,
''' behind its modal progress form.
''' </summary>
Public Class LogFileTests
    ''' <summary>
    ''' The data-error test expects the one message box it answers during a read to carry this
    ''' caption.
    ''' </summary>
    Private Const Title As String = "Open log"

    ''' <summary>Reads file with MeasurementsReader on a forms thread, as MeasurementsGetter does.</summary>
    Private Shared Function ReadLog(ByVal file As String, ByRef watch As ModalWatch, ByRef dataErrors As Integer) As IList
        ' ByRef parameters cannot be used inside a lambda, so the forms thread fills these locals,
        ' and they are copied out after it has been joined.
        Dim got As IList = Nothing, w As ModalWatch = Nothing, n As Integer
        OnFormsThread(Sub()
                          ' The reader gets a shown form as its owner; Using disposes the reader
                          ' and the owner when the read ends or throws.
                          Using owner As New Form, reader As New MeasurementsReader(owner, file, Title, "Reading...", DeviceStatus.NONE)
                              owner.Show()
                              ' Counts each data error the reader reports; a read with a bad line
                              ' should raise exactly one.
                              AddHandler reader.FileDataError, Sub(s, e) n += 1
                              ' A message box is closed as a user would; the progress form only at the deadline.
                              w = New ModalWatch(15000, Function(f) TypeOf f IsNot Selverix.ProgressBarForm)
                              ' The watch's timer ticks while Read runs, so a message box shown
                              ' during the read gets closed. Disposing the watch stops that timer
                              ' before the thread ends.
                              Using w
                                  got = reader.Read()
                              End Using
                          End Using
                      End Sub)
        ' OnFormsThread has returned by now, so got, w and n hold their final values.
        watch = w : dataErrors = n
        Return got
    End Function

    Private Shared Function WriteLog(ByVal write As Action(Of StreamWriter)) As String
        ' The "N" GUID format gives a unique name without hyphens; each caller deletes the file in
        ' its Finally.
        Dim file = Path.Combine(Path.GetTempPath(), "log-" & Guid.NewGuid().ToString("N") & ".csv")
        Using writer As New StreamWriter(file, False, System.Text.Encoding.Default)
            write(writer)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub TheListOpensSortsByColumnAndSavesTheLog()
        ' T1 out of order, one T2 missing; one and two decimals as the meter gives them.
        Dim records = {New MeasuredDataset(25.3, Thermocouple.K, 30.1, Thermocouple.J, #1/2/2024 10:00:00 AM#),
                       New MeasuredDataset(-40.5, Thermocouple.T, Double.NaN, Thermocouple.K, #1/2/2024 10:01:00 AM#),
                       New MeasuredDataset(310.2, Thermocouple.R, 12.0, Thermocouple.E, #1/2/2024 10:02:00 AM#),
                       New MeasuredDataset(0.4, Thermocouple.N, -5.5, Thermocouple.S, #1/2/2024 10:03:00 AM#)}
        ' Written, listed and read back where the decimal separator is a comma.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' New threads, including the forms thread started by WithMainWindow and ReadLog, take this
        ' culture; both settings are restored in the Finally.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        ' The current thread needs it too, because WriteLog runs here and writes records with
        ' comma decimals.
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Dim file = WriteLog(Sub(w) Array.ForEach(records, Sub(r) r.Write(w)))
        Dim saved = Path.Combine(Path.GetTempPath(), "saved-" & Guid.NewGuid().ToString("N") & ".csv")
        Dim dual = WriteLog(Sub(w) Harness.Records(3).ForEach(Sub(r) r.Write(w)))
        Try
            ' The meter's log is empty, so the list shows only what the files hold.
            WithMainWindow(New MeasuredDataset() {},
                Sub(main, meter, lines)
                    ' The file dialog runs modally inside PerformClick; the watch's timer, ticking
                    ' in that modal loop, types the path and presses Open.
                    Using watch As New ModalWatch(15000, AddressOf IsFileDialog, Sub(f) AnswerFileDialog(f, file))
                        Item(main, "OpenToolStripButton").PerformClick()
                    End Using
                    Dim list = MeasurementsGetter.MeasurementsListForm
                    Dim view = Find(Of ListView)(list, "MeasurementsListView")
                    ' The column is found by its Tag, not its position. Sorting by T1 (25.3,
                    ' -40.5, 310.2, 0.4) ascending gives -40.5, 0.4, 25.3, 310.2, which is records
                    ' 2 4 1 3.
                    Dim t1Column = view.Columns.Cast(Of ColumnHeader)().First(Function(c) CInt(c.Tag) = 2).Index
                    ' The list is virtual, so rows are read by index up to VirtualListSize; each
                    ' row's text is its record number.
                    Dim numbers = Function() String.Join(" ", Enumerable.Range(0, view.VirtualListSize).Select(Function(i) view.Items(i).Text))
                    Assert.Equal("1 2 3 4", numbers())
                    Raise(view, "OnColumnClick", New ColumnClickEventArgs(t1Column))
                    Assert.Equal("2 4 1 3", numbers())
                    ' A second click on the same column reverses the order, giving 3 1 4 2.
                    Raise(view, "OnColumnClick", New ColumnClickEventArgs(t1Column))
                    Assert.Equal("3 1 4 2", numbers())

                    Using watch As New ModalWatch(15000, AddressOf IsFileDialog, Sub(f) AnswerFileDialog(f, saved))
                        Item(list, "SaveToolStripButton").PerformClick()
                    End Using

                    ' A two-probe log opened into the list it shows brings the two-probe columns.
                    Using watch As New ModalWatch(15000, AddressOf IsFileDialog, Sub(f) AnswerFileDialog(f, dual))
                        ' Opening from the list's own button reuses that window instead of making
                        ' a new one.
                        Item(list, "OpenToolStripButton").PerformClick()
                    End Using
                    Assert.Same(list, MeasurementsGetter.MeasurementsListForm)
                    Assert.Equal(6, view.Columns.Count)
                    Assert.Equal("1 2 3", numbers())
                    ' Every column must be at least as wide as its header text needs in the list's
                    ' font.
                    Assert.All(view.Columns.Cast(Of ColumnHeader)(), Sub(c) Assert.True(c.Width >= TextRenderer.MeasureText(c.Text, view.Font).Width, c.Text))
                    ' The order 3 2 1 fits only T2, which falls 30, 29, 28 across
                    ' Harness.Records(3); T1 and the times both rise.
                    Raise(view, "OnColumnClick", New ColumnClickEventArgs(view.Columns.Cast(Of ColumnHeader)().First(Function(c) CInt(c.Tag) = 4).Index))
                    Assert.Equal("3 2 1", numbers())
                    ' The list is closed before WithMainWindow closes the main window.
                    list.Close()
                End Sub)

            Dim watchRead As ModalWatch = Nothing, dataErrors As Integer
            ' The saved file is read back outside the window, through the program's reader.
            Dim got = ReadLog(saved, watchRead, dataErrors)
            Assert.Equal(0, dataErrors)
            Assert.Equal(records.Length, got.Count)
            For i = 0 To records.Length - 1
                Dim want = records(i), have = DirectCast(got(i), MeasuredDataset)
                Assert.Equal(want.DateTime, have.DateTime)
                ' The comparison uses six digits of precision, so it checks that values survive
                ' the comma-decimal write and read.
                Assert.Equal(want.T1.Value.Value, have.T1.Value.Value, 6)
                Assert.Equal(want.T1.Type, have.T1.Type)
                ' The list treats the whole log as single input when one T2 is missing.
                Assert.True(have.T2.Useless)
            Next
        Finally
            ' Nothing clears the default, so threads made by later tests take their usual culture
            ' again.
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = culture
            IO.File.Delete(file)
            IO.File.Delete(saved)
            IO.File.Delete(dual)
        End Try
    End Sub

    <Fact>
    Public Sub ABadLineShowsTheDataErrorAndReadsNothing()
        Dim good As New MeasuredDataset(25.3, Thermocouple.K, 30.1, Thermocouple.J, #1/2/2024 10:00:00 AM#)
        Dim file = WriteLog(Sub(w)
                                good.Write(w)
                                ' The middle line cannot be parsed as a record, while the good
                                ' records around it can.
                                w.WriteLine("not a record")
                                good.Write(w)
                            End Sub)
        Try
            Dim watch As ModalWatch = Nothing, dataErrors As Integer
            Dim got = ReadLog(file, watch, dataErrors)
            ' Only the message box can be picked, since the progress form is excluded. Expired
            ' would mean something was still open when the deadline came.
            Assert.False(watch.Expired, "a dialog was still open at the deadline")
            Assert.Equal(Title, Assert.Single(watch.Picked).Text)
            Assert.Equal(1, dataErrors)
            ' A single bad line makes Read return Nothing, even though two good records surround
            ' it.
            Assert.Null(got)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
