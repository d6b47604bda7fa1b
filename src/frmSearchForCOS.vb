' Searches the vw_cos view for class-of-service rows whose display name matches the typed text,
' over the ODBC connection held by frmRemoteLogin. The matches are shown in an UltraGrid, and the
' chosen row is handed back through the public fields. Activated clears those fields and sets
' bCancelHit to True, so a caller sees a cancel unless OK or a row double-click gets through
' ReturnSelectedCOS. The form hides instead of closing, so the same instance can be shown again.
Imports System.Data.Odbc
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
Imports Infragistics.Win

Public Class frmSearchForCOS

    Public strObjectID As String 'objectid
    Public strDisplayName As String
    ''' <summary>
    ''' Callers should check this flag before reading strObjectID and strDisplayName, which stay
    ''' Nothing on cancel.
    ''' </summary>
    Public bCancelHit As Boolean = False

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub buttonFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonFind.Click
        'Purpose: gets the list of cos that meet user's criteria and displays them to the user
        Dim dbCommand As OdbcCommand
        dbCommand = New OdbcCommand
        Dim CmdText As String
        Dim SearchText As String
        ' Both sides are lowercased (fn_tolower on the column, LCase on the input), so the match
        ' ignores case. ODBC binds the single ? by position, so the parameter name used below
        ' plays no part in the match.
        CmdText = "SELECT DisplayName, ObjectID FROM vw_cos WHERE fn_tolower(DisplayName) LIKE ?"

        ' For input " Voice ", Starts With gives "voice%", Contains gives "%voice%", and Is
        ' Exactly gives "voice". Case Else is reached only if the combo text is none of these
        ' three.
        Select Case UCase(comboSearchAs.Text)
            Case "STARTS WITH"
                SearchText = Trim(LCase(textSearchString.Text)) & "%"
            Case "CONTAINS"
                SearchText = "%" & Trim(LCase(textSearchString.Text)) & "%"
            Case "IS EXACTLY"
                SearchText = Trim(LCase(textSearchString.Text))
            Case Else
                If Debugger.IsAttached Then Debugger.Break()
                MsgBox("Illegal search as criteria in buttonFind_Click")
                Exit Sub
        End Select

        ' All buttons are disabled while the query runs, and every exit path below restores the
        ' cursor and re-enables them.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonFind.Enabled = False
        buttonOK.Enabled = False

        Try
            dbCommand.Connection = frmRemoteLogin.OdbcConnection1
            dbCommand.CommandType = CommandType.Text
            dbCommand.CommandText = CmdText
            dbCommand.Parameters.AddWithValue("DisplayName", SearchText)
            Dim dbDataadapter As OdbcDataAdapter
            dbDataadapter = New OdbcDataAdapter(dbCommand)
            Dim dbDataSet As DataSet
            dbDataSet = New DataSet()
            dbDataadapter.Fill(dbDataSet)
            ' Binding a new DataSet replaces the previous search results in the grid.
            gridCOS.DataSource = dbDataSet
        Catch ex As Exception
            Cursor = System.Windows.Forms.Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error in find routine in buttonFind_click :" & ex.Message)
            Exit Sub
        End Try

        ' With no matches, the grid is left empty and column formatting is skipped.
        If gridCOS.Rows.Count < 1 Then
            Cursor = System.Windows.Forms.Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Exit Sub
        Else
            Try
                gridCOS.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
                gridCOS.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = DefaultableBoolean.True
                gridCOS.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
                gridCOS.DisplayLayout.Bands(0).Columns("ObjectID").Hidden = True

                ' clear out sort columns
                gridCOS.DisplayLayout.Bands(0).SortedColumns.Clear()

                'add a sorted column
                gridCOS.DisplayLayout.Bands(0).SortedColumns.Add(gridCOS.DisplayLayout.Bands(0).Columns("DisplayName"), False, False)
            Catch ex As Exception
                ' A formatting failure still leaves the results shown, and the buttons are
                ' re-enabled after the If block.
                Cursor = System.Windows.Forms.Cursors.Default
                MsgBox("Error updating grid column formats:" & ex.Message)
            End Try
        End If
        Cursor = System.Windows.Forms.Cursors.Default
        buttonCancel.Enabled = True
        buttonFind.Enabled = True
        buttonOK.Enabled = True
    End Sub


    ''' <summary>
    ''' Activated runs every time the form regains focus, not only on first show, so returning to it
    ''' clears the search text and any earlier result.
    ''' </summary>
    Private Sub frmSearchForCOS_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        textSearchString.Text = ""
        textSearchString.Focus()
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
    End Sub

    Private Sub frmSearchForCOS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first combo entry becomes the default search mode.
        comboSearchAs.SelectedIndex = 0
    End Sub


    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        strDisplayName = Nothing
        strObjectID = Nothing
        bCancelHit = True
        Me.Hide()
    End Sub

    Private Sub ReturnSelectedCOS()
        If gridCOS.Rows.Count < 1 Then
            MsgBox("You must select a class of service first")
            Exit Sub
        End If

        ' Rows can exist with no active row, so both checks are needed before reading cells.
        If gridCOS.ActiveRow Is Nothing OrElse gridCOS.ActiveRow.Index < 0 Then
            MsgBox("You must select a class of service first")
            Exit Sub
        End If
        strDisplayName = gridCOS.ActiveRow.Cells("DisplayName").Value.ToString
        ' ObjectID is hidden in the grid, but its cell is still present on the row and can be read
        ' by key.
        strObjectID = gridCOS.ActiveRow.Cells("ObjectID").Value.ToString
        bCancelHit = False
        Me.Hide()
    End Sub

    Private Sub gridCOS_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridCOS.DoubleClickRow
        ReturnSelectedCOS()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ' user hit the ok button or double clicked, take row user selected and return the necessary info

        ReturnSelectedCOS()
    End Sub

End Class
