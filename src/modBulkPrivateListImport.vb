' Reads a CSV of private-list assignments and adds each valid row's member to the numbered private
' list of the owning user. BulkImportPrivateListData reads the file twice: once to count lines for
' the progress bar, then again to map the header and validate each row. Each valid row goes to
' bAddMemberToPrivateList, which checks that the owner is selected in the subscriber grid, finds
' or creates the list through ODBC, then resolves and adds the member. Owner and list lookups are
' cached in static variables between calls. Errors are logged and execution continues, and
' failures come back as False or an empty string, which are counted as error rows.
Imports Infragistics.Win

Module modBulkPrivateListImport

    Public Sub BulkImportPrivateListData()
        'imports multiple private lists and multiple members associated to 
        'those members in bulk using data provided in a CSV file. 
        'recommended that this version be used to bulk update lists and 
        'not the single actions in the execute_page of earlier versions of this app

        Dim strLine As String = ""
        ' The row counters are never explicitly initialised, so they start at the Integer default
        ' of zero on each call.
        Dim strPartialOP As String = ""
        Dim lngLineCount As Integer
        Dim strSplitData() As String
        Dim fsvInputFile As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim i As Integer
        Dim lngErrorRows As Integer
        Dim lngSuccessRows As Integer
        Dim lngRowsToProcess As Integer
        Dim lngRowsProcessed As Integer
        Dim lngCounter As Integer
        Dim lngInsertFailures As Integer
        Dim lngInsertSuccesses As Integer
        Dim lngColumnCount As Integer
        Dim lngDLID As Integer

        ' -1 means "heading not seen yet"; the header scan replaces it with the column position,
        ' and any value still negative afterwards rejects the file.
        Dim intUserAliasIndex As Integer = -1
        Dim intUserExtensionIndex As Integer = -1
        Dim lngListIDIndex As Integer = -1
        Dim lngListMemberTypeIndex As Integer = -1
        Dim lngListMemberAliasIndex As Integer = -1
        Dim lngListMemberExtensionIndex As Integer = -1

        ' Until the row loop starts, any runtime error jumps to ErrHandler, which logs it and
        ' resumes at the next statement.
        On Error GoTo ErrHandler

        ' The path comes from the main form's text box; a missing file is logged and nothing else
        ' runs, so the cursor and progress bar are untouched.
        If FileIO.FileSystem.FileExists(Page1_MainForm.textCUEBackupFilePath.Text) = False Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MyLog("CSV File not found in BulkImportPrivateListData on modBulkPrivateListImport", True, True, False, False, True)
            Exit Sub
        End If

        'step one: get a count of data rows
        fsvInputFile = New FileIO.TextFieldParser(Page1_MainForm.textCUEBackupFilePath.Text)
        ' This first parser only counts lines; it is closed and reopened below, so the second pass
        ' starts again at the header.
        If fsvInputFile Is Nothing Then
            MyLog("(error) could not open CSV file in BulkImportPrivateListData on modBulkPrivateListImport", True, True, False, False, True)
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If

        Page4_Execute.Cursor = Cursors.WaitCursor
        lngLineCount = 0
        ' ReadLine counts physical lines, header included. Example: a header plus three data lines
        ' gives lngLineCount = 4.
        Do Until fsvInputFile.EndOfData = True
            fsvInputFile.ReadLine()
            lngLineCount = lngLineCount + 1
        Loop
        fsvInputFile.Close()
        fsvInputFile.Dispose()

        ' Only an empty file gives a count below 1 here, because the header line is included in
        ' the count.
        If lngLineCount < 1 Then
            Page4_Execute.Cursor = Cursors.Default
            MyLog("The CSV file selected for bulk private list creation contains only the header line and no data to process.  Exiting.", True, True, False, False, True)
            GoTo ExitProc
        End If
        ' Subtracting the header line sizes the bar to the data rows: with 4 lines the maximum is
        ' 3, and the loop below adds 1 per data record.
        Page4_Execute.ProgressBar1.Maximum = lngLineCount - 1

        'step 2: import records
        fsvInputFile = New FileIO.TextFieldParser(Page1_MainForm.textCUEBackupFilePath.Text)
        If fsvInputFile Is Nothing Then
            MyLog("Error opening CSV file for parsing in BulkImportPrivateListData on modBulkPrivateListImport.", True, True, False, False, True)
            GoTo ExitProc
        End If
        ' The second pass parses comma-separated fields, and quoted fields may contain commas.
        fsvInputFile.TextFieldType = FileIO.FieldType.Delimited
        fsvInputFile.SetDelimiters(",")
        fsvInputFile.HasFieldsEnclosedInQuotes = True

        ' The first record is the header. The columns are found by name, so they may appear in any
        ' order and extra columns are ignored.
        strSplitData = fsvInputFile.ReadFields()
        For i = 0 To UBound(strSplitData)
            ' Matching is case-insensitive because of UCase, and if a heading repeats, the later
            ' column wins because its index overwrites the earlier one.
            Select Case UCase(strSplitData(i))
                Case "USER_ALIAS"
                    intUserAliasIndex = i
                Case "USER_EXTENSION"
                    intUserExtensionIndex = i
                Case "PRIVATE_DL_NUMBER"
                    lngListIDIndex = i
                Case "MEMBER_TYPE"
                    lngListMemberTypeIndex = i
                Case "MEMBER_ALIAS"
                    lngListMemberAliasIndex = i
                Case "MEMBER_EXTENSION"
                    lngListMemberExtensionIndex = i
            End Select
        Next i

        ' All six headings are required; if any is missing, the file is closed and nothing is
        ' imported.
        If intUserAliasIndex < 0 Or intUserExtensionIndex < 0 Or lngListIDIndex < 0 Or lngListMemberTypeIndex < 0 Or lngListMemberAliasIndex < 0 Or lngListMemberExtensionIndex < 0 Then
            fsvInputFile.Close()
            MyLog("(error) Invalid CSV format, missing one or more required column headings.  Check the help file for details.", True, True, False, False, True)
            GoTo ExitProc
        End If

        ' The header's upper bound becomes the minimum width for every data row, so a row with
        ' fewer fields than the header is rejected before any index lookup.
        lngColumnCount = UBound(strSplitData)
        ' From here on, a runtime error inside a row counts that row as an error and jumps to
        ' NextData, so one bad row does not stop the import.
        On Error GoTo ErrHandler1:    'set up a new error handler for each row read

        Do Until fsvInputFile.EndOfData = True

            strSplitData = fsvInputFile.ReadFields()
            ' Rows with more fields than the header pass this check; only short rows are skipped.
            If UBound(strSplitData) < lngColumnCount Then
                'invalid line, skip it
                lngErrorRows = lngErrorRows + 1
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                MyLog("(warning) invalid line encountered in CSV during private list bulk update processing:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
            Else
                Dim strUserAlias As String = ""
                Dim strUserExtension As String = ""
                Dim strListID As String = ""
                Dim strMemberType As String = ""
                Dim strMemberAlias As String = ""
                Dim strMemberExtension As String = ""

                ' Values are trimmed, so a field of only spaces counts as empty in the checks that
                ' follow.
                strUserAlias = strSplitData(intUserAliasIndex).ToString.Trim
                strUserExtension = strSplitData(intUserExtensionIndex).ToString.Trim
                strMemberType = strSplitData(lngListMemberTypeIndex).ToString.Trim
                strMemberAlias = strSplitData(lngListMemberAliasIndex).ToString.Trim
                strMemberExtension = strSplitData(lngListMemberExtensionIndex).ToString.Trim
                strListID = strSplitData(lngListIDIndex).ToString.Trim

                ' The checks run in order and only the first failure is logged. The owner and the
                ' member each need an alias or an extension, then the type and the list number are
                ' checked.
                If strUserAlias.Length = 0 And strUserExtension.Length = 0 Then
                    MyLog("(warning) invalid line in CSV - a user alias and/or user extension must be provided:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                    lngErrorRows = lngErrorRows + 1
                
                ElseIf strMemberAlias.Length = 0 And strMemberExtension.Length = 0 Then
                    MyLog("(warning) invalid line in CSV - a member alias and/or member extension must be provided:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                    lngErrorRows = lngErrorRows + 1

                ElseIf strMemberType.Length = 0 Then
                    MyLog("(warning) invalid line in CSV - a member type must be provided:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                    lngErrorRows = lngErrorRows + 1

                ElseIf strListID.Length < 1 Then
                    MyLog("(warning) invalid private list ID given in CSV parsing:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                    lngErrorRows = lngErrorRows + 1

                ElseIf IsNumeric(strListID) = False Then
                    ' IsNumeric must pass before CInt runs, so text such as "abc" is logged as a
                    ' warning rather than raising an error.
                    MyLog("(warning) invalid private list ID given in CSV parsing:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                    lngErrorRows = lngErrorRows + 1

                Else

                    lngDLID = -1
                    ' Resetting to -1 first means that if CInt raises an error, the value left
                    ' over from the previous row is not used.
                    lngDLID = CInt(strListID)
                    ' List numbers must be 1 to 100: "0" and "101" are rejected, and "5" is
                    ' accepted.
                    If lngDLID > 100 Or lngDLID < 1 Then
                        MyLog("(warning) invalid private list ID given in CSV parsing:" & strArrayToCommaSeperatedString(strSplitData), True, True, False, False, False)
                        lngErrorRows = lngErrorRows + 1

                    Else
                        ' The outcome of bAddMemberToPrivateList alone decides success or error
                        ' for the row; the lookup and add failures are logged inside it.
                        If bAddMemberToPrivateList(strUserAlias, strUserExtension, lngDLID, strMemberType, strMemberAlias, strMemberExtension) = True Then
                            lngSuccessRows = lngSuccessRows + 1
                        Else
                            lngErrorRows = lngErrorRows + 1
                        End If

                        'clean things up
                        GC.Collect()
                        ' A garbage collection and a 10 ms pause run only after rows that reached
                        ' bAddMemberToPrivateList, not after rows rejected by validation.
                        System.Threading.Thread.Sleep(10)

                    End If

                End If
            End If
NextData:
            ' Every data record advances the bar by one, whether it succeeded, failed validation
            ' or raised an error, because ErrHandler1 also resumes here.
            Page4_Execute.ProgressBar1.Value = Page4_Execute.ProgressBar1.Value + 1
        Loop

ExitProc:
        ' Cleanup ignores its own errors, so closing the parser after it was already closed or
        ' disposed does not raise an error.
        On Error Resume Next
        fsvInputFile.Close()
        fsvInputFile.Dispose()
        Page4_Execute.Cursor = Cursors.Default

        Exit Sub

        'error handlers:
ErrHandler:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in BulkImportPrivateListData on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        ' Resume Next continues at the statement after the one that failed, so the procedure keeps
        ' running after logging.
        Resume Next

ErrHandler1:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        lngErrorRows = lngErrorRows + 1
        ' The row is counted once as an error, and control returns to the progress update inside
        ' the loop so the next record is read.
        Resume NextData

    End Sub

    Private Function bAddMemberToPrivateList(ByVal strUserAlias As String, _
                                            ByVal strUserExtension As String, _
                                            ByVal iPrivateListID As Integer, _
                                            ByVal strMemberType As String, _
                                            ByVal strMemberAlias As String, _
                                            ByVal strMemberExtension As String) As Boolean

        'return true for a successful process, false otherwise

        Static strCurrentUserAlias As String = ""
        ' These Static values persist between calls. They cache the last owner's alias, extension
        ' and object ID, and the last list number and list object ID, so consecutive rows for the
        ' same owner and list skip the lookups.
        Static strCurrentUserExtension As String = ""
        Static strCurrentUserListOwnerObjectID As String = ""
        Static strCurrentListStringID As String = ""
        Static iCurrentPrivateListID As Integer = -1

        ' The temporaries hold this call's owner, list and member object IDs, which are copied
        ' into the cache only after each lookup succeeds.
        Dim strTempUserIDString As String = ""
        Dim strTempListStringID As String = ""
        Dim strTempMemberStringID As String = ""

        On Error GoTo ErrHandler

        ' Every early Exit Function below returns False, which the caller counts as an error row.
        bAddMemberToPrivateList = False

        'get the user record
        If StrComp(strCurrentUserAlias, strUserAlias, CompareMethod.Text) = 0 And _
            StrComp(strUserExtension, strCurrentUserExtension, CompareMethod.Text) = 0 And strCurrentUserListOwnerObjectID.Length > 0 Then
            'current user is the same as the last run of this function, so
            '... same user id and no need to find the user again
            strTempUserIDString = strCurrentUserListOwnerObjectID
        Else
            ' A new owner clears the whole cache, including the list. Example: rows
            ' (A,1),(A,1),(A,2),(B,1) look up A and list 1, reuse both, look up list 2 only, then
            ' look up B and list 1 again.
            strCurrentUserAlias = ""
            strCurrentUserExtension = ""
            strCurrentUserListOwnerObjectID = ""
            strCurrentListStringID = ""
            iCurrentPrivateListID = -1

            'find user that owns the list
            If bIsUserSelectedInGrid(strUserAlias, strUserExtension, strTempUserIDString) = False Then
                ' An empty object ID means no grid row matched. A filled ID with a False result
                ' means the user exists but is not selected, so that owner's rows are skipped.
                If strTempUserIDString.Length = 0 Then
                    'user not found on local CUE or in the CUC
                    MyLog("List owner user not found using alias=" & strUserAlias & " and extension=" & strUserExtension, True, True, False, False, False)
                    Exit Function
                Else
                    'user is not a user selected for processing - skip it
                    MyLog("List owner user found using alias=" & strUserAlias & " and extension=" & strUserExtension & ", however this user is not selected for processing - skipping user.", True, True, False, False, False)
                    Exit Function
                End If
            Else
                'user is in the grid (and is selected for processing)
                MyLog("[Processing lists owned by user:" & strUserAlias & ", " & strUserExtension & "]", True, True, False, False, False)
            End If
        End If

        'at this point, we have a valid user record (but not necessarily a private list record)
        strCurrentUserAlias = strUserAlias
        ' The owner is cached only after a successful lookup; after a failed one the fields stay
        ' cleared, so the next row repeats the lookup.
        strCurrentUserExtension = strUserExtension
        strCurrentUserListOwnerObjectID = strTempUserIDString

        'find, and if necessary create, the private list object
        If iCurrentPrivateListID = iPrivateListID And strCurrentListStringID.Length > 0 Then
            'the current list id is the same as the last run and 
            'the current listID string is valid
            strTempListStringID = strCurrentListStringID

        Else
            ' The list number is cached before the lookup, but a failed lookup leaves the list
            ' object ID empty, so the next call still retries the lookup.
            MyLog("    List #" & iPrivateListID.ToString, True, True, False, False, False)
            iCurrentPrivateListID = iPrivateListID
            ' strFindPrivateList returns an existing list's object ID or creates the list, and
            ' returns an empty string if both fail.
            strTempListStringID = strFindPrivateList(strCurrentUserListOwnerObjectID, iPrivateListID)
            If strTempListStringID.Length = 0 Then
                strCurrentListStringID = ""
                MyLog("(error) private list was not found or could not be created for user with alias=" & strUserAlias & " and listID=" & iPrivateListID.ToString, True, True, False, False, False)
                Exit Function
            Else
                strCurrentListStringID = strTempListStringID

            End If
        End If

        'get the ObjectID value for the member user or contact we are adding as a member
        strTempMemberStringID = ""
        ' The member lookup is not cached, so every row resolves its member again.
        If bGetMemberObjectID(strMemberAlias, strMemberExtension, strMemberType, strTempMemberStringID) Then
            'valid member string ID returned
            If bAddUserOrContactToPrivateList(strTempListStringID, strMemberType, strTempMemberStringID) Then
                ' True is returned only when the member was resolved and the database add
                ' succeeded.
                bAddMemberToPrivateList = True
            End If
        End If

CleanUp:

        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached = True Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in BulkImportPrivateListData on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Function

    Private Function strFindPrivateList(ByVal strUserObjectID As String, _
                ByVal iListID As Integer) As String

        'checks the existance of a private list
        'returns the DL (list) VOS Object ID if found and exists
        'makes and returns the new DL (list) VOS Object ID if not found
        'and creation successful
        'returns a zero length string otherwise

        Dim cmdCurr As System.Data.Odbc.OdbcCommand
        Dim rstData As Odbc.OdbcDataReader

        cmdCurr = New System.Data.Odbc.OdbcCommand

        On Error GoTo ErrHandler

        strFindPrivateList = ""

        ' The command uses the shared connection on the login form, which must already be open for
        ' ExecuteReader to work.
        cmdCurr.Connection = frmRemoteLogin.OdbcConnection1
        cmdCurr.CommandType = CommandType.Text
        ' The owner's object ID is a bound parameter. The list number is appended as text, which
        ' is safe to build this way because it is an Integer formatted by ToString.
        cmdCurr.CommandText = "SELECT ObjectID from vw_PersonalGroup " & _
                            "WHERE UserObjectID=? " & _
                                "AND NumericID=" & iListID.ToString
        cmdCurr.Parameters.Add("UserObjectID", Odbc.OdbcType.VarChar).Value = strUserObjectID

        rstData = cmdCurr.ExecuteReader

        ' Only the first matching row is read; any further rows for the same owner and number are
        ' ignored.
        If rstData.HasRows Then
            rstData.Read()
            strFindPrivateList = rstData(0).ToString
        Else
            'list was not found - create one
            MyLog("        List ID:" & iListID.ToString & " not found for this user - creating a new list", True, True, False, False, False)
            ' Creation is attempted only when the query returned no rows. If the query itself
            ' failed, the error handler resumes past this branch and the function returns the
            ' empty string.
            strFindPrivateList = strCreatePrivateList(strUserObjectID, iListID)
        End If

        'clean things up
CleanUp:
        ' Cleanup ignores errors, which also covers the reader being Nothing when ExecuteReader
        ' failed.
        On Error Resume Next

        rstData.Close()
        cmdCurr.Dispose()

        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached = True Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in strFindPrivateList on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        ' After logging, execution continues with the next statement, and the return value keeps
        ' whatever it held, which starts as an empty string.
        Resume Next

    End Function

    Private Function strCreatePrivateList(ByVal strUserObjectID As String, _
            ByVal iListID As Integer) As String

        'attempts to create a private list

        Dim strTemp As String = ""
        Dim strError As String = ""
        Dim strNewDisplayName As String

        On Error GoTo ErrHandler

        strCreatePrivateList = ""

        ' New lists get a name built from the number. Example: list 7 becomes "Personal List 7".
        strNewDisplayName = "Personal List " & iListID.ToString

        StartNewCommand("csp_PersonalGroupCreate", True)
        AddCommandParam("pDisplayName", Odbc.OdbcType.VarChar, strNewDisplayName)
        ' Numeric values are passed as text to AddCommandParam, together with their ODBC types.
        AddCommandParam("pIsVoiceMailList", Odbc.OdbcType.SmallInt, "1")
        AddCommandParam("pNumericID", Odbc.OdbcType.SmallInt, iListID.ToString)
        AddCommandParam("pUserObjectID", Odbc.OdbcType.Char, strUserObjectID)

        ' On success, the value ExecuteProc leaves in strTemp becomes the new list's object ID. On
        ' failure, the returned error text is logged and the function returns the empty string.
        If ExecuteProc(strTemp, "", strError) Then
            strCreatePrivateList = strTemp
            Exit Function
        Else
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MyLog("(error) Failure creating new private list for userObjectID='" & strUserObjectID & "' and list ID=" & iListID.ToString & " in strCreatePrivateList on modBulkPrivateListImport:" & strError, True, True, False, False, False)
            Exit Function
        End If

        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached = True Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in strCreatePrivateList on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        ' An error in any of the command-building calls is logged, and execution continues, so
        ' ExecuteProc may still run with whatever parameters were added.
        Resume Next

    End Function

    Private Function bAddUserOrContactToPrivateList(ByVal strPrivateListObjectID As String, _
                ByVal strMemberType As String, _
                ByVal strMemberObjectID As String) As Boolean

        Dim strTemp As String = ""
        Dim strError As String = ""

        On Error GoTo ErrHandler

        'default return value
        bAddUserOrContactToPrivateList = False

        StartNewCommand("csp_PersonalGroupMemberCreate", True)
        AddCommandParam("pPersonalGroupObjectId", Odbc.OdbcType.Char, strPrivateListObjectID)
        ' The member-kind parameters that do not apply are given the literal text "NULL"; only the
        ' global-user or contact parameter receives the real ID.
        AddCommandParam("pMemberDistributionListObjectID", Odbc.OdbcType.Char, "NULL")
        AddCommandParam("pMemberPersonalContactObjectID", Odbc.OdbcType.Char, "NULL")
        AddCommandParam("pMemberPersonalGroupObjectID", Odbc.OdbcType.Char, "NULL")
        ' The type match ignores case, so "user", "User" and "USER" all select the global-user
        ' parameter. Any type other than USER or CONTACT returns False without calling the
        ' database.
        If StrComp(strMemberType, "USER", CompareMethod.Text) = 0 Then
            AddCommandParam("pMemberGlobalUserObjectID", Odbc.OdbcType.Char, strMemberObjectID)
            AddCommandParam("pMemberContactObjectID", Odbc.OdbcType.Char, "NULL")

        ElseIf StrComp(strMemberType, "CONTACT", CompareMethod.Text) = 0 Then
            AddCommandParam("pMemberContactObjectID", Odbc.OdbcType.Char, strMemberObjectID)
            AddCommandParam("pMemberGlobalUserObjectID", Odbc.OdbcType.Char, "NULL")

        Else
            MyLog("(warning) invalid member type value passed on bAddUserOrContactToPrivateList on modBulkPrivateListImport:" & strMemberType, True, True, False, False, False)
            Exit Function
        End If

        ' Any failure reported by ExecuteProc is logged with the already-a-member message and a
        ' debug line holding the error text, and the function returns False, so the caller counts
        ' the row as an error.
        If ExecuteProc(strTemp, Nothing, strError) Then
            bAddUserOrContactToPrivateList = True

            MyLog("            User added", True, True, False, False, False)

        Else
            'add failed, unknown reason
            MyLog("            User already a member of the private list", True, True, False, False, False)
            MyLog("[debug] error returned from memberadd operation=" & strError, True, True, True, True, False)

        End If

        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached = True Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in bAddUserOrContactToPrivateList on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Function

    Private Function bIsUserSelectedInGrid(ByVal strUserAlias As String, _
            ByVal strUserExtension As String, _
            ByRef strUserObjectId As String) As Boolean

        'locates the user in the local object grid 
        'return true if user is loaded in the grid and is marked for processing
        'otherwise returns false and a zero length strUserObjectID

        Dim rsGridRows As UltraWinGrid.RowEnumerator
        Dim objCurrGridRow As UltraWinGrid.UltraGridRow

        On Error GoTo ErrHandler

        'default return value
        bIsUserSelectedInGrid = False
        strUserObjectId = ""

        'locate the user in memory (if user is selected for processing, it should be)
        rsGridRows = Page2_SelectUsers.gridSubscribers.Rows.GetEnumerator
        ' The first pass matches by alias only, ignoring case. The first row whose alias matches
        ' decides the result, even if the extension differs, so the alias takes precedence over
        ' the extension.
        Do While rsGridRows.MoveNext = True
            objCurrGridRow = rsGridRows.Current

            ' The object ID is set before the selection is checked, which is how the caller tells
            ' "not selected" (filled ID, False) from "not found" (empty ID, False).
            If StrComp(strUserAlias, objCurrGridRow.Cells("Alias").Value.ToString, CompareMethod.Text) = 0 Then
                strUserObjectId = objCurrGridRow.Cells("ObjectID").Value.ToString

                ' Only a cell value equal to Boolean True counts as selected; any other value,
                ' including a missing one, leaves the result False.
                If objCurrGridRow.Cells("selected").Value.Equals(True) Then
                    'user was found and is marked selected
                    bIsUserSelectedInGrid = True
                Else
                    'user was found but is not marked selected
                End If

                'done
                Exit Function
            End If
        Loop

        ' The extension pass runs only if no row matched the alias. It needs a new enumerator
        ' because the first one is already at the end.
        rsGridRows = Page2_SelectUsers.gridSubscribers.Rows.GetEnumerator
        Do While rsGridRows.MoveNext = True
            objCurrGridRow = rsGridRows.Current

            ' The extension is compared with the DTMFAccessID cell as text, ignoring case.
            If StrComp(strUserExtension, objCurrGridRow.Cells("DTMFAccessID").Value.ToString, CompareMethod.Text) = 0 Then
                strUserObjectId = objCurrGridRow.Cells("ObjectID").Value.ToString

                If objCurrGridRow.Cells("selected").Value.Equals(True) Then
                    'user was found and is marked selected
                    bIsUserSelectedInGrid = True
                Else
                    'user was found but is not marked selected
                End If

                'done
                Exit Function
            End If
        Loop

        'user not found in grid
        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached = True Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in bIsUserSelectedInGrid on modBulkPrivateListImport:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Function

    Private Function bGetMemberObjectID(ByVal strMemberAlias As String, _
            ByVal strMemberExtension As String, _
            ByVal strMemberType As String, _
            ByRef strMemberObjectID As String) As Boolean

        'return the objectid for a user member (either a subscriber or ZZ contact)
        'return True if successful, and return valid strMemberObjectID
        'return False if unsuccessful, and returns a zero length strMemberObjectID

        Dim strNewAlias As String
        Dim strNewDTMFAccessID As String
        Dim strObjectID As String
        Dim lngIndex As Integer
        Dim lngLoopCount As Integer
        Dim strResult As String
        Dim iMatchCount As Integer = 0
        Dim strMatchResultDescription As String = ""

        On Error GoTo ErrHandler

        'default return value
        bGetMemberObjectID = False
        strMemberObjectID = ""

        ' If both identifiers are empty, a message box is shown and False is returned before any
        ' lookup.
        If Len(strMemberAlias) = 0 And Len(strMemberExtension) = 0 Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MsgBox("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page3_SelectUsers")
            Exit Function
        End If

        ' bFindSubscriberByAliasOrExtension is given only the alias and extension; the member type
        ' is used later, when choosing the database parameter.
        If bFindSubscriberByAliasOrExtension(strMemberAlias, strMemberExtension, strMemberObjectID, iMatchCount, strMatchResultDescription) = True Then
            'found a member for the input alias or extension
            bGetMemberObjectID = True
        End If

        ' The match description is logged whether the lookup succeeded or not, so failed rows
        ' still record why.
        MyLog("        " & strMatchResultDescription, True, True, False, False, False)

        'clean things up
CleanUp:

        Exit Function

ErrHandler:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in bGetMemberObjectID on modBulkPrivateImport:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Function

End Module
