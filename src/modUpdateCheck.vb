Imports System.Text.RegularExpressions

''' <summary>
''' Looks up the newest published version on the program's web page and tells the user whether it
''' is newer than the one running.
''' </summary>
Module modUpdateCheck

    Public Sub checkForUpdatedVersion_Foreground(ByVal strURL As String, ByVal oOwner As IWin32Window)
        Dim strPage As String
        Dim oNewest As Version = Nothing
        Dim oFound As Version = Nothing
        Dim oMatch As Match

        Try
            Using oClient As New System.Net.WebClient
                strPage = oClient.DownloadString(strURL)
            End Using
        Catch ex As Exception
            MessageBox.Show(oOwner, "Unable to check for an updated version, the version page could not be read:" & vbCrLf & ex.Message, "Check for updated version")
            Exit Sub
        End Try

        ' The page may name several versions; the highest of them is the newest.
        For Each oMatch In Regex.Matches(strPage, "\d+\.\d+\.\d+\.\d+")
            If Version.TryParse(oMatch.Value, oFound) AndAlso (oNewest Is Nothing OrElse oFound > oNewest) Then oNewest = oFound
        Next

        If oNewest Is Nothing Then
            MessageBox.Show(oOwner, "Unable to check for an updated version, no version was found on the page " & strURL, "Check for updated version")
        ElseIf oNewest > My.Application.Info.Version Then
            MessageBox.Show(oOwner, "A newer version (" & oNewest.ToString & ") is available, you have version " & My.Application.Info.Version.ToString & "." & vbCrLf & "Download it from " & strURL, "Check for updated version")
        Else
            MessageBox.Show(oOwner, "You have the latest version (" & My.Application.Info.Version.ToString & ").", "Check for updated version")
        End If
    End Sub

End Module
