' Shows a dialog for searching partitions by name and hands the chosen one back through its public
' fields. Find builds a LIKE query from the search mode and text, runs it on the login form's ODBC
' connection, and binds the result to the grid. OK or a double-clicked row copies the active row's
' Name and ObjectID into the fields and hides the form, while Cancel clears them. Each activation
' resets the fields and sets bCancelHit, so a caller reading them after the form hides sees a
' cancel unless a row was returned.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.Odbc

Public Class frmSearchForPartition
    Public strObjectID As String
    Public strDisplayName As String
    ''' <summary>
    ''' Becomes False only in ReturnSelectedPartition, so the two string fields hold a result only
    ''' while this is False.
    ''' </summary>
    Public bCancelHit As Boolean = False

    Private Sub buttonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonFind.Click
        Dim OdbcCommand As New OdbcCommand
        Dim sQuery As String
        sQuery = "SELECT Name, ObjectID FROM vw_partition WHERE fn_tolower(Name) LIKE "

        ' For text that QuerySafe turns into abc, Starts With gives 'abc%', Contains gives '%abc%'
        ' and Is Exactly gives 'abc', matched against the lowercased Name.
        Select Case UCase(comboSearchAs.Text)
            Case "STARTS WITH"
                sQuery = sQuery & "'" & Trim(LCase(QuerySafe(textSearchString.Text))) & "%'"
            Case "CONTAINS"
                sQuery = sQuery & "'%" & Trim(LCase(QuerySafe(textSearchString.Text))) & "%'"
            Case "IS EXACTLY"
                sQuery = sQuery & "'" & Trim(LCase(QuerySafe(textSearchString.Text))) & "'"
            Case Else
                ' Unrecognised combo text stops here before any controls are disabled, so nothing
                ' needs restoring.
                If Debugger.IsAttached Then Debugger.Break()
                MsgBox("Illegal search as criteria in buttonFind_Click")
                Exit Sub
        End Select


        ' These controls stay disabled while the query runs, and every later exit path restores
        ' them and the cursor.
        Cursor = Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonFind.Enabled = False
        buttonOK.Enabled = False


        Try

            ' The connection belongs to frmRemoteLogin; this form neither opens nor closes it.
            OdbcCommand.Connection = frmRemoteLogin.OdbcConnection1
            OdbcCommand.CommandType = CommandType.Text
            OdbcCommand.CommandText = sQuery
            Dim da As System.Data.Odbc.OdbcDataAdapter
            da = New System.Data.Odbc.OdbcDataAdapter(OdbcCommand)
            Dim ds As System.Data.DataSet = New DataSet
            da.Fill(ds)
            gridPartition.DataSource = ds
        Catch ex As Exception
            Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error in find routine in buttonFind_click :" & ex.Message)
            Exit Sub
        End Try

        ' An empty result leaves the grid empty and skips the column formatting, which needs band
        ' columns to exist.
        If gridPartition.Rows.Count < 1 Then
            Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Exit Sub
        End If
        Try
            gridPartition.DisplayLayout.Bands(0).Columns("Name").Header.Caption = "Display Name"
            gridPartition.DisplayLayout.Bands(0).Columns("Name").Header.Appearance.FontData.Bold = DefaultableBoolean.True
            gridPartition.DisplayLayout.Bands(0).Columns("Name").PerformAutoResize()
            ' ObjectID stays in each row for ReturnSelectedPartition to read even though it is
            ' hidden.
            gridPartition.DisplayLayout.Bands(0).Columns("ObjectID").Hidden = True

        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & ex.Message)
        End Try
        Cursor = Cursors.Default
        buttonCancel.Enabled = True
        buttonFind.Enabled = True
        buttonOK.Enabled = True
    End Sub

    ''' <summary>
    ''' This runs on every activation, not just the first show, so any earlier result is cleared and
    ''' cancel becomes the default.
    ''' </summary>
    Private Sub frmSearchForPartition_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        textSearchString.Text = ""
        textSearchString.Focus()
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
    End Sub

    Private Sub frmSearchForPartition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preselecting the first entry gives the Select Case in buttonFind_Click a value to match.
        comboSearchAs.SelectedIndex = 0
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' OK and row double-click both end here; with no rows or no active row the form stays open.
    ''' </summary>
    Private Sub ReturnSelectedPartition()
        If gridPartition.Rows.Count < 1 Then
            MsgBox("You must select a class of service first")
            Exit Sub
        End If
        If gridPartition.ActiveRow Is Nothing OrElse gridPartition.ActiveRow.Index < 0 Then
            MsgBox("You must select a class of service first")
            Exit Sub
        End If
        strDisplayName = gridPartition.ActiveRow.Cells("Name").Value.ToString
        strObjectID = gridPartition.ActiveRow.Cells("ObjectID").Value.ToString
        bCancelHit = False
        Me.Hide()
    End Sub

    Private Sub gridPartition_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridPartition.DoubleClickRow
        ReturnSelectedPartition()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ReturnSelectedPartition()
    End Sub
End Class
