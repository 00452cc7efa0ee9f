' Modal dialog that searches the vw_distributionlist view and returns one chosen distribution list
' to the caller through its public fields. Find builds a SQL query from the two combo boxes and
' the search text, fills the grid through oConnection.oDBFunctions, and formats the grid's
' columns. OK or a double-click copies the active row into the fields, clears bCancelHit and
' closes with OK. Cancel blanks the fields and closes with Cancel. Each activation resets the
' fields first, so the caller should read them only after the dialog returns.
Imports System.ComponentModel

Public Class frmSearchForDL

    Public strObjectID As String
    Public strDisplayName As String
    Public strAlias As String
    Public strDTMFAccessID As String
    ''' <summary>
    ''' Activated and Cancel set this to True, and only ReturnSelectedDL sets it back to False, so
    ''' it stays True unless a row was actually returned.
    ''' </summary>
    Public bCancelHit As Boolean = False

    Private Sub buttonFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonFind.Click
        Dim sSQL As String = ""
        Dim oDS As New DataSet

        sSQL = "SELECT Alias, DTMFAccessID, DisplayName, ObjectID FROM vw_distributionlist"

        ' Blank or whitespace-only text adds no WHERE clause, so the query returns every row in
        ' the view.
        If Len(textSearchString.Text.Trim()) > 0 Then

            Select Case comboSearchBy.Text.ToUpper
                Case "ALIAS"
                    ' The column and the search text are both lowercased, so alias and display
                    ' name matches ignore case.
                    sSQL = sSQL & " WHERE fn_tolower(Alias) LIKE "
                Case "DISPLAY NAME"
                    sSQL = sSQL & " WHERE fn_tolower(DisplayName) LIKE "
                Case "EXTENSION"
                    sSQL = sSQL & " WHERE DTMFAccessID LIKE "
                Case Else
                    If Debugger.IsAttached Then Debugger.Break()
                    MsgBox("Illegal search by criteria in buttonFind_Click")
                    Exit Sub
            End Select

            With oConnection.oDBFunctions
                Select Case comboSearchAs.Text.ToUpper
                    Case "STARTS WITH"
                        ' The text is trimmed, lowercased and passed through strQuerySafe before
                        ' being quoted; for example, "Starts With" with " Sales" produces LIKE
                        ' 'sales%'.
                        sSQL = sSQL & "'" & .strQuerySafe(textSearchString.Text.Trim.ToLower) & "%'"
                    Case "CONTAINS"
                        sSQL = sSQL & "'%" & .strQuerySafe(textSearchString.Text.Trim.ToLower) & "%'"
                    Case "IS EXACTLY"
                        sSQL = sSQL & "'" & .strQuerySafe(textSearchString.Text.Trim.ToLower) & "'"
                    Case Else
                        If Debugger.IsAttached Then Debugger.Break()
                        MsgBox("Illegal search as criteria in buttonFind_Click")
                        Exit Sub
                End Select
            End With

        End If

        ' The buttons stay disabled while the query runs, and every exit path below turns them
        ' back on.
        Me.Cursor = Cursors.WaitCursor
        buttonCancel.Enabled = False
        buttonFind.Enabled = False
        buttonOK.Enabled = False

        ' If the fill fails, the grid keeps whatever results it showed before.
        If oConnection.oDBFunctions.bFillDataSet(sSQL, oDS) = False Then
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            If Debugger.IsAttached Then Debugger.Break()
            Exit Sub
        End If

        ' Binding the new DataSet replaces earlier results; when there are no rows, the column
        ' formatting below is skipped.
        gridDLs.DataSource = oDS

        If gridDLs.Rows.Count < 1 Then
            Me.Cursor = Cursors.Default
            buttonCancel.Enabled = True
            buttonFind.Enabled = True
            buttonOK.Enabled = True
            Exit Sub
        End If

        Try
            ' The column keys must match the names in the SELECT list, or the lookup throws and is
            ' reported by the Catch block.
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()

            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()

            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"
            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridDLs.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()

            ' ObjectID is hidden but still bound, because ReturnSelectedDL reads it from the
            ' active row.
            gridDLs.DisplayLayout.Bands(0).Columns("ObjectID").Hidden = True

            gridDLs.DisplayLayout.Bands(0).SortedColumns.Clear()
            ' The two False arguments make this an ascending sort by alias that does not group
            ' rows.
            gridDLs.DisplayLayout.Bands(0).SortedColumns.Add(gridDLs.DisplayLayout.Bands(0).Columns("Alias"), False, False)
        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & ex.Message)
        End Try

        Me.Cursor = Cursors.Default
        buttonCancel.Enabled = True
        buttonFind.Enabled = True
        buttonOK.Enabled = True


    End Sub

    ''' <summary>
    ''' Activated fires whenever the form regains focus, not just on first show, so switching away
    ''' and back also clears the search text and any returned values.
    ''' </summary>
    Private Sub frmSearchForDL_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        textSearchString.Text = ""
        textSearchString.Focus()

        strAlias = ""
        strDisplayName = ""
        strObjectID = ""
        strDTMFAccessID = ""
        bCancelHit = True

    End Sub

    Private Sub frmSearchForDL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Selects the first entry in each combo, so Find has criteria even if the user never picks
        ' one.
        comboSearchAs.SelectedIndex = 0
        comboSearchBy.SelectedIndex = 0

    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancel.Click
        strAlias = ""
        strDisplayName = ""
        strObjectID = ""
        strDTMFAccessID = ""
        bCancelHit = True
        ' Ending the dialog hides it and keeps the instance alive, so the caller can still read the
        ' fields. Hide alone leaves the other windows disabled under Mono.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ReturnSelectedDL()

        If gridDLs.Rows.Count < 1 Then
            MsgBox("You must select a distribution list first")
            Exit Sub
        End If

        ' Rows can exist without an active row, so this check is needed in addition to the row
        ' count check above.
        If gridDLs.ActiveRow Is Nothing OrElse gridDLs.ActiveRow.Index < 0 Then
            MsgBox("You must select a distribution list first")
            Exit Sub
        End If

        strAlias = gridDLs.ActiveRow.Cells("Alias").Value.ToString()
        strDisplayName = gridDLs.ActiveRow.Cells("DisplayName").Value.ToString()
        strObjectID = gridDLs.ActiveRow.Cells("ObjectID").Value.ToString()
        strDTMFAccessID = gridDLs.ActiveRow.Cells("DTMFAccessID").Value.ToString()
        bCancelHit = False
        ' The fields are filled before DialogResult is set, so they hold the row's values when
        ' ShowDialog returns.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' A double-click takes the same path as OK, including the checks for an active row.
    ''' </summary>
    Private Sub griddls_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles gridDLs.DoubleClickRow
        ReturnSelectedDL()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonOK.Click
        ReturnSelectedDL()
    End Sub

End Class
