''' <summary>
''' Imports public distribution-list memberships from a CSV file whose path is read from the main
''' form's text box. BulkImportPublicListData counts the file's lines, maps the six required
''' headings to column positions, checks each row and passes good rows to bAddMemberToPublicList.
''' That function finds the list through the selection grids, or creates a list that is in neither
''' grid through strCreatePublicList. It keeps the last list in Static variables, so consecutive
''' rows for the same list skip the lookup. It then finds the member with bGetMemberObjectID and
''' adds it with bAddUserOrContactToPublicList, while a progress bar, splash text and MyLog report
''' progress, warnings and errors.
''' </summary>
Module modBulkPublicListImport
    Public Sub BulkImportPublicListData()
        Dim csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser

        Dim strLine() As String

        Dim strListAlias As String
        Dim strListExtension As String
        Dim strListName As String
        Dim strMemberType As String
        Dim strMemberAlias As String
        Dim strMemberExtension As String

        ' Column indexes start at -1 so the header check can tell which required headings were
        ' never found.
        Dim iListAliasColumn As Integer = -1
        Dim iListExtensionColumn As Integer = -1
        Dim iListNameColumn As Integer = -1
        Dim iLastColumnIndex As Integer

        Dim iMemberTypeColumn As Integer = -1
        Dim iMemberAliasColumn As Integer = -1
        Dim iMemberExtensionColumn As Integer = -1

        Dim i As Integer
        Dim iRowCounter As Integer
        Dim iProcessedCounter As Integer
        Dim iSkippedCount As Integer
        Dim iSplashDisplayCounter As Integer = 0

        On Error GoTo vbabulkimportPublicLists_Error
        ' The whole import runs only when the CSV path in the main form's text box names an
        ' existing file.
        If Not FileIO.FileSystem.FileExists(Page1_MainForm.textCUEBackupFilePath.Text) Then
            If Debugger.IsAttached Then Debugger.Break()
            MyLog("CSV File not found in BulkImportPublicListData on modBulkPublicListImport", True, True, False, False, True)
        Else
            csvParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(Page1_MainForm.textCUEBackupFilePath.Text)
            If csvParser Is Nothing Then
                MyLog("(error) could not open CSV file in BulkImportPublicListData on modBulkPublicListImport", True, True, False, False, True)
                If Debugger.IsAttached Then Debugger.Break()
            Else
                ' The wait cursor set here is put back at the exit label, or at the empty-file
                ' branch below.
                Page4_Execute.Cursor = Cursors.WaitCursor

                ' This first pass only counts lines so the progress bar can be sized. The parser
                ' cannot rewind, so it is closed here and a new one is opened for the real parse.
                iRowCounter = 0
                Do Until csvParser.EndOfData
                    csvParser.ReadLine()
                    iRowCounter += 1
                Loop
                csvParser.Close()
                csvParser.Dispose()

                If iRowCounter < 1 Then
                    Page4_Execute.Cursor = Cursors.Default
                    MyLog("The CSV file selected for bulk public list creation contains only the header line and no data to process.  Exiting.", True, True, False, False, True)
                Else
                    ' The count includes the header line, so subtracting one gives the number of
                    ' data rows. For example, a header plus 5 data lines gives 6 lines and a
                    ' maximum of 5.
                    Page4_Execute.ProgressBar1.Maximum = iRowCounter - 1

                    csvParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(Page1_MainForm.textCUEBackupFilePath.Text)
                    If csvParser Is Nothing Then
                        MyLog("Error opening CSV file for parsing in BulkImportPublicListData on modBulkPublicListImport.", True, True, False, False, True)
                    Else
                        ' The parser splits on commas and honours quotes, so a quoted field such
                        ' as "Smith, J" stays one field.
                        csvParser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                        csvParser.SetDelimiters(",")
                        csvParser.HasFieldsEnclosedInQuotes = True

                        'get CSV column headings and column counts
                        strLine = csvParser.ReadFields()

                        ' Headings are matched case-insensitively through UCase, and columns may
                        ' be in any order. If a heading appears twice, the later column wins
                        ' because its index overwrites the earlier one.
                        For i = 0 To UBound(strLine)
                            Select Case UCase(strLine(i))
                                Case "LIST_ALIAS"
                                    iListAliasColumn = i
                                Case "LIST_EXTENSION"
                                    iListExtensionColumn = i
                                Case "LIST_NAME"
                                    iListNameColumn = i
                                Case "MEMBER_TYPE"
                                    iMemberTypeColumn = i
                                Case "MEMBER_ALIAS"
                                    iMemberAliasColumn = i
                                Case "MEMBER_EXTENSION"
                                    iMemberExtensionColumn = i
                            End Select
                        Next

                        ' All six headings are required, even though each row may leave some of
                        ' those fields blank.
                        If iListAliasColumn < 0 Or iListExtensionColumn < 0 Or iMemberTypeColumn < 0 Or iMemberAliasColumn < 0 Or iMemberExtensionColumn < 0 _
                                Or iListNameColumn < 0 Then
                            csvParser.Close()
                            MyLog("(error) Invalid CSV format, missing one or more required column headings.  Check the help file for details.", True, True, False, False, True)
                        Else
                            ' The header's last index sets the minimum width for data rows. Rows
                            ' with fewer fields are skipped, while rows with extra fields are
                            ' accepted and the extra fields ignored.
                            iLastColumnIndex = UBound(strLine)

                            ' From here, a runtime error inside a row jumps to
                            ' vbalineprocess_Error. That handler counts the row as skipped and
                            ' resumes at vbalineprocess_Next, so one bad row never stops the
                            ' import.
                            On Error GoTo vbalineprocess_Error
                            Do Until csvParser.EndOfData
                                strLine = csvParser.ReadFields()

                                If UBound(strLine) < iLastColumnIndex Then
                                    'raise error: invalid line
                                    iSkippedCount += 1
                                    If Debugger.IsAttached Then Debugger.Break()
                                    MyLog("(warning) invalid line encountered in CSV during public list bulk update processing:" & strArrayToCommaSeperatedString(strLine), True, True, False, False, False)
                                Else
                                    strListAlias = ""
                                    strListExtension = ""
                                    strListName = ""
                                    strMemberType = ""
                                    strMemberAlias = ""
                                    strMemberExtension = ""

                                    ' Every field is trimmed, so a value of spaces only counts as
                                    ' empty in the checks below.
                                    strListAlias = strLine(iListAliasColumn).ToString.Trim
                                    strListExtension = strLine(iListExtensionColumn).ToString.Trim
                                    strListName = strLine(iListNameColumn).ToString.Trim
                                    strMemberType = strLine(iMemberTypeColumn).ToString.Trim
                                    strMemberAlias = strLine(iMemberAliasColumn).ToString.Trim
                                    strMemberExtension = strLine(iMemberExtensionColumn).ToString.Trim

                                    ' Rows are checked in a fixed order: list identity, then
                                    ' member identity, then member type. Only the first failure is
                                    ' logged, and each failure adds one to the skipped count.
                                    If strListAlias.Length = 0 And strListExtension.Length = 0 Then
                                        'error condition: valid line doesn't exist: both alias and extension are empty
                                        MyLog("(warning) invalid line in CSV - a list alias and/or list extension must be provided:" & strArrayToCommaSeperatedString(strLine), True, True, False, False, False)
                                        iSkippedCount += 1
                                    ElseIf strMemberAlias.Length = 0 And strMemberExtension.Length = 0 Then
                                        'error condition: valid line doesn't exist: both alias and extension are empty
                                        MyLog("(warning) invalid line in CSV - a member alias and/or member extension must be provided:" & strArrayToCommaSeperatedString(strLine), True, True, False, False, False)
                                        iSkippedCount += 1
                                    ElseIf strMemberType.Length = 0 Then
                                        MyLog("(warning) invalid line in CSV - a member type must be provided:" & strArrayToCommaSeperatedString(strLine), True, True, False, False, False)
                                        iSkippedCount += 1
                                    Else
                                        'we have a good line to process...
                                        If bAddMemberToPublicList(strListAlias, strListExtension, strListName, strMemberType, strMemberAlias, strMemberExtension) Then
                                            ' A row counts as processed only when the list is
                                            ' found or created, the member is found and the add
                                            ' succeeds. Any other result counts as skipped.
                                            iProcessedCounter += 1
                                        Else
                                            iSkippedCount += 1
                                        End If

                                        ' The counter starts at 0 and resets once it passes 10, so
                                        ' the splash text refreshes on every 11th row that reaches
                                        ' the add step. It shows the processed count, not the file
                                        ' row number.
                                        iSplashDisplayCounter += 1
                                        If iSplashDisplayCounter > 10 Then
                                            frmSplash.textDescription.Text = "Processing row# " & iProcessedCounter.ToString
                                            'Update the splash screen
                                            GC.Collect()
                                            ' DoEvents lets the splash and progress bar repaint
                                            ' during this long loop on the UI thread, and the
                                            ' short sleep yields the thread.
                                            Application.DoEvents()

                                            System.Threading.Thread.Sleep(10)
                                            iSplashDisplayCounter = 0
                                        End If
                                    End If 'processing valid csv line
                                End If
