Option Strict On
Option Explicit On

Imports DAO
Imports Jet.OleDb
Imports System.Reflection

Module modMDBSettings
    ''' <summary>
    ''' Shared by every query routine in this module; AddServerLoginInfo and GetServerLoginInfo
    ''' check that it is Open first, and OpenDatabase replaces it with a new object before each
    ''' retry.
    ''' </summary>
    Public oSettingsMDBConnection As New OleDbConnection()
    ''' <summary>
    ''' Set as a side effect of bFieldExists to a DAO handle on the same settings.mdb; OpenDatabase
    ''' closes it before deleting the file.
    ''' </summary>
    Public myServerDatabase As DAO.Database
    Public myTripleDES As New TripleDES() 'this is used in encrypting / decrypting the login information stored under the users name


    ''' <summary>
    ''' Returns True only when settings.mdb opens over OLE DB and its Servers table has a
    ''' WindowsLoginName column; a file with an older layout is deleted and the loop retries,
    ''' copying settings_clean.mdb back in when the file is missing.
    ''' </summary>
    Public Function OpenDatabase() As Boolean
        Dim i As Int32

        OpenDatabase = False

        ' Three passes: the first normally meets the existing file and the second a fresh clean
        ' copy, so a third is needed only if that copy also lacks the column.
        For i = 0 To 2

            'Fall back to the clean file if the settings.mdb file is missing.
            If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\settings.mdb") = False Then
                If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\settings_clean.mdb") = False Then
                    MsgBox("Could not find the settings_clean.mdb file in the install folder for this application - try reinstalling.")
                    Exit Function
                Else
                    System.IO.File.Copy(My.Application.Info.DirectoryPath & "\settings_clean.mdb", My.Application.Info.DirectoryPath & "\settings.mdb", True)
                End If
            End If

            oSettingsMDBConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & My.Application.Info.DirectoryPath & "\settings.mdb"

            Try
                oSettingsMDBConnection.Open()
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                MsgBox("Failed to connect to access database:" + ex.ToString)
                MyLog("(error) Failed to open local settings MDB file in OpenDatabase routine in modMDBSettings module:" & ex.ToString, True, True, False, False, True)
                Exit Function
            End Try

            If bFieldExists("WindowsLoginName") = True Then
                'success - we have the current table structure
                OpenDatabase = True
                Exit Function
            End If

            'at this point we found the table with no windowsloginname field.  Get rid of it and try again.
            'DAO could not open the file at all: keep the user's settings rather than delete them.
            If myServerDatabase Is Nothing Then Exit Function
            ' Both the DAO handle and the OLE DB connection hold the file open, so both are
            ' released before the delete, which would otherwise fail with the file in use.
            myServerDatabase.Close()
            oSettingsMDBConnection.Close()
            oSettingsMDBConnection.Dispose()

            Try
                System.IO.File.Delete(My.Application.Info.DirectoryPath & "\settings.mdb")
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                MyLog("(error) Failed to delete old settings database OpenDatabase routine in modMDBSettings module:" & ex.ToString, True, True, False, False, True)
                Exit Function
            End Try

            'try again
            oSettingsMDBConnection = New OleDbConnection()
        Next

        'every attempt failed - make sure the user doesn't hose our local settings db file.
        OpenDatabase = False
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
    End Function

    ''' <summary>
    ''' Opens settings.mdb through a new DAO engine, keeps the handle in myServerDatabase, and
    ''' compares each column name of the Servers table without regard to case, so windowsloginname
    ''' also matches.
    ''' </summary>
    Function bFieldExists(ByVal strFieldName As String) As Boolean
        Dim myTableDef As TableDef
        Dim i As Int32

        Dim myDbEngine As New DAO.DBEngineClass()

        On Error GoTo L0

        ' Missing.Value fills the optional COM arguments; if this open fails, myServerDatabase is
        ' not reassigned, and on a first call it stays Nothing, which OpenDatabase checks before
        ' deleting anything.
        myServerDatabase = myDbEngine.OpenDatabase(My.Application.Info.DirectoryPath & "\settings.mdb", Missing.Value, Missing.Value, Missing.Value)

        bFieldExists = False

        myTableDef = myServerDatabase.TableDefs("Servers")

        For i = 0 To myTableDef.Fields.Count - 1
            If StrComp(myTableDef.Fields(i).Name, strFieldName, vbTextCompare) = 0 Then
                bFieldExists = True
                Exit Function
            End If
        Next
        Exit Function
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Function

    ''' <summary>
    ''' Saves or refreshes the login for one server under the current Windows user: an UPDATE keyed
    ''' on ServerName and the Windows user runs first, and only when it touches no row is a new row
    ''' inserted.
    ''' </summary>
    Public Sub AddServerLoginInfo(ByVal strServerName As String, ByVal strLoginName As String, ByVal lPort As Int64, ByVal strPassword As String)
        Dim myOleDbCommand As New OleDbCommand
        Dim lRowsAffected As Int32

        If oSettingsMDBConnection.State <> ConnectionState.Open Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MsgBox("MDB settings database is not open - AddServerLoginInfo call aborted")
            Exit Sub
        End If

        ' Len of Nothing is also 0, so a missing server name is ignored too.
        If Len(strServerName) = 0 Then Exit Sub

        On Error GoTo L0

        'first try  to update the existing record for any server/user login with the new password
        myOleDbCommand.Connection = oSettingsMDBConnection
        myOleDbCommand.CommandType = System.Data.CommandType.Text
        ' OLE DB binds ? placeholders by position, not by name, so the values below are added in
        ' placeholder order: LoginName, PWHash, Port, LastConnectTime, then the two WHERE values.
        myOleDbCommand.CommandText = "UPDATE SERVERS Set LoginName = ?, PWHash = ?, Port = ?, LastConnectTime = ? WHERE ServerName = ? and WindowsLoginName = ?"

        myOleDbCommand.Parameters.AddWithValue("LoginName", strLoginName)
        myOleDbCommand.Parameters.AddWithValue("PWHash", myTripleDES.Encrypt(strPassword))
        myOleDbCommand.Parameters.AddWithValue("Port", lPort)
        ' The time is stored as general-date text; FillInDropDownServerList orders by this column
        ' descending.
        myOleDbCommand.Parameters.AddWithValue("LastConnectTime", FormatDateTime(Date.Now, DateFormat.GeneralDate))
        myOleDbCommand.Parameters.AddWithValue("ServerName", strServerName)
        myOleDbCommand.Parameters.AddWithValue("WindowsLoginName", Environment.UserName)

        lRowsAffected = myOleDbCommand.ExecuteNonQuery
        myOleDbCommand.Dispose()
        'if there were no rows affected, we have a new server name/user name combo, add it
        If lRowsAffected = 0 Then
            'insert this instance
            myOleDbCommand = New OleDbCommand
            myOleDbCommand.Connection = oSettingsMDBConnection
            myOleDbCommand.CommandType = System.Data.CommandType.Text
            myOleDbCommand.CommandText = "INSERT INTO Servers (WindowsLoginName, LoginName, PWHash, ServerName, Port, LastConnectTime) VALUES (?,?,?,?,?,?)"
            'note when handling differnt types of parameters the position and the parameter type must match to achieve a successful write
            myOleDbCommand.Parameters.AddWithValue("WindowsLoginName", Environment.UserName)
            myOleDbCommand.Parameters.AddWithValue("LoginName", strLoginName)
            myOleDbCommand.Parameters.AddWithValue("PWHash", myTripleDES.Encrypt(strPassword))
            myOleDbCommand.Parameters.AddWithValue("ServerName", strServerName)
            myOleDbCommand.Parameters.AddWithValue("Port", lPort)
            myOleDbCommand.Parameters.AddWithValue("LastConnectTime", FormatDateTime(Date.Now, DateFormat.GeneralDate))

            myOleDbCommand.ExecuteNonQuery()
            myOleDbCommand.Dispose()
        End If

        Exit Sub

