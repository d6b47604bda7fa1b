' Stand-in for the commercial grid library: the grid's layout, band, column, row and cell objects,
' its enumerations and event arguments. The UltraGrid control (UltraGrid.vb) does the work.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinGrid

#Region "Enumerations"

    ''' <summary>
    ''' Only None and ExtendLastColumn exist here; Infragistics also has ResizeAllColumns, so code
    ''' that sets that value will not compile against this stub.
    ''' </summary>
    Public Enum AutoFitStyle
        None = 0
        ExtendLastColumn
    End Enum

    Public Enum ColumnStyle
        [Default] = 0
        CheckBox
    End Enum

    Public Enum ColumnAutoSizeMode
        [Default] = 0
        AllRowsInBand
    End Enum

    Public Enum AllowAddNew
        [Default] = 0
        No
    End Enum

    Public Enum AllowColMoving
        [Default] = 0
        NotAllowed
        WithinBand
    End Enum

    Public Enum AllowColSizing
        [Default] = 0
        Free
        Synchronized
    End Enum

    Public Enum AllowRowSummaries
        [Default] = 0
        [False]
    End Enum

    Public Enum CellClickAction
        [Default] = 0
        EditAndSelectText
    End Enum

    Public Enum ColumnSizingArea
        [Default] = 0
        HeadersOnly
        EntireColumn
    End Enum

    Public Enum HeaderClickAction
        [Default] = 0
        SortSingle
        SortMulti
    End Enum

    Public Enum MergedCellStyle
        [Default] = 0
        Always
    End Enum

    Public Enum RowSizing
        [Default] = 0
        Fixed
    End Enum

    Public Enum ScrollBounds
        [Default] = 0
        ScrollToFill
    End Enum

    Public Enum ScrollStyle
        [Default] = 0
        Immediate
    End Enum

    Public Enum SelectType
        [Default] = 0
        None
        [Single]
    End Enum

    Public Enum SupportDataErrorInfo
        [Default] = 0
        None
        RowsOnly
    End Enum

#End Region

#Region "Events"

    Public Delegate Sub CellEventHandler(sender As Object, e As CellEventArgs)
    Public Delegate Sub CancelableCellEventHandler(sender As Object, e As CancelableCellEventArgs)
    Public Delegate Sub DoubleClickCellEventHandler(sender As Object, e As DoubleClickCellEventArgs)
    Public Delegate Sub DoubleClickRowEventHandler(sender As Object, e As DoubleClickRowEventArgs)

    Public Class CellEventArgs
        Inherits EventArgs
        Private ReadOnly _cell As UltraGridCell
        Friend Sub New(cell As UltraGridCell)
            _cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return _cell
            End Get
        End Property
    End Class

    Public Class CancelableCellEventArgs
        Inherits CancelEventArgs
        Private ReadOnly _cell As UltraGridCell
        Friend Sub New(cell As UltraGridCell)
            _cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return _cell
            End Get
        End Property
    End Class

    Public Class DoubleClickCellEventArgs
        Inherits EventArgs
        Private ReadOnly _cell As UltraGridCell
        Friend Sub New(cell As UltraGridCell)
            _cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return _cell
            End Get
        End Property
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits EventArgs
        Private ReadOnly _row As UltraGridRow
        Friend Sub New(row As UltraGridRow)
            _row = row
        End Sub
        Public ReadOnly Property Row As UltraGridRow
            Get
                Return _row
            End Get
        End Property
    End Class

#End Region

