Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinDataSource

Public Class Page2_SelectUsersForCSVPinUpdate

    Private Sub Page2_SelectUsersForCSVPinUpdate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.labelTitle.Text = "Select CSV File"
    End Sub
    Private Sub Page2_SelectUsersForCSVPinUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.formPrev = Page1_MainForm
        Me.formNext = Page3_Options
        Me.buttonPrevious.Enabled = True
        ' Next stays disabled until a CSV load produces at least one matched user.
        Me.buttonNext.Enabled = False
    End Sub 'Page2_SelectUsersForCSVPinUpdate_Load
    ''' <summary>
    ''' Proceeds only if at least one row is checked. As a side effect, it also enables the GO
    ''' button on Page4_Execute.
    ''' </summary>
    Public Overrides Function bOKToProceed() As Boolean
        'Return True if OK to allow the behavior of the "Next" button to proceed
        'Return False to prevent processing
        bOKToProceed = False
        For Each ro As UltraGridRow In gridSubscribers.Rows
            If ro.Cells("selected").Value.Equals(True) Then
                'We found a selected user
                bOKToProceed = True
                Page4_Execute.buttonGO.Enabled = True
                Exit For
            End If
        Next
        If bOKToProceed = False Then MsgBox("You must select at least one user to edit password data for.")
    End Function

    Private Sub buttonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSelect.Click
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            'CSV file selection changed
            textCSVFilePath.Text = OpenFileDialog1.FileName
            ' Each file chosen here reloads the grid, replacing the previous list.
            AddUsersToGrid()
        End If
    End Sub
    Private Sub AddUsersToGrid()
        If Len(textCSVFilePath.Text) = 0 Then
            MsgBox("You must first select a CSV file to import from")
            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(textCSVFilePath.Text) = False Then
            MsgBox("You must first select a valid CSV file to import from")
            Exit Sub
        End If
        'Add Subscribers to grid from selected CSV file
        AddUsersFromCSV(textCSVFilePath.Text)
    End Sub
    Private Sub UpdateGridDisplay()
        'Formats where various columns will appear and how wide and what the headers and captions will be
        Try

            Me.gridSubscribers.Refresh()
            ' DataSourceCSV defines nine columns, so a count under 10 means "Selected" has not
            ' been added yet. The first call adds it (9 -> 10), and later loads of another CSV
            ' skip this block instead of adding a second "Selected" column.
            If gridSubscribers.DisplayLayout.Bands(0).Columns.Count < 10 Then
                'Too easy to add a column more than once if we run this step again, only allow once

                gridSubscribers.DisplayLayout.Bands(0).Columns.Add("Selected", " ")
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").DataType = GetType(Boolean)
                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Header.VisiblePosition = 0

                gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").Header.Tag = CheckState.Unchecked
            End If

            ' These IDs are hidden from view but stay in each row's data.
            gridSubscribers.DisplayLayout.Bands(0).Columns("objectid").Hidden = True
            gridSubscribers.DisplayLayout.Bands(0).Columns("callhandlerobjectid").Hidden = True

            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").Header.Caption = "Alias"
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").Header.Caption = "First Name"
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").Header.Caption = "Last Name"
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").Header.Caption = "Display Name"
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Caption = "Extension"


            gridSubscribers.DisplayLayout.Bands(0).Columns("PIN").Header.Caption = "PIN"
            gridSubscribers.DisplayLayout.Bands(0).Columns("Password").Header.Caption = "Password"

            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            gridSubscribers.DisplayLayout.Bands(0).Columns("PIN").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            gridSubscribers.DisplayLayout.Bands(0).Columns("Password").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True


            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand

            gridSubscribers.DisplayLayout.Bands(0).Columns("PIN").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand
            gridSubscribers.DisplayLayout.Bands(0).Columns("Password").AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand

            gridSubscribers.DisplayLayout.Bands(0).Columns("selected").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("Selected").LockedWidth = True


            gridSubscribers.DisplayLayout.Bands(0).Columns("Alias").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("FirstName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("LastName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("DisplayName").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("DTMFAccessID").PerformAutoResize()


            gridSubscribers.DisplayLayout.Bands(0).Columns("PIN").PerformAutoResize()
            gridSubscribers.DisplayLayout.Bands(0).Columns("Password").PerformAutoResize()

            ' The last column stretches to fill any width left after the auto-sized columns.
            gridSubscribers.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

        Catch ex As Exception
            If Debugger.IsAttached Then Stop
            Me.Cursor = Cursors.Default
            MsgBox("Error updating grid column formats:" & Err.Description)
        End Try
        ' The select-all checkbox is laid over the header of the "Selected" column, which is
        ' placed at position 0. BringToFront keeps the checkbox above the grid.
        Me.checkSelectAll.Top = gridSubscribers.Top + 7
        Me.checkSelectAll.Left = gridSubscribers.Left + 5
        Me.checkSelectAll.Visible = True
        Me.checkSelectAll.BringToFront()
        Me.lblUsersInGrid.Text = "Users in grid: " & Me.DataSourceCSV.Rows.Count.ToString

    End Sub

    ''' <summary>
    ''' A double-click on any cell in a row toggles that row's checkbox.
    ''' </summary>
    Private Sub gridSubscribers_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridSubscribers.DoubleClickCell
        'Toggle the selected/not selected status of the checkbox in the double clicked cell
        If gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value.Equals(True) Then
            gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value = False
        Else
            gridSubscribers.Rows(e.Cell.Row.Index).Cells("selected").Value = True
        End If

    End Sub

    Private Sub checkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkSelectAll.CheckedChanged
        Me.Cursor = Cursors.WaitCursor
        For Each ro As UltraGridRow In gridSubscribers.Rows
            ' Sets every row to the header checkbox state, overwriting any individual choices.
            ro.Cells("selected").Value = checkSelectAll.Checked
        Next ro
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub AddUsersFromCSV(ByVal strCSVPath As String)
        'Open selected CSV file and add any listed subscribers to the grid
        'Try an alias match first, then an extension match
        Dim intPosAlias As Integer = -1
        Dim intPosExtension As Integer = -1
        Dim intPosPIN As Integer = -1
        Dim intPosPassword As Integer = -1

        Dim aryCSVLine() As String
        Dim intColMax As Integer
        Dim i As Integer
        Dim strAlias As String = ""
        Dim strExtension As String = ""
        Dim strPIN As String = ""
        Dim strPassword As String = ""

        Dim intBadRows As Integer
        Dim intGoodRows As Integer

        Dim FilePieces As FileIO.TextFieldParser

        Dim oLogFile As New clsLogging(False, 30, Nothing, False, False)

        If FileIO.FileSystem.FileExists(strCSVPath) = False Then
            MsgBox("Error: CSV File not found in AddUSersFromCSV")
            Exit Sub
        End If

        Try
            FilePieces = New FileIO.TextFieldParser(strCSVPath)
            'Set text file parser to process delimited text line by line
        Catch ex As Exception
            If Debugger.IsAttached Then Stop
            MsgBox("Error opening CSV file for input:" & ex.Message)
            Exit Sub
        End Try

        intBadRows = 0
        intGoodRows = 0
        FilePieces.TextFieldType = FileIO.FieldType.Delimited
        FilePieces.SetDelimiters(",")
        ' A quoted field may contain commas without being split.
        FilePieces.HasFieldsEnclosedInQuotes = True
        ' An empty file has no header line to read.
        If FilePieces.EndOfData Then
            FilePieces.Close()
            MsgBox("Invalid CSV file format - check the help file for CSV file format details")
            Exit Sub
        End If
        ' The previous list is cleared before the header is checked, so a newly picked file with a
        ' bad header still empties the grid.
        DataSourceCSV.Rows.Clear()

        'Read the first line of the CSV file, which should be a label line, and determine where we find the key columns Alias and Extension
        aryCSVLine = FilePieces.ReadFields

        ' Header names match without regard to case. If both EXTENSION and PRIMARY_EXTENSION are
        ' present, or a name repeats, the rightmost column wins.
        For i = 0 To UBound(aryCSVLine)
            If aryCSVLine(i).Equals("ALIAS", StringComparison.OrdinalIgnoreCase) Then
                'This is the "Alias" column - our primary key - find it no matter what
                intPosAlias = i
            ElseIf aryCSVLine(i).Equals("EXTENSION", StringComparison.OrdinalIgnoreCase) Then
                intPosExtension = i
            ElseIf aryCSVLine(i).Equals("PRIMARY_EXTENSION", StringComparison.OrdinalIgnoreCase) Then
                intPosExtension = i
            ElseIf aryCSVLine(i).Equals("PIN", StringComparison.OrdinalIgnoreCase) Then
                intPosPIN = i
            ElseIf aryCSVLine(i).Equals("PASSWORD", StringComparison.OrdinalIgnoreCase) Then
                intPosPassword = i
            End If
        Next
        ' A usable file needs at least one key column (alias or extension) and at least one
        ' credential column (PIN or password).
        If intPosAlias < 0 And intPosExtension < 0 Then
            'No ALIAS or EXTENSION column
            FilePieces.Close()
            MsgBox("Invalid CSV format.  No ALIAS or EXTENSION column found in the first row of the selected CSV file.  Check the help file for details")
            Exit Sub
        End If
        If intPosPIN < 0 And intPosPassword < 0 Then
            'No PIN or Password column
            FilePieces.Close()
            MsgBox("Invalid CSV format.  No PIN or PASSWORD column found in the first row of the selected CSV file.  Check the help file for details")
            Exit Sub
        End If


        'Open the file as a log so that any bad rows can be logged
        oLogFile.StartLogging("CSV_ERRORS")
        oLogFile.LogAsCSV(aryCSVLine, "ERROR_REASON")

        'Found an alias or extension improved format
        Me.Cursor = Cursors.WaitCursor
        ' Every data row must have the same field count as the header. Example: header ALIAS,PIN
        ' gives UBound 1, so the row "jsmith,1234,x" (UBound 2) is logged as bad.
        intColMax = UBound(aryCSVLine)
        Do While FilePieces.EndOfData <> True
            'Read each line and either add a user to the grid, or log the error with a reason in the CSV if this one cannot work
            Try
                ' A line the parser cannot split is written to the log as a text message,
                ' counted in intBadRows and skipped.
                aryCSVLine = FilePieces.ReadFields()
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                If Debugger.IsAttached Then Stop
                oLogFile.Log("(error) could not parse line from file:" & ex.Message, False, True, False, False, False, False)
                intBadRows = intBadRows + 1
                Continue Do
            End Try
            If UBound(aryCSVLine) <> intColMax Then
                'Wrong number of columns
                oLogFile.LogAsCSV(aryCSVLine, "Invalid number of columns in this line")
                intBadRows = intBadRows + 1
                Continue Do
            End If
            ' The values are reset on every row so a column missing from the header gives an empty
            ' string rather than the previous row's value.
            strAlias = ""
            strExtension = ""
            strPIN = ""
            strPassword = ""
            If intPosAlias > -1 Then strAlias = aryCSVLine(intPosAlias)
            If intPosExtension > -1 Then strExtension = aryCSVLine(intPosExtension)
            If intPosPIN > -1 Then strPIN = aryCSVLine(intPosPIN)
            If intPosPassword > -1 Then strPassword = aryCSVLine(intPosPassword)
            ' Each bad row is written back with its reason as one extra field, which lines up with
            ' the ERROR_REASON column added to the header.
            If AddSubscriberByAliasOrExtension(strAlias, strExtension, strPIN, strPassword) = False Then
                'No matching subscriber found
                intBadRows = intBadRows + 1
                oLogFile.LogAsCSV(aryCSVLine, "No matching user found for alias and/or extension")
            Else
                intGoodRows = intGoodRows + 1
            End If

        Loop

        oLogFile.StopLogging()
        Try
            FilePieces.Close()
        Catch
        End Try
        ' The grid starts out bound to myDataSet and is rebound to the CSV results here.
        ' UpdateGridDisplay relies on the CSV columns being bound.
        Me.gridSubscribers.DataSource = Me.DataSourceCSV

        'Set all visual effects to make the grid prettier
        Me.UpdateGridDisplay()

        'Done
        Me.Cursor = Cursors.Default

        MsgBox("CSV parse complete. " & intGoodRows.ToString & " good rows found with matching subscribers and " & intBadRows.ToString & " rows that were malformed or did not correspond to any subscribers in the database.")
        ' Next becomes available only after at least one row matched a user.
        If intGoodRows > 0 Then Me.buttonNext.Enabled = True

        ' The error file is kept only when there are bad rows to review. Otherwise it is deleted,
        ' and a failed delete is ignored.
        If intBadRows > 0 Then
            If MsgBox("Review the CSV parsing error output now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start("notepad.exe", oLogFile.CurrentLogFileName)
            End If
        Else
            'No parsing errors - delete the bad row CSV output file
            Try
                File.Delete(oLogFile.CurrentLogFileName)
            Catch
            End Try
        End If
    End Sub
    Private Function AddSubscriberByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByVal strPIN As String, ByVal strPassword As String) As Boolean
        'Returns True if row with matching Alias or Extension was found and added to grid
        'Otherwise returns false
        Dim OdbcDataReader As Odbc.OdbcDataReader = Nothing
        Dim strSQL As String = ""

        AddSubscriberByAliasOrExtension = False
        ' These messages go to the oLog in scope here, not to the local CSV error log in
        ' AddUsersFromCSV. The caller still logs the row there as having no matching user.
        If Len(strAlias) = 0 And Len(strExtension) = 0 Then
            'No alias and no extension
            If Debugger.IsAttached Then Stop
            oLog.Log("(error) Empty alias and extension passed into AddSubscriberbyAliasOrExtension", True, True, False, False, False, False)
            Exit Function
        End If
        If Len(strPIN) = 0 And Len(strPassword) = 0 Then
            'No PIN and no password
            If Debugger.IsAttached Then Stop
            oLog.Log("(error) Empty PIN and Password passed into AddSubscriberbyAliasorExtension", True, True, False, False, False, False)
            Exit Function
        End If

        ' The alias is tried first, and the extension is queried only when the alias query returns
        ' no rows. Both must match exactly, so % and _ in a CSV value are plain characters, and
        ' each user that matches is added. Single quotes are doubled so the value stays inside
        ' the SQL string literal.
        If Len(strAlias) > 0 Then
            'Try alias
            strSQL = "SELECT Alias, FirstName, LastName, DisplayName, DTMFAccessID, ObjectID, CallHandlerObjectID FROM vw_Subscriber WHERE Alias = '" & strAlias.Replace("'", "''") & "'"
            If oConnection.oDBFunctions.bFillDataReader(strSQL, OdbcDataReader) AndAlso OdbcDataReader IsNot Nothing AndAlso OdbcDataReader.HasRows Then
                While OdbcDataReader.Read
                    AddUserToGrid(OdbcDataReader("Alias").ToString, _
                                  OdbcDataReader("DTMFAccessID").ToString, _
                                  OdbcDataReader("FirstName").ToString, _
                                  OdbcDataReader("LastName").ToString, _
                                  OdbcDataReader("DisplayName").ToString, _
                                  OdbcDataReader("ObjectID").ToString, _
                                  OdbcDataReader("CallHandlerObjectID").ToString, _
                                  strPIN, strPassword)

                End While
                OdbcDataReader.Close()
                ' This returns True even when every match was a duplicate that AddUserToGrid
                ' skipped, so the caller counts that row as good.
                AddSubscriberByAliasOrExtension = True
                Exit Function
            End If
        End If
        ' Closes the reader left by an alias lookup that found no rows before the variable is
        ' reused for the extension query. The Try covers a reader that is still Nothing.
        Try
            OdbcDataReader.Close()
        Catch
        End Try


        If Len(strExtension) > 0 Then
            'Try extension
            strSQL = "SELECT Alias, FirstName, LastName, DisplayName, DTMFAccessID, ObjectID, CallHAndlerObjectId FROM vw_Subscriber WHERE DTMFAccessID = '" & strExtension.Replace("'", "''") & "'"
            If oConnection.oDBFunctions.bFillDataReader(strSQL, OdbcDataReader) AndAlso OdbcDataReader IsNot Nothing AndAlso OdbcDataReader.HasRows Then
                While OdbcDataReader.Read
                    AddUserToGrid(OdbcDataReader("Alias").ToString, _
                                  OdbcDataReader("DTMFAccessID").ToString, _
                                  OdbcDataReader("FirstName").ToString, _
                                  OdbcDataReader("LastName").ToString, _
                                  OdbcDataReader("DisplayName").ToString, _
                                  OdbcDataReader("ObjectID").ToString, _
                                  OdbcDataReader("CallHandlerObjectID").ToString, _
                                  strPIN, strPassword)
                End While
                OdbcDataReader.Close()
                AddSubscriberByAliasOrExtension = True
                Exit Function
            End If
        End If
        Try
            OdbcDataReader.Close()
        Catch
        End Try
    End Function
    Private Sub AddUserToGrid(ByVal strAlias As String, _
                              ByVal strExtension As String, _
                              ByVal strFirstName As String, _
                              ByVal strLastName As String, _
                              ByVal strDisplayName As String, _
                              ByVal strObjectID As String, _
                              ByVal strCallHandlerObjectID As String, _
                              ByVal strPIN As String, _
                              ByVal strPassword As String)
        'Add a row to the grid with the selected values

        'First check if this is a duplicate by looking for the ObjectID in the list already
        'Ignore attempts to add the same subscriber over and over to the grid
        For Each row As UltraDataRow In Me.DataSourceCSV.Rows
            ' Duplicates are detected by ObjectID, ignoring case. The first CSV row for a user
            ' keeps its PIN and password, and each later duplicate shows its own message box. Each
            ' add scans every row already in the list.
            If row("objectid").ToString.Equals(strObjectID, StringComparison.OrdinalIgnoreCase) Then
                'Already in the grid - do nothing
                MsgBox("Duplicate subscriber encountered in import file, Alias=" & strAlias & ", Display Name=" & strDisplayName & vbCrLf & "Skipping row")
                Exit Sub
            End If
        Next
        Try
            Dim newUserRow As UltraDataRow = Me.DataSourceCSV.Rows.Add()
            newUserRow("alias") = strAlias
            newUserRow("dtmfaccessid") = strExtension
            newUserRow("firstname") = strFirstName
            newUserRow("lastname") = strLastName
            newUserRow("displayname") = strDisplayName
            newUserRow("objectid") = strObjectID
            newUserRow("callhandlerobjectid") = strCallHandlerObjectID
            newUserRow("PIN") = strPIN
            newUserRow("Password") = strPassword

        Catch ex As Exception
            MsgBox("Error adding new user row to DataSourceCSV in AddUserToGrid:" & ex.Message)
        End Try
    End Sub
    Private Sub Page2_SelectUsersForCSVPinUpdate_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' Keeps the label 53 pixels above the form's bottom edge. Example: a form 500 high and a
        ' label 13 high give Top = 434.
        Me.lblUsersInGrid.Top = Me.Size.Height - Me.lblUsersInGrid.Size.Height - 53
        Me.lblUsersInGrid.Left = 11
        lblUsersInGrid.BringToFront()
    End Sub
End Class
