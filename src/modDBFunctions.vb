' Wraps the ODBC connection on frmRemoteLogin for the import tool. It provides single-value
' lookups, subscriber searches by alias or extension, input validators, a template list loader, a
' WAV upload and a stored-procedure call builder. The builder keeps state at module level:
' StartNewCommand resets strCommand and procParams, AddCommandParam appends "name=value,"
' fragments, and ExecuteProc closes the text and runs it through CallStoredProc or
' CallStoredProc_NoRet, which attach the bound values in order. Because that state is shared, each
' procedure call must be built and executed before the next one starts. Most failures are logged
' through MyLog or shown in a message box and become an empty or False result rather than an
' exception.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Collections.Generic


Module modDBFunctions

    ''' <summary>
    ''' Holds the procedure call text being built. After StartNewCommand it ends with "( ", and
    ''' every added parameter ends with a comma, which ExecuteProc removes by trimming exactly one
    ''' character.
    ''' </summary>
    Private strCommand As String
    Private strUpdateDescription As String
    Private strObjectDescription As String
    ''' <summary>
    ''' Holds the values for the ? placeholders in strCommand, in the same order. ODBC matches
    ''' placeholders by position, not by name, so list order alone ties each value to its parameter.
    ''' </summary>
    Private procParams As New List(Of OdbcParameter)

    ''' <summary>
    ''' Moves the pending values onto the command and then starts a fresh list, so the next command
    ''' begins empty and these parameter objects are not added to a second command.
    ''' </summary>
    Private Sub AddBoundParams(ByVal rscommand As OdbcCommand)
        For Each p As OdbcParameter In procParams
            rscommand.Parameters.Add(p)
        Next
        procParams = New List(Of OdbcParameter)
    End Sub

    ''' <summary>
    ''' Runs caller-built SQL text unchanged, with no bound parameters, and returns the first column
    ''' of the first row as text. Any further rows are ignored. For example, a COUNT query that
    ''' finds 3 rows returns "3".
    ''' </summary>
    Public Function strReturnSingleValueFromQuery(ByVal strQueryString As String) As String
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        On Error GoTo EH
        Dim strReturn As String = ""
        rscommand.CommandType = CommandType.Text
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandText = strQueryString
        rsDB = rscommand.ExecuteReader
        ' When there are no rows, the debugger breaks if one is attached, the query text is logged
        ' and "" is returned.
        If rsDB.HasRows = False Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MyLog("(error) Query returned no rows in strReturnSingleValueFromQuery:" & strQueryString, True, True, False, False, True)
        Else
            rsDB.Read()
            strReturn = rsDB(0).ToString
        End If
        ' Cleanup runs under Resume Next, so a failure while closing cannot send control back into
        ' the handler once the result is set.
        On Error Resume Next
        rsDB.Close()
        rsDB = Nothing
        rscommand = Nothing
        Return strReturn
' Logs the error and resumes at the statement after the one that failed, so the function still
' reaches its return with whatever had been read, or "".
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in strReturnSingleValueFromQuery in modDBFunctions:" & Err.Description, True, True, False, False, True)
        Resume Next
        Return strReturn
    End Function

    Public Function strAvoidNull(ByRef rsReader As OdbcDataReader, ByRef strColumnName As String) As String
        'pass a reader and the column name and this returns a string of the data or avoids NULL returns if 
        'the strings are used without checking for null first (which throws exceptions)
        Dim strReturn As String = ""
        On Error GoTo EH
        ' The column is looked up by name on each access, so a name that is not in the result set
        ' raises an error and goes to the handler, which logs it.
        If System.DBNull.Value.Equals(rsReader(strColumnName)) Then
            Return strReturn
        End If
        strReturn = rsReader(strColumnName).ToString
        Return strReturn