#Region "Layout"

    ''' <summary>Display settings of a grid. Most are only kept; see UltraGrid.ApplyGridSettings.</summary>
    Public Class UltraGridLayout
        Private ReadOnly _grid As UltraGrid
        Private ReadOnly _bands As BandsCollection
        Private ReadOnly _override As UltraGridOverride
        Private _autoFitStyle As AutoFitStyle

        Friend Sub New(grid As UltraGrid)
            _grid = grid
            _bands = New BandsCollection(New UltraGridBand(Me))
            _override = New UltraGridOverride(grid)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return _grid
            End Get
        End Property

        Public ReadOnly Property Bands As BandsCollection
            Get
                Return _bands
            End Get
        End Property

        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return _override
            End Get
        End Property

        Public Property AutoFitStyle As AutoFitStyle
            Get
                Return _autoFitStyle
            End Get
            Set(value As AutoFitStyle)
                _autoFitStyle = value
                _grid.FitColumns()
            End Set
        End Property

        Public ReadOnly Property BandsSerializer As New BandsSerializer(Me)
        Public ReadOnly Property GroupByBox As New GroupByBox()
        Public Property Appearance As Appearance = New Appearance()
        Public Property CaptionAppearance As Appearance = New Appearance()
        Public Property CaptionVisible As DefaultableBoolean
        Public Property BorderStyle As UIElementBorderStyle
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollBounds As ScrollBounds
        Public Property ScrollStyle As ScrollStyle
    End Class

    Public Class GroupByBox
        Public Property Appearance As Appearance = New Appearance()
        Public Property BandLabelAppearance As Appearance = New Appearance()
        Public Property PromptAppearance As Appearance = New Appearance()
        Public Property BorderStyle As UIElementBorderStyle
    End Class

    ''' <summary>Designer-serialized bands; their header appearance is copied to the grid's band.</summary>
    Public Class BandsSerializer
        Private ReadOnly _layout As UltraGridLayout
        Private ReadOnly _items As New List(Of UltraGridBand)

        Friend Sub New(layout As UltraGridLayout)
            _layout = layout
        End Sub

        Public Sub Add(band As UltraGridBand)
            If band Is Nothing Then Return
            _items.Add(band)
            If _items.Count = 1 Then _layout.Bands(0).Header.Appearance = band.Header.Appearance
        End Sub
    End Class

    ''' <summary>Behaviour and appearance defaults. RowSelectors and AllowUpdate reach the view.</summary>
    Public Class UltraGridOverride
        Private ReadOnly _grid As UltraGrid
        Private _rowSelectors As DefaultableBoolean
        Private _allowUpdate As DefaultableBoolean

        Friend Sub New(grid As UltraGrid)
            _grid = grid
        End Sub

        Public Property RowSelectors As DefaultableBoolean
            Get
                Return _rowSelectors
            End Get
            Set(value As DefaultableBoolean)
                _rowSelectors = value
                _grid.ApplyGridSettings()
            End Set
        End Property

        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return _allowUpdate
            End Get
            Set(value As DefaultableBoolean)
                _allowUpdate = value
                _grid.ApplyGridSettings()
            End Set
        End Property

        Public Property ActiveCellAppearance As Appearance = New Appearance()
        Public Property ActiveRowAppearance As Appearance = New Appearance()
        Public Property CardAreaAppearance As Appearance = New Appearance()
        Public Property CellAppearance As Appearance = New Appearance()
        Public Property GroupByRowAppearance As Appearance = New Appearance()
        Public Property HeaderAppearance As Appearance = New Appearance()
        Public Property RowAppearance As Appearance = New Appearance()
        Public Property TemplateAddRowAppearance As Appearance = New Appearance()
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSizing As AllowColSizing
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property AllowRowSummaries As AllowRowSummaries
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property CellPadding As Integer
        Public Property ColumnSizingArea As ColumnSizingArea
        Public Property HeaderClickAction As HeaderClickAction
        Public Property HeaderStyle As HeaderStyle
        Public Property MergedCellStyle As MergedCellStyle
        Public Property RowSizing As RowSizing
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property SupportDataErrorInfo As SupportDataErrorInfo
    End Class

    ''' <summary>
    ''' Always holds exactly one band and offers only the integer indexer, unlike Infragistics,
    ''' whose BandsCollection also has Count, can be enumerated and holds one band per child
    ''' relation of the data source.
    ''' </summary>
    Public Class BandsCollection
        Private ReadOnly _items As New List(Of UltraGridBand)

        Friend Sub New(first As UltraGridBand)
            _items.Add(first)
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As UltraGridBand
            Get
                Return _items(index)
            End Get
        End Property
    End Class

    Public Class BandHeader
        Public Property Appearance As Appearance = New Appearance()
    End Class

    ''' <summary>The grid shows a single band: the rows of its data source.</summary>
    Public Class UltraGridBand
        Private ReadOnly _layout As UltraGridLayout
        Private ReadOnly _key As String
        Private ReadOnly _columns As ColumnsCollection
        Private ReadOnly _sortedColumns As SortedColumnsCollection
        Private ReadOnly _header As New BandHeader()

        ''' <summary>A detached band, as the designer serializes it.</summary>
        Public Sub New(key As String, parentIndex As Integer)
            _key = key
            _columns = New ColumnsCollection(Me)
            _sortedColumns = New SortedColumnsCollection(Me)
        End Sub

        Friend Sub New(layout As UltraGridLayout)
            Me.New("Band 0", -1)
            _layout = layout
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return If(_layout Is Nothing, Nothing, _layout.Grid)
            End Get
        End Property

        Friend ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Header As BandHeader
            Get
                Return _header
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnsCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property SortedColumns As SortedColumnsCollection
            Get
                Return _sortedColumns
            End Get
        End Property
    End Class

