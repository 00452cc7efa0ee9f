''' <summary>
''' A wizard page that shows one of two option groups, depending on whether random PIN generation is
''' selected on the main page, and checks the PIN length range before moving on. ShowOptions runs on
''' Load and again on every activation, so the title, the visible group and the back target follow
''' any later change on the first page. In random mode the lowest allowed length comes from a
''' credential policy query. Each override check box enables its paired setting, and the must-change
''' and cannot-change overrides clear each other.
''' </summary>
Public Class Page3_Options
    Private Sub Page3_Options_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.labelTitle.Text = "Edit Options"
        ' Running again on activation picks up a mode change made on the first page since Load;
        ' ShowOptions then replaces this title in either branch.
        Me.ShowOptions()
    End Sub

    Private Sub Page3_Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Next always leads to the execute page; the previous page is chosen per mode in
        ' ShowOptions.
        Me.formNext = Page4_Execute
        Me.buttonPrevious.Enabled = True
        Me.buttonNext.Enabled = True
        Me.ShowOptions()
    End Sub

    Public Overrides Function bOKToProceed() As Boolean
        Dim iMinPinLength, iMaxPinLength As Integer
        ' The values are parsed from their string form, and a failed parse leaves the variable at
        ' 0.
        Int32.TryParse(MinimumPinLen.Value.ToString, iMinPinLength)
        Int32.TryParse(MaximumPinLength.Value.ToString, iMaxPinLength)
        If Page1_MainForm.radioGenerateRandomPINs.Checked Then
            ' Only random mode checks the range; for example min 6 and max 6 passes, while min 8
            ' and max 6 shows the message and blocks the page.
            If iMaxPinLength >= iMinPinLength Then
                Return True
            Else
                MsgBox("Maximum pin length cannot be less than minimum pin length")
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Private Sub ShowOptions()
        Dim sMinPinLen As String = ""
        Dim sQuery As String = ""
        ' Fallback lower bound, used when the policy query gives an empty or non-numeric result.
        Dim iMinPINLenDef As Integer = 6
        Dim iSpecLen As Integer = 0

        If Page1_MainForm.radioGenerateRandomPINs.Checked Then
            'The user wants to randomly generate PINs
            Me.labelTitle.Text = "Options for Randomly Generated PINs"
            'We need to go back to page 2b if the back button is clicked
            Me.formPrev = Page2b_AutoEmailOptions
            Me.groupWebPasswordOptions.Visible = False
            Me.groupMinMaxOptions.Visible = True
            ' The min/max group takes the hidden group's place, so it shows in the same spot.
            Me.groupMinMaxOptions.Location = Me.groupWebPasswordOptions.Location
            'Let's set minimum possible length to the minimum PIN length of the voice mail credential policy
            sQuery = "select minlength from vw_credentialpolicy where displayname='Recommended Voice Mail Authentication Rule'"

            sMinPinLen = oConnection.oDBFunctions.strReturnSingleValueFromQuery(sQuery, True)
            ' A nonzero length counts as True here; for example a result of "4" replaces the
            ' default 6.
            If sMinPinLen.Length Then
                If Int32.TryParse(sMinPinLen, iSpecLen) Then
                    iMinPINLenDef = iSpecLen
                End If
            End If

            ' Both length controls share the policy minimum and a fixed top of 20.
            Me.MinimumPinLen.Minimum = iMinPINLenDef
            Me.MinimumPinLen.Maximum = 20
            Me.MaximumPinLength.Minimum = iMinPINLenDef
            Me.MaximumPinLength.Maximum = 20

            ' Returning here skips the non-random setup below.
            Return
        End If
        Me.labelTitle.Text = "PIN and Password Options"
        Me.formPrev = Page2_SelectUsersForCSVPinUpdate
        Me.groupMinMaxOptions.Visible = False
        Me.groupWebPasswordOptions.Visible = True
    End Sub

    Private Sub checkOverridePINDoesNotExpire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePINDoesNotExpire.CheckedChanged
        ' The paired setting can be edited only while its override is checked.
        Me.checkPINDoesNotExpire.Enabled = Me.checkOverridePINDoesNotExpire.Checked
    End Sub

    Private Sub checkOverridePINCannotChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePINCannotChange.CheckedChanged
        Me.checkPINCannotChange.Enabled = Me.checkOverridePINCannotChange.Checked
        ' Clearing must-change runs its handler, which disables its paired box; it does not clear
        ' this box back because the new value is unchecked, so no loop occurs.
        If Me.checkOverridePINCannotChange.Checked Then
            Me.checkOverridePINMustChange.Checked = False
        End If
    End Sub

    Private Sub checkOverridePINMustChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePINMustChange.CheckedChanged
        Me.checkPINMustChange.Enabled = Me.checkOverridePINMustChange.Checked
        If Me.checkOverridePINMustChange.Checked Then
            Me.checkOverridePINCannotChange.Checked = False
        End If
    End Sub

    Private Sub checkOverridePasswordDoesNotExpire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePasswordDoesNotExpire.CheckedChanged
        Me.checkPasswordDoesNotExpire.Enabled = Me.checkOverridePasswordDoesNotExpire.Checked
    End Sub

    Private Sub checkOverridePasswordCannotChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePasswordCannotChange.CheckedChanged
        Me.checkPasswordCannotChange.Enabled = Me.checkOverridePasswordCannotChange.Checked
        If Me.checkOverridePasswordCannotChange.Checked Then
            ' Same mutual exclusion as the PIN pair, applied to the password overrides.
            Me.checkOverridePasswordMustChange.Checked = False
        End If
    End Sub

    Private Sub checkOverridePasswordMustChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkOverridePasswordMustChange.CheckedChanged
        Me.checkPasswordMustChange.Enabled = Me.checkOverridePasswordMustChange.Checked
        If Me.checkOverridePasswordMustChange.Checked Then
            Me.checkOverridePasswordCannotChange.Checked = False
        End If
    End Sub

End Class
