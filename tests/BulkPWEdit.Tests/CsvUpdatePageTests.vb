''' <summary>The page that reads new PINs and passwords from a CSV file (Page2_SelectUsersForCSVPinUpdate).</summary>
Public Class CsvUpdatePageTests

    ''' <summary>
    ''' Shows the CSV page in CSV mode and picks the file through its Select button (the file
    ''' dialog answered OK), answering the windows that follow with oAnswers.
    ''' </summary>
    Friend Shared Function PickCsv(ByVal strCsv As String, ByVal ParamArray oAnswers() As Object) As Page2_SelectUsersForCSVPinUpdate
        ' Logging in and ticking the CSV option on the main page puts the shared CSV page into CSV
        ' mode before it is shown.
        UiThread.EnsureLoggedIn()
        BulkPWEdit.My.MyProject.Forms.Page1_MainForm.radioUpdateFromCSV.Checked = True
        Dim oPage As Page2_SelectUsersForCSVPinUpdate = BulkPWEdit.My.MyProject.Forms.Page2_SelectUsersForCSVPinUpdate
        oPage.Show()
        ' Setting the dialog's file name first means the accepted dialog returns this file without
        ' anyone choosing it.
        oPage.OpenFileDialog1.FileName = strCsv
        ' The file dialog's answer goes ahead of the caller's answers, because the Select click
        ' opens the dialog before any other window.
        UiDriver.Answering(Sub() oPage.buttonSelect.PerformClick(), {CObj(AcceptFileDialog(oPage.OpenFileDialog1))}.Concat(oAnswers).ToArray())
        Return oPage
    End Function

    <Fact>
    Public Sub CsvFileFillsTheGridWithMatchedUsersAndLogsTheBadRows()
        ' jsmith matches by alias with no extension, and the second row matches by extension 1003
        ' alone. nosuchuser matches no one, and kpatel's line has five fields for four columns.
        ' That gives two good rows and two bad ones, as the summary below states.
        Dim strCsv As String = WriteCsv("ALIAS,EXTENSION,PIN,PASSWORD",
                                        "jsmith,,482915,Secret#1",
                                        ",1003,592716,",
                                        "nosuchuser,7777,123456,x",
                                        "kpatel,1005,1,2,3")
        UiThread.Run(Sub()
                         ' OK answers the parse summary, and No declines opening the error output.
                         Dim oPage As Page2_SelectUsersForCSVPinUpdate = PickCsv(strCsv, "OK", "No")
                         Assert.Equal(3, UiDriver.Messages.Count)
                         Assert.StartsWith("CSV parse complete. 2 good rows found with matching subscribers and 2 rows", UiDriver.Messages(1))
                         Assert.Equal("Review the CSV parsing error output now?", UiDriver.Messages(2))
                         ' The alias is tried first, then the extension.
                         Assert.Equal({"jsmith", "bobrien"}, GridValues(oPage.gridSubscribers, "Alias"))
                         Assert.Equal({"482915", "592716"}, GridValues(oPage.gridSubscribers, "PIN"))
                         Assert.Equal({"Secret#1", ""}, GridValues(oPage.gridSubscribers, "Password"))
                         Assert.Equal("Users in grid: 2", oPage.lblUsersInGrid.Text)
                         Assert.True(oPage.buttonNext.Enabled)
                         ' The error log repeats the header with ERROR_REASON added, then lists
                         ' each bad row in file order with its reason appended.
                         Assert.Equal({"ALIAS,EXTENSION,PIN,PASSWORD,ERROR_REASON",
                                       "nosuchuser,7777,123456,x,No matching user found for alias and/or extension",
                                       "kpatel,1005,1,2,3,Invalid number of columns in this line"}, IO.File.ReadAllLines(NewestLog("CSV_ERRORS")))
                         oPage.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub AliasWithAnUnderscoreMatchesOnlyThatUser()
        Dim strCsv As String = WriteCsv("ALIAS,PIN", "li_wei,135246")
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         ' Adds two users that copy kpatel's location and mailbox store, with
                         ' aliases that differ only by an underscore or a dot. In a SQL LIKE
                         ' pattern an underscore matches any single character, so li_wei would
                         ' also find li.wei unless the lookup treats it literally.
                         RunSql("INSERT INTO tbl_User (ObjectID, Alias, DisplayName, LocationObjectID, MailboxStoreObjectID) " &
                                "SELECT v.ID, v.Alias, v.Alias, LocationObjectID, MailboxStoreObjectID FROM tbl_User, " &
                                "(VALUES ('0d1e2f30-0000-4000-8000-000000000101', 'li_wei'), ('0d1e2f30-0000-4000-8000-000000000102', 'li.wei')) v(ID, Alias) " &
                                "WHERE tbl_User.Alias = 'kpatel'")
                         Try
                             Dim oPage As Page2_SelectUsersForCSVPinUpdate = PickCsv(strCsv, "OK")
                             Assert.Equal({"li_wei"}, GridValues(oPage.gridSubscribers, "Alias"))
                             oPage.Hide()
                         Finally
                             ' Deleting both users in Finally keeps them out of later tests even
                             ' when an assertion fails.
                             RunSql("DELETE FROM tbl_User WHERE Alias IN ('li_wei', 'li.wei')")
                         End Try
                     End Sub)
    End Sub

    Private Shared Sub RunSql(ByVal strSql As String)
        ' The command runs on the shared connection, so the caller must already be logged in.
        Using oCommand As New Odbc.OdbcCommand(strSql, oConnection.OdbcConnection)
            oCommand.ExecuteNonQuery()
        End Using
    End Sub

    <Theory>
    <InlineData("NAME,PIN", "No ALIAS or EXTENSION column")>
    <InlineData("PRIMARY_EXTENSION,NOTES", "No PIN or PASSWORD column")>
    Public Sub FileWithoutKeyOrCredentialColumnIsRefused(ByVal strHeader As String, ByVal strReason As String)
        ' Each header lacks one required pair of columns, and the expected message names that
        ' pair; the data row never reaches the grid.
        Dim strCsv As String = WriteCsv(strHeader, "1001,135246")
        UiThread.Run(Sub()
                         Dim oPage As Page2_SelectUsersForCSVPinUpdate = PickCsv(strCsv, "OK")
                         ' Only two messages arrive: the refusal is the second, and no parse
                         ' summary or further question follows it.
                         Assert.Equal(2, UiDriver.Messages.Count)
                         Assert.Contains(strReason, UiDriver.Messages(1))
                         Assert.Equal(0, oPage.gridSubscribers.Rows.Count)
                         oPage.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub NextNeedsATickedRowWhichSelectAllOrADoubleClickGives()
        Dim strCsv As String = WriteCsv("ALIAS,PIN", "mjones,135246", "lchen,246135")
        UiThread.Run(Sub()
                         Dim oPage As Page2_SelectUsersForCSVPinUpdate = PickCsv(strCsv, "OK")
                         Dim oGrid As Infragistics.Win.UltraWinGrid.UltraGrid = oPage.gridSubscribers
                         ' Loaded rows start unticked, so Next must refuse to leave the page.
                         Assert.Equal({"False", "False"}, GridValues(oGrid, "Selected"))
                         UiDriver.Answering(Sub() oPage.buttonNext.PerformClick(), "OK")
                         Assert.Equal("You must select at least one user to edit password data for.", UiDriver.Messages.Single())
                         Assert.True(oPage.Visible)

                         ' A double click toggles a row's tick: row 1 is ticked and then unticked
                         ' by the same action.
                         DoubleClickRow(oGrid, 1)
                         Assert.Equal({"False", "True"}, GridValues(oGrid, "Selected"))
                         DoubleClickRow(oGrid, 1)
                         Assert.Equal({"False", "False"}, GridValues(oGrid, "Selected"))
                         ' Select all ticks every row. After it is cleared, row 0 is
                         ' double-clicked so that Next has a ticked row.
                         oPage.checkSelectAll.Checked = True
                         Assert.Equal({"True", "True"}, GridValues(oGrid, "Selected"))
                         oPage.checkSelectAll.Checked = False
                         DoubleClickRow(oGrid, 0)

                         ' GO is disabled first, so the assertion below shows that going on
                         ' through Next enables it again.
                         BulkPWEdit.My.MyProject.Forms.Page4_Execute.buttonGO.Enabled = False
                         UiDriver.Answering(Sub() oPage.buttonNext.PerformClick())
                         Assert.Empty(UiDriver.Messages)
                         Assert.False(oPage.Visible)
                         Assert.True(BulkPWEdit.My.MyProject.Forms.Page3_Options.Visible)
                         Assert.True(BulkPWEdit.My.MyProject.Forms.Page4_Execute.buttonGO.Enabled)
                         BulkPWEdit.My.MyProject.Forms.Page3_Options.Hide()
                     End Sub)
    End Sub

End Class
