Imports System.Text.RegularExpressions

''' <summary>
''' The Connection server's version, read once after login. UnityVer.sVersion holds the text the
''' server reports, such as "8.5.1.10000-12"; its first four numbers are kept for comparisons.
''' </summary>
Module modVersion

    Public Structure UnityVersionInfo
        Public sVersion As String
        Public iMajor As Integer
        Public iMinor As Integer
        Public iBuild As Integer
        Public iRevision As Integer
    End Structure

    Public UnityVer As UnityVersionInfo

    Public Sub InitVersionInfo()
        Dim oNumbers As MatchCollection
        On Error GoTo EH
        UnityVer = New UnityVersionInfo
        UnityVer.sVersion = strReturnSingleValueFromQuery("SELECT Version FROM vw_Version")
        oNumbers = Regex.Matches(UnityVer.sVersion, "\d+")
        If oNumbers.Count > 0 Then UnityVer.iMajor = CInt(oNumbers(0).Value)
        If oNumbers.Count > 1 Then UnityVer.iMinor = CInt(oNumbers(1).Value)
        If oNumbers.Count > 2 Then UnityVer.iBuild = CInt(oNumbers(2).Value)
        If oNumbers.Count > 3 Then UnityVer.iRevision = CInt(oNumbers(3).Value)
        Exit Sub
EH:
        If Debugger.IsAttached Then Debugger.Break()
        MyLog("(error) in InitVersionInfo on modVersion:" & Err.Description, True, True, False, False, False)
        Resume Next
    End Sub

    ''' <summary>
    ''' Compares the server's version with the one asked, number by number. A version equal to the
    ''' one asked passes only when bAllowEqual is set.
    ''' </summary>
    Public Function bIsVersionGreaterThanOrEqualTo(ByVal iMajor As Integer, ByVal iMinor As Integer, ByVal iBuild As Integer, ByVal iRevision As Integer, ByVal bAllowEqual As Boolean) As Boolean
        Dim iHave() As Integer = {UnityVer.iMajor, UnityVer.iMinor, UnityVer.iBuild, UnityVer.iRevision}
        Dim iAsked() As Integer = {iMajor, iMinor, iBuild, iRevision}
        Dim i As Integer
        For i = 0 To 3
            If iHave(i) <> iAsked(i) Then Return iHave(i) > iAsked(i)
        Next
        Return bAllowEqual
    End Function

End Module
