Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Keeps each Windows user's saved server logins (login name, port, encrypted password, last
''' connect time and a root flag) in a local Access settings file, reached through one shared OleDb
''' connection. OpenDatabase must succeed first, since it creates the file from a template if needed
''' and opens that connection; the other routines check for or rely on it being open.
''' AddServerLoginInfo writes a row by trying an UPDATE and then an INSERT, GetServerLoginInfo reads
''' one row back, and FillInDropDownServerList lists server names, newest first. Encrypt and Decrypt
''' turn passwords into stored bytes and back, using the same module-level Triple DES key and IV.
''' </summary>
Module modMDBSettings
    '.mdb file that holds settings on linked or redistributed servers
    Public MDBSettingsConnection As New OleDbConnection
    'New lock object 
    Private oLockObject As New Object
    ''' <summary>
    ''' Encrypt and Decrypt both use this key, so changing it makes every PWHash already stored
    ''' unreadable; Triple DES accepts only 16- or 24-byte keys.
    ''' </summary>
    Private myKey() As Byte = Encoding.ASCII.GetBytes("PLACEHOLDER-KEY-24-BYTES")
    ''' <summary>
    ''' The IV must be 8 bytes, the Triple DES block size, and must match between Encrypt and
    ''' Decrypt.
    ''' </summary>
    Private myIv() As Byte = Encoding.ASCII.GetBytes("IV-PLHDR")
    ''' <summary>
    ''' Returns True if the connection is already open or opens now; on any failure it shows a
    ''' message box and returns False, so calling it repeatedly is harmless.
    ''' </summary>
    Public Function OpenDatabase() As Boolean
        Dim strConnect As String = ""
        OpenDatabase = False
        If MDBSettingsConnection.State = ConnectionState.Open Then
            OpenDatabase = True
        Else
            'Check to see if the settings.mdb file already exists
            If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\settingsWithEmail.mdb") Then
                'If not, copy the blank template version of the file to that name so the current user will have privileges to write to the file
                If Not System.IO.File.Exists(My.Application.Info.DirectoryPath & "\settings_clean.mdb") Then
                    MsgBox("Could not find the settings_clean.mdb file in the install folder for this application - try reinstalling.")
                    Exit Function
                End If
                Try
                    ' Only reached when the working file is missing, so the overwrite flag never
                    ' replaces existing user settings.
                    System.IO.File.Copy(My.Application.Info.DirectoryPath & "\settings_clean.mdb", My.Application.Info.DirectoryPath & "\settingsWithEmail.mdb", True)
                Catch ex As Exception
                    MsgBox("Error copying empty MDB file template from the installation folder:" & ex.Message)
                    Exit Function
                End Try
            End If
            ' Points at the per-install working copy, never at the template.
            strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & My.Application.Info.DirectoryPath & "\settingsWithEmail.mdb"
            MDBSettingsConnection.ConnectionString = strConnect
            Try
                MDBSettingsConnection.Open()
            Catch ex As Exception
                MsgBox("Failed to open local settings MDB file in OpenDatabase:" & ex.ToString)
                Exit Function
            End Try
            OpenDatabase = True
        End If
    End Function
    ''' <summary>
    ''' Does nothing for an empty server name, and shows a message and returns if the connection is
    ''' closed or the lock is not obtained within 5 seconds.
    ''' </summary>
    Public Sub AddServerLoginInfo(ByVal strServerName As String, ByVal strLoginName As String, ByVal lPort As Long, ByVal strPassword As String, ByVal bRootLogin As Boolean)
        Dim lResult As Integer
        Dim cmdServer As New OleDbCommand
        If Not MDBSettingsConnection.State = ConnectionState.Open Then
            MsgBox("MDB settings database is not open - AddServerLoginInfo call aborted in modMDBSettings")
            Exit Sub
        End If
        If Len(strServerName) = 0 Then
            'Since we are adding server login info - the server but be populated
            Exit Sub
        End If
        'SYNCLOCK - only on access at once to the file
        If Not System.Threading.Monitor.TryEnter(oLockObject, 5000) Then
            MsgBox("Could not get lock to update settings.mdb file in AddServerLoginInfo")
            Exit Sub
        End If
        cmdServer.Connection = MDBSettingsConnection
        cmdServer.CommandType = CommandType.Text
        'Try to do an update first - if that returns a 0 number of records updated, then do an insert
        cmdServer.CommandText = "UPDATE SERVERS Set WindowsLoginName = ?, LoginName = ?, PWHash = ?, Port = ?, LastConnectTime = ?, " _
            & "RootLogin = ? WHERE ServerName = ? and WindowsLoginName = ? AND RootLogin = " & CInt(bRootLogin).ToString
        ' OleDb fills ? markers by position, not by name, so these values must be added in the
        ' same order as the SET list and then the WHERE list. The RootLogin filter is written into
        ' the text as CInt(bRootLogin), which is -1 for True and 0 for False.
        cmdServer.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName)
        cmdServer.Parameters.AddWithValue("LoginName", strLoginName)
        cmdServer.Parameters.AddWithValue("PWHash", Encrypt(strPassword))
        cmdServer.Parameters.AddWithValue("Port", lPort)
        cmdServer.Parameters.AddWithValue("LastConnectTime", FormatDateTime(Now(), DateFormat.GeneralDate))
        cmdServer.Parameters.AddWithValue("RootLogin", bRootLogin)
        cmdServer.Parameters.AddWithValue("ServerNameFilter", strServerName)
        cmdServer.Parameters.AddWithValue("WindowsLoginNameFilter", System.Environment.UserName)
        Try
            ' If the UPDATE throws, lResult stays 0, so the code falls through to an INSERT.
            lResult = cmdServer.ExecuteNonQuery
        Catch ex As Exception
            oLog.ProcessError(ex.Message, Reflection.MethodBase.GetCurrentMethod.Name, Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
        End Try
        Try
            cmdServer.Dispose()
        Catch ex As Exception
        End Try
        'Nothing was updated so we need to INSERT
        If lResult = 0 Then
            ' A zero count means no row matched this server, Windows user and root flag, so a new
            ' row is created. For example, the first save for a server adds one row, and later
            ' saves update it.
            cmdServer = New OleDbCommand
            cmdServer.Connection = MDBSettingsConnection
            cmdServer.CommandType = CommandType.Text
            cmdServer.CommandText = "INSERT INTO Servers (WindowsLoginName, LoginName, PWHash, ServerName, Port, LastConnectTime, RootLogin) VALUES (?,?,?,?,?,?,?)"
            cmdServer.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName)
            cmdServer.Parameters.AddWithValue("LoginName", strLoginName)
            cmdServer.Parameters.AddWithValue("PWHash", Encrypt(strPassword))
            cmdServer.Parameters.AddWithValue("ServerName", strServerName)
            cmdServer.Parameters.AddWithValue("Port", lPort)
            cmdServer.Parameters.AddWithValue("LastConnectTime", FormatDateTime(Now(), DateFormat.GeneralDate))
            ' Unlike the UPDATE, this passes the flag as an integer (-1 or 0), matching the
            ' literal used in the WHERE filters.
            cmdServer.Parameters.AddWithValue("RootLogin", CInt(bRootLogin))
            Try
                cmdServer.ExecuteNonQuery()
            Catch ex As Exception
                oLog.ProcessError(ex.Message, Reflection.MethodBase.GetCurrentMethod.Name, Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            End Try
            Try
                cmdServer.Dispose()
            Catch
            End Try
        End If
        ' Releases the lock taken by TryEnter; every path after a successful TryEnter reaches this
        ' line.
        System.Threading.Monitor.Exit(oLockObject)
    End Sub
    ''' <summary>
    ''' Returns True and fills the ByRef outputs only when a row matches; otherwise the outputs keep
    ''' whatever values the caller passed in. A closed connection is passed to oLog.ProcessError,
    ''' and an empty server name breaks into an attached debugger; both return False.
    ''' </summary>
    Public Function GetServerLoginInfo(ByVal strServerName As String, ByVal bRootLogin As Boolean, ByRef strLoginName As String, ByRef lPort As Long, ByRef strPassword As String) As Boolean
        Dim cmdServer As New OleDbCommand
        Dim rdrServer As OleDbDataReader
        GetServerLoginInfo = False
        If Not MDBSettingsConnection.State = ConnectionState.Open Then
            oLog.ProcessError("connection not open to the MDBSettings object", Reflection.MethodBase.GetCurrentMethod.Name, Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            Exit Function
        End If
        If Len(strServerName) = 0 Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Function
        End If
        cmdServer.Connection = MDBSettingsConnection
        cmdServer.CommandType = CommandType.Text
        ' Uses the same server, user and root filter as AddServerLoginInfo, so it reads back
        ' exactly the row that method writes.
        cmdServer.CommandText = "SELECT * FROM Servers WHERE ServerName = ? AND WindowsLoginName = ?" _
            & " AND RootLogin = " & CInt(bRootLogin).ToString
        cmdServer.Parameters.AddWithValue("ServerName", strServerName)
        cmdServer.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName)
        Try
            rdrServer = cmdServer.ExecuteReader()
        Catch ex As Exception
            oLog.ProcessError(ex.ToString, Reflection.MethodBase.GetCurrentMethod.Name, Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            Exit Function
        End Try
        If rdrServer.HasRows Then
            GetServerLoginInfo = True
            ' Only the first matching row is read; any further matches are ignored.
            rdrServer.Read()
            strLoginName = rdrServer("LoginName").ToString
            ' PWHash holds the bytes returned by Encrypt, so it is cast back to Byte() before
            ' decrypting.
            strPassword = Decrypt(CType(rdrServer("PWHash"), Byte()))
            ' The port is converted through its string form to Integer and then widened into the
            ' Long output.
            lPort = CType(rdrServer("Port").ToString, Integer)
        End If
        rdrServer.Close()
    End Function
    ''' <summary>
    ''' Rebuilds the combo box with this Windows user's server names for the given root flag, and
    ''' preselects the first entry.
    ''' </summary>
    Public Sub FillInDropDownServerList(ByRef DropDownControl As ComboBox, ByVal bRootLogin As Boolean)
        Dim cmdServer As New OleDbCommand
        Dim rdrServer As OleDbDataReader
        cmdServer.Connection = MDBSettingsConnection
        cmdServer.CommandType = CommandType.Text
        'Check for the presence of the RootLogin column in the Servers table.
        If Not bFieldExists("Servers", "RootLogin") Then
            ' Older settings files may lack RootLogin, so it is added as a bit column before the
            ' query below refers to it.
            AddColumnToAccessTable("Servers", "RootLogin", "bit")
        End If
        cmdServer.Connection = MDBSettingsConnection
        cmdServer.CommandType = CommandType.Text
        ' Sorting by LastConnectTime descending puts the most recently saved server first, which
        ' is the one SelectedIndex = 0 picks.
        cmdServer.CommandText = "SELECT ServerName FROM Servers WHERE WindowsLoginName = ? and RootLogin = " & CInt(bRootLogin).ToString & " ORDER BY LastConnectTime DESC"
        cmdServer.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName)
        Try
            rdrServer = cmdServer.ExecuteReader
        Catch ex As Exception
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MsgBox("Error in FillInDropDownServerList on modMDBSettings:" & ex.Message)
            Exit Sub
        End Try

        ' The list is cleared only after the query succeeds; if the query fails, the existing
        ' items stay.
        DropDownControl.Items.Clear()
        If rdrServer.HasRows Then
            While rdrServer.Read
                DropDownControl.Items.Add(rdrServer(0))
            End While
            ' Set only when rows exist, so an empty result leaves the list empty with no
            ' selection.
            DropDownControl.SelectedIndex = 0
        End If
        Try
            rdrServer.Close()
            cmdServer.Dispose()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes the UTF-8 bytes through a Triple DES encryptor into memory. FlushFinalBlock pads the
    ''' last block, so the output is the next multiple of 8 above the input length: 5 bytes become
    ''' 8, and 8 bytes become 16.
    ''' </summary>
    Public Function Encrypt(ByVal plainText As String) As Byte()
        Dim inUTF8 As Byte() = New UTF8Encoding().GetBytes(plainText)
        Dim tdesProvider As ICryptoTransform = New TripleDESCryptoServiceProvider().CreateEncryptor(myKey, myIv)
        Dim memStream As New System.IO.MemoryStream
        Dim cStream As New CryptoStream(memStream, tdesProvider, CryptoStreamMode.Write)
        cStream.Write(inUTF8, 0, inUTF8.Length)
        cStream.FlushFinalBlock()
        ' The stream is rewound so that the whole ciphertext can be copied into an array of its
        ' exact length.
        memStream.Position = 0
        Dim encrypted(CInt(memStream.Length) - 1) As Byte
        memStream.Read(encrypted, 0, CInt(memStream.Length))

        cStream.Close()
        Return encrypted
    End Function
    ''' <summary>
    ''' Reverses Encrypt with the same key and IV, and the final flush strips the padding. Bytes not
    ''' produced by Encrypt with this key and IV make the flush throw, and this method does not
    ''' catch that.
    ''' </summary>
    Public Function Decrypt(ByVal inputInBytes As Byte()) As String
        Dim tdesProvider As ICryptoTransform = New TripleDESCryptoServiceProvider().CreateDecryptor(myKey, myIv)
        Dim memStream As New System.IO.MemoryStream
        Dim cStream As New CryptoStream(memStream, tdesProvider, CryptoStreamMode.Write)
        cStream.Write(inputInBytes, 0, inputInBytes.Length)
        cStream.FlushFinalBlock()
        memStream.Position = 0
        Dim plainText(CInt(memStream.Length) - 1) As Byte
        memStream.Read(plainText, 0, CInt(memStream.Length))

        cStream.Close()
        Return New UTF8Encoding().GetString(plainText)
    End Function
    ''' <summary>
    ''' Builds the ALTER TABLE statement by joining the three arguments as text. Returns True only
    ''' if it runs without an exception; otherwise it shows a message box.
    ''' </summary>
    Public Function AddColumnToAccessTable(ByVal strTableName As String, ByVal strNewColumnName As String, ByVal strNewColumnTypeDefinition As String) As Boolean
        Dim cmdAccess As New OleDbCommand
        AddColumnToAccessTable = False
        cmdAccess.Connection = MDBSettingsConnection
        cmdAccess.CommandType = CommandType.Text
        'We are returning True only if the AddColumn succeeds
        cmdAccess.CommandText = "ALTER TABLE " & strTableName & " ADD COLUMN " & strNewColumnName & " " & strNewColumnTypeDefinition
        Try
            cmdAccess.ExecuteNonQuery()
            AddColumnToAccessTable = True
        Catch ex As Exception
            MsgBox("Error in AddColmnToAccessTable on modUnityDB:" & ex.Message)
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Function
    ''' <summary>
    ''' Decides whether a column exists by reading the reader's schema table, which lists the
    ''' columns even when the table has no rows. Column names are compared ignoring case, and a
    ''' failed query returns False.
    ''' </summary>
    Public Function bFieldExists(ByVal strTableName As String, ByVal strFieldName As String) As Boolean
        Dim cmdField As New OleDbCommand
        Dim drField As OleDbDataReader
        Dim dsField As New DataSet
        Dim dtField As DataTable
        Dim bFound As Boolean = False
        cmdField.Connection = MDBSettingsConnection
        cmdField.CommandType = CommandType.Text
        cmdField.CommandText = "SELECT TOP 1 * FROM " & strTableName
        Try
            drField = cmdField.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) retrieving data from table:" & strTableName & " in bFieldExists:" & ex.Message, True, True, False, False, True, False)
            Return False
        End Try
        Try
            dtField = drField.GetSchemaTable()
        Catch ex As EntryPointNotFoundException
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) retrieving schema table in bFieldExists:" & ex.Message, True, True, False, False, True, False)
            Return False
        End Try
        If IsDBNull(dtField) Then
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) no schema found in table:" & strTableName & " in bFieldExists:", True, True, False, False, True, False)
            Return False
        End If
        For icount As Integer = 0 To dtField.Rows.Count - 1
            ' The loop keeps going after a match; that does not change the result, because bFound
            ' is never reset.
            If dtField.Rows(icount)("ColumnName").ToString.Equals(strFieldName, StringComparison.OrdinalIgnoreCase) Then
                bFound = True
            End If
        Next
        'Clean up - we don't care if these commands fail
        Try
            cmdField.Dispose()
            drField.Close()
            dsField.Dispose()
            dtField.Dispose()
        Catch
        End Try
        Return bFound
    End Function
End Module
