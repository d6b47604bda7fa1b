' Stand-in for the commercial grid library's grid control, built on the WinForms DataGridView.
' The DataGridView runs in virtual mode: rows, sort order and unbound values live here and the
' view only asks for what it paints. Checkbox cells are toggled here rather than by the view,
' because Mono's DataGridView does not commit a checkbox change until the cell is left.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinDataSource

Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits Control
        Implements ISupportInitialize

        Private Const MaxEventNesting As Integer = 32

        Private ReadOnly _view As DataGridView
        Private ReadOnly _layout As UltraGridLayout
        Private ReadOnly _rowsCollection As RowsCollection
        Private ReadOnly _scrollRegion As RowScrollRegion
        Private _rows As New List(Of UltraGridRow)
        Private _dataSource As Object
        Private _boundSource As UltraDataSource
        Private _eventDepth As Integer
        Private _fitting As Boolean

        ''' <summary>After a cell's value changed, by code or by the user.</summary>
        Public Event AfterCellUpdate As CellEventHandler
        ''' <summary>Before a cell goes into editing; Cancel keeps it from being edited.</summary>
        Public Event BeforeCellActivate As CancelableCellEventHandler
        Public Event DoubleClickCell As DoubleClickCellEventHandler
        Public Event DoubleClickRow As DoubleClickRowEventHandler

        Public Sub New()
            _view = New DataGridView()
            With _view
                .Dock = DockStyle.Fill
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
            End With
            AddHandler _view.CellValueNeeded, AddressOf View_CellValueNeeded
            AddHandler _view.CellValuePushed, AddressOf View_CellValuePushed
            AddHandler _view.CellFormatting, AddressOf View_CellFormatting
            AddHandler _view.CellBeginEdit, AddressOf View_CellBeginEdit
            AddHandler _view.CellClick, AddressOf View_CellClick
            AddHandler _view.KeyDown, AddressOf View_KeyDown
            AddHandler _view.CellDoubleClick, AddressOf View_CellDoubleClick
            AddHandler _view.ColumnHeaderMouseClick, AddressOf View_ColumnHeaderMouseClick
            AddHandler _view.DataError, AddressOf View_DataError
            AddHandler _view.SizeChanged, Sub(s, e) FitColumns()
            _layout = New UltraGridLayout(Me)
            _rowsCollection = New RowsCollection(Me)
            _scrollRegion = New RowScrollRegion(Me)
            Controls.Add(_view)
        End Sub

