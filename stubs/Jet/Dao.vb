' Stand-in for DAO (Microsoft DAO 3.6 / the Jet database engine's COM object model),
' on SQLite. Only the members the program calls: DBEngineClass.OpenDatabase,
' Database.TableDefs / Close, TableDef.Fields, Fields.Count / Item, Field.Name.
' The table definitions are read from the file itself (sqlite_master and
' PRAGMA table_info) when the database is opened; the file is not kept open, so it
' can be deleted or replaced once the caller is done with it.

Option Strict On
Option Explicit On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace DAO

    ''' <summary>The DAO database engine.</summary>
    Public Class DBEngineClass

        ''' <summary>Opens a database file and reads its table definitions. Options, ReadOnly
        ''' and Connect are accepted (Missing.Value or anything else) and ignored.</summary>
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
            Dim conn As SqliteConnection = Nothing
            Try
                conn = Jet.SqliteFile.OpenFile(Name, True)
                Dim defs As New List(Of TableDef)
                For Each table As String In Jet.SqliteFile.TableNames(conn)
                    Dim fields As New List(Of Field)
                    For Each col As KeyValuePair(Of String, String) In Jet.SqliteFile.TableColumns(conn, table)
                        fields.Add(New Field(col.Key, col.Value))
                    Next
                    defs.Add(New TableDef(table, New Fields(fields)))
                Next
                Return New Database(Name, New TableDefs(defs))
            Catch ex As System.IO.FileNotFoundException
                Throw New DaoException(3024, "Could not find file '" & Name & "'.", ex)
            Catch ex As DaoException
                Throw
            Catch ex As Exception
                Throw New DaoException(3343, "Unrecognized database format '" & Name & "'.", ex)
            Finally
                Jet.SqliteFile.SafeDispose(conn)
            End Try
        End Function

    End Class

    ''' <summary>An open DAO database.</summary>
    Public Class Database
        Private ReadOnly _name As String
        Private ReadOnly _tableDefs As TableDefs
        Private _closed As Boolean

        Friend Sub New(ByVal name As String, ByVal tableDefs As TableDefs)
            _name = name
            _tableDefs = tableDefs
        End Sub

        ''' <summary>The path the database was opened with.</summary>
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property TableDefs As TableDefs
            Get
                If _closed Then Throw New DaoException(3420, "Object invalid or no longer set.")
                Return _tableDefs
            End Get
        End Property

        ''' <summary>Closes the database (the file itself is not held open). Never throws.</summary>
        Public Sub Close()
            _closed = True
        End Sub
    End Class

    ''' <summary>The tables of a database, by name (case-insensitive) or by ordinal.</summary>
    Public Class TableDefs
        Implements IEnumerable

        Private ReadOnly _items As List(Of TableDef)

        Friend Sub New(ByVal items As List(Of TableDef))
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As TableDef
            Get
                Return Lookup(_items, Index, Function(t) t.Name)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Friend Shared Function Lookup(Of T)(ByVal items As List(Of T), ByVal index As Object, ByVal getName As Func(Of T, String)) As T
            If TypeOf index Is String Then
                Dim wanted As String = DirectCast(index, String)
                For Each it As T In items
                    If String.Equals(getName(it), wanted, StringComparison.OrdinalIgnoreCase) Then Return it
                Next
            ElseIf index IsNot Nothing AndAlso TypeOf index Is IConvertible Then
                Dim i As Integer
                Try
                    i = Convert.ToInt32(index, Globalization.CultureInfo.InvariantCulture)
                Catch
                    i = -1
                End Try
                If i >= 0 AndAlso i < items.Count Then Return items(i)
            End If
            Throw New DaoException(3265, "Item not found in this collection.")
        End Function
    End Class

    ''' <summary>A table definition.</summary>
    Public Class TableDef
        Private ReadOnly _name As String
        Private ReadOnly _fields As Fields

        Friend Sub New(ByVal name As String, ByVal fields As Fields)
            _name = name
            _fields = fields
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return _fields
            End Get
        End Property
    End Class

    ''' <summary>The columns of a table, by name (case-insensitive) or by ordinal.</summary>
    Public Class Fields
        Implements IEnumerable

        Private ReadOnly _items As List(Of Field)

        Friend Sub New(ByVal items As List(Of Field))
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return TableDefs.Lookup(_items, Index, Function(f) f.Name)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>A column of a table.</summary>
    Public Class Field
        Private ReadOnly _name As String
        Private ReadOnly _declaredType As String

        Friend Sub New(ByVal name As String, ByVal declaredType As String)
            _name = name
            _declaredType = declaredType
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>The column's declared type as written in the file (e.g. "DATETIME").</summary>
        Public ReadOnly Property DeclaredType As String
            Get
                Return _declaredType
            End Get
        End Property
    End Class

    ''' <summary>A DAO error; Number is DAO's error number (3024, 3265, 3343, 3420).</summary>
    Public Class DaoException
        Inherits Exception

        Private ReadOnly _number As Integer

        Public Sub New(ByVal number As Integer, ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
            _number = number
            HResult = &H800A0000 Or number
        End Sub

        Public ReadOnly Property Number As Integer
            Get
                Return _number
            End Get
        End Property
    End Class

End Namespace
