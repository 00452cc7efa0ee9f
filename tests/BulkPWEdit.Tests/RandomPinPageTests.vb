''' <summary>The page that picks the users who get new random PINs (Page2_SelectUsersForRandomPIN).</summary>
Public Class RandomPinPageTests

    ''' <summary>Shows the page in random-PIN mode, fresh as after loading, with the selection mode chosen.</summary>
    Friend Shared Function ShowMode(ByVal strMode As String) As Page2_SelectUsersForRandomPIN
        ' The page is shown in random-PIN mode on the logged-in default instance of the form.
        UiThread.EnsureLoggedIn()
        BulkPWEdit.My.MyProject.Forms.Page1_MainForm.radioGenerateRandomPINs.Checked = True
        Dim oPage As Page2_SelectUsersForRandomPIN = BulkPWEdit.My.MyProject.Forms.Page2_SelectUsersForRandomPIN
        oPage.Show()
        ' The selection is reset because the form instance is shared. Clearing the index first
        ' means that choosing the same mode as the last test still counts as a change, so the page
        ' sets up the inputs for that mode again.
        oPage.checkSelectAll.Checked = False
        oPage.comboSubscriberSelectionType.SelectedIndex = -1
        oPage.comboSubscriberSelectionType.SelectedItem = strMode
        Return oPage
    End Function

    ''' <summary>
    ''' The answers go to UiDriver.Answering for any message the Add click raises. Callers that
    ''' expect no message pass none and then check that UiDriver.Messages is empty.
    ''' </summary>
    Private Shared Sub AddUsers(ByVal oPage As Page2_SelectUsersForRandomPIN, ByVal ParamArray oAnswers() As Object)
        UiDriver.Answering(Sub() oPage.buttonAddUsersToGrid.PerformClick(), oAnswers)
    End Sub

    ''' <summary>
    ''' Each row gives a selection mode, the list entry or text it needs (empty when it needs none),
    ''' and the sorted aliases expected. In the display-name row, "o'BRIEN" has an apostrophe and
    ''' odd capitals and must still find bobrien.
    ''' </summary>
    <Theory>
    <InlineData("All local users", "", "agarcia,bobrien,eschmidt,jsmith,kpatel,lchen,mjones,nopartition,tnguyen,voicemailusertemplate")>
    <InlineData("Users in this class of service", "Executive COS", "bobrien,eschmidt,lchen,tnguyen")>
    <InlineData("Users associated with this phone system", "Branch Office Phone System", "agarcia,eschmidt,lchen,tnguyen")>
    <InlineData("Users associated with this search partition", "vmsrv01 Partition", "bobrien,jsmith,kpatel,lchen,mjones,tnguyen,voicemailusertemplate")>
    <InlineData("Users with this string in their display name", "o'BRIEN", "bobrien")>
    <InlineData("Users have MD5 hash for their PIN", "", "jsmith,mjones,nopartition,tnguyen")>
    Public Sub EachQueryModeAddsItsUsers(ByVal strMode As String, ByVal strChoice As String, ByVal strAliases As String)
        UiThread.Run(Sub()
                         Dim oPage As Page2_SelectUsersForRandomPIN = ShowMode(strMode)
                         ' Modes that pick from a list show comboObjectList. The choice must match
                         ' an entry exactly; otherwise FindStringExact returns -1 and the test
                         ' stops before searching.
                         If oPage.comboObjectList.Visible Then
                             oPage.comboObjectList.SelectedIndex = oPage.comboObjectList.FindStringExact(strChoice)
                             Assert.NotEqual(-1, oPage.comboObjectList.SelectedIndex)
                         End If
                         ' Text is typed only in modes that leave textGeneric writable. In the
                         ' other modes the box is read-only and the choice is skipped.
                         If Not oPage.textGeneric.ReadOnly Then oPage.textGeneric.Text = strChoice
                         AddUsers(oPage)
                         Assert.Empty(UiDriver.Messages)
                         Assert.Equal(strAliases, GridAliases(oPage.gridSubscribers))
                         ' The label counts the rows. The class-of-service row, for example, has
                         ' four aliases, so the label reads "Users in grid: 4".
                         Assert.Equal("Users in grid: " & strAliases.Split(","c).Length, oPage.lblUsersInGrid.Text)
                         oPage.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub ExtensionRangeIsCheckedThenTakesPrimaryAndAlternateExtensions()
        UiThread.Run(Sub()
                         Dim oPage As Page2_SelectUsersForRandomPIN = ShowMode("Users in this extension range")
                         Dim lstMessages As New List(Of String)
                         ' Each entry is low|high: no low value, no high value, a letter in low,
                         ' and low above high. They come in the order of the expected messages,
                         ' and each gives exactly one message, answered with OK.
                         For Each strRange As String In {"|1005", "1001|", "10a1|1005", "1005|1001"}
                             oPage.textExtLow.Text = strRange.Split("|"c)(0)
                             oPage.textExtHigh.Text = strRange.Split("|"c)(1)
                             AddUsers(oPage, "OK")
                             lstMessages.Add(UiDriver.Messages.Single())
                         Next
                         Assert.Equal({"You must enter a number for the low extension value",
                                       "You must enter a number for the high extension value",
                                       "Only numbers are allowed for the high and low extension range values",
                                       "The low extension value must be lower than the high extension value"}, lstMessages)
                         ' The database cannot read "1,000" as a number: the query fails and the page stays usable.
                         oPage.textExtLow.Text = "1,000"
                         oPage.textExtHigh.Text = "2000"
                         ' After the failed query, the checks below confirm that the page turns
                         ' its buttons back on and restores the default cursor.
                         AddUsers(oPage)
                         Assert.True(oPage.buttonAddUsersToGrid.Enabled AndAlso oPage.buttonNext.Enabled AndAlso oPage.buttonPrevious.Enabled)
                         Assert.Equal(Cursors.Default, oPage.Cursor)

                         ' The top of the range counts: jsmith's own extension is 1001, below the
                         ' range, so jsmith is found only because 5001 itself is included.
                         oPage.textExtLow.Text = "1004"
                         oPage.textExtHigh.Text = "5001"
                         AddUsers(oPage)
                         Assert.Empty(UiDriver.Messages)
                         ' 1006 has no partition and 1999 is a template; 5001 is an alternate extension of jsmith.
                         Assert.Equal("agarcia,eschmidt,jsmith,kpatel,lchen,tnguyen", GridAliases(oPage.gridSubscribers))
                         oPage.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub CsvFileAddsEachMatchedUserOnceAndNamesTheFailureFile()
        ' The rows are a header, an alias only, an extension only, the alias in capitals with an
        ' extension, an unknown alias, an extension that several users share, and a row with one
        ' column.
        Dim strCsv As String = WriteCsv("ALIAS,EXTENSION", "jsmith,", ",1003", "JSMITH,1001", "nosuchuser,", ",2003", "kpatel")
        UiThread.Run(Sub()
                         Dim oPage As Page2_SelectUsersForRandomPIN = ShowMode("Users in this CSV file")
                         oPage.OpenFileDialog1.FileName = strCsv
                         ' The file name is set in advance and the dialog is answered with OK, so
                         ' Select puts that path into textGeneric.
                         UiDriver.Answering(Sub() oPage.buttonSelect.PerformClick(), AcceptFileDialog(oPage.OpenFileDialog1))
                         Assert.Equal(strCsv, oPage.textGeneric.Text)
                         AddUsers(oPage, "OK")
                         Dim strMessage As String = UiDriver.Messages.Single()
                         ' The three good rows are jsmith, the 1003 row and JSMITH,1001. The three
                         ' failures are nosuchuser, 2003 and kpatel.
                         Assert.StartsWith("CSV parse complete. 3 good rows found with matching subscribers and 3 rows", strMessage)
                         ' The path of the failure file follows "here:" in the message. The file
                         ' lists the header, then each bad row followed by its reason.
                         Dim strFailures As String = strMessage.Substring(strMessage.IndexOf("here:") + 5)
                         Assert.Equal({"""ERROR_REASON, ALIAS, EXTENSION""",
                                       "nosuchuser,,No match found for user by alias or extension",
                                       ",2003,More than one match found for user by alias or extension",
                                       "kpatel,Invalid column count"}, IO.File.ReadAllLines(strFailures))
                         ' The repeated jsmith row adds no second row; the imported rows come ticked.
                         Assert.Equal("bobrien,jsmith", GridAliases(oPage.gridSubscribers))
                         Assert.Equal({"True", "True"}, GridValues(oPage.gridSubscribers, "Selected"))
                         ' Imported again with the select-all box still ticked, the rows come ticked again.
                         AddUsers(oPage, "OK")
                         Assert.Equal({"True", "True"}, GridValues(oPage.gridSubscribers, "Selected"))
                         oPage.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub DistributionListPickedInTheSearchDialogAddsItsMembers()
        UiThread.Run(Sub()
                         ' The search dialog is new, as after a start of the program.
                         BulkPWEdit.My.MyProject.Forms.frmSearchForDL = Nothing
                         Dim oPage As Page2_SelectUsersForRandomPIN = ShowMode("Users in this public distribution list")
                         AddUsers(oPage, "OK")
                         Assert.Equal("You must first select a public distribution list", UiDriver.Messages.Single())
                         ' Select opens the search dialog; the answer runs Pick inside it, finding
                         ' salesteam by exact alias and taking row 0.
                         UiDriver.Answering(Sub() oPage.buttonSelect.PerformClick(),
                                            New Action(Of Form)(Sub(oForm) SearchForDLTests.Pick(DirectCast(oForm, frmSearchForDL), "Alias", "Is Exactly", "salesteam", 0)))
                         Assert.Equal("Sales Team", oPage.textGeneric.Text)
                         ' The page must be usable again once the dialog has closed.
                         Assert.True(oPage.Enabled)
                         AddUsers(oPage)
                         Assert.Equal("agarcia,bobrien,jsmith", GridAliases(oPage.gridSubscribers))
                         oPage.Hide()
                     End Sub)
    End Sub

End Class
