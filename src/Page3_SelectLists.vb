' Wizard page that shows rows from the shared DataSourceCSV source in gridLists and lets the user
' tick rows through an unbound Selected checkbox column. On load it names the previous and next
' wizard pages, then ReloadData empties the data and grid behind the frmSplash window. An
' LDIF-style backup reader feeds AddUserToGrid, and AddListToGrid adds list rows. Both refuse an
' alias already present, ignoring case. UpdateGridDisplay and UpdateListGridDisplay format the
' bound columns and add the Selected column. The select-all checkbox and double-clicking a cell
' change that column's values.
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinDataSource

Public Class Page3_SelectLists

    ''' <summary>
    ''' Runs once when the page loads: it sets the title and wizard neighbours, enables both
    ''' navigation buttons and then clears any previous data through ReloadData.
    ''' </summary>
    Private Sub Page3_SelectLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.labelTitle.Text = "Select Distribution Lists For Import"
        formPrev = Page2_SelectUsers
        formNext = Page4_Execute

        Me.buttonPrevious.Enabled = True
        Me.buttonNext.Enabled = True

        ReloadData()

    End Sub

    ''' <summary>
    ''' Shows the splash window, empties myDataSet, the unbound grid columns and the DataSourceCSV
    ''' rows, resets the select-all checkbox and label, then closes the splash. It only clears data
    ''' and loads no new rows.
    ''' </summary>
    Private Sub ReloadData()

        ' Any failing statement breaks into an attached debugger and then resumes at the next
        ' statement, so the remaining clearing steps and the splash close still run.
        On Error GoTo Err_Handler

        frmSplash.buttonCancel.Visible = False
        frmSplash.TopMost = True
        frmSplash.textDescription.Text = "Loading data..."
        ' The splash is given this form's left, top and width before it is shown.
        frmSplash.iCallingFormLeft = Me.Left
        frmSplash.iCallingFormTop = Me.Top
        frmSplash.iCallingFormWidth = Me.Width

        checkSelectAll.Checked = False
        lblUsersInGrid.Text = "Lists in grid: 0"

        frmSplash.Show()
        ' Refresh paints the splash before the clearing work runs on this same thread, and the
        ' short sleep yields briefly.
        frmSplash.Refresh()

        System.Threading.Thread.Sleep(10)

        myDataSet.Clear()
        ' Removes unbound columns such as Selected, which the update routines add again when they
        ' format the grid.
        gridLists.DisplayLayout.Bands(0).Columns.ClearUnbound()

        formPrev = Page2_SelectUsers
        formNext = Page4_Execute

        buttonPrevious.Enabled = True ' Can always go back
        buttonNext.Enabled = True       ' Can always go on

        ' Emptying DataSourceCSV also empties gridLists while the grid is bound to that source.
        DataSourceCSV.Rows.Clear()

        ' Clear the grid
        lblUsersInGrid.Text = "Users in grid: 0"
        checkSelectAll.Checked = False

        frmSplash.Close()

        Exit Sub

Err_Handler:

        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads an LDIF-style text file record by record. A record starts at a line beginning "# " and
    ''' continues through attribute lines until a blank line or the end of the file. A record
    ''' reaches AddUserToGrid only if it has an alias, an extension, a display name and at least one
    ''' of first or last name.
    ''' </summary>
    Private Sub LoadUsersFromCUEBackup(ByVal strPathToCUEBackupFile As String)
        ' OPEN THE CUE BACKUP FILE AND LOAD THE SELECTED USERS

        Dim dotLDIFfile As System.IO.StreamReader
        Dim strUserLine As String
        Dim strAlias As String
        Dim strFirstName As String
        Dim strLastName As String
        Dim strDisplayName As String
        Dim strExtension As String
        Dim strObjectID As String = ""
        Dim strConflict As String = ""
        Dim iMatchCount As Integer = 0

        ' A missing file produces a message and returns before any reader is opened.
        If Not FileIO.FileSystem.FileExists(strPathToCUEBackupFile) Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MsgBox("File not found:" & strPathToCUEBackupFile & " in LoadUsersFromCUEBackup on Page2_SelectUsers")
            Exit Sub
        End If

        Try
            dotLDIFfile = New StreamReader(strPathToCUEBackupFile)
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MsgBox("Error reading CUE backup file in LoadUsersFromCUEBackup on Page2_SelectUsers:" & ex.Message)
            Exit Sub
        End Try

        ' The outer loop passes over lines until it finds a record header starting with "# ".
        Do While Not dotLDIFfile.EndOfStream()

            strUserLine = dotLDIFfile.ReadLine()

            If strUserLine.StartsWith("# ") Then

                ' Resets every field for each record so values from the previous record cannot
                ' carry over.
                strFirstName = ""
                strLastName = ""
                strDisplayName = ""
                strAlias = ""
                strExtension = ""

                Do While Not dotLDIFfile.EndOfStream()

                    strUserLine = dotLDIFfile.ReadLine
                    ' A blank line ends the record. If the file ends without one, the inner loop
                    ' stops at end of stream and the record is still checked.
                    If strUserLine.Length = 0 Then Exit Do

                    ' Each Substring offset equals the length of its prefix. For example, "uid: "
                    ' is 5 characters, so "uid: MT_user1" gives "MT_user1". The same holds for
                    ' givenName (11), sn (4), telephoneNumber (17) and displayName (13).
                    If strUserLine.StartsWith("uid: ") Then
                        ' Example "uid: MT_user1"
                        strAlias = strUserLine.Substring(5)
                        If strAlias.Contains("administrator") Then
                        End If
                    ElseIf strUserLine.StartsWith("givenName: ") Then
                        ' Example "givenName: MT_user1"
                        strFirstName = strUserLine.Substring(11)
                    ElseIf strUserLine.StartsWith("sn: ") Then
                        ' Example "sn: MT_user1"
                        strLastName = strUserLine.Substring(4)
                    ElseIf strUserLine.StartsWith("telephoneNumber: ") Then
                        ' Example "telephoneNumber: 34004"
                        strExtension = strUserLine.Substring(17)
                    ElseIf strUserLine.StartsWith("displayName: ") Then
                        ' Example "displayName: MT_user1"
                        strDisplayName = strUserLine.Substring(13)
                    ElseIf strUserLine.StartsWith("objectClass: ") AndAlso Not strUserLine.StartsWith("objectClass: ciscoocUser") Then
                        ' Any objectClass value that does not start with ciscoocUser clears the
                        ' alias so the record fails the check below. Exit Do leaves the record's
                        ' later attribute lines for the outer loop, which skips them because they
                        ' lack the "# " header.
                        strAlias = ""
                        Exit Do
                    End If

                Loop

                ' All fields were reset to empty strings, so each Length call has a value to test.
                ' For example, uid MT_user1, telephoneNumber 34004, displayName MT_user1 and only
                ' a givenName together pass this check.
                If strAlias.Length > 0 And strExtension.Length > 0 And strDisplayName.Length > 0 And (strFirstName.Length > 0 Or strLastName.Length > 0) Then
                    bFindSubscriberByAliasOrExtension(strAlias, strExtension, strObjectID, iMatchCount, strConflict)
                    ' AddUserToGrid repeats the conflict lookup and also rejects duplicate
                    ' aliases.
                    AddUserToGrid(strAlias, strExtension, strFirstName, strLastName, strDisplayName)
                End If
            End If

        Loop

        ' The reader is closed only after the loop ends normally.
        dotLDIFfile.Close()

    End Sub

    ''' <summary>
    ''' Scans every existing DataSourceCSV row for the alias before adding. A duplicate shows a
    ''' message and is skipped. Otherwise a new row receives the five fields plus a Conflicts value,
    ''' which is the conflict text when the lookup returns True and an empty string when it returns
    ''' False.
    ''' </summary>
    Private Sub AddUserToGrid(ByVal strAlias As String, ByVal strExtension As String, ByVal strFirstName As String, ByVal strLastName As String, ByVal strDisplayName As String)

        Dim objRow As UltraDataRow
        Dim strObjectID As String = ""
        Dim iMatchCount As Integer
        Dim strConflict As String = ""

        ' Look for dups - aliases must be unique
        On Error GoTo Err_Handler

        For Each objRow In DataSourceCSV.Rows
            ' The comparison ignores case, so MT_User1 and mt_user1 count as the same alias.
            If objRow("alias").ToString().Equals(strAlias, StringComparison.OrdinalIgnoreCase) Then
                MsgBox("Duplicate subscriber encountered in CUE backup file, Alias=" & strAlias & ", Display Name=" & strDisplayName & vbCrLf & "Skipping user")
                Return
            End If
        Next

        ' WE COULD NOT FIND A DUPLICATE OF AN EXISTING USER SO ADD THE ROW
        objRow = DataSourceCSV.Rows.Add
        objRow("alias") = strAlias
        objRow("dtmfaccessid") = strExtension
        objRow("firstname") = strFirstName
        objRow("lastname") = strLastName
        objRow("displayname") = strDisplayName
        If bFindSubscriberByAliasOrExtension(strAlias, strExtension, strObjectID, iMatchCount, strConflict) Then
            ' A non-empty Conflicts value is what later makes UpdateGridDisplay colour the row
            ' red.
            objRow("Conflicts") = strConflict
        Else
            objRow("Conflicts") = ""
        End If

        Exit Sub

Err_Handler:

        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        ' Resume Next continues after the failing statement. For example, if one column assignment
        ' fails, the row is still kept with the other fields set.
        Resume Next

    End Sub

    Public Overrides Function bOKToProceed() As Boolean

        ' An error here, such as a missing Selected cell, breaks into an attached debugger and
        ' resumes at the next statement.
        On Error GoTo Err_Handler

        Dim row As UltraGridRow
        bOKToProceed = False

        For Each row In gridLists.Rows
            If row.Cells("Selected").Value Then
                Exit For
            End If
        Next

        bOKToProceed = True

        Exit Function

Err_Handler:

        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next

    End Function

    ''' <summary>
    ''' Binds gridLists to DataSourceCSV and rebuilds the unbound Selected checkbox column. It then
    ''' sets the captions, bold headers and widths for the user columns and sorts by Alias. Finally
    ''' it colours each row by its Conflicts text and places the select-all checkbox over the grid.
    ''' </summary>
    Private Sub UpdateGridDisplay()

        Dim row As UltraGridRow

        gridLists.DataSource = DataSourceCSV
        System.Threading.Thread.Sleep(20)

        Try

            ' Clearing unbound columns first means the Add below always starts from a grid with no
            ' Selected column.
            gridLists.DisplayLayout.Bands(0).Columns.ClearUnbound()

            gridLists.DisplayLayout.Bands(0).Columns.Add("Selected", " ")
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Style = ColumnStyle.CheckBox
            gridLists.DisplayLayout.Bands(0).Columns("Selected").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("Selected").DataType = GetType(Boolean)
            ' VisiblePosition 0 puts the checkbox column first, and the header Tag holds its check
            ' state, starting unchecked.
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Header.VisiblePosition = 0
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Header.Tag = CheckState.Unchecked

            gridLists.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
            gridLists.DisplayLayout.Bands(0).Columns("NewAlias").Header.Caption = "New Alias"
            gridLists.DisplayLayout.Bands(0).Columns("FirstName").Header.Caption = "First Name"
            gridLists.DisplayLayout.Bands(0).Columns("LastName").Header.Caption = "Last Name"
            gridLists.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
            gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"
            gridLists.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").Header.Caption = "NewExtension"
            gridLists.DisplayLayout.Bands(0).Columns("Conflicts").Header.Caption = "Conflicts"

            gridLists.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("NewAlias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("FirstName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("LastName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridLists.DisplayLayout.Bands(0).Columns("Conflicts").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            gridLists.DisplayLayout.Bands(0).Columns("Alias").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("NewAlias").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("FirstName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("LastName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("DisplayName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("Conflicts").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand

            gridLists.DisplayLayout.Bands(0).Columns("selected").PerformAutoResize()
            ' Locking the width after the auto-resize keeps the checkbox column at its fitted
            ' size.
            gridLists.DisplayLayout.Bands(0).Columns("Selected").LockedWidth = True

            gridLists.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("NewAlias").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("FirstName").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("LastName").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("NewDTMFAccessID").PerformAutoResize()
            gridLists.DisplayLayout.Bands(0).Columns("Conflicts").PerformAutoResize()
            ' ExtendLastColumn stretches the last visible column to fill any remaining grid width.
            gridLists.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

            gridLists.DisplayLayout.Bands(0).SortedColumns.Clear()
            ' The sort is ascending on Alias and is not grouped.
            gridLists.DisplayLayout.Bands(0).SortedColumns.Add(gridLists.DisplayLayout.Bands(0).Columns("Alias"), False, False)

        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & ex.Message)
        End Try

        ' Rows with any conflict text are shown red, and all other rows are set back to white.
        For Each row In gridLists.Rows
            If row.Cells("Conflicts").Text.Length > 0 Then
                row.Appearance.BackColor = Color.Red
            Else
                row.Appearance.BackColor = Color.White
            End If
        Next

        lblUsersInGrid.Text = "Users in grid: " & gridLists.Rows.Count.ToString
        ' The offsets of 7 and 5 place the select-all checkbox near the grid's top-left corner,
        ' over the first column's header.
        checkSelectAll.Top = gridLists.Top + 7
        checkSelectAll.Left = gridLists.Left + 5
        checkSelectAll.Visible = True
        checkSelectAll.BringToFront()
    End Sub

    ''' <summary>
    ''' Formats the grid for list data that is already bound, because it never sets DataSource. It
    ''' expects objectid, locationobjectid, Alias, DisplayName and DTMFAccessID columns to exist. It
    ''' adds Selected, hides the two id columns, styles the three visible ones, sorts by Alias and
    ''' places the select-all checkbox.
    ''' </summary>
    Private Sub UpdateListGridDisplay()

        On Error GoTo Err_Handler

        System.Threading.Thread.Sleep(20)

        ' Only run this routine once since each subsequent call just adds the columns again.
        '   The problem with dotNet is that the bound columns are collected from the backside of the grid even when they are invalid by
        '   not showing the column on the grid as displayed.  So the end result is an endless growing number of columns.  So if we only
        '   add the extra columns once we shouldn't get into trouble.

        If gridLists.DisplayLayout.Bands(0).Columns.Count < 6 Then
            gridLists.DisplayLayout.Bands(0).Columns.Add("Selected", " ")
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Style = ColumnStyle.CheckBox
            gridLists.DisplayLayout.Bands(0).Columns("Selected").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridLists.DisplayLayout.Bands(0).Columns("Selected").DataType = GetType(Boolean)
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Header.VisiblePosition = 0
            gridLists.DisplayLayout.Bands(0).Columns("Selected").Header.Tag = CheckState.Unchecked
        End If

        ' The two object id columns stay in the data source but are not displayed.
        gridLists.DisplayLayout.Bands(0).Columns("objectid").Hidden = True
        gridLists.DisplayLayout.Bands(0).Columns("locationobjectid").Hidden = True
        gridLists.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
        gridLists.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
        gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"

        gridLists.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        gridLists.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
        gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

        gridLists.DisplayLayout.Bands(0).Columns("Alias").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
        gridLists.DisplayLayout.Bands(0).Columns("DisplayName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
        gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand

        gridLists.DisplayLayout.Bands(0).Columns("selected").PerformAutoResize()
        gridLists.DisplayLayout.Bands(0).Columns("Selected").LockedWidth = True

        gridLists.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()
        gridLists.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
        gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()
        gridLists.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()
        gridLists.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

        gridLists.DisplayLayout.Bands(0).SortedColumns.Clear()
        gridLists.DisplayLayout.Bands(0).SortedColumns.Add(gridLists.DisplayLayout.Bands(0).Columns("Alias"), False, False)
        checkSelectAll.Top = gridLists.Top + 7
        checkSelectAll.Left = gridLists.Left + 5
        checkSelectAll.Visible = True
        checkSelectAll.BringToFront()

        Exit Sub

Err_Handler:

        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        ' After the message, Resume Next continues with the following formatting step, so one bad
        ' column name does not stop the rest.
        MsgBox("Error in UpdateGridDisplay on Page3_SelectMultiplePublicLists:" & Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Double-clicking any cell flips that row's Selected value, finding the row again by its index
    ''' in gridLists.Rows.
    ''' </summary>
    Private Sub gridLists_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridLists.DoubleClickCell

        If gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value.Equals(True) Then
            gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value = False
        Else
            gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the checkbox state to every row's Selected cell, showing a wait cursor during the
    ''' loop. ReloadData's unchecking of the box can also raise this handler.
    ''' </summary>
    Private Sub checkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkSelectAll.CheckedChanged

        Me.Cursor = Cursors.WaitCursor
        Dim row As UltraGridRow

        For Each row In gridLists.Rows
            row.Cells("selected").Value = checkSelectAll.Checked
        Next

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Works like AddUserToGrid but for lists. It stores only alias, extension and display name,
    ''' and it skips a duplicate alias silently, again ignoring case.
    ''' </summary>
    Private Sub AddListToGrid(ByVal strAlias As String, ByVal strExtension As String, ByVal strDisplayName As String)

        ' Look for dups - aliases must be unique
        On Error GoTo Err_Handler

        Dim objRow As UltraDataRow

        For Each objRow In DataSourceCSV.Rows
            If objRow("Alias").ToString().Equals(strAlias, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
        Next

        ' WE COULD NOT FIND A DUPLICATE OF AN EXISTING LIST SO ADD THE ROW
        objRow = DataSourceCSV.Rows.Add
        objRow("alias") = strAlias
        objRow("dtmfaccessid") = strExtension
        objRow("displayname") = strDisplayName

        Exit Sub

Err_Handler:

        If System.Diagnostics.Debugger.IsAttached Then
            System.Diagnostics.Debugger.Break()
        End If
        Resume Next

    End Sub

    ''' <summary>
    ''' Keeps the grid-count label near the bottom-left of the page. For example, with a form height
    ''' of 600 and a label height of 13, Top becomes 600 - 13 - 53 = 534.
    ''' </summary>
    Private Sub Page3_SelectLists_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        lblUsersInGrid.Top = Size.Height - lblUsersInGrid.Size.Height - 53
        lblUsersInGrid.Left = 11
        lblUsersInGrid.BringToFront()

    End Sub

End Class
