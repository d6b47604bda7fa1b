' Stand-in for DAO and the Jet OLE DB provider, on SQLite: helpers shared by both
' halves (locating the database file and opening it through Mono.Data.Sqlite).

Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Jet

    Friend Module SqliteFile

        ''' <summary>Strips quotes/blanks and, off Windows, turns '\' into '/'. If the
        ''' normalised file does not exist but the path as written does (Mono without
        ''' MONO_IOMAP writes "dir\name" as one file name), the path as written is kept.</summary>
        Friend Function ResolvePath(ByVal path As String) As String
            If path Is Nothing Then Return ""
            Dim p As String = path.Trim()
            If p.Length >= 2 AndAlso ((p.StartsWith("""") AndAlso p.EndsWith("""")) OrElse (p.StartsWith("'") AndAlso p.EndsWith("'"))) Then
                p = p.Substring(1, p.Length - 2).Trim()
            End If
            If System.IO.Path.DirectorySeparatorChar <> "\"c AndAlso p.IndexOf("\"c) >= 0 Then
                Dim normalised As String = p.Replace("\"c, "/"c)
                If Not File.Exists(normalised) AndAlso File.Exists(p) Then Return p
                Return normalised
            End If
            Return p
        End Function

        ''' <summary>Opens an existing SQLite file; never creates one (Jet and DAO fail on a missing file).</summary>
        Friend Function OpenFile(ByVal path As String, ByVal readOnlyAccess As Boolean) As SqliteConnection
            Dim file As String = ResolvePath(path)
            If file.Length = 0 Then Throw New InvalidOperationException("The database file name is empty.")
            If Not System.IO.File.Exists(file) Then
                Throw New FileNotFoundException("Could not find file '" & path & "'.", path)
            End If
            Dim cs As String = "Data Source=" & file & ";Version=3;FailIfMissing=True;Pooling=False"
            If readOnlyAccess Then cs &= ";Read Only=True"
            Dim conn As New SqliteConnection(cs)
            Try
                conn.Open()
            Catch
                SafeDispose(conn)
                Throw
            End Try
            Return conn
        End Function

        Friend Sub SafeDispose(ByVal o As IDisposable)
            If o Is Nothing Then Return
            Try
                o.Dispose()
            Catch
            End Try
        End Sub

        ''' <summary>Names of the user tables of the file, in creation order.</summary>
        Friend Function TableNames(ByVal conn As SqliteConnection) As List(Of String)
            Dim names As New List(Of String)
            Using cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY rowid", conn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        names.Add(Convert.ToString(r.GetValue(0)))
                    End While
                End Using
            End Using
            Return names
        End Function

        ''' <summary>Column names and declared types of one table (PRAGMA table_info).</summary>
        Friend Function TableColumns(ByVal conn As SqliteConnection, ByVal table As String) As List(Of KeyValuePair(Of String, String))
            Dim cols As New List(Of KeyValuePair(Of String, String))
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & table.Replace("""", """""") & """)", conn)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    Dim nameIdx As Integer = r.GetOrdinal("name")
                    Dim typeIdx As Integer = r.GetOrdinal("type")
                    While r.Read()
                        Dim declared As String = If(r.IsDBNull(typeIdx), "", Convert.ToString(r.GetValue(typeIdx)))
                        cols.Add(New KeyValuePair(Of String, String)(Convert.ToString(r.GetValue(nameIdx)), declared))
                    End While
                End Using
            End Using
            Return cols
        End Function

        ''' <summary>True for a declared type that Jet would treat as a date/time column.</summary>
        Friend Function IsDateType(ByVal declared As String) As Boolean
            If declared Is Nothing Then Return False
            Dim t As String = declared.ToUpperInvariant()
            Return t.Contains("DATE") OrElse t.Contains("TIME")
        End Function

    End Module

End Namespace
