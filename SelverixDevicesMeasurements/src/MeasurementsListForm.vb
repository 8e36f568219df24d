' Shows a list of measured datasets in a virtual ListView, lets the user sort it by column, and
' can save it to a log file or open a graph of it. SetMeasurements picks single- or dual-input
' columns and calls Initialize to build the columns from saved settings. It then pairs each
' dataset with its original index and sorts the pairs, and RetrieveVirtualItem builds each row on
' demand from that sorted list. Sorting in memory is always ascending; descending order comes from
' reading the list from the end, so ListItemSortColumn and ListItemSortOrder must match the column
' headers. Column widths, display order, visibility, window placement and graph settings are kept
' in My.Settings.
Imports Selverix.Utilities
Imports Selverix.Devices

Public Class MeasurementsListForm
    ''' <summary>
    ''' Orders key/dataset pairs by one column: numbers compare as Double, dates through
    ''' DateTime.CompareTo. For temperature columns NaN ranks lowest, even below negative infinity,
    ''' and positive infinity ranks highest. Two NaNs or two like infinities compare equal, and NaN
    ''' against -Infinity gives -1.
    ''' </summary>
    Private Class MeasurementsListItemSorter
        Inherits ListViewItemSorter(Of KeyValuePair(Of Integer, MeasuredDataset))

        Public Sub New()
            MyBase.New()
            Me.SortColumn = 0
        End Sub

        Public Sub New(ByVal column As ListColumn)
            MyBase.New()
            Me.SortColumn = column
        End Sub

        Protected Overrides Function CompareTwoObjects(ByVal x As KeyValuePair(Of Integer, MeasuredDataset), ByVal y As KeyValuePair(Of Integer, MeasuredDataset)) As Integer
            Dim vx, vy As Double

            Select Case SortColumn
                Case ListColumn.Item
                    vx = x.Key
                    vy = y.Key

                Case ListColumn.DateTime
                    Return x.Value.DateTime.CompareTo(y.Value.DateTime)

                Case ListColumn.T1Type
                    vx = x.Value.T1.Type
                    vy = y.Value.T1.Type

                Case ListColumn.T2Type
                    vx = x.Value.T2.Type
                    vy = y.Value.T2.Type

                Case Else

                    ' Only T1Value and T2Value set vx and vy here; for any other column both stay
                    ' 0 and the comparison below returns 0.
                    Select Case SortColumn
                        Case ListColumn.T1Value
                            vx = x.Value.T1.Value.Value
                            vy = y.Value.T1.Value.Value

                        Case ListColumn.T2Value
                            vx = x.Value.T2.Value.Value
                            vy = y.Value.T2.Value.Value
                    End Select

                    If Double.IsNaN(vx) Then
                        If Double.IsNaN(vy) Then
                            Return 0

                        Else
                            Return -1
                        End If

                    Else

                        If Double.IsNaN(vy) Then
                            Return 1

                        ElseIf Double.IsPositiveInfinity(vx) Then
                            If Double.IsPositiveInfinity(vy) Then
                                Return 0

                            Else
                                Return 1
                            End If

                        ElseIf Double.IsPositiveInfinity(vy) Then
                            Return -1

                        ElseIf Double.IsNegativeInfinity(vx) Then
                            If Double.IsNegativeInfinity(vy) Then
                                Return 0

                            Else
                                Return -1
                            End If

                        ElseIf Double.IsNegativeInfinity(vy) Then
                            Return 1

                        End If

                    End If
            End Select

            ' Finite temperatures, the item index and the type columns all end here with a plain
            ' three-way comparison.
            If vx = vy Then
                Return 0
            ElseIf vx < vy Then
                Return -1
            Else
                Return 1
            End If

        End Function

    End Class
    ''' <summary>
    ''' Values index the column-name arrays and ListItemSorters, and are stored in column Tags:
    ''' Item=0, DateTime=1, T1Value=2, T1Type=3, T2Value=4, T2Type=5. The Total members give the
    ''' column counts, 4 for single and 6 for dual input, so TotalMemberBySingleInput shares the
    ''' value 4 with T2Value.
    ''' </summary>
    Private Enum ListColumn
        Item
        DateTime
        T1Value
        T1Type
        FinalMemberBySingleInput = T1Type

        TotalMemberBySingleInput

        T2Value = T1Type + 1
        T2Type
        FinalMemberByDualInput = T2Type

        TotalMemberByDualInput
    End Enum
    ''' <summary>
    ''' Shown ahead of the graph window's title in ViewMeterValueGraph.
    ''' </summary>
    Public Property DataSource As String

    ''' <summary>
    ''' Chooses the single or dual row layout and is passed to the graph; Initialize compares it
    ''' with the requested input to decide whether the columns must be rebuilt.
    ''' </summary>
    Private _MeterInput As DeviceInput = DeviceInput.Dual
    Public Property MeterInput As DeviceInput
        Get
            Return _MeterInput
        End Get
        Set(ByVal value As DeviceInput)
            _MeterInput = value
        End Set
    End Property

#Region "Measurements List"

    ''' <summary>
    ''' Header texts in ListColumn order; the dual layout repeats the temperature and type columns
    ''' with T1 and T2 prefixes.
    ''' </summary>
    Private ListColumnNameBySingleInput() As String = {Selverix.Text.Item, String.Concat(Selverix.Text.Date, "/", Selverix.Text.Time), Selverix.Devices.Text.Temperature, Selverix.Devices.Text.ThermocoupleType}
    Private ListColumnNameByDualInput() As String = {Selverix.Text.Item, String.Concat(Selverix.Text.Date, "/", Selverix.Text.Time), String.Concat("T1 ", Selverix.Devices.Text.Temperature), String.Concat("T1 ", Selverix.Devices.Text.ThermocoupleType), String.Concat("T2 ", Selverix.Devices.Text.Temperature), String.Concat("T2 ", Selverix.Devices.Text.ThermocoupleType)}

    ''' <summary>
    ''' Ascending comparisons indexed by ListColumn value. The index and type entries subtract, the
    ''' others call CompareTo; the index keys are non-negative list positions.
    ''' </summary>
    Private ListItemSorters() As Comparison(Of KeyValuePair(Of Integer, MeasuredDataset)) = {Function(x, y) x.Key - y.Key, Function(x, y) x.Value.DateTime.CompareTo(y.Value.DateTime), Function(x, y) x.Value.T1.Value.Value.CompareTo(y.Value.T1.Value.Value), Function(x, y) x.Value.T1.Type - y.Value.T1.Type, Function(x, y) x.Value.T2.Value.Value.CompareTo(y.Value.T2.Value.Value), Function(x, y) x.Value.T2.Type - y.Value.T2.Type}
    Private ListHelper As DatasetListViewHelper(Of KeyValuePair(Of Integer, MeasuredDataset))

    ''' <summary>
    ''' The datasets as passed in, in their original order; saving and graphing read this list.
    ''' </summary>
    Private Measurements As New List(Of MeasuredDataset)
    ''' <summary>
    ''' Each dataset paired with its position in Measurements; sorting reorders the pairs while the
    ''' keys keep the original item number, shown as Key + 1.
    ''' </summary>
    Private MeasurementsListItems As New List(Of KeyValuePair(Of Integer, MeasuredDataset))

    ''' <summary>
    ''' Current sort state read by RetrieveVirtualItem and ColumnClick; Initialize resets it to Item
    ''' ascending.
    ''' </summary>
    Private ListItemSortColumn As ListColumn = ListColumn.Item
    Private ListItemSortOrder As SortOrder = SortOrder.Ascending

    Private IsInitialized As Boolean = False
    ''' <summary>
    ''' Entry point for new data; it also runs Initialize, so the columns match the data before any
    ''' rows are shown.
    ''' </summary>
    Public Sub SetMeasurements(ByVal datasets As List(Of MeasuredDataset))
        ' Mono sizes a -2 column width by measuring the rows, and an empty virtual list on screen
        ' has none to measure: the list is laid out once, at EndUpdate, when the new rows are in.
        MeasurementsListView.BeginUpdate()
        ' One dataset with an unusable T2 channel switches the whole list to single-input columns,
        ' and every dataset's T2 is then marked unusable so all rows agree.
        If datasets.Any(Function(s) s.T2.Useless) Then

            For Each dataset As MeasuredDataset In datasets
                dataset.T2.ToUseless()
            Next

            Initialize(DeviceInput.[Single])

        Else
            Initialize(DeviceInput.Dual)
        End If

        Measurements = datasets

        ' The key is the dataset's index in the list passed in: the third dataset gets key 2 and
        ' shows as item 3.
        MeasurementsListItems = datasets.Select(Function(dataset, index) New KeyValuePair(Of Integer, MeasuredDataset)(index, dataset)).ToList
        SortMeasurementsList()
        MeasurementsListView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Sorts ascending by the current column only; RetrieveVirtualItem reads descending order out.
    ''' The virtual size is zeroed first so the view asks for no rows while the list is reordered.
    ''' List.Sort is not stable, so rows with equal values may change relative order between sorts.
    ''' </summary>
    Private Sub SortMeasurementsList()
        MeasurementsListView.VirtualListSize = 0
        MeasurementsListView.Update()

        MeasurementsListItems.Sort(ListItemSorters(ListItemSortColumn))

        MeasurementsListView.VirtualListSize = MeasurementsListItems.Count
        MeasurementsListView.Update()
    End Sub
#End Region

    Private Sub MeasurementsListForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        My.Settings.ListFormLocation = Me.Location
        My.Settings.ListFormSize = Me.Size
    End Sub

    ''' <summary>
    ''' Rebuilds the columns only on the first call or when the input kind changes; repeated calls
    ''' with the same input do nothing.
    ''' </summary>
    Public Sub Initialize(ByVal input As DeviceInput)
        If (IsInitialized = False OrElse MeterInput <> input) Then
            MeterInput = input

            Dim names() As String
            ' Holds a ListColumn value that is compared with collection counts and used as a loop
            ' bound through late binding.
            Dim total_member As Object

            If input = DeviceInput.[Single] Then
                total_member = ListColumn.TotalMemberBySingleInput
                names = ListColumnNameBySingleInput
            Else
                total_member = ListColumn.TotalMemberByDualInput
                names = ListColumnNameByDualInput
            End If

            ' A stored collection whose count differs from this layout's column count is replaced
            ' with defaults: width -2, order 0..n-1 and all visible. Switching from 6 dual columns
            ' to 4 single ones therefore discards the saved widths, order and visibility.
            If (My.Settings.ListColumnWidth Is Nothing OrElse My.Settings.ListColumnWidth.Count <> total_member) Then
                My.Settings.ListColumnWidth = New System.Collections.Specialized.StringCollection

                For i As Integer = 0 To total_member - 1
                    My.Settings.ListColumnWidth.Add((-2).ToString)
                Next
            End If

            If (My.Settings.ListItemDisplayOrder Is Nothing OrElse My.Settings.ListItemDisplayOrder.Count <> total_member) Then
                My.Settings.ListItemDisplayOrder = New System.Collections.Specialized.StringCollection

                For i As Integer = 0 To total_member - 1
                    My.Settings.ListItemDisplayOrder.Add(i.ToString)
                Next
            End If

            If (My.Settings.ListItemVisible Is Nothing OrElse My.Settings.ListItemVisible.Count <> total_member) Then
                My.Settings.ListItemVisible = New System.Collections.Specialized.StringCollection

                For i As Integer = 0 To total_member - 1
                    My.Settings.ListItemVisible.Add(True.ToString)
                Next
            End If

            ' The helper being replaced would otherwise store the new columns' widths in its old
            ' settings collections.
            If ListHelper IsNot Nothing Then ListHelper.Detach()
            ListHelper = New DatasetListViewHelper(Of KeyValuePair(Of Integer, MeasuredDataset))(MeasurementsListView, names, My.Settings.ListColumnWidth, My.Settings.ListItemDisplayOrder, My.Settings.ListItemVisible)

            ' The list shows no rows until SortMeasurementsList sets the size again.
            MeasurementsListView.VirtualListSize = 0
            ' The new columns show the Item column ascending, and the rows are sorted so.
            ListItemSortColumn = ListColumn.Item
            ListItemSortOrder = SortOrder.Ascending
            ListHelper.MakeListColumns(0, SortOrder.Ascending)

            ' Saved placement is applied only when its X or width is non-negative; otherwise the
            ' form keeps its own.
            If My.Settings.ListFormLocation.X >= 0 Then Me.Location = My.Settings.ListFormLocation
            If My.Settings.ListFormSize.Width >= 0 Then Me.Size = My.Settings.ListFormSize

            IsInitialized = True
        End If
    End Sub

    Private Sub MeasurementsListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Clicking the sorted column flips the order; clicking another column sorts by it ascending.
    ''' Columns without a Tag are ignored.
    ''' </summary>
    Private Sub MeasurementsListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles MeasurementsListView.ColumnClick
        Dim parent As ListView = CType(sender, ListView)

        If parent.Columns(e.Column).Tag Is Nothing Then Return

        Cursor = Cursors.WaitCursor

        Dim clicked_column As ListColumn = CType(parent.Columns(e.Column).Tag, ListColumn)

        If clicked_column = ListItemSortColumn Then
            If ListItemSortOrder = SortOrder.Ascending Then
                ListItemSortOrder = SortOrder.Descending
            Else
                ListItemSortOrder = SortOrder.Ascending
            End If
        Else
            ListItemSortColumn = clicked_column
            ListItemSortOrder = SortOrder.Ascending
        End If

        ' Re-sorts even when only the order flipped, then redraws the headers to show the new sort
        ' column and direction.
        SortMeasurementsList()

        ListHelper.MakeListColumnNames(ListItemSortColumn, ListItemSortOrder)

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds each row only when the view asks for it, from MeasurementsListItems.
    ''' </summary>
    Private Sub MeasurementsListView_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles MeasurementsListView.RetrieveVirtualItem
        Dim index As Integer = e.ItemIndex
        Dim values() As String

        With MeasurementsListItems
            ' Descending order mirrors the index: with 10 items, row 0 shows item 9 and row 9
            ' shows item 0.
            If ListItemSortOrder = SortOrder.Descending Then index = .Count - index - 1
            With .Item(index)

                If MeterInput = DeviceInput.[Single] Then
                    ' Values are built in ListColumn order, the same order as the column names.
                    values = {CStr(.Key + 1), String.Format("{0:d} {0:HH:mm:ss}", .Value.DateTime), .Value.T1.Value.ToString(Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius), MeasuredDataset.GetThermocoupleTypeText(.Value.T1.Type)}
                Else
                    values = {CStr(.Key + 1), String.Format("{0:d} {0:HH:mm:ss}", .Value.DateTime), .Value.T1.Value.ToString(Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius), MeasuredDataset.GetThermocoupleTypeText(.Value.T1.Type), .Value.T2.Value.ToString(Selverix.Devices.Measurements.Temperature.TemperatureUnit.Celsius), MeasuredDataset.GetThermocoupleTypeText(.Value.T2.Type)}
                End If

                e.Item = New ListViewItem(values(0))

                ' Sub-item i takes the value whose ListColumn index is in column i's Tag, so each
                ' header's Tag decides which value appears under it; the first cell always holds
                ' the item number.
                For i As Integer = 1 To values.Length - 1
                    e.Item.SubItems.Add(values(CInt(MeasurementsListView.Columns(i).Tag)))
                Next

            End With
        End With
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        Selverix.Devices.Measurements.MeasurementsGetter.OpenMeasurementsLog(Me)
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' An empty name means no file was chosen.
        Dim filename As String = Selverix.IO.File.GetFileNameForSaveLog(My.Settings.MeasurementsSaveFolder)
        If String.IsNullOrEmpty(filename) Then Return

        Dim sw As System.IO.StreamWriter = Nothing
        ' The outer Try reports a failure to create the file and the inner one a failure while
        ' writing; either way Finally closes the writer.
        Try
            sw = New System.IO.StreamWriter(filename, False, System.Text.Encoding.Default)

            Try
                For i As Integer = 0 To Measurements.Count - 1
                    Measurements(i).Write(sw)
                Next

                ' The window title and the remembered folder change only after every dataset was
                ' written.
                Me.Text = System.IO.Path.GetFileName(filename)
                My.Settings.MeasurementsSaveFolder = System.IO.Path.GetDirectoryName(filename)
                ' When no directory part comes back from the chosen name, the path root is stored
                ' instead.
                If String.IsNullOrEmpty(My.Settings.MeasurementsSaveFolder) Then My.Settings.MeasurementsSaveFolder = System.IO.Path.GetPathRoot(filename)

            Catch ex As Exception
                MsgBox(Selverix.Text.GetWriteFileErrorMessage(filename, ex), MsgBoxStyle.Critical, Selverix.Text.SaveFile)
            End Try

        Catch ex As Exception
            MsgBox(Selverix.Text.GetOpenFileErrorMessage(filename, ex), MsgBoxStyle.Critical, Selverix.Text.SaveFile)
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' True while a graph window exists and has not been disposed; once it is disposed,
    ''' ViewMeterValueGraph creates a new one.
    ''' </summary>
    Public ReadOnly Property IsViewingGraph As Boolean
        Get
            Return (GraphForm IsNot Nothing AndAlso Not GraphForm.IsDisposed)
        End Get
    End Property

    Private WithEvents GraphForm As MeasurementsGraphForm
    ''' <summary>
    ''' Opens or refreshes the graph window. Both forms are disabled and show a wait cursor while
    ''' the chart is drawn, then are enabled again.
    ''' </summary>
    Public Sub ViewMeterValueGraph()
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        If Not IsViewingGraph Then GraphForm = New MeasurementsGraphForm

        GraphForm.MeterInput = MeterInput
        GraphForm.Text = String.Format("{0} - {1}", DataSource, Selverix.Devices.Text.TemperatureLogGraph)

        ' The graph gets a copy sorted by time; Measurements keeps its own order.
        Dim datasets As List(Of MeasuredDataset) = (From dataset In Measurements Order By dataset.DateTime).ToList
        Dim y_min As Object
        Dim y_max As Object
        ' Nothing for both bounds lets the chart pick its own Y scale; otherwise the saved limits
        ' are passed.
        If My.Settings.LogGraphYScaleAuto Then
            y_min = Nothing
            y_max = Nothing
        Else
            y_min = My.Settings.LogGraphYScaleMin
            y_max = My.Settings.LogGraphYScaleMax
        End If

        With GraphForm

            .Cursor = Cursors.WaitCursor
            .Enabled = False

            .DrawChart(datasets, y_min, y_max, Nothing, Nothing, My.Settings.T1GraphColor, My.Settings.T2GraphColor)

            .MeasurementsPlot.ZoomByMouseWheel = True
            .MeasurementsPlot.KeyWorkable = True

            .Cursor = Cursors.Default
            .Enabled = True

            ' A window that is already open is brought to the front; a new one is shown owned by
            ' this form.
            If .Visible Then
                .Activate()
            Else
                .Show(Me)
            End If
        End With

        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the toolbar toggle and the graph window in step: checking it opens the graph,
    ''' unchecking it closes the graph.
    ''' </summary>
    Private Sub GraphToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphToolStripButton.CheckedChanged
        If GraphToolStripButton.Checked Then
            If Not IsViewingGraph Then
                ViewMeterValueGraph()
            End If
        ElseIf IsViewingGraph Then
            GraphForm.Close()
        End If
    End Sub

    ''' <summary>
    ''' A graph closed from its own window unchecks the toggle, so the next check opens the graph
    ''' again.
    ''' </summary>
    Private Sub GraphForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles GraphForm.FormClosed
        GraphToolStripButton.Checked = False
    End Sub

End Class
