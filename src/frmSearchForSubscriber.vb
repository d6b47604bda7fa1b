' Lets the user search a subscriber view over ODBC and pick one row, passing that row's fields
' back to the caller through public fields. Activated clears any previous result and marks the
' dialog as cancelled. buttonFind_Click builds a filtered query, fills the grid and formats its
' columns. OK or a row double-click copies the active row into the public fields, clears the
' cancel flag and hides the form. Because the form is hidden rather than closed, the caller reads
' the fields from the same instance afterwards.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.Odbc


Public Class frmSearchForSubscriber
    ''' <summary>
    ''' Filled only by ReturnSelectedSubscriber from the active grid row, and reset to Nothing on
    ''' activation and on Cancel; the caller should check bCancelHit before using them.
    ''' </summary>
    Public strObjectID As String
    Public strCallHandlerObjectID As String
    Public strDisplayName As String
    Public strAlias As String
    Public strDTMFAccessID As String

    ''' <summary>
    ''' Activated sets this to True every time, so it ends up False only after a row is actually
    ''' chosen.
    ''' </summary>
    Public bCancelHit As Boolean = False

    Private Sub buttonFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonFind.Click
        Dim command As New OdbcCommand
        Dim sSQL As String
        Dim adapter As OdbcDataAdapter
        Dim ds As DataSet


        sSQL = "SELECT Alias, FirstName, LastName, DTMFAccessID, DisplayName, ObjectID, CallHandlerObjectID" & _
        " FROM vw_Subscriber"

        ' Whitespace-only input trims to length 0, so no WHERE clause is added and the whole view
        ' is returned.
        If Len(Trim(textSearchString.Text)) > 0 Then
            ' Combo text is compared in upper case, so the item texts must match these Case labels
            ' apart from letter case; any other text stops before the query runs.
            Select Case UCase(comboSearchBy.Text)
                Case "ALIAS"
                    ' fn_tolower lowercases the column so it compares against the lowercased
                    ' parameter below; the extension column is compared without it.
                    sSQL = sSQL & " WHERE fn_tolower(Alias) LIKE "
                Case "FIRST NAME"
                    sSQL = sSQL & " WHERE fn_tolower(FirstName) LIKE "
                Case "LAST NAME"
                    sSQL = sSQL & " WHERE fn_tolower(LastName) LIKE "
                Case "DISPLAY NAME"
                    sSQL = sSQL & " WHERE fn_tolower(DisplayName) LIKE "
                Case "EXTENSION"
                    sSQL = sSQL & " WHERE DTMFAccessID LIKE "
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
                    MsgBox("Illegal search by criteria in buttonFind_Click")
                    Exit Sub
            End Select
            ' ODBC binds by the position of "?", not by the parameter name, so exactly one
            ' parameter is added to match the single placeholder. Example: input " Smi " becomes
            ' "smi%" for STARTS WITH, "%smi%" for CONTAINS and "smi" for IS EXACTLY.
            Select Case UCase(comboSearchAs.Text)
                Case "STARTS WITH"
                    sSQL = sSQL & "?"
                    command.Parameters.AddWithValue("@SearchString", Trim(LCase(textSearchString.Text)) & "%")
                Case "CONTAINS"
                    sSQL = sSQL & "?"
                    command.Parameters.AddWithValue("@SearchString", "%" & Trim(LCase(textSearchString.Text)) & "%")
                Case "IS EXACTLY"
                    sSQL = sSQL & "?"
                    command.Parameters.AddWithValue("@SearchString", Trim(LCase(textSearchString.Text)))
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
                    MsgBox("Illegal search as criteria in buttonFind_Click")
                    Exit Sub
            End Select
        End If

        ' The buttons stay disabled while the query runs, and every exit path below turns them
        ' back on.
        Cursor = Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonFind.Enabled = False
        buttonOK.Enabled = False
        Try
            ' The connection belongs to the frmRemoteLogin form; this form does not open or close
            ' it here.
            command.Connection = My.Forms.frmRemoteLogin.OdbcConnection1
            command.CommandType = CommandType.Text
            command.CommandText = sSQL
            adapter = New OdbcDataAdapter(command)
            ds = New DataSet
            adapter.Fill(ds)
            gridSubscribers.DataSource = ds
        Catch ex As Exception
            Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            MsgBox("Error in find routine in buttonFind_click :" & ex.Message)
            Exit Sub
        End Try
        ' With no matches, column formatting is skipped and only the cursor and buttons are
        ' restored.
        If gridSubscribers.Rows.Count < 1 Then
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' These column keys must match the names in the SELECT list; renaming a selected column
        ' means changing them here too.
        Try
            With gridSubscribers
                With .DisplayLayout.Bands(0)
                    With .Columns("Alias")
                        .Header.Caption = "Alias"
                        .Header.Appearance.FontData.Bold = DefaultableBoolean.True
                        .PerformAutoResize()
                    End With
                    With .Columns("FirstName")
                        .Header.Caption = "First Name"
                        .Header.Appearance.FontData.Bold = DefaultableBoolean.True
                        .PerformAutoResize()
                    End With
                    With .Columns("LastName")
                        .Header.Caption = "Last Name"
                        .Header.Appearance.FontData.Bold = DefaultableBoolean.True
                        .PerformAutoResize()
                    End With
                    With .Columns("DisplayName")
                        .Header.Caption = "Display Name"
                        .Header.Appearance.FontData.Bold = DefaultableBoolean.True
                        .PerformAutoResize()
                    End With
                    With .Columns("DTMFAccessID")
                        .Header.Caption = "Extension"
                        .Header.Appearance.FontData.Bold = DefaultableBoolean.True
                        .PerformAutoResize()
                    End With
                    ' The ID columns stay in each row so ReturnSelectedSubscriber can read them,
                    ' but they are not shown.
                    .Columns("ObjectID").Hidden = True
                    .Columns("CallHandlerObjectID").Hidden = True
                    .SortedColumns.Clear()
                    ' Sorts by alias in ascending order, without grouping.
                    .SortedColumns.Add(.Columns("Alias"), False, False)
                End With
            End With
        Catch ex As Exception
            ' A formatting failure leaves the data bound and falls through to the restore steps
            ' below.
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
    ''' Runs on each activation so that a reused hidden instance starts empty, and any close other
    ''' than OK or a double-click counts as a cancel.
    ''' </summary>
    Private Sub frmSearchForSubscriber_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
        textSearchString.Text = ""
        textSearchString.Focus()
        strAlias = Nothing
        strDisplayName = Nothing
        strObjectID = Nothing
        strCallHandlerObjectID = Nothing
        strDTMFAccessID = Nothing
        bCancelHit = True
    End Sub

    Private Sub frmSearchForSubscriber_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Defaults each combo to its first item, which must be one of the Case labels in
        ' buttonFind_Click.
        comboSearchAs.SelectedIndex = 0
        comboSearchBy.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Clears the results exactly as Activated does, then hides the form so the caller can read the
    ''' empty fields and the cancel flag.
    ''' </summary>
    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancel.Click
        strAlias = Nothing
        strDisplayName = Nothing
        strObjectID = Nothing
        strCallHandlerObjectID = Nothing
        strDTMFAccessID = Nothing
        bCancelHit = True
        Me.Hide()
    End Sub

    Private Sub ReturnSelectedSubscriber()
        If gridSubscribers.Rows.Count < 1 Then
            MsgBox("You must select a subscriber first")
            Exit Sub
        End If
        ' A grid can have rows but no active row, so both checks are needed before reading cells.
        If gridSubscribers.ActiveRow Is Nothing OrElse gridSubscribers.ActiveRow.Index < 0 Then
            MsgBox("You must select a subscriber first")
            Exit Sub
        End If
        ' A null database value becomes an empty string through DBNull.ToString.
        strAlias = gridSubscribers.ActiveRow.Cells("Alias").Value.ToString
        strDisplayName = gridSubscribers.ActiveRow.Cells("DisplayName").Value.ToString
        strObjectID = gridSubscribers.ActiveRow.Cells("ObjectID").Value.ToString
        strDTMFAccessID = gridSubscribers.ActiveRow.Cells("DTMFAccessID").Value.ToString
        strCallHandlerObjectID = gridSubscribers.ActiveRow.Cells("CallHandlerObjectID").Value.ToString
        bCancelHit = False
        Me.Hide()
    End Sub

    Private Sub gridSubscribers_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridSubscribers.DoubleClickRow
        ' A double-click on a row acts the same as pressing OK.
        ReturnSelectedSubscriber()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonOK.Click
        ReturnSelectedSubscriber()
    End Sub

End Class
