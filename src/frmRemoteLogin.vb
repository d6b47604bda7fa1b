' Collects a server, port, user name and password, and opens an ODBC connection on a background
' worker so the form stays responsive. OK_Click checks the fields, builds the connection string
' and starts the worker with a snapshot of the fields. DoWork opens the shared OdbcConnection1 and
' passes that snapshot through, or throws an exception with a clearer message. RunWorkerCompleted
' runs back on the UI thread: it either shows the error and re-enables OK, or saves the login and
' switches to the main form.
Imports System.Data.Odbc
Imports System.ComponentModel

Public Class frmRemoteLogin

    ''' <summary>
    ''' With no worker created yet, or none busy, this goes straight to myFinalExit(False); during a
    ''' running login it asks first, and answering No leaves the attempt running.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        If (backgroundWorker1 Is Nothing) Then
            myFinalExit(False)
        End If
        If (backgroundWorker1.IsBusy AndAlso _
            MsgBox("Are you sure you want to abort the login?", MsgBoxStyle.YesNo, "Cancel login") = MsgBoxResult.No) Then
            Return
        End If
        myFinalExit(False)
    End Sub

    ''' <summary>
    ''' A new worker is created on each OK click, so this stays Nothing until the first attempt.
    ''' </summary>
    Private WithEvents backgroundWorker1 As BackgroundWorker

    Private Sub backgroundWorker1_DoWork( _
    ByVal sender As Object, _
    ByVal e As DoWorkEventArgs) _
    Handles backgroundWorker1.DoWork

        ' This event handler is where the time-consuming work is done.
        Dim errmsg As String = "" 'msg to display if open fails
        Try
            ' Open blocks until the server answers or fails, which is why it runs off the UI
            ' thread.
            OdbcConnection1.Open() 'Open the data connection
            e.Result = e.Argument 'the login fields as they were when OK was clicked
        Catch excep As OdbcException 'Connection failed, report error to the user
            errmsg = "Connection To Remote Server Failed: " & _
            excep.Message & vbCrLf & _
            "Review the help file for details on configuring the server for remote database connections."
            ' Only the first error in the collection is checked; a NativeError of -908 or -27001
            ' adds a hint to the message, and any other code keeps just the base text.
            If (excep.Errors.Item(0).NativeError = -908) Then
                errmsg &= vbCrLf & vbCrLf & "System error -908 usually means either the server is not found or that the ODBC Proxy service on that server is not responding.  This can often be either a DNS issue or a situation where the ODBC proxy has been shut down for whatever reason."
            ElseIf (excep.Errors.Item(0).NativeError = -27001) Then
                errmsg &= vbCrLf & vbCrLf & "System error -27001 usually means either the user name or password provided do not correspond to a user with remote administration rights on the target Connection server or that user's password settings has the 'User Must Change at Next Sign-In' value set or the account has been locked which will cause authentication for remote admin purposes to fail."
            End If
            ' Rethrowing hands the message to RunWorkerCompleted through e.Error, where it is
            ' shown on the UI thread.
            Throw New Exception(errmsg)
        End Try

    End Sub

    Private Sub backgroundWorker1_RunWorkerCompleted( _
    ByVal sender As Object, _
    ByVal e As RunWorkerCompletedEventArgs) _
    Handles backgroundWorker1.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
            buttonOK.Enabled = True
        ElseIf e.Cancelled Then
            End
        ElseIf (OdbcConnection1.State = ConnectionState.Open) Then 'If the connection is OK then close this form and show the main form
            ' The fields used to connect are saved, not any edited meanwhile. The port text already
            ' passed the IsNumeric check in OK_Click before the worker started.
            Dim strUsed() As String = CType(e.Result, String())
            AddServerLoginInfo(strUsed(0), strUsed(1), CInt(strUsed(2)), strUsed(3))
            Page1_MainForm.Show()
            Me.Hide()
        Else
            ' Open returned without an exception but the state is not Open, so OK is re-enabled to
            ' allow a retry.
            buttonOK.Enabled = True
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        If (Len(txtServerName.Text) = 0) Then
            txtServerName.Focus()
            MsgBox("You must provide a server name")
            Return
        End If

        If (Len(txtPort.Text) = 0) Then
            txtPort.Focus()
            MsgBox("You must provide a port number")
            Return
        End If

        If (IsNumeric(txtPort.Text) = False) Then
            txtPort.Focus()
            MsgBox("The port must be a number")
            Return
        End If

        If (Len(txtUserName.Text) = 0) Then
            txtUserName.Focus()
            MsgBox("You must provide a user name")
            Return
        End If

        If (Len(txtPassword.Text) = 0) Then
            txtPassword.Focus()
            MsgBox("You must provide a password")
            Return
        End If

        ' Only Host, Service, UID and PWD come from the form; the checks above ensure each is
        ' non-empty and that the port is numeric.
        OdbcConnection1.ConnectionString = "Driver=IBM INFORMIX ODBC DRIVER;Host=" & txtServerName.Text & ";Server=ciscounity;Service=" & txtPort.Text & ";Protocol=onsoctcp;Database=UnityDirDb;UID=" & txtUserName.Text & ";PWD=" & txtPassword.Text & ";DB_LOCALE=en_us.utf8;CLIENT_LOCALE=en_us.utf8"

        ' Disabling OK stops a second worker from starting; the error path and the not-open path
        ' both re-enable it.
        buttonOK.Enabled = False
        backgroundWorker1 = New BackgroundWorker()
        backgroundWorker1.WorkerSupportsCancellation = True
        ' The array order here (server, user, port, password) is the order read back from e.Result
        ' when the login is saved.
        backgroundWorker1.RunWorkerAsync(New String() {txtServerName.Text, txtUserName.Text, txtPort.Text, txtPassword.Text})

    End Sub

    Private Sub RemoteLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The stored server list is loaded only when the local database opens; focus then goes to
        ' the first empty field.
        If OpenDatabase() Then
            FillInDropDownServerList(txtServerName)
        End If
        If (Len(txtServerName.Text) = 0) Then
            txtServerName.Focus()
        ElseIf (Len(txtUserName.Text) = 0) Then
            txtUserName.Focus()
        ElseIf (Len(txtPassword.Text) = 0) Then
            txtPassword.Focus()
        End If
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        OpenHelpFile()
    End Sub

    Private Sub txtServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.SelectedIndexChanged
        Dim newPort As Long
        Dim newPassword As String = ""
        Dim newUserName As String = ""

        ' Fields are overwritten only when stored info exists for the chosen server; otherwise
        ' what was typed stays.
        If (GetServerLoginInfo(txtServerName.Text, newUserName, newPort, newPassword) = True) Then
            txtPassword.Text = newPassword
            txtPort.Text = newPort.ToString
            txtUserName.Text = newUserName
        End If
    End Sub
End Class
