''' <summary>The options page (Page3_Options): PIN lengths and the credential overrides.</summary>
Public Class OptionsPageTests

    ''' <summary>Shows the options page with the mode chosen on the main page.</summary>
    Friend Shared Function ShowOptions(ByVal bRandom As Boolean) As Page3_Options
        ' EnsureLoggedIn runs before the main form's radios are touched, so the page this helper
        ' shows works with a logged-in session.
        UiThread.EnsureLoggedIn()
        ' Both radios are set, each the opposite of the other, because My.Forms hands out one
        ' default instance per form, and the mode chosen by an earlier test would otherwise carry
        ' over.
        BulkPWEdit.My.MyProject.Forms.Page1_MainForm.radioGenerateRandomPINs.Checked = bRandom
        BulkPWEdit.My.MyProject.Forms.Page1_MainForm.radioUpdateFromCSV.Checked = Not bRandom
        Dim oPage As Page3_Options = BulkPWEdit.My.MyProject.Forms.Page3_Options
        oPage.Show()
        ' The page sets up its option groups when it is activated, so without this call the
        ' visibility checks would see whatever the page showed before.
        RaiseActivated(oPage)
        Return oPage
    End Function

    <Fact>
    Public Sub PinLengthsStartAtThePolicyMinimumAndMaximumBelowMinimumIsRefused()
        UiThread.Run(Sub()
                         Dim oPage As Page3_Options = ShowOptions(True)
                         Assert.True(oPage.groupMinMaxOptions.Visible)
                         Assert.False(oPage.groupWebPasswordOptions.Visible)
                         ' The voice-mail credential policy asks for at least 6 digits.
                         Assert.Equal("6-20 6-20", oPage.MinimumPinLen.Minimum & "-" & oPage.MinimumPinLen.Maximum & " " &
                                                    oPage.MaximumPinLength.Minimum & "-" & oPage.MaximumPinLength.Maximum)
                         ' Minimum 8 and maximum 7 both lie inside 6-20, so the controls take
                         ' them, but the pair is invalid because the maximum is lower than the
                         ' minimum.
                         oPage.MinimumPinLen.Value = 8
                         oPage.MaximumPinLength.Value = 7
                         ' Next is refused with a message box answered with OK, and the page stays
                         ' shown.
                         UiDriver.Answering(Sub() oPage.buttonNext.PerformClick(), "OK")
                         Assert.Equal("Maximum pin length cannot be less than minimum pin length", UiDriver.Messages.Single())
                         Assert.True(oPage.Visible)

                         ' With 8 and 8 the lengths are valid: Next shows no message, hides this
                         ' page and shows the execute page. The execute page is then hidden so
                         ' later tests start from it closed.
                         oPage.MaximumPinLength.Value = 8
                         UiDriver.Answering(Sub() oPage.buttonNext.PerformClick())
                         Assert.Empty(UiDriver.Messages)
                         Assert.False(oPage.Visible)
                         Assert.True(BulkPWEdit.My.MyProject.Forms.Page4_Execute.Visible)
                         BulkPWEdit.My.MyProject.Forms.Page4_Execute.Hide()
                     End Sub)
    End Sub

    <Fact>
    Public Sub CannotChangeAndMustChangeOverridesExcludeEachOther()
        UiThread.Run(Sub()
                         ' In CSV mode the page shows the web password group instead of the PIN
                         ' length group.
                         Dim oPage As Page3_Options = ShowOptions(False)
                         Assert.True(oPage.groupWebPasswordOptions.Visible)
                         Assert.False(oPage.groupMinMaxOptions.Visible)
                         ' Each array holds, in order, the cannot-change override, its value box,
                         ' the must-change override and its value box, first for the PIN and then
                         ' for the web password, so both pairs go through the same steps.
                         For Each oBoxes As CheckBox() In {New CheckBox() {oPage.checkOverridePINCannotChange, oPage.checkPINCannotChange, oPage.checkOverridePINMustChange, oPage.checkPINMustChange},
                                                          New CheckBox() {oPage.checkOverridePasswordCannotChange, oPage.checkPasswordCannotChange, oPage.checkOverridePasswordMustChange, oPage.checkPasswordMustChange}}
                             ' Ticking an override enables the value box next to it.
                             oBoxes(0).Checked = True
                             Assert.True(oBoxes(1).Enabled)
                             ' Ticking must-change clears cannot-change and locks its value, and the other way round.
                             oBoxes(2).Checked = True
                             Assert.False(oBoxes(0).Checked)
                             Assert.False(oBoxes(1).Enabled)
                             Assert.True(oBoxes(3).Enabled)
                             ' Ticking cannot-change again clears must-change, disables its value
                             ' box and re-enables its own.
                             oBoxes(0).Checked = True
                             Assert.False(oBoxes(2).Checked)
                             Assert.False(oBoxes(3).Enabled)
                             Assert.True(oBoxes(1).Enabled)
                             ' Both overrides are left unticked, so the next pair and later tests
                             ' on the same form start clean.
                             oBoxes(0).Checked = False
                         Next
                         oPage.Hide()
                     End Sub)
    End Sub

End Class
