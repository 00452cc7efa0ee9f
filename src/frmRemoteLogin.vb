''' <summary>
''' Collects connection details and starts a background ODBC login on the shared oConnection object,
''' listening to its ConnectionStatusChange event for the outcome. OK_Click validates the fields,
''' disables the inputs and subscribes before starting the login. ODBCConnectionStatusChange then
''' either shows Page1_MainForm and closes this form, or re-enables the inputs and shows the error.
''' It unsubscribes in both cases, so each retry attaches exactly one handler. On load, the server
''' list is filled and focus goes to the first empty field. Picking a server fills in its stored
''' credentials.
''' </summary>
Public Class frmRemoteLogin
    ''' <summary>
    ''' Lets EnableAllControls re-invoke itself on the UI thread when it is called from another
    ''' thread.
    ''' </summary>
    Private Delegate Sub EnableAllControls_delegate()

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        ' Only a Yes answer reaches myFinalExit, because vbYesNo offers no other choices.
        If MsgBox("Are you sure you want to abort the login?  This will exit the application.", vbYesNo, "Cancel login") <> vbNo Then
            myFinalExit(False)
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        If Len(txtServerName.Text) = 0 Then
            txtServerName.Focus()
            MsgBox("You must provide a server name")
            Exit Sub
        End If
        If Len(txtPort.Text) = 0 Then
            txtPort.Focus()
            MsgBox("You must provide a port number")
            Exit Sub
        End If
        ' IsNumeric accepts any numeric text, such as "8.5", so this checks the format but not the
        ' range of a valid port.
        If Not IsNumeric(txtPort.Text) Then
            txtPort.Focus()
            MsgBox("The port must be a number")
            Exit Sub
        End If
        If Len(txtUserName.Text) = 0 Then
            txtUserName.Focus()
            MsgBox("You must provide a user name")
            Exit Sub
        End If
        If Len(txtPassword.Text) = 0 Then
            txtPassword.Focus()
            MsgBox("You must provide a password")
            Exit Sub
        End If
        ' Disabling OK first stops a second login from starting while one is pending.
        Me.DisableAllControls()

        AddHandler oConnection.ConnectionStatusChange, AddressOf ODBCConnectionStatusChange
        oConnection.LoginOdbcBackground(txtUserName.Text, txtPassword.Text, txtServerName.Text)
    End Sub

    Public Sub EnableAllControls()
        ' The status event can arrive on a worker thread, so the call is marshalled through
        ' buttonOK's Invoke before any control is touched.
        If buttonOK.InvokeRequired Then
            buttonOK.Invoke(New EnableAllControls_delegate(AddressOf EnableAllControls))
            Exit Sub
        End If

        Me.Cursor = Cursors.Default
        buttonOK.Enabled = True
        txtServerName.Enabled = True
        txtPassword.Enabled = True
        txtUserName.Enabled = True
    End Sub

    Public Sub DisableAllControls()
        buttonOK.Enabled = False
        txtServerName.Enabled = False
        txtPassword.Enabled = False
        txtUserName.Enabled = False
        ' Refresh repaints at once, so the disabled state is visible while the background login
        ' runs.
        Me.Refresh()
    End Sub

    Private Sub ODBCConnectionStatusChange(ByVal oConnectionServer As clsConnectionServer)
        If oConnectionServer.CurrentODBCConnectionStatus = clsConnectionServer.ConnectionStatus.Connected Then
            RemoveHandler oConnectionServer.ConnectionStatusChange, AddressOf ODBCConnectionStatusChange
            Page1_MainForm.Show()
            Me.Close()
        ElseIf oConnectionServer.CurrentODBCConnectionStatus = clsConnectionServer.ConnectionStatus.LoginFailed Then
            EnableAllControls()
            RemoveHandler oConnectionServer.ConnectionStatusChange, AddressOf ODBCConnectionStatusChange
            MsgBox(oConnectionServer.LastOdbcConnectionError)
        ElseIf oConnectionServer.CurrentODBCConnectionStatus = clsConnectionServer.ConnectionStatus.OffLine Then
            Debugger.Break()
        ElseIf oConnectionServer.CurrentODBCConnectionStatus <> clsConnectionServer.ConnectionStatus.LoginPending Then
            Debugger.Break()
        End If
    End Sub

    Private Sub RemoteLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If OpenDatabase() Then
            FillInDropDownServerList(txtServerName, False)
        End If
        ' If all three fields are already filled, focus stays wherever the form puts it by
        ' default.
        If Len(txtServerName.Text) = 0 Then
            txtServerName.Focus()
        ElseIf Len(txtUserName.Text) = 0 Then
            txtUserName.Focus()
        ElseIf Len(txtPassword.Text) = 0 Then
            txtPassword.Focus()
        End If
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        OpenHelpFile()
    End Sub

    Private Sub txtServerName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerName.SelectedIndexChanged
        Dim sPassword As String = ""
        Dim lPort As Long
        Dim sUsername As String = ""
        ' The fields are overwritten only when a saved entry is found. Otherwise the values
        ' already typed remain.
        If GetServerLoginInfo(txtServerName.Text, False, sUsername, lPort, sPassword) Then
            txtPassword.Text = sPassword
            txtPort.Text = lPort.ToString
            txtUserName.Text = sUsername
        End If
    End Sub
End Class
