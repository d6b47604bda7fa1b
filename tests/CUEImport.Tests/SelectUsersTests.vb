Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid

''' <summary>Page 2's grid of the backup's users, its checks and its CSV files.</summary>
Public Class SelectUsersTests

    ''' <summary>
    ''' Current cell and edit state live in the DataGridView inside the page's grid, so the tests
    ''' work through it.
    ''' </summary>
    Private Shared Function View() As DataGridView
        Return Forms.Page2_SelectUsers.gridSubscribers.Controls.OfType(Of DataGridView).First()
    End Function

    ''' <summary>
    ''' The index of a view column, found by key without regard to case; First throws if no column
    ''' has that key.
    ''' </summary>
    Private Shared Function ViewColumn(ByVal strKey As String) As Integer
        Return View().Columns.Cast(Of DataGridViewColumn).First(Function(c) String.Equals(c.Name, strKey, StringComparison.OrdinalIgnoreCase)).Index
    End Function

    ''' <summary>
    ''' Opening the backup drops a repeated entry with a message and lists the rest sorted by alias.
    ''' Rows with a conflict show its text on red, clean rows are white, and the label counts the
    ''' rows.
    ''' </summary>
    <Fact>
    Public Sub SelectUsers_ListsCompleteEntriesSortedWithConflicts()
        Run(Sub()
                OpenBackup()
                Assert.Contains(Messages, Function(m) m.StartsWith("Duplicate subscriber encountered in CUE backup file, Alias=BNEW, Display Name=Bobby Newer"))
                Dim oGrid = Forms.Page2_SelectUsers.gridSubscribers
                Dim oAliases = oGrid.Rows.Cast(Of UltraGridRow).Select(Function(r) r.Cells("Alias").Text).ToArray()
                Assert.Equal({"alee", "bnew", "cfree", "jsmith"}, oAliases)
                Assert.Equal("Conflicting alias=jsmith local", Row("jsmith").Cells("Conflicts").Text)
                Assert.Equal(Color.Red, Row("jsmith").Appearance.BackColor)
                Assert.Equal("Conflicting extension=1002", Row("alee").Cells("Conflicts").Text)
                Assert.Equal("", Row("bnew").Cells("Conflicts").Text)
                Assert.Equal(Color.White, Row("bnew").Appearance.BackColor)
                Assert.Equal("Users in grid: 4", Forms.Page2_SelectUsers.lblUsersInGrid.Text)

                ' The select-all box sets every row's Selected cell, and clearing it unsets them
                ' all.
                Forms.Page2_SelectUsers.checkSelectAll.Checked = True
                Assert.True(oGrid.Rows.Cast(Of UltraGridRow).All(Function(r) r.Cells("Selected").Value.Equals(True)))
                Forms.Page2_SelectUsers.checkSelectAll.Checked = False
                Assert.True(oGrid.Rows.Cast(Of UltraGridRow).All(Function(r) r.Cells("Selected").Value.Equals(False)))

                ' OnCellDoubleClick is protected, so it is invoked by reflection; a double click
                ' on the display name toggles the row's Selected value each time.
                Dim oDoubleClick = GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                oDoubleClick.Invoke(View(), {New DataGridViewCellEventArgs(ViewColumn("DisplayName"), Row("cfree").Index)})
                Assert.True(Row("cfree").Cells("Selected").Value.Equals(True))
                oDoubleClick.Invoke(View(), {New DataGridViewCellEventArgs(ViewColumn("DisplayName"), Row("cfree").Index)})
                Assert.True(Row("cfree").Cells("Selected").Value.Equals(False))
            End Sub)
    End Sub

    <Fact>
    Public Sub EditNewAliasAndExtension_ChecksAgainWithTheEffectiveValues()
        Run(Sub()
                OpenBackup()
                ' Only the two New columns open for editing. Each edit is cancelled and ended so
                ' the next column starts from a clean state.
                For Each strKey In {"Alias", "DisplayName", "Conflicts", "NewAlias", "NewDTMFAccessID"}
                    View().CurrentCell = View().Rows(Row("bnew").Index).Cells(ViewColumn(strKey))
                    Assert.True(strKey.StartsWith("New") = View().BeginEdit(False), strKey)
                    View().CancelEdit()
                    View().EndEdit()
                Next

                ' An alias with a space is blanked, and the conflict stays computed from the
                ' original alias. A valid, unused alias then clears both the conflict and the red.
                Row("jsmith").Cells("NewAlias").Value = "js mith"
                Assert.Equal("", Row("jsmith").Cells("NewAlias").Text)
                Assert.Equal("Conflicting alias=jsmith local", Row("jsmith").Cells("Conflicts").Text)
                Row("jsmith").Cells("NewAlias").Value = "jsmith9"
                Assert.Equal("", Row("jsmith").Cells("Conflicts").Text)
                Assert.Equal(Color.White, Row("jsmith").Appearance.BackColor)

                ' A non-numeric extension is blanked with the validator's own message.
                Row("alee").Cells("NewDTMFAccessID").Value = "12a"
                Assert.Equal("", Row("alee").Cells("NewDTMFAccessID").Text)
                Assert.Equal("Only numbers are allowed for the extension number", LastMessage())
                ' The new extension goes with the row's own alias: mjones' 1002 now conflicts.
                Row("bnew").Cells("NewDTMFAccessID").Value = "1002"
                Assert.Equal("Conflicting extension=1002", Row("bnew").Cells("Conflicts").Text)
                Assert.Equal(Color.Red, Row("bnew").Appearance.BackColor)
                ' An unused extension clears the conflict again.
                Row("bnew").Cells("NewDTMFAccessID").Value = "3103"
                Assert.Equal("", Row("bnew").Cells("Conflicts").Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' Next refuses with nothing selected, with two selected rows sharing an effective extension,
    ''' and with any selected row in conflict. In each case page 2 stays shown.
    ''' </summary>
    <Fact>
    Public Sub NextFromPage2_RefusesNoneDuplicatesAndConflicts()
        Run(Sub()
                OpenBackup()
                Dim oPage = Forms.Page2_SelectUsers
                oPage.buttonNext.PerformClick()
                Assert.Equal("You must select at least one user", LastMessage())

                ' The row's new extension equals the other selected row's own extension, so the
                ' two collide and the other row turns magenta.
                Row("bnew").Cells("NewDTMFAccessID").Value = "3005"
                SelectOnly("bnew", "cfree")
                oPage.buttonNext.PerformClick()
                Assert.Equal("Conflict for Extension: 3005", LastMessage())
                Assert.Equal(Color.Magenta, Row("cfree").Appearance.BackColor)
                Assert.True(oPage.Visible)

                SelectOnly("jsmith")
                oPage.buttonNext.PerformClick()
                Assert.StartsWith("You must resolve all alias and extension conflicts", LastMessage())
                Assert.True(oPage.Visible)

                ' A single conflict-free row moves on to page 4, and Previous goes back.
                SelectOnly("cfree")
                oPage.buttonNext.PerformClick()
                Assert.True(Forms.Page4_Execute.Visible)
                Assert.False(oPage.Visible)
                Forms.Page4_Execute.buttonPrevious.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' With nothing selected the export refuses. Otherwise it writes a header, then the selected
    ''' rows in grid order with original and new values side by side, and opens the file in notepad.
    ''' </summary>
    <Fact>
    Public Sub ExportToCsv_WritesTheSelectedRowsAndShowsThem()
        Run(Sub()
                OpenBackup()
                Forms.Page2_SelectUsers.ExportToCsv.PerformClick()
                Assert.Equal("you must select at least one user", LastMessage())

                SelectOnly("jsmith", "cfree")
                Row("cfree").Cells("NewAlias").Value = "cfree2"
                ' A unique temp path, set in NextFile before the click that asks for a file, as
                ' OpenBackup does.
                Dim strOut As String = Path.Combine(Path.GetTempPath(), "export-" & Guid.NewGuid().ToString("N") & ".csv")
                ' The log length is taken first, so only lines this export adds are compared;
                ' WaitFor allows time for the viewer line to appear.
                Dim iStart As Integer = ViewerLog().Length
                NextFile = strOut
                Forms.Page2_SelectUsers.ExportToCsv.PerformClick()
                Assert.Equal({"ALIAS, NEW_ALIAS, FIRST_NAME, LAST_NAME, EXTENSION, NEW_EXTENSION, DISPLAY_NAME,CONFLICTS",
                              "cfree,cfree2,Cy,,3005,,Cy Free,",
                              "jsmith,,Jane,Smithers,3001,,Jane Smithers,Conflicting alias=jsmith local"}, File.ReadAllLines(strOut))
                WaitFor(Function() ViewerLog().Length > iStart)
                Assert.Equal("notepad.exe " & strOut, ViewerLog().Substring(iStart).Trim())
            End Sub)
    End Sub

    ''' <summary>
    ''' The import rejects a file that lacks both NEW columns, or one that lacks ALIAS or EXTENSION.
    ''' A valid file sets new values on matching rows, checks their conflicts again, and writes
    ''' rejected lines with a reason to a bad-rows file.
    ''' </summary>
    <Fact>
    Public Sub ImportFromCsv_AppliesNewValuesAndReportsBadLines()
        Run(Sub()
                OpenBackup()
                NextFile = DataFile("no_new_columns.csv")
                Forms.Page2_SelectUsers.ImportFromCSV.PerformClick()
                Assert.StartsWith("Invalid CSV format.  Either a NEW_ALIAS or a NEW_EXTENSION column are required", LastMessage())
                NextFile = DataFile("no_alias_column.csv")
                Forms.Page2_SelectUsers.ImportFromCSV.PerformClick()
                Assert.StartsWith("Invalid CSV format.  Both an ALIAS and EXTENSION column are required", LastMessage())

                ' Only a new alias: the lookup keeps the row's extension, which conflicts.
                NextFile = DataFile("new_alias_only.csv")
                Forms.Page2_SelectUsers.ImportFromCSV.PerformClick()
                Assert.Equal("alee2", Row("alee").Cells("NewAlias").Text)
                Assert.Equal("Conflicting extension=1002", Row("alee").Cells("Conflicts").Text)

                ' Clearing first lets the exact sequence of this import's three messages be
                ' compared.
                Messages.Clear()
                NextFile = DataFile("renames.csv")
                Forms.Page2_SelectUsers.ImportFromCSV.PerformClick()
                Assert.Equal({"Total bad lines are : 3", "Do you want to open Bad Row CSV file", "Total users updated : 2"}, Messages.ToArray())
                Assert.Equal("jsmith2", Row("jsmith").Cells("NewAlias").Text)
                Assert.Equal("", Row("jsmith").Cells("Conflicts").Text)
                Assert.Equal(Color.White, Row("jsmith").Appearance.BackColor)
                Assert.Equal("3102", Row("alee").Cells("NewDTMFAccessID").Text)
                Assert.Equal("", Row("alee").Cells("Conflicts").Text)
                ' A row the file does not mention keeps an empty new alias.
                Assert.Equal("", Row("bnew").Cells("NewAlias").Text)
                ' The program's own path: under the test host the base directory has no final slash.
                Dim oBad = File.ReadAllLines(AppDomain.CurrentDomain.BaseDirectory & "BAD_CSV/renames_bad_rows.csv")
                ' One header plus three bad lines, each ending with its reason.
                Assert.Equal(4, oBad.Length)
                Assert.EndsWith(",Not Enough Columns", oBad(1))
                Assert.EndsWith(",Missing Alias/Extension", oBad(2))
                Assert.EndsWith(",Extension is Non Numeric", oBad(3))
            End Sub)
    End Sub
End Class
