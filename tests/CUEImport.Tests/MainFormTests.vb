Imports System.Net

''' <summary>The main form, the wizard's buttons, About and Help.</summary>
Public Class MainFormTests

    <Fact>
    Public Sub MainForm_ReadsVersionLocationAndTemplates()
        Run(Sub()
                LogIn()
                ' The version the program kept after login must equal the one the server's view
                ' reports.
                Assert.Equal(CStr(Query("SELECT Version FROM vw_Version")), UnityVer.sVersion)
                Assert.True(bIsVersionGreaterThanOrEqualTo(2, 1, 0, 0, True))
                Assert.Equal(CStr(Query("SELECT ObjectID FROM vw_LocalVMS")), strLocalLocationObjectID)
                Dim oTemplates = Forms.Page1_MainForm.cmbUserTemplate
                ' The template list has one item per template row, and the first item is selected.
                Assert.Equal(CInt(Query("SELECT COUNT(*) FROM vw_SubscriberTemplate")), oTemplates.Items.Count)
                Assert.Equal(0, oTemplates.SelectedIndex)
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenBackup_CountsUsersAndGroupsAndRemembersTheFolder()
        Run(Sub()
                ' A backup that gives this refusal leaves the path box empty.
                OpenBackup("groups_only.ldif", False)
                Assert.Equal("Invalid CUE backup file - no users or groups found in selected file.", LastMessage())
                Assert.Equal("", Forms.Page1_MainForm.textCUEBackupFilePath.Text)

                OpenBackup(bToPage2:=False)
                With Forms.Page1_MainForm
                    Assert.Equal(DataFile("backup.ldif"), .textCUEBackupFilePath.Text)
                    ' The header counts are 6 users and 1 group, while the page 2 grid is expected
                    ' to hold 4 rows.
                    Assert.Equal("6", .txtUserCount.Text)
                    Assert.Equal("1", .txtGroupCount.Text)
                End With
                ' The backup's folder is stored in the settings as the next starting folder.
                Assert.Equal(Path.GetDirectoryName(DataFile("backup.ldif")), MySettings.Default.LastCUEImportFolder)
                Assert.Equal(4, Forms.Page2_SelectUsers.gridSubscribers.Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub NextWithoutFile_IsRefused()
        Run(Sub()
                ToMainForm()
                Forms.Page1_MainForm.textCUEBackupFilePath.Text = ""
                Forms.Page1_MainForm.buttonNext.PerformClick()
                Assert.Equal("You must first select a CUE backup file before proceeding.", LastMessage())
                Assert.True(Forms.Page1_MainForm.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Navigation_KeepsPositionAndSizeAndExitAsksFirst()
        Run(Sub()
                OpenBackup(bToPage2:=False)
                Dim oMain = Forms.Page1_MainForm, oPage2 = Forms.Page2_SelectUsers
                oMain.Show()
                ' Page 2 must open with exactly these bounds, and page 1 must come back with page
                ' 2's later bounds.
                oMain.SetBounds(40, 30, 780, 520)
                oMain.buttonNext.PerformClick()
                Assert.True(oPage2.Visible)
                Assert.False(oMain.Visible)
                Assert.Equal(New Rectangle(40, 30, 780, 520), oPage2.Bounds)

                oPage2.SetBounds(60, 50, 800, 540)
                oPage2.buttonPrevious.PerformClick()
                Assert.True(oMain.Visible)
                Assert.False(oPage2.Visible)
                Assert.Equal(New Rectangle(60, 50, 800, 540), oMain.Bounds)

                oMain.buttonNext.PerformClick()
                oPage2.buttonExit.PerformClick()
                ' Page 2 is still visible after the question, so the exit did not go ahead.
                Assert.Equal("Are you sure you want to exit?", LastMessage())
                Assert.True(oPage2.Visible)
                ' Going back leaves the wizard on page 1.
                oPage2.buttonPrevious.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub AboutBox_ShowsTheAssemblysDetails()
        Run(Sub()
                ToMainForm()
                Dim strSeen As String = ""
                ' The hook receives the dialog while it is shown. It reads the labels, then clicks
                ' OK so the modal call returns.
                OnDialog = Sub(f)
                               Dim a = DirectCast(f, AboutBox)
                               strSeen = String.Join("|", a.Text, a.LabelProductName.Text, a.LabelVersion.Text, a.LabelCopyright.Text, a.LabelCompanyName.Text)
                               a.OKButton.PerformClick()
                           End Sub
                Forms.Page1_MainForm.buttonAbout.PerformClick()
                Assert.Equal("About CUE Import|CUE Import|Version 1.0.0.0|Copyright © CUEImport developers|CUEImport developers", strSeen)
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCheck_ComparesThePagesNewestVersion()
        ' The version page is served on loopback; the run's proxy setting points the program's
        ' request for it there, as the README's start command does.
        Dim oListener As New HttpListener
        ' Random.Next excludes its upper bound, so the port is between 20000 and 39999.
        Dim iPort As Integer = New Random().Next(20000, 40000)
        ' The "*" host accepts requests for any host name. Requests sent through the loopback
        ' proxy name the version page's own host.
        oListener.Prefixes.Add("http://*:" & iPort & "/")
        oListener.Start()
        Dim strPage As String = ""
        ' Every request gets the current strPage. Errors are ignored, so the loop ends quietly
        ' once Stop clears IsListening.
        Dim oServe As Action = Sub()
                                   While oListener.IsListening
                                       Try
                                           Dim c = oListener.GetContext()
                                           Dim b = Text.Encoding.UTF8.GetBytes(strPage)
                                           c.Response.OutputStream.Write(b, 0, b.Length)
                                           c.Response.Close()
                                       Catch
                                       End Try
                                   End While
                               End Sub
        Dim oServer = Threading.Tasks.Task.Run(oServe)
        ' The previous proxy is kept so Finally can restore it for later tests.
        Dim oProxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & iPort & "/")
        Try
            Run(Sub()
                    Dim oAbout As New AboutBox
                    ' OnClick is protected, so reflection raises the label's Click directly.
                    Dim oClick = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    strPage = "<p>Version 1.0.0.0 (2009)</p><p>Version 1.2.3.4 (2010)</p>"
                    oClick.Invoke(oAbout.lblCheckForUpdatedVersion, {EventArgs.Empty})
                    Assert.StartsWith("A newer version (1.2.3.4) is available", LastMessage())
                    strPage = "<p>Version 0.9.0.0</p><p>Version 1.0.0.0</p>"
                    oClick.Invoke(oAbout.lblCheckForUpdatedVersion, {EventArgs.Empty})
                    Assert.StartsWith("You have the latest version (1.0.0.0)", LastMessage())
                    ' With the listener stopped, the request fails and the unreadable-page message
                    ' is shown.
                    oListener.Stop()
                    oClick.Invoke(oAbout.lblCheckForUpdatedVersion, {EventArgs.Empty})
                    Assert.StartsWith("Unable to check for an updated version, the version page could not be read", LastMessage())
                End Sub)
        Finally
            WebRequest.DefaultWebProxy = oProxy
            oListener.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Help_OpensTheHelpFileOrReportsItMissing()
        Run(Sub()
                Dim strHelp As String = Path.Combine(MyProject.Application.Info.DirectoryPath, "Help", "CUEImport.htm")
                Dim iStart As Integer = ViewerLog().Length
                Forms.frmRemoteLogin.Show()
                Forms.frmRemoteLogin.buttonHelp.PerformClick()
                ' Explorer is started without waiting for it, so the test waits for the new log
                ' text.
                WaitFor(Function() ViewerLog().Length > iStart)
                ' The expected command joins the install folder and "\Help\CUEImport.htm" with
                ' backslashes.
                Assert.Equal("explorer.exe " & MyProject.Application.Info.DirectoryPath & "\Help\CUEImport.htm", ViewerLog().Substring(iStart).Trim())
                ' Moving the file away makes it missing for the next click. Finally moves it back
                ' and hides the form so later tests find both as before.
                File.Move(strHelp, strHelp & ".away")
                Try
                    Forms.frmRemoteLogin.buttonHelp.PerformClick()
                    Assert.Equal("Help file not found under install directory", LastMessage())
                Finally
                    File.Move(strHelp & ".away", strHelp)
                    Forms.frmRemoteLogin.Hide()
                End Try
            End Sub)
    End Sub
End Class
