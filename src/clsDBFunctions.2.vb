Imports System.Data.Odbc

Public Class ClsDbFunctions

    Private _strCommand As String
    Private ReadOnly _connectionServer As ClsConnectionServer

    Public Sub New(ByVal connectionServerToUse As ClsConnectionServer)
        'does not own connectionServer object, just use to start Odbc connections
        _connectionServer = Nothing
        If connectionServerToUse Is Nothing Then
            Logger.Log("Error - Empty Connection server object passed into clsDBFunctions create", True, True, False, False, False, False)
            Return
        End If
        _connectionServer = connectionServerToUse
    End Sub

    Public Function ReturnSingleValueFromQuery(ByVal strQueryString As String, Optional ByVal bSuppressError As Boolean = False) As String
        'executes the queryString passed in, assumes the select query only returns a single column with a single value
        'will return the value as a string
        'if the no data matches, or any error occurs, will return ""
        Dim oReader As OdbcDataReader = Nothing
        Dim oCommand As New OdbcCommand
        Logger.Log("[debug] entering ReturnSingleValueFromQuery", True, False, False, True, False, False)
        Dim strReturn As String = ""
        oCommand.CommandType = CommandType.Text
        oCommand.Connection = _connectionServer.OdbcConnection

        oCommand.CommandText = strQueryString
        Logger.Log("[debug] Executing query=" & strQueryString, True, False, False, True, False, False)

        Try
            oReader = oCommand.ExecuteReader
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in ReturnSingleValueFromQuery on modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try
        If oReader IsNot Nothing AndAlso oReader.HasRows = False Then
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) Query returned no rows in ReturnSingleValueFromQuery:" & strQueryString, True, True, False, False, False, False)
        ElseIf oReader IsNot Nothing Then
            oReader.Read()
            strReturn = oReader(0).ToString
        End If

        Try
            oReader.Close()
        Catch ex As Exception
        End Try
        Return strReturn

    End Function

    Public Function PullConfigurationString(ByVal strFullName As String) As String
        Dim oReader As OdbcDataReader = Nothing
        Logger.Log("[debug] entering PullConfigurationString ", True, False, False, True, False, False)

        Dim strQueryString As String
        Dim strReturn As String = ""
        If Len(strFullName) = 0 Then
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) empty full name value passed into PullConfigurationString on clsDBFunctions", True, True, False, False, False, False)
        Else
            strQueryString = "SELECT FullName, Value FROM vw_Configuration WHERE FullName='" & StrQuerySafe(strFullName) & "'"
            Logger.Log("[debug] Executing query=" & strQueryString, True, False, False, True, False, False)
            If (FillDataReader(strQueryString, oReader) = False) Then
                If Debugger.IsAttached Then Debugger.Break()
                Logger.Log("(error) error reading full configuration string on PullConfigurationString in clsDBFunctions:" & strFullName, True, True, False, False, False, False)
            Else
                If oReader Is Nothing OrElse oReader.HasRows = False Then
                    If Debugger.IsAttached Then Debugger.Break()
                    Logger.Log("(error) no data returned reading full configuration string on PullConfigurationString in clsDBFunctions:" & strFullName, True, True, False, False, False, False)
                    oReader.Close()
                Else
                    oReader.Read()
                    If IsDBNull(oReader("Value")) Then
                        If Debugger.IsAttached Then Debugger.Break()
                    Else
                        strReturn = oReader("Value").ToString
                    End If

                    Try
                        oReader.Close()
                    Catch
                    End Try
                End If
            End If
        End If
        Return strReturn

    End Function

    Public Function StrAvoidNull(ByRef rsReader As OdbcDataReader, ByRef strColumnName As String) As String
        'if the fieldValue passsed in is DbNull, return ""
        'otherwise returns string from the recordSet object
        If rsReader Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Return ""
        End If

        If strColumnName.Length = 0 Then
            If Debugger.IsAttached Then Debugger.Break()
            Return ""
        End If

        If DBNull.Value.Equals(rsReader.Item(strColumnName)) Then
            Return ""
        End If
        Return rsReader.Item(strColumnName).ToString

    End Function

    Public Function WrapWithQuotesIfContainsComma(ByVal strString As String) As String
        Dim strReturn As String = ""

        If (Len(strString) <> 0) Then
            If strString.Contains(",") Then
                strReturn = """" + strString.Trim.Replace("""", """""") + """"
            Else
                strReturn = strString.Trim
            End If
        End If
        Return strReturn
    End Function

    Public Sub StartNewCommand(ByVal strProcName As String, Optional ByVal bIncludeAuditInfo As Boolean = True)
        'initializes the command string with the procedure name
        Logger.Log("[debug] Entering strProcName for proc=" & strProcName, True, False, False, True, False, False)

        _strCommand = "execute procedure " & strProcName.Trim & " ( "
        If (bIncludeAuditInfo) Then
            'need to add audit info - which is always the first two parameters - login and audit string 
            AddCommandParam("pAuditAlias", OdbcType.VarChar, _connectionServer.OdbcLogin)
            AddCommandParam("pAuditComponent", OdbcType.VarChar, Logger.ApplicationName)
        End If
    End Sub

    Public Sub AddCommandParam(ByVal strParamName As String, ByVal enumType As OdbcType, ByVal strValue As String)
        'will also escape single quote marks wiht two single quote marks for insert

        If strValue.Length = 0 Then Return
        If (String.Compare("NULL", strValue, True) = 0) Then
            _strCommand = _strCommand & strParamName & "=NULL,"
            Return
        End If

        Dim lTemp As Long
        Dim dtTemp As DateTime
        Dim strQuerySafe As String
        Select Case enumType
            Case OdbcType.NVarChar
                strQuerySafe = Me.StrQuerySafe(strValue)
                _strCommand = _strCommand & strParamName.ToString & "='" & strQuerySafe & "'::lvarchar,"

            Case OdbcType.Bit
                If CBool(strValue) Or strValue.Equals("1") Then
                    _strCommand = _strCommand & strParamName & "=1,"
                Else
                    _strCommand = _strCommand & strParamName & "=0,"
                End If

            Case OdbcType.DateTime
                dtTemp = CDate(strValue.ToString)
                strQuerySafe = Format(dtTemp, "yyyy-MM-dd HH:mm:ss")
                _strCommand = _strCommand & strParamName & "='" & strQuerySafe & "'::" & "datetime year to fraction,"

            Case OdbcType.BigInt, OdbcType.Int, OdbcType.SmallInt, OdbcType.TinyInt
                'BigInt takes the 64-bit range, the other types the 32-bit Integer range
                If Long.TryParse(strValue.Trim(), lTemp) = False OrElse (enumType <> OdbcType.BigInt AndAlso (lTemp > Integer.MaxValue OrElse lTemp < Integer.MinValue)) Then
                    If Debugger.IsAttached Then Debugger.Break()
                    Logger.Log("(error) Invalid integer value passed into AddCommandParam - strValue=" & strValue & ", Param name=" & strParamName, True, True, False, False, False, False)
                Else
                    _strCommand = _strCommand & strParamName & "=" & strValue.Trim & ","
                End If

            Case Else
                'includes string ( OdbcType.Char, OdbcType.NChar, OdbcType.NText, OdbcType.NVarChar.VarChar, OdbcType.Text
                strQuerySafe = Me.StrQuerySafe(strValue)
                If strValue.Length > 0 Then
                    _strCommand = _strCommand & strParamName & "='" & strQuerySafe & "',"
                End If

        End Select
    End Sub

    Public Function ExecuteProc(ByRef strError As String) As Boolean
        'creates the correct final string, then calls for the execution of the stored procedures
        'if an error, returns false and strError will contain the error message
        'executes the command string into the database
        _strCommand = _strCommand.Remove(_strCommand.Length - 1)
        _strCommand = _strCommand & ")"
        ExecuteProc = CallStoredProc_NoRet(_strCommand, strError)
    End Function

    Public Function ExecuteProc(ByRef strError As String, ByRef strObjectIdReturn As String, Optional ByVal strObjectIdColumnName As String = "") As Boolean
        'creates the correct final string, then calls for the execution of the stored procedures
        'if an error, returns false and strError will contain the error message
        'if no error, returns true and strObjectReturned will contain the object Id of the object new, updated or deleted
        '      if the strObjectIdColumnName parameter is not supplied (no value), it just uses the first column it can find
        'executes the command string into the database
        _strCommand = _strCommand.Remove(_strCommand.Length - 1)
        _strCommand = _strCommand & ")"
        ExecuteProc = CallStoredProc(_strCommand, strObjectIdReturn, strError, strObjectIdColumnName)
    End Function

    Private Function CallStoredProc(ByVal strExecuteString As String, ByRef strObjectIdReturn As String, ByRef strError As String, Optional ByVal strObjectIdColumnName As String = "") As Boolean
        'returns true if the function ran as expected  - executed and returned results without error
        'if data is returned from database, it is expected to contain a column for the objectID of the object modified
        'False if data is there is an error and strError will contain the error message
        'if true then strError is empty
        'if true and there is No data returned from Query string  StrObjectReturn WILL be EMPTY
        'True also expects that an objectID will be returned IF the query is a UPDATE, INSERT or EXECUTE - not necessarily otherwise

        Dim oCommand As New OdbcCommand
        Dim oReader As OdbcDataReader
        Logger.Log("[debug] entering CallStoredProc ", True, False, False, True, False, False)

        strObjectIdReturn = ""
        CallStoredProc = False
        oReader = Nothing
        strError = ""
        If strExecuteString.Length = 0 Then
            strError = "(error) invalid executeString value passed into CallSToredPRoc: empty string"
            Return False
        End If

        oCommand.Connection = _connectionServer.OdbcConnection
        oCommand.CommandType = CommandType.Text
        oCommand.CommandText = strExecuteString
        Logger.Log("[debug] Executing proc string", True, False, False, True, False, False)
        Try
            oReader = oCommand.ExecuteReader(CommandBehavior.SingleRow)
        Catch ex As Exception
            If ex.Message.Contains("The credential matches a previous credential") Then
                'pin being set to the same PIN as was set previously.  ADSI keeps us from setting it to the same value
                strError = "(warning) the PIN for the subscriber password matches a previous PIN for this user - the authentication rules do not allow for this, PIN has not been reset.  Informix return=" & ex.Message
            Else
                If Debugger.IsAttached Then Debugger.Break()
                strError = "(error) StoredProc returned error on execute: "
                strError = strError & ex.Message
                GoTo CleanUp

            End If
        End Try

        If strError.Length = 0 Then
            'success  (does not mean an entry existed to modify)
            CallStoredProc = True
            If oReader Is Nothing Then
                If Debugger.IsAttached Then Debugger.Break()
                strError = "No ObjectID returned in CallStoredProc on modDBFunctions"
                CallStoredProc = False
            Else
                Try
                    oReader.Read()
                Catch ex As Exception
                    strError = "Stored Procedure raised an error: " & ex.Message & vbCrLf & strExecuteString
                    CallStoredProc = False
                    GoTo CleanUp
                End Try

                If strObjectIdColumnName.Length = 0 Then
                    'no value was supplied for the colummNamme - just grab the vaule in the first column

                    Try
                        If Debugger.IsAttached Then MsgBox("" & oReader(0).ToString)
                        strObjectIdReturn = oReader(0).ToString
                    Catch ex As Exception
                        strError = "Stored Procedure raised an error: " & ex.Message & vbCrLf & strExecuteString
                        CallStoredProc = False

                    End Try

                Else
                    Try
                        strObjectIdReturn = oReader(strObjectIdColumnName).ToString
                    Catch ex As Exception
                        strError = "Stored Procedure raised an error: " & ex.Message & vbCrLf & strExecuteString
                        CallStoredProc = False
                    End Try

                End If
            End If
        End If

