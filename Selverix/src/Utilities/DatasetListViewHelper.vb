' Rebuilds a ListView's column headers from per-column settings kept as strings, and writes user
' resizes back into them. Each column has a fixed logical index into the name array and the three
' string collections, which hold its display position, visibility and width. MakeListColumns adds
' the visible columns in display order, tags each header with its logical index and applies the
' stored widths. MakeListColumnNames only retitles existing headers, and the width handler uses
' the tag to store a new width. The collections are read and written in place, so changes reach
' whatever owns them.
Imports System
Imports System.Collections.Specialized
Imports System.Windows.Forms

Namespace Utilities
    Public Class DatasetListViewHelper(Of T)

        Private _ListView As ListView
        Private _ListColumnNames As String()
        ''' <summary>
        ''' Indexed by SortOrder: None gives no prefix, Ascending gives ▲ and Descending gives ▼.
        ''' </summary>
        Private ReadOnly SortColumnIndicator() As String = New String() {"", "▲", "▼"}

        Private _ListColumnDisplayOrders As StringCollection
        Private _ListColumnVisibilities As StringCollection
        Private _ListColumnWidth As StringCollection

        Public Sub New(ByVal listView As ListView, ByVal listColumnNames As String(), ByVal listColumnWidth As StringCollection, ByVal listColumnDisplayOrders As StringCollection, ByVal listColumnVisibilities As StringCollection)
            Me._ListView = listView
            Me._ListColumnNames = listColumnNames
            Me._ListColumnWidth = listColumnWidth
            Me._ListColumnDisplayOrders = listColumnDisplayOrders
            Me._ListColumnVisibilities = listColumnVisibilities
        End Sub

        Private Property ListView() As ListView
            Get
                Return _ListView
            End Get
            Set(ByVal value As ListView)
                _ListView = value
            End Set
        End Property

        Private ReadOnly Property ListColumnCount() As Integer
            Get
                If ListColumnNames Is Nothing Then Return 0
                Return ListColumnNames.Length
            End Get
        End Property

        Public Property ListColumnNames() As String()
            Get
                Return _ListColumnNames
            End Get
            Set(ByVal value As String())
                _ListColumnNames = value
            End Set
        End Property

        ''' <summary>
        ''' Default property: helper(i) is the display position of logical column i, parsed from
        ''' text and stored back as text.
        ''' </summary>
        Default Public Property ListColumnDisplayOrders(ByVal index As Integer) As Integer
            Get
                Return CInt(Me._ListColumnDisplayOrders(index))
            End Get
            Set(ByVal value As Integer)
                Me._ListColumnDisplayOrders(index) = value.ToString()
            End Set
        End Property

        ''' <summary>
        ''' A linear search from a display position back to a logical column. It returns -1 when no
        ''' column holds that position.
        ''' </summary>
        Public Function ListColumnDisplayOrderToIndex(ByVal displayIndex As Integer) As Integer
            For i As Integer = 0 To ListColumnCount - 1
                If Me.ListColumnDisplayOrders(i) = displayIndex Then Return i
            Next
            Return -1
        End Function

        Public Property ListColumnVisibilities(ByVal index As Integer) As Boolean
            Get
                Return CBool(Me._ListColumnVisibilities(index))
            End Get
            Set(ByVal value As Boolean)
                Me._ListColumnVisibilities(index) = value.ToString()
            End Set
        End Property

        Public Property ListColumnWidth(ByVal index As Integer) As Integer
            Get
                Return CInt(Me._ListColumnWidth(index))
            End Get
            Set(ByVal value As Integer)
                Me._ListColumnWidth(index) = value.ToString()
            End Set
        End Property

        Public Sub MakeListColumns(ByVal sortColumn As Integer, ByVal sortOrder As SortOrder)
            ' Unhooked during the rebuild so the widths set here are not stored back, and hooked
            ' again at the end so repeated calls keep one subscription.
            RemoveHandler Me.ListView.ColumnWidthChanged, AddressOf Me.ListView_ColumnWidthChanged
            ' A virtual list holds no items, so clearing the headers is the whole of Clear; Mono's
            ' Clear throws on a virtual list.
            If Me.ListView.VirtualMode Then Me.ListView.Columns.Clear() Else Me.ListView.Clear()

            Dim col As ColumnHeader
            Dim index As Integer
            For i As Integer = 0 To ListColumnCount - 1
                ' Walking display positions 0 to count-1 adds headers left to right in the stored
                ' order. For example, orders {2,0,1} give columns 1, 2 and 0.
                index = Me.ListColumnDisplayOrderToIndex(i)
                If Me.ListColumnVisibilities(index) Then
                    col = Me.ListView.Columns.Add(GetListColumnName(index, sortColumn, sortOrder))
                    ' The tag is the logical index; MakeListColumnNames and the width handler read
                    ' it back to reach the right settings.
                    col.Tag = index
                    col.TextAlign = HorizontalAlignment.Center
                End If
            Next
            For i As Integer = 0 To Me.ListView.Columns.Count - 1
                index = CInt(Me.ListView.Columns(i).Tag)
                If Me.ListColumnVisibilities(index) Then Me.ListView.Columns(i).Width = Me.ListColumnWidth(index)
            Next
            AddHandler Me.ListView.ColumnWidthChanged, AddressOf Me.ListView_ColumnWidthChanged
        End Sub

        ''' <summary>
        ''' Stops storing resizes, for a helper that another one replaces on the same list.
        ''' </summary>
        Public Sub Detach()
            RemoveHandler Me.ListView.ColumnWidthChanged, AddressOf Me.ListView_ColumnWidthChanged
        End Sub

        Private Function GetListColumnName(ByVal listColumn As Integer, ByVal sortColumn As Integer, ByVal sortOrder As SortOrder) As String
            If listColumn <> sortColumn Then
                Return ListColumnNames(listColumn)
            End If
            ' Example: sorting column 3 ascending puts ▲ before its name, while every other column
            ' keeps its plain name.
            Return SortColumnIndicator(sortOrder) & ListColumnNames(listColumn)
        End Function

        Public Sub MakeListColumnNames(ByVal sortColumn As Integer, ByVal sortOrder As SortOrder)
            Dim column As Integer
            Dim col As ColumnHeader
            For i As Integer = 0 To Me.ListView.Columns.Count - 1
                col = Me.ListView.Columns(i)
                column = DirectCast(col.Tag, Integer)
                Me.ListView.Columns(i).Text = GetListColumnName(column, sortColumn, sortOrder)
            Next
        End Sub

        Private Sub ListView_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs)
            Dim column As ColumnHeader = Me.ListView.Columns(e.ColumnIndex)
            ' Stored by the header's logical index, not its position in the list, so the width
            ' stays with the column when columns are reordered.
            Me.ListColumnWidth(CInt(column.Tag)) = column.Width
        End Sub
    End Class
End Namespace
