''' <summary>
''' Checks, after logging in, that clicking About on the main form opens an AboutBox showing the
''' product name and the version. The answering handler reads both labels and then closes the box
''' with OK. The loop clicks twice, so a second opening must show the same text as the first.
''' </summary>
Public Class AboutBoxTests

    <Fact>
    Public Sub AboutButtonShowsTitleAndVersionEachTime()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim oMain As Page1_MainForm = BulkPWEdit.My.MyProject.Forms.Page1_MainForm
                         oMain.Show()
                         For iTime As Integer = 1 To 2
                             Dim strShown As String = ""
                             UiDriver.Answering(Sub() oMain.buttonAbout.PerformClick(),
                                                New Action(Of Form)(Sub(oForm)
                                                                        Dim oAbout As AboutBox = DirectCast(oForm, AboutBox)
                                                                        strShown = oAbout.LabelProductName.Text & "|" & oAbout.LabelVersion.Text
                                                                        oAbout.OKButton.PerformClick()
                                                                    End Sub))
                             Assert.Equal("BulkPWEdit|Version 1.0.0.0", strShown)
                         Next
                         oMain.Hide()
                     End Sub)
    End Sub

End Class
