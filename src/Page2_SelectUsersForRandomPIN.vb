' Lets the user build a list of subscribers in a grid and tick the ones the wizard should carry
' forward. A combo box picks a selection mode, and UpdateInputOptions shows only the inputs that
' mode needs. buttonAddUsersToGrid_Click then either runs a SQL query and binds the resulting
' dataset to the grid, or, for a CSV file, looks up each row by alias or extension and appends
' each match to a separate in-memory data source. Either way, UpdateGridDisplay then adds a
' checkbox column, formats the columns and shows a select-all box over the grid. bOKToProceed lets
' the wizard move on only when at least one row is ticked.
Option Strict On
Option Explicit On
Option Infer Off

Public Class Page2_SelectUsersForRandomPIN
    Inherits frmWizardPageBase

    ''' <summary>
    ''' Cleared at the start of each CSV import, so duplicates are caught only within one file. The
    ''' query path never reads or fills this list.
    ''' </summary>
    Dim objectIDList As New List(Of String)             'used to keep track of objectID's as we add them to the grid for later dupe checking

    ''' <summary>
    ''' ReloadData sets the title to "Select Subscribers", so the title is set here after that call
    ''' to make "Select Users" the one shown.
    ''' </summary>
    Private Sub Page2_SelectUsersForRandomPIN_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ReloadData()
        Me.labelTitle.Text = "Select Users"
    End Sub

    ''' <summary>
    ''' Rebuilds the page from scratch. It sets the wizard links, where the next page depends on the
    ''' random-PIN radio button on Page1_MainForm. It then empties both grid sources and refills the
    ''' mode combo. The item texts must match, once lowercased, the Case labels in
    ''' buttonSelect_Click, UpdateInputOptions and buttonAddUsersToGrid_Click. Renaming an item
    ''' without changing those labels sends that mode to Case Else.
    ''' </summary>
    Private Sub ReloadData()
        Me.formPrev = Page1_MainForm
        If (Page1_MainForm.radioGenerateRandomPINs.Checked = True) Then
            Me.formNext = Page2b_AutoEmailOptions
        Else
            Me.formNext = Page3_Options
        End If


        Me.buttonPrevious.Enabled = True
        Me.buttonNext.Enabled = True

        ' Any error in the reset steps below breaks into an attached debugger, and Resume Next
        ' then carries on with the following statement. A failed step therefore leaves a partial
        ' reset without telling the user.
        On Error GoTo ErrorHandler

        Me.DataSourceCSV.Rows.Clear()
        Me.myDataSet.Clear()
        Me.lblUsersInGrid.Text = "Users in grid: 0"
        Me.checkSelectAll.Checked = False
        Me.comboSubscriberSelectionType.Items.Clear()
        Me.comboSubscriberSelectionType.Items.Add("All local users")
        Me.comboSubscriberSelectionType.Items.Add("Users in this class of service")
        Me.comboSubscriberSelectionType.Items.Add("Users in this extension range")
        Me.comboSubscriberSelectionType.Items.Add("Users in this CSV file")
        Me.comboSubscriberSelectionType.Items.Add("Users associated with this phone system")
        Me.comboSubscriberSelectionType.Items.Add("Users with this string in their display name")
        Me.comboSubscriberSelectionType.Items.Add("Users in this public distribution list")
        Me.comboSubscriberSelectionType.Items.Add("Users associated with this search partition")
        Me.comboSubscriberSelectionType.Items.Add("Users have MD5 hash for their PIN")

        ' Items.Clear left the combo with no selection, so choosing index 0 raises
        ' SelectedIndexChanged. That runs UpdateInputOptions for "all local users", which hides
        ' every input control.
        Me.comboSubscriberSelectionType.SelectedIndex = 0

        Me.labelTitle.Text = "Select Subscribers"
        Me.buttonAddUsersToGrid.Visible = True
        Me.comboSubscriberSelectionType.Visible = True
        Exit Sub

ErrorHandler:
        If (Debugger.IsAttached) Then Debugger.Break()
        Resume Next

    End Sub

    ''' <summary>
    ''' Called by the wizard base before it moves on. An empty grid fails at once. Otherwise the
    ''' rows are scanned and the method returns True at the first one whose selected cell holds
    ''' True.
    ''' </summary>
    Public Overrides Function bOKToProceed() As Boolean
        bOKToProceed = True

        ' Checked first so the user sees the message on an empty grid without the row scan
        ' running.
        If (Me.gridSubscribers.Rows.Count < 1) Then
            MsgBox("You must select at least one user")
            Return False
        End If

        'Make sure that there are selected rows
        Dim rowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator = Me.gridSubscribers.Rows.GetEnumerator()

        While rowEnum.MoveNext()
            ' The cell value is a boxed Boolean, so Equals(True) compares by value rather than by
            ' reference.
            If (rowEnum.Current.Cells.Item("selected").Value.Equals(True)) Then
                Return True
            End If
        End While

        MsgBox("You must select at least one user")
        Return False

    End Function

    ''' <summary>
    ''' buttonSelect is only made visible for the distribution list and CSV modes, so these two
    ''' cases are the only ones reached in normal use.
    ''' </summary>
    Private Sub buttonSelect_Click(sender As System.Object, e As System.EventArgs) Handles buttonSelect.Click

        Select Case Me.comboSubscriberSelectionType.Text.ToLower
            Case "users in this public distribution list"
                'special case - open dialog box
                ' Mono keeps the last result, which would end the dialog at once.
                frmSearchForDL.DialogResult = DialogResult.None
                frmSearchForDL.ShowDialog()
                ' When the dialog is not cancelled, its object ID goes into textObjectID and its
                ' display name into textGeneric. buttonAddUsersToGrid_Click later builds the
                ' membership query from that object ID.
                If (frmSearchForDL.bCancelHit = True) Then
                    'do nothing
                Else
                    Me.textObjectID.Text = frmSearchForDL.strObjectID
                    Me.textGeneric.Text = frmSearchForDL.strDisplayName
                End If
            Case "users in this csv file"
                'special case
                Me.OpenFileDialog1.ShowDialog()
                ' Only a non-empty file name replaces the text, so a dialog that returns no file
                ' keeps the earlier path.
                If Len(Me.OpenFileDialog1.FileName) > 0 Then
                    Me.textGeneric.Text = Me.OpenFileDialog1.FileName
                End If
            Case Else
                If (Debugger.IsAttached) Then Debugger.Break()
        End Select

    End Sub

    ''' <summary>
    ''' First hides every input and clears textObjectID and textGeneric, so switching mode throws
    ''' away the earlier choice. It then shows only the controls the new mode needs. textGeneric
    ''' stays read-only except in display-name mode, so distribution list and CSV values can only
    ''' come from buttonSelect.
    ''' </summary>
    Private Sub UpdateInputOptions()

        Me.textObjectID.Text = ""
        Me.textGeneric.Text = ""
        Me.comboObjectList.Visible = False
        Me.textGeneric.ReadOnly = True
        Me.textExtHigh.Visible = False
        Me.textExtLow.Visible = False
        Me.labelExtRangeTo.Visible = False
        Me.textGeneric.Visible = False
        Me.buttonSelect.Visible = False

        Select Case Me.comboSubscriberSelectionType.Text.ToLower
            Case "all local users"
                'no options
            Case "users have md5 hash for their pin"
                'no options
            Case "users in this class of service"
                Me.comboObjectList.Visible = True
                ' Each combo fill lists a display column and keeps ObjectID as the item ID.
                ' buttonAddUsersToGrid_Click reads that ID back with
                ' FetchIDFromCurrentComboBoxItem to build its WHERE clause.
                oConnection.oDBFunctions.FillComboBoxWithObjects(Me.comboObjectList, "vw_COS", "DisplayName", "ObjectID", False)

            Case "users in this public distribution list"
                Me.textGeneric.Visible = True
                Me.buttonSelect.Visible = True
            Case "users in this extension range"
                Me.textExtHigh.Visible = True
                Me.textExtLow.Visible = True
                Me.labelExtRangeTo.Visible = True
            Case "users in this csv file"
                Me.textGeneric.Visible = True
                Me.buttonSelect.Visible = True
            Case "users associated with this phone system"
                Me.comboObjectList.Visible = True
                oConnection.oDBFunctions.FillComboBoxWithObjects(Me.comboObjectList, "vw_MediaSwitch", "DisplayName", "ObjectID", False)
            Case "users with this string in their display name"
                Me.textGeneric.ReadOnly = False
                Me.textGeneric.Visible = True
            Case "users associated with this search partition"
                Me.comboObjectList.Visible = True
                oConnection.oDBFunctions.FillComboBoxWithObjects(Me.comboObjectList, "vw_Partition", "Name", "ObjectID", True)

            Case Else
                If (Debugger.IsAttached) Then Debugger.Break()
        End Select

    End Sub

    Private Sub comboSubscriberSelectionType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comboSubscriberSelectionType.SelectedIndexChanged
        UpdateInputOptions()
    End Sub

    ''' <summary>
    ''' Builds one query for the chosen mode, runs it into myDataSet and binds the grid to it. Every
    ''' query returns the same eight columns, because UpdateGridDisplay looks columns up by name.
    ''' The CSV mode takes its own path through AddUsersFromCSV and returns before the query step.
    ''' </summary>
    Private Sub buttonAddUsersToGrid_Click(sender As System.Object, e As System.EventArgs) Handles buttonAddUsersToGrid.Click
        Dim strSearch As String

        strSearch = ""

        Select Case Me.comboSubscriberSelectionType.Text.ToLower
            Case "all local users"
                strSearch = "SELECT Alias, FirstName, LastName, DTMFAccessID, DisplayName,ObjectID, LocationObjectID, emailaddress  FROM vw_subscriber"

            Case "users in this class of service"
                strSearch = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectID, LocationObjectID, emailaddress from vw_Subscriber WHERE CosObjectId='" & oConnection.oDBFunctions.FetchIDFromCurrentComboBoxItem(Me.comboObjectList) & "'"
            Case "users in this public distribution list"
                'handled a bit differently because of joins
                If (Len(Me.textObjectID.Text) = 0) Then
                    MsgBox("You must first select a public distribution list")
                    Return
                End If

                strSearch = "SELECT vw_Subscriber.Alias, vw_Subscriber.FirstName, vw_Subscriber.LastName, vw_Subscriber.DTMFAccessID, vw_Subscriber.DisplayName, vw_Subscriber.ObjectID, vw_Subscriber.LocationObjectID, vw_Subscriber.emailaddress FROM vw_Subscriber INNER JOIN vw_distributionlistmember ON vw_distributionlistmember.memberuserobjectid=vw_Subscriber.objectid WHERE DistributionListobjectId='" & Me.textObjectID.Text & "'"
            Case "users in this extension range"
                'handled a bit differently because of addition of extension to search criteria

                If Len(Me.textExtLow.Text) = 0 Then
                    MsgBox("You must enter a number for the low extension value")
                    Exit Sub
                End If

                If Len(Me.textExtHigh.Text) = 0 Then
                    MsgBox("You must enter a number for the high extension value")
                    Exit Sub
                End If

                ' Both bounds must be numeric before Val turns them into Doubles. Val alone would
                ' read text such as "12abc" as 12.
                If (Not IsNumeric(Me.textExtLow.Text) Or Not IsNumeric(Me.textExtHigh.Text)) Then
                    MsgBox("Only numbers are allowed for the high and low extension range values")
                    Exit Sub
                End If

                Dim intExtLow As Double
                Dim intExtHigh As Double

                intExtLow = Val(Me.textExtLow.Text)
                intExtHigh = Val(Me.textExtHigh.Text)

                ' For example, low 100 and high 199 pass, while low 200 and high 100 stop here. A
                ' negative bound also stops here, with the same message.
                If intExtLow > intExtHigh Or intExtLow < 0 Or intExtHigh < 0 Then
                    MsgBox("The low extension value must be lower than the high extension value")
                    Exit Sub
                End If

                ' Both bounds are inclusive and are compared as decimal(20) values cast from the
                ' trimmed text, not from the Doubles above. The join matches on vw_DTMFAccessID
                ' rows, and templates and users without a partition are left out.
                strSearch = "SELECT vw_Subscriber.Alias, vw_Subscriber.FirstName, vw_Subscriber.LastName, vw_Subscriber.DisplayName, vw_Subscriber.ObjectID, vw_Subscriber.DTMFAccessID, vw_Subscriber.LocationObjectID, vw_Subscriber.emailaddress FROM vw_Subscriber INNER JOIN vw_DTMFAccessID ON vw_Subscriber.ObjectID=vw_DTMFAccessID.Parent_SubscriberObjectID WHERE vw_Subscriber.PartitionObjectID IS NOT NULL AND vw_Subscriber.IsTemplate = 0 AND vw_DTMFAccessID.DTMFAccessID<= CAST('" & Me.textExtHigh.Text.Trim & "' as decimal(20)) AND vw_DTMFAccessID.DTMFAccessID>=CAST('" & Me.textExtLow.Text.Trim & "' as decimal(20))"

            Case "users in this csv file"

                If Len(Me.textGeneric.Text) = 0 Then
                    MsgBox("You must first select a CSV file to import from")
                    Exit Sub
                End If

                If (Not FileIO.FileSystem.FileExists(Me.textGeneric.Text)) Then
                    MsgBox("You must first select a valid CSV file to import from")
                    Exit Sub
                End If

                ' The CSV path fills the grid itself, so the method exits here instead of reaching
                ' the query step.
                AddUsersFromCSV(Me.textGeneric.Text)
                Exit Sub

            Case "users associated with this phone system"
                strSearch = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectID, LocationObjectID,emailaddress from vw_Subscriber WHERE MediaSwitchObjectId='" & oConnection.oDBFunctions.FetchIDFromCurrentComboBoxItem(Me.comboObjectList) & "'"
            Case "users with this string in their display name"
                ' Matching is case-insensitive, because both sides are lowercased. Single quotes
                ' are doubled so they stay inside the SQL literal. The value is wrapped in % for a
                ' substring match, so an empty box matches every non-template user that has a
                ' partition.
                strSearch = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName,  ObjectID, LocationObjectID,emailaddress from vw_Subscriber WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(DisplayName) LIKE '%" & Me.textGeneric.Text.Trim.ToLower.Replace("'", "''") & "%'"
            Case "users associated with this search partition"
                strSearch = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectID, LocationObjectID,emailaddress from vw_Subscriber WHERE PartitionObjectId='" & oConnection.oDBFunctions.FetchIDFromCurrentComboBoxItem(Me.comboObjectList) & "'"
            Case "users have md5 hash for their pin"
                strSearch = "Select vw_Subscriber.Alias,vw_Subscriber.FirstName,vw_Subscriber.LastName,vw_Subscriber.DTMFAccessID,vw_subscriber.DisplayName,vw_Subscriber.ObjectID,vw_Subscriber.LocationObjectID,vw_Subscriber.emailaddress from vw_Subscriber INNER JOIN vw_credential ON vw_credential.UserObjectID=vw_Subscriber.ObjectID where vw_credential.credentialtype = 4 and vw_credential.encryptiontype = 1"
            Case Else
                If (Debugger.IsAttached) Then Debugger.Break()
        End Select

        ' strSearch stays empty only when the combo text matched no Case, so nothing is queried.
        If (Len(strSearch) = 0) Then
            If (Debugger.IsAttached) Then Debugger.Break()
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Disabled while the query runs and enabled again after the grid is bound or the query
        ' fails.
        Me.buttonAddUsersToGrid.Enabled = False
        Me.buttonNext.Enabled = False
        Me.buttonPrevious.Enabled = False
        ' The grid is unbound before bFillDataSet refills myDataSet, so it does not show the
        ' dataset while the fill is running.
        Me.gridSubscribers.DataSource = Nothing
        ' If the query fails, the cursor and all three buttons are restored and the grid is left
        ' unbound.
        If (oConnection.oDBFunctions.bFillDataSet(strSearch, Me.myDataSet) = False) Then
            If (Debugger.IsAttached) Then Debugger.Break()
            Me.Cursor = Cursors.Default
            Me.buttonAddUsersToGrid.Enabled = True
            Me.buttonNext.Enabled = True
            Me.buttonPrevious.Enabled = True
            Exit Sub
        End If

        ' Binding rebuilds the band's columns from the dataset. UpdateGridDisplay must therefore
        ' run after this to add the checkbox column again and reapply the formatting.
        Me.gridSubscribers.DataSource = Me.myDataSet
        Me.lblUsersInGrid.Text = "Users in grid: " & Me.gridSubscribers.Rows.Count.ToString

        UpdateGridDisplay()
        Me.Cursor = Cursors.Default
        Me.buttonAddUsersToGrid.Enabled = True
        Me.buttonNext.Enabled = True
        Me.buttonPrevious.Enabled = True

    End Sub

    ''' <summary>
    ''' Formats band 0 after every bind. Columns are looked up by key, so a source without one of
    ''' the expected columns throws. The Catch then logs the error and leaves the rest of the
    ''' formatting undone, but the select-all box below is still placed.
    ''' </summary>
    Private Sub UpdateGridDisplay()
        System.Threading.Thread.Sleep(20)

        Try
            ' Removes the Selected column added on an earlier run, so rebinding never ends up with
            ' two unbound checkbox columns.
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.ClearUnbound()
            ' An unbound Boolean column that is not part of the data source. bOKToProceed, the
            ' double-click handler and the select-all handler all read or write it.
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Add("Selected", " ")
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").DataType = GetType(Boolean)
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").Header.VisiblePosition = 0
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").Header.Tag = CheckState.Unchecked
            ' The two object ID columns stay in each row for later pages but are hidden from view.
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("objectid").Hidden = True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("locationobjectid").Hidden = True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Alias").Header.Caption = "Alias"
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("FirstName").Header.Caption = "First Name"
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("LastName").Header.Caption = "Last Name"
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DisplayName").Header.Caption = "Display Name"
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DTMFAccessID").Header.Caption = "Extension"
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("EmailAddress").Header.Caption = "Corporate Email"


            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Alias").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("FirstName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("LastName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DisplayName").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DTMFAccessID").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("EmailAddress").Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Alias").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("FirstName").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("LastName").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DisplayName").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DTMFAccessID").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("EmailAddress").AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand


            ' The Selected column is sized to its checkboxes and then locked. ExtendLastColumn
            ' lets the last column take up the remaining width.
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("selected").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Selected").LockedWidth = True
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Alias").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("FirstName").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("LastName").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DisplayName").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("DTMFAccessID").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("EmailAddress").PerformAutoResize()
            Me.gridSubscribers.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

            Me.gridSubscribers.DisplayLayout.Bands(0).SortedColumns.Clear()
            ' Sorts by Alias in ascending order. The two False arguments mean not descending and
            ' not grouped.
            Me.gridSubscribers.DisplayLayout.Bands(0).SortedColumns.Add(Me.gridSubscribers.DisplayLayout.Bands(0).Columns.Item("Alias"), False, False)

        Catch ex As Exception
            If (Debugger.IsAttached) Then Debugger.Break()
            Me.Cursor = Cursors.Default
            oLog.Log("Error updating grid column formats:" & ex.Message, True, True, False, False, True, False)
        End Try

        ' The select-all box is laid over the grid's top-left corner, where the Selected header
        ' sits at position 0. It is only shown when there are rows to tick.
        If (Me.gridSubscribers.Rows.Count > 0) Then
            Me.checkSelectAll.Top = Me.gridSubscribers.Top + 7
            Me.checkSelectAll.Left = Me.gridSubscribers.Left + 5
            Me.checkSelectAll.Visible = True
            Me.checkSelectAll.BringToFront()
        Else
            Me.checkSelectAll.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking any cell flips the selected checkbox of that cell's row.
    ''' </summary>
    Private Sub gridSubscribers_DoubleClickCell(sender As System.Object, e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridSubscribers.DoubleClickCell
        If (Me.gridSubscribers.Rows.Item(e.Cell.Row.Index).Cells.Item("selected").Value.Equals(True)) Then
            Me.gridSubscribers.Rows.Item(e.Cell.Row.Index).Cells.Item("selected").Value = False
        Else
            Me.gridSubscribers.Rows.Item(e.Cell.Row.Index).Cells.Item("selected").Value = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the box's state to every row's selected cell. It also runs when code sets Checked, as
    ''' ReloadData and AddUsersFromCSV do.
    ''' </summary>
    Private Sub checkSelectAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkSelectAll.CheckedChanged

        Me.Cursor = Cursors.WaitCursor

        Dim rowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator = Me.gridSubscribers.Rows.GetEnumerator()

        While rowEnum.MoveNext()
            rowEnum.Current.Cells.Item("selected").Value = Me.checkSelectAll.Checked
        End While

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Imports users from a CSV file whose first row names an ALIAS and/or EXTENSION column. Each
    ''' later row is looked up through AddSubscriberByAliasOrExtension, and matches go into
    ''' DataSourceCSV. Failed rows are written to a CSV log with a reason. The log is deleted when
    ''' nothing failed, and the grid is then bound to the imported rows with all of them ticked.
    ''' </summary>
    Private Sub AddUsersFromCSV(strCSVPath As String)
        Dim strAliasColHeader As String
        Dim strExtensionColHeader As String
        Dim intCol As Integer
        Dim intExtensionCol As Integer
        Dim intAliasCol As Integer
        Dim strCSVFields() As String
        Dim intMaxCol As Integer
        Dim strAliasFromCSV As String
        Dim strExtensionFromCSV As String
        Dim intFoundCount As Integer
        Dim intFailureCount As Integer
        Dim csvParser As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim oLogFile As New clsLogging(False, 30, Nothing, False, False)
        Dim strFailureFilePath As String
        Dim iErrorCode As Integer

        strFailureFilePath = ""

        iErrorCode = 0

        If (FileIO.FileSystem.FileExists(strCSVPath) = False) Then
            If (Debugger.IsAttached) Then Debugger.Break()
            MsgBox("CSV File not found in AddUSersFromCSV on Page2_SelectUsers")
            Exit Sub
        End If

        Try
            csvParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(strCSVPath)
        Catch ex As Exception
            If (Debugger.IsAttached) Then Debugger.Break()
            MsgBox("Error reading CSV file in AddUsersFromCSV on Page2_SelectUsers:" & ex.Message)
            Exit Sub
        End Try


        strAliasColHeader = "ALIAS"
        strExtensionColHeader = "EXTENSION"
        intFailureCount = 0
        intFoundCount = 0
        intAliasCol = -1
        intExtensionCol = -1

        csvParser.TextFieldType = FileIO.FieldType.Delimited
        csvParser.SetDelimiters(",")
        csvParser.HasFieldsEnclosedInQuotes = True

        ' An empty file is rejected before the grid is touched, so the rows already shown stay in
        ' place.
        If csvParser.EndOfData Then
            csvParser.Close()
            MsgBox("Invalid CSV file format - check the help file for CSV file format details")
            Exit Sub
        End If

        ' Unbinds the grid and empties both DataSourceCSV and objectIDList, so the import replaces
        ' earlier results instead of adding to them.
        Me.gridSubscribers.DataSource = Nothing
        Me.checkSelectAll.Visible = False
        ' Unticked so that ticking it after the import runs its change event again.
        Me.checkSelectAll.Checked = False
        Me.DataSourceCSV.Rows.Clear()
        Me.objectIDList.Clear()
        'read the header line
        strCSVFields = csvParser.ReadFields

        'need to find the position in the file for the fields of interest to us:
        'Alias and Extension column values from the line
        For intCol = 0 To UBound(strCSVFields)
            ' Header matching ignores case. For example, the header "Name,alias,Extension" gives
            ' an alias column of 1 and an extension column of 2. If a name repeats, its last
            ' occurrence wins.
            If strCSVFields(intCol).Equals(strAliasColHeader, StringComparison.OrdinalIgnoreCase) Then
                intAliasCol = intCol
            ElseIf strCSVFields(intCol).Equals(strExtensionColHeader, StringComparison.OrdinalIgnoreCase) Then
                intExtensionCol = intCol
            End If
        Next intCol

        ' Only one of the two columns is needed. The file is rejected only when neither is
        ' present.
        If intAliasCol < 0 And intExtensionCol < 0 Then
            csvParser.Close()
            MsgBox("Invalid CSV format.  No ALIAS or EXTENSION column found in the first row of the selected CSV file.  Check the help file for details")
            Exit Sub
        End If
        ' The header's last index becomes the minimum for every data row. With a three-column
        ' header, the row "jdoe,1234" has a last index of 1, which is below 2, so it is logged as
        ' an invalid column count. Extra fields are accepted.
        intMaxCol = UBound(strCSVFields)

        'get file name for failures
        strFailureFilePath = strCSVPath.Substring(0, strCSVPath.Length - FileIO.FileSystem.GetFileInfo(strCSVPath).Extension.Length)
        strFailureFilePath = strFailureFilePath & "_PARSING_FAILURES_" & Format(Now, "yyyyMMdd_HHmmss") & ".CSV"

        ' Failure rows are written through this logger, and its CurrentLogFileName is the path
        ' reported to the user at the end.
        oLogFile.StartLogging("CSV_ERRORS")
        oLogFile.LogAsCSV({"ERROR_REASON, ALIAS, EXTENSION"})

        'Now that we have the correct positioning for the alias and ext fields, lets read data for each line
        'and attempt to add the user(s) based only on extension OR alias.  If a row has both alias and extension
        'we will only use the alias to keep things simple
        Do Until csvParser.EndOfData
            Try
                'this reads in next line of data and breaks it up into array of strings
                strCSVFields = csvParser.ReadFields
                'if no exceptions, we got a good line from the file
                'VB splits the line for us based on the delimiters set in SetDelimiters call
                If UBound(strCSVFields) < intMaxCol Then
                    intFailureCount = intFailureCount + 1
                    If (Debugger.IsAttached) Then Debugger.Break()
                    oLogFile.LogAsCSV(strCSVFields, "Invalid column count")
                Else
                    'we have good data from line, no exceptions during read/parse
                    strAliasFromCSV = ""
                    strExtensionFromCSV = ""
                    If intAliasCol > -1 Then
                        ' The indexes are safe here because the column-count check above made sure
                        ' the row reaches the header's last index.
                        strAliasFromCSV = strCSVFields(intAliasCol)
                    End If
                    If intExtensionCol > -1 Then
                        strExtensionFromCSV = strCSVFields(intExtensionCol)
                    End If
                    'add users based on extension and/or alias
                    If Not AddSubscriberByAliasOrExtension(strAliasFromCSV, strExtensionFromCSV, iErrorCode) Then
                        intFailureCount = intFailureCount + 1
                        ' The match count distinguishes the two failures: two means more than one
                        ' match, and a lower count is logged as no match.
                        If (iErrorCode < 2) Then
                            'no SQL error occurred AND no match for alias was found
                            oLogFile.LogAsCSV(strCSVFields, "No match found for user by alias or extension")
                        Else
                            'too many matches found...
                            oLogFile.LogAsCSV(strCSVFields, "More than one match found for user by alias or extension")
                        End If
                    Else
                        intFoundCount = intFoundCount + 1
                    End If
                End If

            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                intFailureCount = intFailureCount + 1
                oLogFile.LogAsCSV({csvParser.ErrorLine}, "Invalid line format")
            End Try
        Loop

        oLogFile.StopLogging()

        ' The log is only worth keeping when some row failed. Errors from the delete are ignored.
        If (intFailureCount = 0) Then
            'no failures that we know of, so there is not reason to leave the file 
            'around.  Delete it
            Try
                FileIO.FileSystem.DeleteFile(oLogFile.CurrentLogFileName)
            Catch
            End Try
        End If
        ' UpdateGridDisplay must follow the bind so the imported rows get the Selected column.
        Me.gridSubscribers.DataSource = Me.DataSourceCSV
        UpdateGridDisplay()

        If (Me.gridSubscribers.Rows.Count > 0) Then
            Me.lblUsersInGrid.Text = "Users in grid: " & Me.gridSubscribers.Rows.Count.ToString.Trim
            ' Setting Checked raises checkSelectAll_CheckedChanged, which ticks every imported
            ' row.
            Me.checkSelectAll.Checked = True    'default to add the found node(s)
        Else
            Me.lblUsersInGrid.Text = "Users in grid: 0"
        End If

        ' The summary is only shown when something failed, and it includes the path of the failure
        ' log.
        If (intFailureCount > 0) Then
            'Display output to user
            oLog.Log("CSV parse complete. " & intFoundCount.ToString() & " good rows found with matching subscribers and " & intFailureCount.ToString & " rows that were malformed or did not correspond to any subscribers in the database.  You can review the failure output log file here:" & oLogFile.CurrentLogFileName, True, True, False, False, True, False)
        End If

        csvParser.Close()

        ' Next is only switched on when a row matched. Otherwise its state is left as it was.
        If (intFoundCount > 0) Then
            Me.buttonNext.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Runs a two-step lookup. bQueryDatabaseForUserByAliasOrExtension resolves the alias or
    ''' extension to one object ID and a match count, and a second query reads that user's display
    ''' fields for AddUserToGrid. Returns True once a row has been read and passed on. A duplicate
    ''' that AddUserToGrid skips therefore still counts as found.
    ''' </summary>
    Private Function AddSubscriberByAliasOrExtension(strAlias As String, strExtension As String, ByRef iMatchCount As Integer) As Boolean
        Dim strObjectIDFound As String = ""
        Dim strSearchString As String
        Dim oDataReader As Odbc.OdbcDataReader = Nothing
        Dim strErrMsg As String

        strErrMsg = ""
        AddSubscriberByAliasOrExtension = False
        ' Zeroed first so every early exit reports a count below 2, which the caller logs as "no
        ' match".
        iMatchCount = 0

        'first, we find the objectID for a user that matches this alias and/or extension
        If ((String.IsNullOrEmpty(strAlias)) And (String.IsNullOrEmpty(strExtension))) Then
            'this should never happen...
            If (Debugger.IsAttached) Then Debugger.Break()
            oLog.Log("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page2_SelectUsers", True, True, False, False, False, False)
            Exit Function
        End If

        oLog.Log("Searching for user by alias=" & strAlias & ", or extension=" & strExtension, True, True, False, False, False, False)

        'make sure format of extension is valid, else disregard extension passed in
        If (oConnection.oDBFunctions.isValidExtension(strExtension, 3, False, False) = False) Then
            strExtension = ""
            oLog.Log("    Invalid extension format", True, True, False, False, False, False)
        End If

        ' On failure, the error text is logged. iMatchCount keeps whatever count the lookup set,
        ' so the caller can tell several matches apart from none.
        If (oConnection.oDBFunctions.bQueryDatabaseForUserByAliasOrExtension(strAlias, strExtension, False, iMatchCount, strObjectIDFound, strErrMsg) = False) Then
            oLog.Log("    " & strErrMsg, True, True, False, False, False, False)
            Exit Function
        End If

        strSearchString = "SELECT Alias, FirstName, LastName, DisplayName, DTMFAccessID, ObjectID, LocationObjectId,emailaddress FROM vw_Subscriber WHERE Objectid='" & strObjectIDFound & "'"

        If (oConnection.oDBFunctions.bFillDataReader(strSearchString, oDataReader) = False) Then
            ' error so exit
            If (Debugger.IsAttached) Then Debugger.Break()
            oLog.Log("(error) Error querying database for user based on ObjectID returned from search in AddSubscriberByAliasOrExtension on Page2_SelectUsers:" & strObjectIDFound, True, True, False, False, True, False)
            Exit Function
        End If

        'Check for no result.  Should never happen!
        If Not oDataReader.HasRows Then
            'no results
            If (Debugger.IsAttached) Then Debugger.Break()
            oLog.Log("(error) Unable to find user based on ObjectID returned from search in AddSubscriberByAliasOrExtension on Page2_SelectUsers:" & strObjectIDFound, True, True, False, False, True, False)
            'still need to blow out odbDataReader
            Try
                oDataReader.Close()
            Catch
            End Try
            Exit Function
        End If

        'even though there are no multiples, .net will not let you reference oDBreader until presented with a result set .
        'No EOF property.  We are now good to go.
        oDataReader.Read()
        AddUserToGrid(oDataReader("Alias").ToString, oDataReader("DTMFAccessID").ToString, oDataReader("FirstName").ToString, oDataReader("LastName").ToString, oDataReader("DisplayName").ToString, oDataReader("ObjectID").ToString, oDataReader("LocationObjectID").ToString, oDataReader("EmailAddress").ToString)
        AddSubscriberByAliasOrExtension = True

        Try
            oDataReader.Close()
        Catch
        End Try

    End Function

    ''' <summary>
    ''' Adds one row to DataSourceCSV unless its ObjectID was already added during this import. The
    ''' ID is recorded before the row is built, so a row that fails to add still blocks later
    ''' duplicates. The keys used here must match the columns defined on DataSourceCSV.
    ''' </summary>
    Private Sub AddUserToGrid(strAlias As String, strExtension As String, strFirstName As String, strLastName As String, strDisplayName As String, strObjectID As String, strLocationObjectID As String, strEmailAddress As String)

        If (Me.objectIDList.Contains(strObjectID)) Then
            oLog.Log("Duplicate subscriber encountered in import file, Alias=" & strAlias & ", Display Name=" & strDisplayName & ", OBjectID=" & strObjectID & vbCrLf & "Skipping row", True, True, False, False, False, False)
            Exit Sub
        Else
            Me.objectIDList.Add(strObjectID)
        End If

        Try
            Dim dataRow As Infragistics.Win.UltraWinDataSource.UltraDataRow

            dataRow = Me.DataSourceCSV.Rows.Add
            dataRow.Item("alias") = strAlias
            dataRow.Item("dtmfaccessid") = strExtension
            dataRow.Item("firstname") = strFirstName
            dataRow.Item("lastname") = strLastName
            dataRow.Item("displayname") = strDisplayName
            dataRow.Item("objectid") = strObjectID
            dataRow.Item("locationobjectid") = strLocationObjectID
            dataRow.Item("emailaddress") = strEmailAddress
        Catch ex As Exception
            oLog.Log("(error) adding user to grid, Alias=" & strAlias & ", Display Name=" & strDisplayName & ", OBjectID=" & strObjectID & vbCrLf & "error=" & ex.Message, True, True, False, False, True, False)
            If (Debugger.IsAttached) Then Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the count label a fixed distance above the bottom edge at every size. For example, a
    ''' form height of 600 and a label height of 13 give a Top of 534.
    ''' </summary>
    Private Sub Page2_SelectUsersForRandomPIN_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.lblUsersInGrid.Top = Me.Size.Height - Me.lblUsersInGrid.Size.Height - 53
        Me.lblUsersInGrid.Left = 11
        Me.lblUsersInGrid.BringToFront()

    End Sub

End Class