EH:
        MyLog("(error) in [strAvoidNull] on [modDBFunctions]:" & Err.Description, True, True, False, False, True)
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        Resume Next
        Return strReturn
    End Function


    ''' <summary>
    ''' Resets both strCommand and procParams, dropping anything left from an unfinished earlier
    ''' command. The two audit values are VarChar, so they are bound, and they become the first two
    ''' placeholders. For example, "sp_Foo" gives "execute procedure sp_Foo (
    ''' pAuditAlias=?,pAuditComponent=?," with two pending values. An empty user name leaves
    ''' pAuditAlias out.
    ''' </summary>
    Public Sub StartNewCommand(ByVal strProcName As String, Optional ByVal bIncludeAuditInfo As Boolean = True)
        strCommand = "execute procedure " & VB.Trim(strProcName) & " ( "
        procParams = New List(Of OdbcParameter)
        If bIncludeAuditInfo Then
            AddCommandParam("pAuditAlias", System.Data.Odbc.OdbcType.VarChar, frmRemoteLogin.txtUserName.Text)
            AddCommandParam("pAuditComponent", System.Data.Odbc.OdbcType.VarChar, "CUEImportTool")
        End If
    End Sub


    ''' <summary>
    ''' Appends one "name=...," fragment to strCommand. NVarChar values and types not listed below
    ''' are bound as ? values. Bit, DateTime and integer values are written straight into the text.
    ''' </summary>
    Public Sub AddCommandParam(ByVal strParamName As String, ByVal enumType As OdbcType, ByVal strValue As String)
        Dim strTemp As String
        Dim dDate As DateTime
        On Error GoTo EH

        ' "NULL" in any letter case is sent as a literal NULL whatever the type, with no bound
        ' value. As a result, the word itself can never be passed as a string.
        If StrComp(strValue.ToString, "NULL", vbTextCompare) = 0 Then
            strCommand = strCommand & strParamName & "=NULL,"
            Exit Sub
        End If
        ' An empty value adds nothing, so that parameter is left out of the call text entirely.
        If strValue.ToString.Length = 0 Then
            Exit Sub
        End If
        Select Case enumType
            Case System.Data.Odbc.OdbcType.NVarChar
                ' The value is bound rather than inlined, so doubled quotes are turned back into
                ' single ones. For example, O''Brien becomes O'Brien.
                strTemp = Replace(strValue.ToString, "''", "'") 'in case they did thier own safequery
                Dim pNVar As New OdbcParameter(strParamName, OdbcType.NVarChar)
                pNVar.Value = strTemp
                procParams.Add(pNVar)
                ' Adding the value and its placeholder together keeps procParams in step with the
                ' ? marks. The ::lvarchar in the text casts the bound value on the server.
                strCommand = strCommand & strParamName & "=?::lvarchar,"
            Case OdbcType.Bit
                ' The string is converted to Boolean here. "True" or a nonzero number writes 1,
                ' while "False" or "0" writes 0. Text that cannot be converted raises an error and
                ' goes to the handler.
                If (strValue) Or (strValue.Equals("1")) Then
                    strCommand = strCommand & strParamName & "=1,"
                Else
                    strCommand = strCommand & strParamName & "=0,"
                End If
            Case System.Data.Odbc.OdbcType.DateTime
                ' Parsed with the client's date conversion, then rewritten in a fixed
                ' year-month-day 24-hour form, so the server's reading does not depend on the
                ' client's locale. Fractions of a second are not carried over.
                dDate = CType(strValue.ToString, DateTime)
                strTemp = VB.Format(dDate, "yyyy-MM-dd HH:mm:ss")
                strCommand = strCommand & strParamName & "='" & strTemp & "'::datetime year to fraction,"
            Case OdbcType.BigInt, OdbcType.Int, OdbcType.SmallInt, OdbcType.TinyInt
                ' Str converts the text to a number and puts a leading space before non-negative
                ' values, which Trim removes: "42" becomes " 42" and then "42", and "-7" stays
                ' "-7". A non-numeric value raises an error, and the handler resumes past this
                ' statement, so that parameter adds no fragment.
                strCommand = strCommand & strParamName & "=" & VB.Trim(Str(strValue.ToString)) & ","
            Case Else
                ' Same quote handling as NVarChar, but bound as VarChar with a plain ?
                ' placeholder.
                strTemp = Replace(strValue.ToString, "''", "'")
                If Len(strValue) > 0 Then
                    Dim pVar As New OdbcParameter(strParamName, OdbcType.VarChar)
                    pVar.Value = strTemp
                    procParams.Add(pVar)
                    strCommand = strCommand & strParamName & "=?,"
                End If
        End Select
        On Error GoTo 0
        Exit Sub
' Logs the error. For types other than DateTime, it then resumes after the failing statement.
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in [AddCommandParam] on [modDBFunctions]:" & Err.Description, True, True, False, False, True)
        ' A date that can't be read is left out of the call rather than sent as year 1.
        If enumType = OdbcType.DateTime Then Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Drops the last character and closes the parenthesis, turning "...pAuditComponent=?," into
    ''' "...pAuditComponent=?)". With no parameters at all, it trims the space of "( " instead,
    ''' giving "execute procedure sp_Foo ()". Returns True only when execution raised no error.
    ''' </summary>
    Public Function ExecuteProc() As Boolean

        strCommand = VB.Left(strCommand, Len(strCommand) - 1)
        strCommand = strCommand & ")"
        Return CallStoredProc_NoRet(strCommand)
    End Function

    ''' <summary>
    ''' Same text closing as the other overload. It then reads one ID from the result: from
    ''' strObjectIDColumnName when one is given, otherwise from the first column.
    ''' </summary>
    Public Function ExecuteProc(ByRef strObjectIDReturn As String,
                                             Optional ByVal strObjectIDColumnName As String = Nothing, Optional ByRef strError As String = Nothing) As Boolean

        strCommand = VB.Left(strCommand, Len(strCommand) - 1)
        strCommand = strCommand & ")"
        Return CallStoredProc(strCommand, strObjectIDReturn, strObjectIDColumnName, strError)
    End Function

    'EXECUTES A STORED PROCEDURE WHERE THERE ARE RETURN VALUES IN AN RSDB
    Private Function CallStoredProc(ByVal strExecuteString As String,
                                           ByRef strObjectIDReturn As String, Optional ByVal strObjectIDColumnName As String = Nothing, Optional ByRef strError As String = Nothing) As Boolean

        ' Runs the finished call text as a reader, reports failure through the ByRef strError, and
        ' shares the EH label as a single exit that closes the reader and disposes the command.
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        Dim strErrMsg As String
        Dim hasRows As Boolean
        Dim bRet As Boolean = False
        ' Cleared first, so a failed call never leaves a caller's earlier ID in place.
        strObjectIDReturn = Nothing
        rsDB = Nothing

        ' Empty text is logged, and the function returns False without touching the connection.
        If Len(strExecuteString) = 0 Then
            MyLog("(error) invalid executeString value passed into CallSToredPRoc", True, True, False, False, False)
            Exit Function
        End If

        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = strExecuteString
        ' The bound values must be attached before execution, and this also empties procParams for
        ' the next command.
        AddBoundParams(rscommand)
        MyLog("[debug] stored proc=" & strExecuteString, True, True, False, True, False)

        Err.Clear()
        strErrMsg = Nothing
        Try
            ' SingleRow asks the driver for one row at most, since only one ID is read.
            rsDB = rscommand.ExecuteReader(CommandBehavior.SingleRow)
        Catch ex As Exception
            ' The message about a reused credential is logged as a warning instead of an error,
            ' but it still counts as a failure and goes to cleanup.
            If InStr(1, Err.Description, "The credential matches a previous credential", vbTextCompare) > 0 Then
                strErrMsg = "(warning) the PIN for the subscriber password matches a previous PIN for this user - the authentication rules do not allow for this, PIN has not been reset.  Informix return=" & Err.Description
            Else
                If Debugger.IsAttached Then
                    Debugger.Break()
                End If
                strErrMsg = "(error) StoredProc returned error on execute: "
                strErrMsg = strErrMsg & ex.Message

            End If
        End Try

        ' bRet becomes True as soon as execution did not raise. The later "No ObjectID returned"
        ' paths set strError but keep True, so a caller that needs the ID must also check
        ' strObjectIDReturn or strError.
        If Len(strErrMsg) = 0 Then
            bRet = True
        Else
            MyLog(strErrMsg, True, True, False, False, False)
            strError = strErrMsg
            ' GoTo EH skips reading the result and goes straight to cleanup.
            GoTo EH
        End If

        If rsDB Is Nothing Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            strError = "No ObjectID returned"
        Else
            Try
                ' Reading HasRows can raise errors that the procedure only reports once results
                ' are fetched. That path returns False and appends the call text to strError.
                hasRows = rsDB.HasRows
            Catch ex As Exception
                strError = "Stored Procedure raised an error: " & ex.Message & vbCrLf & strExecuteString
                bRet = False
                GoTo EH
            End Try
            If Not rsDB.Read() Then
                ' The procedure completed but returned no row.
                strError = "No ObjectID returned"
            ElseIf Len(strObjectIDColumnName) = 0 Then
                ' An empty or Nothing column name reads the first column.
                strObjectIDReturn = rsDB(0).ToString
            Else
                strObjectIDReturn = rsDB(strObjectIDColumnName).ToString
            End If
        End If

