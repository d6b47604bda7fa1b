' Stand-in for DAO (Microsoft DAO 3.6 / the Jet database engine's COM object model),
' on SQLite. Only the members the program calls: DBEngineClass.OpenDatabase,
' Database.TableDefs(name) / Close, TableDef.Fields.Count / Fields(index), Field.Name.
' The table definitions are read from the file (through the Jet OLE DB stand-in) when
' the database is opened; the file is not kept open, so it can be deleted or replaced
' once the caller is done with it.

Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Linq

Namespace DAO

    ''' <summary>The DAO database engine.</summary>
    Public Class DBEngineClass

        ''' <summary>Opens a database file and reads its table definitions. Options, ReadOnly
        ''' and Connect (Missing.Value from the program) are ignored.</summary>
        Public Function OpenDatabase(ByVal Name As String, ByVal Options As Object, ByVal [ReadOnly] As Object, ByVal Connect As Object) As Database
            Dim columns As List(Of (Table As String, Name As String, DeclaredType As String))
            Using connection As New Jet.OleDb.OleDbConnection("Data Source=" & Name)
                connection.Open()
                columns = connection.Columns()
            End Using
            Dim tableDefs As New Dictionary(Of String, TableDef)(StringComparer.OrdinalIgnoreCase)
            For Each table In columns.GroupBy(Function(column) column.Table)
                tableDefs.Add(table.Key, New TableDef(table.Select(Function(column) New Field(column.Name)).ToList()))
            Next
            Return New Database(tableDefs)
        End Function

    End Class

    ''' <summary>An open DAO database: the table definitions read when it was opened.</summary>
    Public Class Database

        Friend Sub New(ByVal tableDefs As IReadOnlyDictionary(Of String, TableDef))
            Me.TableDefs = tableDefs
        End Sub

        ''' <summary>The tables by name (case-insensitive).</summary>
        Public ReadOnly Property TableDefs As IReadOnlyDictionary(Of String, TableDef)

        ''' <summary>The file is not held open, so there is nothing to release. Never throws.</summary>
        Public Sub Close()
        End Sub
    End Class

    ''' <summary>A table definition.</summary>
    Public Class TableDef

        Friend Sub New(ByVal fields As IReadOnlyList(Of Field))
            Me.Fields = fields
        End Sub

        ''' <summary>The table's columns, in order.</summary>
        Public ReadOnly Property Fields As IReadOnlyList(Of Field)
    End Class

    ''' <summary>A column of a table.</summary>
    Public Class Field

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

End Namespace
