' Stand-in for the Jet OLE DB provider (System.Data.OleDb with
' Provider=Microsoft.Jet.OLEDB.4.0), on SQLite through Mono.Data.Sqlite. Mono's
' System.Data.OleDb is not implemented, so the program imports these classes instead.
' Only the members the program calls: OleDbConnection, OleDbCommand,
' OleDbParameterCollection.AddWithValue, OleDbDataReader.
' - The connection string's "Data Source=" is the database file (an SQLite file, never
'   created); Provider and any other keys are ignored. Off Windows '\' in it becomes '/'.
' - "?" placeholders bind to the parameters in the order they were added (a "?" inside
'   quotes is text, as SQLite reads it).
' - A string that parses as a date (e.g. FormatDateTime(.., GeneralDate)) given for a
'   column declared DATE/TIME/DATETIME, in "UPDATE .. SET column = ?" or
'   "INSERT INTO table (columns) VALUES (?, ..)", is stored as ISO "yyyy-MM-dd HH:mm:ss"
'   so ORDER BY on that column sorts by time, as Jet's date columns do.
' - Byte arrays are stored as BLOBs and read back as Byte().
' - Close and Dispose never throw; no class here has a finalizer.

Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Jet.OleDb

    ''' <summary>A connection to one database file.</summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private _connection As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>e.g. "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\dir\settings.mdb".</summary>
        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(_connection Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>Opens the Data Source file, which must exist (it is never created).</summary>
        Public Sub Open()
            If _connection IsNot Nothing Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim connection As New SqliteConnection("Data Source=" & DataSourceFile() & ";FailIfMissing=True")
            connection.Open()
            _connection = connection
        End Sub

        ''' <summary>Closes the connection. Never throws.</summary>
        Public Sub Close()
            Dim connection As SqliteConnection = _connection
            _connection = Nothing
            Try
                If connection IsNot Nothing Then connection.Dispose()
            Catch
            End Try
        End Sub

        ''' <summary>Same as Close. Never throws.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>The SQLite connection, for the commands run on this connection.</summary>
        Friend ReadOnly Property OpenConnection As SqliteConnection
            Get
                If _connection Is Nothing Then Throw New InvalidOperationException("The connection's current state is closed.")
                Return _connection
            End Get
        End Property

        ''' <summary>Every column of every table with its declared type (e.g. "DATETIME"), in creation order.</summary>
        Friend Function Columns() As List(Of (Table As String, Name As String, DeclaredType As String))
            Dim result As New List(Of (Table As String, Name As String, DeclaredType As String))
            Using command As New SqliteCommand("SELECT t.name, c.name, c.type FROM sqlite_master t, pragma_table_info(t.name) c WHERE t.type = 'table' ORDER BY t.rowid, c.cid", OpenConnection)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    While reader.Read()
                        result.Add((reader.GetString(0), reader.GetString(1), reader.GetString(2)))
                    End While
                End Using
            End Using
            Return result
        End Function

        ''' <summary>The connection string's Data Source, with '\' turned into '/' off Windows.</summary>
        Private Function DataSourceFile() As String
            For Each pair As String In ConnectionString.Split(";"c)
                Dim equals As Integer = pair.IndexOf("="c)
                If equals > 0 AndAlso String.Equals(pair.Substring(0, equals).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair.Substring(equals + 1).Trim().Replace("\"c, System.IO.Path.DirectorySeparatorChar)
                End If
            Next
            Throw New InvalidOperationException("The ConnectionString has no Data Source.")
        End Function
    End Class

    ''' <summary>The parameter values of a command, bound in the order they were added.</summary>
    Public Class OleDbParameterCollection
        Friend ReadOnly Property Values As New List(Of Object)

        ''' <summary>Adds the value for the next "?". As with Jet, the name is not used.</summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    ''' <summary>An SQL statement run on an OleDbConnection.</summary>
    Public Class OleDbCommand
        Implements IDisposable

        Private Shared ReadOnly InsertPattern As New Regex("^\s*INSERT\s+INTO\s+\S+\s*\((?<columns>[^)]*)\)\s*VALUES", RegexOptions.IgnoreCase)
        Private Shared ReadOnly PlaceholderPattern As New Regex("(?<quoted>'[^']*'|""[^""]*"")|(?:(?<column>\w+)\s*=\s*)?\?")

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        ''' <summary>Only CommandType.Text is supported.</summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        ''' <summary>Runs the statement; returns the number of rows inserted, updated or deleted.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = Build()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim command As SqliteCommand = Build()
            Try
                Return New OleDbDataReader(command, command.ExecuteReader())
            Catch
                command.Dispose()
                Throw
            End Try
        End Function

        ''' <summary>Holds nothing to release. Never throws.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>The SQLite command for CommandText, with the parameter values bound to its "?" in order.</summary>
        Private Function Build() As SqliteCommand
            If CommandType <> CommandType.Text Then Throw New NotSupportedException("CommandType " & CommandType.ToString() & " is not supported by the Jet stand-in.")
            Dim placeholderColumns As List(Of String) = ColumnsOfPlaceholders(CommandText)
            Dim dateColumns As HashSet(Of String) = DateColumnNames()
            Dim command As New SqliteCommand(CommandText, Connection.OpenConnection)
            For index As Integer = 0 To Parameters.Values.Count - 1
                Dim value As Object = Parameters.Values(index)
                Dim parsed As DateTime
                If TypeOf value Is String AndAlso index < placeholderColumns.Count AndAlso dateColumns.Contains(placeholderColumns(index)) AndAlso
                   DateTime.TryParse(DirectCast(value, String), parsed) Then
                    value = parsed.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                End If
                ' A parameter without a name binds to the next "?".
                command.Parameters.Add(New SqliteParameter() With {.Value = value})
            Next
            Return command
        End Function

        ''' <summary>Names (case-insensitive) of the columns declared as dates in any table.</summary>
        Private Function DateColumnNames() As HashSet(Of String)
            Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each column In Connection.Columns()
                Dim declaredType As String = column.DeclaredType.ToUpperInvariant()
                If declaredType.Contains("DATE") OrElse declaredType.Contains("TIME") Then result.Add(column.Name)
            Next
            Return result
        End Function

        ''' <summary>For each "?" the column it is given for: in "INSERT INTO table (columns) VALUES (?, ..)"
        ''' the column in the same place, elsewhere the column in "column = ?" ("" when there is none).</summary>
        Private Shared Function ColumnsOfPlaceholders(ByVal text As String) As List(Of String)
            Dim result As New List(Of String)
            Dim insert As Match = InsertPattern.Match(text)
            If insert.Success Then
                For Each column As String In insert.Groups("columns").Value.Split(","c)
                    result.Add(column.Trim())
                Next
            Else
                For Each placeholder As Match In PlaceholderPattern.Matches(text)
                    If Not placeholder.Groups("quoted").Success Then result.Add(placeholder.Groups("column").Value)
                Next
            End If
            Return result
        End Function
    End Class

    ''' <summary>Forward-only rows of a query; columns by name (case-insensitive) or ordinal.</summary>
    Public Class OleDbDataReader
        Private ReadOnly _command As SqliteCommand
        Private ReadOnly _reader As SqliteDataReader

        Friend Sub New(ByVal command As SqliteCommand, ByVal reader As SqliteDataReader)
            _command = command
            _reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _reader.HasRows
            End Get
        End Property

        ''' <summary>Moves to the next row; False when there are no more.</summary>
        Public Function Read() As Boolean
            Return _reader.Read()
        End Function

        ''' <summary>The value: DBNull for NULL, Byte() for a BLOB, else as stored.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _reader(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return _reader(ordinal)
            End Get
        End Property

        ''' <summary>Closes the reader and releases its command. Never throws.</summary>
        Public Sub Close()
            Try
                _reader.Close()
            Catch
            End Try
            Try
                _command.Dispose()
            Catch
            End Try
        End Sub
    End Class

End Namespace
