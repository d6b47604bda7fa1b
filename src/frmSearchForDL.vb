''' <summary>
''' A modal picker that looks up distribution lists over ODBC and hands the chosen one back to its
''' caller through public fields. Find builds a SELECT from the two combo boxes and the search text,
''' fills the grid and formats its columns. OK or a double-click copies the active row's values into
''' the fields, clears bCancelHit and hides the form. Cancel, or any activation of the form, blanks
''' those fields and sets bCancelHit, so the caller must check the flag before reading the values.
''' </summary>
Public Class frmSearchForDL
    ''' <summary>
    ''' These four fields are filled only by ReturnSelectedDL; Cancel and each activation reset them
    ''' to Nothing.
    ''' </summary>
    Public strObjectID As String
    Public strDisplayName As String
    Public strAlias As String
    Public strDTMFAccessID As String

    ''' <summary>
    ''' This is False only after a row was returned, because every activation sets it back to True.
    ''' </summary>
    Public bCancelHit As Boolean = False


    Private Sub buttonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonFind.Click
        Dim cmd As New Odbc.OdbcCommand
        Dim strQuery As String
        Dim strSearch As String
        Dim da As Odbc.OdbcDataAdapter
        Dim ds As System.Data.DataSet
        Dim exceptNew As Exception

        strQuery = "SELECT Alias, DTMFAccessID, DisplayName, ObjectID FROM vw_distributionlist"
        ' Blank or whitespace-only text adds no WHERE clause, so every distribution list is
        ' returned.
        If Len(Trim(textSearchString.Text)) > 0 Then
            ' Alias and display name are compared through fn_tolower against lowercased input,
            ' which makes that match case-insensitive. Extension is matched as stored.
            Select Case UCase(comboSearchBy.Text)
                Case "ALIAS"
                    strQuery = strQuery & " WHERE fn_tolower(Alias) LIKE "
                Case "DISPLAY NAME"
                    strQuery = strQuery & " WHERE fn_tolower(DisplayName) LIKE "
                Case "EXTENSION"
                    strQuery = strQuery & " WHERE DTMFAccessID LIKE "
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
                    MsgBox("Illegal search by criteria in buttonFind_Click")
                    Exit Sub
            End Select
            ' For example, the text " Smi " gives "smi%" with Starts With, "%smi%" with Contains
            ' and "smi" with Is Exactly. Is Exactly still goes through LIKE, so a % or _ the user
            ' types acts as a wildcard.
            Select Case UCase(comboSearchAs.Text)
                Case "STARTS WITH"
                    strQuery = strQuery & "?"
                    strSearch = Trim(LCase(textSearchString.Text)) & "%"
                Case "CONTAINS"
                    strQuery = strQuery & "?"
                    strSearch = "%" & Trim(LCase(textSearchString.Text)) & "%"
                Case "IS EXACTLY"
                    strQuery = strQuery & "?"
                    strSearch = Trim(LCase(textSearchString.Text))
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
                    MsgBox("Illegal search as criteria in buttonFind_Click")
                    Exit Sub
            End Select
            ' ODBC binds parameters by position to the single ? marker, not by this name.
            cmd.Parameters.AddWithValue("@search", strSearch)
        Else
            ' search for everything
        End If
        ' The buttons stay disabled during the query, and every exit path below re-enables them
        ' and restores the cursor.
        Me.Cursor = Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonFind.Enabled = False
        buttonOK.Enabled = False
        Try
            cmd.Connection = frmRemoteLogin.OdbcConnection1
            cmd.CommandType = CommandType.Text
            cmd.CommandText = strQuery
            da = New Odbc.OdbcDataAdapter(cmd)
            ds = New Data.DataSet
            da.Fill(ds)
            ' The grid shows the DataSet's only table as band 0, with its columns keyed by the
            ' names in the SELECT.
            gridDLs.DataSource = ds
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error in find routine in buttonFind_click :" & ex.Message)
            Exit Sub
        End Try
        ' With no rows, formatting is skipped and the previous search's results are replaced by
        ' the empty set.
        If gridDLs.Rows.Count < 1 Then
            ' get out here  no rows
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Exit Sub
        End If
        Try
            ' Each column key here must match a column name in the SELECT, or the lookup throws
            ' and the catch below reports it.
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()

            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()

            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"
            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()

            ' ObjectID stays in the row so ReturnSelectedDL can read it, though the user never
            ' sees it.
            gridDLs.DisplayLayout.Bands(0).Columns("ObjectID").Hidden = True

            gridDLs.DisplayLayout.Bands(0).SortedColumns.Clear()
            ' The two False arguments sort Alias ascending without grouping the rows.
            gridDLs.DisplayLayout.Bands(0).SortedColumns.Add(gridDLs.DisplayLayout.Bands(0).Columns("Alias"), False, False)
        Catch exceptNew
            If Debugger.IsAttached Then Debugger.Break()
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & exceptNew.Message)
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        buttonCancel.Enabled = True
        buttonFind.Enabled = True
        buttonOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Activation fires each time the form is shown or regains focus, so each time it clears any
    ''' earlier selection and defaults to cancelled.
    ''' </summary>
    Private Sub frmSearchForDL_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        textSearchString.Text = ""
        textSearchString.Focus()
        strAlias = Nothing
        strDisplayName = Nothing
        strObjectID = Nothing
        strDTMFAccessID = Nothing
        bCancelHit = True
    End Sub


    Private Sub frmSearchForDL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 of each combo must match one of the Select Case strings in buttonFind_Click, or
        ' Find reports an illegal criterion.
        comboSearchAs.SelectedIndex = 0
        comboSearchBy.SelectedIndex = 0
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        strAlias = Nothing
        strDisplayName = Nothing
        strObjectID = Nothing
        strDTMFAccessID = Nothing
        bCancelHit = True
        ' Hide rather than Close keeps the instance and its fields readable by the caller.
        Me.Hide()
    End Sub
    ''' <summary>
    ''' OK and a grid double-click both come here. Without a usable active row, the form stays open
    ''' and the fields stay unchanged.
    ''' </summary>
    Private Sub ReturnSelectedDL()
        If gridDLs.Rows.Count < 1 Then
            MsgBox("You must select a distribution list first")
            Exit Sub
        End If
        ' An empty grid or no active row leaves ActiveRow as Nothing, and the check guards against
        ' that.
        If gridDLs.ActiveRow Is Nothing OrElse gridDLs.ActiveRow.Index < 0 Then
            MsgBox("You must select a distribution list first")
            Exit Sub
        End If
        strAlias = gridDLs.ActiveRow.Cells("Alias").Value.ToString
        strDisplayName = gridDLs.ActiveRow.Cells("DisplayName").Value.ToString
        strObjectID = gridDLs.ActiveRow.Cells("ObjectID").Value.ToString
        strDTMFAccessID = gridDLs.ActiveRow.Cells("DTMFAccessID").Value.ToString
        bCancelHit = False
        Me.Hide()
    End Sub
    Private Sub griddls_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridDLs.DoubleClickRow
        ReturnSelectedDL()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ReturnSelectedDL()
    End Sub
End Class
