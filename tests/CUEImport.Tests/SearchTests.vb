Imports Infragistics.Win.UltraWinGrid

''' <summary>The search dialogs query the server and hand back the active row.</summary>
Public Class SearchTests

    ''' <summary>
    ''' Drives a search dialog as a user would: it shows and activates it, waits about 300 ms,
    ''' selects the search-by and search-as entries by exact text, types the string and clicks Find.
    ''' A missing combo is skipped. An empty text matches no entry, so FindStringExact gives -1 and
    ''' the combo is left with nothing selected.
    ''' </summary>
    Private Shared Sub Find(ByVal f As Form, ByVal strBy As String, ByVal strAs As String, ByVal strText As String)
        f.Show()
        f.Activate()
        Dim dShown As Date = Now.AddMilliseconds(300)
        WaitFor(Function() Now > dShown)
        For Each oPair In {({"comboSearchBy", strBy}), ({"comboSearchAs", strAs})}
            Dim oControls = f.Controls.Find(oPair(0), True)
            If oControls.Length = 0 Then Continue For
            Dim oCombo = CType(oControls(0), ComboBox)
            oCombo.SelectedIndex = oCombo.FindStringExact(oPair(1))
        Next
        f.Controls.Find("textSearchString", True)(0).Text = strText
        CType(f.Controls.Find("buttonFind", True)(0), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Finds the row by a cell's text, then makes it active by setting the inner DataGridView's
    ''' current cell to that row's first visible cell. The view row is addressed by the grid row's
    ''' index, so both must list rows in the same order. First throws when nothing matches.
    ''' </summary>
    Private Shared Function Pick(ByVal oGrid As UltraGrid, ByVal strKey As String, ByVal strValue As String) As UltraGridRow
        Dim oRow = oGrid.Rows.Cast(Of UltraGridRow).First(Function(r) r.Cells(strKey).Text = strValue)
        Dim oView = oGrid.Controls.OfType(Of DataGridView).First()
        oView.CurrentCell = oView.Rows(oRow.Index).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        Return oRow
    End Function

    ''' <summary>
    ''' Clearing the current cell leaves the grid with no active row, the case in which OK must
    ''' refuse.
    ''' </summary>
    Private Shared Sub NoActiveRow(ByVal oGrid As UltraGrid)
        oGrid.Controls.OfType(Of DataGridView).First().CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' After OK, each dialog hands back the active row's values through public fields and leaves
    ''' bCancelHit False; Cancel sets bCancelHit.
    ''' </summary>
    <Fact>
    Public Sub SearchDialogs_FindAndReturnTheActiveRow()
        Run(Sub()
                LogIn()
                With Forms.frmSearchForSubscriber
                    ' Despite the leading space and the capitals, the last-name search is expected
                    ' to find exactly one row.
                    Find(Forms.frmSearchForSubscriber, "Last Name", "Starts with", " JON")
                    Assert.Equal(1, .gridSubscribers.Rows.Count)
                    Pick(.gridSubscribers, "Alias", "mjones")
                    .buttonOK.PerformClick()
                    Assert.False(.bCancelHit)
                    Assert.Equal("1002", .strDTMFAccessID)
                    Assert.Equal(CStr(Query("SELECT ObjectID FROM vw_User WHERE Alias='mjones'")), .strObjectID)
                    Find(Forms.frmSearchForSubscriber, "Extension", "Is exactly", "1001")
                    Assert.Equal("jsmith", .gridSubscribers.Rows(0).Cells("Alias").Text)
                    ' After Cancel, strAlias stays Nothing even though a search ran.
                    .buttonCancel.PerformClick()
                    Assert.True(.bCancelHit)
                    Assert.Null(.strAlias)
                End With

                With Forms.frmSearchForDL
                    Find(Forms.frmSearchForDL, "Display Name", "Contains", "voice")
                    Pick(.gridDLs, "Alias", "allvoicemailusers")
                    .buttonOK.PerformClick()
                    Assert.False(.bCancelHit)
                    Assert.Equal("All Voice Mail Users", .strDisplayName)
                End With

                With Forms.frmSearchForCOS
                    Find(Forms.frmSearchForCOS, "", "Starts with", "sys")
                    NoActiveRow(.gridCOS)
                    ' OK with no active row shows a message instead of closing, and the test can
                    ' still pick a row and press OK afterwards.
                    .buttonOK.PerformClick()
                    Assert.Equal("You must select a class of service first", LastMessage())
                    Pick(.gridCOS, "DisplayName", "System")
                    .buttonOK.PerformClick()
                    Assert.False(.bCancelHit)
                    Assert.Equal("System", .strDisplayName)
                End With

                With Forms.frmSearchForPartition
                    Find(Forms.frmSearchForPartition, "", "Contains", "local")
                    Pick(.gridPartition, "Name", "cuc-local Partition")
                    .buttonOK.PerformClick()
                    Assert.False(.bCancelHit)
                    Assert.Equal(CStr(Query("SELECT ObjectID FROM vw_partition WHERE Name='cuc-local Partition'")), .strObjectID)
                End With

                With Forms.frmSearchForSwitch
                    ' The switch dialog lists its rows as soon as it is shown, with no search.
                    .Show()
                    Assert.True(.gridSwitch.Rows.Count > 0)
                    NoActiveRow(.gridSwitch)
                    .buttonOK.PerformClick()
                    Assert.Equal("You must select a switch first", LastMessage())
                    Pick(.gridSwitch, "DisplayName", "PhoneSystem")
                    .buttonOK.PerformClick()
                    Assert.False(.bCancelHit)
                    Assert.Equal("PhoneSystem", .strDisplayName)
                End With
            End Sub)
    End Sub
End Class