' Common exit for success and failure. Closing and disposing sit inside a Try, so a cleanup
' failure cannot escape after the result is decided.
EH:
        Try
            If rsDB IsNot Nothing Then rsDB.Close()
            rsDB = Nothing
            rscommand.Dispose()
            rscommand = Nothing
        Catch ex As Exception
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
        End Try
        CallStoredProc = bRet
    End Function


    'EXECUTES A STORED PROCEDURE NON_QUERY
    Private Function CallStoredProc_NoRet(ByVal strExecuteString As String) As Boolean

        ' Failure flows through state, not exceptions. If ExecuteNonQuery raises, EH fills
        ' strErrMsg, and Resume Next returns to the check after the call, which logs the message
        ' and leaves the result False.
        Dim rscommand As New OdbcCommand
        Dim strErrMsg As String
        On Error GoTo EH
        CallStoredProc_NoRet = False
        If Len(strExecuteString) = 0 Then
            MyLog("(error) invalid executeString value passed into CallSToredPRoc_NoRet", True, True, False, False, False)
            Return False
        End If
        ' Cleared so the check below sees only a message from this execution.
        Err.Clear()
        strErrMsg = Nothing
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = strExecuteString
        AddBoundParams(rscommand)
        MyLog("[debug] stored proc=" & strExecuteString, True, True, False, True, False)
        rscommand.ExecuteNonQuery()

        If Len(strErrMsg) = 0 Then
            CallStoredProc_NoRet = True
        Else
            MyLog("(Error) executing stored proc:" & vbCrLf & strErrMsg, True, True, False, False, True)
        End If

        On Error Resume Next
        rscommand.Dispose()
        rscommand = Nothing

        On Error GoTo 0
        Exit Function

