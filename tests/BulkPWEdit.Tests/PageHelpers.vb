Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' What the wizard page tests share: CSV files to import, reading and double-clicking the
''' grids, running a page's private code, and reading the stored credentials of a user.
''' </summary>
Friend Module PageHelpers

    ''' <summary>Writes the lines to a new CSV file in the temporary folder and returns its path.</summary>
    Public Function WriteCsv(ByVal ParamArray strLines() As String) As String
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "bulkpw_" & Guid.NewGuid().ToString("N") & ".csv")
        IO.File.WriteAllLines(strPath, strLines)
        Return strPath
    End Function

    ''' <summary>
    ''' Answers a file dialog with OK, as its own Open or Save button would (that button hangs when
    ''' clicked on the tests' UI thread). Mono's file dialog turns any other close into Cancel unless
    ''' this flag of its is set, and keeps its last DialogResult, so that is cleared first.
    ''' </summary>
    Public Function AcceptFileDialog(ByVal oDialog As FileDialog) As Action(Of Form)
        Return Sub(oForm)
                   GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oDialog, True)
                   oForm.DialogResult = DialogResult.None
                   oForm.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>The values of one column of the grid, row by row in the grid's order.</summary>
    Public Function GridValues(ByVal oGrid As UltraGrid, ByVal strKey As String) As List(Of String)
        Dim lstValues As New List(Of String)
        For iRow As Integer = 0 To oGrid.Rows.Count - 1
            lstValues.Add(Convert.ToString(oGrid.Rows(iRow).Cells(strKey).Value))
        Next
        Return lstValues
    End Function

    ''' <summary>The aliases in the grid, sorted, joined with commas.</summary>
    Public Function GridAliases(ByVal oGrid As UltraGrid) As String
        Return String.Join(",", GridValues(oGrid, "Alias").OrderBy(Function(s) s))
    End Function

    ''' <summary>Clicks the first shown cell of the row in the grid's table, making it the active row.</summary>
    Public Function SelectRow(ByVal oGrid As UltraGrid, ByVal iRow As Integer) As DataGridView
        Dim oView As DataGridView = oGrid.Controls.OfType(Of DataGridView)().Single()
        oView.CurrentCell = oView.Rows(iRow).Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
        Return oView
    End Function

    ''' <summary>Double-clicks the first shown cell of the row, as a user would.</summary>
    Public Sub DoubleClickRow(ByVal oGrid As UltraGrid, ByVal iRow As Integer)
        Dim oView As DataGridView = SelectRow(oGrid, iRow)
        CallPrivate(oView, "OnCellDoubleClick", New DataGridViewCellEventArgs(oView.CurrentCell.ColumnIndex, iRow))
    End Sub

    ''' <summary>Runs a method of the object that the test cannot reach by a click.</summary>
    Public Function CallPrivate(ByVal oObject As Object, ByVal strMethod As String, ByVal ParamArray oArgs() As Object) As Object
        Dim oMethod As MethodInfo = oObject.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Return oMethod.Invoke(oObject, oArgs)
    End Function

    ''' <summary>
    ''' Raises the form's Activated event, as a window manager's focus would. Under Xvfb without a
    ''' window manager Mono never activates a window, and pages refresh themselves on activation.
    ''' </summary>
    Public Sub RaiseActivated(ByVal oForm As Form)
        CallPrivate(oForm, "OnActivated", EventArgs.Empty)
    End Sub

    ''' <summary>A column of the user's credential of that type (3 web password, 4 PIN).</summary>
    Public Function CredentialField(ByVal strAlias As String, ByVal iType As Integer, ByVal strColumn As String) As String
        Using oCommand As New Odbc.OdbcCommand("SELECT c." & strColumn & " FROM vw_Credential c INNER JOIN vw_GlobalUser u ON u.ObjectID = c.UserObjectID WHERE u.Alias = ? AND c.CredentialType = ?", oConnection.OdbcConnection)
            oCommand.Parameters.AddWithValue("alias", strAlias)
            oCommand.Parameters.AddWithValue("type", iType)
            Return Convert.ToString(oCommand.ExecuteScalar())
        End Using
    End Function

    ''' <summary>True when the user's stored credential is the salted hash of strValue.</summary>
    Public Function CredentialIs(ByVal strAlias As String, ByVal iType As Integer, ByVal strValue As String) As Boolean
        Dim strStored As String = CredentialField(strAlias, iType, "Credentials")
        Dim strSalt As String = strStored.Split(":"c)(0)
        Using oSha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            Dim bHash() As Byte = oSha.ComputeHash(Text.Encoding.UTF8.GetBytes(strSalt & strValue))
            Return strStored = strSalt & ":" & BitConverter.ToString(bHash).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>The newest file in the program's logs folder whose name holds strPart.</summary>
    Public Function NewestLog(ByVal strPart As String) As String
        Return IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs"), "*" & strPart & "*").
            OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
    End Function

End Module