#End Region

#Region "Columns"

    Public Class ColumnHeader
        Private ReadOnly _column As UltraGridColumn
        Private _caption As String
        Private _visiblePosition As Integer = -1
        Private _appearance As Appearance

        Friend Sub New(column As UltraGridColumn, caption As String)
            _column = column
            _caption = caption
            Appearance = New Appearance()
        End Sub

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                _column.Changed(False)
            End Set
        End Property

        ''' <summary>Free for the program's own use.</summary>
        Public Property Tag As Object

        ''' <summary>The column's place on screen; it does not change the column's index.</summary>
        Public Property VisiblePosition As Integer
            Get
                Return If(_visiblePosition >= 0, _visiblePosition, _column.Index)
            End Get
            Set(value As Integer)
                _visiblePosition = Math.Max(0, value)
                _column.PositionSet = True
                Dim grid = _column.Grid
                If grid IsNot Nothing Then grid.ApplyDisplayOrder()
            End Set
        End Property

        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                If _appearance IsNot Nothing Then RemoveHandler _appearance.SettingChanged, AddressOf OnAppearanceChanged
                _appearance = If(value, New Appearance())
                AddHandler _appearance.SettingChanged, AddressOf OnAppearanceChanged
                _column.Changed(False)
            End Set
        End Property

        Private Sub OnAppearanceChanged(sender As Object, e As EventArgs)
            _column.Changed(False)
        End Sub
    End Class

    Public Class UltraGridColumn
        Private ReadOnly _band As UltraGridBand
        Private _key As String
        Private ReadOnly _header As ColumnHeader
        Private _hidden As Boolean
        Private _style As ColumnStyle
        Private _dataType As Type
        Private _lockedWidth As Boolean

        ' Set for columns that come from the data source.
        Friend IsBoundColumn As Boolean
        Friend SourceReadOnly As Boolean
        Friend PositionSet As Boolean
        Friend NaturalWidth As Integer

        Friend Sub New(band As UltraGridBand, key As String, caption As String, bound As Boolean, dataType As Type)
            _band = band
            _key = key
            IsBoundColumn = bound
            _dataType = dataType
            _header = New ColumnHeader(Me, caption)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return _band.Grid
            End Get
        End Property


        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Friend Sub SetKey(key As String)
            _key = key
        End Sub

        ''' <summary>Bound columns first, in source order, then unbound ones in the order added.</summary>
        Friend ReadOnly Property Index As Integer
            Get
                Return _band.Columns.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property Header As ColumnHeader
            Get
                Return _header
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(value As Boolean)
                _hidden = value
                Changed(False)
            End Set
        End Property

        Public Property Style As ColumnStyle
            Get
                Return _style
            End Get
            Set(value As ColumnStyle)
                Dim wasCheck = IsCheckBox
                _style = value
                Changed(wasCheck <> IsCheckBox)
            End Set
        End Property

        Public Property DataType As Type
            Get
                Return _dataType
            End Get
            Set(value As Type)
                Dim wasCheck = IsCheckBox
                _dataType = If(value, GetType(String))
                Changed(wasCheck <> IsCheckBox)
            End Set
        End Property

        Public Property AutoSizeMode As ColumnAutoSizeMode

        ''' <summary>True stops the user from resizing the column.</summary>
        Public Property LockedWidth As Boolean
            Get
                Return _lockedWidth
            End Get
            Set(value As Boolean)
                _lockedWidth = value
                Changed(False)
            End Set
        End Property

        ''' <summary>Fits the width to the header and the values of all rows.</summary>
        Public Sub PerformAutoResize()
            Dim grid = Me.Grid
            If grid IsNot Nothing Then grid.AutoResizeColumn(Me)
        End Sub

        Friend ReadOnly Property IsCheckBox As Boolean
            Get
                Return _style = ColumnStyle.CheckBox OrElse _dataType Is GetType(Boolean)
            End Get
        End Property

        ''' <summary>The value an unbound cell has before anything is written to it.</summary>
        Friend ReadOnly Property DefaultValue As Object
            Get
                If IsCheckBox Then Return False
                Return DBNull.Value
            End Get
        End Property

        Friend Sub Changed(structural As Boolean)
            Dim grid = Me.Grid
            If grid Is Nothing Then Return
            If structural Then grid.RebuildView() Else grid.ApplyColumn(Me)
        End Sub

        Public Overrides Function ToString() As String
            Return _key
        End Function
    End Class

    Public Class ColumnsCollection

        Private ReadOnly _band As UltraGridBand
        Private ReadOnly _items As New List(Of UltraGridColumn)

        Friend Sub New(band As UltraGridBand)
            _band = band
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As UltraGridColumn
            Get
                Dim column = Find(key)
                If column Is Nothing Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Return column
            End Get
        End Property

        ''' <summary>Adds an unbound column (its values live in the grid only) after all others.</summary>
        Public Function Add(key As String, caption As String) As UltraGridColumn
            If String.IsNullOrEmpty(key) Then Throw New ArgumentException("A column needs a key.", NameOf(key))
            If Find(key) IsNot Nothing Then Throw New ArgumentException("Key already exists: " & key, NameOf(key))
            Dim column As New UltraGridColumn(_band, key, caption, False, GetType(String))
            _items.Add(column)
            If _band.Grid IsNot Nothing Then _band.Grid.RebuildView()
            Return column
        End Function

        ''' <summary>Removes every unbound column and the values kept in it.</summary>
        Public Sub ClearUnbound()
            Dim removed = _items.FindAll(Function(c) Not c.IsBoundColumn)
            If removed.Count = 0 Then Return
            _items.RemoveAll(Function(c) Not c.IsBoundColumn)
            If _band.Grid IsNot Nothing Then _band.Grid.ColumnsRemoved(removed)
        End Sub

        Friend Function Find(key As String) As UltraGridColumn
            For Each column In _items
                If String.Equals(column.Key, key, StringComparison.OrdinalIgnoreCase) Then Return column
            Next
            Return Nothing
        End Function

        Friend Function IndexOf(column As UltraGridColumn) As Integer
            Return _items.IndexOf(column)
        End Function

        ''' <summary>Replaces the bound columns, reusing existing column objects with the same key.</summary>
        Friend Function SetBound(keys As IList(Of String), types As IList(Of Type), readOnlys As IList(Of Boolean)) As List(Of UltraGridColumn)
            Dim oldBound = _items.FindAll(Function(c) c.IsBoundColumn)
            Dim unbound = _items.FindAll(Function(c) Not c.IsBoundColumn)
            Dim bound As New List(Of UltraGridColumn)
            For i = 0 To keys.Count - 1
                Dim key = keys(i)
                Dim column = oldBound.Find(Function(c) String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
                If column Is Nothing Then
                    column = New UltraGridColumn(_band, key, key, True, types(i))
                Else
                    oldBound.Remove(column)
                    column.SetKey(key)
                End If
                column.SourceReadOnly = readOnlys(i)
                bound.Add(column)
            Next
            ' An unbound column whose key the new source now supplies gives way to the bound one.
            unbound.RemoveAll(Function(u) bound.Exists(Function(b) String.Equals(b.Key, u.Key, StringComparison.OrdinalIgnoreCase)))
            _items.Clear()
            _items.AddRange(bound)
            _items.AddRange(unbound)
            Return oldBound
        End Function

        Friend ReadOnly Property ColumnAt(index As Integer) As UltraGridColumn
            Get
                Return _items(index)
            End Get
        End Property

        Friend Function ToList() As List(Of UltraGridColumn)
            Return New List(Of UltraGridColumn)(_items)
        End Function
    End Class

    ''' <summary>The columns the rows are sorted by, in order of precedence.</summary>
    Public Class SortedColumnsCollection

        Private ReadOnly _band As UltraGridBand
        Friend ReadOnly Columns As New List(Of UltraGridColumn)
        Friend ReadOnly Descending As New List(Of Boolean)

        Friend Sub New(band As UltraGridBand)
            _band = band
        End Sub

        ''' <summary>
        ''' This stub's Count is Friend, unlike the public Count of the Infragistics collection, so
        ''' code outside the assembly cannot read it.
        ''' </summary>
        Friend ReadOnly Property Count As Integer
            Get
                Return Columns.Count
            End Get
        End Property

        ''' <summary>Sorts the rows by this column too (groupBy is accepted but rows are not grouped).</summary>
        Public Function Add(column As UltraGridColumn, descending As Boolean, groupBy As Boolean) As UltraGridColumn
            ' The groupBy argument is never read here, unlike Infragistics, where True moves the
            ' column into the GroupByBox and shows the rows under group-by rows.
            If column Is Nothing Then Throw New ArgumentNullException(NameOf(column))
            Dim i = Columns.IndexOf(column)
            If i >= 0 Then
                Me.Descending(i) = descending
            Else
                Columns.Add(column)
                Me.Descending.Add(descending)
            End If
            If _band.Grid IsNot Nothing Then _band.Grid.SortRows()
            Return column
        End Function

        ''' <summary>Forgets the sort; the rows keep their current order.</summary>
        Public Sub Clear()
            Columns.Clear()
            Descending.Clear()
            If _band.Grid IsNot Nothing Then _band.Grid.ShowSortGlyphs()
        End Sub

        Friend Sub Remove(column As UltraGridColumn)
            Dim i = Columns.IndexOf(column)
            If i < 0 Then Return
            Columns.RemoveAt(i)
            Descending.RemoveAt(i)
        End Sub
    End Class

