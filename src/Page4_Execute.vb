' Final wizard step that creates every selected user from the subscriber grid on Page2_SelectUsers
' and then restores each one's recorded name. buttonGO_Click opens the log, runs AddUsers and
' closes the log. AddUsers creates each user through the shared modDBFunctions command calls,
' using the template chosen on Page1_MainForm, and hands each new ObjectID to
' RestoreUserVoiceName. RestoreUserVoiceName pulls the user's base64 spoken name out of the backup
' file, writes it as a WAV file and passes it to UpdateVoiceNameForUser, which uploads it and
' stores the remote name on the user. Failures are logged with an "(error)" prefix and processing
' carries on with the next statement or row.
Imports Infragistics.Win.UltraWinGrid

Public Class Page4_Execute

    Private Sub Page4_Execute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ReloadData()
    End Sub

    ''' <summary>
    ''' Resets this page for a new visit: Previous returns to Page2_SelectUsers, and Next is
    ''' disabled with no form after it, since this is the last step.
    ''' </summary>
    Private Sub ReloadData()
        ' A failing assignment breaks into an attached debugger and then resumes, so the remaining
        ' resets still run.
        On Error GoTo ErrHandler

        labelTitle.Text = "Import Users"

        formPrev = Page2_SelectUsers
        formNext = Nothing

        buttonNext.Enabled = False
        buttonPrevious.Enabled = True

        textProgress.Text = ""
        ProgressBar1.Value = 0

