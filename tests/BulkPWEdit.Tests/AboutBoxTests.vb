Public Class AboutBoxTests

    <Fact>
    Public Sub AboutBoxShowsTitleAndVersion()
        Dim strShown As String = ""
        UiThread.Run(Sub() UiDriver.Answering(Sub() BulkPWEdit.My.MyProject.Forms.AboutBox.ShowDialog(),
                           New Action(Of Form)(Sub(oForm)
                                                   Dim oAbout As AboutBox = DirectCast(oForm, AboutBox)
                                                   strShown = oAbout.LabelProductName.Text & "|" & oAbout.LabelVersion.Text
                                                   oAbout.OKButton.PerformClick()
                                               End Sub)))
        Assert.Equal("BulkPWEdit|Version 1.0.0.0", strShown)
    End Sub

End Class
