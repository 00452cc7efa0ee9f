Imports System.Data.Odbc

Public Class DatabaseFunctionsTests

    <Fact>
    Public Sub UserLookupByAliasOrExtensionCountsTheMatches()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim iCount As Integer, strObjectID As String = "", strDescription As String = ""
                         With oConnection.oDBFunctions
                             ' A mixed-case alias still finds the one matching user, which returns
                             ' True with that user's ObjectID and a count of 1.
                             Assert.True(.bQueryDatabaseForUserByAliasOrExtension("JSmith", "", False, iCount, strObjectID, strDescription))
                             Assert.Equal("0d1e2f30-0000-4000-8000-000000000001", strObjectID)
                             Assert.Equal(1, iCount)
                             ' With no match the call returns False, a count of zero and the
                             ' description No matches found.
                             Assert.False(.bQueryDatabaseForUserByAliasOrExtension("", "7777", False, iCount, strObjectID, strDescription))
                             Assert.Equal("No matches found", strDescription)
                             Assert.Equal(0, iCount)
                             ' Extension 2003 matches two users, and a count above one also
                             ' returns False, so only a single exact match succeeds.
                             Assert.False(.bQueryDatabaseForUserByAliasOrExtension("", "2003", False, iCount, strObjectID, strDescription))
                             Assert.Equal(2, iCount)
                             ' Users of the other server and templates are never matched.
                             Assert.False(.bQueryDatabaseForUserByAliasOrExtension("rwilson", "", True, iCount, strObjectID, strDescription))
                             Assert.False(.bQueryDatabaseForUserByAliasOrExtension("voicemailusertemplate", "", False, iCount, strObjectID, strDescription))
                         End With
                     End Sub)
    End Sub

    <Fact>
    Public Sub CredentialModifyCallChangesTheCredential()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Const strUser As String = "0d1e2f30-0000-4000-8000-000000000005"
                         ' Credential type 3 holds passwords and type 4 PINs, as the execute page
                         ' tests check. Only a change from the earlier stored value is asserted,
                         ' not the new text itself.
                         Dim strQuery As String = "SELECT Credentials FROM vw_Credential WHERE CredentialType=3 AND UserObjectID='" & strUser & "'"
                         Dim strBefore As String = UiThread.QueryValue(strQuery)
                         Dim strError As String = ""
                         With oConnection.oDBFunctions
                             ' Each value is passed as a string along with the ODBC type it is
                             ' bound as, even for the Int and SmallInt parameters.
                             .StartNewCommand("csp_credentialmodify", True)
                             .AddCommandParam("pCredentialType", OdbcType.Int, "3")
                             .AddCommandParam("pUserObjectID", OdbcType.Char, strUser)
                             ' The new password holds a quote, a comma and an equals sign, so
                             ' success shows that such characters do not make the call fail.
                             .AddCommandParam("pstrCredentials", OdbcType.NVarChar, "New'Pass,word=1")
                             .AddCommandParam("pCredMustChange", OdbcType.SmallInt, "1")
                             Assert.True(.ExecuteProc(strError), strError)
                         End With
                         Assert.NotEqual(strBefore, UiThread.QueryValue(strQuery))
                         ' The must-change flag passed as 1 is read back from the view as 1.
                         Assert.Equal("1", UiThread.QueryValue("SELECT CredMustChange FROM vw_Credential WHERE CredentialType=3 AND UserObjectID='" & strUser & "'"))

                         With oConnection.oDBFunctions
                             .StartNewCommand("csp_credentialmodify", True)
                             .AddCommandParam("pCredentialType", OdbcType.Int, "3")
                             ' A user id that does not exist makes the procedure fail, and the
                             ' text returned in strError starts with (error).
                             .AddCommandParam("pUserObjectID", OdbcType.Char, "no-such-user")
                             .AddCommandParam("pstrCredentials", OdbcType.NVarChar, "x")
                             Assert.False(.ExecuteProc(strError))
                         End With
                         Assert.StartsWith("(error)", strError)

                         ' The error of the call before is not reported again.
                         With oConnection.oDBFunctions
                             .StartNewCommand("csp_credentialmodify", True)
                             .AddCommandParam("pCredentialType", OdbcType.Int, "3")
                             .AddCommandParam("pUserObjectID", OdbcType.Char, strUser)
                             ' This call leaves out pstrCredentials and only clears the
                             ' must-change flag. It must succeed even though strError still holds
                             ' the previous failure's text when it is passed in.
                             .AddCommandParam("pCredMustChange", OdbcType.SmallInt, "0")
                             Assert.True(.ExecuteProc(strError), strError)
                         End With
                     End Sub)
    End Sub

    <Fact>
    Public Sub ProcedureCallThatReturnsAnIdShowsNoBoxAndReportsAColumnItCannotRead()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim strError As String = "", strObjectID As String = ""
                         With oConnection.oDBFunctions
                             .StartNewCommand("csp_credentialmodify", True)
                             .AddCommandParam("pCredentialType", OdbcType.Int, "4")
                             .AddCommandParam("pUserObjectID", OdbcType.Char, "0d1e2f30-0000-4000-8000-000000000005")
                             .AddCommandParam("pCredMustChange", OdbcType.SmallInt, "0")
                             ' With the object-id argument but no column name, the call succeeds
                             ' and puts up no message box.
                             Assert.True(.ExecuteProc(strError, strObjectID), strError)
                             Assert.Empty(UiDriver.Messages)

                             .StartNewCommand("csp_credentialmodify", True)
                             .AddCommandParam("pCredentialType", OdbcType.Int, "4")
                             .AddCommandParam("pUserObjectID", OdbcType.Char, "0d1e2f30-0000-4000-8000-000000000005")
                             .AddCommandParam("pCredMustChange", OdbcType.SmallInt, "0")
                             ' The only change from the call above is the column name ObjectID,
                             ' which the procedure's result cannot supply; the call then fails
                             ' with a Stored Procedure raised an error text.
                             Assert.False(.ExecuteProc(strError, strObjectID, "ObjectID"))
                             Assert.StartsWith("Stored Procedure raised an error", strError)
                         End With
                     End Sub)
    End Sub

    <Fact>
    Public Sub DataSetOfAStatementWithoutRowsHoldsTheRowsAffected()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim dsResult As New DataSet
                         ' An UPDATE that matches no row returns no result set. The filled DataSet
                         ' still gets one table whose RowsAffected column holds 0.
                         Assert.True(oConnection.oDBFunctions.bFillDataSet("UPDATE vw_Configuration SET Value = Value WHERE FullName = 'none'", dsResult))
                         Assert.Equal("RowsAffected", dsResult.Tables(0).Columns(0).ColumnName)
                         Assert.Equal("0", dsResult.Tables(0).Rows(0)(0).ToString())
                     End Sub)
    End Sub

    <Theory>
    <InlineData("1234", True)>
    <InlineData("12", False)>
    <InlineData("12a4", False)>
    <InlineData("-123", False)>
    Public Sub ExtensionsAndPinsMustBeThreeOrMoreDigits(ByVal strValue As String, ByVal bValid As Boolean)
        ' The length argument is 3 and both Boolean arguments are False. Under these, 1234 passes,
        ' 12 is too short, 12a4 holds a letter and -123 holds a sign.
        Assert.Equal(bValid, oConnection.oDBFunctions.isValidExtension(strValue, 3, False, False))
    End Sub

End Class
