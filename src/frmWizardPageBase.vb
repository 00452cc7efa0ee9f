''' <summary>
''' Links wizard pages into a chain. Previous and Next show the linked form at this form's position
''' and size, then hide this one, so the pages appear to swap in place. Next first asks the
''' overridable bOKToProceed, which lets a derived page block moving on. Exit and closing the window
''' both end the whole application through myFinalExit. Resize lays out the shared buttons, the logo
''' and the header gradient.
''' </summary>
Public Class frmWizardPageBase

  ''' <summary>
  ''' Both links must be set before their buttons are clicked, or Show is called on Nothing.
  ''' </summary>
  Public formNext As Form
  Public formPrev As Form

  Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Private Sub buttonPrevious_Click(sender As Object, e As EventArgs) Handles buttonPrevious.Click
    formPrev.Show()
    formPrev.Left = Left
    formPrev.Top = Top
    formPrev.Width = Me.Width
    formPrev.Height = Me.Height
    Me.Hide()
  End Sub

  Private Sub buttonNext_Click(sender As Object, e As EventArgs) Handles buttonNext.Click
    If Not bOKToProceed() Then Exit Sub
    formNext.Show()
    formNext.Top = Top
    formNext.Left = Left
    formNext.Width = Me.Width
    formNext.Height = Me.Height
    Me.Hide()
  End Sub

  Private Sub buttonExit_Click(sender As Object, e As EventArgs) Handles buttonExit.Click
    myFinalExit(True)
  End Sub

  Private Sub buttonHelp_Click(sender As Object, e As EventArgs) Handles buttonHelp.Click
    OpenHelpFile()
  End Sub

  Public Overridable Function bOKToProceed() As Boolean
    Return True
  End Function

  Private Sub frmWizardPageBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    ' Unlike the Exit button, this does not ask before quitting.
    myFinalExit(False)
  End Sub

  Private Sub frmWizardPageBase_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    '  resize the shared buttons
    panelSharedButtons.Left = -2
    panelSharedButtons.Width = Me.Width + 7
    panelSharedButtons.Height = 56
    ' Keeps the panel at the bottom: a client height of 400 gives a Top of 400 - 56 + 4 = 348.
    panelSharedButtons.Top = Me.ClientSize.Height - panelSharedButtons.Height + 4

    ' resize the logo
    pictureCalranexLogo.Top = 0
    pictureCalranexLogo.Left = Me.Size.Width - pictureCalranexLogo.Size.Width - 9
    pictureCalranexLogo.Height = 52

    panelGradient.Top = 0
    panelGradient.Left = 0
    ' Stops where the logo's Left begins.
    panelGradient.Width = Me.Size.Width - pictureCalranexLogo.Size.Width - 9
    panelGradient.Height = 52
  End Sub

  Private Sub frmWizardPageBase_Load(sender As Object, e As EventArgs) Handles Me.Load
  End Sub
End Class
