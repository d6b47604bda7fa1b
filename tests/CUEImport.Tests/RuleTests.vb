Imports System.Data.Odbc
Imports System.Reflection

''' <summary>The rules the wizard rests on: lookups, validation, statement text, version and settings.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Runs the lookup against seeded users. A user holding both the given alias and the given
    ''' extension is named with both values, an alias-only hit is marked local, and an
    ''' extension-only hit names just the extension. A user in another location counts as no
    ''' conflict.
    ''' </summary>
    <Fact>
    Public Sub FindSubscriber_ChecksAliasAndExtensionThenAliasThenExtensionLocally()
        Run(Sub()
                ' Every lookup goes over the login form's ODBC connection, so it must be open
                ' first; LogIn returns at once when it already is.
                LogIn()
                ' The three ByRef outputs are reused by every call below, so each call must
                ' overwrite them; the miss further down checks this by expecting an empty
                ' description.
                Dim strID As String = "", iCount As Integer, strDescription As String = ""
                ' Both values belong to one seeded user, so the description names both and strID
                ' receives that user's ObjectID.
                Assert.True(bFindSubscriberByAliasOrExtension("jsmith", "1001", strID, iCount, strDescription))
                Assert.Equal("Conflicting alias=jsmith and extension=1001", strDescription)
                Assert.Equal(CStr(Query("SELECT ObjectID FROM vw_User WHERE Alias='jsmith'")), strID)
                ' The alias in other capitals with an unused extension still matches, and the
                ' description keeps the spelling passed in, so the alias comparison ignores case.
                Assert.True(bFindSubscriberByAliasOrExtension("JSmith", "9999", strID, iCount, strDescription))
                Assert.Equal("Conflicting alias=JSmith local", strDescription)
                ' An unknown alias with an extension held by exactly one user gives the
                ' extension-only wording.
                Assert.True(bFindSubscriberByAliasOrExtension("nobody", "1002", strID, iCount, strDescription))
                Assert.Equal("Conflicting extension=1002", strDescription)
                ' An empty alias adds no match of its own and gives the same result as an unknown
                ' one.
                Assert.True(bFindSubscriberByAliasOrExtension("", "1002", strID, iCount, strDescription))
                Assert.Equal("Conflicting extension=1002", strDescription)
                ' rbrown lives in another location, so he is no conflict here.
                Assert.False(bFindSubscriberByAliasOrExtension("rbrown", "2001", strID, iCount, strDescription))
                ' A miss returns False and clears the description left by the previous call.
                Assert.Equal("", strDescription)

                ' A second local user on 1002 turns the single match into several.
                Query("INSERT INTO tbl_User (ObjectID, Alias, DTMFAccessID, PartitionObjectID, LocationObjectID, IsTemplate) " &
                      "SELECT 'twin-1002', 'twin', '1002', '7f1b2c3d-0000-4000-8000-000000000002', ObjectID, 0 FROM vw_LocalVMS")
                ' Finally removes the extra row, so a failed assertion cannot leave a duplicate
                ' extension behind for later tests.
                Try
                    ' With two users on the extension, the query returns False but still fills
                    ' strID. Callers must read iCount to tell several hits from none.
                    Assert.False(bQueryDatabaseForUserByAliasOrExtension("", "1002", True, iCount, strID))
                    Assert.Equal(2, iCount)
                    Assert.NotEqual("", strID)
                    ' The inserted alias alone matches exactly one row, which gives True and a
                    ' count of 1.
                    Assert.True(bQueryDatabaseForUserByAliasOrExtension("twin", "", True, iCount, strID))
                    Assert.Equal(1, iCount)
                    ' With several users on the extension the finder returns False. Its wording
                    ' depends on whether an alias was passed: a non-empty alias gives 'Conflicts
                    ' with multiple extensions', and an empty one gives 'Multiple conflicts with
                    ' extension'.
                    Assert.False(bFindSubscriberByAliasOrExtension("nobody", "1002", strID, iCount, strDescription))
                    Assert.Equal("Conflicts with multiple extensions=1002", strDescription)
                    Assert.False(bFindSubscriberByAliasOrExtension("", "1002", strID, iCount, strDescription))
                    Assert.Equal("Multiple conflicts with extension=1002", strDescription)
                Finally
                    Query("DELETE FROM tbl_User WHERE ObjectID='twin-1002'")
                End Try
                ' An unused extension gives False with a count of 0, the third outcome beside one
                ' match and several.
                Assert.False(bQueryDatabaseForUserByAliasOrExtension("", "4242", True, iCount, strID))
                Assert.Equal(0, iCount)
            End Sub)
    End Sub

    ''' <summary>
    ''' An empty alias or dial string passes only when the second argument allows it.
    ''' bIsValidExtension reports each rejection through a message, and the test reads that message
    ''' back.
    ''' </summary>
    <Fact>
    Public Sub Validation_AliasExtensionAndDialString()
        Run(Sub()
                Assert.True(bIsValidAlias("", True))
                Assert.False(bIsValidAlias("", False))
                Assert.True(bIsValidAlias("j.smith_2", False))
                ' Space, @, backslash, *, parentheses and hyphen are each rejected even with empty
                ' allowed; dot, underscore and digits pass.
                For Each strBad In {"j smith", "j@smith", "j\smith", "j*", "j(", "j)", "j-smith"}
                    Assert.False(bIsValidAlias(strBad, True), strBad)
                Next

                ' Each case holds the text, the minimum length, the expected result and the last
                ' message shown. The cases are too short, blank with minimum 0 (accepted
                ' silently), a letter, negative, fractional, and long enough.
                Dim oCases = {({"12", "3", "False", "Extensions must be at least 3 digits in length"}),
                              ({"  ", "0", "True", ""}),
                              ({"12a", "0", "False", "Only numbers are allowed for the extension number"}),
                              ({"-123", "0", "False", "Extensions must be positive numbers only"}),
                              ({"12.5", "0", "False", "Extension must be a whole number only"}),
                              ({"1234", "3", "True", ""})}
                For Each c In oCases
                    ' Clearing the messages first keeps an earlier case's message from being read
                    ' as this case's.
                    Messages.Clear()
                    Assert.Equal(CBool(c(2)), bIsValidExtension(c(0), CInt(c(1))))
                    Assert.Equal(c(3), LastMessage())
                Next

                ' Whitespace follows the allow-empty flag. Digits with commas, a leading * or a
                ' trailing # are accepted, while ',*#' and a string containing a letter are
                ' rejected.
                Assert.True(bIsValidDialString("  ", True))
                Assert.False(bIsValidDialString("  ", False))
                Assert.True(bIsValidDialString("9,,1234#", False))
                Assert.True(bIsValidDialString("*99", False))
                Assert.False(bIsValidDialString(",*#", True))
                Assert.False(bIsValidDialString("9,1x", True))
            End Sub)
    End Sub

    ''' <summary>
    ''' Builds a procedure call and checks its text parameter by parameter. NVarChar gives a
    ''' ?::lvarchar placeholder and Char gives a plain ?. Int is inlined, Bit becomes 1 or 0, a date
    ''' is quoted with a datetime cast, and 'null' becomes NULL. An empty VarChar or an unparsable
    ''' date adds nothing.
    ''' </summary>
    <Fact>
    Public Sub StoredProcCall_WritesEachParameterByItsTypeAndRunsIt()
        Run(Sub()
                LogIn()
                ' The command text lives in the private static field strCommand of modDBFunctions,
                ' read here by reflection from the program's assembly.
                Dim oText = GetType(frmRemoteLogin).Assembly.GetType("CUEImport.modDBFunctions").GetField("strCommand", BindingFlags.NonPublic Or BindingFlags.Static)
                ' True makes the call begin with the two audit parameters as placeholders.
                StartNewCommand("csp_subscribermodify", True)
                AddCommandParam("pA", OdbcType.NVarChar, "it''s")
                AddCommandParam("pB", OdbcType.Int, "42")
                AddCommandParam("pC", OdbcType.Bit, "True")
                AddCommandParam("pD", OdbcType.Bit, "0")
                AddCommandParam("pE", OdbcType.DateTime, "2009-01-02 03:04:05")
                AddCommandParam("pF", OdbcType.VarChar, "null")
                AddCommandParam("pG", OdbcType.VarChar, "")
                AddCommandParam("pH", OdbcType.Char, "x")
                AddCommandParam("pI", OdbcType.DateTime, "not a date")
                Assert.Equal("execute procedure csp_subscribermodify ( pAuditAlias=?,pAuditComponent=?,pA=?::lvarchar,pB=42,pC=1,pD=0," &
                             "pE='2009-01-02 03:04:05'::datetime year to fraction,pF=NULL,pH=?,", oText.GetValue(Nothing))

                ' An ObjectID that matches no user makes ExecuteProc return False.
                StartNewCommand("csp_subscribermodify", False)
                AddCommandParam("pObjectID", OdbcType.Char, "no-such-user")
                AddCommandParam("pVoiceName", OdbcType.VarChar, "NULL")
                Assert.False(ExecuteProc())

                ' With a real user's ObjectID the same procedure succeeds. The stored voice name
                ' shows that the doubled quote reaches the server as a single one.
                Dim strID As String = CStr(Query("SELECT ObjectID FROM vw_User WHERE Alias='mjones'"))
                StartNewCommand("csp_subscribermodify", True)
                AddCommandParam("pObjectID", OdbcType.Char, strID)
                AddCommandParam("pVoiceName", OdbcType.NVarChar, "it''s.wav")
                Assert.True(ExecuteProc())
                Assert.Equal("it's.wav", CStr(Query("SELECT VoiceName FROM vw_User WHERE ObjectID=?", strID)))
                ' Starting a new command discards the earlier parameters and leaves only the audit
                ' prefix.
                StartNewCommand("csp_subscribermodify", True)
                Assert.Equal("execute procedure csp_subscribermodify ( pAuditAlias=?,pAuditComponent=?,", oText.GetValue(Nothing))

                ' A procedure that completes without a row gives no ID, and the connection goes on.
                Query("CREATE OR REPLACE FUNCTION pg_temp.csp_none(pAuditAlias text DEFAULT NULL, pAuditComponent text DEFAULT NULL) " &
                      "RETURNS SETOF text LANGUAGE sql AS 'SELECT NULL::text WHERE false'")
                StartNewCommand("pg_temp.csp_none", True)
                Dim strOut As String = "", strError As String = ""
                ' ExecuteProc still returns True when the procedure yields no row, but it sets
                ' strOut to Nothing and explains in strError.
                Assert.True(ExecuteProc(strOut, Nothing, strError))
                Assert.Null(strOut)
                Assert.Equal("No ObjectID returned", strError)
                Assert.Equal("mjones", strReturnSingleValueFromQuery("SELECT Alias FROM vw_User WHERE DTMFAccessID='1002'"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Version_ComparesNumberByNumber()
        Run(Sub()
                ' The global version is saved and put back in Finally, so the fixed values do not
                ' outlive this test.
                Dim oSaved = UnityVer
                Try
                    UnityVer.iMajor = 2 : UnityVer.iMinor = 1 : UnityVer.iBuild = 1 : UnityVer.iRevision = 5
                    Assert.True(bIsVersionGreaterThanOrEqualTo(2, 1, 1, 5, True))
                    Assert.False(bIsVersionGreaterThanOrEqualTo(2, 1, 1, 5, False))
                    Assert.True(bIsVersionGreaterThanOrEqualTo(2, 1, 0, 0, True))
                    Assert.True(bIsVersionGreaterThanOrEqualTo(1, 9, 9, 9, True))
                    Assert.False(bIsVersionGreaterThanOrEqualTo(2, 1, 1, 6, True))
                    Assert.False(bIsVersionGreaterThanOrEqualTo(2, 2, 0, 0, True))
                    Assert.False(bIsVersionGreaterThanOrEqualTo(8, 0, 0, 0, True))
                Finally
                    UnityVer = oSaved
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' First checks that the helper's ciphertext differs from the UTF-8 bytes and decrypts back.
    ''' Then checks that OpenDatabase, given a Servers table without WindowsLoginName, leaves one
    ''' that has it, and that login info saves and reads back.
    ''' </summary>
    <Fact>
    Public Sub SettingsStore_EncryptsThePasswordAndReplacesAnOldTable()
        Run(Sub()
                Dim oDES As New TripleDES
                Dim oSecret As Byte() = oDES.Encrypt("pässwörd 1")
                Assert.NotEqual(Text.Encoding.UTF8.GetBytes("pässwörd 1"), oSecret)
                Assert.Equal("pässwörd 1", oDES.Decrypt(oSecret))
                ' The key and IV in the code alone do not decrypt it.
                Dim oCode = {"key", "iv"}.Select(Function(s) CType(GetType(TripleDES).GetField(s, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oDES), Byte())).ToArray()
                Dim strFromCode As String = ""
                Try
                    ' A plain provider given only those bytes either throws, which is swallowed
                    ' and leaves strFromCode empty, or yields other text. The assertion holds only
                    ' if Encrypt uses more than those two fields.
                    Dim oDecryptor = New Security.Cryptography.TripleDESCryptoServiceProvider().CreateDecryptor(oCode(0), oCode(1))
                    strFromCode = Text.Encoding.UTF8.GetString(oDecryptor.TransformFinalBlock(oSecret, 0, oSecret.Length))
                Catch ex As Security.Cryptography.CryptographicException
                End Try
                Assert.NotEqual("pässwörd 1", strFromCode)

                ' A settings file from before WindowsLoginName is replaced by the clean one.
                Dim strSettings As String = Path.Combine(MyProject.Application.Info.DirectoryPath, "settings.mdb")
                ' The settings connection is closed so the copy can overwrite the open file.
                oSettingsMDBConnection.Close()
                File.Copy(Path.Combine(MyProject.Application.Info.DirectoryPath, "settings_clean.mdb"), strSettings, True)
                Using oOld As New Jet.OleDb.OleDbConnection("Data Source=" & strSettings)
                    oOld.Open()
                    ' Dropping and recreating Servers without WindowsLoginName gives the older
                    ' layout that OpenDatabase must detect.
                    For Each strSQL In {"DROP TABLE Servers", "CREATE TABLE Servers (LoginName TEXT, ServerName TEXT)"}
                        Dim oCommand As New Jet.OleDb.OleDbCommand(strSQL, oOld)
                        oCommand.ExecuteNonQuery()
                    Next
                End Using
                Assert.False(bFieldExists("WindowsLoginName"))
                ' The server database is closed so OpenDatabase reopens the altered file.
                myServerDatabase.Close()
                Assert.True(OpenDatabase())
                Assert.True(bFieldExists("WindowsLoginName"))
                ' The password goes through the same encryption; reading back user, port and
                ' password checks that they survive together.
                AddServerLoginInfo("srv-store", "someone", 20532, "pässwörd 1")
                Dim strUser As String = "", strPassword As String = "", lPort As Long
                Assert.True(GetServerLoginInfo("srv-store", strUser, lPort, strPassword))
                Assert.Equal({"someone", "20532", "pässwörd 1"}, {strUser, lPort.ToString, strPassword})
            End Sub)
    End Sub
End Class
