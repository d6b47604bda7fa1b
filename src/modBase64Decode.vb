Imports System.IO

Module modBase64Decode

    ''' <summary>
    ''' Returns an empty string when the file does not exist. The whole file is read into memory,
    ''' and CInt throws for lengths above Integer.MaxValue.
    ''' </summary>
    Public Function ConvertFileToBase64(ByVal fileName As String) As String

        'gets a file and returns the Base64 encoded string

        Dim Base64File As String = "" 'This is the result

        If My.Computer.FileSystem.FileExists(fileName) Then

            Using fsFile As New FileStream( _
                    fileName, FileMode.Open)

                Dim bytFile() As Byte
                Dim brStream As BinaryReader

                brStream = New BinaryReader(fsFile)
                bytFile = brStream.ReadBytes(CInt(fsFile.Length))

                Base64File = Convert.ToBase64String(bytFile)
                fsFile.Close()
            End Using

        End If


        Return Base64File

    End Function


    ''' <summary>
    ''' Returns False when the source is missing, or when reading, decoding or writing fails. A
    ''' message box is shown for every failure except a missing source.
    ''' </summary>
    Public Function bExtractBase64FromFileToFile(ByVal SourceFileName As String, ByVal TargetFileName As String) As Boolean

        'gets a file named in a string from Base64-encoded text in a source text file and returns it to a
        ' target file (also passed in a string).  Returns true if it is able to extract successfully

        Dim sr As StreamReader
        Dim inString As String

        'This is the result
        Dim bReturn As Boolean = False

        If Not (File.Exists(SourceFileName)) Then
            If Debugger.IsAttached Then Debugger.Break()
            GoTo Exit_Here
        End If

        'If the target file exists, remove it
        If File.Exists(TargetFileName) Then
            File.Delete(TargetFileName)
        End If



        Try
            sr = New StreamReader(SourceFileName)
        Catch exc As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error reading wav in bExtractBase64FromFileToFile on modBase64Decode:" & exc.Message)
            GoTo Exit_Here
        End Try

        ' The whole text must be one Base64 payload. Convert.FromBase64String ignores spaces, tabs
        ' and line breaks.
        inString = sr.ReadToEnd
        sr.Close()

        Dim bytes() As Byte

        Try
            bytes = Convert.FromBase64String(inString)
        Catch exc As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error converting file to binary from Base64 bExtractBase64FromFileToFile on modBase64Decode:" & exc.Message)
            GoTo Exit_Here
        End Try

        Try
            ' False overwrites the target instead of appending to it.
            My.Computer.FileSystem.WriteAllBytes(TargetFileName, bytes, False)
        Catch exc As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error writing binary target file in bExtractBase64FromFileToFile on modBase64Decode:" & exc.Message)
            GoTo Exit_Here
        End Try


        bReturn = True

Exit_Here:

        Return bReturn

    End Function


    ''' <summary>
    ''' A Nothing or malformed string fails at decoding and returns False.
    ''' </summary>
    Public Function bExtractBase64FromStringToFile( _
            ByVal strBase64String As String, _
            ByVal TargetFileName As String _
            ) As Boolean

        'gets a file to decode and it returns to a
        ' target file (also passed in a string).  Returns true if it is able to extract successfully

        'This is the result
        Dim bReturn As Boolean = False

        'If the target file exists, remove it
        If File.Exists(TargetFileName) Then
            File.Delete(TargetFileName)
        End If


        Dim bytes() As Byte

        Try
            bytes = Convert.FromBase64String(strBase64String)
        Catch exc As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error converting file to binary from Base64 bExtractBase64FromStringToFile on modBase64Decode:" & exc.Message)
            GoTo Exit_Here
        End Try

        Try
            My.Computer.FileSystem.WriteAllBytes(TargetFileName, bytes, False)
        Catch exc As Exception
            If Debugger.IsAttached Then Debugger.Break()
            MsgBox("Error writing binary target file in bExtractBase64FromStringToFile on modBase64Decode:" & exc.Message)
            GoTo Exit_Here
        End Try


        bReturn = True

Exit_Here:

        Return bReturn

    End Function

End Module
