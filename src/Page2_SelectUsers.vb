' Builds a user list for an import wizard step from an LDIF-style backup file and shows it in an
' Infragistics grid, where the operator ticks users and may type a new alias or extension. Each
' row keeps a Conflicts text from the modDBFunctions lookup. ReloadData clears the shared
' DataSourceCSV rows, LoadUsersFromCUEBackup parses entries and passes each one to AddUserToGrid,
' and UpdateGridDisplay then binds the grid, adds the unbound Selected check column and colours
' rows that have conflicts. Cell edits and CSV imports re-run the same lookup on the row's
' effective alias and extension, and the CSV export writes the ticked rows in the column order the
' import reads back. bOKToProceed is the gate before moving on: it rejects duplicate aliases or
' extensions among ticked rows and any ticked row whose Conflicts text is not empty.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Wizard page whose navigation fields (formPrev, formNext, the Previous and Next buttons) and the
''' bOKToProceed hook come from its base form. ReloadData is the only caller of UpdateGridDisplay
''' with its default argument, and that call creates the Selected column. bOKToProceed, the export,
''' double-click and the select-all box all read that column.
''' </summary>
Public Class Page2_SelectUsers

    Private sqlCommand As New System.Data.Odbc.OdbcCommand

    Private Sub Page2_SelectUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the title is set on load; filling the grid is left to ReloadData.
        labelTitle.Text = "Select Users For Import"
    End Sub

    'Reload the form (e.g. when user goes back to it from step 3 of the wizard)
    Public Sub ReloadData()
        ' With On Error GoTo, any runtime error jumps to ERR_HANDLER, which resumes at the
        ' statement after the one that failed, so the reload carries on step by step instead of
        ' stopping.
        On Error GoTo ERR_HANDLER
        ' Back leads to the main form and Next to the execute page, and both buttons are enabled.
        formPrev = Page1_MainForm
        formNext = Page4_Execute
        buttonPrevious.Enabled = True
        buttonNext.Enabled = True
        ' Rows are cleared before loading so that AddUserToGrid's duplicate-alias check compares
        ' only against entries from this file and not from an earlier visit. The label and
        ' select-all box are reset to match the empty grid. Unticking the box can fire its
        ' CheckedChanged handler, but with no rows left that handler has nothing to change.
        DataSourceCSV.Rows.Clear()
        lblUsersInGrid.Text = "Users in grid: 0"
        checkSelectAll.Checked = False

        'Populates the Grid with the Subscribers available in CUE Backup file
        LoadUsersFromCUEBackup(Page1_MainForm.textCUEBackupFilePath.Text)
        ' Runs after loading, so the sort, the red colouring of rows with conflict text and the
        ' row count all reflect the rows just added.
        UpdateGridDisplay()
        Exit Sub

' With a debugger attached this pauses on the failure; without one, Resume Next continues with the
' following statement.
ERR_HANDLER:
        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns True only when at least one row is ticked, no two ticked rows share an alias or
    ''' extension, and no ticked row still carries conflict text from the lookup. Aliases are
    ''' compared upper-cased, and a row's original and new alias go into the same list. So a new
    ''' alias equal to any ticked row's original alias, its own included (for example Alias jdoe
    ''' with NewAlias typed as JDOE), is a conflict. Extensions are handled the same way in a second
    ''' list. The first row to claim a value keeps it, and later rows are flagged.
    ''' </summary>
    Public Overrides Function bOKToProceed() As Boolean

        Dim strAlias As System.Collections.ArrayList
        Dim bOneUserSelected As Boolean = False
        strAlias = New System.Collections.ArrayList()

        On Error GoTo ERR_HANDLER

        ' The result starts False, so every Exit Function below reports failure unless the final
        ' success branch is reached.
        bOKToProceed = False

        ' An empty grid fails at once; whether any row is ticked is decided in the loop and after
        ' it.
        If gridSubscribers.Rows.Count < 1 Then
            MsgBox("You must select at least one user")
            Exit Function
        End If

        Dim row As UltraGridRow
        Dim rowEnumerator As RowEnumerator

        rowEnumerator = gridSubscribers.Rows.GetEnumerator()
        Dim DTMFAccessIDArr As New ArrayList
        Dim bIsConflict As Boolean = False
        Dim bAnyConflict As Boolean = False
        Do While rowEnumerator.MoveNext()
            row = rowEnumerator.Current
            ' Unticked rows only have their highlight reset to white; duplicates are tracked among
            ' ticked rows only.
            If row.Cells("selected").Value.Equals(True) Then
                ' bIsConflict is reset for each row, while bAnyConflict accumulates across rows.
                ' This lets the loop highlight every duplicate before the final decision.
                bIsConflict = False
                If row.Cells("Alias").Text.Length > 0 Then
                    If Not strAlias.Contains(row.Cells("Alias").Text.ToUpper()) Then
                        strAlias.Add(row.Cells("Alias").Text.ToUpper())
                    Else
                        MsgBox("Conflict for alias : " & row.Cells("Alias").Text, MsgBoxStyle.Critical)
                        Me.gridSubscribers.ActiveRowScrollRegion.ScrollRowIntoView(row)
                        bIsConflict = True
                    End If
                End If
                ' The new alias is trimmed only for the emptiness test; the stored text is the
                ' upper-cased cell text, just like the original alias above.
                If Trim(row.Cells("NewAlias").Text).Length > 0 Then
                    If Not strAlias.Contains(row.Cells("NewAlias").Text.ToUpper()) Then
                        strAlias.Add(row.Cells("NewAlias").Text.ToUpper())
                    Else
                        MsgBox("Conflict for alias : " & Trim(row.Cells("NewAlias").Text), MsgBoxStyle.Critical)
                        Me.gridSubscribers.ActiveRowScrollRegion.ScrollRowIntoView(row)
                        bIsConflict = True
                    End If
                End If
                ' Original and new extensions share DTMFAccessIDArr, so a new extension equal to
                ' another ticked row's extension, or to this row's own original one, is flagged.
                If Trim(row.Cells("DTMFAccessID").Text).Length > 0 Then
                    If Not DTMFAccessIDArr.Contains(Trim(row.Cells("DTMFAccessID").Text)) Then
                        DTMFAccessIDArr.Add(row.Cells("DTMFAccessID").Text)
                    Else
                        MsgBox("Conflict for Extension: " & Trim(row.Cells("DTMFAccessID").Text), MsgBoxStyle.Critical)
                        Me.gridSubscribers.ActiveRowScrollRegion.ScrollRowIntoView(row)
                        bIsConflict = True
                    End If
                End If
                If row.Cells("NewDTMFAccessID").Text.Length > 0 Then
                    If Not DTMFAccessIDArr.Contains(row.Cells("NewDTMFAccessID").Text) Then
                        DTMFAccessIDArr.Add(row.Cells("NewDTMFAccessID").Text)
                    Else
                        MsgBox("Conflict for Extension : " & Trim(row.Cells("NewDTMFAccessID").Text), MsgBoxStyle.Critical)
                        Me.gridSubscribers.ActiveRowScrollRegion.ScrollRowIntoView(row)
                        bIsConflict = True
                    End If
                End If
                ' Reaching here means at least one ticked row was seen, even if that row
                ' conflicts.
                bOneUserSelected = True
                bAnyConflict = bAnyConflict Or bIsConflict

                ' Duplicates show magenta, which differs from the red used for lookup conflicts. A
                ' ticked row without duplicates is set to white, which also replaces any earlier
                ' red.
                If bIsConflict Then
                    row.Appearance.BackColor = Color.Magenta
                Else
                    row.Appearance.BackColor = Color.White
                End If

                ' A ticked row with lookup conflict text stops validation at once with a message;
                ' later rows are not examined in this pass.
                If Not (row.Cells("Conflicts").Text.Length = 0) Then
                    MsgBox("You must resolve all alias and extension conflicts for selected users before moving on.  Either unselect conflicting users or edit their alias and/or extension to be unique.")
                    Me.gridSubscribers.ActiveRowScrollRegion.ScrollRowIntoView(row)
                    Exit Function
                End If
            Else
                row.Appearance.BackColor = Color.White
            End If

        Loop


        ' A duplicate anywhere blocks proceeding; its message was already shown when the row was
        ' reached.
        If bAnyConflict Then
            Exit Function
        ElseIf bOneUserSelected Then
            bOKToProceed = True
        Else
            MsgBox("You must select at least one user")
        End If

        Exit Function

