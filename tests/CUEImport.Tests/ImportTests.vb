''' <summary>Page 4 creates the selected users on the server with their recorded names.</summary>
Public Class ImportTests

    ''' <summary>
    ''' Each run creates a user the server has not seen yet, because the alias carries the time to
    ''' the millisecond. At 14:03:05.123 the alias is "bnew140305123" and the extension is
    ''' "7140305".
    ''' </summary>
    <Fact>
    Public Sub Go_CreatesTheUserAndUploadsItsRecordedName()
        Run(Sub()
                OpenBackup()
                Dim strAlias As String = "bnew" & DateTime.Now.ToString("HHmmssfff")
                Dim strExtension As String = "7" & DateTime.Now.ToString("HHmmss")
                SelectOnly("bnew")
                Row("bnew").Cells("NewAlias").Value = strAlias
                Row("bnew").Cells("NewDTMFAccessID").Value = strExtension
                ' Next on page 2 is expected to bring up the execute page, which the Visible
                ' assertion checks.
                Forms.Page2_SelectUsers.buttonNext.PerformClick()
                Dim oPage = Forms.Page4_Execute
                Assert.True(oPage.Visible)

                ' PerformClick does nothing on a disabled button, so GO is enabled first.
                oPage.buttonGO.Enabled = True
                oPage.buttonGO.PerformClick()
                Assert.Equal("Import complete.  0 error(s) and 0 warnings encountered.  View log file now?", LastMessage())
                Assert.Contains("    User Created: ", oPage.textProgress.Text)
                Assert.Contains("    Voice name attribute set", oPage.textProgress.Text)
                ' The display name is not edited here, so "Bob New" comes from the backup.
                ' Matching on both the new alias and the new extension shows that the created row
                ' took the edited values.
                Assert.Equal("Bob New", CStr(Query("SELECT DisplayName FROM vw_Subscriber WHERE Alias=? AND DTMFAccessID=?", strAlias, strExtension)))
                ' The user's VoiceName is the FileName key of the stored stream, whose bytes must
                ' equal voice.wav exactly.
                Dim strVoiceName As String = CStr(Query("SELECT VoiceName FROM vw_User WHERE Alias=?", strAlias))
                Dim oStored = CType(Query("SELECT Data FROM tbl_StreamFile WHERE FileName=?", strVoiceName), Byte())
                Assert.Equal(File.ReadAllBytes(DataFile("voice.wav")), oStored)
                Assert.Contains("Connection version=" & UnityVer.sVersion, File.ReadAllText(strCurrentLogFileName))

                ' The same user again is refused by the server, and Yes shows the log.
                Dim iStart As Integer = ViewerLog().Length
                ' The Yes answer is queued before the click because the closing message box asks
                ' during the click.
                Answers.Enqueue(DialogResult.Yes)
                oPage.buttonGO.Enabled = True
                oPage.buttonGO.PerformClick()
                ' The refused call is logged once where it runs and once as the failed create.
                Assert.Contains("(error) StoredProc returned error on execute: ", oPage.textProgress.Text)
                Assert.Contains("(error) User create failed in AddUsers on Page4_Execute:", oPage.textProgress.Text)
                ' The two errors are the two logged lines checked just above.
                Assert.StartsWith("Import complete.  2 error(s)", LastMessage())
                ' The viewer is started without waiting for it. Only the log text added after
                ' iStart is compared, once it appears.
                WaitFor(Function() ViewerLog().Length > iStart)
                Assert.Equal("notepad.exe " & strCurrentLogFileName, ViewerLog().Substring(iStart).Trim())
                oPage.buttonPrevious.PerformClick()
            End Sub)
    End Sub
End Class
