Imports System.Net
Imports System.Net.Sockets

''' <summary>The login form, its saved servers and its Cancel button.</summary>
Public Class LoginTests

    <Fact>
    Public Sub LogIn_RefusesEachMissingFieldThenConnectsAndSavesTheLogin()
        Run(Sub()
                ' Each case holds server, port, user name, password and the expected refusal. Only
                ' one field per case is blank or bad; "15x" is a port that is not a number.
                Dim oCases = {({"", Port, User, Password, "You must provide a server name"}),
                              ({Host, "", User, Password, "You must provide a port number"}),
                              ({Host, "15x", User, Password, "The port must be a number"}),
                              ({Host, Port, "", Password, "You must provide a user name"}),
                              ({Host, Port, User, "", "You must provide a password"})}
                For Each c In oCases
                    FillLogin(c(0), c(1), c(2), c(3))
                    Forms.frmRemoteLogin.buttonOK.PerformClick()
                    Assert.Equal(c(4), LastMessage())
                    ' OK stays enabled after each refusal, so the next case can click it again.
                    Assert.True(Forms.frmRemoteLogin.buttonOK.Enabled)
                Next
                LogIn()
                Assert.Equal(ConnectionState.Open, Forms.frmRemoteLogin.OdbcConnection1.State)
                Assert.False(Forms.frmRemoteLogin.Visible)
                Dim strUser As String = "", strPassword As String = "", lPort As Long
                ' GetServerLoginInfo returns True and fills its ByRef arguments only if the login
                ' just made was saved for Host.
                Assert.True(GetServerLoginInfo(Host, strUser, lPort, strPassword))
                Assert.Equal(Password, strPassword)
                ' The port is saved as a Long, so the Port string is converted before comparing.
                Assert.Equal(CLng(Port), lPort)
            End Sub)
    End Sub

    <Fact>
    Public Sub FailedLogin_AddsTheHintForTheServersErrorCode()
        Run(Sub()
                ' Nothing listens on port 1 of this machine: the server is not reachable.
                FillLogin(Host, "1", User, Password)
                Forms.frmRemoteLogin.buttonOK.PerformClick()
                ' The connection attempt ends with OK enabled again, so the message is read only
                ' after that.
                WaitFor(Function() Forms.frmRemoteLogin.buttonOK.Enabled)
                Assert.StartsWith("Connection To Remote Server Failed: ", LastMessage())
                ' The hint is chosen by the server's error code: -908 for a port with no listener.
                Assert.Contains("System error -908 usually means", LastMessage())

                FillLogin(Host, Port, User, "wrong")
                Forms.frmRemoteLogin.buttonOK.PerformClick()
                WaitFor(Function() Forms.frmRemoteLogin.buttonOK.Enabled)
                Assert.Contains("System error -27001 usually means", LastMessage())
                Assert.DoesNotContain("-908", LastMessage())
                Assert.NotEqual(ConnectionState.Open, Forms.frmRemoteLogin.OdbcConnection1.State)
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedServers_ListMostRecentFirstAndFillTheFields()
        Run(Sub()
                LogIn()
                ' GUID names cannot match servers saved by earlier runs, so only these two entries
                ' are compared.
                Dim strOld As String = "old-" & Guid.NewGuid().ToString("N")
                Dim strNew As String = "new-" & Guid.NewGuid().ToString("N")
                AddServerLoginInfo(strOld, "olduser", 1111, "old secret")
                ' The pause puts more than a second between the two saves, so the newer one is
                ' clearly the most recent.
                Threading.Thread.Sleep(1100)
                AddServerLoginInfo(strNew, "newuser", 2222, "new secret")

                Dim oList As New ComboBox
                ' The filler lists the newest save first and selects it, which the next three
                ' assertions check.
                FillInDropDownServerList(oList)
                Dim oNames = oList.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()
                Assert.Equal(strNew, oNames(0))
                Assert.True(oNames.IndexOf(strNew) < oNames.IndexOf(strOld))
                Assert.Equal(0, oList.SelectedIndex)

                With Forms.frmRemoteLogin
                    .txtServerName.Items.Clear()
                    .txtServerName.Items.AddRange(oNames.ToArray())
                    ' Selecting the older name in the login form fills port, user and password
                    ' from its saved entry.
                    .txtServerName.SelectedIndex = oNames.IndexOf(strOld)
                    Assert.Equal("1111", .txtPort.Text)
                    Assert.Equal("olduser", .txtUserName.Text)
                    Assert.Equal("old secret", .txtPassword.Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelWhileConnecting_AsksAndNoKeepsTheForm()
        ' A listener that accepts and never answers keeps the connection attempt running.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint below.
        oListener.Start()
        Dim oHeld As New List(Of TcpClient)
        ' The accepted client is kept so that its socket stays open without an answer. The lock is
        ' needed because the callback runs on another thread.
        oListener.BeginAcceptTcpClient(Sub(r)
                                           SyncLock oHeld
                                               oHeld.Add(oListener.EndAcceptTcpClient(r))
                                           End SyncLock
                                       End Sub, Nothing)
        Try
            Run(Sub()
                    FillLogin(Host, CType(oListener.LocalEndpoint, IPEndPoint).Port.ToString, User, Password)
                    Forms.frmRemoteLogin.buttonOK.PerformClick()
                    ' No is queued before Cancel because the confirmation is asked during the
                    ' click.
                    Answers.Enqueue(DialogResult.No)
                    Forms.frmRemoteLogin.buttonCancel.PerformClick()
                    Assert.Equal("Are you sure you want to abort the login?", LastMessage())
                    Assert.True(Forms.frmRemoteLogin.Visible)
                    ' OK still disabled shows the connection attempt is still running after the
                    ' refusal.
                    Assert.False(Forms.frmRemoteLogin.buttonOK.Enabled)
                    SyncLock oHeld
                        ' Closing the held socket and stopping the listener end the attempt, so OK
                        ' comes back. WaitFor is given 60 here instead of its default.
                        For Each c In oHeld : c.Close() : Next
                    End SyncLock
                    oListener.Stop()
                    WaitFor(Function() Forms.frmRemoteLogin.buttonOK.Enabled, 60)
                End Sub)
        Finally
            oListener.Stop()
        End Try
    End Sub
End Class
