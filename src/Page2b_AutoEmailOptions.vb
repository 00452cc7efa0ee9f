' Wizard page that edits the SMTP settings for automatic password notification emails, reading
' them from and writing them to the extended settings database. On load it links the page to its
' neighbours, attaches that database and fills the fields from the stored settings. Validation
' runs before the user moves forward through bOKToProceed and before a test send, and a successful
' bOKToProceed saves every field back. Unchecking the send checkbox disables the email fields and
' skips all validation.
#Region "Imports"

Imports BulkPWEdit.Calranex.Utility
Imports System.Windows.Forms

#End Region

Public Class Page2b_AutoEmailOptions

	Private Sub Page2b_AutoEmailOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'do base class
		ReloadData()
		'do customizations
		labelTitle.Text = "Automatic Email Options"

		' Attaching comes before LoadEmailSettings because that call reads the stored settings.
		ExtendedSettingsAccessDatabaseFunctions.AttachToDatabase(MDBSettingsConnection)
		LoadEmailSettings()

	End Sub

#Region "Overriden Base Procedures"
	''' <summary>
	''' Sets the previous and next wizard pages, and always enables navigation in both directions
	''' from this page.
	''' </summary>
	Private Sub ReloadData()
    formPrev = Page2_SelectUsersForRandomPIN
    formNext = Page3_Options
    buttonPrevious.Enabled = True
    buttonNext.Enabled = True

	End Sub

	Public Overrides Function bOKToProceed() As Boolean

		' Settings are saved only after they pass validation, so a failed check writes nothing.
		If AreEmailSettingsValid() Then
			SaveEmailSettings()

			Return True

		Else

			Return False

		End If

	End Function

#End Region

	Private Sub CheckBoxSendEmailNotifications_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSendEmailNotifications.CheckedChanged

		ChangeEnabledStatusOfControls(CheckBoxSendEmailNotifications.Checked)

	End Sub

	Private Sub ChangeEnabledStatusOfControls(ByVal bEnabled As Boolean)

		checkUseSsl.Enabled = bEnabled
		textFromEMail.Enabled = bEnabled
		textOutgoingEmailServer.Enabled = bEnabled
		textPassword.Enabled = bEnabled
		textSubject.Enabled = bEnabled
		textUserName.Enabled = bEnabled
		buttonTestEmail.Enabled = bEnabled
		numericSMTPPort.Enabled = bEnabled
		textEmailBody.Enabled = bEnabled

	End Sub

	''' <summary>
	''' Checks the fields in a fixed order and reports only the first missing one in a message box.
	''' The password and port are not checked, so an empty password passes.
	''' </summary>
	Private Function AreEmailSettingsValid() As Boolean

		If Not CheckBoxSendEmailNotifications.Checked Then
			Return True
		End If

		If textOutgoingEmailServer.Text.Length = 0 Then

			MessageBox.Show("You must configure an outgoing email server for notifications first.")

			Return False
		End If


		If textUserName.Text.Length = 0 Then

			MessageBox.Show("You must provide a user name for the SMTP server for notifications first.")

			Return False
		End If

		If textSubject.Text.Length = 0 Then

			MessageBox.Show("You must configure a subject line for outbound notifications first.")

			Return False
		End If


		If textFromEMail.Text.Length = 0 Then

			MessageBox.Show("You must configure a from email address (which can be the same as a to address) for outbound notifications first.")

			Return False

		End If

		' Contains is case-sensitive, so a body holding only '%pin%' fails this check.
		If (Not textEmailBody.Text.Contains("%PIN%")) Then

			MessageBox.Show("The email body needs to contain the '%PIN%' text which is used as a relacement variable for the new phone password")

			Return False

		End If

		Return True

	End Function

	Private Sub buttonTestEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonTestEmail.Click

		If Not AreEmailSettingsValid() Then
			Return
		End If

		Dim strToEmail As String
		Dim strMessage As String
		Dim strError As String
		Dim strSub As String

		' Repeats until the user enters an empty address or a send fails, so several test
		' addresses can be tried in one click. InputBox returns an empty string on Cancel, which
		' also ends the loop.
		Do

			strToEmail = InputBox("Email address to send to:", "Email Address")

			If strToEmail.Length = 0 Then

				Exit Sub

			End If

			strError = ""

			If AreEmailSettingsValid() Then

				strSub = "Test message by Bulk Password Edit for email notification settings validation"

				' The fixed test text is passed as both subject and body, so the configured
				' subject line and %PIN% body are not used in the test.
				If Not Global.Calranex.Utility.EmailNotifications.SendMail(textOutgoingEmailServer.Text, textUserName.Text, textPassword.Text, CType(Me.numericSMTPPort.Value, Int32), strToEmail, strSub, strSub, textFromEMail.Text, "", strError, checkUseSsl.Checked, False) Then

					MessageBox.Show("Test Email send failed:" & strError)

					Exit Sub

				Else

					MessageBox.Show("Test Email sent.")

				End If

			End If

		Loop

	End Sub

	Private Sub SaveEmailSettings()

		' The CC list is always stored as an empty string, and the port is narrowed from the
		' control's Decimal value to Int32.
		ExtendedSettingsAccessDatabaseFunctions.SaveEmailNotificationSettings(textOutgoingEmailServer.Text, textUserName.Text, textPassword.Text, CType(numericSMTPPort.Value, Int32), textSubject.Text, textFromEMail.Text, "", CheckBoxSendEmailNotifications.Checked, checkUseSsl.Checked, Me.textEmailBody.Text)

	End Sub

	Private Sub LoadEmailSettings()

		Dim strServer As String = ""
		Dim uiPort As Int32
		Dim strUserName As String
		Dim strSubject As String
		Dim strFromList As String
		Dim strCCList As String
		Dim bSendEmail As Boolean
		Dim bSSL As Boolean
		Dim strBody As String
		Dim strPW As String

		If ExtendedSettingsAccessDatabaseFunctions.GetEmailNotificationSettings(strServer, strUserName, strPW, uiPort, strSubject, strFromList, strCCList, bSendEmail, bSSL, strBody) Then

			' An empty stored server counts as no saved settings, so the designer defaults stay in
			' every field. The loaded CC list is never shown.
			If strServer.Length <> 0 Then

				textOutgoingEmailServer.Text = strServer
				textUserName.Text = strUserName
				textPassword.Text = strPW
				' Assigning a port outside the control's Minimum to Maximum range throws
				' ArgumentOutOfRangeException.
				numericSMTPPort.Value = uiPort
				textSubject.Text = strSubject
				textFromEMail.Text = strFromList
				CheckBoxSendEmailNotifications.Checked = bSendEmail
				checkUseSsl.Checked = bSSL
				textEmailBody.Text = strBody

			End If

		End If


	End Sub


End Class