vbalineprocess_Next:
                                ' The progress bar advances once for every data row, whether it
                                ' was skipped, failed or processed, including rows that reach here
                                ' through the line error handler.
                                Page4_Execute.ProgressBar1.Value += 1
                            Loop
                        End If 'CSV file has required column headings
                    End If 'file opened successfully for header read
                End If 'file has lines to process
' All normal paths after the file is opened meet here. Cleanup runs under On Error Resume Next,
' because the parser may already be closed (for example after the missing-heading branch), and
' closing it again must not raise an error.
vbabulkimportPublicLists_Exit:

                On Error Resume Next
                csvParser.Close()
                csvParser.Dispose()
                Page4_Execute.Cursor = Cursors.Default
            End If 'file opened successfully
        End If 'CSV file exists
        ' Exit Sub keeps normal flow from falling into the two error handlers below.
        Exit Sub
' This handler covers errors outside row processing. Resume Next continues with the statement
' after the failing one, so setup continues after the error is logged.
vbabulkimportPublicLists_Error:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in BulkImportPublicListData on modBulkpublicListImport:" & Err.Description, True, True, False, False, False)
        Resume Next

' The row handler logs nothing itself. It only counts the row as skipped and continues with the
' progress step.
vbalineprocess_Error:
        If Debugger.IsAttached Then Debugger.Break()
        iSkippedCount += 1
        Resume vbalineprocess_Next
    End Sub
    ''' <summary>
    ''' Returns True only when the member is added. The three Static variables keep their values
    ''' between calls for the whole run, so a run of rows for the same list resolves the list object
    ''' ID once. For example, with three rows for alias "sales", the grid search runs only for the
    ''' first row.
    ''' </summary>
    Private Function bAddMemberToPublicList(ByVal strListAlias As String, ByVal strListExtension As String, ByVal strListName As String, ByVal strMemberType As String, _
                 ByVal strMemberAlias As String, ByVal strMemberExtension As String) As Boolean
        Static strLastListAlias As String = ""
        Static strLastListExtension As String = ""
        Static strLastListObjectID As String = ""

        Dim strListObjectID As String = ""
        Dim strMemberObjectID As String = ""

        On Error GoTo vbalineprocess_Error

        'get the list object ID...
        bAddMemberToPublicList = False
        ' A cache hit needs the alias and the extension both to match the last resolved list,
        ' case-insensitively, and a non-empty cached ID. A blank cached ID means the previous
        ' lookup failed or was skipped.
        If StrComp(strLastListAlias, strListAlias, vbTextCompare) = 0 And StrComp(strListExtension, strLastListExtension, vbTextCompare) = 0 And strLastListObjectID.Length > 0 Then
            'we have a cache hit
            strListObjectID = strLastListObjectID
        Else
            'no cache hit: flush the cache values, set the values
            strLastListAlias = ""
            strLastListExtension = ""
            strLastListObjectID = ""

            'find the list object by alias; a list in neither grid is created
            If bIsListSelectedInGrid(strListAlias, strListExtension, strListObjectID) OrElse strListObjectID.Length = 0 Then
                ' The condition above lets two cases through: a list that is selected in a grid,
                ' and a list found in neither grid (empty ID). Only the not-found case reaches
                ' this creation step.
                If strListObjectID.Length = 0 Then
                    MyLog("List not found using alias=" & strListAlias & " and extension=" & strListExtension & " - creating new list", True, True, False, False, False)
                    strListObjectID = strCreatePublicList(strListAlias, strListExtension, strListName)
                    If strListObjectID.Length = 0 Then
                        MyLog("    Failure creating new list - skipping processing", True, True, False, False, False)
                        Exit Function
                    End If 'failure on list create
                End If 'list object ID not found
            Else
                ' The list exists but its row is not selected. The cache was flushed above and
                ' stays empty, so every later row for this list repeats the grid search and logs
                ' this message again.
                MyLog("List found using alias=" & strListAlias & " and extension=" & strListExtension & ", however this list is not selected for processing - skipping.", True, True, False, False, False)
                Exit Function
            End If
            MyLog("[Processing list:" & strListAlias & ", " & strListExtension & "]", True, True, False, False, False)
        End If 'cache hit
        ' The cache is written only after the list ID is resolved. Both early exits above leave
        ' the cache empty.
        strLastListAlias = strListAlias
        strLastListExtension = strListExtension
        strLastListObjectID = strListObjectID

        'get the member object Id
        strMemberObjectID = ""
        ' The member lookup must succeed before the add is tried. Either failure leaves the result
        ' False, which the caller counts as a skipped row.
        If bGetMemberObjectID(strMemberAlias, strMemberExtension, strMemberType, strMemberObjectID) Then
            If bAddUserOrContactToPublicList(strListObjectID, strMemberType, strMemberObjectID) Then
                bAddMemberToPublicList = True
            End If
        End If

        Exit Function