#Region "Public members"

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property

        ''' <summary>An UltraDataSource, a DataSet (its first table is shown) or a DataTable.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Rebind()
            End Set
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return _rowsCollection
            End Get
        End Property

        ''' <summary>The row of the view's current cell, or Nothing.</summary>
        Public ReadOnly Property ActiveRow As UltraGridRow
            Get
                ' ActiveRow can only be read in this stub; the library's UltraGrid also lets code
                ' set ActiveRow to activate a row.
                Dim current = _view.CurrentCell
                If current Is Nothing Then Return Nothing
                Dim i = current.RowIndex
                If i < 0 OrElse i >= _rows.Count Then Return Nothing
                Return _rows(i)
            End Get
        End Property

        Public ReadOnly Property ActiveRowScrollRegion As RowScrollRegion
            Get
                Return _scrollRegion
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ApplyGridSettings()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                _dataSource = Nothing
                Rebind()
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "Data"

        Friend ReadOnly Property RowList As List(Of UltraGridRow)
            Get
                Return _rows
            End Get
        End Property

        Private ReadOnly Property Band As UltraGridBand
            Get
                Return _layout.Bands(0)
            End Get
        End Property

        ''' <summary>Reads the source's columns and rows again, keeping grid rows (with their
        ''' unbound values and colours) for source rows that are still there.</summary>
        Private Sub Rebind()
            If _boundSource IsNot Nothing Then
                RemoveHandler _boundSource.RowAdded, AddressOf Source_RowAdded
                RemoveHandler _boundSource.RowsCleared, AddressOf Source_RowsCleared
                RemoveHandler _boundSource.CellChanged, AddressOf Source_CellChanged
                RemoveHandler _boundSource.ColumnsChanged, AddressOf Source_ColumnsChanged
                _boundSource = Nothing
            End If

            Dim keys As New List(Of String)
            Dim types As New List(Of Type)
            Dim readOnlys As New List(Of Boolean)
            Dim sourceRows As New List(Of Object)

            Dim table As DataTable = Nothing
            If TypeOf _dataSource Is UltraDataSource Then
                _boundSource = DirectCast(_dataSource, UltraDataSource)
                For Each column In _boundSource.Band.Columns.ToArray()
                    keys.Add(column.Key)
                    ' Every UltraDataSource column is shown as text here, because this stub's
                    ' UltraDataColumn has no data type. The library's UltraDataColumn has a
                    ' DataType property, String by default, and the grid shows and edits the
                    ' column as that type, so a Boolean column appears as a checkbox there.
                    types.Add(GetType(String))
                    readOnlys.Add(column.ReadOnly = DefaultableBoolean.True)
                Next
                sourceRows.AddRange(_boundSource.Rows.ToArray())
                AddHandler _boundSource.RowAdded, AddressOf Source_RowAdded
                AddHandler _boundSource.RowsCleared, AddressOf Source_RowsCleared
                AddHandler _boundSource.CellChanged, AddressOf Source_CellChanged
                AddHandler _boundSource.ColumnsChanged, AddressOf Source_ColumnsChanged
            ElseIf TypeOf _dataSource Is DataSet Then
                Dim ds = DirectCast(_dataSource, DataSet)
                ' Only the first table of a DataSet is read, and no child band is built from its
                ' relations. The library's grid also shows related tables as child bands under
                ' their parent rows.
                If ds.Tables.Count > 0 Then table = ds.Tables(0)
            ElseIf TypeOf _dataSource Is DataTable Then
                table = DirectCast(_dataSource, DataTable)
            ElseIf TypeOf _dataSource Is DataView Then
                ' A DataView is replaced by its whole table, so the view's RowFilter and Sort are
                ' ignored in this stub. The library's grid binds the view itself, as any WinForms
                ' binding does, and shows only the rows the view lets through, in the view's
                ' order.
                table = DirectCast(_dataSource, DataView).Table
            ElseIf _dataSource IsNot Nothing Then
                ' Any other source throws in this stub. The library's grid also binds any IList or
                ' IListSource, such as a BindingSource or a list of objects.
                Throw New NotSupportedException("This grid shows an UltraDataSource, a DataSet or a DataTable.")
            End If
            If table IsNot Nothing Then
                For Each column As DataColumn In table.Columns
                    keys.Add(column.ColumnName)
                    types.Add(column.DataType)
                    readOnlys.Add(column.ReadOnly)
                Next
                For Each row As DataRow In table.Rows
                    If row.RowState <> DataRowState.Deleted AndAlso row.RowState <> DataRowState.Detached Then sourceRows.Add(row)
                Next
            End If

            Dim dropped = Band.Columns.SetBound(keys, types, readOnlys)
            For Each column In dropped
                Band.SortedColumns.Remove(column)
            Next
            For Each sortColumn In Band.SortedColumns.Columns.ToArray()
                If Band.Columns.IndexOf(sortColumn) < 0 Then Band.SortedColumns.Remove(sortColumn)
            Next

            Dim previous As New Dictionary(Of Object, UltraGridRow)
            For Each row In _rows
                previous(row.SourceRow) = row
            Next
            Dim rows As New List(Of UltraGridRow)
            For Each source In sourceRows
                Dim row As UltraGridRow = Nothing
                If Not previous.TryGetValue(source, row) Then row = New UltraGridRow(Me, source)
                rows.Add(row)
            Next
            _rows = rows
            SortList()
            RebuildView()
        End Sub

        Private Sub Source_RowAdded(row As UltraDataRow)
            Dim gridRow As New UltraGridRow(Me, row)
            gridRow.RowIndex = _rows.Count
            _rows.Add(gridRow)
            SyncRowCount()
        End Sub

        Private Sub Source_RowsCleared()
            _rows.Clear()
            SyncRowCount()
        End Sub

        Private Sub Source_CellChanged(row As UltraDataRow)
            ' Rows are few enough that a linear search per change costs nothing noticeable.
            Dim gridRow = _rows.Find(Function(r) r.SourceRow Is row)
            If gridRow IsNot Nothing Then InvalidateGridRow(gridRow)
        End Sub

        Private Sub Source_ColumnsChanged()
            Rebind()
        End Sub

        Friend Function ReadCell(row As UltraGridRow, column As UltraGridColumn) As Object
            If column.IsBoundColumn Then
                Dim dataRow = TryCast(row.SourceRow, UltraDataRow)
                If dataRow IsNot Nothing Then Return dataRow(column.Key)
                Dim tableRow = TryCast(row.SourceRow, DataRow)
                If tableRow IsNot Nothing Then
                    If tableRow.RowState = DataRowState.Deleted OrElse tableRow.RowState = DataRowState.Detached Then Return DBNull.Value
                    Return tableRow(column.Key)
                End If
                Return DBNull.Value
            End If
            Dim value As Object = Nothing
            If row.UnboundValues.TryGetValue(column, value) Then Return value
            Return column.DefaultValue
        End Function

        ''' <summary>Stores a cell value; raises AfterCellUpdate if it changed. A handler may write
        ''' cells again (even the same one); nesting is bounded so that always ends.</summary>
        Friend Sub WriteCell(row As UltraGridRow, column As UltraGridColumn, value As Object)
            If row.Grid IsNot Me Then Return
            value = Coerce(column, value)
            Dim old = ReadCell(row, column)
            If SameValue(old, value) Then Return

            If column.IsBoundColumn Then
                Dim dataRow = TryCast(row.SourceRow, UltraDataRow)
                Dim tableRow = TryCast(row.SourceRow, DataRow)
                If dataRow IsNot Nothing Then
                    dataRow(column.Key) = value
                ElseIf tableRow IsNot Nothing Then
                    tableRow(column.Key) = If(value, DBNull.Value)
                End If
            Else
                row.UnboundValues(column) = value
            End If
            InvalidateGridRow(row)

            If _eventDepth >= MaxEventNesting Then Return
            _eventDepth += 1
            Try
                RaiseEvent AfterCellUpdate(Me, New CellEventArgs(row.Cells.Cell(column)))
            Finally
                _eventDepth -= 1
            End Try
        End Sub

        Private Shared Function Coerce(column As UltraGridColumn, value As Object) As Object
            If TypeOf value Is DBNull Then value = Nothing
            If column.IsCheckBox AndAlso Not TypeOf value Is Boolean Then
                If value Is Nothing Then Return False
                Try
                    Return Convert.ToBoolean(value, Globalization.CultureInfo.InvariantCulture)
                Catch ex As FormatException
                    Return False
                End Try
            End If
            If value Is Nothing Then Return DBNull.Value
            Return value
        End Function

        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            Dim aNull = a Is Nothing OrElse TypeOf a Is DBNull
            Dim bNull = b Is Nothing OrElse TypeOf b Is DBNull
            If aNull OrElse bNull Then Return aNull AndAlso bNull
            Return a.Equals(b)
        End Function

        ''' <summary>Orders the rows by the band's sorted columns (stable) and shows the result.</summary>
        Friend Sub SortRows()
            SortList()
            ShowSortGlyphs()
            _view.Invalidate()
        End Sub

        Private Sub SortList()
            Dim sorted = Band.SortedColumns
            If sorted.Count > 0 Then
                Dim order As New Dictionary(Of UltraGridRow, Integer)
                For i = 0 To _rows.Count - 1
                    order(_rows(i)) = i
                Next
                _rows.Sort(Function(x, y)
                               For k = 0 To sorted.Count - 1
                                   Dim c = CompareValues(ReadCell(x, sorted.Columns(k)), ReadCell(y, sorted.Columns(k)))
                                   If c <> 0 Then Return If(sorted.Descending(k), -c, c)
                               Next
                               Return order(x).CompareTo(order(y))
                           End Function)
            End If
            For i = 0 To _rows.Count - 1
                _rows(i).RowIndex = i
            Next
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            Dim aNull = a Is Nothing OrElse TypeOf a Is DBNull
            Dim bNull = b Is Nothing OrElse TypeOf b Is DBNull
            If aNull OrElse bNull Then Return If(aNull, 0, 1) - If(bNull, 0, 1)
            If TypeOf a Is String AndAlso TypeOf b Is String Then
                Return String.Compare(DirectCast(a, String), DirectCast(b, String), StringComparison.CurrentCultureIgnoreCase)
            End If
            If a.GetType() Is b.GetType() AndAlso TypeOf a Is IComparable Then Return DirectCast(a, IComparable).CompareTo(b)
            Return String.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Friend Sub ColumnsRemoved(columns As List(Of UltraGridColumn))
            For Each column In columns
                Band.SortedColumns.Remove(column)
                For Each row In _rows
                    row.UnboundValues.Remove(column)
                Next
            Next
            RebuildView()
        End Sub

#End Region

#Region "View"

        ''' <summary>Recreates the view's columns from the band and resizes its row count.</summary>
        Friend Sub RebuildView()
            If _view Is Nothing OrElse _layout Is Nothing Then Return
            _view.CancelEdit()
            _view.RowCount = 0
            _view.Columns.Clear()
            For Each column In Band.Columns.ToList()
                Dim viewColumn As DataGridViewColumn
                If column.IsCheckBox Then
                    viewColumn = New DataGridViewCheckBoxColumn()
                    viewColumn.ValueType = GetType(Boolean)
                Else
                    viewColumn = New DataGridViewTextBoxColumn()
                    viewColumn.ValueType = If(column.DataType, GetType(String))
                End If
                viewColumn.Name = column.Key
                viewColumn.Tag = column
                viewColumn.SortMode = DataGridViewColumnSortMode.Programmatic
                _view.Columns.Add(viewColumn)
            Next
            ApplyGridSettings()
            For Each column In Band.Columns.ToList()
                ApplyColumn(column)
            Next
            ApplyDisplayOrder()
            SyncRowCount()
            ShowSortGlyphs()
        End Sub

        Private Sub SyncRowCount()
            If _view.Columns.Count > 0 AndAlso _view.RowCount <> _rows.Count Then
                If _rows.Count < _view.RowCount Then _view.CancelEdit()
                _view.RowCount = _rows.Count
            End If
            _view.Invalidate()
        End Sub

        Private Function ViewColumn(column As UltraGridColumn) As DataGridViewColumn
            For Each viewCol As DataGridViewColumn In _view.Columns
                If viewCol.Tag Is column Then Return viewCol
            Next
            Return Nothing
        End Function

        Private Function GridColumn(viewIndex As Integer) As UltraGridColumn
            If viewIndex < 0 OrElse viewIndex >= _view.Columns.Count Then Return Nothing
            Return TryCast(_view.Columns(viewIndex).Tag, UltraGridColumn)
        End Function

        Private Function GridRow(viewIndex As Integer) As UltraGridRow
            If viewIndex < 0 OrElse viewIndex >= _rows.Count Then Return Nothing
            Return _rows(viewIndex)
        End Function

        Private ReadOnly Property IsReadOnlyGrid As Boolean
            Get
                Return _layout.Override.AllowUpdate = DefaultableBoolean.False
            End Get
        End Property

        Friend Sub ApplyGridSettings()
            If _view Is Nothing OrElse _layout Is Nothing Then Return
            _view.RowHeadersVisible = _layout.Override.RowSelectors <> DefaultableBoolean.False
            _view.ReadOnly = IsReadOnlyGrid
            _view.SelectionMode = If(IsReadOnlyGrid, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
        End Sub

        ''' <summary>Caption, visibility, header font, width lock and editability of one column.</summary>
        Friend Sub ApplyColumn(column As UltraGridColumn)
            Dim viewCol = ViewColumn(column)
            If viewCol Is Nothing Then Return
            viewCol.HeaderText = If(column.Header.Caption, column.Key)
            viewCol.Visible = Not column.Hidden
            ' Checkbox cells are toggled by this class (see View_CellClick), never by the view.
            viewCol.ReadOnly = column.IsCheckBox OrElse column.SourceReadOnly OrElse IsReadOnlyGrid
            viewCol.Resizable = If(column.LockedWidth, DataGridViewTriState.False, DataGridViewTriState.True)
            Dim fontData = column.Header.Appearance.FontData
            Dim style = FontStyle.Regular
            If fontData.Bold = DefaultableBoolean.True Then style = style Or FontStyle.Bold
            If fontData.Italic = DefaultableBoolean.True Then style = style Or FontStyle.Italic
            viewCol.HeaderCell.Style.Font = If(style = FontStyle.Regular, Nothing, New Font(_view.Font, style))
            FitColumns()
        End Sub

        ''' <summary>Puts columns with a VisiblePosition at that place on screen; the others keep
        ''' their index order around them.</summary>
        Friend Sub ApplyDisplayOrder()
            Dim all = Band.Columns.ToList()
            Dim order = all.FindAll(Function(c) Not c.PositionSet)
            Dim placed = all.FindAll(Function(c) c.PositionSet)
            placed.Sort(Function(x, y)
                            Dim c = x.Header.VisiblePosition.CompareTo(y.Header.VisiblePosition)
                            Return If(c <> 0, c, x.Index.CompareTo(y.Index))
                        End Function)
            For Each column In placed
                order.Insert(Math.Min(column.Header.VisiblePosition, order.Count), column)
            Next
            Dim p = 0
            For Each column In order
                Dim viewCol = ViewColumn(column)
                If viewCol Is Nothing Then Continue For
                ' .NET shifts the other columns when one moves; Mono only re-sorts by the raw
                ' numbers, so there each column in turn is sent past the end instead.
                viewCol.DisplayIndex = If(IsMono, _view.Columns.Count, p)
                p += 1
            Next
            FitColumns()
        End Sub

        Private Shared ReadOnly IsMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

        Friend Sub AutoResizeColumn(column As UltraGridColumn)
            Dim viewCol = ViewColumn(column)
            If viewCol Is Nothing Then Return
            _view.AutoResizeColumn(viewCol.Index, DataGridViewAutoSizeColumnMode.AllCells)
            column.NaturalWidth = viewCol.Width
            FitColumns()
        End Sub

        ''' <summary>With AutoFitStyle.ExtendLastColumn, widens the last visible column to fill the view.</summary>
        Friend Sub FitColumns()
            If _view Is Nothing OrElse _layout Is Nothing OrElse _fitting Then Return
            If _layout.AutoFitStyle <> AutoFitStyle.ExtendLastColumn Then Return
            ' (Mono's Columns.GetLastColumn throws, so the last visible column is found by hand.)
            Dim last As DataGridViewColumn = Nothing
            For Each viewCol As DataGridViewColumn In _view.Columns
                If viewCol.Visible AndAlso (last Is Nothing OrElse viewCol.DisplayIndex > last.DisplayIndex) Then last = viewCol
            Next
            If last Is Nothing Then Return
            _fitting = True
            Try
                Dim used = If(_view.RowHeadersVisible, _view.RowHeadersWidth, 0)
                For Each viewCol As DataGridViewColumn In _view.Columns
                    If viewCol.Visible AndAlso viewCol IsNot last Then used += viewCol.Width
                Next
                Dim column = TryCast(last.Tag, UltraGridColumn)
                If column IsNot Nothing AndAlso column.NaturalWidth = 0 Then column.NaturalWidth = last.Width
                Dim natural = If(column Is Nothing, last.Width, column.NaturalWidth)
                Dim room = _view.ClientSize.Width - used - SystemInformation.VerticalScrollBarWidth - 2
                last.Width = Math.Max(Math.Max(natural, room), last.MinimumWidth)
            Finally
                _fitting = False
            End Try
        End Sub

        Friend Sub ShowSortGlyphs()
            If _view Is Nothing Then Return
            Dim sorted = Band.SortedColumns
            For Each viewCol As DataGridViewColumn In _view.Columns
                Dim i = sorted.Columns.IndexOf(TryCast(viewCol.Tag, UltraGridColumn))
                viewCol.HeaderCell.SortGlyphDirection = If(i < 0, SortOrder.None, If(sorted.Descending(i), SortOrder.Descending, SortOrder.Ascending))
            Next
        End Sub

        Friend Sub InvalidateGridRow(row As UltraGridRow)
            If row.RowIndex >= 0 AndAlso row.RowIndex < _view.RowCount AndAlso _rows.Count > row.RowIndex AndAlso _rows(row.RowIndex) Is row Then
                _view.InvalidateRow(row.RowIndex)
            End If
        End Sub

        Friend Sub ScrollRowIntoView(row As UltraGridRow)
            If row Is Nothing OrElse row.RowIndex < 0 OrElse row.RowIndex >= _view.RowCount Then Return
            Dim first = _view.FirstDisplayedScrollingRowIndex
            Dim shown = _view.DisplayedRowCount(False)
            If first < 0 OrElse row.RowIndex < first OrElse row.RowIndex >= first + Math.Max(shown, 1) Then
                _view.FirstDisplayedScrollingRowIndex = row.RowIndex
            End If
        End Sub

        Private Sub View_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
            Dim row = GridRow(e.RowIndex)
            Dim column = GridColumn(e.ColumnIndex)
            If row Is Nothing OrElse column Is Nothing Then Return
            e.Value = ReadCell(row, column)
        End Sub

        Private Sub View_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs)
            Dim row = GridRow(e.RowIndex)
            Dim column = GridColumn(e.ColumnIndex)
            If row Is Nothing OrElse column Is Nothing Then Return
            WriteCell(row, column, e.Value)
        End Sub

        Private Sub View_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            Dim row = GridRow(e.RowIndex)
            If row Is Nothing OrElse Not row.HasAppearance Then Return
            If Not row.Appearance.BackColor.IsEmpty Then e.CellStyle.BackColor = row.Appearance.BackColor
            If Not row.Appearance.ForeColor.IsEmpty Then e.CellStyle.ForeColor = row.Appearance.ForeColor
        End Sub

        ''' <summary>Asks BeforeCellActivate whether the cell may be edited.</summary>
        Private Function MayEdit(row As UltraGridRow, column As UltraGridColumn) As Boolean
            Dim args As New CancelableCellEventArgs(row.Cells.Cell(column))
            ' This stub raises BeforeCellActivate only when editing begins or a checkbox is
            ' toggled, not each time a cell becomes current. In the library's grid the event comes
            ' before a cell becomes active, and cancelling it keeps the cell from being activated.
            RaiseEvent BeforeCellActivate(Me, args)
            Return Not args.Cancel
        End Function

        Private Sub View_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
            Dim row = GridRow(e.RowIndex)
            Dim column = GridColumn(e.ColumnIndex)
            If row Is Nothing OrElse column Is Nothing Then Return
            If Not MayEdit(row, column) Then e.Cancel = True
        End Sub

        Private Sub ToggleCheckBox(rowIndex As Integer, columnIndex As Integer)
            Dim row = GridRow(rowIndex)
            Dim column = GridColumn(columnIndex)
            If row Is Nothing OrElse column Is Nothing OrElse Not column.IsCheckBox Then Return
            If IsReadOnlyGrid OrElse column.SourceReadOnly Then Return
            If Not MayEdit(row, column) Then Return
            WriteCell(row, column, Not Equals(ReadCell(row, column), True))
        End Sub

        Private Sub View_CellClick(sender As Object, e As DataGridViewCellEventArgs)
            ToggleCheckBox(e.RowIndex, e.ColumnIndex)
        End Sub

        Private Sub View_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Space OrElse _view.CurrentCell Is Nothing Then Return
            Dim column = GridColumn(_view.CurrentCell.ColumnIndex)
            If column Is Nothing OrElse Not column.IsCheckBox Then Return
            ToggleCheckBox(_view.CurrentCell.RowIndex, _view.CurrentCell.ColumnIndex)
            e.Handled = True
        End Sub

        Private Sub View_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)
            Dim row = GridRow(e.RowIndex)
            If row Is Nothing Then Return
            Dim column = GridColumn(e.ColumnIndex)
            If column IsNot Nothing Then RaiseEvent DoubleClickCell(Me, New DoubleClickCellEventArgs(row.Cells.Cell(column)))
            RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(row))
        End Sub

        ''' <summary>With a sorting HeaderClickAction, a header click sorts by that column
        ''' (a second click reverses it).</summary>
        Private Sub View_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            Dim action = _layout.Override.HeaderClickAction
            If action <> HeaderClickAction.SortSingle AndAlso action <> HeaderClickAction.SortMulti Then Return
            Dim column = GridColumn(e.ColumnIndex)
            If column Is Nothing Then Return
            Dim sorted = Band.SortedColumns
            Dim descending = sorted.Count > 0 AndAlso sorted.Columns(0) Is column AndAlso Not sorted.Descending(0)
            _view.EndEdit()
            ' SortMulti behaves like SortSingle here, because the sort is always cleared before
            ' the clicked column is added. The library's SortMulti keeps the columns already
            ' sorted when the user holds Ctrl while clicking, so rows can be sorted by several
            ' columns.
            sorted.Clear()
            sorted.Add(column, descending, False)
        End Sub

        Private Sub View_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
            ' A value the user typed that does not fit the column is refused without a dialog.
            e.ThrowException = False
            e.Cancel = True
        End Sub

#End Region

    End Class

End Namespace
