Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Stores per-user server login details in a local Access (Jet) database beside the executable,
''' keeping passwords as Triple DES ciphertext. OpenDatabase must succeed first: it creates
''' settings.mdb from the settings_clean.mdb template if needed and opens the one module-wide
''' connection that every other method reuses. AddServerLoginInfo writes a record by trying an
''' UPDATE and falling back to an INSERT. GetServerLoginInfo reads a record back, and
''' FillInDropDownServerList lists saved servers. All three key rows on the current Windows user
''' name and the RootLogin flag. FieldExists and AddColumnToAccessTable let the list method add the
''' RootLogin column to older files before querying it.
''' </summary>
Module ModMdbSettings

    ''' <summary>
    ''' Single connection shared by every method here. It is opened only by OpenDatabase and never
    ''' closed in this module, so OpenDatabase must be called before anything else.
    ''' </summary>
    Private ReadOnly SettingsMdbConnection As New OleDbConnection()
    ''' <summary>
    ''' Guards only the write path in AddServerLoginInfo; the read and list methods do not take it.
    ''' </summary>
    Private ReadOnly LockObject As New Object()

    ''' <summary>
    ''' Key given to both the Triple DES encryptor and decryptor. Changing it means PWHash values
    ''' already stored can no longer be recovered by Decrypt.
    ''' </summary>
    Private ReadOnly MyKey As Byte() = _
        {&H10, &H11, &H12, &H13, _
             &H14, &H15, &H16, &H17, _
             &H18, &H19, &H1A, &H1B, _
             &H1C, &H1D, &H1E, &H1F, _
             &H20, &H21, &H22, &H23, _
             &H24, &H25, &H26, &H27}

    ''' <summary>
    ''' Initialization vector paired with MyKey. Because it is fixed, the same password always
    ''' encrypts to the same bytes.
    ''' </summary>
    Private ReadOnly MyIv As Byte() = _
       {&H30, &H31, &H32, &H33, _
             &H34, &H35, &H36, &H37}

    ''' <summary>
    ''' Returns True when the connection is usable, reusing it if it is already open. Every failure
    ''' path shows a message box and returns False.
    ''' </summary>
    Public Function OpenDatabase() As Boolean

        Dim strConnection As String
        Dim ex As Exception

        OpenDatabase = False

        If SettingsMdbConnection.State = ConnectionState.Open Then
            OpenDatabase = True
            Exit Function
        Else
            ' A missing settings.mdb is recreated from the empty template in the install folder,
            ' so a first run starts with empty tables instead of failing.
            If File.Exists(My.Application.Info.DirectoryPath & "\settings.mdb") = False Then
                If File.Exists(My.Application.Info.DirectoryPath & "\settings_clean.mdb") = False Then
                    MsgBox("Could not find the settings_clean.mdb file in the install folder for this application - try reinstalling.")

                    Exit Function
                Else
                    Try
                        ' The overwrite flag only matters if the target file appears between the
                        ' existence check and the copy.
                        File.Copy(My.Application.Info.DirectoryPath & "\settings_clean.mdb", _
                                   My.Application.Info.DirectoryPath & "\settings.mdb", _
                                   True)
                    Catch ex
                        MsgBox("Error copying empty MDB file template from the installation folder:" & ex.Message)
                        Exit Function
                    End Try
                End If
            End If

            'open our jet database connection
            strConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                 My.Application.Info.DirectoryPath & "\settings.mdb"
            ' The connection string is assigned only while the connection is closed, which the
            ' first branch guarantees.
            SettingsMdbConnection.ConnectionString = strConnection
            Try
                SettingsMdbConnection.Open()
            Catch ex
                MsgBox("Failed to open local settings MDB file in OpenDatabase:" & ex.ToString)
                Exit Function
            End Try

            OpenDatabase = True
        End If
    End Function


    ''' <summary>
    ''' Saves or refreshes one login for the current Windows user as an upsert. An UPDATE keyed on
    ''' server name, Windows user and RootLogin runs first, and an INSERT is issued only when that
    ''' changes no rows. An empty server name is ignored silently.
    ''' </summary>
    Public Sub AddServerLoginInfo(strServerName As String, _
                                  strLoginName As String, _
                                  lPort As Long, _
                                  strPassword As String, _
                                  bRootLogin As Boolean)

        Dim SettingsCommand As New OleDbCommand
        Dim ex As Exception
        Dim iAffected As Integer

        If SettingsMdbConnection.State <> ConnectionState.Open Then
            MsgBox("MDB settings database is not open - AddServerLoginInfo call aborted in modMDBSettings")
            Exit Sub
        ElseIf Len(strServerName) = 0 Then
            Exit Sub
        End If

        ' Waits up to five seconds for another writer. On timeout the record is not written, and
        ' only a message box reports it.
        If System.Threading.Monitor.TryEnter( _
                   LockObject, 5000) Then
            SettingsCommand.Connection = SettingsMdbConnection
            SettingsCommand.CommandType = CommandType.Text
            ' OLE DB binds the ? markers by position, not by name, so the parameters below must be
            ' added in exactly this order. RootLogin in the WHERE clause is a literal: CInt(True)
            ' is -1 and CInt(False) is 0.
            SettingsCommand.CommandText = "UPDATE SERVERS Set " & _
                "WindowsLoginName = ?, " & _
                                      "LoginName = ?, " & _
                                      "PWHash = ?, " & _
                                      "Port = ?, " & _
                                      "LastConnectTime = ?, " & _
                                      "RootLogin = ? " & _
                                      "WHERE ServerName = ? and WindowsLoginName = ?" & _
                                      " AND RootLogin = " & CInt(bRootLogin).ToString

            SettingsCommand.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName.ToString)
            SettingsCommand.Parameters.AddWithValue("LoginName", strLoginName)
            ' PWHash holds the encrypted bytes from Encrypt, which GetServerLoginInfo reverses
            ' with Decrypt.
            SettingsCommand.Parameters.AddWithValue("PWHash", Encrypt(strPassword))
            SettingsCommand.Parameters.AddWithValue("Port", lPort)
            ' The timestamp is passed as general-date text; FillInDropDownServerList sorts on this
            ' column to show recent servers first.
            SettingsCommand.Parameters.AddWithValue("LastConnectTime", _
                FormatDateTime(Now(), DateFormat.GeneralDate))
            SettingsCommand.Parameters.AddWithValue("RootLogin", bRootLogin)
            SettingsCommand.Parameters.AddWithValue("WhereServerName", strServerName)
            SettingsCommand.Parameters.AddWithValue("WhereWindowsLoginName", System.Environment.UserName.ToString)

            Try
                ' If the UPDATE throws, iAffected keeps its default of 0, so the INSERT below is
                ' still attempted.
                iAffected = SettingsCommand.ExecuteNonQuery
            Catch ex
                Logger.ProcessError(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, _
                             System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            End Try

            Try
                SettingsCommand.Dispose()
            Catch ex
            End Try

            ' Zero affected rows means no record yet exists for this server, Windows user and
            ' RootLogin combination.
            If iAffected = 0 Then
                SettingsCommand = New OleDbCommand
                SettingsCommand.Connection = SettingsMdbConnection
                SettingsCommand.CommandType = CommandType.Text
                ' Seven markers, bound in the order of the column list: WindowsLoginName,
                ' LoginName, PWHash, ServerName, Port, LastConnectTime, RootLogin.
                SettingsCommand.CommandText = "INSERT INTO Servers (" & _
                                          "WindowsLoginName, " & _
                                          "LoginName, " & _
                                          "PWHash, ServerName, Port, LastConnectTime, RootLogin" & _
                                          ") VALUES (?,?,?,?,?,?,?)"

                SettingsCommand.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName.ToString)
                SettingsCommand.Parameters.AddWithValue("LoginName", strLoginName)
                SettingsCommand.Parameters.AddWithValue("PWHash", Encrypt(strPassword))
                SettingsCommand.Parameters.AddWithValue("ServerName", strServerName)
                SettingsCommand.Parameters.AddWithValue("Port", lPort)
                SettingsCommand.Parameters.AddWithValue("LastConnectTime", _
                    FormatDateTime(Now(), DateFormat.GeneralDate))
                ' Here RootLogin is bound as the integer -1 or 0, the same values the UPDATE's
                ' WHERE literal compares against.
                SettingsCommand.Parameters.AddWithValue("RootLogin", CInt(bRootLogin))

                Try
                    SettingsCommand.ExecuteNonQuery()
                Catch ex
                    Logger.ProcessError(ex.Message, System.Reflection.MethodBase.GetCurrentMethod.Name, _
                                 System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
                End Try

                Try
                    SettingsCommand.Dispose()
                Catch ex
                End Try
            End If
            ' The lock is released only after both commands finish. This stops a concurrent caller
            ' in this process from inserting a duplicate row between the UPDATE and the INSERT.
            System.Threading.Monitor.Exit(LockObject)
        Else
            MsgBox("Could not get lock to update settings.mdb file in AddServerLoginInfo")
            'we will not record this action since we have a lock on the file from another thread
        End If
    End Sub

    ''' <summary>
    ''' Looks up the saved login for a server, the current Windows user and the RootLogin flag. It
    ''' fills the ByRef outputs and returns True only when a row is found; otherwise the outputs are
    ''' left untouched. If several rows match, only the first one returned is used.
    ''' </summary>
    Public Function GetServerLoginInfo(strServerName As String, _
                                        bRootLogin As Boolean, _
                                        ByRef strLoginName As String, _
                                        ByRef lPort As Long, _
                                        ByRef strPassword As String) As Boolean
        Dim SettingsCommand As New OleDbCommand
        Dim myReader As OleDbDataReader
        Dim ex As Exception

        GetServerLoginInfo = False
        If (SettingsMdbConnection.State <> ConnectionState.Open) Then
            Logger.ProcessError("connection not open to the MDBSettings object", System.Reflection.MethodBase.GetCurrentMethod.Name, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            Exit Function
        ElseIf (Len(strServerName) = 0) Then
            ' An empty server name is treated as a caller error: it halts an attached debugger and
            ' returns False.
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Exit Function
        End If

        SettingsCommand.Connection = SettingsMdbConnection
        SettingsCommand.CommandType = CommandType.Text
        SettingsCommand.CommandText = "SELECT * FROM Servers " & _
                                    "WHERE ServerName=? AND WindowsLoginName=?" & _
                                    " AND RootLogin = " & CInt(bRootLogin).ToString
        SettingsCommand.Parameters.AddWithValue("ServerName", strServerName)
        SettingsCommand.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName.ToString)
        Try
            myReader = SettingsCommand.ExecuteReader()
        Catch ex
            Logger.ProcessError(ex.ToString, System.Reflection.MethodBase.GetCurrentMethod.Name, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name, True, False)
            Exit Function
        End Try

        If myReader.HasRows Then

            GetServerLoginInfo = True
            myReader.Read()
            strLoginName = myReader("LoginName").ToString
            ' Decrypt throws if the bytes were not produced with the current key and IV, and the
            ' cast fails on a null PWHash. Neither exception is caught here, so both reach the
            ' caller.
            strPassword = Decrypt(CType(myReader("PWHash"), Byte()))
            lPort = CInt(myReader("Port").ToString)
        End If

        myReader.Close()
    End Function

    ''' <summary>
    ''' Fills the combo box with the current user's saved server names for the given RootLogin flag,
    ''' most recently connected first, and selects the first one. Unlike the other read method, it
    ''' does not check that the connection is open.
    ''' </summary>
    Public Sub FillInDropDownServerList(ByRef dropDownControl As ComboBox, _
                                          bRootLogin As Boolean)
        Dim SettingsCommand As New OleDbCommand
        Dim myReader As OleDbDataReader
        Dim ex As Exception

        SettingsCommand.Connection = SettingsMdbConnection
        SettingsCommand.CommandType = CommandType.Text

        ' The query below filters on RootLogin, so older settings files that lack it get the
        ' column added as a bit field first.
        If Not FieldExists("Servers", "RootLogin") Then
            AddColumnToAccessTable("Servers", "RootLogin", "bit")
        End If

        SettingsCommand.Connection = SettingsMdbConnection
        SettingsCommand.CommandType = CommandType.Text
        SettingsCommand.CommandText = "SELECT ServerName FROM Servers " & _
                                    "WHERE WindowsLoginName=?" & _
                                    " and RootLogin = " & CInt(bRootLogin).ToString & " ORDER BY LastConnectTime DESC"
        SettingsCommand.Parameters.AddWithValue("WindowsLoginName", System.Environment.UserName.ToString)
        Try
            myReader = SettingsCommand.ExecuteReader()
        Catch ex
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            MsgBox("Error in FillInDropDownServerList on modMDBSettings:" & ex.Message)
            Exit Sub
        End Try

        ' Items are cleared only after the query succeeds, so on a query error the list keeps its
        ' previous contents.
        dropDownControl.Items.Clear()
        If myReader.HasRows Then

            While myReader.Read
                dropDownControl.Items.Add(myReader(0))
            End While

            ' Setting SelectedIndex to 0 selects the most recent server and raises the control's
            ' selection-changed event. With no rows the list stays empty and unselected.
            dropDownControl.SelectedIndex = 0
        End If

        Try
            myReader.Close()
            SettingsCommand.Dispose()
        Catch ex
        End Try
    End Sub

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of plainText with Triple DES using the fixed key and IV. With the
    ''' provider's default CBC mode and PKCS7 padding, the output is always a multiple of 8 bytes: a
    ''' 5-byte password becomes 8 bytes, and an 8-byte one becomes 16.
    ''' </summary>
    Private Function Encrypt(ByVal plainText As String) As [Byte]()

        Dim key As Byte() = MyKey
        Dim IV As Byte() = MyIv
        Dim encoding As New System.Text.UTF8Encoding()
        Dim inputInBytes As Byte() = encoding.GetBytes(plainText)
        Dim tripleDesProvider As New TripleDESCryptoServiceProvider()
        Dim transform As ICryptoTransform = tripleDesProvider.CreateEncryptor(key, IV)
        Dim encryptStream As New MemoryStream()
        Dim encryptCryptoStream As New CryptoStream(encryptStream, _
                                          transform, _
                                          CryptoStreamMode.Write)

        encryptCryptoStream.Write(inputInBytes, 0, inputInBytes.Length)

        ' FlushFinalBlock writes the padded last block; reading the MemoryStream before this call
        ' would miss those bytes.
        encryptCryptoStream.FlushFinalBlock()

        ' Rewind so that Read copies the ciphertext from its start.
        encryptStream.Position = 0

        Dim result As Byte() = New Byte(CInt(encryptStream.Length) - 1) {}
        encryptStream.Read(result, 0, CInt(encryptStream.Length))

        encryptCryptoStream.Close()

        Return result

    End Function

    ''' <summary>
    ''' Reverses Encrypt: decrypts with the same key and IV, then decodes the result as UTF-8.
    ''' </summary>
    Private Function Decrypt(ByVal inputInBytes As [Byte]()) As String

        Dim key As Byte() = MyKey
        Dim IV As Byte() = MyIv
        Dim tripleDesProvider As New TripleDESCryptoServiceProvider()
        Dim transform As ICryptoTransform = tripleDesProvider.CreateDecryptor(key, IV)
        Dim decryptStream As New MemoryStream()
        Dim decryptCryptoStream As New CryptoStream(decryptStream, _
                                          transform, _
                                          CryptoStreamMode.Write)

        decryptCryptoStream.Write(inputInBytes, 0, inputInBytes.Length)

        ' Padding is checked and stripped here, so data that was encrypted with another key or
        ' truncated makes this call throw.
        decryptCryptoStream.FlushFinalBlock()

        decryptStream.Position = 0

        Dim result As Byte() = New Byte(CInt(decryptStream.Length) - 1) {}
        decryptStream.Read(result, 0, CInt(decryptStream.Length))

        decryptCryptoStream.Close()

        Dim encoding As New System.Text.UTF8Encoding
        Return encoding.GetString(result)
    End Function

    ''' <summary>
    ''' Runs an ALTER TABLE built by plain concatenation. For example, ("Servers", "RootLogin",
    ''' "bit") yields ALTER TABLE Servers ADD COLUMN RootLogin bit. Returns True on success; a
    ''' failure shows a message box and returns False.
    ''' </summary>
    Public Function AddColumnToAccessTable(strTableName As String, _
                                           strNewColumnName As String, _
                                           strNewColumnTypeDefinition As String) As Boolean

        Dim AccessCommand As New OleDbCommand
        Dim ex As Exception

        AddColumnToAccessTable = False

        AccessCommand.Connection = SettingsMdbConnection
        AccessCommand.CommandType = CommandType.Text
        AccessCommand.CommandText = "ALTER TABLE " & strTableName & _
            " ADD COLUMN " & strNewColumnName & " " & strNewColumnTypeDefinition

        Try
            AccessCommand.ExecuteNonQuery()
            AddColumnToAccessTable = True
        Catch ex
            MsgBox("Error in AddColmnToAccessTable on modUnityDB:" & ex.Message)
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports whether a column exists by reading the schema of a one-row query rather than its
    ''' data, so it also works on an empty table. A missing table or a failed query returns False.
    ''' </summary>
    Public Function FieldExists(strTableName As String, _
                                strFieldName As String) As Boolean
        Dim myCommand As New OleDbCommand
        Dim ds As New DataSet
        Dim myReader As OleDbDataReader
        Dim myRow As DataRow
        Dim ex As Exception
        Dim myTable As DataTable

        myCommand.Connection = SettingsMdbConnection
        myCommand.CommandType = CommandType.Text
        myCommand.CommandText = "SELECT TOP 1 * FROM " & strTableName

        FieldExists = False

        Try
            myReader = myCommand.ExecuteReader()
        Catch ex
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Logger.Log("(error) retrieving data from table:" & strTableName & " in FieldExists:" & ex.Message, _
                True, True, False, False, True, False)
            Return False
        End Try

        Try
            ' GetSchemaTable returns one row per result column, with that column's name in the
            ' ColumnName field.
            myTable = myReader.GetSchemaTable()
        Catch entryEx As EntryPointNotFoundException
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Logger.Log("(error) retrieving schema table in FieldExists:" & entryEx.Message, _
                True, True, False, False, True, False)
            Return False
        End Try

        If IsDBNull(myTable) Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Logger.Log("(error) no schema found in table:" & strTableName & " in FieldExists:", _
                True, True, False, False, True, False)
            Return False
        End If

        For iloop As Integer = 0 To myTable.Rows.Count - 1
            myRow = myTable.Rows(iloop)

            ' Matching ignores case, and the loop continues after a match, so the result is True
            ' if any column matches.
            If myRow("ColumnName").ToString.Equals(strFieldName, StringComparison.OrdinalIgnoreCase) Then
                FieldExists = True
            End If
        Next

        Try
            myCommand.Dispose()
            myReader.Close()
            ds.Dispose()
            myTable.Dispose()

        Catch ex
        End Try

    End Function

End Module
