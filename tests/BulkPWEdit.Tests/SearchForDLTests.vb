''' <summary>The dialog that finds a public distribution list (frmSearchForDL).</summary>
Public Class SearchForDLTests

    ''' <summary>Searches in the open dialog as a user would.</summary>
    Friend Shared Sub Find(ByVal oDialog As frmSearchForDL, ByVal strBy As String, ByVal strAs As String, ByVal strText As String)
        ' The search field and match type are chosen by their item text, so the strings must equal
        ' entries in the combos exactly.
        oDialog.comboSearchBy.SelectedItem = strBy
        oDialog.comboSearchAs.SelectedItem = strAs
        oDialog.textSearchString.Text = strText
        oDialog.buttonFind.PerformClick()
    End Sub

    ''' <summary>Searches, picks the found list in row iRow and clicks OK.</summary>
    Friend Shared Sub Pick(ByVal oDialog As frmSearchForDL, ByVal strBy As String, ByVal strAs As String, ByVal strText As String, ByVal iRow As Integer)
        Find(oDialog, strBy, strAs, strText)
        ' This makes the row current in the grid's table, so OK takes that row as the picked list.
        SelectRow(oDialog.gridDLs, iRow)
        oDialog.buttonOK.PerformClick()
    End Sub

    ''' <summary>
    ''' Each row gives field, match type, text and the expected sorted aliases. " Sales " has spaces
    ''' around it and "VOICE" is in capitals, yet both must match. An empty Contains finds every
    ''' list, and an extension with no exact match gives "".
    ''' </summary>
    <Theory>
    <InlineData("Alias", "Starts with", " Sales ", "salesteam")>
    <InlineData("Display Name", "Contains", "VOICE", "allvoicemailusers")>
    <InlineData("Extension", "Is Exactly", "900", "")>
    <InlineData("Alias", "Contains", "", "allvoicemailusers,salesteam")>
    Public Sub FindsListsByAliasDisplayNameOrExtension(ByVal strBy As String, ByVal strAs As String, ByVal strText As String, ByVal strAliases As String)
        ' strFound is set inside the dialog's answer and checked only after UiThread.Run returns.
        Dim strFound As String = Nothing
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim oDialog As frmSearchForDL = BulkPWEdit.My.MyProject.Forms.frmSearchForDL
                         ' It is reset because the shared dialog instance keeps the DialogResult
                         ' of its previous close.
                         oDialog.DialogResult = DialogResult.None
                         UiDriver.Answering(Sub() oDialog.ShowDialog(),
                                            New Action(Of Form)(Sub()
                                                                    Find(oDialog, strBy, strAs, strText)
                                                                    strFound = GridAliases(oDialog.gridDLs)
                                                                    ' Cancel closes the modal dialog, so ShowDialog
                                                                    ' returns and Answering completes.
                                                                    oDialog.buttonCancel.PerformClick()
                                                                End Sub))
                     End Sub)
        Assert.Equal(strAliases, strFound)
    End Sub

    <Fact>
    Public Sub OkReturnsThePickedListAndCancelReturnsNone()
        UiThread.Run(Sub()
                         UiThread.EnsureLoggedIn()
                         Dim oDialog As frmSearchForDL = BulkPWEdit.My.MyProject.Forms.frmSearchForDL
                         oDialog.DialogResult = DialogResult.None
                         UiDriver.Answering(Sub() oDialog.ShowDialog(),
                                            New Action(Of Form)(Sub() Pick(oDialog, "Extension", "Starts with", "900", 1)))
                         ' Row 1 of the lists whose extension starts with 900 is salesteam. OK
                         ' fills all four public fields from that row and leaves bCancelHit false.
                         Assert.False(oDialog.bCancelHit)
                         Assert.Equal("salesteam|Sales Team|9001|be6f7080-0000-4000-8000-000000000002",
                                      String.Join("|", oDialog.strAlias, oDialog.strDisplayName, oDialog.strDTMFAccessID, oDialog.strObjectID))

                         ' The same instance is shown again, so its result is cleared once more
                         ' before the Cancel case.
                         oDialog.DialogResult = DialogResult.None
                         UiDriver.Answering(Sub() oDialog.ShowDialog(),
                                            New Action(Of Form)(Sub()
                                                                    Find(oDialog, "Extension", "Starts with", "900")
                                                                    SelectRow(oDialog.gridDLs, 1)
                                                                    oDialog.buttonCancel.PerformClick()
                                                                End Sub))
                         ' Cancel sets bCancelHit and leaves the fields empty, even though a row
                         ' was selected and the previous show had picked a list.
                         Assert.True(oDialog.bCancelHit)
                         Assert.Equal("", oDialog.strObjectID & oDialog.strAlias & oDialog.strDisplayName)
                     End Sub)
    End Sub

End Class
