' First page of a wizard: Next shows one of two second-page forms, chosen by the random-PIN radio
' option, gives it this form's bounds, and then hides this form. On load, the form checks the
' server version, whether a log file can be created, and whether the installation is co-resident,
' and calls myFinalExit(False) for each check that fails. The Exit button calls myFinalExit(True),
' and closing the form calls myFinalExit(False).
Option Explicit On
Option Strict On
Option Infer Off

Public Class Page1_MainForm

	' ----------------------------------------------------------------
    ' Additional Buttons
    Private Sub buttonPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPrevious.Click
        ' Do Nothing
    End Sub


	' ----------------------------------------------------------------
    ' EXIT
    Private Sub buttonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExit.Click
        ' This is the only place in the form that passes True to myFinalExit.
        Call myFinalExit(True)
    End Sub

	' ----------------------------------------------------------------
    ' NEXT
	Private Sub buttonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonNext.Click
		' Which Page2 do we display?
		If radioGenerateRandomPINs.Checked = True Then
			' The second page is shown first and then moved and sized to match this form, so it
			' appears where this one was.
			Page2_SelectUsersForRandomPIN.Show()

			' Resize to match this one
			Page2_SelectUsersForRandomPIN.Left = Me.Left
			Page2_SelectUsersForRandomPIN.Top = Me.Top
			Page2_SelectUsersForRandomPIN.Width = Me.Width
			Page2_SelectUsersForRandomPIN.Height = Me.Height
		Else
			' This branch runs whenever the random-PIN option is not checked, including when no
			' option is selected.
			Page2_SelectUsersForCSVPinUpdate.Show()

			' Resize to match this one
			Page2_SelectUsersForCSVPinUpdate.Left = Me.Left
			Page2_SelectUsersForCSVPinUpdate.Top = Me.Top
			Page2_SelectUsersForCSVPinUpdate.Width = Me.Width
			Page2_SelectUsersForCSVPinUpdate.Height = Me.Height
		End If
		' Hide us.
		Me.Hide()

    End Sub

	' ----------------------------------------------------------------
    ' HELP
	Private Sub buttonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAbout.Click
        ' ShowDialog opens the About box modally, so this form waits until it is closed.
        AboutBox.ShowDialog()
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
		OpenHelpFile()
    End Sub

	Private Sub Page1_MainForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' Closing the form passes False, unlike the Exit button.
		myFinalExit(False)
	End Sub

	Private Sub Page1_MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If oConnection.IsVersionGreaterThanOrEqualTo(2, 1, 0, 0) = False Then
			MsgBox("This tool only runs on Unity Connection 2.1(1) and later.")
			myFinalExit(False)
		End If
		If oLog.CanCreateLogFile() = False Then
			MsgBox("Unable to create log file data under this applications install folder.  Make sure you are running as an account that can create files in this location.  If you are running on Vista, be sure to use the 'run as administrator' option when launching this tool.")
			myFinalExit(False)
		End If
		If oConnection.IsCoRes = True Then
			MsgBox("This tool cannot run against a co-resident installation - only standalone installations of Connection 2.1(1) and later are supported.")
			myFinalExit(False)
		End If
    End Sub

End Class