' Any database or encryption error is logged with the (error) tag, and the row may be left
' unwritten.
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        MyLog("(error) in AddServerLoginInfo:" & Err.Description, True, True, False, False, True)
        ' Resume Next
    End Sub

    ''' <summary>
    ''' Looks up the saved login for a server and the current Windows user; the ByRef outputs are
    ''' only written when a row is found, and True means a row was found and its password decrypted.
    ''' </summary>
    Public Function GetServerLoginInfo(ByVal strServerName As String, ByRef strLoginName As String, ByRef lPort As Int64, ByRef strPassword As String) As Boolean
        Dim myOleDbCommand As New OleDbCommand
        Dim myOleDbDataReader As OleDbDataReader

        GetServerLoginInfo = False
        If oSettingsMDBConnection.State <> ConnectionState.Open Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MyLog("(error) - connection not open to the MDBSettings object in GetServerLoginInfo in teh modMDBSettings module", True, True, False, False, True)
            Exit Function
        End If


        If Len(strServerName) = 0 Then
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
            Exit Function
        End If

        myOleDbCommand.Connection = oSettingsMDBConnection
        myOleDbCommand.CommandType = System.Data.CommandType.Text
        myOleDbCommand.CommandText = "SELECT * FROM Servers WHERE ServerName=? AND WindowsLoginName=?"
        myOleDbCommand.Parameters.AddWithValue("ServerName", strServerName)
        myOleDbCommand.Parameters.AddWithValue("WindowsLoginName", Environment.UserName)
        Try
            myOleDbDataReader = myOleDbCommand.ExecuteReader
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MyLog("(error) in GetServerLoginInfo query:" & ex.ToString, True, True, False, False, True)
            Exit Function
        End Try

        ' Only the first matching row is read; AddServerLoginInfo only inserts when its update
        ' matched nothing.
        If myOleDbDataReader.HasRows Then
            GetServerLoginInfo = True
            myOleDbDataReader.Read()
            strLoginName = myOleDbDataReader("LoginName").ToString
            ' PWHash comes back as a byte array, the DPAPI-wrapped output of TripleDES.Encrypt.
            strPassword = myTripleDES.Decrypt(CType(myOleDbDataReader("PWHash"), Byte()))
            'a password that can't be decrypted (another user's or a corrupt hash) is no saved login
            If strPassword Is Nothing Then GetServerLoginInfo = False
            lPort = CInt(myOleDbDataReader("Port").ToString)
        End If
        myOleDbDataReader.Close()

    End Function


    ''' <summary>
    ''' Fills the combo with the current Windows user's saved server names, ordered by
    ''' LastConnectTime descending, and selects the first; with no rows the list is left empty and
    ''' nothing is selected.
    ''' </summary>
    Public Sub FillInDropDownServerList(ByRef DropDownControl As System.Windows.Forms.ComboBox)
        Dim myOleDbCommand As New OleDbCommand
        Dim myOleDbDataReader As OleDbDataReader

        myOleDbCommand.Connection = oSettingsMDBConnection
        myOleDbCommand.CommandType = System.Data.CommandType.Text
        myOleDbCommand.CommandText = "SELECT ServerName FROM Servers WHERE WindowsLoginName=? ORDER BY LastConnectTime DESC"
        myOleDbCommand.Parameters.AddWithValue("WindowsLoginName", Environment.UserName)
        ' If the query fails the existing items stay, because the list is only cleared after
        ' ExecuteReader succeeds.
        Try
            myOleDbDataReader = myOleDbCommand.ExecuteReader
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            MyLog("(error) in FillInDropDownServerList query:" & ex.ToString, True, True, False, False, True)
            Exit Sub
        End Try

        DropDownControl.Items.Clear()
        If myOleDbDataReader.HasRows Then
            While myOleDbDataReader.Read()
                DropDownControl.Items.Add(myOleDbDataReader(0))
            End While
            'select the first item
            DropDownControl.SelectedIndex = 0
        End If
        myOleDbDataReader.Close()

        myOleDbCommand.Dispose()

    End Sub

End Module


'**********************************************
'below class for the encryption of the password 
'**********************************************
Public Class TripleDES
    'the key and iv are in the code, so the result is also protected for the current Windows user
    '(DPAPI): only that user can decrypt a stored password
    Private key() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    ''' <summary>
    ''' Encrypt and Decrypt both build their transforms from this IV and the key above, so changing
    ''' either leaves every stored PWHash unreadable.
    ''' </summary>
    Private iv() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

    ''' <summary>
    ''' Encrypts in two layers: the UTF-8 bytes go through TripleDES with the fixed key and IV, then
    ''' DPAPI wraps the result for the current Windows user.
    ''' </summary>
    Public Function Encrypt(ByVal plainText As String) As Byte()
        On Error GoTo L0

        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim desencrypt As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor(key, iv)
        Dim utfe As New System.Text.UTF8Encoding()
        Dim enbyte() As Byte = utfe.GetBytes(plainText)

        Dim storestr As New System.IO.MemoryStream()
        Dim encstream As New System.Security.Cryptography.CryptoStream(storestr, desencrypt, System.Security.Cryptography.CryptoStreamMode.Write)
        encstream.Write(enbyte, 0, enbyte.Length)
        ' FlushFinalBlock writes the padded last block; the provider's default PKCS7 padding turns
        ' 5 input bytes into 8 and 8 into 16, and even an empty password into one 8-byte block.
        encstream.FlushFinalBlock()
        storestr.Position = 0

        ' Declaring the array with Length - 1 as its upper bound gives exactly Length bytes, into
        ' which the whole stream is copied after rewinding.
        Dim encarray(CInt(storestr.Length - 1)) As Byte
        storestr.Read(encarray, 0, CInt(storestr.Length))
        encstream.Close()

        ' CurrentUser scope means only the same Windows user profile can unprotect these bytes; no
        ' extra entropy is supplied.
        Encrypt = System.Security.Cryptography.ProtectedData.Protect(encarray, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)

        Exit Function
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Function

    ''' <summary>
    ''' Reverses Encrypt: DPAPI is removed first, then TripleDES, then the bytes are read as UTF-8;
    ''' any failure, such as data protected by another user, returns Nothing, which
    ''' GetServerLoginInfo treats as no saved login.
    ''' </summary>
    Public Function Decrypt(ByVal inputInBytes() As Byte) As String

        On Error GoTo L0

        inputInBytes = System.Security.Cryptography.ProtectedData.Unprotect(inputInBytes, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)
        Dim enstr As New System.Text.UTF8Encoding
        Dim des As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        Dim desdecryp As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor(key, iv)
        Dim storestr As New System.IO.MemoryStream()
        Dim encstream As New System.Security.Cryptography.CryptoStream(storestr, desdecryp, System.Security.Cryptography.CryptoStreamMode.Write)
        encstream.Write(inputInBytes, 0, inputInBytes.Length)
        encstream.FlushFinalBlock()
        storestr.Position = 0
        ' An empty password decrypts to zero bytes, making this an array with upper bound -1, so
        ' Decrypt returns an empty string rather than Nothing.
        Dim encarray(CInt(storestr.Length - 1)) As Byte
        storestr.Read(encarray, 0, CInt(storestr.Length))
        encstream.Close()
        Dim utfd As New System.Text.UTF8Encoding
        Decrypt = utfd.GetString(encarray)

        Exit Function
L0:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        'Resume Next
    End Function
End Class