vbalineprocess_Error:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in BulkImportPublicListData on modBulkPublicListImport:" & Err.Description, True, True, False, False, False)
        ' Resume Next continues after the failing statement. The function still returns False
        ' unless the add had already set it to True.
        Resume Next

    End Function

    ''' <summary>
    ''' Returns the new list's object ID, or an empty string when creation fails. The caller treats
    ''' an empty result as a failure and skips the row.
    ''' </summary>
    Private Function strCreatePublicList(ByVal strListAlias As String, ByVal strListExtension As String, ByVal strListName As String) As String
        Dim strObjectID As String = ""
        Dim strError As String = ""

        On Error GoTo vbaerror
        strCreatePublicList = ""

        'create the public list as requested, log an error and exit if we can't
        StartNewCommand("csp_DistributionListCreate", True)
        AddCommandParam("pDisplayName", Odbc.OdbcType.VarChar, strListName)
        AddCommandParam("pAlias", Odbc.OdbcType.VarChar, strListAlias)
        ' The extension parameter is sent only when one is given, so a list can be created from
        ' its alias alone.
        If strListExtension.Length > 0 Then AddCommandParam("pDTMFAccessID", Odbc.OdbcType.VarChar, strListExtension)
        AddCommandParam("pisPublic", Odbc.OdbcType.SmallInt, "1")

        ' The new list's ID is taken from strObjectID only when ExecuteProc reports success.
        ' Otherwise the procedure's error text is logged, and the empty return value stands.
        If ExecuteProc(strObjectID, "", strError) Then
            strCreatePublicList = strObjectID
        Else
            If Debugger.IsAttached Then Debugger.Break()
            MyLog("(error) Failure creating new public list with alias='" & strListAlias & "' in strCreatePublicList on modBulkPublicListImport:" & strError, True, True, False, False, False)
        End If

        Exit Function

