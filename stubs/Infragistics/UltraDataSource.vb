' Stand-in for the commercial grid library's in-memory data source: a band of keyed columns and
' rows of values that the stand-in grid can show and edit. Keys match without regard to case.
Imports System.ComponentModel

Namespace Infragistics.Win.UltraWinDataSource

    Public Class UltraDataSource
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _band As UltraDataBand
        Private ReadOnly _rows As UltraDataRowsCollection

        ' Change notifications for a grid bound to this source.
        Friend Event RowAdded(row As UltraDataRow)
        Friend Event RowsCleared()
        Friend Event CellChanged(row As UltraDataRow)
        Friend Event ColumnsChanged()

        Public Sub New(container As IContainer)
            _band = New UltraDataBand(Me)
            _rows = New UltraDataRowsCollection(Me)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Kept only; rows can always be added from code.</summary>
        Public Property AllowAdd As Boolean = True
        Public Property AllowDelete As Boolean = True

        Public ReadOnly Property Band As UltraDataBand
            Get
                Return _band
            End Get
        End Property

        Public ReadOnly Property Rows As UltraDataRowsCollection
            Get
                Return _rows
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub OnRowAdded(row As UltraDataRow)
            RaiseEvent RowAdded(row)
        End Sub

        Friend Sub OnRowsCleared()
            RaiseEvent RowsCleared()
        End Sub

        Friend Sub OnCellChanged(row As UltraDataRow)
            RaiseEvent CellChanged(row)
        End Sub

        Friend Sub OnColumnsChanged()
            RaiseEvent ColumnsChanged()
        End Sub
    End Class

    Public Class UltraDataBand
        Private ReadOnly _columns As UltraDataColumnsCollection

        Friend Sub New(owner As UltraDataSource)
            _columns = New UltraDataColumnsCollection(owner)
        End Sub

        Public Property AllowAdd As DefaultableBoolean
        Public Property AllowDelete As DefaultableBoolean

        Public ReadOnly Property Columns As UltraDataColumnsCollection
            Get
                Return _columns
            End Get
        End Property
    End Class

    Public Class UltraDataColumn
        Private ReadOnly _key As String

        Public Sub New(key As String)
            If String.IsNullOrEmpty(key) Then Throw New ArgumentException("A column needs a key.", NameOf(key))
            _key = key
        End Sub

        ''' <summary>
        ''' Key is Friend and read-only in this stub, while the library's UltraDataColumn exposes
        ''' Key publicly.
        ''' </summary>
        Friend ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        ''' <summary>True keeps the grid's user from editing the column; code may still write it.</summary>
        Public Property [ReadOnly] As DefaultableBoolean
    End Class

    Public Class UltraDataColumnsCollection

        Private ReadOnly _owner As UltraDataSource
        Private ReadOnly _items As New List(Of UltraDataColumn)

        Friend Sub New(owner As UltraDataSource)
            _owner = owner
        End Sub

        Public Sub AddRange(columns As Object())
            If columns Is Nothing Then Return
            For Each item As Object In columns
                Dim column = TryCast(item, UltraDataColumn)
                If column Is Nothing Then Throw New ArgumentException("Only UltraDataColumn objects can be added.")
                If IndexOf(column.Key) >= 0 Then Throw New ArgumentException("Key already exists: " & column.Key)
                _items.Add(column)
            Next
            _owner.OnColumnsChanged()
        End Sub

        Friend ReadOnly Property Item(key As String) As UltraDataColumn
            Get
                Dim i = IndexOf(key)
                If i < 0 Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Return _items(i)
            End Get
        End Property

        Friend Function IndexOf(key As String) As Integer
            For i = 0 To _items.Count - 1
                If String.Equals(_items(i).Key, key, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Friend Function ToArray() As UltraDataColumn()
            Return _items.ToArray()
        End Function
    End Class

    Public Class UltraDataRow
        Private ReadOnly _owner As UltraDataSource
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(owner As UltraDataSource)
            _owner = owner
        End Sub

        ''' <summary>The value of the column with this key; an unset value reads as DBNull.</summary>
        Default Public Property Item(key As String) As Object
            Get
                Dim column = _owner.Band.Columns.Item(key)
                Dim value As Object = Nothing
                If _values.TryGetValue(column.Key, value) Then Return value
                Return DBNull.Value
            End Get
            Set(value As Object)
                Dim column = _owner.Band.Columns.Item(key)
                _values(column.Key) = If(value, DBNull.Value)
                _owner.OnCellChanged(Me)
            End Set
        End Property
    End Class

    Public Class UltraDataRowsCollection
        Implements IEnumerable

        Private ReadOnly _owner As UltraDataSource
        Private ReadOnly _items As New List(Of UltraDataRow)

        Friend Sub New(owner As UltraDataSource)
            _owner = owner
        End Sub

        Public Function Add() As UltraDataRow
            Dim row As New UltraDataRow(_owner)
            _items.Add(row)
            _owner.OnRowAdded(row)
            Return row
        End Function

        Public Sub Clear()
            _items.Clear()
            _owner.OnRowsCleared()
        End Sub

        Friend Function ToArray() As UltraDataRow()
            Return _items.ToArray()
        End Function

        ''' <summary>Enumerates a snapshot, so the loop body may add or clear rows.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.ToArray().GetEnumerator()
        End Function
    End Class

End Namespace
