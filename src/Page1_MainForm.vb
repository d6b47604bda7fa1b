''' <summary>
''' First page of a wizard: on load it checks the server version, fetches the primary location ID
''' and fills the user template list. The user then picks a CUE backup file, which is scanned line
''' by line to count user and group entries before its path is accepted. Only a file with at least
''' one user is kept; its folder is saved in settings and the second page is told to reload. Next
''' shows the second page over this form and then hides this form.
''' </summary>
Public Class Page1_MainForm

    Private Sub buttonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExit.Click
        myFinalExit(True)
    End Sub

    Private Sub buttonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonNext.Click
        ' The path box is cleared before each pick and refilled only after the file passes the
        ' count checks, so a length under 3 means no file has been accepted yet.
        If (textCUEBackupFilePath.Text.Length < 3) Then
            MsgBox("You must first select a CUE backup file before proceeding.")
            Exit Sub
        End If
        Page2_SelectUsers.Show()
        ' Copying position and size makes the next page appear in place of this one.
        Page2_SelectUsers.Left = Me.Left
        Page2_SelectUsers.Top = Me.Top
        Page2_SelectUsers.Width = Me.Width
        Page2_SelectUsers.Height = Me.Height
        Me.Hide()
    End Sub

    Private Sub buttonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAbout.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        OpenHelpFile()
    End Sub

    Private Sub Page1_MainForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        myFinalExit(False)
    End Sub

    Private Sub Page1_MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitVersionInfo()
        If Not bIsVersionGreaterThanOrEqualTo(2, 1, 0, 0, True) Then
            MsgBox("This tool only runs on Unity Connection 2.1(1) and later.")
            End
        End If

        strLocalLocationObjectID = strFetchPrimaryLocationObjectID()
        UpdateUserTemplates(cmbUserTemplate)
        ' Picks the first template, which relies on UpdateUserTemplates having added at least one
        ' entry.
        cmbUserTemplate.SelectedIndex = 0

    End Sub

    Private Sub buttonOpenBackupFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpenBackupFile.Click

        On Error GoTo Page1_buttonOpenBackupFile_Click_Error

        Dim iUserCount As Integer, iGroupCount As Integer

        ' Reuses the folder saved after the last accepted file, but only if it still exists.
        If System.IO.Directory.Exists(My.Settings.LastCUEImportFolder) = True Then
            OpenFileDialog1.InitialDirectory = My.Settings.LastCUEImportFolder
        End If

        If OpenFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        ' Cleared here so that a file failing any check below leaves Next blocked.
        textCUEBackupFilePath.Text = ""

        If FileIO.FileSystem.FileExists(OpenFileDialog1.FileName) = False Then
            MsgBox("Unable to find file=" & OpenFileDialog1.FileName)
            Exit Sub
        End If

        If bGetUserCountInCUEBackupFile(OpenFileDialog1.FileName, iUserCount, iGroupCount) = False Then
            MsgBox("Invalid CUE backup file - no users or groups found in selected file.")
            Exit Sub
        End If

        ' Only the user count decides validity, so a file with groups but no users is rejected.
        If iUserCount = 0 Then
            MsgBox("Invalid CUE backup file - no users or groups found in selected file.")
            Exit Sub
        End If

        txtGroupCount.Text = iGroupCount.ToString
        txtUserCount.Text = iUserCount.ToString

        textCUEBackupFilePath.Text = OpenFileDialog1.FileName
        My.Settings.LastCUEImportFolder = System.IO.Directory.GetParent(OpenFileDialog1.FileName).ToString
        My.Settings.Save()

        Page2_SelectUsers.ReloadData()

        Exit Sub

Page1_buttonOpenBackupFile_Click_Error:
        ' Breaks into the debugger when one is attached, then reports the error and resumes at the
        ' next statement.
        If Debugger.IsAttached = True Then
            Stop
        End If
        MsgBox("Error opening the CUE backup file: " & Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns False only when the file is missing or cannot be opened, and the counts stay zero in
    ''' that case. For example, a file with two lines starting "objectClass: ciscoocUser" and one
    ''' starting "objectClass: ciscoocGroup" gives 2 users and 1 group.
    ''' </summary>
    Private Function bGetUserCountInCUEBackupFile(ByVal strPathToCUEBackupFile As String, ByRef iUserCount As Integer, ByRef iGroupCount As Integer) As Boolean

        Dim strLine As String
        Dim swLDIFFileStream As IO.StreamReader

        iUserCount = 0
        iGroupCount = 0

        bGetUserCountInCUEBackupFile = False

        If FileIO.FileSystem.FileExists(strPathToCUEBackupFile) = False Then
            If (Debugger.IsAttached) Then Stop
            MsgBox("File not found:" & strPathToCUEBackupFile)
            Exit Function
        End If

        Try
            swLDIFFileStream = New IO.StreamReader(strPathToCUEBackupFile)
        Catch ex As Exception
            If (Debugger.IsAttached) Then Stop
            MsgBox("Error reading CUE backup file in iGetUserCountInCUEBackupFile on Page1_MainForm:" & ex.Message)
            Exit Function
        End Try

        Do While swLDIFFileStream.EndOfStream = False
            strLine = swLDIFFileStream.ReadLine
            ' StartsWith is case sensitive and needs the text at the very start of the line, so
            ' indented or differently cased lines are not counted.
            If strLine.StartsWith("objectClass: ciscoocUser") = True Then
                iUserCount += 1
            ElseIf strLine.StartsWith("objectClass: ciscoocGroup") = True Then
                iGroupCount += 1
            End If
        Loop

        swLDIFFileStream.Close()
        bGetUserCountInCUEBackupFile = True

    End Function

End Class
