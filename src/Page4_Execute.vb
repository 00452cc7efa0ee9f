Imports System.Data.Odbc
Imports System.Threading
Imports Calranex.UnityConnection.DBFunctions.DBFunctions
Imports Calranex.UnityConnection.DBFunctions
Imports Calranex.Utility

Public Class Page4_Execute
    Inherits BulkPWEdit.frmWizardPageBase
    Public bCanceled As Boolean = False

    'email settings
    Dim EmailSettingsBody As String
    Dim EmailSettingsServer As String
    Dim EmailSettingsUserName As String
    Dim EmailSettingsPassword As String
    Dim EmailSettingsPort As Integer
    Dim EmailSettingsSubject As String
    Dim EmailSettingsFrom As String
    Dim EmailSettingsUseSsl As Boolean
    Dim EmailSettingsEnabled As Boolean

    ''' <summary>
    ''' Shared, so every instance draws from one generator.
    ''' </summary>
    Private Shared ReadOnly oSecureRandom As New System.Security.Cryptography.RNGCryptoServiceProvider()


    Private Sub Page4_Execute_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.labelTitle.Text = "Edit Selected User Passwords"
    End Sub

    Private Sub Page4_Execute_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        formPrev = Page3_Options
        formNext = Nothing
        ' This is the last page of the wizard, so there is no Next.
        Me.buttonNext.Enabled = False
        Me.buttonPrevious.Enabled = True


    End Sub

    ''' <summary>
    ''' Returns a cryptographically random number from 0 up to (but not including) maxValue.
    ''' </summary>
    Private Shared Function iGetSecureRandomNumber(ByVal maxValue As Integer) As Integer
        Dim bytes(3) As Byte
        oSecureRandom.GetBytes(bytes)
        ' Four random bytes read as a UInt32, reduced modulo maxValue, give a result from 0 to
        ' maxValue - 1. A maxValue of 0 divides by zero, and a negative one fails the CUInt
        ' conversion.
        Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue))
    End Function

    ''' <summary>
    ''' This routine generates a random string of numerical characters such that there are
    ''' no repeating numbers directly before or after any given number.  This is to prevent
    ''' creation of PINs such as 5333 or 9352343 since these numbers may be identified as
    ''' pseudo/common PINs by Connection and be rejected.  
    ''' </summary>
    ''' <param name="length">Length of the random number/PIN to generate.</param>
    ''' <returns>The random string of the specified length.</returns>
    Private Function strGetRandomNumber(ByVal length As Integer) As String
       Dim s As String = ""
       Dim c As String

        'This routine prevents the creation of PINs that contain 2 or more repeated
        'numbers.  Connection identifies these as pseudo common PINs and they will
        'be rejected on login if configured, which will cause the user to get
        'stuck in a reset loop.

        For i As Integer = 0 To length - 1 Step 1
            ' The loop advances only when a digit is kept. A digit equal to the last one is
            ' discarded and i is stepped back, so the slot is drawn again. Only adjacent digits
            ' must differ: with 533 already built and 3 drawn, the 3 is discarded, but 5353 can be
            ' produced. A length of 0 or less returns an empty string.
            c = iGetSecureRandomNumber(10).ToString()
            If Len(s) > 0 Then
                If s.EndsWith(c) Then
                    'ugh, cant use the same number twice. try again
                    i = i - 1
                Else
                    s += c
                End If
            Else
                s += c
            End If
        Next
        Return s
    End Function

    Private Sub buttonGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonGO.Click
        Me.textProgress.Clear()
        ' Cancelling here leaves every button and the log untouched.
        If MsgBox("WARNING! There is NO UNDO option for this operation! All selected users will have their passwords reset.", MsgBoxStyle.OkCancel, "Confirm Password Reset Operation") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        Me.buttonExit.Enabled = False
        Me.buttonHelp.Enabled = False
        Me.buttonPrevious.Enabled = False
        Me.buttonGO.Enabled = False
        Me.buttonCancel.Visible = True
        Me.buttonCancel.Enabled = True


        oLog.AttachRichTextEditControl(Me.textProgress)
        oLog.StartLogging("Log")

        oLog.Log("*****************************************", False, True, False, False, False, False)
        oLog.Log("Connection Bulk Password Edit, version=" & My.Application.Info.Version.ToString, False, True, False, False, False, False)
        oLog.Log("Connection version=" & oConnection.VersionString, False, True, False, False, False, False)
        oLog.Log("Remote Connection server=" & oConnection.ODBCServerName, False, True, False, False, False, False)
        oLog.Log("Logging into remote Connection server using alias=" & oConnection.ODBCLogin, False, True, False, False, False, False)
        oLog.Log("Local Windows account info=" & Environment.UserDomainName & "\" & Environment.UserName, False, True, False, False, False, False)
        oLog.Log("*****************************************", False, True, False, False, False, False)
        oLog.Log("", False, True, False, False, False, False)

        oLog.Log("Search for '(error)' or '(warning)' to look for problems", False, True, True, False, False, False)
        oLog.Log("", False, True, False, False, False, False)
        Me.ProgressBar1.Minimum = 0
        Me.ProgressBar1.Value = 0
        ' The count is taken from the grid of the mode being run.
        If Page1_MainForm.radioGenerateRandomPINs.Checked Then
            Me.ProgressBar1.Maximum = Page2_SelectUsersForRandomPIN.gridSubscribers.Rows.Count
        Else
            Me.ProgressBar1.Maximum = Page2_SelectUsersForCSVPinUpdate.gridSubscribers.Rows.Count
        End If

        oLog.Log("**** Resetting passwords for users with mailboxes ****", True, True, False, False, False, False)

        ' The radio button on the first page decides which grid and which source of values is
        ' used.
        If (Page1_MainForm.radioGenerateRandomPINs.Checked) Then
            PinReset()
            ' An earlier CSV run may have pointed Previous at the CSV page.
            formPrev = Page3_Options
        Else
            ResetPasswordsFromCSV()
            formPrev = Page2_SelectUsersForCSVPinUpdate
        End If

        oLog.StopLogging()
        Me.buttonExit.Enabled = True
        Me.buttonHelp.Enabled = True
        Me.buttonPrevious.Enabled = True
        Me.buttonGO.Enabled = True
        Me.buttonCancel.Visible = False

        If MsgBox("Update complete. " & oLog.ErrorCount.ToString & " errors and " & oLog.WarningCount.ToString & " warnings encountered.  View log file now?", MsgBoxStyle.YesNo, "Complete") = MsgBoxResult.Yes Then
            System.Diagnostics.Process.Start("notepad.exe", oLog.CurrentLogFileName)
        End If

    End Sub
    Private Sub Page4_Execute_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Reset is enabled only once the page is shown.
        Me.buttonGO.Enabled = True

    End Sub
    ''' <summary>
    ''' This only sets a flag. The flag is read by bUserWantsToBail, which the loops in PinReset and
    ''' ResetPasswordsFromCSV call after each selected user.
    ''' </summary>
    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancel.Click
        Me.bCanceled = True
    End Sub
    Private Sub PinReset()
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim oRandom As System.Random = New System.Random()
        Dim strNewPin As String
        Dim strCSVData As String
        Dim ostreamOut As System.IO.StreamWriter
        Dim minPinLen As Integer
        Dim maxPinLen As Integer
        Dim currPinLen As Integer
        Dim strCSVFileName As String

        Dim strAlias As String
        Dim strError As String

        Dim strFirstName As String
        Dim strLastName As String
        Dim strExtension As String
        Dim strDisplayName As String
        Dim strHomeServerObjectID As String
        Dim strEmailAddress As String

        ' Falls back to 6 when the option value does not parse as an integer.
        If Not Integer.TryParse(Page3_Options.MinimumPinLen.Value.ToString, minPinLen) Then minPinLen = 6
        If Not Integer.TryParse(Page3_Options.MaximumPinLength.Value.ToString, maxPinLen) Then maxPinLen = 6

        ' Makes sure the dialog's default folder exists before it is shown.
        If Not System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "CSV") Then
            Call CreateTemporaryFolder(AppDomain.CurrentDomain.BaseDirectory & "CSV", True)
        End If

        ' Settings are read once per run, before the loop, and not re-read for each user.
        GetEmailSettings()

        'create file name string and prompt user to name/location the CSV file 
        strCSVFileName = Format(Now(), "MM_dd_yyyy_HH_mm_ss")
        strCSVFileName = oConnection.ODBCServerName & "_" & strCSVFileName
        strCSVFileName = AppDomain.CurrentDomain.BaseDirectory & "CSV\BulkPasswordReset_" & strCSVFileName & ".csv"

        SaveFileDialog1.FileName = strCSVFileName
        SaveFileDialog1.InitialDirectory = AppDomain.CurrentDomain.BaseDirectory & "CSV\"
        SaveFileDialog1.OverwritePrompt = True
        ' If the save dialog is cancelled, the whole method does nothing. No PIN is reset unless
        ' there is a CSV file to record it.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'file created, write data to it
            'first create file handle
            Try
                ostreamOut = System.IO.File.CreateText(SaveFileDialog1.FileName)
            Catch ex As Exception
                If Debugger.IsAttached Then Debugger.Break()
                MsgBox("Failed to open CSV output file for writing.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                Exit Sub
            End Try

            'Create header in output file
            Try
                ostreamOut.WriteLine("ALIAS, FIRST_NAME, LAST_NAME, EXTENSION, DISPLAY_NAME, PIN, CORPORATE_EMAIL")
            Catch ex As Exception
                If Debugger.IsAttached Then Debugger.Break()
                MsgBox("Failed to write CSV header line to output file.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                Exit Sub
            End Try

            ' Equals(True) matches only a boxed Boolean True in the selected cell.
            For Each row In Page2_SelectUsersForRandomPIN.gridSubscribers.Rows
                If row.Cells("selected").Value.Equals(True) Then

                    'initialize variables before loop
                    strAlias = ""
                    strFirstName = ""
                    strLastName = ""
                    strDisplayName = ""
                    strExtension = ""
                    strHomeServerObjectID = ""
                    strError = ""
                    strEmailAddress = ""

                    'start pulling needed data from grid
                    Try
                        strAlias = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("Alias").Value().ToString)
                        strFirstName = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("FirstName").Value().ToString)
                        strLastName = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("LastName").Value().ToString)
                        strDisplayName = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("DisplayName").Value().ToString)

                        strExtension = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("DTMFAccessId").Value().ToString)
                        ' Left unquoted because it is passed to the server as-is.
                        strHomeServerObjectID = row.Cells("ObjectId").Value.ToString
                        strEmailAddress = oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(row.Cells("EmailAddress").Value.ToString)

                    Catch ex As Exception
                        If Debugger.IsAttached Then Debugger.Break()
                        oLog.Log("(error) pulling data from the grid in PinReset on Page4_Exeucte:" & ex.Message, True, True, False, False, False, False)
                        ' A failed grid read ends the whole run. Rows after this one get no reset
                        ' and no CSV line; the lines written so far are saved.
                        ostreamOut.Close()
                        Exit Sub
                    End Try

                    ' Random.Next excludes its upper bound, hence the + 1. For example, min 4 and
                    ' max 6 give a length of 4, 5 or 6. Next throws if the minimum exceeds the
                    ' maximum by 2 or more.
                    currPinLen = oRandom.Next(minPinLen, maxPinLen + 1)
                    strNewPin = strGetRandomNumber(currPinLen)

                    ' PINs of 0 or 1 digits are not sent to the server. The row is still written
                    ' to the CSV below, with the error in place of the PIN.
                    If strNewPin.Length > 1 Then
                        oLog.Log("    Alias=" & strAlias & ", Display Name=" & row.Cells("DisplayName").Value().ToString & ", ObjectID=" & strHomeServerObjectID & ", Corporate Email=" & strEmailAddress, True, True, False, False, False, False)
                        ' Uses the same validity check as the CSV path in ResetPasswordsFromCSV.
                        If oConnection.oDBFunctions.isValidExtension(strNewPin, 3, False, False) Then
                            'password reset succeeded
                            If ResetPW(strHomeServerObjectID, strNewPin, strError, True) Then
                                'reset succeeded, now apply any override values
                                ApplyOverrides(strHomeServerObjectID, True)

                            Else
                                'error resetting pin
                                oLog.Log("(error) restting PIN:" & strError, True, True, False, False, False, False)
                                ' From here strNewPin holds this error text instead of a PIN, so
                                ' the CSV row carries the error message and no email is sent.
                                strNewPin = "(error) restting PIN:" & oConnection.oDBFunctions.strWrapWithQuotesIfContainsComma(strError)
                            End If
                        Else
                            'invalid PIN number
                            oLog.Log("(error) restting PIN: invalid PIN value:" & strNewPin, True, True, False, False, False, False)
                            strNewPin = "(error) restting PIN: invalid PIN value:" & strNewPin
                        End If

                    Else
                        If Debugger.IsAttached Then Debugger.Break()
                        oLog.Log("(error) invalid random PIN produced in PinReset on Page4_Execute:" & strNewPin, True, True, False, False, False, False)
                        strNewPin = "(error) invalid random PIN produced:" & strNewPin
                    End If

                    'write data to CSV file
                    strCSVData = strAlias & "," & strFirstName & "," & strLastName & "," & strExtension & "," & strDisplayName & "," & strNewPin & "," & strEmailAddress
                    Try
                        ostreamOut.WriteLine(strCSVData)
                    Catch ex As Exception
                        If Debugger.IsAttached Then Debugger.Break()
                        MsgBox("Failed to write CSV header line to output file.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                        ' Closing saves the lines written so far and releases the file.
                        Try
                            ostreamOut.Close()
                        Catch
                        End Try
                        Exit Sub
                    End Try

                    ' The email is sent after the CSV line is written, and only when the PIN was
                    ' reset: strNewPin then holds the new PIN, not an error.
                    If EmailSettingsEnabled AndAlso Not strNewPin.StartsWith("(error)") Then

                        If strEmailAddress.Length = 0 Then
                            oLog.Log("(warning) user had no corporate email address and cannot recieve an email notification, alias=" & strAlias, True, True, False, False, False, False)
                        Else
                            oLog.Log("    Sending email notification to user:" & strEmailAddress, True, True, False, False, False, False)
                            SendEmailNotificationOfPinChange(strEmailAddress, strNewPin)
                        End If

                    End If

                    If bUserWantsToBail() Then
                        Exit For
                    End If

                End If

                ' The guard keeps Value within Maximum. The loop steps once for every row,
                ' selected or not.
                If Me.ProgressBar1.Value < Me.ProgressBar1.Maximum Then
                    Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
                End If
            Next

            'close the output file
            Try
                ' Closing flushes the CSV. If it fails, the offer to open the file is skipped.
                ostreamOut.Close()
            Catch ex As Exception
                If Debugger.IsAttached Then Debugger.Break()
                MsgBox("Failed to close output file.  File name=" & SaveFileDialog1.FileName & ", error=" & ex.ToString)
                Exit Sub
            End Try

            If MsgBox("Do you want to open CSV file", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    ' The path is quoted so that file names with spaces open.
                    Shell("notepad.exe """ & SaveFileDialog1.FileName & """")
                Catch ex As Exception
                    MsgBox("Cannot open " & SaveFileDialog1.FileName)
                End Try
            End If

        End If


    End Sub

    Private Sub GetEmailSettings()

        Dim strError As String

        If Not Calranex.Utility.ExtendedSettingsAccessDatabaseFunctions.GetEmailNotificationSettings(Me.EmailSettingsServer, _
                                                                Me.EmailSettingsUserName, _
                                                                Me.EmailSettingsPassword, _
                                                                Me.EmailSettingsPort, _
                                                                Me.EmailSettingsSubject, _
                                                                Me.EmailSettingsFrom, _
                                                                strError, _
                                                                Me.EmailSettingsEnabled, _
                                                                Me.EmailSettingsUseSsl, _
                                                                Me.EmailSettingsBody) Then
            ' Any failure to load the settings silently turns notifications off for this run. No
            ' error is shown.
            Me.EmailSettingsEnabled = False
        End If

    End Sub

    Private Sub SendEmailNotificationOfPinChange(ByVal pEmailTarget As String, ByVal pNewPin As String)

        'note: the following code gets the email settings from the access DB.  In the event that an error occurs,
        'it is assumed that the messages/notifications are disabled and that no error message needs to display.

        'parse email body for any magic strings and replace with respective values
        Dim strEmailBody As String = Me.EmailSettingsBody.Replace("%PIN%", pNewPin)

        'send email
        Dim strError As String
        ' A send failure is only logged. The run continues with the next user.
        If Not Global.Calranex.Utility.EmailNotifications.SendMail(Me.EmailSettingsServer, _
        Me.EmailSettingsUserName, _
        Me.EmailSettingsPassword, _
        Me.EmailSettingsPort, _
        pEmailTarget, _
        Me.EmailSettingsSubject, _
        strEmailBody, _
        Me.EmailSettingsFrom, _
        "", _
        strError, _
        Me.EmailSettingsUseSsl, _
        False) Then
            oLog.Log("(error) Email send failed to:" & pEmailTarget & strError, True, True, False, False, False, False)
        Else
            oLog.Log("Email sent to:" & pEmailTarget, True, True, False, False, False, False)
        End If

    End Sub

    Private Sub ResetPasswordsFromCSV()
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim strError As String = ""
        Dim strSubscriberObjectID As String = ""
        Dim strExtension As String = ""
        Dim strPassword As String = ""
        Dim strPIN As String = ""
        Dim strAlias As String = ""


        For Each row In Page2_SelectUsersForCSVPinUpdate.gridSubscribers.Rows
            If row.Cells("selected").Value.Equals(True) Then
                strPIN = ""
                strPassword = ""
                strSubscriberObjectID = ""
                strAlias = ""

                Try
                    strAlias = row.Cells("Alias").Value().ToString

                    strExtension = row.Cells("DTMFAccessID").Value().ToString
                    strPIN = row.Cells("PIN").Value().ToString
                    strPassword = row.Cells("Password").Value().ToString
                    strSubscriberObjectID = row.Cells("ObjectID").Value.ToString
                Catch ex As Exception
                    If Debugger.IsAttached Then Debugger.Break()
                    oLog.Log("(error) in ResetPasswordsFromCSV on Page4_Execute : " & ex.Message, True, True, False, False, True, False)
                    ' A failed read ends the loop, so selected rows after this one are not
                    ' processed.
                    Exit For
                End Try
                oLog.Log("    Alias=" & strAlias & ", Display Name=" & row.Cells("DisplayName").Value().ToString & ", ObjectID=" & strSubscriberObjectID, True, True, False, False, False, False)
                ' Cleared per row so an error from a previous user is not reported again.
                strError = ""

                ' A value of a single character passes this test but is skipped by the length
                ' checks below, so nothing is logged for it.
                If strPIN.Trim.Length >= 1 Or strPassword.Trim.Length >= 1 Then

                    ' The PIN and password are handled independently. One row may reset either or
                    ' both, each followed by its own override pass.
                    If strPIN.Length > 1 Then
                        oLog.Log("        Resetting PIN", True, True, False, False, False, False)
                        If oConnection.oDBFunctions.isValidExtension(strPIN, 3, False, False) Then
                            If ResetPW(strSubscriberObjectID, strPIN, strError, True) Then
                                ApplyOverrides(strSubscriberObjectID, True)
                            Else
                                oLog.Log("(error) restting PIN:" & strError, True, True, False, False, False, False)
                            End If
                        Else
                            oLog.Log("(error) restting PIN: invalid PIN value:" & strPIN, True, True, False, False, False, False)
                        End If
                    End If

                    If strPassword.Length > 1 Then
                        oLog.Log("        Resetting Password", True, True, False, False, False, False)

                        If ResetPW(strSubscriberObjectID, strPassword, strError, False) Then
                            ApplyOverrides(strSubscriberObjectID, False)
                        Else
                            oLog.Log("(error) resetting password:" & strError, True, True, False, False, False, False)
                        End If
                    End If

                End If

                If bUserWantsToBail() Then
                    Exit For
                End If

            End If

            If Me.ProgressBar1.Value < Me.ProgressBar1.Maximum Then
                Me.ProgressBar1.Value = Me.ProgressBar1.Value + 1
            End If
        Next
    End Sub
    Private Sub ApplyOverrides(ByVal strSubscriberObjectID As String, ByVal bPIN As Boolean)
        Dim frmOptions As Page3_Options = Page3_Options

        If bPIN Then
            If frmOptions.checkOverridePINCannotChange.Checked Or _
               frmOptions.checkOverridePINDoesNotExpire.Checked Or _
               frmOptions.checkOverridePINMustChange.Checked Then
                oLog.Log("        Applying PIN override values", True, True, False, False, False, False)
            Else
                oLog.Log("        No PIN override values to be set...", True, True, False, False, False, False)
            End If

            ' Order matters: setting cannot-change to 1 also clears must-change, and setting
            ' must-change to 1 (below) also clears cannot-change. With both overrides checked and
            ' both boxes ticked, the later must-change call wins, leaving must-change 1 and
            ' cannot-change 0.
            If frmOptions.checkOverridePINCannotChange.Checked Then
                'this option overriden; if CB checked, set cantchange=1 else 0

                If frmOptions.checkPINCannotChange.Checked Then
                    oLog.Log("        Setting PIN to cannot changed by user", True, True, False, False, False, False)
                    setPWCannotChange(strSubscriberObjectID, 1, True)
                Else
                    oLog.Log("        Setting PIN to allow user to change it", True, True, False, False, False, False)
                    setPWCannotChange(strSubscriberObjectID, 0, True)
                End If
            End If
            '
            If frmOptions.checkOverridePINDoesNotExpire.Checked Then
                'this option overriden; if CB checked, set CredDoesntExpire=1 else 0
                If frmOptions.checkPINDoesNotExpire.Checked Then
                    oLog.Log("        Setting PIN to not expire", True, True, False, False, False, False)
                    setPWDoesNotExpire(strSubscriberObjectID, 1, True)
                Else
                    oLog.Log("        Setting PIN to allow it to expire", True, True, False, False, False, False)
                    setPWDoesNotExpire(strSubscriberObjectID, 0, True)
                End If
            End If
            '
            If frmOptions.checkOverridePINMustChange.Checked Then
                'this option overriden;  if CB checked, set CredMustChange=1 else 0
                If frmOptions.checkPINMustChange.Checked Then
                    oLog.Log("        Setting PIN to force change at next login", True, True, False, False, False, False)
                    setForcePWResetOnNextLogin(strSubscriberObjectID, 1, True)
                Else
                    oLog.Log("        Setting PIN to not require change at next login", True, True, False, False, False, False)
                    setForcePWResetOnNextLogin(strSubscriberObjectID, 0, True)
                End If
            End If
        Else
            'this section updates password settings

            If frmOptions.checkOverridePasswordCannotChange.Checked Or _
               frmOptions.checkOverridePasswordDoesNotExpire.Checked Or _
               frmOptions.checkOverridePasswordMustChange.Checked Then
                oLog.Log("        Applying Password override values", True, True, False, False, False, False)
            Else
                oLog.Log("        No Password override values to be set...", True, True, False, False, False, False)
            End If

            ' The same ordering rule applies to the password flags: the must-change call runs
            ' last, so it decides the final pair when both overrides are set to 1.
            If frmOptions.checkOverridePasswordCannotChange.Checked Then
                'this option overriden; if CB checked, set cantchange=1 else 0

                If frmOptions.checkPasswordCannotChange.Checked Then
                    oLog.Log("        Setting Password to cannot changed by user", True, True, False, False, False, False)
                    setPWCannotChange(strSubscriberObjectID, 1, False)
                Else
                    oLog.Log("        Setting Password to allow user to change it", True, True, False, False, False, False)
                    setPWCannotChange(strSubscriberObjectID, 0, False)
                End If
            End If
            '
            If frmOptions.checkOverridePasswordDoesNotExpire.Checked Then
                'this option overriden; if CB checked, set CredDoesntExpire=1 else 0
                If frmOptions.checkPasswordDoesNotExpire.Checked Then
                    oLog.Log("        Setting Password to not expire", True, True, False, False, False, False)
                    setPWDoesNotExpire(strSubscriberObjectID, 1, False)
                Else
                    oLog.Log("        Setting Password to allow it to expire", True, True, False, False, False, False)
                    setPWDoesNotExpire(strSubscriberObjectID, 0, False)
                End If
            End If
            '
            If frmOptions.checkOverridePasswordMustChange.Checked Then
                'this option overriden;  if CB checked, set CredMustChange=1 else 0
                If frmOptions.checkPasswordMustChange.Checked Then
                    oLog.Log("        Setting Password to force change at next login", True, True, False, False, False, False)
                    setForcePWResetOnNextLogin(strSubscriberObjectID, 1, False)
                Else
                    oLog.Log("        Setting Password to not require change at next login", True, True, False, False, False, False)
                    setForcePWResetOnNextLogin(strSubscriberObjectID, 0, False)
                End If
            End If
        End If

        ' This drops only the local reference. The Page3_Options default instance keeps its state.
        frmOptions = Nothing
    End Sub

    Private Function ResetPW(ByVal strSubscriberObjectID As String, ByVal strNewPIN As String, ByRef strError As String, _
                             ByVal bPIN As Boolean) As Boolean
        '
        'this method sets a new pin value
        '
        strError = ""

        ' Each credential change is a separate csp_credentialmodify call carrying only the
        ' parameters added to it. A reset followed by overrides can therefore make up to four
        ' calls per user.
        oConnection.oDBFunctions.StartNewCommand("csp_credentialmodify", True)

        'pCredentialType       - INT(1=voicemailbox  credential_p,  
        '                                       2=unified messaging account credentials, hash function is always NONE
        '                                       3=network account (web access),
        '                                       4=telephony PIN (digital networking authentication)
        '                                       5=message only extension)
        'pUserObjectId         - CHAR(36) = OBJECTID of user to reset password
        'pstrCredentials       - Char (10) = new PIN to set, (should be NULL for Credtype 2 ).  Note: edits credentials_p and credentials_v 
        'pdtmTimeChanged       - DATETIME= Server Time 

        If bPIN Then
            ' True selects credential type 4 (PIN) and False selects type 3 (web access), matching
            ' the list above. The same mapping is repeated in each setter below and must stay in
            ' step with this one.
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "4")
        Else
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "3")
        End If
        oConnection.oDBFunctions.AddCommandParam("pUserObjectID", OdbcType.Char, strSubscriberObjectID)
        oConnection.oDBFunctions.AddCommandParam("pstrCredentials", OdbcType.NVarChar, strNewPIN)

        Return oConnection.oDBFunctions.ExecuteProc(strError)
    End Function

    Private Sub setForcePWResetOnNextLogin(ByVal strSubscriberObjectID As String, ByVal iValue As Integer, ByVal bPIN As Boolean)
        Dim strError As String = ""

        'updates credentials_p and credentials_v so that the setting is valid for both voicemail + unified
        '
        'pCredentialType       - INT(1=voicemailbox password,  
        '                                       2=unified messaging account password, hash function is always NONE
        '                                       3=network account (web access),
        '                                       4=telephony PIN (digital networking authentication)
        '                                       5=message only extension)
        'pUserObjectId         - CHAR(36) = OBJECTID of user to reset password
        'pstrCredentials       - Char (10) = new PIN to set, (should be NULL for Credtype 2 ).  Note: edits credentials_p and credentials_v 
        'pdtmTimeChanged       - DATETIME= Server Time 

        oConnection.oDBFunctions.StartNewCommand("csp_credentialmodify", True)
        If bPIN Then
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "4")
        Else
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "3")
        End If
        oConnection.oDBFunctions.AddCommandParam("pUserObjectID", OdbcType.Char, strSubscriberObjectID)
        oConnection.oDBFunctions.AddCommandParam("pCredMustChange", OdbcType.SmallInt, iValue.ToString)
        ' Mirror of setPWCannotChange: forcing a change at next login also clears cannot-change in
        ' the same call.
        If iValue = 1 Then
            oConnection.oDBFunctions.AddCommandParam("pCantChange", OdbcType.SmallInt, "0")
        End If
        If Not oConnection.oDBFunctions.ExecuteProc(strError) Then
            oLog.Log("(error) setting override value:" & strError, True, True, False, False, False, False)
        End If

    End Sub
    Private Sub setPWDoesNotExpire(ByVal strSubscriberObjectID As String, ByVal iValue As Integer, ByVal bPIN As Boolean)
        Dim strError As String = ""

        'pCredentialType       - INT(1=voicemailbox  credential_p,  
        '                                       2=unified messaging account credentials, hash function is always NONE
        '                                       3=network account (web access),
        '                                       4=telephony PIN (digital networking authentication)
        '                                       5=message only extension)
        'pUserObjectId         - CHAR(36) = OBJECTID of user to reset password
        'pstrCredentials       - Char (10) = new PIN to set, (should be NULL for Credtype 2 ).  Note: edits credentials_p and credentials_v 
        'pdtmTimeChanged       - DATETIME= Server Time 

        oConnection.oDBFunctions.StartNewCommand("csp_credentialmodify", True)
        If bPIN Then
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "4")
        Else
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "3")
        End If
        oConnection.oDBFunctions.AddCommandParam("pUserObjectID", OdbcType.Char, strSubscriberObjectID)
        oConnection.oDBFunctions.AddCommandParam("pDoesntExpire", OdbcType.SmallInt, iValue.ToString)
        If Not oConnection.oDBFunctions.ExecuteProc(strError) Then
            oLog.Log("(error) setting override value:" & strError, True, True, False, False, False, False)
        End If
    End Sub
    Private Sub setPWCannotChange(ByVal strSubscriberObjectID As String, ByVal iValue As Integer, ByVal bPIN As Boolean)
        Dim strError As String = ""
        'pCredentialType       - INT(1=voicemailbox  credential_p,  
        '                                       2=unified messaging account credentials, hash function is always NONE
        '                                       3=network account (web access),
        '                                       4=telephony PIN (digital networking authentication)
        '                                       5=message only extension)
        'pUserObjectId         - CHAR(36) = OBJECTID of user to reset password
        'pstrCredentials       - Char (10) = new PIN to set, (should be NULL for Credtype 2 ).  Note: edits credentials_p and credentials_v 
        'pdtmTimeChanged       - DATETIME= Server Time 

        oConnection.oDBFunctions.StartNewCommand("csp_credentialmodify", True)
        If bPIN Then
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "4")
        Else
            oConnection.oDBFunctions.AddCommandParam("pCredentialType", OdbcType.Int, "3")
        End If
        oConnection.oDBFunctions.AddCommandParam("pUserObjectID", OdbcType.Char, strSubscriberObjectID)
        oConnection.oDBFunctions.AddCommandParam("pCantChange", OdbcType.SmallInt, iValue.ToString)
        'if user cant CHANGE the pwd, then they cant be forced to change it next login
        If iValue = 1 Then
            oConnection.oDBFunctions.AddCommandParam("pCredMustChange", OdbcType.SmallInt, "0")
        End If
        If Not oConnection.oDBFunctions.ExecuteProc(strError) Then
            oLog.Log("(error) setting override value:" & strError, True, True, False, False, False, False)
        End If

    End Sub

    ''' <summary>
    ''' The loops run on the UI thread, so DoEvents is what lets a Cancel click be handled at all.
    ''' The flag is cleared before the prompt, so answering No continues the run and a later click
    ''' asks again. This adds about 10 ms per selected row.
    ''' </summary>
    Private Function bUserWantsToBail() As Boolean
        Dim bUserWantsOut As Boolean = False

        Application.DoEvents()
        Thread.Sleep(10)
        Me.Refresh()

        If bCanceled Then
            bCanceled = False
            If MsgBox("Are you sure you want to stop the bulk password reset operation?  Press Yes to cancel the operation, no to continue.", MsgBoxStyle.YesNo, "Cancel Bulk Password Reset?") = MsgBoxResult.Yes Then
                oLog.Log("*** User aborted the bulk password edit operation ****", True, True, False, False, False, False)
                bUserWantsOut = True
            End If
        End If
        Return bUserWantsOut
    End Function

End Class
