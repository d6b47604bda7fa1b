' Stand-in for the Jet OLE DB provider (System.Data.OleDb with
' Provider=Microsoft.Jet.OLEDB.4.0), on SQLite. Mono's System.Data.OleDb is not
' implemented, so the program imports these classes instead: OleDbConnection,
' OleDbCommand, OleDbParameterCollection / OleDbParameter, OleDbDataReader.
' - The connection string's "Data Source=" is the database file (an SQLite file);
'   Provider and any other keys are ignored. Off Windows '\' in it becomes '/'.
' - "?" placeholders bind to the parameters in the order they were added.
' - A DateTime, or a string that parses as a date (e.g. FormatDateTime(.., GeneralDate))
'   bound to a column declared DATE/TIME/DATETIME, is stored as ISO "yyyy-MM-dd HH:mm:ss"
'   so ORDER BY on that column sorts by time, as Jet's date columns do.
' - Byte arrays are stored as BLOBs and read back as Byte().
' - Close and Dispose never throw; no class here has a finalizer.

Option Strict On
Option Explicit On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Jet.OleDb

    ''' <summary>An error reported by the stand-in provider.</summary>
    Public Class OleDbException
        Inherits System.Data.Common.DbException

        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub
    End Class

    ''' <summary>A connection to one database file.</summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private _connectionString As String = ""
        Private _conn As SqliteConnection
        Private ReadOnly _readers As New List(Of OleDbDataReader)

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>e.g. "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\dir\settings.mdb".</summary>
        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                If State = ConnectionState.Open Then Throw New InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.")
                _connectionString = If(value, "")
            End Set
        End Property

        ''' <summary>The file named by the connection string's Data Source.</summary>
        Public ReadOnly Property DataSource As String
            Get
                Return If(GetKey(_connectionString, "Data Source"), "")
            End Get
        End Property

        Public ReadOnly Property Provider As String
            Get
                Return If(GetKey(_connectionString, "Provider"), "")
            End Get
        End Property

        Public ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property ConnectionTimeout As Integer
            Get
                Return 15
            End Get
        End Property

        Public ReadOnly Property State As ConnectionState
            Get
                Try
                    If _conn IsNot Nothing AndAlso _conn.State = ConnectionState.Open Then Return ConnectionState.Open
                Catch
                End Try
                Return ConnectionState.Closed
            End Get
        End Property

        ''' <summary>Opens the Data Source file, which must exist (it is never created).</summary>
        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            Dim file As String = GetKey(_connectionString, "Data Source")
            If String.IsNullOrEmpty(file) Then Throw New InvalidOperationException("The ConnectionString property has not been initialized or has no Data Source.")
            Try
                _conn = Jet.SqliteFile.OpenFile(file, False)
            Catch ex As System.IO.FileNotFoundException
                Throw New OleDbException("Could not find file '" & file & "'.", ex)
            Catch ex As Exception
                Throw New OleDbException("Cannot open database '" & file & "': " & ex.Message, ex)
            End Try
        End Sub

        ''' <summary>Closes the connection and any reader still open on it. Never throws.</summary>
        Public Sub Close()
            Try
                For Each r As OleDbDataReader In _readers.ToArray()
                    r.Close()
                Next
                _readers.Clear()
            Catch
            End Try
            Dim c As SqliteConnection = _conn
            _conn = Nothing
            If c IsNot Nothing Then
                Try
                    c.Close()
                Catch
                End Try
                Jet.SqliteFile.SafeDispose(c)
            End If
        End Sub

        ''' <summary>Same as Close. Never throws.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            GC.SuppressFinalize(Me)
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Friend Function OpenSqlite() As SqliteConnection
            If State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
            Return _conn
        End Function

        Friend Sub ReaderOpened(ByVal r As OleDbDataReader)
            _readers.Add(r)
        End Sub

        Friend Sub ReaderClosed(ByVal r As OleDbDataReader)
            _readers.Remove(r)
        End Sub

        ''' <summary>Names (case-insensitive) of the columns declared as dates in any table.</summary>
        Friend Function DateColumns() As HashSet(Of String)
            Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Try
                Dim c As SqliteConnection = OpenSqlite()
                For Each t As String In Jet.SqliteFile.TableNames(c)
                    For Each col As KeyValuePair(Of String, String) In Jet.SqliteFile.TableColumns(c, t)
                        If Jet.SqliteFile.IsDateType(col.Value) Then result.Add(col.Key)
                    Next
                Next
            Catch
            End Try
            Return result
        End Function

        ''' <summary>Value of one key of a "key=value;key=value" string (quotes allowed), or Nothing.</summary>
        Friend Shared Function GetKey(ByVal cs As String, ByVal key As String) As String
            If String.IsNullOrEmpty(cs) Then Return Nothing
            Dim i As Integer = 0
            While i < cs.Length
                Dim eq As Integer = cs.IndexOf("="c, i)
                If eq < 0 Then Exit While
                Dim name As String = cs.Substring(i, eq - i).Trim().Trim(";"c).Trim()
                Dim j As Integer = eq + 1
                While j < cs.Length AndAlso Char.IsWhiteSpace(cs(j))
                    j += 1
                End While
                Dim value As String
                If j < cs.Length AndAlso (cs(j) = """"c OrElse cs(j) = "'"c) Then
                    Dim q As Char = cs(j)
                    Dim sb As New StringBuilder()
                    j += 1
                    While j < cs.Length
                        If cs(j) = q Then
                            If j + 1 < cs.Length AndAlso cs(j + 1) = q Then
                                sb.Append(q)
                                j += 2
                                Continue While
                            End If
                            j += 1
                            Exit While
                        End If
                        sb.Append(cs(j))
                        j += 1
                    End While
                    value = sb.ToString()
                    Dim semi As Integer = cs.IndexOf(";"c, j)
                    i = If(semi < 0, cs.Length, semi + 1)
                Else
                    Dim semi As Integer = cs.IndexOf(";"c, j)
                    If semi < 0 Then semi = cs.Length
                    value = cs.Substring(j, semi - j).Trim()
                    i = semi + 1
                End If
                If String.Equals(name, key, StringComparison.OrdinalIgnoreCase) Then Return value
            End While
            Return Nothing
        End Function
    End Class

    ''' <summary>One parameter value; bound by position to the command's "?" placeholders.</summary>
    Public Class OleDbParameter
        Public Sub New()
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Me.ParameterName = parameterName
            Me.Value = value
        End Sub

        Public Property ParameterName As String = ""
        Public Property Value As Object
    End Class

    ''' <summary>The parameters of a command, in the order they were added.</summary>
    Public Class OleDbParameterCollection
        Implements IEnumerable

        Private ReadOnly _items As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            If parameter Is Nothing Then Throw New ArgumentNullException(NameOf(parameter))
            _items.Add(parameter)
            Return parameter
        End Function

        Public Sub Clear()
            _items.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return _items(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal parameterName As String) As OleDbParameter
            Get
                For Each p As OleDbParameter In _items
                    If String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase) Then Return p
                Next
                Throw New IndexOutOfRangeException("An OleDbParameter with ParameterName '" & parameterName & "' is not contained by this OleDbParameterCollection.")
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Friend Function ToList() As List(Of OleDbParameter)
            Return New List(Of OleDbParameter)(_items)
        End Function
    End Class

    ''' <summary>An SQL statement run on an OleDbConnection.</summary>
    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly _parameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        ''' <summary>Text (the default) or TableDirect (CommandText is a table name).</summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandTimeout As Integer = 30

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        ''' <summary>Runs the statement; returns the number of rows inserted, updated or deleted.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Build()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim cmd As SqliteCommand = Build()
            Try
                Dim r As SqliteDataReader = cmd.ExecuteReader(behavior And Not CommandBehavior.CloseConnection)
                Return New OleDbDataReader(Connection, cmd, r, (behavior And CommandBehavior.CloseConnection) = CommandBehavior.CloseConnection)
            Catch
                Jet.SqliteFile.SafeDispose(cmd)
                Throw
            End Try
        End Function

        ''' <summary>First column of the first row, or Nothing when there is no row.</summary>
        Public Function ExecuteScalar() As Object
            Using r As OleDbDataReader = ExecuteReader()
                If r.Read() Then Return r(0)
                Return Nothing
            End Using
        End Function

        Public Sub Cancel()
        End Sub

        ''' <summary>Never throws.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub

        Private Function Build() As SqliteCommand
            If Connection Is Nothing Then Throw New InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            Dim conn As SqliteConnection = Connection.OpenSqlite()
            Dim text As String = If(CommandText, "")
            Select Case CommandType
                Case CommandType.Text
                Case CommandType.TableDirect
                    text = "SELECT * FROM [" & text.Trim().Trim("["c, "]"c) & "]"
                Case Else
                    Throw New NotSupportedException("CommandType " & CommandType.ToString() & " is not supported by the Jet stand-in.")
            End Select
            If text.Trim().Length = 0 Then Throw New InvalidOperationException("Command text was not set for the command object.")

            Dim placeholders As New List(Of Integer)
            Dim sql As String = RewritePlaceholders(text, placeholders)
            Dim params As List(Of OleDbParameter) = _parameters.ToList()

            Dim cmd As New SqliteCommand(sql, conn)
            Try
                Dim dateCols As HashSet(Of String) = Nothing
                If placeholders.Count > 0 Then
                    If params.Count < placeholders.Count Then Throw New OleDbException("No value given for one or more required parameters.")
                    For k As Integer = 0 To placeholders.Count - 1
                        Dim p As OleDbParameter = params(k)
                        Dim column As String = ColumnFor(text, placeholders(k))
                        If column Is Nothing Then column = StripName(p.ParameterName)
                        cmd.Parameters.Add(New SqliteParameter("@p" & (k + 1).ToString(CultureInfo.InvariantCulture), ToStored(p.Value, column, dateCols)))
                    Next
                Else
                    For Each p As OleDbParameter In params
                        Dim name As String = If(p.ParameterName, "")
                        If name.Length = 0 Then Continue For
                        If "@:$".IndexOf(name(0)) < 0 Then name = "@" & name
                        cmd.Parameters.Add(New SqliteParameter(name, ToStored(p.Value, StripName(name), dateCols)))
                    Next
                End If
            Catch
                Jet.SqliteFile.SafeDispose(cmd)
                Throw
            End Try
            Return cmd
        End Function

        ''' <summary>The value as it is stored: dates for date columns as ISO text.</summary>
        Private Function ToStored(ByVal value As Object, ByVal column As String, ByRef dateCols As HashSet(Of String)) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is DateTime Then Return IsoDate(DirectCast(value, DateTime))
            If TypeOf value Is Char Then Return value.ToString()
            If TypeOf value Is String AndAlso Not String.IsNullOrEmpty(column) Then
                If dateCols Is Nothing Then dateCols = Connection.DateColumns()
                If dateCols.Contains(column) Then
                    Dim d As DateTime
                    Dim s As String = DirectCast(value, String)
                    If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, d) OrElse
                       DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) Then
                        Return IsoDate(d)
                    End If
                End If
            End If
            Return value
        End Function

        Private Shared Function IsoDate(ByVal d As DateTime) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        Private Shared Function StripName(ByVal name As String) As String
            If name Is Nothing Then Return ""
            Dim n As String = name.Trim()
            If n.Length > 0 AndAlso "@:$?".IndexOf(n(0)) >= 0 Then n = n.Substring(1)
            Return StripIdentifier(n)
        End Function

        Private Shared Function StripIdentifier(ByVal ident As String) As String
            Dim n As String = ident.Trim()
            Dim dot As Integer = n.LastIndexOf("."c)
            If dot >= 0 Then n = n.Substring(dot + 1)
            Return n.Trim("["c, "]"c, """"c, "`"c).Trim()
        End Function

        ''' <summary>Replaces each "?" outside quotes, brackets and comments by @p1, @p2, ...;
        ''' fills positions with the index of each "?" in the original text.</summary>
        Friend Shared Function RewritePlaceholders(ByVal text As String, ByVal positions As List(Of Integer)) As String
            Dim sb As New StringBuilder(text.Length + 16)
            Dim i As Integer = 0
            While i < text.Length
                Dim c As Char = text(i)
                Dim skipTo As Integer = SkipQuoted(text, i)
                If skipTo > i Then
                    sb.Append(text, i, skipTo - i)
                    i = skipTo
                ElseIf c = "?"c Then
                    positions.Add(i)
                    sb.Append("@p").Append(positions.Count.ToString(CultureInfo.InvariantCulture))
                    i += 1
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ''' <summary>If a quoted string, bracketed name or comment starts at i, the index just past it; else i.</summary>
        Private Shared Function SkipQuoted(ByVal text As String, ByVal i As Integer) As Integer
            Dim c As Char = text(i)
            If c = "'"c OrElse c = """"c OrElse c = "`"c Then
                Dim j As Integer = i + 1
                While j < text.Length
                    If text(j) = c Then
                        If j + 1 < text.Length AndAlso text(j + 1) = c Then
                            j += 2
                            Continue While
                        End If
                        Return j + 1
                    End If
                    j += 1
                End While
                Return text.Length
            ElseIf c = "["c Then
                Dim j As Integer = text.IndexOf("]"c, i + 1)
                Return If(j < 0, text.Length, j + 1)
            ElseIf c = "-"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "-"c Then
                Dim j As Integer = text.IndexOf(ControlChars.Lf, i)
                Return If(j < 0, text.Length, j + 1)
            ElseIf c = "/"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "*"c Then
                Dim j As Integer = text.IndexOf("*/", i + 2, StringComparison.Ordinal)
                Return If(j < 0, text.Length, j + 2)
            End If
            Return i
        End Function

        Private Shared ReadOnly InsertPattern As New Regex("^\s*INSERT\s+INTO\s+(?:\[[^\]]*\]|""[^""]*""|[^\s(]+)\s*\((?<cols>[^)]*)\)\s*VALUES\s*\(", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Private Shared ReadOnly ComparePattern As New Regex("(?<col>\[[^\]]*\]|""[^""]*""|`[^`]*`|[\w.]+)\s*(?:=|<>|!=|<=|>=|<|>)\s*$", RegexOptions.Singleline)

        ''' <summary>The column a "?" at position pos is compared with or assigned to, or Nothing.</summary>
        Private Shared Function ColumnFor(ByVal text As String, ByVal pos As Integer) As String
            Dim m As Match = InsertPattern.Match(text)
            If m.Success AndAlso pos >= m.Index + m.Length Then
                ' count top-level commas between VALUES ( and the placeholder
                Dim item As Integer = 0
                Dim depth As Integer = 0
                Dim i As Integer = m.Index + m.Length
                While i < pos
                    Dim skipTo As Integer = SkipQuoted(text, i)
                    If skipTo > i Then
                        i = skipTo
                        Continue While
                    End If
                    Select Case text(i)
                        Case "("c
                            depth += 1
                        Case ")"c
                            If depth = 0 Then Return Nothing ' past the VALUES list
                            depth -= 1
                        Case ","c
                            If depth = 0 Then item += 1
                    End Select
                    i += 1
                End While
                Dim cols() As String = m.Groups("cols").Value.Split(","c)
                If depth = 0 AndAlso item < cols.Length Then Return StripIdentifier(cols(item))
                Return Nothing
            End If
            Dim c As Match = ComparePattern.Match(text.Substring(0, pos))
            If c.Success Then Return StripIdentifier(c.Groups("col").Value)
            Return Nothing
        End Function
    End Class

    ''' <summary>Forward-only rows of a query; columns by name (case-insensitive) or ordinal.</summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _owner As OleDbConnection
        Private _cmd As SqliteCommand
        Private _reader As SqliteDataReader
        Private ReadOnly _closeConnection As Boolean
        Private _hasRows As Boolean
        Private _fieldCount As Integer
        Private _recordsAffected As Integer = -1

        Friend Sub New(ByVal owner As OleDbConnection, ByVal cmd As SqliteCommand, ByVal reader As SqliteDataReader, ByVal closeConnection As Boolean)
            _owner = owner
            _cmd = cmd
            _reader = reader
            _closeConnection = closeConnection
            _hasRows = reader.HasRows
            _fieldCount = reader.FieldCount
            Try
                _recordsAffected = reader.RecordsAffected
            Catch
            End Try
            owner.ReaderOpened(Me)
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _hasRows
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return _reader Is Nothing
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return _fieldCount
            End Get
        End Property

        Public ReadOnly Property RecordsAffected As Integer
            Get
                Return _recordsAffected
            End Get
        End Property

        ''' <summary>Moves to the next row; False when there are no more.</summary>
        Public Function Read() As Boolean
            Return Live.Read()
        End Function

        Public Function NextResult() As Boolean
            Return Live.NextResult()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Public Function GetName(ByVal ordinal As Integer) As String
            Return Live.GetName(ordinal)
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            Dim r As SqliteDataReader = Live
            For i As Integer = 0 To r.FieldCount - 1
                If String.Equals(r.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        ''' <summary>The value: DBNull for NULL, Byte() for a BLOB, DateTime for a date column, else as stored.</summary>
        Public Function GetValue(ByVal ordinal As Integer) As Object
            Dim r As SqliteDataReader = Live
            Try
                Return r.GetValue(ordinal)
            Catch ex As FormatException
                ' a date column holding text that is not a date: hand back the text
                Return RawText(ordinal, ex)
            Catch ex As InvalidCastException
                Return RawText(ordinal, ex)
            End Try
        End Function

        Private Function RawText(ByVal ordinal As Integer, ByVal original As Exception) As Object
            Try
                Return _reader.GetString(ordinal)
            Catch
                Throw original
            End Try
        End Function

        Public Function GetValues(ByVal values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return Live.IsDBNull(ordinal)
        End Function

        Public Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Public Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        ''' <summary>Closes the reader (and its connection for CommandBehavior.CloseConnection). Never throws.</summary>
        Public Sub Close()
            Dim r As SqliteDataReader = _reader
            _reader = Nothing
            If r IsNot Nothing Then
                Try
                    r.Close()
                Catch
                End Try
                Jet.SqliteFile.SafeDispose(r)
            End If
            Jet.SqliteFile.SafeDispose(_cmd)
            _cmd = Nothing
            Try
                _owner.ReaderClosed(Me)
                If _closeConnection AndAlso r IsNot Nothing Then _owner.Close()
            Catch
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
            GC.SuppressFinalize(Me)
        End Sub

        Private ReadOnly Property Live As SqliteDataReader
            Get
                If _reader Is Nothing Then Throw New InvalidOperationException("Invalid attempt to read when the reader is closed.")
                Return _reader
            End Get
        End Property
    End Class

End Namespace
