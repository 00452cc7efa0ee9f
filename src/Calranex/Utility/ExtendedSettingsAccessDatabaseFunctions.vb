' Keeps one row of email notification settings in an Access table, reached through a single shared
' OleDb connection. AttachToDatabase must succeed before the other calls. The first connection it
' accepts is kept for the rest of the process. SaveEmailNotificationSettings replaces the table's
' contents with one row and stores the password through Encrypt. GetEmailNotificationSettings
' resets every output to a default, then fills the outputs from the first row, passing the stored
' password through Decrypt. Connection-state problems and InvalidOperationException are logged
' through oLog and end the call early instead of being thrown.
Imports System.Data.OleDb

Namespace Calranex.Utility
''' <summary>
''' Only shared members are used, since the private constructor blocks instances and NotInheritable
''' blocks subclasses.
''' </summary>
Public NotInheritable Class ExtendedSettingsAccessDatabaseFunctions
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Set at most once, by the first successful AttachToDatabase. Nothing here clears or disposes
    ''' it, so the caller still owns the connection's lifetime.
    ''' </summary>
    Shared _accessOleConnection As OleDbConnection

    Public Shared Function AttachToDatabase(ByVal pAccessOleConnection As OleDbConnection) As Boolean
        ' Once attached, any later call returns True and keeps the earlier connection, even if it
        ' passes Nothing, a closed connection or a different one.
        If _accessOleConnection IsNot Nothing Then
            Return True
        End If
        If pAccessOleConnection Is Nothing Then
            oLog.Log("(error) null OleDBConnection object passed to ExtendedSettingsAccessDatabaseFunctions", True, True, False, False, False, False)
            Return False
        End If
        ' Only an Open connection is accepted here, but it may close later, so Save and Get check
        ' its state again on every call.
        If pAccessOleConnection.State <> ConnectionState.Open Then
            oLog.Log("(error) closed OleDBConnection object passed to ExtendedSettingsAccessDatabaseFunctions", True, True, False, False, False, False)
            Return False
        End If
        _accessOleConnection = pAccessOleConnection
        Return True
    End Function


    Public Shared Sub SaveEmailNotificationSettings(ByVal pSmtpServer As String,
                                                    ByVal pSmtpLogin As String,
                                                    ByVal pSmtpPassword As String,
                                                    ByVal pSmtpPort As Integer,
                                                    ByVal pSubject As String,
                                                    ByVal pFromAddress As String,
                                                    ByVal pToAddress As String,
                                                    ByVal pNotificationsEnabled As Boolean,
                                                    ByVal pUseSsl As Boolean,
                                                    ByVal pBody As String)
        Using oCmd As OleDbCommand = New OleDbCommand
            ' Exiting here still disposes the command, because the check sits inside the Using
            ' block.
            If _accessOleConnection Is Nothing OrElse _accessOleConnection.State <> ConnectionState.Open Then
                oLog.Log("(error) in SaveEmailNotificationSettings on ExtendedSettingsAccessDatabaseFunctions: database connection not open.", True, True, False, False, False, False)
                Exit Sub
            End If
            oCmd.Connection = _accessOleConnection
            oCmd.CommandType = CommandType.Text
            ' Clearing the table first keeps it to at most one row. If the insert below then
            ' fails, the table holds no row, and Get returns the defaults with True.
            oCmd.CommandText = "DELETE FROM EmailNotification"
            Try
                oCmd.ExecuteNonQuery()
            Catch oEx As InvalidOperationException
                oLog.Log("(error) clearing email notification table in SaveEmailNotificationSettings on ExtendedSettingsAccessDatabaseFunctions:" & oEx.Message, True, True, False, False, False, False)
                Exit Sub
            End Try

            ' OleDb binds each ? by position, not by name, so the AddWithValue calls must stay in
            ' the same order as this column list.
            oCmd.CommandText = "INSERT INTO EmailNotification (SMTPServer, SMTPLogin, SMTPPassword, SMTPPort, Subject, FromAddress,ToAddress,EmailNotificationEnabled,UseSsl,Body) VALUES (?,?,?,?,?,?,?,?,?,?)"
            oCmd.Parameters.AddWithValue("SMTPServer", pSmtpServer)
            oCmd.Parameters.AddWithValue("SMTPLogin", pSmtpLogin)
            ' Get reads this column back with DirectCast to Byte(), so the value Encrypt returns
            ' has to be stored as bytes.
            oCmd.Parameters.AddWithValue("SMTPPassword", Encrypt(pSmtpPassword))
            oCmd.Parameters.AddWithValue("SMTPPort", pSmtpPort)
            oCmd.Parameters.AddWithValue("Subject", pSubject)
            oCmd.Parameters.AddWithValue("FromAddress", pFromAddress)
            oCmd.Parameters.AddWithValue("ToAddress", pToAddress)
            oCmd.Parameters.AddWithValue("EmailNotificationEnabled", pNotificationsEnabled)
            oCmd.Parameters.AddWithValue("UseSsl", pUseSsl)
            oCmd.Parameters.AddWithValue("Body", pBody)
            Try
                oCmd.ExecuteNonQuery()
            Catch oEx As InvalidOperationException
                oLog.Log("(error) inserting selected settings into settings.mdb database in SaveItemsSelectedForOutput on ExtendedSettingsAccessDatabaseFunctions: " & oEx.Message, True, True, False, False, False, False)
                Exit Sub
            End Try
        End Using
    End Sub


    Public Shared Function GetEmailNotificationSettings(ByRef pSmtpServer As String,
                                                        ByRef pSmtpLogin As String,
                                                        ByRef pSmtpPassword As String,
                                                        ByRef pSmtpPort As Integer,
                                                        ByRef pSubject As String,
                                                        ByRef pFromAddress As String,
                                                        ByRef pToAddress As String,
                                                        ByRef pNotificationsEnabled As Boolean,
                                                        ByRef pUseSsl As Boolean,
                                                        ByRef pBody As String) As Boolean
        ' The defaults are assigned before any check, so the caller gets them whether the call
        ' returns False or finds no row.
        pSmtpLogin = ""
        pSmtpServer = ""
        pSmtpPassword = ""
        pSmtpPort = 25
        pSubject = ""
        pFromAddress = ""
        pToAddress = ""
        pNotificationsEnabled = False
        pUseSsl = False
        pBody = ""
        If _accessOleConnection Is Nothing OrElse _accessOleConnection.State <> ConnectionState.Open Then
            oLog.Log("(error) in GetEmailNotificationSettings on ExtendedSettingsAccessDatabaseFunctions: database connection not open.", True, True, False, False, False, False)
            Return False
        End If
        Using oCmd As OleDbCommand = New OleDbCommand
            Dim oReader As OleDbDataReader
            oCmd.Connection = _accessOleConnection
            oCmd.CommandType = CommandType.Text
            oCmd.CommandText = "SELECT * FROM EmailNotification"
            Try
                oReader = oCmd.ExecuteReader
            Catch oEx As InvalidOperationException
                oLog.Log("(error) fetching email notification data in GetEmailNotificationSettings on ExtendedSettingsAccessDatabaseFunctions:" & oEx.Message, True, True, False, False, False, False)
                Return False
            End Try
            ' When there is no row, Read returns False, the defaults stay in place and the
            ' function still returns True.
            If oReader Is Nothing Then Return False
            ' Only the first row is read; any others are ignored.
            If oReader.Read Then
                'Our read was successful so let's get the settings
                pSmtpServer = oReader("SMTPServer").ToString
                pSmtpLogin = oReader("SMTPLogin").ToString
                ' DirectCast needs a Byte() value, so a null SMTPPassword field throws
                ' InvalidCastException here instead of being treated as empty.
                pSmtpPassword = Decrypt(DirectCast(oReader("SMTPPassword"), Byte()))
                pSubject = oReader("Subject").ToString
                pFromAddress = oReader("FromAddress").ToString
                pToAddress = oReader("ToAddress").ToString
                pBody = oReader("Body").ToString
                ' The port is parsed from its text form. For example, 587 gives "587" and parses
                ' to 587, while a null field gives "", which fails to parse and falls back to 25
                ' with a warning.
                If Not Integer.TryParse(oReader("SMTPPort").ToString, pSmtpPort) Then
                    pSmtpPort = 25
                    oLog.Log("(warning) integer conversion failed for SMTPPort field in GetEmailNotificationSettings on ExtendedAccessDatabseFunctions - defaulting to 25.", True, True, False, False, False, False)
                End If
                ' A Yes/No field's ToString gives "True" or "False", which Boolean.TryParse
                ' accepts. A null field gives "" and falls back to False.
                If Not Boolean.TryParse(oReader("EmailNotificationEnabled").ToString, pNotificationsEnabled) Then
                    pNotificationsEnabled = False
                    oLog.Log("(warning) boolean conversion failed for EmailNoltificationEnabled field in GetEmailNotificationSettings on ExtendedAccessDatabseFunctions - defaulting to false", True, True, False, False, False, False)
                End If
                If Not Boolean.TryParse(oReader("UseSSL").ToString, pUseSsl) Then
                    pUseSsl = False
                    oLog.Log("(warning) boolean conversion failed for UseSSL field in GetEmailNotificationSettings on ExtendedAccessDatabseFunctions - defaulting to false", True, True, False, False, False, False)
                End If
            End If
            ' The reader is disposed only on this path. Returning from inside the Using block
            ' disposes the command.
            oReader.Dispose()
            Return True
        End Using
    End Function

End Class
End Namespace
