Imports System.Data.Odbc

''' <summary>
''' Steps the tests share: logging in through the login form to the stand-in server, opening a
''' backup on the main form, and reading the server's state over the program's own connection.
''' </summary>
Public Module Session
    Public Const Host As String = "127.0.0.1"
    Public Const Port As String = "15432"
    Public Const User As String = "cueadmin"
    Public Const Password As String = "cueadmin"

    Friend Function Forms() As MyProject.MyForms
        Return MyProject.Forms
    End Function

    Public Function DataFile(ByVal strName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", strName)
    End Function

    Public Sub FillLogin(ByVal strHost As String, ByVal strPort As String, ByVal strUser As String, ByVal strPassword As String)
        With Forms.frmRemoteLogin
            .Show()
            ' A successful login leaves OK disabled, as the form is not shown again in the program.
            .buttonOK.Enabled = True
            If .OdbcConnection1.State = ConnectionState.Open Then .OdbcConnection1.Close()
            .txtServerName.Text = strHost
            .txtPort.Text = strPort
            .txtUserName.Text = strUser
            .txtPassword.Text = strPassword
        End With
    End Sub

    ''' <summary>Logs in with the stand-in's account unless the connection is already open.</summary>
    Public Sub LogIn()
        If Forms.frmRemoteLogin.OdbcConnection1.State = ConnectionState.Open Then Exit Sub
        FillLogin(Host, Port, User, Password)
        Forms.frmRemoteLogin.buttonOK.PerformClick()
        WaitFor(Function() Forms.frmRemoteLogin.buttonOK.Enabled OrElse Not Forms.frmRemoteLogin.Visible)
        Assert.True(Forms.Page1_MainForm.Visible, "login failed: " & LastMessage())
    End Sub

    ''' <summary>Shows the main form alone, as the wizard does; a hidden form's buttons do not click.</summary>
    Public Sub ToMainForm()
        LogIn()
        Forms.Page2_SelectUsers.Hide()
        Forms.Page4_Execute.Hide()
        Forms.Page1_MainForm.Show()
    End Sub

    ''' <summary>Picks a backup with the main form's browse button, then goes on to page 2.</summary>
    Public Sub OpenBackup(Optional ByVal strName As String = "backup.ldif", Optional ByVal bToPage2 As Boolean = True)
        ToMainForm()
        NextFile = DataFile(strName)
        Forms.Page1_MainForm.buttonOpenBackupFile.PerformClick()
        If bToPage2 Then Forms.Page1_MainForm.buttonNext.PerformClick()
    End Sub

    Public Function Row(ByVal strAlias As String) As Infragistics.Win.UltraWinGrid.UltraGridRow
        For Each oRow As Infragistics.Win.UltraWinGrid.UltraGridRow In Forms.Page2_SelectUsers.gridSubscribers.Rows
            If oRow.Cells("Alias").Text = strAlias Then Return oRow
        Next
        Return Nothing
    End Function

    Public Sub SelectOnly(ByVal ParamArray strAliases() As String)
        For Each oRow As Infragistics.Win.UltraWinGrid.UltraGridRow In Forms.Page2_SelectUsers.gridSubscribers.Rows
            oRow.Cells("Selected").Value = strAliases.Contains(oRow.Cells("Alias").Text)
        Next
    End Sub

    ''' <summary>The first column of the first row, over the program's connection.</summary>
    Public Function Query(ByVal strSQL As String, ByVal ParamArray oValues() As Object) As Object
        Using oCommand As New OdbcCommand(strSQL, Forms.frmRemoteLogin.OdbcConnection1)
            For Each oValue As Object In oValues
                oCommand.Parameters.AddWithValue("p", oValue)
            Next
            Return oCommand.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Lines the host-program stand-ins of tests/host wrote (notepad.exe, explorer.exe).</summary>
    Public Function ViewerLog() As String
        Dim strLog As String = Path.Combine(Path.GetTempPath(), "cueimport-viewer.log")
        If Not File.Exists(strLog) Then Return ""
        Return File.ReadAllText(strLog)
    End Function
End Module