#End Region

#Region "Rows and cells"

    Public Class UltraGridRow
        Private ReadOnly _grid As UltraGrid
        Private ReadOnly _sourceRow As Object
        Private ReadOnly _cells As CellsCollection
        Private _appearance As Appearance
        Friend RowIndex As Integer
        Friend ReadOnly UnboundValues As New Dictionary(Of UltraGridColumn, Object)

        Friend Sub New(grid As UltraGrid, sourceRow As Object)
            _grid = grid
            _sourceRow = sourceRow
            _cells = New CellsCollection(Me)
        End Sub

        Friend ReadOnly Property Grid As UltraGrid
            Get
                Return _grid
            End Get
        End Property

        Friend ReadOnly Property SourceRow As Object
            Get
                Return _sourceRow
            End Get
        End Property

        ''' <summary>Position in the grid's current (sorted) order.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return RowIndex
            End Get
        End Property

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return _cells
            End Get
        End Property

        ''' <summary>Colours painted on the row.</summary>
        Public ReadOnly Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then
                    _appearance = New Appearance()
                    AddHandler _appearance.SettingChanged, Sub(s, e) _grid.InvalidateGridRow(Me)
                End If
                Return _appearance
            End Get
        End Property

        Friend ReadOnly Property HasAppearance As Boolean
            Get
                Return _appearance IsNot Nothing
            End Get
        End Property
    End Class

    Public Class CellsCollection

        Private ReadOnly _row As UltraGridRow
        Private ReadOnly _cache As New Dictionary(Of UltraGridColumn, UltraGridCell)

        Friend Sub New(row As UltraGridRow)
            _row = row
        End Sub

        Private ReadOnly Property Columns As ColumnsCollection
            Get
                Return _row.Grid.DisplayLayout.Bands(0).Columns
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As UltraGridCell
            Get
                Return Cell(Columns(key))
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As UltraGridCell
            Get
                Return Cell(Columns.ColumnAt(index))
            End Get
        End Property

        Friend Function Cell(column As UltraGridColumn) As UltraGridCell
            Dim result As UltraGridCell = Nothing
            If Not _cache.TryGetValue(column, result) Then
                result = New UltraGridCell(_row, column)
                _cache(column) = result
            End If
            Return result
        End Function
    End Class

    Public Class UltraGridCell
        Private ReadOnly _row As UltraGridRow
        Private ReadOnly _column As UltraGridColumn

        Friend Sub New(row As UltraGridRow, column As UltraGridColumn)
            _row = row
            _column = column
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return _column
            End Get
        End Property

        ''' <summary>Writing stores the value (in the data source row for a bound column) and raises
        ''' AfterCellUpdate when the value changed.</summary>
        Public Property Value As Object
            Get
                Return _row.Grid.ReadCell(_row, _column)
            End Get
            Set(value As Object)
                _row.Grid.WriteCell(_row, _column, value)
            End Set
        End Property

        ''' <summary>The value as text; "" when there is no value.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim v = Value
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
                Return v.ToString()
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RowsCollection
        Implements IEnumerable

        Private ReadOnly _grid As UltraGrid

        Friend Sub New(grid As UltraGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _grid.RowList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As UltraGridRow
            Get
                Return _grid.RowList(index)
            End Get
        End Property

        ''' <summary>Enumerates the rows in their current order (a snapshot).</summary>
        Public Function GetEnumerator() As RowEnumerator
            Return New RowEnumerator(_grid.RowList.ToArray())
        End Function

        Private Function GetEnumeratorCore() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class RowEnumerator
        Implements IEnumerator

        Private ReadOnly _rows As UltraGridRow()
        Private _position As Integer = -1

        Friend Sub New(rows As UltraGridRow())
            _rows = rows
        End Sub

        Public ReadOnly Property Current As UltraGridRow
            Get
                If _position < 0 OrElse _position >= _rows.Length Then Return Nothing
                Return _rows(_position)
            End Get
        End Property

        Private ReadOnly Property CurrentCore As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            If _position < _rows.Length Then _position += 1
            Return _position < _rows.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            _position = -1
        End Sub
    End Class

    Public Class RowScrollRegion
        Private ReadOnly _grid As UltraGrid

        Friend Sub New(grid As UltraGrid)
            _grid = grid
        End Sub

        Public Sub ScrollRowIntoView(row As UltraGridRow)
            _grid.ScrollRowIntoView(row)
        End Sub
    End Class

#End Region

End Namespace
