Option Strict On
Option Explicit On

Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO

Module Module1
    Public strLocalLocationObjectID As String

    ''' <summary>
    ''' Confirms first only when bAskToExit is True; a No answer returns with nothing closed,
    ''' otherwise cleanup runs and End ends the process.
    ''' </summary>
    Public Sub myFinalExit(Optional ByVal bAskToExit As Boolean = False)

        If bAskToExit Then
            If MsgBox("Are you sure you want to exit?", MsgBoxStyle.YesNo, "Exit application?") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If


        ' Each cleanup step runs even if an earlier one fails, so End is still reached.
        On Error Resume Next
        'tell app logs we are closing
        StopLogging()
        frmRemoteLogin.OdbcConnection1.Close()
        frmRemoteLogin.Close()

        End
    End Sub

    Public Sub OpenHelpFile()
        Dim strLocalHelpFile As String

        strLocalHelpFile = My.Application.Info.DirectoryPath + "\Help\CUEImport.htm"
        If System.IO.File.Exists(strLocalHelpFile) Then
            ' Quoting keeps a path with spaces as one argument to explorer.exe.
            System.Diagnostics.Process.Start("explorer.exe", """" & strLocalHelpFile & """")
        Else
            MsgBox("Help file not found under install directory")
        End If
    End Sub
    ''' <summary>
    ''' Quotes each element and joins them with commas: for a and b the loop builds "a","b", and the
    ''' last comma is then removed.
    ''' </summary>
    Public Function strArrayToCommaSeperatedString(ByVal myValues() As String) As String
        On Error Resume Next 'Detection of uninitialized array

        Dim I As Int32

        strArrayToCommaSeperatedString = ""

        For I = 0 To UBound(myValues)
            strArrayToCommaSeperatedString = strArrayToCommaSeperatedString & """" & myValues(I) & ""","
        Next

        ' An empty array has UBound -1, so the loop never runs and this guard avoids calling
        ' Substring with length -1.
        If strArrayToCommaSeperatedString.Length > 0 Then
            strArrayToCommaSeperatedString = strArrayToCommaSeperatedString.Substring(0, strArrayToCommaSeperatedString.Length - 1)
        End If

    End Function

    ''' <summary>
    ''' An empty path does nothing; an existing folder loses only its top-level files when
    ''' bEmptyFolderIfExists is True, and is left alone otherwise.
    ''' </summary>
    Public Sub CreateTemporaryFolder(ByVal strFolderPath As String, Optional ByVal bEmptyFolderIfExists As Boolean = True)
        Dim strFile As String
        Dim strFolderCheckPath As String = ""
        Dim strTestDir As String = ""

        On Error GoTo L1

        If Len(strFolderPath) < 1 Then
            Exit Sub
        End If

        'if the Folder exists
        If (Directory.Exists(strFolderPath)) Then
            'delete all files if requested
            If bEmptyFolderIfExists Then
                For Each strFile In Directory.GetFiles(strFolderPath)
                    File.Delete(strFile)
                Next
            Else
                Exit Sub
            End If
        Else
L0:
            ' Walks up to the nearest existing ancestor, so strTestDir ends as the first missing
            ' level, e.g. C:\a\b for target C:\a\b\c when only C:\a exists; each pass through L0
            ' creates one level.
            strFolderCheckPath = strFolderPath
            While Not Directory.Exists(strFolderCheckPath)
                strTestDir = strFolderCheckPath
                strFolderCheckPath = Directory.GetParent(strFolderCheckPath).ToString
            End While

            'when we get here - the offending folder is in strTestDir
            Directory.CreateDirectory(strTestDir)

            'if the temp folder still doesn't exist - go look for another path to create
            If Not Directory.Exists(strFolderPath) Then
                GoTo L0
            End If
        End If
        Exit Sub
' Errors are logged with the (error) tag so MyLog counts them; the folder may be left partly
' created.
L1:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in CreateTempFolder on Module1:" & Err.Description)
        'Resume Next
    End Sub

    Public Class ConnectionObject

        Public Sub New(ByVal display_name As String, ByVal numeric_id As Integer, ByVal object_id As String)
            Me.DisplayName = display_name
            Me.NumericID = numeric_id
            Me.ObjectID = object_id
        End Sub

        Public DisplayName As String

        Public NumericID As Integer

        Public ObjectID As String

        Public Overrides Function ToString() As String
            ' A number of 0 or more is padded to two digits, so 5 and Main give 05: Main; a
            ' negative NumericID shows the name alone.
            If (Me.NumericID > -1) Then
                Return (Me.NumericID.ToString.PadLeft(2, "0"c) + ": " + Me.DisplayName)
            Else
                Return (Me.DisplayName)
            End If
        End Function

    End Class 'ConnectionObject

    ''' <summary>
    ''' Returns True on the first row whose selected cell holds True; a Nothing or empty grid, no
    ''' checked row, or any error such as a missing selected column gives False.
    ''' </summary>
    Public Function bIsAtLeastOneRowSelected(ByRef tempGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Boolean
        Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow

        On Error GoTo L0

        bIsAtLeastOneRowSelected = False

        If tempGrid Is Nothing Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Function
        End If

        If tempGrid.Rows.Count < 1 Then
            Exit Function
        End If

        For Each oRow In tempGrid.Rows
            If oRow.Cells("selected").Value.Equals(True) Then
                bIsAtLeastOneRowSelected = True
                Exit Function
            End If
        Next
        Exit Function
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        ' Resume Next

    End Function

End Module
