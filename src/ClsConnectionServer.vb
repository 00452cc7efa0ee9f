' Opens an ODBC connection to a remote directory database, either blocking or on a
' BackgroundWorker, and records the outcome in a ConnectionStatus value announced through
' ConnectionStatusChange. Once the connection is open, FillLocationProperties reads the local
' location row and InitVersionInfo parses the current schema's product string into the private
' version structure. IsVersionGreaterThanOrEqualTo compares against that structure. Both follow-up
' readers query through oDBFunctions, which is built with this instance, so they rely on
' OdbcConnection already being open.
Imports System.ComponentModel
Imports System.Data.Odbc

Public Class ClsConnectionServer

    ''' <summary>
    ''' Filled only by InitVersionInfo, which zeroes the numeric parts first, so before a successful
    ''' parse every comparison sees version 0.0.0.0.
    ''' </summary>
    Private Structure UnityVersion
        Dim Cuc As Boolean
        Dim Major As Integer
        Dim Minor As Integer
        Dim Rev As Integer
        Dim Build As Integer
        Dim Es As String
        Dim Version As String
        Dim CoRes As Boolean
    End Structure

    Public Enum ConnectionStatus
        OffLine
        LoginPending
        LoginFailed
        Connected
    End Enum
    Dim _unityVer As UnityVersion
    Dim _displayName As String = ""
    Dim _serverAddress As String = ""
    Dim _primaryLocationObjectId As String = ""
    Dim _domainName As String = ""
    Dim _odbcLastError As String = ""

    Dim _odbcLogin As String = ""
    Dim _odbcPassword As String = ""
    Dim _odbcServer As String
    ''' <summary>
    ''' Moves between OffLine, LoginPending, LoginFailed and Connected only inside the two login
    ''' methods and the worker handlers; nothing in this class sets it back to OffLine after
    ''' construction.
    ''' </summary>
    Private _odbcConnectionStatus As ConnectionStatus = ConnectionStatus.OffLine

    Public oDBFunctions As clsDBFunctions
    Public OdbcConnection As New System.Data.Odbc.OdbcConnection
    Private ReadOnly _instanceClassIndex As Integer

    Private Shared _classInstanceCount As Integer
    Private WithEvents _backgroundWorker As BackgroundWorker
    Public Sub New()
        ' The shared counter gives each instance a 1-based index in creation order, so the first
        ' instance gets 1.
        _classInstanceCount += 1
        _instanceClassIndex = _classInstanceCount
        _odbcConnectionStatus = ConnectionStatus.OffLine
        oDBFunctions = New clsDBFunctions(Me)
    End Sub
    Public ReadOnly Property VersionString As String
        Get
            Return _unityVer.Version
        End Get
    End Property
    Public ReadOnly Property IsCoRes As Boolean
        Get
            Return _unityVer.CoRes
        End Get
    End Property
    Public ReadOnly Property DisplayName As String
        Get
            Return _displayName
        End Get
    End Property
    Public ReadOnly Property ServerAddress As String
        Get
            Return _serverAddress
        End Get
    End Property
    Public ReadOnly Property PrimaryLocationObjectId As String
        Get
            Return _primaryLocationObjectId
        End Get
    End Property
    Public ReadOnly Property DomainName As String
        Get
            Return _domainName
        End Get
    End Property
    Public ReadOnly Property LastOdbcConnectionError As String
        Get
            Return _odbcLastError
        End Get
    End Property
    Public ReadOnly Property OdbcLogin As String
        Get
            Return _odbcLogin
        End Get
    End Property
    Public ReadOnly Property OdbcPassword As String
        Get
            Return _odbcPassword
        End Get
    End Property
    Public ReadOnly Property OdbcServerName As String
        Get
            Return _odbcServer
        End Get
    End Property
    ''' <summary>
    ''' Raised for LoginPending, Connected and LoginFailed in the background path. The blocking
    ''' login never raises it.
    ''' </summary>
    Public Event ConnectionStatusChange(oConnectionServer As ClsConnectionServer)
    Public ReadOnly Property CurrentOdbcConnectionStatus As ConnectionStatus
        Get
            Return _odbcConnectionStatus
        End Get
    End Property
    ''' <summary>
    ''' Returns the same text as LastOdbcConnectionError.
    ''' </summary>
    Public ReadOnly Property OdbcConnectionError As String
        Get
            Return _odbcLastError
        End Get
    End Property
    Public ReadOnly Property InstanceIndex As Integer
        Get
            Return _instanceClassIndex
        End Get
    End Property

    ''' <summary>
    ''' Runs on a worker thread, so the LoginFailed event raised here reaches handlers on that
    ''' thread. Only OdbcException is caught; any other exception becomes e.Error in
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub _backgroundWorker_DoWork(ByVal sender As Object,
                        ByVal e As System.ComponentModel.DoWorkEventArgs) _
                        Handles _backgroundWorker.DoWork
        Try
            OdbcConnection.Open()
        Catch ex As OdbcException
            _odbcConnectionStatus = ConnectionStatus.LoginFailed
            _odbcLastError = GetLoginErrorString(ex)
            ' Marks the run as cancelled so RunWorkerCompleted takes its empty Cancelled branch,
            ' because status, error text and the event were already handled here.
            e.Cancel = True
            RaiseEvent ConnectionStatusChange(Me)
        End Try
    End Sub
    ''' <summary>
    ''' On success this handler finishes the login that DoWork began. BackgroundWorker raises it on
    ''' the context that called RunWorkerAsync, so the Connected event normally reaches handlers on
    ''' the starting thread.
    ''' </summary>
    Private Sub _backgroundWorker_RunWorkerCompleted(ByVal sender As Object,
                                ByVal e As RunWorkerCompletedEventArgs) _
                                Handles _backgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
        Else
            'Finally, handle the case where the operation 
            'succeeded.
            If (OdbcConnection.State = ConnectionState.Open) Then
                ' Passes the stored server, login and password along with 20532, the same number
                ' used as Service in the connection string. Only the background path makes this
                ' call.
                AddServerLoginInfo(_odbcServer, _odbcLogin, 20532, _odbcPassword, False)
                _odbcConnectionStatus = ConnectionStatus.Connected
                _odbcLastError = ""
                ' Location is read before version info, and both need the connection opened above.
                FillLocationProperties()
                InitVersionInfo()
                RaiseEvent ConnectionStatusChange(Me)
            Else
                If System.Diagnostics.Debugger.IsAttached Then
                    System.Diagnostics.Debugger.Break()  ' should never hit this
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes only the first row of vw_LocalVMS. If there are no rows, the four properties keep
    ''' their earlier values, which start as empty strings.
    ''' </summary>
    Private Sub FillLocationProperties()

        Dim odr As OdbcDataReader = Nothing

        If Not oDBFunctions.bFillDataReader("SELECT * FROM vw_LocalVMS", odr) Then
            If System.Diagnostics.Debugger.IsAttached Then
                System.Diagnostics.Debugger.Break()
            End If
        End If
        If odr IsNot Nothing Then
            If odr.HasRows Then
                odr.Read()
                _displayName = odr.Item("DisplayName").ToString
                _primaryLocationObjectId = odr.Item("ObjectID").ToString
                _domainName = odr.Item("SMTPDomain").ToString
                _serverAddress = odr.Item("HostAddress").ToString
            End If
        End If
        ' If the query left odr as Nothing, Close throws and this empty Catch absorbs it.
        Try
            odr.Close()
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Returns an empty string for Nothing. Otherwise it builds a header naming _odbcServer, a line
    ''' chosen by the first error's NativeError, and a fixed troubleshooting tail. For example,
    ''' NativeError -930 yields the header, the server-not-found line, then the tail. An unlisted
    ''' code, or an exception with no errors, falls back to the driver's message.
    ''' </summary>
    Private Function GetLoginErrorString(ByVal ex As OdbcException) As String

        GetLoginErrorString = ""

        If ex Is Nothing Then
            Exit Function
        End If

        ' _odbcServer is set by LoginOdbcBackground and LoginOdbcBlocking.
        Dim strMsg As String = "The login attempt to " & _odbcServer & " failed." & vbCrLf & vbCrLf
        Select Case ex.Errors.Count
            Case Is > 0
                Select Case ex.Errors.Item(0).NativeError
                    Case -908
                        strMsg = strMsg & "System error -908 This usually means the server is not found or that the ODBC Proxy is not enabled or cannot be reached on port 20532.  Make sure that port is not being blocked, that the database proxy service is currently active and running and that the server name can be resolved properly from this Windows machine." & vbCrLf
                    Case -930
                        strMsg = strMsg & "System error -930 This usually means the server is not found.  Make sure that the server name can be resolved properly from this Windows machine." & vbCrLf
                    Case -11048
                        strMsg = strMsg & "System error -11048 This usually means the ODBC driver is not installed properly or it can sometimes mean the PATH environment variable is too long - try moving the INFORMIXDIR/bin reference to the beginning of the PATH." & vbCrLf
                    Case -27001
                        strMsg = strMsg & "System error -27001 This usually means the user name or password are wrong or that they correspond to a user that does not have the Remote Database Access role assigned to them or that the user's password has expired or is set to require a reset at next login or the account has been locked." & vbCrLf
                    Case Else
                        strMsg = strMsg & "Error retrned from ODBC Driver=" & ex.Message & vbCrLf
                End Select
            Case Else
                strMsg = strMsg & "Error retrned from ODBC Driver=" & ex.Message & vbCrLf
        End Select
        strMsg = strMsg & vbCrLf & "Make sure Connection has been properly configured to allow for remote logins.  See the 'Troubleshooting Tips' section in the help file for more details on this and other potential issues that could cause connection failures."
        GetLoginErrorString = strMsg
    End Function
    ''' <summary>
    ''' Returns True when connected. On an OdbcException it shows the message box and leaves through
    ''' Exit Function, which returns the default False. It does not store the login or password, so
    ''' OdbcLogin and OdbcPassword keep whatever an earlier background login set.
    ''' </summary>
    Public Function LoginOdbcBlocking(ByVal strLoginName As String, ByVal strPassword As String, ByVal strServerName As String) As Boolean

        ' The builder quotes a server, login or password that holds a separator such as ; or =.
        Dim oConnectionString As New OdbcConnectionStringBuilder("Driver=IBM INFORMIX ODBC DRIVER;Server=ciscounity;Service=20532;Protocol=onsoctcp;Database=UnityDirDb;DB_LOCALE=en_us.utf8;CLIENT_LOCALE=en_us.utf8")
        oConnectionString("Host") = strServerName
        oConnectionString("UID") = strLoginName
        oConnectionString("PWD") = strPassword

        ' As in LoginOdbcBackground, an open connection is reported as Connected and kept.
        If OdbcConnection.State = ConnectionState.Open Then
            _odbcConnectionStatus = ConnectionStatus.Connected
            Return True
        End If
        ' Assigned only after the already-open check, so an early return leaves the previously
        ' recorded server name in place.
        _odbcServer = strServerName
        OdbcConnection.ConnectionString = oConnectionString.ConnectionString
        Try
            OdbcConnection.Open()
        Catch ex As OdbcException
            _odbcConnectionStatus = ConnectionStatus.LoginFailed
            _odbcLastError = GetLoginErrorString(ex)
            MsgBox(_odbcLastError)
            Exit Function
        End Try

        _odbcConnectionStatus = ConnectionStatus.Connected
        _odbcLastError = ""
        FillLocationProperties()
        InitVersionInfo()
        Return True

    End Function
    Public Function LoginOdbcBackground(ByVal strLoginName As String, ByVal strPassword As String, ByVal strServerName As String) As Boolean

        ' The pending event fires before the open check. An already-open connection therefore
        ' produces two events, LoginPending then Connected, and no worker is started.
        _odbcLastError = ""
        _odbcConnectionStatus = ConnectionStatus.LoginPending
        RaiseEvent ConnectionStatusChange(Me)
        If OdbcConnection.State = ConnectionState.Open Then
            _odbcConnectionStatus = ConnectionStatus.Connected
            RaiseEvent ConnectionStatusChange(Me)
            Exit Function
        End If
        ' These values are kept so that RunWorkerCompleted and OdbcServerName can use them after
        ' the asynchronous open.
        _odbcLogin = strLoginName
        _odbcPassword = strPassword
        _odbcServer = strServerName

        ' The builder quotes a server, login or password that holds a separator such as ; or =.
        Dim oConnectionString As New OdbcConnectionStringBuilder("Driver=IBM INFORMIX ODBC DRIVER;Server=ciscounity;Service=20532;Protocol=onsoctcp;Database=UnityDirDb;DB_LOCALE=en_us.utf8;CLIENT_LOCALE=en_us.utf8")
        oConnectionString("Host") = strServerName
        oConnectionString("UID") = strLoginName
        oConnectionString("PWD") = strPassword

        OdbcConnection.ConnectionString = oConnectionString.ConnectionString
        ' A new worker is created on each call. Assigning to the WithEvents field moves the DoWork
        ' and RunWorkerCompleted handlers onto it. The outcome is delivered through
        ' ConnectionStatusChange, not through the return value.
        _backgroundWorker = New BackgroundWorker
        _backgroundWorker.WorkerSupportsCancellation = True
        _backgroundWorker.RunWorkerAsync()

    End Function

    Public Sub InitVersionInfo()

        'Don't update the version info unless we are connected or this could cause a hang.
        Dim odr As OdbcDataReader = Nothing

        ' Reset first so that any early exit below leaves the numeric parts at zero and CoRes
        ' False.
        _unityVer.Major = 0
        _unityVer.Minor = 0
        _unityVer.Rev = 0
        _unityVer.Build = 0
        _unityVer.Es = ""
        _unityVer.Cuc = True
        _unityVer.CoRes = False

        If OdbcConnection Is Nothing Then
            MsgBox("Login to remote Connection server failed or has broken in InitVersionInfo - no version information can be retrieved.")
            Exit Sub
        End If
        If OdbcConnection.State <> ConnectionState.Open Then
            MsgBox("Login to remote Connection server is not currently open in InitVersionInfo - no version information can be retrieved.")
            Exit Sub
        End If


        Dim strVersion As String

        strVersion = oDBFunctions.strPullConfigurationString("System.SystemSetup.PlatformConfiguration.deployment")
        If strVersion.Length > 0 Then
            ' CoRes becomes True only when the configuration string compares exactly equal to
            ' "coresident"; CompareTo is case-sensitive and culture-aware.
            If strVersion.CompareTo("coresident") = 0 Then
                _unityVer.CoRes = True
            End If
        End If

        If Not oDBFunctions.bFillDataReader("SELECT * FROM vw_Schemainformation WHERE IsCurrent=1", odr) Then
            MsgBox("Unable to pull SchemaInformation data in InitVersionInfo - cannot fetch version.")
            Exit Sub
        End If

        ' A reader with no rows is closed before leaving, so it is not left open.
        If odr Is Nothing OrElse Not odr.HasRows Then
            MsgBox("Could not find current version information from remote database in InitVersionInfo")
            If odr IsNot Nothing Then odr.Close()
            Exit Sub
        End If

        odr.Read()
        strVersion = odr("product").ToString

        'Now we break apart the version string - it should be of the format
        '8.5.1.98ES62-A

        If Len(strVersion) < 6 Then
            MsgBox("Invalid version string pulled from database in InitVersionInfo on clsConnectionServer:" & strVersion)
            odr.Close()
            Exit Sub
        End If

        Dim strParts() As String
        strParts = strVersion.Split(".")
        If UBound(strParts) <> 3 Then
            MsgBox("Invalid version string pulled from database in InitVersionInfo on clsConnectionServer:" & strVersion)
            odr.Close()
            Exit Sub
        End If

        Dim intI As Integer

        ' A part that does not parse leaves the field at 0, because TryParse writes 0 on failure.
        Integer.TryParse(strParts(0), _unityVer.Major)
        Integer.TryParse(strParts(1), _unityVer.Minor)
        Integer.TryParse(strParts(2), _unityVer.Rev)

        ' For 98ES62-A, intI is 2, so Es becomes 62-A and Build parses from 98. Without ES, the
        ' whole fourth part is parsed as Build, and text after the digits makes it 0.
        If strParts(3).Contains("ES") Then
            intI = strParts(3).IndexOf("ES", 0)
            strVersion = strParts(3).Substring(intI + 2)
            _unityVer.Es = strVersion
            strVersion = strParts(3).Substring(0, intI)
            Integer.TryParse(strVersion, _unityVer.Build)
        Else
            Integer.TryParse(strParts(3), _unityVer.Build)
        End If

        ' The ES marker itself is dropped. Major 8, Minor 5, Rev 1, Build 98 and Es 62-A produce
        ' 8.5(1.9862-A).
        _unityVer.Version = _unityVer.Major.ToString.Trim & "." & _unityVer.Minor.ToString.Trim & "(" & _unityVer.Rev.ToString.Trim & "." & _unityVer.Build.ToString.Trim & _unityVer.Es.Trim & ")"

        Try
            odr.Close()
        Catch ex As Exception

        End Try

    End Sub
    Public Function IsVersionGreaterThanOrEqualTo(nMajor As Integer, nMinor As Integer, nRev As Integer, nBuild As Integer) As Boolean

        'Returns True if the version of the remote server is the same or newer than the one specified.

        If _unityVer.Major > nMajor _
            Or (_unityVer.Major = nMajor And _unityVer.Minor > nMinor) _
            Or (_unityVer.Major = nMajor And _unityVer.Minor = nMinor And _unityVer.Rev > nRev) _
            Or (_unityVer.Major = nMajor And _unityVer.Minor = nMinor And _unityVer.Rev = nRev And _unityVer.Build >= nBuild) Then
            Return True
        End If

        Return False

    End Function

End Class
