''' <summary>The last page (Page4_Execute): GO resets the ticked users' credentials.</summary>
Public Class ExecutePageTests

    ''' <summary>
    ''' kpatel's ObjectID in the test data, used when ApplyOverrides is called directly.
    ''' </summary>
    Private Const strKpatel As String = "0d1e2f30-0000-4000-8000-000000000005"

    ''' <summary>Unticks every override on the options page and returns the page.</summary>
    Private Shared Function ClearOverrides() As Page3_Options
        ' The options page is a shared default instance, so its override boxes keep their state
        ' between tests unless they are cleared here.
        Dim oOptions As Page3_Options = BulkPWEdit.My.MyProject.Forms.Page3_Options
        For Each oBox As CheckBox In {oOptions.checkOverridePINCannotChange, oOptions.checkOverridePINMustChange, oOptions.checkOverridePINDoesNotExpire,
                                      oOptions.checkOverridePasswordCannotChange, oOptions.checkOverridePasswordMustChange, oOptions.checkOverridePasswordDoesNotExpire}
            ' Only the six override boxes are cleared. The value boxes they govern keep whatever
            ' state they had.
            oBox.Checked = False
        Next
        Return oOptions
    End Function

    ''' <summary>Clicks GO on the shown execute page, answering its windows with oAnswers, and hides the page.</summary>
    Private Shared Sub ClickGo(ByVal ParamArray oAnswers() As Object)
        Dim oExecute As Page4_Execute = BulkPWEdit.My.MyProject.Forms.Page4_Execute
        ' GO is clicked only on a page that the earlier steps have shown, and this assert fails at
        ' once otherwise.
        Assert.True(oExecute.Visible)
        UiDriver.Answering(Sub() oExecute.buttonGO.PerformClick(), oAnswers)
        ' Hiding the shared page afterwards stops it from staying visible into later tests.
        oExecute.Hide()
    End Sub

    ''' <summary>
    ''' Loads the CSV on the CSV page, ticks the rows, goes on through the options page (set by
    ''' oSetOptions) to the execute page and clicks GO.
    ''' </summary>
    Private Shared Sub RunFromCsv(ByVal strCsv As String, ByVal iRows() As Integer, ByVal oSetOptions As Action(Of Page3_Options), ByVal ParamArray oAnswers() As Object)
        ' Only OK is passed as an answer, so the CSV given must parse without bad rows; bad rows
        ' would add a further question to answer.
        Dim oPage As Page2_SelectUsersForCSVPinUpdate = CsvUpdatePageTests.PickCsv(strCsv, "OK")
        For Each iRow As Integer In iRows
            ' Each listed row index is double-clicked once, which ticks it from its unticked
            ' start.
            DoubleClickRow(oPage.gridSubscribers, iRow)
        Next
        UiDriver.Answering(Sub() oPage.buttonNext.PerformClick())
        ' Overrides are cleared before the caller's action runs, so only the boxes it ticks take
        ' effect.
        Dim oOptions As Page3_Options = ClearOverrides()
        oSetOptions(oOptions)
        UiDriver.Answering(Sub() oOptions.buttonNext.PerformClick())
        ClickGo(oAnswers)
    End Sub

    <Fact>
    Public Sub GoResetsTheTickedUsersPinsAndPasswordsAndSetsTheOverrides()
        ' agarcia and bobrien are rows 0 and 1 and get ticked. eschmidt, row 2, stays unticked as
        ' the control row.
        Dim strCsv As String = WriteCsv("ALIAS,PIN,PASSWORD", "agarcia,482915,Garcia#2024", "bobrien,592716,", "eschmidt,613724,Schmidt#1")
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         ' eschmidt's PIN and password values are joined here so the check below
                         ' can show that neither changed.
                         Dim strUnticked As String = CredentialField("eschmidt", 4, "Credentials") & CredentialField("eschmidt", 3, "Credentials")
                         ' Ticks PIN must-change and password does-not-expire, each with its
                         ' override. The answers OK and No go to the windows that the GO run
                         ' raises, and the update summary is the second message.
                         RunFromCsv(strCsv, {0, 1}, Sub(oOptions)
                                                        oOptions.checkOverridePINMustChange.Checked = True
                                                        oOptions.checkPINMustChange.Checked = True
                                                        oOptions.checkOverridePasswordDoesNotExpire.Checked = True
                                                        oOptions.checkPasswordDoesNotExpire.Checked = True
                                                    End Sub, "OK", "No")
                         Assert.Equal(2, UiDriver.Messages.Count)
                         Assert.StartsWith("Update complete. 0 errors and 0 warnings encountered.", UiDriver.Messages(1))
                         Assert.True(CredentialIs("agarcia", 4, "482915"))
                         Assert.True(CredentialIs("agarcia", 3, "Garcia#2024"))
                         Assert.True(CredentialIs("bobrien", 4, "592716"))
                         ' An empty password keeps the old one; an unticked row changes nothing.
                         Assert.True(CredentialIs("bobrien", 3, "Welcome!bobrien"))
                         Assert.Equal(strUnticked, CredentialField("eschmidt", 4, "Credentials") & CredentialField("eschmidt", 3, "Credentials"))
                         ' Must-change applies to the PIN only, does-not-expire to the password only.
                         Assert.Equal("1 0 0 1 1", String.Join(" ", CredentialField("agarcia", 4, "CredMustChange"), CredentialField("agarcia", 4, "DoesntExpire"),
                                                                CredentialField("agarcia", 3, "CredMustChange"), CredentialField("agarcia", 3, "DoesntExpire"),
                                                                CredentialField("bobrien", 4, "CredMustChange")))
                         ' The current log file name uses backslash separators, so only its last
                         ' part is taken and looked up in the logs folder beside the test
                         ' binaries.
                         Dim strLogName As String = oLog.CurrentLogFileName.Split("\"c).Last()
                         Dim strLog As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", strLogName))
                         Assert.Contains("Alias=agarcia", strLog)
                         Assert.Contains("Setting PIN to force change at next login", strLog)
                         Assert.Contains("Setting Password to not expire", strLog)
                     End Sub)
    End Sub

    <Fact>
    Public Sub GoInRandomModeWritesTheNewPinsToCsvAndMailsThem()
        ' A unique subject picks this run's mails out of the shared mail log.
        Dim strSubject As String = "New PIN " & Guid.NewGuid().ToString("N")
        UiThread.Run(Sub()
                         ' The extension range 1003 to 1005 brings bobrien, kpatel and lchen into
                         ' the grid in that order.
                         Dim oRandom As Page2_SelectUsersForRandomPIN = RandomPinPageTests.ShowMode("Users in this extension range")
                         oRandom.textExtLow.Text = "1003"
                         oRandom.textExtHigh.Text = "1005"
                         UiDriver.Answering(Sub() oRandom.buttonAddUsersToGrid.PerformClick())
                         oRandom.checkSelectAll.Checked = True
                         ' Select all ticks the three rows, and the double click then unticks
                         ' bobrien in row 0, so only kpatel and lchen get new PINs.
                         DoubleClickRow(oRandom.gridSubscribers, 0)
                         Assert.Equal({"bobrien", "kpatel", "lchen"}, GridValues(oRandom.gridSubscribers, "Alias"))
                         ' bobrien's PIN value is kept so the end of the test can show that the
                         ' unticked row was left alone.
                         Dim strBobrien As String = CredentialField("bobrien", 4, "Credentials")
                         UiDriver.Answering(Sub() oRandom.buttonNext.PerformClick())

                         Dim oMail As Page2b_AutoEmailOptions = BulkPWEdit.My.MyProject.Forms.Page2b_AutoEmailOptions
                         ' Finds a control by name anywhere in the mail page's control tree.
                         ' Single fails if the name is missing or appears more than once.
                         Dim oField As Func(Of String, Control) = Function(strName) oMail.Controls.Find(strName, True).Single()
                         oMail.CheckBoxSendEmailNotifications.Checked = True
                         oField("textOutgoingEmailServer").Text = "127.0.0.1"
                         DirectCast(oField("numericSMTPPort"), NumericUpDown).Value = 25
                         DirectCast(oField("checkUseSsl"), CheckBox).Checked = False
                         oField("textUserName").Text = "mailer"
                         oField("textSubject").Text = strSubject
                         oField("textFromEMail").Text = "admin@example.test"
                         ' The body's %PIN% is replaced by each user's new PIN, as the mail check
                         ' near the end expects.
                         oField("textEmailBody").Text = "Your new PIN is %PIN%"
                         UiDriver.Answering(Sub() oMail.buttonNext.PerformClick())

                         Dim oOptions As Page3_Options = ClearOverrides()
                         ' After Activated is raised, the min and max PIN length group is visible,
                         ' which the next line asserts.
                         RaiseActivated(oOptions)
                         Assert.True(oOptions.groupMinMaxOptions.Visible)
                         ' Setting both the minimum and the maximum to 7 makes every random PIN
                         ' exactly seven digits, which the CSV pattern below checks.
                         oOptions.MinimumPinLen.Value = 7
                         oOptions.MaximumPinLength.Value = 7
                         UiDriver.Answering(Sub() oOptions.buttonNext.PerformClick())
                         ' The page enables GO when first shown; an earlier test may have disabled it.
                         Dim oExecute As Page4_Execute = BulkPWEdit.My.MyProject.Forms.Page4_Execute
                         oExecute.buttonGO.Enabled = True
                         ' Yes opens the CSV in Notepad (the stand-in on PATH); a failure would show "Cannot open".
                         ClickGo("OK", AcceptFileDialog(oExecute.SaveFileDialog1), "Yes", "No")
                         ' pkill -f matches the whole command line, so this ends the
                         ' NotepadStandIn process that the Yes answer started.
                         Process.Start("pkill", "-f NotepadStandIn")
                         Assert.Equal("Do you want to open CSV file", UiDriver.Messages(2))
                         ' The one warning comes from lchen having no corporate email, as the
                         ' progress text checked at the end states.
                         Assert.StartsWith("Update complete. 0 errors and 1 warnings encountered.", UiDriver.Messages(3))
                         Assert.Equal(3, oExecute.ProgressBar1.Maximum)
                         Assert.Equal(3, oExecute.ProgressBar1.Value)

                         Dim strLines() As String = IO.File.ReadAllLines(oExecute.SaveFileDialog1.FileName)
                         ' The saved CSV holds a header and then one line per reset user, kpatel
                         ' before lchen, with the PIN as the sixth field, at index 5.
                         Assert.Equal("ALIAS, FIRST_NAME, LAST_NAME, EXTENSION, DISPLAY_NAME, PIN, CORPORATE_EMAIL", strLines(0))
                         Assert.Equal(3, strLines.Length)
                         Dim strPin As String = strLines(1).Split(","c)(5)
                         ' kpatel's line is rebuilt around its own PIN field, so the fixed fields
                         ' and the email address are compared exactly.
                         Assert.Equal("kpatel,Kiran,Patel,1005,Kiran Patel," & strPin & ",kpatel@example.com", strLines(1))
                         ' lchen's line ends in a bare comma because the email field is empty.
                         Assert.Matches("^lchen,Li,Chen,1004,Li Chen,[0-9]{7},$", strLines(2))
                         Assert.True(CredentialIs("kpatel", 4, strPin))
                         Assert.True(CredentialIs("lchen", 4, strLines(2).Split(","c)(5)))
                         Assert.Equal(strBobrien, CredentialField("bobrien", 4, "Credentials"))

                         ' Splitting the mail log on MESSAGE FOLLOWS gives one piece per message.
                         ' Only one carries this run's subject, because lchen had no address to
                         ' mail to.
                         Dim strMails() As String = EmailNotificationsTests.MailLogText().Split({"MESSAGE FOLLOWS"}, StringSplitOptions.None).Where(Function(s) s.Contains(strSubject)).ToArray()
                         Assert.Single(strMails)
                         Assert.Contains("To: kpatel@example.com", strMails(0))
                         Assert.Contains("Your new PIN is " & strPin, strMails(0))
                         Assert.Contains("(warning) user had no corporate email address and cannot recieve an email notification, alias=lchen", oExecute.textProgress.Text)
                     End Sub)
    End Sub

    <Fact>
    Public Sub WithBothPinOverridesTickedMustChangeWins()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim oOptions As Page3_Options = ClearOverrides()
                         ' PIN cannot-change is ticked together with its override first;
                         ' must-change is then forced on as well.
                         oOptions.checkOverridePINCannotChange.Checked = True
                         oOptions.checkPINCannotChange.Checked = True
                         ' The page lets only one of the two be ticked: unhook must-change's handler to tick both.
                         Dim oMustChange As CheckBox = oOptions.checkOverridePINMustChange
                         ' Setting the field to Nothing unhooks its event handlers, so ticking the
                         ' box cannot untick cannot-change. The field is put back afterwards so
                         ' its handlers return.
                         oOptions.checkOverridePINMustChange = Nothing
                         oMustChange.Checked = True
                         oOptions.checkOverridePINMustChange = oMustChange
                         oOptions.checkPINMustChange.Checked = True
                         ' Calls the page's private ApplyOverrides directly for kpatel, bypassing
                         ' the GO run.
                         CallPrivate(BulkPWEdit.My.MyProject.Forms.Page4_Execute, "ApplyOverrides", strKpatel, True)
                         ' Both ticks are cleared again so later tests do not inherit the two
                         ' conflicting overrides.
                         ClearOverrides()
                         ' Must-change reads 1 and cannot-change reads 0, showing that must-change
                         ' won.
                         Assert.Equal("1 0", CredentialField("kpatel", 4, "CredMustChange") & " " & CredentialField("kpatel", 4, "CantChange"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub RandomPinsHaveTheChosenLengthAndNoDigitTwiceInARow()
        UiThread.Run(Sub()
                         ' Lengths 1 to 20 are each tried 25 times, and every PIN must be exactly
                         ' that many digits.
                         For iLength As Integer = 1 To 20
                             For iTry As Integer = 1 To 25
                                 Dim strPin As String = CStr(CallPrivate(BulkPWEdit.My.MyProject.Forms.Page4_Execute, "strGetRandomNumber", iLength))
                                 Assert.Matches("^[0-9]{" & iLength & "}$", strPin)
                                 ' The pattern (.)\1 matches any character followed by itself, so
                                 ' no two neighbouring digits may be equal.
                                 Assert.DoesNotMatch("(.)\1", strPin)
                             Next
                         Next
                     End Sub)
    End Sub

    <Fact>
    Public Sub CancelDuringARandomPinRunStopsAfterTheCurrentUser()
        UiThread.Run(Sub()
                         Dim oRandom As Page2_SelectUsersForRandomPIN = RandomPinPageTests.ShowMode("Users in this extension range")
                         oRandom.textExtLow.Text = "1003"
                         ' The range 1003 to 1004 brings in two users, bobrien first and then
                         ' lchen.
                         oRandom.textExtHigh.Text = "1004"
                         UiDriver.Answering(Sub() oRandom.buttonAddUsersToGrid.PerformClick())
                         oRandom.checkSelectAll.Checked = True
                         oRandom.Hide()
                         OptionsPageTests.ShowOptions(True).Hide()
                         ' lchen's PIN value is saved to show afterwards that the stopped run
                         ' never reached him.
                         Dim strLchen As String = CredentialField("lchen", 4, "Credentials")
                         Dim oExecute As Page4_Execute = BulkPWEdit.My.MyProject.Forms.Page4_Execute
                         oExecute.Show()
                         oExecute.buttonGO.Enabled = True
                         ' As a click on Cancel does while the first user is being reset.
                         oExecute.bCanceled = True
                         ' With bCanceled already set, the run asks whether to stop after the
                         ' first user, and Yes answers that question.
                         ClickGo("OK", AcceptFileDialog(oExecute.SaveFileDialog1), "Yes", "No", "No")
                         Assert.StartsWith("Are you sure you want to stop the bulk password reset operation?", UiDriver.Messages(2))
                         Dim strLines() As String = IO.File.ReadAllLines(oExecute.SaveFileDialog1.FileName)
                         ' The file holds only the header and bobrien's line, so the run stopped
                         ' before lchen.
                         Assert.Equal(2, strLines.Length)
                         Assert.True(CredentialIs("bobrien", 4, strLines(1).Split(","c)(5)))
                         Assert.Equal(strLchen, CredentialField("lchen", 4, "Credentials"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub CsvFolderThatCannotBeCreatedEndsTheAttempt()
        ' WriteCsv creates a file, and CSV beneath it cannot be made into a folder because a file
        ' stands where its parent folder would be.
        Dim strFolder As String = IO.Path.Combine(WriteCsv("a file where the folder's parent should be"), "CSV")
        ' The call runs on a worker task with a ten-second limit, so a call that never returned
        ' fails the test instead of hanging it.
        Assert.True(Threading.Tasks.Task.Run(Sub() CreateTemporaryFolder(strFolder, True)).Wait(10000))
        Assert.False(IO.Directory.Exists(strFolder))
    End Sub

    <Fact>
    Public Sub LogFileKeepsItsLinesWhenLoggingStartsAgainAndTakesNoneAfterItStops()
        UiThread.Run(Sub()
                         ' A separate logger keeps this test's files apart from those of the
                         ' shared oLog.
                         Dim oLogFile As New clsLogging(False, 30, Nothing, False, False)
                         ' Only the part after the last backslash of a log name is joined to the
                         ' logs folder.
                         Dim oRead As Func(Of String, String) = Function(strName) IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", strName.Split("\"c).Last()))
                         oLogFile.StartLogging("FirstRun")
                         Dim strFirst As String = oLogFile.CurrentLogFileName
                         oLogFile.Log("line of the first run")
                         ' Starting a second run while the first is open must leave the first
                         ' file's line in place, which is read back below.
                         oLogFile.StartLogging("SecondRun")
                         oLogFile.Log("line of the second run")
                         oLogFile.StopLogging()
                         ' Logging after StopLogging must raise no message, which the empty
                         ' Messages check shows.
                         oLogFile.Log("line after the stop")
                         Assert.Empty(UiDriver.Messages)
                         Assert.Contains("line of the first run", oRead(strFirst))
                         Assert.Contains("line of the second run", oRead(oLogFile.CurrentLogFileName))
                     End Sub)
    End Sub

    <Fact>
    Public Sub CancelDuringTheRunStopsAfterTheCurrentUser()
        ' lchen is reset first and mjones second, so cancelling during the first user keeps
        ' mjones's old password.
        Dim strCsv As String = WriteCsv("ALIAS,PASSWORD", "lchen,Chen#2025", "mjones,Jones#2025")
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         ' As a click on Cancel does while the first user is being reset.
                         BulkPWEdit.My.MyProject.Forms.Page4_Execute.bCanceled = True
                         ' No options are set. Yes is the answer that confirms the stop question,
                         ' which is the second message.
                         RunFromCsv(strCsv, {0, 1}, Sub(oOptions)
                                                    End Sub, "OK", "Yes", "No")
                         Assert.StartsWith("Are you sure you want to stop the bulk password reset operation?", UiDriver.Messages(1))
                         Assert.True(CredentialIs("lchen", 3, "Chen#2025"))
                         Assert.False(CredentialIs("mjones", 3, "Jones#2025"))
                         ' The progress text records the abort line as well as the stop.
                         Assert.Contains("*** User aborted the bulk password edit operation ****", BulkPWEdit.My.MyProject.Forms.Page4_Execute.textProgress.Text)
                     End Sub)
    End Sub

End Class