CleanUp:
        Try
            If oReader IsNot Nothing Then oReader.Close()
            oCommand.Dispose()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
        End Try
    End Function

    Private Function CallStoredProc_NoRet(ByVal strExecuteString As String, ByRef strError As String) As Boolean
        'returns true if the function ran as expected - no errors returned from trying to execute the string
        'if data is returned - treats as an error
        'False if data is there is an error and strError will contain the error message
        'if true then strError is empty
        'Informix Does NOT raise an error when doing an UPDATE where no record to update existed in the DB.
        '    This function - for this reason should not be used for Updating records - or deleting.

        Dim oCommand As New OdbcCommand
        Logger.Log("[debug] entering CallStoredPRoc_NoRet", True, False, False, True, False, False)

        CallStoredProc_NoRet = False
        strError = ""
        If strExecuteString.Length = 0 Then
            strError = "(error) invalid executeString value passed into CallSToredPRoc_NoRet"
            Return False
        End If
        Logger.Log("[debug] Executing proc string", True, False, False, True, False, False)
        Err.Clear()
        oCommand.Connection = _connectionServer.OdbcConnection
        oCommand.CommandType = CommandType.Text
        oCommand.CommandText = strExecuteString

        Try
            oCommand.ExecuteNonQuery()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            strError = "(error) StoredProc returned error on execute: "
            strError = strError & Err.Description & ", #" & Err.Number.ToString & vbCrLf & "       CommandString=" & strExecuteString
        End Try

        If strError.Length = 0 Then
            'success - meaning did not return an error - no record may have been modified
            'no dataset returned from the procedure called - all fields used are OUT only, so this call does not return data
            CallStoredProc_NoRet = True
        End If

        Try
            oCommand.Dispose()
        Catch ex As Exception
        End Try
    End Function

    Public Function FetchPrimaryDtmfAccessId(ByVal strParentObjectId As String) As String
        'looks for matching contact objectID record in Primary DTMF table whose IDIndex=0
        Dim oReader As OdbcDataReader = Nothing
        Dim oCommand As New OdbcCommand
        Logger.Log("[debug] entering FetchPrimaryDetmfAccessId", True, False, False, True, False, False)

        Dim strReturn As String = ""
        Dim strQuery As String = "SELECT DTMFAccessID from vw_DTMFAccessID WHERE (Parent_ContactObjectID='" &
          StrQuerySafe(strParentObjectId) & "' or Parent_DistributionListObjectID='" & StrQuerySafe(strParentObjectId) &
          "' or Parent_GlobalUserObjectID='" & StrQuerySafe(strParentObjectId) & "') AND IDIndex=0"
        Logger.Log("[debug] Executing query string=" & strQuery, True, False, False, True, False, False)
        oCommand.Connection = _connectionServer.OdbcConnection
        oCommand.CommandType = CommandType.Text
        oCommand.CommandText = strQuery

        Try
            oReader = oCommand.ExecuteReader
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in FetchPrimaryDtmfAccessId in modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try
        If oReader IsNot Nothing AndAlso (oReader.HasRows = True) Then
            oReader.Read()
            strReturn = oReader(0).ToString
        End If


        Try
            oReader.Close()
            oCommand.Dispose()
        Catch ex As Exception
        End Try
        Return strReturn

    End Function

    Public Function FetchAliasOfObject(ByVal strObjectId As String) As String

        Dim oReader As OdbcDataReader = Nothing
        Dim oCommand As New OdbcCommand
        Logger.Log("[debug] entering FetchAliasOfObjectId", True, False, False, True, False, False)

        Dim strReturn As String = ""
        oCommand.Connection = _connectionServer.OdbcConnection
        oCommand.CommandType = CommandType.Text
        'for Global User or Contact
        oCommand.CommandText = "SELECT Alias from vw_Alias WHERE Object_GlobalUserObjectID='" & StrQuerySafe(strObjectId) & "' or Object_ContactObjectId='" & StrQuerySafe(strObjectId) & "'"
        Logger.Log("[debug] Executing query string=" & oCommand.CommandText, True, False, False, True, False, False)
        Try
            oReader = oCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in FetchAliasOfObject in modDBFunctions:" & ex.Message, True, True, False, False, False, False)
        End Try
        If (oReader IsNot Nothing) AndAlso (oReader.HasRows = True) Then
            oReader.Read()
            strReturn = oReader(0).ToString
        End If

        Try
            oReader.Close()
            oCommand.Dispose()
        Catch ex As Exception
        End Try
        Return strReturn
    End Function

    Public Function QueryDatabaseForUserByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByVal bLocalOnly As Boolean, ByRef iMatchCount As Integer, ByRef strObjectId As String, ByRef strMatchDescription As String) As Boolean
        'will search extension against primary extension ONLY - so doesn't need to look up all extension table
        'if no match found, returns false and strErrorDescription PROBABLY has a value indicating found no user matching
        'if only one match found function returns true and  strObjectID has the objectId, strMatchDescription is empty "", and iMatchCount=1
        'if more than one match, strMatchDescription has a description 
        'strMatchDescription is a description of the result
        Dim oReader As OdbcDataReader = Nothing
        Logger.Log("[debug] entering QueryDatabseForUserByAliasOrExtension", True, False, False, True, False, False)

        Dim bReturn As Boolean = False
        Dim strQueryString As String
        strMatchDescription = "Error searching for matches"
        strObjectId = ""
        iMatchCount = 0
        If Len(strAlias) > 0 And Len(strExtension) > 0 Then
            'search with both alias and extension
            strQueryString = "SELECT ObjectID FROM vw_GlobalUser " & "WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias) = '" & StrQuerySafe(strAlias).ToLower & "' AND DTMFAccessID='" & StrQuerySafe(strExtension) & "'"
        ElseIf Len(strAlias) > 0 Then
            'search just on alias
            strQueryString = "SELECT ObjectID FROM vw_GlobalUser " & "WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(Alias) = '" & StrQuerySafe(strAlias).ToLower & "'"
        Else
            'search just on extension
            strQueryString = "SELECT ObjectID FROM vw_GlobalUser " & "WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND DTMFAccessID='" & StrQuerySafe(strExtension) & "'"
        End If
        If (bLocalOnly = True) Then
            'additionally limit matches to only those users in the primary location
            strQueryString = strQueryString & " AND LocationObjectID='" & _connectionServer.PrimaryLocationObjectId & "'"
        End If

        Logger.Log("[debug] Executing query string=" & strQueryString, True, False, False, True, False, False)
        If FillDataReader(strQueryString, oReader) = False Then
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in fetching users QueryDatabaseForUserByAliasOrExtension in modDBFunctions with query=" & strQueryString, True, True, False, False, False, False)
            Return False
        End If
        If (oReader Is Nothing) OrElse (oReader.HasRows = False) Then
            strMatchDescription = "No matches found"
            If oReader IsNot Nothing Then oReader.Close()
            Return False
        End If
        'Return True If (one match For alias And extension) Or (two matches For alias And NO extension) Or (two matches for extension And NO alias)
        oReader.Read()
        strObjectId = oReader(0).ToString
        If oReader.Read() = True Then
            'more than one multiple - set the match count to be two
            iMatchCount = 2
            bReturn = False
            strMatchDescription = "Multiple users match alias and extension"
        Else
            'only one match found
            iMatchCount = 1
            bReturn = True
        End If

        Try
            oReader.Close()
        Catch ex As Exception

        End Try
        Return bReturn
    End Function

    Public Function StrQuerySafe(ByVal aString As String) As String
        ' doubles up all appostrophes
        Dim strTemp As String = ""
        If Len(aString) = 0 Then
            Return strTemp
        End If

        strTemp = aString.Replace("''", "'")
        strTemp = strTemp.Replace("'", "''")
        Return strTemp
    End Function

    Public Function IsValidExtension(ByVal strExtension As String, Optional ByVal iMinDigits As Integer = 3, Optional ByVal bAllowBlank As Boolean = False, Optional ByVal bDisplayErrorReasons As Boolean = False) As Boolean
        'checks for a valid Extension.  
        'All digits needed to be enterred beofre returning
        Logger.Log("[debug] entering IsValidExtension", True, False, False, True, False, False)

        Dim bReturn As Boolean = False
        'if not even a character, it is only valid when blanks are allowed
        If Len(strExtension) = 0 Then
            If bAllowBlank = True Then
                bReturn = True
            End If
            Return bReturn
        End If

        strExtension = strExtension.Trim
        If (strExtension.Length < iMinDigits) Then
            If bDisplayErrorReasons = True Then
                MsgBox("Extensions must be at least " & iMinDigits.ToString & " digits in length")
            End If
            Return False
        End If

        If Len(strExtension.Trim) = 0 And iMinDigits = 0 Then Return True


        'OK, if we are allowing a zero iMinDigits - just check that the blank is actually a BLANK
        Dim lngTemp As Long
        If Long.TryParse(strExtension, lngTemp) = False Then
            If bDisplayErrorReasons = True Then
                MsgBox("Only numbers are allowed for the extension number")
            End If
            Return False
        End If

        If lngTemp < 0 Then
            'negative number
            If bDisplayErrorReasons = True Then
                MsgBox("Only non negative numbers are allowed for the extension number")
            End If
            Return False
        End If


        Return True
    End Function

    Public Function IntFromBool(ByVal bTemp As Boolean) As Integer
        'if boolean is true, returns 1 else returns 0
        'usefule in converting a boolean to a BIT (Odbctype) SQL value
        If bTemp = True Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Function FillDataReader(ByVal strQueryString As String, ByRef drReader As OdbcDataReader) As Boolean
        'fills the datareader object - which is used when only need 
        'returns false if not successful
        'does not need any columns to have unique names

        Dim oCommand As New OdbcCommand
        Logger.Log("[debug] entering FillDataReader", True, False, False, True, False, False)

        oCommand.CommandType = CommandType.Text
        oCommand.Connection = _connectionServer.OdbcConnection
        oCommand.CommandText = strQueryString

        Logger.Log("[debug] Executing query string=" & strQueryString, True, False, False, True, False, False)
        Try
            drReader = oCommand.ExecuteReader()
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in FillDataReader on modDBFunctions:" & ex.Message, True, True, False, False, False, False)
            Return False
        End Try
        If drReader Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
        End If
        oCommand.Dispose()
        Return True
    End Function

    Public Function FillDataSet(ByVal strQueryString As String, ByRef dsTemp As DataSet) As Boolean
        'copies string returned from a command string into a dataset replacing the string passed in
        'if success, returns true, else false
        Dim oReader As OdbcDataReader = Nothing
        Logger.Log("[debug] entering FillDataSet", True, False, False, True, False, False)
        Logger.Log("[debug] Executing query string=" & strQueryString, True, False, False, True, False, False)
        Dim bReturn As Boolean = False
        dsTemp.Clear()
        If FillDataReader(strQueryString, oReader) = False Then
            If Debugger.IsAttached Then Debugger.Break()
        Else
            dsTemp = ConvertDataReaderToDataSet(oReader)
            If oReader IsNot Nothing Then oReader.Close()
            bReturn = True
        End If
        Return bReturn
    End Function

    Private Function ConvertDataReaderToDataSet(ByVal drTemp As OdbcDataReader) As DataSet

        'this function converts the datareader into a dataset
        'the dataset will have all the columns and rows in the datareader in a the 0 table (Yes, the data set is a collection of tables)

        Dim dsTemp As New DataSet
        Logger.Log("[debug] Entering  ConvertDataReaderToDataSet", True, False, False, True, False, False)

        Dim dtTemp As DataTable
        Dim dcTemp As DataColumn
        Dim strTemp As String
        Dim iColumn As Integer
        Dim drrTemp As DataRow

        Dim dsReturn As DataSet = Nothing
        'fish out all result sets
        'dataset will contain one datatable for each returned result set
        '"NextResult()" moves to the next result set
        If drTemp Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Return dsReturn
        End If

        Do
            ' get the schema of the datareader 
            'GetSchemaTable function is used to get a DataTable object 
            'containing the schema information for the current reader. 
            'The DataTable object contains information 
            'about the columns that are present in the DataReader.
            Dim dtReader As DataTable = drTemp.GetSchemaTable()

            ' create the result table
            dtTemp = New DataTable

            ' check to see that the datareader returned a schema table - Nothing when there is none
            If dtReader IsNot Nothing Then
                ' iterate through the schema and populate the table schema
                ' in the result table
                For iColumn = 0 To dtReader.Rows.Count - 1
                    drrTemp = dtReader.Rows(iColumn)
                    strTemp = drrTemp.Item("ColumnName").ToString ' the "ColumnName" holds the column name
                    'creates a new DataColumn class, which represents the schema . 
                    dcTemp = New DataColumn(strTemp, CType(drrTemp.Item("DataType"), Type)) ' the "dataType" holds the dataTYPE

                    'adds the newly created DataColumn object to a DataTable object, 
                    'effectively defining its schema.
                    dtTemp.Columns.Add(dcTemp)
                Next
                dsTemp.Tables.Add(dtTemp)

                ' now populate the result table with all the data in the reader
                While drTemp.Read
                    drrTemp = dtTemp.NewRow()
                    For iColumn = 0 To drTemp.FieldCount - 1
                        drrTemp.Item(iColumn) = drTemp(iColumn)
                    Next
                    dtTemp.Rows.Add(drrTemp)
                End While

            Else ''this query did NOT return a data set  - just return the number of records effected
                '' just report back the number of records effected
                dcTemp = New DataColumn("RowsAffected")
                dtTemp.Columns.Add(dcTemp)
                dsTemp.Tables.Add(dtTemp)

                drrTemp = dtTemp.NewRow()
                drrTemp.Item(0) = drTemp.RecordsAffected
                dtTemp.Rows.Add(drrTemp)

            End If
        Loop While drTemp.NextResult

        Return dsTemp

    End Function

    Public Function GetMailstores() As List(Of String)
        'returns a list of strings containing the maildatabase names of all the mailstores
        Dim ds As OdbcDataReader = Nothing
        Logger.Log("[debug] entering GetMailstores", True, False, False, True, False, False)
        Dim oBuilder As List(Of String) = Nothing

        If FillDataReader("SELECT MailDatabase FROM vw_MailboxStoreMap", ds) = False Then
            'error is already written to log
        ElseIf ds.HasRows = False Then
            'no mailstores? what?  panic here
        Else
            oBuilder = New List(Of String)
            Do While ds.Read
                oBuilder.Add(ds.Item(0).ToString)
            Loop
        End If
        Try
            ds.Close()
        Catch ex As Exception
        End Try
        Return oBuilder

    End Function

    Public Sub FillComboBoxWithObjects(ByRef oComboBox As ComboBox, ByVal strViewName As String, ByVal strDisplayStringColumnName As String, ByVal strUniqueIdColumnName As String, ByVal bLocalOnly As Boolean)


        Dim drTemp As OdbcDataReader = Nothing
        Dim cItem As ConnectionObject
        Logger.Log("[debug] entering FillComboBoxWithObjects", True, False, False, True, False, False)

        If oComboBox Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Return
        End If


        oComboBox.Items.Clear()
        Dim strQuery As String
        strQuery = "SELECT " & strUniqueIdColumnName & " as ObjectID, " & strDisplayStringColumnName & " as DisplayName FROM " & strViewName

        If bLocalOnly Then
            'add the where cluase to exclude record not in this location
            strQuery = strQuery & " WHERE LocationObjectID='" & _connectionServer.PrimaryLocationObjectId & "'"
        End If

        If FillDataReader(strQuery, drTemp) = False Then
            '' this should always return values
            Logger.Log("(error) Fetching data in FillComboBoxWithObjects with query=" & strQuery, True, True, False, False, False, False)
        End If
        If drTemp IsNot Nothing AndAlso drTemp.HasRows Then
            Do While drTemp.Read
                cItem = New ConnectionObject(drTemp("DisplayName").ToString, drTemp("ObjectID").ToString)
                oComboBox.Items.Add(cItem)
            Loop
            'select the first item in the combobox
            oComboBox.SelectedIndex = 0
        Else
            Logger.Log("(error)  No objects found in FillComboBoxWithObjects using query=" & strQuery, True, True, False, False, False, False)
        End If

        Try
            drTemp.Close()
        Catch ex As Exception
        End Try

    End Sub

    Public Class ConnectionObject
        Public DisplayName As String
        Public ObjectId As String

        Public Sub New(ByVal strDisplayName As String, ByVal strObjectId As String)
            DisplayName = strDisplayName
            ObjectId = strObjectId
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayName
        End Function

    End Class

    Public Function FetchIdFromCurrentComboBoxItem(ByRef oComboBox As ComboBox) As String
        'assumes the object in the list box are of the ConnectionObject class 
        Dim strReturn As String = ""
        Logger.Log("[debug] entering FetchIdFromCurrentComboBoxItem", True, False, False, True, False, False)
        If oComboBox Is Nothing Then
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) NULL reference for ComboBox passed to FetchIDFromCurrentComboBoxItem", True, True, False, False, True, False)
            Return strReturn
        End If
        If oComboBox.Items.Count < 1 Then
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) Empty ComboBox passed to FetchIDFromCurrentComboBoxItem", True, True, False, False, True, False)
            Return strReturn
        End If
        Try
            strReturn = CType(oComboBox.SelectedItem, ConnectionObject).ObjectId
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Logger.Log("(error) in FetchIDFromCurrentComboBoxItem: " & ex.Message, True, True, False, False, True, False)
        End Try
        Return strReturn
    End Function

End Class
