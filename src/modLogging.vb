Option Strict On
Option Explicit On

Module modLogging
    ''' <summary>
    ''' Stays Nothing until StartLogging succeeds; MyLog drops every message while it is Nothing,
    ''' and flushLogging and StopLogging use the same writer.
    ''' </summary>
    Private LogFileWriter As IO.StreamWriter

    Public strCurrentLogFileName As String
    ''' <summary>
    ''' Reset by StartLogging and raised by MyLog for each message containing (error) or (warning),
    ''' matched without regard to case.
    ''' </summary>
    Public lErrorCount As Long, lWarningCount As Long

    Public bDebugMode As Boolean = False
    ''' <summary>
    ''' Files in the logs folder older than this many days are deleted each time a new log name is
    ''' generated.
    ''' </summary>
    Public iLogAgingDays As Int32 =30
    ''' <summary>
    ''' Must run before MyLog writes anything; the name step also creates the logs folder and prunes
    ''' old files, and the file is opened for overwrite, not append.
    ''' </summary>
    Public Sub StartLogging()

        lErrorCount = 0
        lWarningCount = 0

        Try
            strGenerateLogFileName()
            LogFileWriter = My.Computer.FileSystem.OpenTextFileWriter(strCurrentLogFileName, False)
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MsgBox("Error opening log file:" & ex.Message & " in OpenLogFile of modLogging.vb")
        End Try

    End Sub


    Public Sub StopLogging()
        On Error Resume Next
        LogFileWriter.Close()
    End Sub

    Private Function strGenerateLogFileName() As String
        On Error GoTo L0
        Dim myNow As String
        Dim strResultFileNameBase As String = Nothing

        'this date format can be used to sort
        myNow = Format(Now, "yyMMdd_HH_mm_ss")

        strResultFileNameBase = "Distribution List Builder_Log_" & myNow & ".TXT"

        If Not My.Computer.FileSystem.DirectoryExists(AppDomain.CurrentDomain.BaseDirectory + "\logs") Then
            My.Computer.FileSystem.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + "\logs")
        End If

        ' Pruning runs before the new name exists, so the log about to be opened is never deleted.
        CleanupLogFileFolder()

        strCurrentLogFileName = AppDomain.CurrentDomain.BaseDirectory + "\logs\" + strResultFileNameBase

        strGenerateLogFileName = strCurrentLogFileName

        Exit Function
L0:
        MsgBox("Error in strGenerateLogFileName of modLogging.vb: " & Err.Description)
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Function

    Private Sub CleanupLogFileFolder()
        On Error GoTo L0

        Dim oFileSystemObject As IO.DirectoryInfo
        Dim oFileToCheck As IO.FileInfo

        If Not My.Computer.FileSystem.DirectoryExists(AppDomain.CurrentDomain.BaseDirectory + "\logs") Then Exit Sub

        oFileSystemObject = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory + "\logs")


        For Each oFileToCheck In oFileSystemObject.GetFiles
            ' DateDiff with d counts day boundaries crossed, not full 24-hour spans: with 30, a
            ' file written 31 boundaries ago is deleted and one at 30 is kept; every file in the
            ' folder is checked, not only logs.
            If DateDiff("d", oFileToCheck.LastWriteTime, Now) > iLogAgingDays Then
                oFileToCheck.Delete()
            End If
        Next oFileToCheck

        Exit Sub
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Sub


    Public Sub MyLog(ByVal strLogString As String, Optional ByVal bIncludeTimestamp As Boolean = True, Optional ByVal bOutputToForm As Boolean = True, Optional ByVal bSkipErrorCount As Boolean = False, Optional ByVal bIsDebugOutput As Boolean = False, Optional ByVal bDisplayInPopup As Boolean = False)

        On Error GoTo L0

        Dim lStartPosition As Int32
        Dim FontColorToUse As System.Drawing.Color

        ' Debug messages are dropped entirely, from both file and form, unless bDebugMode is True.
        If bIsDebugOutput And bDebugMode = False Then Exit Sub

        If LogFileWriter Is Nothing Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If

        ' If both tags appear, both counters rise and the warning color wins because it is
        ' assigned last; debug output then overrides either color with green.
        If bSkipErrorCount = False Then
            If InStr(1, strLogString, "(error)", vbTextCompare) > 0 Then
                lErrorCount = lErrorCount + 1
                FontColorToUse = Drawing.Color.Red
            End If
            If InStr(1, strLogString, "(warning)", vbTextCompare) > 0 Then
                lWarningCount = lWarningCount + 1
                FontColorToUse = Drawing.Color.Magenta
            End If
        End If


        If bIsDebugOutput Then
            FontColorToUse = Drawing.Color.Green
        End If


        If bIncludeTimestamp = True Then
            strLogString = Format(Now(), "") & ": " & strLogString
        End If

        'Write to the log file
        LogFileWriter.WriteLine(strLogString)

        If bOutputToForm Then
            'give myself room to input the next log 
            strLogString = strLogString + Chr(13) & Chr(10)


            ' Keeps the box bounded: past 20000 characters the oldest 12000 are cut, so 20500
            ' characters drop to 8500 before the new line is added.
            If Len(Page4_Execute.textProgress.Text) > 20000 Then
                Page4_Execute.textProgress.Select(0, 12000)
                Page4_Execute.textProgress.SelectedText = ""
            End If

            ' The new text is inserted at the end, then the same span is reselected so only it
            ' takes the color.
            lStartPosition = Len(Page4_Execute.textProgress.Text)
            Page4_Execute.textProgress.SelectionStart = lStartPosition
            Page4_Execute.textProgress.SelectionLength = 1
            Page4_Execute.textProgress.SelectedText = strLogString
            'log output 
            Page4_Execute.textProgress.SelectionStart = lStartPosition
            Page4_Execute.textProgress.SelectionLength = Len(strLogString)  'the color applies to the length of the logstring

            Page4_Execute.textProgress.SelectionColor = FontColorToUse


            ' Moving the caret to the end clears the colored selection.
            Page4_Execute.textProgress.Select(Len(Page4_Execute.textProgress.Text), 1)
        End If

        Exit Sub
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Sub

    ''' <summary>
    ''' MyLog never flushes, so written lines may stay buffered until this runs or StopLogging
    ''' closes the writer.
    ''' </summary>
    Public Sub flushLogging()
        On Error GoTo L0
        LogFileWriter.Flush()
        Exit Sub
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Sub
End Module