' A runtime error resumes at the next statement, and the result stays False unless the success
' branch later runs.
ERR_HANDLER:
        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next

    End Function

    'Load all users from the CUE backup file into the grid
    Private Sub LoadUsersFromCUEBackup(ByVal strPathToCUEBackupFile As String)

        ' Reads a text export laid out as LDIF. Each entry begins with a line starting "# ", holds
        ' "name: value" attribute lines, and ends at the first empty line. The variables named
        ' Ignored exist only to fill the lookup call's parameters.
        Dim IOreader_CUEBackupFile As StreamReader
        Dim strObjectIDIgnored As String = ""
        Dim iMatchCountIgnored As Integer = 0
        Dim strLine, strLoginAlias, strFirstName, strLastName, strDisplayName, strExtension As String
        Dim strConflictsIgnored As String = ""



        ' A missing file is reported and leaves the grid empty, because ReloadData has already
        ' cleared it.
        If (FileIO.FileSystem.FileExists(strPathToCUEBackupFile) = False) Then
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
            MsgBox("File not found:" & strPathToCUEBackupFile & " in LoadUsersFromCUEBackup on Page2_SelectUsers")
            Exit Sub
        End If
        'open the CUE Backup file for reading
        Try
            ' The existence check runs first, so this Catch covers a file that exists but cannot
            ' be opened for reading.
            IOreader_CUEBackupFile = New StreamReader(strPathToCUEBackupFile)
        Catch exc As Exception
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
            MsgBox("Error reading CUE backup file in LoadUsersFromCUEBackup on Page2_SelectUsers:" & exc.Message)
            Exit Sub
        End Try

        'find the beginning of an LDIF user entry
        Do While IOreader_CUEBackupFile.EndOfStream = False

            ' The outer loop passes over every line between entries until it finds one starting
            ' with "# ".
            strLine = IOreader_CUEBackupFile.ReadLine

            If strLine.StartsWith("# ") Then
                ' Every field is reset for each entry, so values from the previous entry never
                ' carry over into this one.
                strFirstName = ""
                strLastName = ""
                strDisplayName = ""
                strLoginAlias = ""
                strExtension = ""

                'we found the start of a Subscriber, now gather every user setting that we need,
                Do While IOreader_CUEBackupFile.EndOfStream = False

                    ' The inner loop consumes the entry's attribute lines. Reaching the end of the
                    ' file also ends the entry, which is then still evaluated.
                    strLine = IOreader_CUEBackupFile.ReadLine

                    'blank line, this is the indication that we've reached the end of the entry
                    If strLine.Length = 0 Then Exit Do


                    ' Each Substring start equals its prefix length including the colon and space:
                    ' "uid: " is 5 characters, "givenName: " 11, "sn: " 4, "telephoneNumber: " 17
                    ' and "displayName: " 13. A repeated attribute overwrites the earlier value.
                    If strLine.StartsWith("uid: ") Then
                        strLoginAlias = strLine.Substring(5)
                        If strLoginAlias.Contains("administrator") Then
                            ' do nothing
                        End If
                    ElseIf strLine.StartsWith("givenName: ") Then
                        strFirstName = strLine.Substring(11)
                    ElseIf strLine.StartsWith("sn: ") Then
                        strLastName = strLine.Substring(4)
                    ElseIf strLine.StartsWith("telephoneNumber: ") Then
                        strExtension = strLine.Substring(17)
                    ElseIf strLine.StartsWith("displayName: ") Then
                        strDisplayName = strLine.Substring(13)
                    ElseIf strLine.StartsWith("objectClass: ") Then
                        ' Any objectClass line that does not start with "objectClass: ciscoocUser"
                        ' discards the whole entry, even if another objectClass line in it would
                        ' match. The outer loop then passes over the entry's remaining lines until
                        ' the next line starting with "# ".
                        If Not (strLine.StartsWith("objectClass: ciscoocUser")) Then
                            strLoginAlias = "" 'set the alias to "" so that the entry is ignored
                            Exit Do
                        End If
                    End If

                Loop

                ' An entry is kept only if it has an alias, an extension, a display name and at
                ' least a first or last name. For example, uid jdoe, telephoneNumber 4001,
                ' displayName John Doe and only sn Doe is added; the same entry without
                ' displayName is dropped without any message.
                If (strLoginAlias.Length > 0 And strExtension.Length > 0 And strDisplayName.Length > 0 And (strFirstName.Length > 0 Or strLastName.Length > 0)) Then
                    modDBFunctions.bFindSubscriberByAliasOrExtension(strLoginAlias, strExtension, strObjectIDIgnored, iMatchCountIgnored, strConflictsIgnored)
                    ' AddUserToGrid runs its own lookup to fill the Conflicts column, and it
                    ' rejects aliases that are already loaded.
                    AddUserToGrid(strLoginAlias, strExtension, strFirstName, strLastName, strDisplayName)
                End If
            End If
        Loop

        'close the CUE backup file
        IOreader_CUEBackupFile.Close()

    End Sub

    ''' <summary>
    ''' With ForImportFromCsv False it binds the grid to DataSourceCSV and builds the full layout.
    ''' With True, used after a CSV import has changed cell values, it only re-sizes the data
    ''' columns. In that case the binding, sort, colours, row count and select-all box stay as they
    ''' are.
    ''' </summary>
    Private Sub UpdateGridDisplay(Optional ByVal ForImportFromCsv As Boolean = False)

        Dim row As UltraGridRow
        Dim rowEnumerator As RowEnumerator
        Try

            If Not (ForImportFromCsv) Then
                ' Binding to the shared DataSourceCSV makes its rows the grid's rows.
                gridSubscribers.DataSource = DataSourceCSV

                'create a selected column on each line, default it to an unchecked checkbox
                gridSubscribers.DisplayLayout.Bands(0).Columns.ClearUnbound()

                ' Unbound columns are cleared first, so each reload adds exactly one Selected
                ' column rather than a second one with the same key. The column is a Boolean
                ' checkbox placed at the first visible position.
                gridSubscribers.DisplayLayout.Bands(0).Columns.Add("Selected", " ")
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Style = ColumnStyle.CheckBox
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").DataType = GetType(System.Boolean)
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Header.VisiblePosition = 0
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Header.Tag = CheckState.Unchecked


                ' Captions and bold headers are set only on the full layout pass.
                gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
                gridSubscribers.DisplayLayout.Bands(0).Columns("NewAlias").Header.Caption = "New Alias"
                gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").Header.Caption = "First Name"
                gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").Header.Caption = "Last Name"
                gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
                gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"
                gridSubscribers.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").Header.Caption = "New Extension"
                gridSubscribers.DisplayLayout.Bands(0).Columns("Conflicts").Header.Caption = "Conflicts"

                gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("NewAlias").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridSubscribers.DisplayLayout.Bands(0).Columns("Conflicts").Header.Appearance.FontData.Bold = DefaultableBoolean.True

            End If


            ' Each width is sized to the widest value across all rows, and PerformAutoResize
            ' applies it now, so widths follow values set by the load or by an import.
            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("NewAlias").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("Conflicts").AutoSizeMode() = ColumnAutoSizeMode.AllRowsInBand


            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("NewAlias").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("Conflicts").PerformAutoResize()

        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
            ' The cursor is restored, and after the message the method goes on with the layout
            ' steps that follow.
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & ex.Message)
        End Try

        'datagrid does not support showing a checked/unchecked checkbox, so play alternate trick - set column header as checkbox
        'and set grid to be a checkbox.  Any code then uses ".head.tag = checkedstate.checked/unchecked" rather than ".checked = false/true"


        If Not (ForImportFromCsv) Then
            ' The Selected column is fitted once and then locked, so it keeps that narrow width
            ' while the last column is stretched to fill the grid.
            gridSubscribers.DisplayLayout.Bands(0).Columns("selected").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").LockedWidth = True
            gridSubscribers.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

            ' Any previous sort is replaced by a single ascending sort on Alias; the two False
            ' arguments are descending and group-by.
            gridSubscribers.DisplayLayout.Bands(0).SortedColumns.Clear()
            gridSubscribers.DisplayLayout.Bands(0).SortedColumns.Add(gridSubscribers.DisplayLayout.Bands(0).Columns("Alias"), False, False)


            ' Rows with lookup conflict text turn red and all others white. This replaces any
            ' magenta left by an earlier bOKToProceed pass.
            rowEnumerator = gridSubscribers.Rows.GetEnumerator()
            Do While rowEnumerator.MoveNext()
                row = rowEnumerator.Current
                If Not (row.Cells("Conflicts").Text.Length = 0) Then
                    row.Appearance.BackColor = Color.Red
                Else
                    row.Appearance.BackColor = Color.White
                End If
            Loop

            ' The count covers all grid rows, ticked or not. The select-all box is laid over the
            ' Selected header at a fixed offset of 7 pixels down and 5 across from the grid's
            ' top-left corner.
            Me.lblUsersInGrid.Text = "Users in grid: " & gridSubscribers.Rows.Count.ToString
            Me.checkSelectAll.Top = gridSubscribers.Top + 7
            Me.checkSelectAll.Left = gridSubscribers.Left + 5
            Me.checkSelectAll.Visible = True
            Me.checkSelectAll.BringToFront()
        End If

    End Sub


    ''' <summary>
    ''' Re-checks a row after the operator edits its new alias or new extension. An invalid value is
    ''' cleared; otherwise the lookup runs on the effective pair, which takes each new value if it
    ''' is not empty and the original otherwise. For example, with Alias jdoe, extension 4001,
    ''' NewAlias edited to jdoe2 and NewDTMFAccessID empty, the lookup gets jdoe2 and 4001. A True
    ''' result stores the conflict text and turns the row red; False clears it and turns the row
    ''' white. Edits to other columns are ignored.
    ''' </summary>
    Private Sub gridSubscribers_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridSubscribers.AfterCellUpdate
        Dim iMatchCount As Integer
        Dim strObjectID As String = ""
        Dim strAlias, strConflicts As String
        Dim strExtension As String

        strConflicts = ""
        If StrComp(e.Cell.Column.Key, "NewAlias") = 0 Then
            ' A value that fails validation is blanked rather than refused, so the row falls back
            ' to its original alias in later checks.
            If Not (modDBFunctions.bIsValidAlias(e.Cell.Text, True)) Then
                e.Cell.Value = ""
            Else
                If (e.Cell.Row.Cells("NewAlias").Text.Length > 0) Then
                    strAlias = e.Cell.Row.Cells("NewAlias").Text
                Else
                    strAlias = e.Cell.Row.Cells("Alias").Text
                End If
                If (e.Cell.Row.Cells("NewDTMFAccessID").Text.Length > 0) Then
                    strExtension = e.Cell.Row.Cells("NewDTMFAccessID").Text
                Else
                    strExtension = e.Cell.Row.Cells("DTMFAccessID").Text
                End If
                If (modDBFunctions.bFindSubscriberByAliasOrExtension(strAlias, strExtension, strObjectID, iMatchCount, strConflicts)) Then
                    e.Cell.Row.Cells("Conflicts").Value = strConflicts
                    e.Cell.Row.Appearance.BackColor = Color.Red
                    Return
                Else
                    e.Cell.Row.Cells("Conflicts").Value = ""
                    e.Cell.Row.Appearance.BackColor = Color.White
                End If
            End If
        ElseIf StrComp(e.Cell.Column.Key, "NewDTMFAccessID") = 0 Then
            ' The extension follows the same flow: bIsValidExtension decides validity, and a
            ' rejected value is replaced by an empty string.
            If Not (modDBFunctions.bIsValidExtension(e.Cell.Text, 0)) Then
                e.Cell.Value = ""
            Else
                If (e.Cell.Row.Cells("NewAlias").Text.Length > 0) Then
                    strAlias = e.Cell.Row.Cells("NewAlias").Text
                Else
                    strAlias = e.Cell.Row.Cells("Alias").Text
                End If
                If (e.Cell.Row.Cells("NewDTMFAccessID").Text.Length > 0) Then
                    strExtension = e.Cell.Row.Cells("NewDTMFAccessID").Text
                Else
                    strExtension = e.Cell.Row.Cells("DTMFAccessID").Text
                End If
                If (modDBFunctions.bFindSubscriberByAliasOrExtension(strAlias, strExtension, strObjectID, iMatchCount, strConflicts)) Then
                    e.Cell.Row.Cells("Conflicts").Value = strConflicts
                    e.Cell.Row.Appearance.BackColor = Color.Red
                    Return
                Else
                    e.Cell.Row.Cells("Conflicts").Value = ""
                    e.Cell.Row.Appearance.BackColor = Color.White
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Only NewAlias, NewDTMFAccessID and Selected can take focus; the empty branches are those
    ''' allowed columns. Cancelling activation for every other column keeps the loaded values from
    ''' being edited in the grid.
    ''' </summary>
    Private Sub gridSubscribers_BeforeCellActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles gridSubscribers.BeforeCellActivate

        If StrComp(e.Cell.Column.Key, "NewAlias") = 0 Then

        ElseIf StrComp(e.Cell.Column.Key, "NewDTMFAccessID") = 0 Then

        ElseIf StrComp(e.Cell.Column.Key, "Selected") = 0 Then

        Else
            e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' A double-click on any cell of a row flips its Selected value: True becomes False, and any
    ''' other value becomes True.
    ''' </summary>
    Private Sub gridSubscribers_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridSubscribers.DoubleClickCell

        'double-clicking a cell toggles the check like clicking on the checkbox to check/uncheck a line
        If gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value.Equals(True) Then
            gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value = False
        Else
            gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value = True
        End If

    End Sub


    ''' <summary>
    ''' Copies the box's state into every row's Selected cell, so it both ticks and unticks all
    ''' rows. A wait cursor is shown while the loop runs.
    ''' </summary>
    Private Sub checkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkSelectAll.CheckedChanged
        Dim row As UltraGridRow
        Dim rowEnumerator As RowEnumerator

        ' An error on one row resumes with the next statement, so the remaining rows are still
        ' updated and the cursor is still restored.
        On Error GoTo ERR_HANDLER

        Me.Cursor = Cursors.WaitCursor

        rowEnumerator = gridSubscribers.Rows.GetEnumerator()
        Do While rowEnumerator.MoveNext()
            row = rowEnumerator.Current
            row.Cells("selected").Value = checkSelectAll.Checked
        Loop

        Me.Cursor = Cursors.Default
        Exit Sub

ERR_HANDLER:
        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next
    End Sub


    ''' <summary>
    ''' Adds one parsed entry as a new DataSourceCSV row unless its alias is already present. The
    ''' alias is compared case-insensitively against every existing row; on a match a message is
    ''' shown and the entry is dropped. For example, a second entry with alias JDoe after jdoe is
    ''' skipped. The new alias and new extension are left empty, to be filled by the operator or a
    ''' CSV import.
    ''' </summary>
    Private Sub AddUserToGrid(ByVal strAlias As String, ByVal strExtension As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal strDisplayName As String)

        Dim row As Infragistics.Win.UltraWinDataSource.UltraDataRow
        Dim iMatchCount As Integer
        Dim strResultIgnored As String = ""
        Dim strResultConflicts As String = ""

        On Error GoTo ERR_HANDLER

        For Each rowSearch As Infragistics.Win.UltraWinDataSource.UltraDataRow In DataSourceCSV.Rows
            If rowSearch("alias").ToString.Equals(strAlias, StringComparison.OrdinalIgnoreCase) = True Then
                MsgBox("Duplicate subscriber encountered in CUE backup file, Alias=" & strAlias & ", Display Name=" & strDisplayName & vbCr & vbLf & "Skipping user")
                Exit Sub
            End If
        Next

        ' The row is added before the lookup, so it remains in the grid whatever the lookup
        ' returns.
        row = DataSourceCSV.Rows.Add
        row("alias") = strAlias
        row("dtmfaccessid") = strExtension
        row("firstname") = strFirstName
        row("lastname") = strLastName
        row("displayname") = strDisplayName

        ' A True result stores the conflict text; UpdateGridDisplay then shows the row in red and
        ' bOKToProceed treats it as blocking.
        If modDBFunctions.bFindSubscriberByAliasOrExtension(strAlias, strExtension, strResultIgnored, iMatchCount, strResultConflicts) Then
            row("Conflicts") = strResultConflicts
        Else
            row("Conflicts") = ""
        End If

        Exit Sub

