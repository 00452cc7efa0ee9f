' Wraps an ODBC connection taken from a clsConnectionServer and offers helpers that build SQL as
' strings: single-value lookups, readers and datasets, user and alias searches, and a few input
' and output formatting routines. Queries are built by concatenation, and literal values pass
' through strQuerySafe to double single quotes. Most read methods log through oLog.Log and fall
' back to an empty string or Nothing. Stored procedure calls are assembled in the shared
' strCommand field in a fixed order: StartNewCommand, then any number of AddCommandParam calls,
' then one ExecuteProc. Readers handed out by bFillDataReader stay open and must be closed by the
' caller, while the other methods here close their own.
Imports System.Data.Odbc

Public Class clsDBFunctions


    ''' <summary>
    ''' Holds the text of the stored procedure call being built. StartNewCommand resets it,
    ''' AddCommandParam appends "name=value," fragments, and ExecuteProc closes and runs it, so one
    ''' instance builds only one command at a time.
    ''' </summary>
    Private strCommand As String
    ''' <summary>
    ''' Supplies the ODBC connection for every query here, plus the login and location ID used in
    ''' audit parameters and local-only filters.
    ''' </summary>
    Private oConnectionServer As clsConnectionServer = Nothing

    Public Sub New(ByVal oConnectionServerToUse As clsConnectionServer)

        ' A Nothing argument is only logged: the object is still created with oConnectionServer
        ' left Nothing, and the query methods below then fail when they read its odbcConnection.
        If oConnectionServerToUse Is Nothing Then

            oLog.Log("Error - Empty Connection server object passed into clsDBFunctions create", True, True, False, False, False, False)
            Exit Sub

        Else

            oConnectionServer = oConnectionServerToUse

        End If

    End Sub 'New

    ''' <summary>
    ''' Runs any SQL text and returns the first column of the first row as a string, or "" when
    ''' execution fails or no rows come back; further rows and columns are ignored.
    ''' </summary>
    Public Function strReturnSingleValueFromQuery(ByVal strQueryString As String, Optional ByVal bSuppressError As Boolean = False) As String

        Dim rsReader As OdbcDataReader = Nothing
        Dim rsCommand As New OdbcCommand

        strReturnSingleValueFromQuery = ""
        rsCommand.CommandType = CommandType.Text
        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandText = strQueryString

        Try
            ' If execution throws, rsReader stays Nothing, so both branches below are skipped and
            ' the function returns the preset "".
            rsReader = rsCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in strReturnSingleValueFromQuery on modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try

        If rsReader IsNot Nothing AndAlso rsReader.HasRows = False Then
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) Query returned no rows in strReturnSingleValueFromQuery:" & strQueryString, True, True, False, False, False, False)
        ElseIf rsReader IsNot Nothing Then
            rsReader.Read()
            ' A database NULL arrives as DBNull, whose ToString gives "", so a NULL value and a
            ' missing row both return "" here.
            strReturnSingleValueFromQuery = rsReader.Item(0).ToString
        End If
        ' Close sits in a Try because rsReader is Nothing after a failed execute, and the
        ' resulting exception is swallowed.
        Try
            rsReader.Close()
            rsReader = Nothing
            rsCommand = Nothing

        Catch ex As Exception

        End Try

    End Function 'strReturnSingleValueFromQuery

    ''' <summary>
    ''' Looks up one configuration entry by its full name in vw_Configuration and returns its Value
    ''' column, or "" for an empty name, a failed query, no matching row or a NULL value; only the
    ''' first matching row is read.
    ''' </summary>
    Public Function strPullConfigurationString(ByVal strFullName As String) As String

        Dim rsReader As OdbcDataReader = Nothing

        strPullConfigurationString = ""

        If Len(strFullName) = 0 Then

            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) empty full name value passed into strPullConfigurationString on clsDBFunctions", True, True, False, False, False, False)
            Exit Function
        End If
        ' The name is passed through strQuerySafe before being spliced into the WHERE clause, so a
        ' name such as O'Neil appears as O''Neil in the SQL text.
        If bFillDataReader("SELECT FullName, Value FROM vw_Configuration WHERE FullName='" & strQuerySafe(strFullName) & "'", rsReader) = False Then

            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) error reading full configuration string on strPullConfigurationString in clsDBFunctions:" & strFullName, True, True, False, False, False, False)
            Exit Function
        Else

            If rsReader Is Nothing OrElse rsReader.HasRows = False Then

                If Debugger.IsAttached Then Debugger.Break()
                oLog.Log("(error) no data returned reading full configuration string on strPullConfigurationString in clsDBFunctions:" & strFullName, True, True, False, False, False, False)
                rsReader.Close()
                Exit Function

            Else

                rsReader.Read()
                ' A NULL Value leaves the return at "" rather than calling ToString on DBNull.
                If IsDBNull(rsReader.Item("Value")) Then

                    If Debugger.IsAttached Then Debugger.Break()

                Else

                    strPullConfigurationString = rsReader.Item("Value").ToString
                End If
            End If
        End If
        Try
            rsReader.Close()
        Catch ex As Exception

        End Try

    End Function 'strPullConfigurationString

    ''' <summary>
    ''' Reads one column of the reader's current row as a string, with "" standing in for database
    ''' NULL. The caller must already have called Read, and the column name must exist in the
    ''' result, since Item raises otherwise.
    ''' </summary>
    Public Function strAvoidNull(ByRef rsReader As OdbcDataReader, ByRef strColumnName As String) As String

        If rsReader Is Nothing Then

            If Debugger.IsAttached Then Debugger.Break()
            Return ""

        End If

        If strColumnName.Length = 0 Then

            If Debugger.IsAttached Then Debugger.Break()
            Return ""

        End If

        ' Item is read twice, once for the NULL test and once for the text.
        If DBNull.Value.Equals(rsReader.Item(strColumnName)) Then

            Return ""

        Else

            Return rsReader.Item(strColumnName).ToString

        End If
    End Function 'strAvoidNull
    
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'used for output files - surround a string with quotes if it contains a comma - otherwise .csv
    'file gets screwed up
    Public Function strWrapWithQuotesIfContainsComma(ByVal strString As String) As String

        strWrapWithQuotesIfContainsComma = ""


        'check for length of string in put
        If Len(strString) = 0 Then
            Exit Function
        End If

        'surround with quotes if the string contains a comma, doubling any quotes inside it
        If strString.Contains(",") Then
            ' Example: the input  a, "b"  becomes  "a, ""b""" . The trim happens before wrapping,
            ' so leading and trailing spaces are dropped from quoted and unquoted values alike; a
            ' value holding quotes but no comma is returned trimmed with its quotes unchanged.
            strWrapWithQuotesIfContainsComma = ControlChars.Quote & strString.Trim.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote) & ControlChars.Quote
        Else
            strWrapWithQuotesIfContainsComma = strString.Trim
        End If


    End Function 'strWrapWithQuotesIfContainsComma

    'command strings are 1) set up at start 2) continued with paramters 3) executed with the Execute function
    'if audit info is requested then the login alias and the application name are added to the command

    Public Sub StartNewCommand(ByVal strProcName As String, Optional ByVal bIncludeAuditInfo As Boolean = True)

        ' Example: StartNewCommand("sp_x") sets "execute procedure sp_x ( ". The trailing space is
        ' the character ExecuteProc trims when no parameter follows, giving "execute procedure
        ' sp_x ()".
        strCommand = "execute procedure " & strProcName.Trim & " ( "

        ' Both audit values go through AddCommandParam as VarChar, which falls to the quoted Case
        ' Else form, e.g. pAuditAlias='value',. An empty login or application name drops that
        ' parameter, because AddCommandParam skips blank values.
        If bIncludeAuditInfo = True Then

            AddCommandParam("pAuditAlias", OdbcType.VarChar, oConnectionServer.ODBCLogin)
            AddCommandParam("pAuditComponent", OdbcType.VarChar, oLog.ApplicationName)

        End If
    End Sub 'StartNewCommand

    ''' <summary>
    ''' Appends one "name=value," fragment to strCommand in the form chosen by enumType. ExecuteProc
    ''' removes the trailing comma later, so parameters appear in the call in the order they were
    ''' added.
    ''' </summary>
    Public Sub AddCommandParam(ByVal strParamName As String, ByVal enumType As OdbcType, ByVal strValue As String)

        Dim strQuerySafeValue As String = ""

        'ignore blank values
        If strValue.Length = 0 Then
            Exit Sub
        End If

        'handle NULLs
        If String.Compare("NULL", strValue, True) = 0 Then

            strCommand &= strParamName & "=NULL,"
            Exit Sub

        End If

        Dim lParam As Long

        Select Case enumType

            Case OdbcType.NVarChar

                strQuerySafeValue = strQuerySafe(strValue)
                ' Example: O'Neil becomes pName='O''Neil'::lvarchar, with the cast placed after
                ' the quoted literal.
                strCommand &= strParamName & "='" & strQuerySafeValue & "'::lvarchar,"

            Case OdbcType.Bit

                ' CBool accepts True/False text and numbers, so "1", "-5" and "True" all give 1,
                ' while "0" or "False" give 0. Text that CBool cannot convert raises an exception
                ' out of this method.
                If CBool(strValue) = True Or strValue.Equals("1") = True Then
                    strCommand &= strParamName & "=1,"

                Else
                    strCommand &= strParamName & "=0,"

                End If

            Case OdbcType.DateTime
                ' Any text CDate accepts under the current culture is rewritten as year-month-day
                ' with a 24-hour time, so the literal sent does not depend on the input's format.
                strQuerySafeValue = Format(CDate(strValue), "yyyy-MM-dd HH:mm:ss")
                strCommand &= strParamName & "='" & strQuerySafeValue & "'::datetime year to fraction,"

            Case OdbcType.BigInt, OdbcType.Int, OdbcType.SmallInt, OdbcType.TinyInt


                ' BigInt takes the 64-bit range and the other types the 32-bit Integer range. A
                ' value outside it, such as 3000000000 for Int, is logged and the parameter is
                ' dropped.
                If Long.TryParse(strValue.Trim, lParam) = False OrElse (enumType <> OdbcType.BigInt AndAlso (lParam > Integer.MaxValue OrElse lParam < Integer.MinValue)) Then
                    If Debugger.IsAttached Then Debugger.Break()
                    oLog.Log("(error) Invalid integer value passed into AddCommandParam - strValue=" & strValue & ", Param name=" & strParamName, True, True, False, False, False, False)
                    Exit Sub
                End If

                ' The trimmed original text is appended, not lParam, so a value such as " 0042 "
                ' goes in as 0042.
                strCommand &= strParamName & "=" & strValue.Trim & ","

            Case Else

                ' Other types, including VarChar and Char, are single-quoted with inner quotes
                ' doubled but get no cast.
                strQuerySafeValue = strQuerySafe(strValue)

                If strValue.Length > 0 Then
                    strCommand &= strParamName & "='" & strQuerySafeValue & "',"
                Else
                    Exit Sub '(the value is not valid for the parameter -  possibly a contact marked as noSubscriber)
                End If
        End Select

    End Sub 'AddCommandParam

    ''' <summary>
    ''' Closes the command built since StartNewCommand and runs it without reading results. Returns
    ''' True on success; otherwise the message is left in strError.
    ''' </summary>
    Public Function ExecuteProc(ByRef strError As String) As Boolean
        ' Drops the last character: either the comma from the last AddCommandParam or, with no
        ' parameters, the space after the opening parenthesis. For example, "execute procedure p (
        ' a=1," becomes "execute procedure p ( a=1)". StartNewCommand must have run first, since
        ' strCommand is Nothing before it.
        strCommand = strCommand.Remove(strCommand.Length - 1)
        strCommand &= ")"
        ExecuteProc = CallStoredProc_NoRet(strCommand, strError)
    End Function

    ''' <summary>
    ''' Variant for procedures that return a value. It runs the built command and hands back, in
    ''' strObjectIDReturn, the first row's value from column strObjectIDColumnName, or from column 0
    ''' when that name is empty.
    ''' </summary>
    Public Function ExecuteProc(ByRef strError As String, ByRef strObjectIDReturn As String, Optional ByVal strObjectIDColumnName As String = "") As Boolean

        strCommand = strCommand.Remove(strCommand.Length - 1)
        strCommand &= ")"
        ExecuteProc = CallStoredProc(strCommand, strObjectIDReturn, strError, strObjectIDColumnName)

    End Function

    ''' <summary>
    ''' Runs the command text, reads its first row and copies one field into strObjectIDReturn.
    ''' Returns True only when execution succeeds and the field can be fetched, and leaves any
    ''' message in strError.
    ''' </summary>
    Private Function CallStoredProc(ByVal strExecuteString As String, ByRef strObjectIDReturn As String, ByRef strError As String, Optional ByVal strObjectIDColumnName As String = "") As Boolean

        Dim rsCommand As New OdbcCommand

        strObjectIDReturn = ""

        CallStoredProc = False


        Dim rsReader As OdbcDataReader = Nothing

        strError = ""

        If strExecuteString.Length = 0 Then
            strError = "(error) invalid executeString value passed into CallSToredPRoc: empty string"
            CallStoredProc = False
            Exit Function
        End If


        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandType = CommandType.Text
        rsCommand.CommandText = strExecuteString

        Try
            ' SingleRow asks the provider for at most one row, since only the first row's value is
            ' used.
            rsReader = rsCommand.ExecuteReader(CommandBehavior.SingleRow)
        Catch ex As Exception

            ' A credential-history failure gets its own "(warning)" text, but strError is still
            ' non-empty, so the call returns False like other failures.
            If ex.Message.Contains("The credential matches a previous credential") Then
                strError = "(warning) the PIN for the subscriber password matches a previous PIN for this user - the authentication rules do not allow for this, PIN has not been reset.  Informix return=" & ex.Message
            Else
                If Debugger.IsAttached Then Debugger.Break()

                strError = "(error) StoredProc returned error on execute: "

                strError &= ex.Message

            End If

        End Try

        ' An empty strError is the success test after execution: CallStoredProc turns True here,
        ' and each later failure sets it back to False.
        If strError.Length = 0 Then

            CallStoredProc = True

            If rsReader Is Nothing Then

                If Debugger.IsAttached Then Debugger.Break()
                strError = "No ObjectID returned in CallStoredProc on modDBFunctions"

                CallStoredProc = False

            Else


                Try

                    ' When no row comes back, Read is skipped and the Item access below raises;
                    ' the Try there turns this into the "Stored Procedure raised an error"
                    ' message.
                    If rsReader.HasRows Then
                        rsReader.Read()
                    End If

                Catch ex As Exception

                    strError = "Stored Procedure raised an error: " & ex.Message & vbNewLine & strExecuteString
                    CallStoredProc = False

                End Try


                If CallStoredProc AndAlso strObjectIDColumnName.Length = 0 Then

                    Try

                        ' Under a debugger the returned value is also shown in a message box,
                        ' which pauses the call until it is dismissed.
                        If Debugger.IsAttached Then MsgBox(rsReader.Item(0).ToString & "")

                        strObjectIDReturn = rsReader.Item(0).ToString

                    Catch ex As Exception

                        strError = "Stored Procedure raised an error: " & ex.Message & vbNewLine & strExecuteString
                        CallStoredProc = False
                    End Try

                ElseIf CallStoredProc Then
                    Try
                        strObjectIDReturn = rsReader.Item(strObjectIDColumnName).ToString
                    Catch ex As Exception
                        strError = "Stored Procedure raised an error: " & ex.Message & vbNewLine & strExecuteString
                        CallStoredProc = False
                    End Try
                End If

            End If
        End If
        ' The reader is closed before the command is disposed, and exceptions during this cleanup
        ' do not change the result.
        Try
            If rsReader IsNot Nothing Then rsReader.Close()
            rsReader = Nothing
            rsCommand.Dispose()
            rsCommand = Nothing
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
        End Try

    End Function

    ''' <summary>
    ''' Runs command text through ExecuteNonQuery for procedures whose output is not needed. Returns
    ''' True when no exception occurs; otherwise returns False with the error text and the full
    ''' command in strError.
    ''' </summary>
    Private Function CallStoredProc_NoRet(ByVal strExecuteString As String, ByRef strError As String) As Boolean

        Dim rsCommand As New OdbcCommand
        Dim rsReader As OdbcDataReader = Nothing

        CallStoredProc_NoRet = False
        strError = ""

        If strExecuteString.Length = 0 Then

            strError = "(error) invalid executeString value passed into CallSToredPRoc_NoRet"
            CallStoredProc_NoRet = False
            Exit Function

        End If

        ' Clears the Err object so that, when the Catch below reads Err.Description and
        ' Err.Number, they reflect this execution's exception rather than an earlier one.
        Err.Clear()
        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandType = CommandType.Text
        rsCommand.CommandText = strExecuteString

        Try
            rsCommand.ExecuteNonQuery()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            strError = "(error) StoredProc returned error on execute: "
            strError &= Err.Description & ", #" & Err.Number.ToString & vbNewLine & "       CommandString=" & strExecuteString
        End Try

        If strError.Length = 0 Then

            CallStoredProc_NoRet = True


        End If

        Try
            rsCommand.Dispose()
            rsCommand = Nothing

        Catch ex As Exception

        End Try
    End Function 'CallStoredProc_NoRet

    ''' <summary>
    ''' Returns the DTMFAccessID with IDIndex 0 for an object that may be a contact, distribution
    ''' list or global user, matching the ID against all three parent columns. Returns "" when
    ''' nothing matches or the query fails.
    ''' </summary>
    Public Function strFetchPrimaryDTMFAccessID(ByVal strParentObjectID As String) As String

        Dim rsCommand As New OdbcCommand

        Dim rsReader As OdbcDataReader = Nothing
        strFetchPrimaryDTMFAccessID = ""

        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandType = CommandType.Text
        ' The same quoted ID fills all three OR conditions, and if more than one row matches, the
        ' first row returned wins.
        rsCommand.CommandText = "SELECT DTMFAccessID from vw_DTMFAccessID WHERE (Parent_ContactObjectID='" & strQuerySafe(strParentObjectID) & "' or Parent_DistributionListObjectID='" & strQuerySafe(strParentObjectID) & "' or Parent_GlobalUserObjectID='" & strQuerySafe(strParentObjectID) & "') AND IDIndex=0"

        Try
            rsReader = rsCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in strFetchPrimaryDTMFAccessID in modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try

        If Not rsReader Is Nothing Then
            If rsReader.HasRows Then
                rsReader.Read()
                strFetchPrimaryDTMFAccessID = rsReader.Item(0).ToString
            End If
        End If

        Try
            rsReader.Close()
            rsCommand.Dispose()
        Catch ex As Exception

        End Try
    End Function 'strFetchPrimaryDTMFAccessID

    ''' <summary>
    ''' Returns the Alias of a global user or contact with the given object ID from the first
    ''' matching row, or "" when none is found or the query fails.
    ''' </summary>
    Public Function strFetchAliasOfObject(ByVal strObjectID As String) As String

        Dim rsCommand As New OdbcCommand
        Dim rsReader As OdbcDataReader = Nothing

        strFetchAliasOfObject = ""

        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandType = CommandType.Text
        rsCommand.CommandText = "SELECT Alias from vw_Alias WHERE Object_GlobalUserObjectID='" & strQuerySafe(strObjectID) & "' or Object_ContactObjectId='" & strQuerySafe(strObjectID) & "'"

        Try
            rsReader = rsCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in strFetchAliasOfObject in modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try

        If rsReader IsNot Nothing Then
            If rsReader.HasRows = True Then
                rsReader.Read()
                strFetchAliasOfObject = rsReader.Item(0).ToString
            End If
        End If
        Try
            rsReader.Close()
            rsCommand.Dispose()
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Searches non-template users that have a partition by alias, extension or both, optionally
    ''' limited to the primary location. Returns True only for exactly one match, with its ID in
    ''' strObjectID.
    ''' </summary>
    Public Function bQueryDatabaseForUserByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByVal bLocalOnly As Boolean, ByRef iMatchCount As Integer, ByRef strObjectID As String, ByRef strMatchDescription As String) As Boolean

        Dim rsReader As OdbcDataReader = Nothing
        Dim strCriteria As String = ""

        bQueryDatabaseForUserByAliasOrExtension = False

        strMatchDescription = "Error searching for matches"

        strObjectID = ""
        iMatchCount = 0

        'build the criteria string based on params passed in

        If Len(strAlias) > 0 And Len(strExtension) > 0 Then
            strCriteria = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 " _
                          & "AND fn_tolower(Alias) = '" & strQuerySafe(strAlias).ToLower _
                          & "' AND DTMFAccessID='" & strQuerySafe(strExtension) & "'"
        ElseIf Len(strAlias) > 0 Then

            strCriteria = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 " _
                          & "AND fn_tolower(Alias) = '" & strQuerySafe(strAlias).ToLower & "'"

        Else
            strCriteria = "SELECT ObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 " _
                         & "AND DTMFAccessID='" & strQuerySafe(strExtension) & "'"
        End If

        ' PrimaryLocationObjectID from the connection server is appended as a quoted literal.
        If bLocalOnly Then
            strCriteria &= " AND LocationObjectID='" & oConnectionServer.PrimaryLocationObjectID & "'"
        End If
        If bFillDataReader(strCriteria, rsReader) = False Then

            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in fetching users bQueryDatabaseForUserByAliasOrExtension in modDBFunctions with query=" & strCriteria, True, True, False, False, False, False)
            Exit Function

        End If

        If rsReader Is Nothing OrElse rsReader.HasRows = False Then

            strMatchDescription = "No matches found"
            If rsReader IsNot Nothing Then rsReader.Close()
            Exit Function

        Else

            ' Only the first row's ObjectID is kept, and a second Read tells whether the match is
            ' ambiguous without counting the rest.
            rsReader.Read()

            strObjectID = rsReader.Item(0).ToString()

            ' iMatchCount ends as 0, 1 or 2, where 2 means two or more. strObjectID keeps the
            ' first match's ID even then, though the function returns False.
            If rsReader.Read Then
                'oops - got two results
                iMatchCount = 2
                bQueryDatabaseForUserByAliasOrExtension = False
                strMatchDescription = "Multiple users match alias and extension"

            Else
                iMatchCount = 1
                bQueryDatabaseForUserByAliasOrExtension = True
            End If

        End If
        Try
            rsReader.Close()
        Catch ex As Exception

        End Try

    End Function 'bQueryDatabaseForUserByAliasOrExtension

    ''' <summary>
    ''' Prepares text for use inside a single-quoted SQL literal by doubling single quotes, and
    ''' returns "" for Nothing or empty input.
    ''' </summary>
    Public Function strQuerySafe(ByVal aString As String) As String

        Dim retVal As String
        retVal = ""

        If Len(aString) = 0 Then strQuerySafe = retVal : Exit Function

        ' Pairs that are already doubled are first collapsed to one quote so they are not doubled
        ' twice: O'Neil and O''Neil both become O''Neil, while ''' becomes '' and then ''''.
        retVal = aString.Replace("''", "'")
        retVal = retVal.Replace("'", "''")

        strQuerySafe = retVal

    End Function 'strQuerySafe

    ''' <summary>
    ''' Checks that an extension, after trimming, is non-negative whole-number text at least
    ''' iMinDigits characters long. Blank input passes only when bAllowBlank is set, and message
    ''' boxes explain failures when bDisplayErrorReasons is True.
    ''' </summary>
    Public Function isValidExtension(ByVal strExtension As String, Optional ByVal iMinDigits As Integer = 3, Optional ByVal bAllowBlank As Boolean = False, Optional ByVal bDisplayErrorReasons As Boolean = False) As Boolean


        isValidExtension = False

        If Len(strExtension) = 0 Then

            If bAllowBlank Then
                isValidExtension = True
            Else
                isValidExtension = False
            End If

        Else
            strExtension = strExtension.Trim

            ' Length counts characters, not digits, so "-12" passes this check at the default of 3
            ' and is then rejected as negative below.
            If strExtension.Length < iMinDigits Then

                If bDisplayErrorReasons Then
                    MsgBox("Extensions must be at least " & iMinDigits.ToString & " digits in length")
                End If

                isValidExtension = False

            ElseIf Len(strExtension.Trim) = 0 And iMinDigits = 0 Then

                isValidExtension = True

            Else

                Dim lExtension As Long

                ' Long.TryParse allows a leading sign, so "+123" is valid, while "12a", "1.5" and
                ' values beyond the Long range are not.
                If Long.TryParse(strExtension, lExtension) = False Then

                    If bDisplayErrorReasons Then
                        MsgBox("Only numbers are allowed for the extension number")
                    End If
                    isValidExtension = False

                ElseIf lExtension < 0 Then

                    If bDisplayErrorReasons Then
                        MsgBox("Only non negative numbers are allowed for the extension number")
                    End If
                    isValidExtension = False

                Else

                    isValidExtension = True 'extension is valid

                End If
            End If
        End If
    End Function 'isValidExt

    Public Function iIntFromBool(ByVal bTemp As Boolean) As Integer
        If bTemp Then
            iIntFromBool = 1
        Else
            iIntFromBool = 0
        End If
    End Function

    ''' <summary>
    ''' Executes SQL text and hands back the open reader through drReader, returning False only when
    ''' ExecuteReader throws. The reader stays open on the connection, and the caller must Close it.
    ''' </summary>
    Public Function bFillDataReader(ByVal strQueryString As String, ByRef drReader As OdbcDataReader) As Boolean

        Dim rsCommand As New OdbcCommand
        bFillDataReader = False

        rsCommand.CommandType = CommandType.Text
        rsCommand.Connection = oConnectionServer.odbcConnection
        rsCommand.CommandText = strQueryString

        Try
            drReader = rsCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in bFillDataReader on modDBFunctions:" & ex.Message, True, True, False, False, False, False)
            bFillDataReader = False
            Exit Function
        End Try

        If drReader Is Nothing Then
            ' A Nothing reader without an exception is only flagged under a debugger, and the
            ' function still returns True, which is why callers here also test the reader for
            ' Nothing.
            If Debugger.IsAttached Then Debugger.Break()
        End If

        rsCommand = Nothing

        bFillDataReader = True

    End Function 'bFillDataReader

    ''' <summary>
    ''' Runs the query and converts every result set into a table of a new DataSet that replaces the
    ''' caller's dsTemp. dsTemp must not be Nothing on entry, because it is cleared first.
    ''' </summary>
    Public Function bFillDataSet(ByVal strQueryString As String, ByRef dsTemp As DataSet) As Boolean

        ' for datasets we must convert from a datareader - at least in this version of ado net

        Dim drTemp As OdbcDataReader = Nothing

        bFillDataSet = False

        dsTemp.Clear()

        If bFillDataReader(strQueryString, drTemp) = False Then

            If Debugger.IsAttached Then Debugger.Break()
            Exit Function

        Else

            ' The conversion reads the reader to its end, and the reader is closed here.
            ' convertDataReaderToDataSet returns Nothing for a Nothing reader, so dsTemp can come
            ' back Nothing while True is returned.
            dsTemp = convertDataReaderToDataSet(drTemp)
            If drTemp IsNot Nothing Then drTemp.Close()
            bFillDataSet = True

        End If

    End Function 'bFillDataSet

    Private Function convertDataReaderToDataSet(ByVal drTemp As OdbcDataReader) As DataSet
        'routine takes as input a datareader result set of any schema.
        'datareaders can consist of more than one select statement, unlike a table
        'datasets can have multiple tables, so we create a table for each select statement ( a result set)
        'and then we loop through the recordset and add each row to the table. 
        'then add each table to the dataset
        Dim dsTemp As New DataSet
        Dim drRow As DataRow
        Dim sColumnName As String
        sColumnName = ""

        convertDataReaderToDataSet = Nothing

        ' A Nothing reader returns Nothing instead of an empty DataSet.
        If drTemp Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Function
        End If

        ' Do...Loop While handles the current result set before NextResult is tried, so the first
        ' set is processed before any check for more.
        Do

            Dim dcTemp As DataColumn
            Dim dtSchema As DataTable = drTemp.GetSchemaTable()
            Dim dtTemp As New DataTable
            Dim i As Integer

            If dtSchema IsNot Nothing Then

                For i = 0 To dtSchema.Rows.Count - 1
                    drRow = dtSchema.Rows(i)
                    sColumnName = drRow("ColumnName").ToString()
                    ' Each schema row describes one result column, and its ColumnName and .NET
                    ' DataType give a typed DataColumn. Two result columns with the same name make
                    ' Columns.Add raise a DuplicateNameException.
                    dcTemp = New DataColumn(sColumnName, CType(drRow("DataType"), Type))
                    dtTemp.Columns.Add(dcTemp)
                Next

                dsTemp.Tables.Add(dtTemp)

                Do While drTemp.Read()
                    drRow = dtTemp.NewRow
                    For i = 0 To drTemp.FieldCount - 1
                        ' Fields are copied by position, which matches the schema order used to
                        ' build the columns; NULL fields arrive as DBNull.
                        drRow(i) = drTemp(i)
                    Next
                    dtTemp.Rows.Add(drRow)
                Loop

            Else

                ' A result with no schema, such as one from an update, becomes a one-row table
                ' holding RecordsAffected in a column named RowsAffected.
                dcTemp = New DataColumn("RowsAffected")
                dtTemp.Columns.Add(dcTemp)
                dsTemp.Tables.Add(dtTemp)
                drRow = dtTemp.NewRow()
                drRow(0) = drTemp.RecordsAffected
                dtTemp.Rows.Add(drRow)

            End If

        Loop While drTemp.NextResult

        Return dsTemp

    End Function 'convertDataReaderToDataSet

    ''' <summary>
    ''' Returns the MailDatabase values from vw_MailboxStoreMap in reader order. Returns Nothing,
    ''' not an empty list, when the query fails or returns no rows.
    ''' </summary>
    Public Function listGetMailstores() As List(Of String)

        Dim rdrMailstores As OdbcDataReader = Nothing

        listGetMailstores = Nothing
        If Not bFillDataReader("SELECT MailDatabase FROM vw_MailboxStoreMap", rdrMailstores) Then

            Exit Function

        End If

        If rdrMailstores IsNot Nothing AndAlso rdrMailstores.HasRows Then

            listGetMailstores = New List(Of String)

            While rdrMailstores.Read
                listGetMailstores.Add(rdrMailstores.Item(0).ToString)
            End While
        End If
        Try
            rdrMailstores.Close()
            rdrMailstores = Nothing
        Catch ex As Exception

        End Try


    End Function


    ''' <summary>
    ''' Combo box item that pairs the text shown with the object ID kept behind it. ToString returns
    ''' DisplayName because a ComboBox without a DisplayMember shows each item's ToString.
    ''' </summary>
    Public Class ConnectionObject

        Public DisplayName As String
        Public ObjectID As String

        Public Sub New(display_name As String, object_id As String)
            DisplayName = display_name
            ObjectID = object_id
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function

    End Class


    ''' <summary>
    ''' Clears the combo box and fills it with one ConnectionObject per row of the named view,
    ''' optionally limited to the primary location, then selects the first item.
    ''' </summary>
    Public Sub FillComboBoxWithObjects(ByRef oComboBox As ComboBox, ByVal strViewName As String, ByVal strDisplayStringColumnName As String, ByVal strUniqueIDColumnName As String, ByVal bLocalOnly As Boolean)

        Dim rdrObjects As System.Data.Odbc.OdbcDataReader = Nothing
        Dim cboItem As ConnectionObject
        Dim strQuery As String = ""

        If oComboBox Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Sub
        End If

        oComboBox.Items.Clear()

        ' Both column names and the view name are inserted as raw SQL text and aliased to ObjectID
        ' and DisplayName, so the read loop below can use those fixed names whatever the view
        ' calls them.
        strQuery = "SELECT " & strUniqueIDColumnName & " as ObjectID, " & strDisplayStringColumnName & " as DisplayName FROM " & strViewName

        If bLocalOnly Then
            strQuery &= " WHERE LocationObjectID='" & oConnectionServer.PrimaryLocationObjectID & "'"
        End If

        ' A failed query is logged but does not exit. rdrObjects is then Nothing, so the "No
        ' objects found" branch also logs, and the box is left empty.
        If bFillDataReader(strQuery, rdrObjects) = False Then

            oLog.Log("(error) Fetching data in FillComboBoxWithObjects with query=" & strQuery, True, True, False, False, False, False)

        End If

        If rdrObjects IsNot Nothing AndAlso rdrObjects.HasRows Then

            While rdrObjects.Read

                cboItem = New ConnectionObject(rdrObjects.Item("DisplayName").ToString, rdrObjects.Item("ObjectID").ToString)
                oComboBox.Items.Add(cboItem)

            End While


            ' SelectedIndex 0 is set only after at least one item was added, so the index is in
            ' range.
            oComboBox.SelectedIndex = 0

        Else

            oLog.Log("(error)  No objects found in FillComboBoxWithObjects using query=" & strQuery, True, True, False, False, False, False)

        End If

        Try
            rdrObjects.Close()
            rdrObjects = Nothing

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns the ObjectID of the selected ConnectionObject. Returns "" with a log entry when the
    ''' box is Nothing, empty, or its selection cannot be read as a ConnectionObject.
    ''' </summary>
    Public Function FetchIDFromCurrentComboBoxItem(ByRef oComboBox As ComboBox) As String

        FetchIDFromCurrentComboBoxItem = ""

        If oComboBox Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) NULL reference for ComboBox passed to FetchIDFromCurrentComboBoxItem", True, True, False, False, True, False)
            Exit Function
        End If

        If oComboBox.Items.Count < 1 Then
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) Empty ComboBox passed to FetchIDFromCurrentComboBoxItem", True, True, False, False, True, False)
            Exit Function
        End If

        Try
            ' With nothing selected, SelectedItem is Nothing and reading ObjectID throws; an item
            ' of another type makes DirectCast throw instead. The Catch logs either case, and the
            ' preset "" is returned.
            FetchIDFromCurrentComboBoxItem = DirectCast(oComboBox.SelectedItem, ConnectionObject).ObjectID

        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            oLog.Log("(error) in FetchIDFromCurrentComboBoxItem: " & ex.Message, True, True, False, False, True, False)

        End Try

    End Function

End Class