Exit Sub
ErrHandler:
    If Debugger.IsAttached Then Debugger.Break()
    Resume Next
    End Sub

    ''' <summary>
    ''' StartLogging must come before the first MyLog and StopLogging after AddUsers, so the file
    ''' named by strCurrentLogFileName is complete when Notepad opens it.
    ''' </summary>
    Private Sub buttonGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonGO.Click

        On Error GoTo ErrHandler

        textProgress.Clear()
        StartLogging()
        MyLog("*****************************************", False, True, False, False, False)
        MyLog("CUE Import Utility, version=" & My.Application.Info.Version.ToString, False, True, False, False, False)
        MyLog("Connection version=" & UnityVer.sVersion, False, True, False, False, False)
        MyLog("*****************************************", False, True, False, False, False)
        MyLog("", False, True, False, False, False)
        ' Every problem message written by this form begins with one of these two markers, so
        ' searching the log finds them all.
        MyLog("Search for '(error)' or '(warning)' to look for problems", False, True, True, False, False)
        MyLog("", False, True, False, False, False)

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ' Maximum is the total row count, not the selected count, because AddUsers advances the
        ' bar once per row whether selected or not; with 10 rows and 3 selected the bar still runs
        ' 0 to 10.
        ProgressBar1.Maximum = Page2_SelectUsers.gridSubscribers.Rows.Count

        ' Disabled for the rest of this visit, so a second click cannot start another import; only
        ' the Shown handler enables it again.
        buttonGO.Enabled = False

        AddUsers()

        StopLogging()

        If MsgBox("Import complete.  " & lErrorCount.ToString & " error(s) and " & lWarningCount.ToString & " warnings encountered.  View log file now?", MsgBoxStyle.YesNo, "Import Complete") = MsgBoxResult.Yes Then
            ' The path is wrapped in quotes so a log path containing spaces reaches Notepad as one
            ' argument.
            System.Diagnostics.Process.Start("notepad.exe", """" & strCurrentLogFileName & """")
        End If

        Exit Sub
ErrHandler:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in buttonGO on Page4_Execute:" & Err.Description, True, True, False, False, False)
        ' Resuming after a failing step lets the later steps, such as StopLogging and the summary
        ' box, still run.
        Resume Next

    End Sub

    ''' <summary>
    ''' For each selected row, shows the effective alias and extension in a message box, using the
    ''' same rule as AddUsers: a non-empty New value wins over the original.
    ''' </summary>
    Private Sub ExportToCSVFile()

        On Error GoTo ErrHandler
        Dim row As UltraGridRow
        Dim theAlias As String
        Dim theExtension As String

        For Each row In Page2_SelectUsers.gridSubscribers.Rows
            If row.Cells("selected").Value.Equals(True) Then
                If row.Cells("NewAlias").Text.Length > 0 Then
                    theAlias = row.Cells("NewAlias").Text
                Else
                    theAlias = row.Cells("Alias").Text
                End If
                If row.Cells("NewDTMFAccessID").Text.Length > 0 Then
                    theExtension = row.Cells("NewDTMFAccessID").Text
                Else
                    theExtension = row.Cells("DTMFAccessID").Text
                End If
                MsgBox(theAlias & "" & theExtension)
            End If

            ' Advances for every row, selected or not, matching the Maximum set in buttonGO_Click.
            ProgressBar1.Value = ProgressBar1.Value + 1
        Next

        Exit Sub
ErrHandler:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in AddUsers on Page4_Execute:" & Err.Description, True, True, False, False, False)
        Resume Next

    End Sub

    Private Sub AddUsers()

        On Error GoTo ErrHandler
        Dim row As UltraGridRow
        Dim obj As ConnectionObject
        ' Needs a template selected on Page1_MainForm; its ObjectID is sent as pTemplateObjectID
        ' for every user created in this run.
        obj = Page1_MainForm.cmbUserTemplate.Items(Page1_MainForm.cmbUserTemplate.SelectedIndex)
        Dim strPartition As String
        strPartition = modDBFunctions.strGetPartitionFromUserTemplate(obj.ObjectID)
        Dim strTemplateObjectID As String
        strTemplateObjectID = obj.ObjectID
        Dim strNewAlias As String
        Dim theDTMFAccessID As String
        Dim theNewObjectID As String
        Dim strErrorMessage As String

        For Each row In Page2_SelectUsers.gridSubscribers.Rows

            If row.Cells("selected").Value.Equals(True) Then

                ' An empty NewAlias falls back to the original one: NewAlias "" with Alias
                ' "jsmith" creates user "jsmith". The extension below follows the same rule.
                If row.Cells("NewAlias").Text.Length > 0 Then
                    strNewAlias = row.Cells("NewAlias").Text
                Else
                    strNewAlias = row.Cells("Alias").Text
                End If

                If row.Cells("NewDTMFAccessID").Text.Length > 0 Then
                    theDTMFAccessID = row.Cells("NewDTMFAccessID").Text
                Else
                    theDTMFAccessID = row.Cells("DTMFAccessID").Text
                End If

                MyLog("**Alias=" & strNewAlias & ", Display Name=" & row.Cells("DisplayName").Text & _
                    ", Extension=" & theDTMFAccessID, True, True, False, False, False)
                ' The command is built in shared state in modDBFunctions, so StartNewCommand, then
                ' every AddCommandParam, then ExecuteProc must run in that order for each user.
                StartNewCommand("csp_subscribercreate", True)
                AddCommandParam("pAlias", Odbc.OdbcType.VarChar, strNewAlias)
                AddCommandParam("pDTMFAccessID", Odbc.OdbcType.VarChar, theDTMFAccessID)
                AddCommandParam("pDisplayName", Odbc.OdbcType.VarChar, row.Cells("DisplayName").Text)
                AddCommandParam("pTemplateObjectID", Odbc.OdbcType.Char, strTemplateObjectID)
                AddCommandParam("pNoRestrictionTableCheck", Odbc.OdbcType.SmallInt, "1")
                AddCommandParam("pFirstName", Odbc.OdbcType.VarChar, row.Cells("FirstName").Text)
                AddCommandParam("pLastName", Odbc.OdbcType.VarChar, row.Cells("LastName").Text)

                ' Cleared on each row so an ID or message left from the previous user cannot be
                ' read as this user's result.
                strErrorMessage = ""
                theNewObjectID = ""
                ' Three outcomes: the procedure failed, it succeeded but returned no ObjectID, or
                ' it succeeded; only the last goes on to the voice name restore.
                If Not ExecuteProc(theNewObjectID, Nothing, strErrorMessage) Then
                    MyLog("(error) User create failed in AddUsers on Page4_Execute:" & strErrorMessage, True, True, False, False, False)
                ElseIf Len(theNewObjectID) = 0 Then
                    MyLog("(error) User create did not return an ObjectID in AddUsers on Page4_Execute", True, True, False, False, False)
                Else
                    'fetch the object ID for the user from the alias, because the returned object ID seems to have the wrong template ID in it
                    theNewObjectID = strFetchObjectIDFromUserAlias(strNewAlias)
                    MyLog("    User Created: " & theNewObjectID, True, True, False, False, False)
                    ' Passes the original Alias, not the new one, because entries in the backup
                    ' file are keyed by the alias the user had there.
                    RestoreUserVoiceName(theNewObjectID, row.Cells("Alias").Text, Page1_MainForm.textCUEBackupFilePath.Text)
                End If
            End If

            ProgressBar1.Value = ProgressBar1.Value + 1  ' Update the counter
            ' DoEvents lets the progress bar repaint during the loop, which otherwise runs on the
            ' UI thread until every row is done.
            System.Windows.Forms.Application.DoEvents()  ' Make sure the screen updates
            System.Threading.Thread.Sleep(2)

        Next

        MyLog("User add complete", True, True, False, False, False)
        Exit Sub
ErrHandler:
        If Debugger.IsAttached Then Debugger.Break()
        ' Resume Next carries on from the statement after the failure, so one bad row does not
        ' stop the remaining rows.
        MyLog("(error) in AddUsers on Page4_Execute:" & Err.Description, True, True, False, False, False)
        'and throw away the error and proceed with the next record
        Resume Next

    End Sub

    ''' <summary>
    ''' Scans the backup file for the "# &lt;alias&gt;-spokenName" header and takes the
    ''' "ciscoCCNatWaveFile:: " line in that entry. Any continuation lines are then added to the
    ''' base64 text. Only the first matching entry is used.
    ''' </summary>
    Private Sub RestoreUserVoiceName(ByVal strUserObjectID As String, ByVal strOldAlias As String, ByVal strPathToCUEBackupFile As String)

        Dim file As System.IO.StreamReader
        Dim s As String
        Dim strBase64Spoken As String
        Dim strTargetWAVName As String
        s = ""
        strBase64Spoken = ""
        strTargetWAVName = ""

        MyLog("    Searching for recorded name for user with alias=" & strOldAlias, True, True, False, False, False)

        If Not FileIO.FileSystem.FileExists(strPathToCUEBackupFile) Then
            If Debugger.IsAttached Then Debugger.Break()
            MyLog("(error) unable to find CUE backup file in RestoreUserVoiceName on Page4_Execute:" & strPathToCUEBackupFile, True, True, False, False, False)
            Exit Sub
        End If

        Try
            file = New System.IO.StreamReader(strPathToCUEBackupFile)
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MyLog("(error) unable to open CUE backup file in RestoreUserVoiceName on Page4_Execute:" & strPathToCUEBackupFile, True, True, False, False, False)
            Exit Sub
        End Try

        ' This routine has no error handler of its own, so exceptions raised while reading go to
        ' the handler in AddUsers.
        Do While Not file.EndOfStream
            s = file.ReadLine()
            ' The "-spokenName" suffix keeps the prefix match exact: alias "bo" does not match "#
            ' bob-spokenName".
            If s.StartsWith("# " & strOldAlias & "-spokenName") Then

                'grab the base64 spoken name
                strBase64Spoken = ""
                Do While Not file.EndOfStream
                    s = file.ReadLine()
                    If s.StartsWith("ciscoCCNatWaveFile:: ") Then
                        ' 21 is the length of "ciscoCCNatWaveFile:: ", so only the base64 text
                        ' after that prefix is kept.
                        strBase64Spoken = s.Substring(21)
                        Exit Do
                    ElseIf s.Length = 0 Then
                        Exit Do
                    End If
                Loop

                'make sure we found it
                If strBase64Spoken.Length = 0 Then
                    file.Close()
                    MyLog("    No base64 string found for spoken name entry in CUE backup.", True, True, False, False, False)
                    Exit Sub
                End If

                'get the extra lines which are part of the base64 string
                Do While Not file.EndOfStream
                    s = file.ReadLine()
                    If s.StartsWith("ciscoCCNatEncodingType: ") Then Exit Do
                    If s.StartsWith("cn: ") Then Exit Do
                    If s.Length = 0 Then Exit Do

                    strBase64Spoken = strBase64Spoken & s
                Loop

                If strBase64Spoken.Length > 0 Then

                    MyLog("    Spoken name found for user, converting it to WAV", True, True, False, False, False)
                    CreateTemporaryFolder(Application.StartupPath & "\TempWAV", True)
                    ' The same path is reused for every user, so each conversion replaces the
                    ' previous user's file.
                    strTargetWAVName = Application.StartupPath & "\TempWAV\" & "VoiceName.wav"
                    If Not bExtractBase64FromStringToFile(strBase64Spoken, strTargetWAVName) Then
                        MyLog("(error) conversion to WAV file failed in RestoreUSerVoiceName", True, True, False, False, False)
                        ' Leaves the scan after the first matching entry, whether the conversion
                        ' or upload succeeded or not.
                        Exit Do
                    Else
                        MyLog("    WAV file converted - uploading to Connection server", True, True, False, False, False)
                        'upload the wav file to the Connection server
                        If Not System.IO.File.Exists(strTargetWAVName) Then
                            MyLog("(error) target wav file not found after conversion:" & strTargetWAVName, True, True, False, False, False)
                        Else
                            UpdateVoiceNameForUser(strUserObjectID, strTargetWAVName)
                        End If
                        Exit Do
                    End If
                Else
                    MyLog("    No spoken name found for this user", True, True, False, False, False)
                    Exit Do
                End If
            End If
        Loop
        file.Close()
        ' Only still empty when no header matched the alias, because a header without wave data
        ' has already returned above.
        If strBase64Spoken.Length = 0 Then
            MyLog("    No WAV file found for spoken name for this user", True, True, False, False, False)
        End If
    End Sub

    ''' <summary>
    ''' The upload must succeed before csp_subscribermodify runs, so the user's record only gets a
    ''' remote file name that was actually sent.
    ''' </summary>
    Private Sub UpdateVoiceNameForUser(ByVal strUserObjectID As String, ByVal strPAthToWAVFile As String)

        On Error GoTo ErrHandler
        Dim theRemoteFileName As String
        Dim bResult As Boolean

        If Not System.IO.File.Exists(strPAthToWAVFile) Then
            MyLog("(error) wav file not found in UpdateVoiceNameForUser:" & strPAthToWAVFile, True, True, False, False, False)
            Exit Sub
        End If

        ' The name returned here is used both as the upload target and as pVoiceName, tying the
        ' stored attribute to the uploaded file.
        theRemoteFileName = GetRemoteFileName()

        bResult = UploadWAVFile(strPAthToWAVFile, theRemoteFileName)
        If Not bResult Then
            MyLog("(error) failed to upload WAV file to Connection server in UpdateVoiceNameForUser on Page4_Execute", True, True, False, False, False)
            Exit Sub
        End If

        bResult = False
        modDBFunctions.StartNewCommand("csp_subscribermodify", True)
        modDBFunctions.AddCommandParam("pObjectID", Odbc.OdbcType.Char, strUserObjectID)
        modDBFunctions.AddCommandParam("pVoiceName", Odbc.OdbcType.VarChar, theRemoteFileName)
        ' Uses the same shared command sequence as user creation, called with no arguments because
        ' no ObjectID or message is read back.
        bResult = modDBFunctions.ExecuteProc()
        If Not bResult Then
            MyLog("(error) modifying user's voice name attribute failed in Page4_Execute:" & strUserObjectID, True, True, False, False, False)
            Exit Sub
        Else
            MyLog("    Voice name attribute set", True, True, False, False, False)
        End If

        Exit Sub
ErrHandler:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in UpdateVoiceNameForUser on Page4_Execute:" & Err.Description, True, True, False, False, False)
        ' Resumes after the failing statement, so an error here is logged without stopping the
        ' import of later users.
        Resume Next

    End Sub

    ''' <summary>
    ''' GO only becomes usable once the form is on screen, and each showing re-enables it after a
    ''' previous run disabled it.
    ''' </summary>
    Private Sub Page4_Execute_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        buttonGO.Enabled = True
    End Sub
End Class