' Records the error text with the call text, then resumes at the statement after the failing one.
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        strErrMsg = "(error) StoredProc returned error on execute: "
        strErrMsg = strErrMsg & Err.Description & vbCrLf & "       CommandString=" & strExecuteString
        Resume Next

    End Function

    ''' <summary>
    ''' Returns the first ObjectID in vw_LocalVMS, or "" after showing a message box when the view
    ''' is empty.
    ''' </summary>
    Public Function strFetchPrimaryLocationObjectID() As String
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        On Error GoTo EH
        Dim strReturn As String = ""
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = "SELECT ObjectID from vw_LocalVMS"
        rsDB = rscommand.ExecuteReader
        If rsDB.HasRows Then
            rsDB.Read()
            strReturn = rsDB(0).ToString
        Else
            MsgBox("Failed to get primary location objectID in strFetchPrimaryLocationObjectID in modDBFunctions.")
        End If
        On Error Resume Next
        rsDB.Close()
        rscommand.Dispose()
        Return strReturn
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        Resume Next
        Return strReturn
    End Function


    ''' <summary>
    ''' The same ID is matched against the contact, distribution list and global user parent
    ''' columns, limited to IDIndex=0. It returns the first row's DTMFAccessID, or "" with no
    ''' message when nothing matches.
    ''' </summary>
    Public Function strFetchPrimaryDTMFAccessID(ByVal strParentObjectID As String) As String
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        On Error GoTo EH
        Dim strReturn As String = ""
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = "SELECT DTMFAccessID from vw_DTMFAccessID WHERE (Parent_ContactObjectID=? or Parent_DistributionListObjectID=? or Parent_GlobalUserObjectID=?) AND IDIndex=0"
        ' Each ? needs its own parameter because ODBC binds by position, so the one ID is added
        ' three times in placeholder order.
        rscommand.Parameters.AddWithValue("pContactObjectID", strParentObjectID)
        rscommand.Parameters.AddWithValue("pDistributionListObjectID", strParentObjectID)
        rscommand.Parameters.AddWithValue("pGlobalUserObjectID", strParentObjectID)
        rsDB = rscommand.ExecuteReader
        If rsDB.HasRows Then
            rsDB.Read()
            strReturn = rsDB(0).ToString
        End If
        On Error Resume Next
        rsDB.Close()
        rscommand.Dispose()
        Return strReturn
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        Resume Next
        Return strReturn
    End Function




    ''' <summary>
    ''' Returns the ObjectID of the first user row whose Alias equals the bound value, or "" when
    ''' none does.
    ''' </summary>
    Public Function strFetchObjectIDFromUserAlias(ByVal strAlias As String) As String
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        On Error GoTo EH
        Dim strReturn As String = ""
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = "SELECT ObjectID from vw_User WHERE Alias=?"
        rscommand.Parameters.AddWithValue("pAlias", strAlias)
        rsDB = rscommand.ExecuteReader
        If rsDB.HasRows Then
            rsDB.Read()
            strReturn = rsDB(0).ToString
        End If
        On Error Resume Next
        rsDB.Close()
        rscommand.Dispose()
        Return strReturn
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        Resume Next
        Return strReturn
    End Function

    ''' <summary>
    ''' The ID may belong to either a global user or a contact, so it is bound once for each of the
    ''' two columns.
    ''' </summary>
    Public Function strFetchAliasOfObject(ByVal strObjectID As String) As String
        Dim rsDB As OdbcDataReader
        Dim rscommand As New OdbcCommand
        On Error GoTo EH
        Dim strReturn As String = ""
        rscommand.Connection = frmRemoteLogin.OdbcConnection1
        rscommand.CommandType = CommandType.Text
        rscommand.CommandText = "SELECT Alias from vw_Alias WHERE Object_GlobalUserObjectID=? or Object_ContactObjectId=?"
        rscommand.Parameters.AddWithValue("pGlobalUserObjectID", strObjectID)
        rscommand.Parameters.AddWithValue("pContactObjectID", strObjectID)
        rsDB = rscommand.ExecuteReader
        If rsDB.HasRows Then
            rsDB.Read()
            strReturn = rsDB(0).ToString
        Else
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
        End If
        On Error Resume Next
        rsDB.Close()

        rscommand.Dispose()
        Return strReturn
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        Resume Next
        Return strReturn
    End Function


    ''' <summary>
    ''' Finds one local subscriber by trying the given inputs in a fixed order. The first query that
    ''' yields exactly one match wins, and strMatchResultDescription names the rule that matched.
    ''' Each query overwrites iMatchCount and strSubscriberObjectID.
    ''' </summary>
    Public Function bFindSubscriberByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByRef strSubscriberObjectID As String, ByRef iMatchCount As Integer, ByRef strMatchResultDescription As String) As Boolean
        Dim strError As String = ""
        On Error GoTo EH
        bFindSubscriberByAliasOrExtension = False
        iMatchCount = 0
        strSubscriberObjectID = ""
        strMatchResultDescription = ""
        'this function will execute queries to find valid subscriber ID
        If (strAlias.Length = 0 And strExtension.Length = 0) Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MsgBox("Empty alias and extension passed into FindSubscriberByAliasOrExtension on modDBFunctions")
            Exit Function
        End If

        ' The alias and extension together are tried first, then the alias alone, then the
        ' extension alone.
        If (strAlias.Length > 0 And strExtension.Length > 0) Then
            If bQueryDatabaseForUserByAliasOrExtension(strAlias, strExtension, True, iMatchCount, strSubscriberObjectID) Then
                bFindSubscriberByAliasOrExtension = True
                strMatchResultDescription = "Conflicting alias=" & strAlias & " and extension=" & strExtension
                Exit Function
            End If
            If bQueryDatabaseForUserByAliasOrExtension(strAlias, "", True, iMatchCount, strSubscriberObjectID) Then
                bFindSubscriberByAliasOrExtension = True
                strMatchResultDescription = "Conflicting alias=" & strAlias & " local"
                Exit Function
            End If
            If bQueryDatabaseForUserByAliasOrExtension("", strExtension, True, iMatchCount, strSubscriberObjectID) Then
                bFindSubscriberByAliasOrExtension = True
                strMatchResultDescription = "Conflicting extension=" & strExtension
                Exit Function
            End If
            ' iMatchCount here comes from the extension-only query, the last one run. For example,
            ' if the alias is unknown and two local users share extension 100, that query sets 2
            ' and returns False, which gives "Conflicts with multiple extensions=100".
            If iMatchCount > 1 Then
                strMatchResultDescription = "Conflicts with multiple extensions=" & strExtension
                Exit Function
            End If
        ElseIf (strAlias.Length > 0) Then
            If bQueryDatabaseForUserByAliasOrExtension(strAlias, "", True, iMatchCount, strSubscriberObjectID) Then
                bFindSubscriberByAliasOrExtension = True
                strMatchResultDescription = "Conflicting alias=" & strAlias
                Exit Function
            End If
        Else
            If bQueryDatabaseForUserByAliasOrExtension("", strExtension, True, iMatchCount, strSubscriberObjectID) Then
                bFindSubscriberByAliasOrExtension = True
                strMatchResultDescription = "Conflicting extension=" & strExtension
                Exit Function
            End If
            If iMatchCount > 1 Then
                strMatchResultDescription = "Multiple conflicts with extension=" & strExtension
                Exit Function
            End If
        End If
        Exit Function
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MsgBox("Error in FindSubscriberByAliasOrExtension on modDBFunctions:" & Err.Description)
        Resume Next
    End Function

    ''' <summary>
    ''' Builds the WHERE clause from whichever inputs are non-empty, limited to non-template users
    ''' that have a partition. It returns True only for exactly one match.
    ''' </summary>
    Public Function bQueryDatabaseForUserByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByVal bLocalOnly As Boolean, ByRef iMatchCount As Integer, ByRef strObjectID As String) As Boolean
        Dim rsDB As OdbcDataReader
        Dim rsCommand As New OdbcCommand
        Dim strSQL As String = Nothing
        On Error GoTo EH
        bQueryDatabaseForUserByAliasOrExtension = False
        strObjectID = ""
        iMatchCount = 0
        rsCommand.CommandType = CommandType.Text
        rsCommand.Connection = frmRemoteLogin.OdbcConnection1
        ' The alias is lowercased on both sides, so matching ignores case: "ABC" finds a stored
        ' "abc".
        If (strAlias.Length > 0 And strExtension.Length > 0) Then
            strSQL = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias) = ? AND DTMFAccessID=?"
            rsCommand.Parameters.AddWithValue("pAlias", LCase(strAlias))
            rsCommand.Parameters.AddWithValue("pExtension", strExtension)
        ElseIf strAlias.Length > 0 Then
            strSQL = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias) = ?"
            rsCommand.Parameters.AddWithValue("pAlias", LCase(strAlias))
        Else
            strSQL = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND DTMFAccessID=?"
            rsCommand.Parameters.AddWithValue("pExtension", strExtension)
        End If
        ' The location filter is appended at the end of the SQL, and its value is added last,
        ' keeping placeholder order.
        If bLocalOnly Then
            strSQL = strSQL & " AND LocationObjectID=?"
            rsCommand.Parameters.AddWithValue("pLocationObjectID", strLocalLocationObjectID)
        End If
        rsCommand.CommandText = strSQL
        rsDB = rsCommand.ExecuteReader
        ' Reads at most two rows. With one row, iMatchCount is 1 and the result is True. With two
        ' or more, iMatchCount is 2 and the result is False, but strObjectID still holds the first
        ' row's ID.
        If rsDB.HasRows Then
            rsDB.Read()
            strObjectID = rsDB(0).ToString
            If rsDB.Read() Then
                iMatchCount = 2
                bQueryDatabaseForUserByAliasOrExtension = False
            Else
                iMatchCount = 1
                bQueryDatabaseForUserByAliasOrExtension = True
            End If
        End If
        On Error Resume Next
        rsDB.Close()
        rsCommand.Dispose()
        Exit Function
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MsgBox("Error in bQueryDatabaseForUserByAliasOrExtension on Page3_SelectUsers:" & Err.Description)
        Resume Next
    End Function


    ''' <summary>
    ''' Checks the trimmed length first, then numeric form, sign and decimal point. Each rejection
    ''' shows its own message box.
    ''' </summary>
    Public Function bIsValidExtension(ByVal strExtension As String, ByVal iMinDigits As Integer) As Boolean
        On Error GoTo EH
        bIsValidExtension = False
        If Len(Trim(strExtension)) < iMinDigits Then
            MsgBox("Extensions must be at least " & Trim(Str(iMinDigits)) & " digits in length")
            Exit Function
        ElseIf Len(Trim(strExtension)) = 0 And iMinDigits = 0 Then
            bIsValidExtension = True
            Exit Function
        End If
        If Not IsNumeric(strExtension) Then
            MsgBox("Only numbers are allowed for the extension number")
            Exit Function
        ElseIf Math.Abs(Val(strExtension)) <> Val(strExtension) Then
            MsgBox("Extensions must be positive numbers only")
            Exit Function
        ElseIf InStr(1, strExtension, ".") > 0 Then
            MsgBox("Extension must be a whole number only")
            Exit Function
        Else
            bIsValidExtension = True
        End If
        On Error GoTo 0
        Exit Function
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in bIsValidExtension on modDBFunctions:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function


    ''' <summary>
    ''' Whitespace-only input is decided by bAllowEmptyString. Otherwise, commas, * and # are
    ''' removed, and what remains must be a whole number with at least one digit. For example,
    ''' "9,,5551234#" becomes "95551234", which passes.
    ''' </summary>
    Public Function bIsValidDialString(ByVal strDialString As String, Optional ByVal bAllowEmptyString As Boolean = True) As Boolean
        On Error GoTo EH
        bIsValidDialString = False
        If strDialString.Trim.Length < 1 Then
            If bAllowEmptyString Then
                bIsValidDialString = True
                Exit Function
            Else
                bIsValidDialString = False
                Exit Function
            End If
        End If
        Dim strTempDialString As String = Replace(strDialString, ",", "", 1, -1, CompareMethod.Binary).Trim
        strTempDialString = Replace(strTempDialString, "*", "", 1, -1, CompareMethod.Binary)
        strTempDialString = Replace(strTempDialString, "#", "", 1, -1, CompareMethod.Binary)
        ' If only separators were given, such as "*#", the empty remainder fails here, and
        ' bIsValidExtension shows its minimum-length message.
        If bIsValidExtension(strTempDialString, 1) Then
            bIsValidDialString = True
        End If
        On Error GoTo 0
        Exit Function
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in bIsValidDialString on modDBFunctions:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function


    ''' <summary>
    ''' Rejects a space, @, \, *, (, ) or - anywhere in the alias, so "a-b" fails. Blank passes only
    ''' when bAllowBlank is set. No message is shown, so the caller reports the failure.
    ''' </summary>
    Public Function bIsValidAlias(ByVal strAlias As String, ByVal bAllowBlank As Boolean) As Boolean
        On Error GoTo EH
        bIsValidAlias = False
        If strAlias.Length < 1 Then
            If bAllowBlank Then bIsValidAlias = True
            Exit Function
        End If
        If InStr(strAlias, " ") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, "@") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, "\") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, "*") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, "(") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, ")") > 0 Then
            Exit Function
        ElseIf InStr(strAlias, "-") > 0 Then
            Exit Function
        End If
        bIsValidAlias = True
        On Error GoTo 0
        Exit Function
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in bIsValidAlias on modDBFunctions:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function


    ''' <summary>
    ''' Clears the combo box first, so it stays empty when there are no templates or the query
    ''' fails. It then adds one ConnectionObject per template, built from the DisplayName, -1 and
    ''' the ObjectID.
    ''' </summary>
    Public Sub UpdateUserTemplates(ByRef objComboList As System.Windows.Forms.ComboBox)
        On Error GoTo EH
        Dim rsDB As OdbcDataReader
        Dim rsCommand As New OdbcCommand
        Dim ConnObj As Module1.ConnectionObject
        objComboList.Items.Clear()
        rsCommand.Connection = frmRemoteLogin.OdbcConnection1
        rsCommand.CommandType = CommandType.Text
        rsCommand.CommandText = "SELECT ObjectID, DisplayName FROM vw_SubscriberTemplate"
        rsDB = rsCommand.ExecuteReader
        ' A server with no templates is logged as an error, and the reader is closed before
        ' returning.
        If Not rsDB.HasRows Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MyLog("(error)  No subscriber templates found defined on the Connection server - this is invalid", True, True, False, False, True)
            rsDB.Close()
            Exit Sub
        End If
        Do While rsDB.Read()
            ConnObj = New CUEImport.Module1.ConnectionObject(rsDB("DisplayName").ToString, -1, rsDB("ObjectID").ToString)
            objComboList.Items.Add(ConnObj)
        Loop
        rsDB.Close()
        On Error GoTo 0
        Exit Sub
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in UpdateUserTemplates on modDBFunctions:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the PartitionObjectID of the given template, or "" when the template is not found.
    ''' </summary>
    Public Function strGetPartitionFromUserTemplate(ByVal strTemplateObjectID As String) As String
        On Error GoTo EH
        Dim rsDB As OdbcDataReader
        Dim rsCommand As New OdbcCommand
        Dim strReturn As String = ""
        rsCommand.Connection = frmRemoteLogin.OdbcConnection1
        rsCommand.CommandType = CommandType.Text
        rsCommand.CommandText = "SELECT PartitionObjectID FROM vw_UserTemplate WHERE ObjectId=?"
        rsCommand.Parameters.AddWithValue("pTemplateObjectID", strTemplateObjectID)
        rsDB = rsCommand.ExecuteReader(CommandBehavior.SingleResult)
        If rsDB.HasRows AndAlso rsDB.Read() Then strReturn = rsDB(0).ToString
        On Error Resume Next
        rsDB.Close()
        rsDB = Nothing
        rsCommand = Nothing
        On Error GoTo 0
        Return strReturn
EH:
        If Debugger.IsAttached Then
            Debugger.Break()
        End If
        MyLog("(error) in strGetPartitionFromUserTemplate on modDBFunctions:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function

    ''' <summary>
    ''' A new unique name for a recording stored on the server.
    ''' </summary>
    Public Function GetRemoteFileName() As String
        ' A fresh GUID each call gives a name that will not repeat, with ".wav" appended.
        Return System.Guid.NewGuid().ToString() & ".wav"
    End Function

    ''' <summary>
    ''' Stores the WAV file's bytes on the server under strRemoteFileName, as a bound binary value.
    ''' Returns False after logging the error when the file cannot be read or the insert fails.
    ''' </summary>
    Public Function UploadWAVFile(ByVal strLocalPath As String, ByVal strRemoteFileName As String) As Boolean
        Dim rscommand As New OdbcCommand
        Dim bytWAV() As Byte
        Try
            ' The whole file is read into memory before any database work, so a missing or
            ' unreadable file lands in the Catch and nothing is inserted.
            bytWAV = System.IO.File.ReadAllBytes(strLocalPath)
            rscommand.Connection = frmRemoteLogin.OdbcConnection1
            rscommand.CommandType = CommandType.Text
            rscommand.CommandText = "INSERT INTO tbl_StreamFile (FileName, Data) VALUES (?, ?)"
            rscommand.Parameters.AddWithValue("pFileName", strRemoteFileName)
            ' The size is set to the byte count so the whole array is bound. The two parameters
            ' are added in the order of the two ? marks.
            rscommand.Parameters.Add("pData", OdbcType.VarBinary, bytWAV.Length).Value = bytWAV
            rscommand.ExecuteNonQuery()
        Catch ex As Exception
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MyLog("(error) in UploadWAVFile on modDBFunctions:" & ex.Message, True, True, False, False, False)
            Return False
        Finally
            ' Runs on both the success and failure paths, so the command is disposed before either
            ' return.
            rscommand.Dispose()
        End Try
        Return True
    End Function

End Module