ERR_HANDLER:
        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' Keeps the count label at a fixed left of 11, with its top set to the form height minus the
    ''' label height minus 53. For example, a form height of 600 and a label height of 13 give a top
    ''' of 534.
    ''' </summary>
    Private Sub Page2_SelectUsers_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.lblUsersInGrid.Top = Me.Size.Height - Me.lblUsersInGrid.Size.Height - 53
        Me.lblUsersInGrid.Left = 11
        Me.lblUsersInGrid.BringToFront()
    End Sub

    Private Sub ExportToCsv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToCsv.Click

        ' Export proceeds only when Module1 reports at least one ticked row.
        If (Module1.bIsAtLeastOneRowSelected(Me.gridSubscribers) = True) Then
            ExportToCSVFile()
        Else
            MsgBox("you must select at least one user", MsgBoxStyle.Critical)
        End If
    End Sub
    ''' <summary>
    ''' Writes the ticked rows to a CSV file chosen through a save dialog, then opens the file in
    ''' Notepad. The suggested name is a full path in a CSV folder under the application's base
    ''' directory: UserDump_ followed by the current time as MM_dd_yyyy_HH_mm_ss on a 24-hour clock.
    ''' </summary>
    Private Sub ExportToCSVFile()
        If Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory() & "CSV") Then
            Module1.CreateTemporaryFolder(AppDomain.CurrentDomain.BaseDirectory() & "CSV", True)
        End If

        Dim dt As String = Format(Now(), "MM_dd_yyyy_HH_mm_ss")
        dt = AppDomain.CurrentDomain.BaseDirectory() & "CSV\UserDump_" & dt & ".csv"
        Dim streamWriter As StreamWriter
        Dim strOutput As String

        'the CSV file contains fields in the order:
        'alias, new_alias, first_name, last_name, extension, new_extension, display_name, conflicts

        SaveFileDialog1.FileName = dt
        SaveFileDialog1.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory() & "CSV\"
        ' The dialog asks before replacing an existing file, and cancelling it writes nothing.
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Try
                streamWriter = File.CreateText(SaveFileDialog1.FileName)
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()
                End If
                MsgBox("Failed to open CSV output file for writing.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                Return
            End Try

            Try
                ' The header names match those ImportFromCSV_Click looks for. The spaces after the
                ' commas do not matter there, because TextFieldParser trims whitespace around
                ' fields by default.
                streamWriter.WriteLine("ALIAS, NEW_ALIAS, FIRST_NAME, LAST_NAME, EXTENSION, NEW_EXTENSION, DISPLAY_NAME,CONFLICTS")
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()
                End If
                MsgBox("Failed to write CSV header line to output file.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                Return
            End Try


            Dim row As UltraGridRow
            Dim rowEnumerator As RowEnumerator

            rowEnumerator = gridSubscribers.Rows.GetEnumerator()
            Do While rowEnumerator.MoveNext()
                row = rowEnumerator.Current
                If row.Cells("selected").Value.Equals(True) Then
                    Debug.Print(row.Cells.ToString)
                    ' Values are joined with bare commas and no quoting, so fields line up with
                    ' the header only while no cell contains a comma. This order is also the
                    ' column order of the grid cells that the import addresses by position.
                    strOutput = row.Cells("Alias").Text & "," & _
                        row.Cells("NewAlias").Text & "," & _
                        row.Cells("FirstName").Text & "," & _
                        row.Cells("LastName").Text & "," & _
                        row.Cells("DTMFAccessID").Text & "," & _
                        row.Cells("NewDTMFAccessID").Text & "," & _
                        row.Cells("DisplayName").Text & "," & _
                        row.Cells("Conflicts").Text

                    Try
                        streamWriter.WriteLine(strOutput)
                    Catch ex As Exception
                        If System.Diagnostics.Debugger.IsAttached Then
                            System.Diagnostics.Debugger.Break()
                        End If
                        MsgBox("Failed to write line to CSV output file.  Line=" & strOutput & vbCr & vbLf & "File name=" & SaveFileDialog1.FileName & vbCr & vbLf & "Error=" & ex.ToString)
                        ' A failed write stops the loop, but the file is still closed and opened,
                        ' holding the rows written so far.
                        Exit Do
                    End Try
                End If
            Loop

            'Now close the output file
            Try
                ' Closing flushes the writer; if closing fails, the file is not opened in Notepad.
                streamWriter.Close()
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()
                End If
                MsgBox("Cannot close file " & SaveFileDialog1.FileName)
                Return
            End Try

            Try
                ' Shell starts Notepad without waiting for it, and the path is quoted so that
                ' spaces in it are kept.
                Shell("notepad.exe """ & SaveFileDialog1.FileName & """", AppWinStyle.NormalFocus, False)
            Catch exc As Exception
                MsgBox("Cannot open " & SaveFileDialog1.FileName)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Applies new aliases and extensions from a CSV file to matching grid rows. The header row
    ''' maps column names to positions. Each later row is validated: rejected rows are copied to a
    ''' bad-rows file with a reason, and accepted rows go into a table keyed by alias and extension.
    ''' Grid rows whose original alias and extension match a key get the new values and a fresh
    ''' lookup. The grid changes only after the whole file has been read, and a malformed line
    ''' normally ends the import before that point.
    ''' </summary>
    Private Sub ImportFromCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFromCSV.Click

        Dim fieldsAll As String()
        Dim row As UltraGridRow
        Dim lastColumnIndex As Integer
        Dim valueColl As System.Collections.Hashtable
        Dim count As Integer = 0
        Dim CSVFilePath, BadRowFilePath As String
        Dim badRowOutputFile As StreamWriter
        Dim objectIdIgnored As String = ""
        Dim conflictDetail As String = ""
        Dim matchCountIgnored As Integer = -1

        Dim newAlias, newExtension As String
        Dim aliasIndexInFile As Integer
        Dim newaliasIndex As Integer
        Dim extensionIndexInFile As Integer = -1
        Dim newextensionIndex As Integer = -1
        Dim reader As TextFieldParser
        Dim strLine As String
        Dim lineNo As Integer
        Dim keyString As String
        Dim valueString As String
        Dim storedValue As String
        aliasIndexInFile = -1
        newaliasIndex = -1
        extensionIndexInFile = -1
        newextensionIndex = -1
        ' lineNo and imported start at -1, so adding one at the end turns them into counts: lineNo
        ' counts rejected lines and imported counts distinct keys stored from the file.
        lineNo = -1
        valueColl = New Hashtable
        Dim lstUsers As New ArrayList
        Dim lstNewUsers As New ArrayList
        Dim fields(3) As String
        Dim imported As Integer = -1

        ' The last folder used is remembered in settings and becomes the dialog's starting folder
        ' only if it still exists.
        If Directory.Exists(My.Settings.LastUserDumpImportFile) Then
            OpenFileDialog1.InitialDirectory = My.Settings.LastUserDumpImportFile
        End If

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            If Not Directory.Exists(AppDomain.CurrentDomain.BaseDirectory() & "BAD_CSV") Then
                Module1.CreateTemporaryFolder(AppDomain.CurrentDomain.BaseDirectory() & "BAD_CSV", True)
            End If
            ' The bad-rows file goes in a BAD_CSV folder under the application's base directory
            ' and is named after the input, so users.csv gives users_bad_rows.csv. File.CreateText
            ' replaces any earlier file of that name.
            BadRowFilePath = AppDomain.CurrentDomain.BaseDirectory() & "BAD_CSV\" & System.IO.Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName) & "_bad_rows.csv"
            Try
                badRowOutputFile = File.CreateText(BadRowFilePath)
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()
                End If
                MsgBox("Failed to open CSV output file for writing.  File name=" & BadRowFilePath & ", error=" & ex.ToString)
                Return
            End Try


            ' A chosen file name shorter than three characters skips the import without any
            ' message.
            If OpenFileDialog1.FileName.Length >= 3 Then
                If Not (FileIO.FileSystem.FileExists(OpenFileDialog1.FileName)) Then
                    MsgBox("Unable to find file=" & OpenFileDialog1.FileName)
                    badRowOutputFile.Close()
                    Exit Sub
                End If
                CSVFilePath = OpenFileDialog1.FileName

                Try
                    reader = New TextFieldParser(CSVFilePath)
                Catch ex As Exception
                    MsgBox("Unable to open input CSV file name:" & CSVFilePath & ", Error=" & ex.Message)
                    badRowOutputFile.Close()
                    Exit Sub
                End Try
                reader.TextFieldType = FieldType.Delimited
                reader.SetDelimiters(",")
                ' Quote handling is off, so quotes stay as literal text and a comma inside quotes
                ' still splits the field.
                reader.HasFieldsEnclosedInQuotes = False 'this is important to support CSV lines that contain a quote in them
                ' An empty file has no header line and is rejected.
                If reader.EndOfData Then
                    MsgBox("Invalid CSV file format - check the help file for CSV file format details")
                    reader.Close()
                    badRowOutputFile.Close()
                    Return
                End If
                Try
                    fieldsAll = reader.ReadFields
                Catch ex As Exception
                    If System.Diagnostics.Debugger.IsAttached Then
                        System.Diagnostics.Debugger.Break()
                    End If
                    MsgBox("Unable to read line from input CSV file name:" & CSVFilePath & ", Error=" & ex.ToString)
                    reader.Close()
                    badRowOutputFile.Close()
                    Return
                End Try

                ' The header's last index sets the width that every data line must match.
                lastColumnIndex = UBound(fieldsAll)
                'This is the header of the file and get the information for each field
                'This is used to get the column number for "Alias" and "Extension"
                For count = 0 To lastColumnIndex
                    ' Names are matched without regard to case. Other columns, such as the name
                    ' columns, are ignored, and if a name appears twice the later position wins.
                    Select Case fieldsAll(count).ToUpper
                        Case "ALIAS"
                            aliasIndexInFile = count
                        Case "NEW_ALIAS"
                            newaliasIndex = count
                        Case "EXTENSION"
                            extensionIndexInFile = count
                        Case "NEW_EXTENSION"
                            newextensionIndex = count
                    End Select
                Next

                Try
                    badRowOutputFile.WriteLine("ALIAS, NEW_ALIAS, FIRST_NAME, LAST_NAME, EXTENSION, NEW_EXTENSION, DISPLAY_NAME,CONFLICTS,ERROR_REASON")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                'check for header information
                If aliasIndexInFile < 0 Or extensionIndexInFile < 0 Then
                    MsgBox("Invalid CSV format.  Both an ALIAS and EXTENSION column are required on the first line of the CSV file and they were not found in the selected CSV file.  Check the help file for details.")
                    Try
                        reader.Close()
                    Catch ex As Exception
                        If System.Diagnostics.Debugger.IsAttached Then
                            System.Diagnostics.Debugger.Break()
                        End If
                        MsgBox("Error closing CSV file : " & ex.ToString)
                    End Try
                    badRowOutputFile.Close()
                    Return
                End If
                ' At least one column supplying new values must be present, or there is nothing to
                ' apply.
                If newaliasIndex < 0 And newextensionIndex < 0 Then
                    MsgBox("Invalid CSV format.  Either a NEW_ALIAS or a NEW_EXTENSION column are required on the first line of the CSV file and neither were found in the selected CSV file.  Check the help file for details.")
                    Try
                        reader.Close()
                    Catch ex As Exception
                        If System.Diagnostics.Debugger.IsAttached Then
                            System.Diagnostics.Debugger.Break()
                        End If
                        MsgBox("Error closing CSV file: " & ex.ToString)
                    End Try
                    badRowOutputFile.Close()
                    Return
                End If


                'Start reading subscribers from file
                Do While Not reader.EndOfData
                    Try
                        ' The line is rebuilt from its parsed fields so it can be copied to the
                        ' bad-rows file with a reason appended.
                        fieldsAll = reader.ReadFields
                        strLine = String.Join(",", fieldsAll)
                    Catch ex As MalformedLineException
                        If System.Diagnostics.Debugger.IsAttached Then
                            System.Diagnostics.Debugger.Break()
                        End If
                        ' For a malformed line, the exception message is written to the bad-rows
                        ' file and the import ends without touching the grid. Only if that write
                        ' fails does the loop exit and go on to apply the lines already read.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                        Try
                            badRowOutputFile.WriteLine(ex.Message)
                        Catch exc As Exception
                            If System.Diagnostics.Debugger.IsAttached Then
                                System.Diagnostics.Debugger.Break()
                            End If
                            MsgBox("Failed to write line to CSV output file. " & vbCr & vbLf & "File name=" & BadRowFilePath & vbCr & vbLf & "Error=" & exc.ToString)
                            Exit Do
                        End Try
                        reader.Close()
                        badRowOutputFile.Close()
                        Exit Sub
                    End Try
                    ' A line with more or fewer fields than the header is rejected with this
                    ' reason text, because its positions would not line up with the header.
                    If UBound(fieldsAll) <> lastColumnIndex Then
                        lineNo = lineNo + 1
                        badRowOutputFile.WriteLine(strLine & ",Not Enough Columns")
                        Continue Do
                    End If
                    ' The other rejection reasons are a missing alias or extension and an
                    ' extension that IsNumeric rejects after trimming. Each rejection adds one to
                    ' lineNo.
                    If fieldsAll(aliasIndexInFile).ToString.Trim.Length = 0 Or fieldsAll(extensionIndexInFile).ToString.Trim.Length = 0 Then
                        'we are missing alias field or extension on this line, cannot use it
                        Try
                            badRowOutputFile.WriteLine(strLine & ",Missing Alias/Extension")
                        Catch exc As Exception
                            If System.Diagnostics.Debugger.IsAttached Then
                                System.Diagnostics.Debugger.Break()
                            End If
                            MsgBox("Failed to write line to CSV output file.  Line=" & strLine & vbCr & vbLf & "File name=" & BadRowFilePath & vbCr & vbLf & "Error=" & exc.ToString)
                            Exit Do
                        End Try
                        lineNo = lineNo + 1
                        Continue Do
                    ElseIf Not (IsNumeric(fieldsAll(extensionIndexInFile).ToString.Trim)) Then
                        Try
                            badRowOutputFile.WriteLine(strLine & ",Extension is Non Numeric")
                        Catch exc As Exception
                            If System.Diagnostics.Debugger.IsAttached Then
                                System.Diagnostics.Debugger.Break()
                            End If
                            MsgBox("Failed to write line to CSV output file.  Line=" & strLine & vbCr & vbLf & "File name=" & BadRowFilePath & vbCr & vbLf & "Error=" & exc.ToString)
                            Exit Do
                        End Try
                        lineNo = lineNo + 1
                        Continue Do
                    Else
                        newAlias = Nothing
                        newExtension = Nothing
                        'These variables hold the new alias and new extension of the line
                        Dim StrAliasNew As String = Nothing
                        Dim strNewExtension As String = Nothing
                        ' A new value is read only when its column exists, and it is trimmed. A
                        ' line with neither new value is accepted but is neither stored nor
                        ' counted as bad.
                        If newaliasIndex >= 0 Then StrAliasNew = fieldsAll(newaliasIndex).ToString.Trim
                        If newextensionIndex >= 0 Then strNewExtension = fieldsAll(newextensionIndex).ToString.Trim
                        If Len(StrAliasNew) > 0 Or Len(strNewExtension) > 0 Then
                            ' Key and value are both colon-joined pairs. For example, alias jdoe,
                            ' extension 4001, an empty new alias and new extension 5001 give key
                            ' "jdoe:4001" and value ":5001"; Nothing joins as an empty string.
                            ' Only the first line for a key is kept, and later lines with the same
                            ' alias and extension are skipped without a message.
                            keyString = fieldsAll(aliasIndexInFile).ToString.Trim + ":" + fieldsAll(extensionIndexInFile).ToString.Trim
                            valueString = StrAliasNew & ":" & strNewExtension
                            If Not (valueColl.ContainsKey(keyString)) Then
                                'add the key information from the datatable used for the UpdateGridDisplay
                                valueColl.Add(keyString, valueString)
                                ' imported counts stored keys whether or not a grid row later
                                ' matches them.
                                imported = imported + 1
                            End If
                        End If
                    End If
                Loop
                reader.Close()
                'close the bad rows output file
                Try
                    badRowOutputFile.Close()
                Catch ex As Exception
                    If System.Diagnostics.Debugger.IsAttached Then
                        System.Diagnostics.Debugger.Break()
                    End If
                    MsgBox("Error closing file: " & ex.ToString)
                End Try
                ' Grid cells are read by position: 0 and 4 must hold the original alias and
                ' extension, and 1 and 5 the new alias and new extension, which is the
                ' DataSourceCSV column order the export also writes. The Hashtable compares keys
                ' case-sensitively, so a file alias JDoe does not match a grid alias jdoe.
                For Each row In gridSubscribers.Rows
                    keyString = row.Cells(0).Text.Trim + ":" + row.Cells(4).Text.Trim
                    If valueColl.ContainsKey(keyString) Then
                        storedValue = valueColl.Item(keyString).ToString.Trim
                        ' Splitting ":5001" gives an empty new alias and "5001". Only parts that
                        ' are not empty overwrite cells, so an import never clears a value already
                        ' in the row.
                        fields = Split(storedValue, ":")
                        newAlias = fields(0).Trim
                        newExtension = fields(1).Trim
                        If Not String.IsNullOrEmpty(newAlias) Then
                            row.Cells(1).Value = newAlias.Trim
                        End If
                        If Not String.IsNullOrEmpty(newExtension) Then
                            row.Cells(5).Value = newExtension.Trim
                        End If
                        ' Like the cell-edit handler, an empty new value falls back to the
                        ' row's new value, else its original, for the lookup.
                        If String.IsNullOrEmpty(newAlias) Then newAlias = If(row.Cells(1).Text.Length > 0, row.Cells(1).Text, row.Cells(0).Text)
                        If String.IsNullOrEmpty(newExtension) Then newExtension = If(row.Cells(5).Text.Length > 0, row.Cells(5).Text, row.Cells(4).Text)
                        ' In the example above, with no new alias already in the row, the lookup
                        ' gets jdoe and 5001. The result sets Conflicts and the row colour the
                        ' same way the cell-edit handler does.
                        If (modDBFunctions.bFindSubscriberByAliasOrExtension(newAlias, newExtension, objectIdIgnored, matchCountIgnored, conflictDetail)) Then
                            row.Cells("Conflicts").Value = conflictDetail
                            row.Appearance.BackColor = Color.Red
                        Else
                            row.Cells("Conflicts").Value = ""
                            row.Appearance.BackColor = Color.White
                        End If
                    End If
                Next row
                ' Only column widths are refreshed; the binding, sort and Selected column set up
                ' by ReloadData stay in place.
                UpdateGridDisplay(True)
                ' The chosen file's parent folder is saved so the next import dialog starts there.
                My.Settings.LastUserDumpImportFile = Directory.GetParent(OpenFileDialog1.FileName).ToString
                My.Settings.Save()

                ' Adding one turns the counter into the number of rejected lines: two rejections
                ' leave lineNo at 1 and report 2.
                MsgBox("Total bad lines are : " & lineNo + 1)
                If (MsgBox("Do you want to open Bad Row CSV file", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    Try
                        Shell("notepad.exe """ & BadRowFilePath & """", AppWinStyle.NormalFocus, False)
                    Catch exc As Exception
                        MsgBox("Cannot open " & BadRowFilePath)
                    End Try
                End If

                ' imported + 1 is the number of distinct keys stored from the file, which can be
                ' larger than the number of grid rows actually changed.
                MsgBox("Total users updated : " & CStr(imported + 1))

            End If
        End If

    End Sub
End Class
