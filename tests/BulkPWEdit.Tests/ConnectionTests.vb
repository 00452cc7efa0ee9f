''' <summary>
''' Drives the login window and the connection object against the test server. Each test first
''' closes the shared ODBC connection, so it starts logged out. A good login through the window must
''' close the window, show the main page and save the server's login details. A wrong password must
''' leave the fields usable, show the driver's reason with troubleshooting text and record a failed
''' status. A direct blocking login must read the server's version and primary location.
''' </summary>
Public Class ConnectionTests

    <Fact>
    Public Sub LoginWindowOpensTheMainPageAndRemembersTheServer()
        UiThread.Run(Sub()
                         ' Closing the shared connection means the login below starts from
                         ' scratch, whatever an earlier test left open.
                         oConnection.OdbcConnection.Close()
                         Dim oLogin As frmRemoteLogin = BulkPWEdit.My.MyProject.Forms.frmRemoteLogin
                         oLogin.Show()
                         Assert.Equal("", String.Join("|", UiDriver.Messages))
                         oLogin.txtServerName.Text = "mainpagetest"
                         oLogin.txtUserName.Text = UiThread.strLogin
                         oLogin.txtPassword.Text = UiThread.strPassword
                         UiDriver.Answering(Sub()
                                                oLogin.buttonOK.PerformClick()
                                                ' The wait runs inside the answered action, so the
                                                ' checks below run only after the login window has
                                                ' been disposed.
                                                UiThread.WaitFor(Function() oLogin.IsDisposed)
                                            End Sub)
                         Assert.Empty(UiDriver.Messages)
                         Assert.True(BulkPWEdit.My.MyProject.Forms.Page1_MainForm.Visible)
                         BulkPWEdit.My.MyProject.Forms.Page1_MainForm.Hide()
                         Dim strUser As String = "", strPassword As String = "", lPort As Long
                         ' The saved entry is found under the server name typed above, and
                         ' strPassword is filled with the password that was used.
                         Assert.True(GetServerLoginInfo("mainpagetest", False, strUser, lPort, strPassword))
                         Assert.Equal(UiThread.strPassword, strPassword)
                     End Sub)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheDriversReasonAndReenablesTheFields()
        UiThread.Run(Sub()
                         oConnection.OdbcConnection.Close()
                         Dim oLogin As New frmRemoteLogin
                         oLogin.Show()
                         oLogin.txtServerName.Text = "failtest"
                         oLogin.txtUserName.Text = UiThread.strLogin
                         oLogin.txtPassword.Text = "wrong"
                         UiDriver.Answering(Sub()
                                                oLogin.buttonOK.PerformClick()
                                                ' The wait needs both a message and OK enabled
                                                ' again, because the failure message alone does not
                                                ' show that the fields came back.
                                                UiThread.WaitFor(Function() UiDriver.Messages.Count > 0 AndAlso oLogin.buttonOK.Enabled)
                                            End Sub, "OK")
                         Assert.Contains("password authentication failed", UiDriver.Messages(0))
                         Assert.Contains("Troubleshooting Tips", UiDriver.Messages(0))
                         Assert.True(oLogin.txtPassword.Enabled)
                         Assert.Equal(ClsConnectionServer.ConnectionStatus.LoginFailed, oConnection.CurrentOdbcConnectionStatus)
                         oLogin.Dispose()
                     End Sub)
    End Sub

    <Fact>
    Public Sub LoginReadsTheServersVersionAndLocation()
        UiThread.Run(Sub()
                         oConnection.OdbcConnection.Close()
                         Assert.True(oConnection.LoginOdbcBlocking(UiThread.strLogin, UiThread.strPassword, UiThread.strServer))
                         Assert.Empty(UiDriver.Messages)
                         Assert.Equal("12.5(1.1190021-7)", oConnection.VersionString)
                         Assert.True(oConnection.IsVersionGreaterThanOrEqualTo(2, 1, 0, 0))
                         Assert.False(oConnection.IsVersionGreaterThanOrEqualTo(12, 5, 2, 0))
                         Assert.False(oConnection.IsCoRes)
                         Assert.NotEqual("", oConnection.PrimaryLocationObjectId)
                     End Sub)
    End Sub

End Class