vbaerror:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in strCreatePublicList on modBulkPublicListImport:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function

    ''' <summary>
    ''' Builds and runs one member-add command. The list ID must not be empty, and the member type
    ''' must be USER or CONTACT (any case). Otherwise the function logs the problem and returns
    ''' False without executing the command.
    ''' </summary>
    Private Function bAddUserOrContactToPublicList(ByVal strPublicListObjectID As String, ByVal strMemberType As String, ByVal strMemberObjectID As String) As Boolean
        Dim strObjectID As String = ""
        Dim strError As String = ""

        On Error GoTo vbaerror
        bAddUserOrContactToPublicList = False

        'If value is provided, set the query parameter.  If no value, set the query parameter to null
        If strPublicListObjectID.Length = 0 Then
            If Debugger.IsAttached Then Debugger.Break()
            MyLog("(error) empty objectId value passed to bAddUserOrContactToPublicList on modBulkPublicListImport", True, True, False, False, False)
            Exit Function
        Else
            StartNewCommand("csp_DistributionListMemberCreate", True)
            AddCommandParam("pDistributionListObjectId", Odbc.OdbcType.Char, strPublicListObjectID)
            AddCommandParam("pMemberDistributionListObjectID", Odbc.OdbcType.Char, "NULL")
        End If

        ' This extra parameter is added only when the version check returns True, so the parameter
        ' list sent to the procedure depends on that check.
        If bIsVersionGreaterThanOrEqualTo(8, 0, 0, 0, True) Then AddCommandParam("pMemberGlobalUserDignetObjectID", Odbc.OdbcType.Char, "NULL")

        ' Exactly one member slot gets the real object ID, chosen by type, and the other slot is
        ' given "NULL". A type such as "Group" falls to the warning branch, leaving the prepared
        ' command unexecuted.
        If StrComp(strMemberType, "USER", vbTextCompare) = 0 Then
            AddCommandParam("pMemberGlobalUserObjectID", Odbc.OdbcType.Char, strMemberObjectID)
            AddCommandParam("pMemberContactObjectID", Odbc.OdbcType.Char, "NULL")
        ElseIf StrComp(strMemberType, "CONTACT", vbTextCompare) = 0 Then
            AddCommandParam("pMemberContactObjectID", Odbc.OdbcType.Char, strMemberObjectID)
            AddCommandParam("pMemberGlobalUserObjectID", Odbc.OdbcType.Char, "NULL")
        Else
            MyLog("(warning) invalid member type value passed on bAddUserOrContactToPublicList on modBulkPublicListImport:" & strMemberType, True, True, False, False, False)
            Exit Function
        End If

        ' Any failure of ExecuteProc is logged as an existing membership. The actual error text
        ' appears only in the separate debug log line.
        If ExecuteProc(strObjectID, Nothing, strError) Then
            bAddUserOrContactToPublicList = True
            MyLog("            User added", True, True, False, False, False)
        Else
            'user alread a member
            MyLog("            User already a member of the public list", True, True, False, False, False)
            MyLog("[debug] error returned from memberadd operation=" & strError, True, True, True, True, False)
        End If

        Exit Function

vbaerror:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in bAddUserOrContactToPublicList on modBulkPublicListImport:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function

    ''' <summary>
    ''' Finds a list's object ID through the selection grids and returns it through strListObjectID.
    ''' It returns True only when the matching row's selected cell holds True. A found but
    ''' unselected row returns False with the ID filled in, and no match returns False with an empty
    ''' ID, which the caller uses to decide whether to create a list.
    ''' </summary>
    Private Function bIsListSelectedInGrid(ByVal strListAlias As String, ByVal strListExtension As String, ByRef strListObjectID As String) As Boolean
        Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        On Error GoTo vbaerror
        bIsListSelectedInGrid = False

        strListObjectID = ""
        'search the list alias grid to get the list obejct ID
        For Each oRow In Page3_SelectLists.gridLists.Rows
            ' The list grid is searched first, by alias only and case-insensitively. The first
            ' matching row ends the search, whatever its selected state.
            If StrComp(strListAlias, oRow.Cells("Alias").Value.ToString, vbTextCompare) = 0 Then
                strListObjectID = oRow.Cells("ObjectID").Value.ToString
                ' The cell value is compared with Equals(True), so only a Boolean True counts as
                ' selected.
                If oRow.Cells("selected").Value.Equals(True) Then bIsListSelectedInGrid = True
                Exit Function
            End If 'row for the alias is found
        Next

        'no list found: search the subscriber alias grid to get the list obejct ID
        For Each oRow In Page2_SelectUsers.gridSubscribers.Rows
            ' The subscriber grid is searched by extension only when one is given, so a blank
            ' extension never matches rows whose DTMFAccessID is empty.
            If strListExtension.Length > 0 AndAlso StrComp(strListExtension, oRow.Cells("DTMFAccessID").Value.ToString, vbTextCompare) = 0 Then
                strListObjectID = oRow.Cells("ObjectID").Value.ToString
                If oRow.Cells("selected").Value.Equals(True) Then bIsListSelectedInGrid = True
                Exit Function
            End If 'row for the extension is found
        Next

        Exit Function

vbaerror:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in bIsListSelectedInGrid on modBulkPublicListImport:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Function
    ''' <summary>
    ''' Returns the member's object ID through strMemberObjectID. USER members are found by
    ''' bFindSubscriberByAliasOrExtension. Every other type is searched as a contact, by alias first
    ''' and then by extension, and the first database row of the first successful search wins.
    ''' </summary>
    Private Function bGetMemberObjectID(ByVal strMemberAlias As String, ByVal strMemberExtension As String, ByVal strMemberType As String, ByRef strMemberObjectID As String) As Boolean
        Dim rsDB As Odbc.OdbcDataReader = Nothing
        Dim objCmd As Odbc.OdbcCommand
        Dim strMatchResultDescription As String = ""
        Dim strQuery As String = ""
        Dim iMatchCount As Integer = 0

        On Error GoTo vbaerror
        bGetMemberObjectID = False

        strMemberObjectID = ""
        ' In the bulk path, rows with both alias and extension empty are already skipped before
        ' this call.
        If Len(strMemberAlias) = 0 And Len(strMemberExtension) = 0 Then
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page3_SelectUsers")
            Exit Function
        End If

        If StrComp(strMemberType, "USER", vbTextCompare) = 0 Then
            If bFindSubscriberByAliasOrExtension(strMemberAlias, strMemberExtension, strMemberObjectID, iMatchCount, strMatchResultDescription) Then
                bGetMemberObjectID = True
            End If
            MyLog("    " & strMatchResultDescription, True, True, False, False, False)
            Exit Function
        Else
            'contact searching...
            'search by alias
            objCmd = New System.Data.Odbc.OdbcCommand
            objCmd.CommandType = CommandType.Text
            objCmd.Connection = frmRemoteLogin.OdbcConnection1

            ' The alias is lowercased and quote-escaped by QuerySafe before it is placed in the
            ' SQL text, and the view's alias is lowercased too, so the match ignores case. For
            ' example, O'Neil becomes o''neil, and so does O''Neil, because QuerySafe first
            ' collapses doubled quotes.
            If strMemberAlias.Length > 0 Then
                'build query - find non-template contacts with a matching alias.  Return alias and extension
                strQuery = "SELECT Alias, DTMFAccessID, ObjectID FROM vw_Contact WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias) = '" & LCase(QuerySafe(strMemberAlias)) & "'"

                'execute qery and get results
                objCmd.CommandText = strQuery

                rsDB = objCmd.ExecuteReader()
                If rsDB.HasRows Then
                    rsDB.Read()
                    strMemberObjectID = rsDB("ObjectID").ToString()
                    MyLog("        Member contact found by alias:" & rsDB("Alias").ToString, True, True, False, False, False)

                    ' A second Read only detects duplicates. The first row's ID is already kept,
                    ' and the duplicate is only logged as a warning.
                    If rsDB.Read Then
                        'error condtion: more than one member match by alias
                        If Debugger.IsAttached Then Debugger.Break()
                        MyLog("(warning) more than one member match found by alias for:" & strMemberType & ", alias=" & strMemberAlias & _
                              ", extension=" & strMemberExtension & ".  The first match found in the database was returned.", True, True, False, False, False)
                    End If
                    bGetMemberObjectID = True
                    ' The alias match jumps to vbaexit so the open reader and command are released
                    ' there.
                    GoTo vbaexit
                Else
                    'sql 2k5 does not allow you to close a reader with pending data
                    rsDB.Close()
                    ' The reader is closed and the command disposed before the extension search
                    ' builds a new command. If no extension is given, vbaexit closes and disposes
                    ' these objects again, and any error there is ignored.
                    objCmd.Dispose()
                End If
            End If

            'search by eatension
            If strMemberExtension.Length > 0 Then
                objCmd = New System.Data.Odbc.OdbcCommand
                objCmd.CommandType = CommandType.Text
                objCmd.Connection = frmRemoteLogin.OdbcConnection1

                'build query - find non-template contacts with a matching extension.  Return alias and extension
                strQuery = "SELECT Alias, DTMFAccessID, ObjectID FROM vw_Contact WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND DTMFAccessID = ?"

                'execute qery and get results
                objCmd.CommandText = strQuery
                ' The extension is bound to the ? placeholder as an ODBC parameter instead of
                ' being joined into the SQL text.
                objCmd.Parameters.Add("DTMFAccessID", Odbc.OdbcType.VarChar).Value = strMemberExtension

                rsDB = objCmd.ExecuteReader()
                If rsDB.HasRows Then
                    'member contact found by extension: grab object ID and exit
                    rsDB.Read()
                    strMemberObjectID = rsDB("ObjectID").ToString()
                    MyLog("        Member contact found by extension:" & rsDB("Alias").ToString & ", x" & strMemberExtension, True, True, False, False, False)

                    ' Success is recorded before the duplicate check, so finding more than one
                    ' match still returns True with the first row's ID.
                    bGetMemberObjectID = True

                    If rsDB.Read Then
                        'error condtion: more than one member match by extension
                        If Debugger.IsAttached Then Debugger.Break()
                        MyLog("(warning) more than one member match found by extension for:" & strMemberType & ", alias=" & strMemberAlias & _
                              ", extension=" & strMemberExtension & ".  The first match found in the database was returned.", True, True, False, False, False)
                    End If

                    GoTo vbaexit
                End If
            End If

            'reach this line: no member match, log and exit
            MyLog("        Member contact not found by alias or extension:" & strMemberAlias & ", x" & strMemberExtension, True, True, False, False, False)
        End If

' rsDB is still Nothing when no query ran. Errors from closing or disposing are suppressed here.
vbaexit:

        ' Errors are ignored during cleanup, because the reader or the command may already be
        ' closed or disposed.
        On Error Resume Next
        rsDB.Close()
        objCmd.Dispose()

        Exit Function
vbaerror:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in bGetMemberObjectID on modBulkPOublicImport:" & Err.Description, True, True, False, False, False)
        ' After an error the lookup stops, and the function returns False unless a match had
        ' already been recorded.
        Resume vbaexit

    End Function
End Module
