Imports BulkPWEdit.Calranex.Utility

''' <summary>
''' Checks that the settings database keeps each server's login, encrypted and updated in place, and
''' saves and returns the email notification settings. Each test runs on the UI thread through
''' UiThread.Run and must open the database first. ServerRows reads the Servers table directly, so a
''' test can check rows the program's own lookups hide.
''' </summary>
Public Class SettingsFileTests

    ''' <summary>
    ''' Needs MDBSettingsConnection already opened by OpenDatabase; returns one PWHash byte array
    ''' for each row with that server name, so the count shows whether saves were merged.
    ''' </summary>
    Private Shared Function ServerRows(ByVal strServer As String) As List(Of Byte())
        Dim lstHashes As New List(Of Byte())
        ' The program's own OleDb types (the stand-in off Windows), used late bound.
        Dim oCmd As Object = Activator.CreateInstance(MDBSettingsConnection.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"))
        oCmd.Connection = MDBSettingsConnection
        oCmd.CommandText = "SELECT PWHash FROM Servers WHERE ServerName = ?"
        ' OleDb fills "?" placeholders by position, so the parameter name is only a label.
        oCmd.Parameters.AddWithValue("ServerName", strServer)
        Dim oReader As Object = oCmd.ExecuteReader()
        While oReader.Read()
            lstHashes.Add(CType(oReader("PWHash"), Byte()))
        End While
        oReader.Close()
        Return lstHashes
    End Function

    <Fact>
    Public Sub RemembersEachServersLoginEncryptedAndUpdatesIt()
        UiThread.Run(Sub()
                         Assert.True(OpenDatabase())
                         Dim strUser As String = "", strPassword As String = "", lPort As Long
                         AddServerLoginInfo("settings-a", "firstadmin", 20532, "FirstSecret", False)
                         ' Saving the same server again with a different account must replace the
                         ' first row: the lookup then gives the second account and ServerRows
                         ' finds exactly one row.
                         AddServerLoginInfo("settings-a", "secondadmin", 20532, "SecondSecret", False)
                         Assert.True(GetServerLoginInfo("settings-a", False, strUser, lPort, strPassword))
                         Assert.Equal("secondadmin|SecondSecret|20532", strUser & "|" & strPassword & "|" & lPort)
                         Dim lstHashes As List(Of Byte()) = ServerRows("settings-a")
                         Assert.Single(lstHashes)
                         ' The stored bytes, read as ASCII text, must not contain the plain
                         ' password.
                         Assert.DoesNotContain("SecondSecret", Text.Encoding.ASCII.GetString(lstHashes(0)))
                         ' A server never saved makes the lookup return False.
                         Assert.False(GetServerLoginInfo("settings-never", False, strUser, lPort, strPassword))
                     End Sub)
    End Sub

    <Fact>
    Public Sub LoginWindowListsTheLatestServerFirstAndFillsItsAccount()
        UiThread.Run(Sub()
                         Assert.True(OpenDatabase())
                         AddServerLoginInfo("settings-older", "olderadmin", 20532, "OlderSecret", False)
                         ' Waiting over a second makes the two save times differ, so the list
                         ' order can only come from which server was saved last.
                         Threading.Thread.Sleep(1100)
                         AddServerLoginInfo("settings-newer", "neweradmin", 20532, "NewerSecret", False)
                         Dim oLogin As New frmRemoteLogin
                         oLogin.Show()
                         Assert.Equal("settings-newer", oLogin.txtServerName.Items(0).ToString)
                         ' Selecting a server fills the user and password boxes from its saved
                         ' login.
                         oLogin.txtServerName.SelectedItem = "settings-older"
                         Assert.Equal("olderadmin|OlderSecret", oLogin.txtUserName.Text & "|" & oLogin.txtPassword.Text)
                         oLogin.Dispose()
                     End Sub)
    End Sub

    <Fact>
    Public Sub EmailSettingsComeBackAsSaved()
        UiThread.Run(Sub()
                         Assert.True(OpenDatabase())
                         ' The email settings functions use the connection attached here, so
                         ' attaching must come before saving and reading.
                         ExtendedSettingsAccessDatabaseFunctions.AttachToDatabase(MDBSettingsConnection)
                         ExtendedSettingsAccessDatabaseFunctions.SaveEmailNotificationSettings("127.0.0.1", "mailer", "MailSecret", 587, "New PIN", "admin@example.test", "to@example.test", True, True, "Your PIN is %PIN%" & vbCrLf & "Bye")
                         Dim strServer As String = "", strLogin As String = "", strPassword As String = "", iPort As Integer
                         Dim strSubject As String = "", strFrom As String = "", strTo As String = "", bEnabled As Boolean, bSsl As Boolean, strBody As String = ""
                         Assert.True(ExtendedSettingsAccessDatabaseFunctions.GetEmailNotificationSettings(strServer, strLogin, strPassword, iPort, strSubject, strFrom, strTo, bEnabled, bSsl, strBody))
                         ' Joining all ten values checks every field in one assertion, including
                         ' the line break and the %PIN% text kept unchanged in the body.
                         Assert.Equal("127.0.0.1|mailer|MailSecret|587|New PIN|admin@example.test|to@example.test|True|True|Your PIN is %PIN%" & vbCrLf & "Bye",
                                      String.Join("|", strServer, strLogin, strPassword, iPort, strSubject, strFrom, strTo, bEnabled, bSsl, strBody))
                     End Sub)
    End Sub

End Class
