Option Compare Text
Option Explicit On

Module StringStuff

    Public Function QuerySafe(ByVal aString As String) As String
        'Take any single quotes in the string and make it two single quotes
        '  Return the value
        'Otherwise, ' in string = ''' around string - bad
        '  Returns Nothing when aString is empty
        'Assumes that the fieldname does not need single quotes
        Dim qstring As String

        qstring = Nothing
        If Len(aString) = 0 Then Exit Function
        'First cut all '' to ' so that '' does not become ''''
        'make sure that all the return items without '' are set in ''
        qstring = Replace(aString, "''", "'", 1, -1, CompareMethod.Text)
        'Now double up every ' to make it a SQL safe string
        qstring = Replace(qstring, "'", "''", 1, -1, CompareMethod.Text)

        QuerySafe = qstring
    End Function

    Public Function isValidExtension(ByVal strExtension As String, Optional ByVal iMinDigits As Integer = 3, Optional ByVal bAllowBlank As Boolean = False, Optional ByVal bDisplayErrorReasons As Boolean = False) As Boolean
        On Error GoTo vbaerror
        isValidExtension = False

        'Blank entries are can be allowed if wanted: *MUST* be trimmed before sent in...
        If Len(strExtension) = 0 And bAllowBlank Then
            isValidExtension = True
            Exit Function
        End If

        'Extention must be as many digits as minimum assigned by the user at install
        If Len(Trim(strExtension)) < iMinDigits Then
            If bDisplayErrorReasons Then MsgBox("Extensions must be at least " & Trim(Str(iMinDigits)) & " digits in length")
            Exit Function
        End If
        'Six digit min requires 0 to be entered if min digit setting is 0
        If Len(Trim(strExtension)) = 0 And iMinDigits = 0 Then
            isValidExtension = True
            Exit Function
        End If

        'Extension must be numeric only with no decimal point
        If Not IsNumeric(strExtension) Then
            If bDisplayErrorReasons Then MsgBox("Only numbers are allowed for the extension number")
            Exit Function
        End If

        'Extension must not be negative
        If Math.Abs(Val(strExtension)) <> Val(strExtension) Then
            If bDisplayErrorReasons Then MsgBox("Extensions must be positive numbers only")
            Exit Function
        End If

        'Extension must be a whole number
        If InStr(1, strExtension, ".") > 0 Then
            If bDisplayErrorReasons Then MsgBox("Extension must be a whole number only")
            Exit Function
        End If

        'passes all tests for validity
        isValidExtension = True
        Exit Function
vbaerror:
        If Debugger.IsAttached Then Debugger.Break()
        MsgBox("Error in isValidExtension:" & Err.Description)
        Resume Next
    End Function
    ''' <summary>
    ''' Returns 1 for True and 0 for False.
    ''' </summary>
    Public Function iIntFromBool(ByVal bTemp As Boolean) As Integer
        If bTemp Then
            iIntFromBool = 1
        Else
            iIntFromBool = 0
        End If
    End Function
End Module
