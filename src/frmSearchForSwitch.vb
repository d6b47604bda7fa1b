' Lists the switches read by an ODBC query in a grid and hands the chosen row back through public
' fields. Each time the form is shown it reloads the grid and resets the result to cancelled. OK
' or a row double-click copies the active row's display name and object ID and hides the form, and
' Cancel clears both fields. The caller reads strDisplayName, strObjectID and bCancelHit once the
' form is hidden.
Imports System.Data.Odbc

Public Class frmSearchForSwitch
    Public strObjectID As String
    Public strDisplayName As String
    ''' <summary>
    ''' Starts False, but every showing sets it to True, so it reads False only after a successful
    ''' selection.
    ''' </summary>
    Public bCancelHit As Boolean = False

    Private Sub LoadSwitchInfo()

        'uses frmRemoteLogin's connection to the server to perform this action

        Dim cmdQuery As New OdbcCommand
        Dim strQuery As String

        strQuery = "SELECT DisplayName, ObjectID FROM vw_mediaswitch"
        ' Both buttons are disabled while the query runs, and every exit path below turns them
        ' back on.
        Me.Cursor = Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonOK.Enabled = False
        Try
            cmdQuery.Connection = frmRemoteLogin.OdbcConnection1
            cmdQuery.CommandType = CommandType.Text
            cmdQuery.CommandText = strQuery
            Dim SQLda As New Odbc.OdbcDataAdapter(cmdQuery)
            Dim ds As New DataSet()
            SQLda.Fill(ds)

            ' The grid binds to the DataSet, and its first table becomes band 0, which the
            ' formatting step below addresses.
            gridSwitch.DataSource = ds
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonOK.Enabled = True
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error in find routine in LoadSwitchInfo :" + ex.Message)
            Exit Sub
        End Try
        ' An empty result is reported and the column formatting is skipped.
        If gridSwitch.Rows.Count < 1 Then
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonOK.Enabled = True
            MsgBox("Error, no switches configured on the server.")
            Exit Sub
        End If

        ' A formatting failure is reported but not fatal, and the cursor and buttons are still
        ' restored below.
        Try
            gridSwitch.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
            gridSwitch.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSwitch.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
            ' ObjectID is only hidden, not removed, so ReturnSelectedSwitch can still read it from
            ' the active row.
            gridSwitch.DisplayLayout.Bands(0).Columns("ObjectID").Hidden = True
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" + ex.Message)
        End Try
        Me.Cursor = Cursors.Default
        buttonCancel.Enabled = True
        buttonOK.Enabled = True
    End Sub


    ''' <summary>
    ''' Each time the form is shown the list reloads and the result resets to cancelled; only
    ''' ReturnSelectedSwitch sets bCancelHit to False. Not on Activated: closing a message box
    ''' reactivates the form, which would reload and show the box again.
    ''' </summary>
    Private Sub frmSearchForSwitch_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged also fires on Hide, and returning here keeps hiding from triggering a
        ' reload.
        If Not Me.Visible Then Exit Sub
        LoadSwitchInfo()
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
        Me.Hide()
    End Sub

    Private Sub ReturnSelectedSwitch()
        If gridSwitch.Rows.Count < 1 Then
            MsgBox("You must select a switch first")
            Exit Sub
        End If
        ' Rows can exist while no row is active, so this guards the cell reads below.
        If gridSwitch.ActiveRow Is Nothing OrElse gridSwitch.ActiveRow.Index < 0 Then
            MsgBox("You must select a switch first")
            Exit Sub
        End If
        strDisplayName = gridSwitch.ActiveRow.Cells("DisplayName").Value.ToString()
        strObjectID = gridSwitch.ActiveRow.Cells("ObjectID").Value.ToString()
        bCancelHit = False
        ' Hide rather than Close keeps this instance and its result fields available to the
        ' caller.
        Me.Hide()
    End Sub

    Private Sub gridSwitch_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridSwitch.DoubleClickRow
        ReturnSelectedSwitch()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ReturnSelectedSwitch()
    End Sub

End Class
