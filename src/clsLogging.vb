''' <summary>
''' Collects log messages and sends each one to as many as four places: a message box, the Windows
''' Application event log, an attached RichTextBox, and a timestamped text file in a logs folder
''' under the application base directory. The constructor fixes the options and may register the
''' event source. StartLogging then opens a synchronized writer that Log appends to, and StopLogging
''' closes the file and the event log and deletes aged files. Log sorts each line by the markers
''' "(error)" and "(warning)" to update the counters and to pick a color and an event entry type,
''' and ProcessError and both LogAsCSV overloads build a line and pass it to Log. Several failures
''' inside logging are sent back through oLog.Log or a message box instead of being thrown.
''' </summary>
Public Class clsLogging

    ''' <summary>
    ''' Once the control holds more than 20000 characters, the first 10000 are cut before the next
    ''' append, so the box stays between about 10000 and 20000 characters.
    ''' </summary>
    Private Const iMaxCharsInRTE As Integer = 20000
    Private Const iCharsToRemoveWhenMaxReached As Integer = 10000
    Private bDebugMode As Boolean
    Private strCurrentLogFileName As String
    ''' <summary>
    ''' The error and warning counters are raised with Interlocked in Log so that concurrent callers
    ''' don't lose increments, and both the constructor and StartLogging reset them to zero.
    ''' </summary>
    Private lErrorCount As Long
    Private lWarningCount As Long
    ''' <summary>
    ''' CleanupLogFileFolder deletes files in the logs folder whose last-write time is older than
    ''' this many days.
    ''' </summary>
    Private iLogAgingDays As Integer
    Private strApplicationName As String
    ''' <summary>
    ''' StartLogging opens this raw writer, but every write, flush and close goes through the
    ''' synchronized wrapper below.
    ''' </summary>
    Private LogFileWriter_unsafe As System.IO.StreamWriter = Nothing
    ''' <summary>
    ''' This stays Nothing until StartLogging succeeds and again after StopLogging, and Log skips
    ''' file output while it is Nothing.
    ''' </summary>
    Private LogFileWriter As System.IO.TextWriter
    ''' <summary>
    ''' Nothing means no on-screen output, and LogToRTEControl checks for Nothing and for disposal
    ''' before each write.
    ''' </summary>
    Private hndlRichTextControl As RichTextBox = Nothing
    Private bNoPopups As Boolean = False
    ''' <summary>
    ''' The field is shared, so the first instance built with bUseEventLog creates it and later
    ''' instances reuse it unchanged.
    ''' </summary>
    Public Shared objEventLog As System.Diagnostics.EventLog = Nothing

    ''' <summary>
    ''' The error handler breaks into an attached debugger and resumes at the next statement, so a
    ''' failing step, such as an event-source check, doesn't stop construction.
    ''' </summary>
    Public Sub New(Optional ByVal bSetDebugMode As Boolean = False, Optional ByVal iMaxLogFileAgeDays As Integer = 30, Optional ByVal hndleToRichTextControl As RichTextBox = Nothing, Optional ByVal bSuppressPopups As Boolean = False, Optional ByVal bUseEventLog As Boolean = False)
        Dim strLogName As String = ""
        On Error GoTo ErrorHandler
        lErrorCount = 0
        lWarningCount = 0
        bDebugMode = bSetDebugMode
        iLogAgingDays = iMaxLogFileAgeDays
        bNoPopups = bSuppressPopups
        If Not hndleToRichTextControl Is Nothing Then
            hndlRichTextControl = hndleToRichTextControl
        End If

        strApplicationName = IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess.MainModule.FileName)
        ' Only the last extension is removed, so "Loader.exe" gives "Loader". The > 0 test keeps
        ' names with no dot (-1) or a leading dot (0) whole.
        Dim iExtensionIndex As Integer = strApplicationName.LastIndexOf(".")
        If iExtensionIndex > 0 Then
            strApplicationName = strApplicationName.Substring(0, iExtensionIndex)
        End If
        ' Without the event log request, construction ends here and objEventLog keeps whatever
        ' value another instance gave it.
        If bUseEventLog = False Then Exit Sub

        strLogName = "Application"
        If objEventLog Is Nothing Then
            ' Does the application source exist?
            If EventLog.SourceExists(strApplicationName) = False Then
                ' Registering a source on the Application log usually needs administrative rights,
                ' and if it fails the handler resumes past it.
                System.Diagnostics.EventLog.CreateEventSource(strApplicationName, strLogName)
            End If
            objEventLog = New EventLog(strLogName)
            objEventLog.Source = strApplicationName
        End If
        Exit Sub

ErrorHandler:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        Resume Next
    End Sub

    Public ReadOnly Property ApplicationName() As String
        Get
            Return strApplicationName
        End Get
    End Property

    Public ReadOnly Property ErrorCount() As Long
        Get
            Return lErrorCount
        End Get
    End Property

    Public ReadOnly Property WarningCount() As Long
        Get
            Return lWarningCount
        End Get
    End Property

    Public ReadOnly Property CurrentLogFileName() As String
        Get
            Return strCurrentLogFileName
        End Get
    End Property

    Public Property DebugMode() As Boolean
        Get
            Return bDebugMode
        End Get
        Set(ByVal bNewDebugMode As Boolean)
            bDebugMode = bNewDebugMode
        End Set
    End Property

    ''' <summary>
    ''' Replaces any control given to the constructor, and passing Nothing turns screen output off.
    ''' </summary>
    Public Sub AttachRichTextEditControl(ByRef handleRTEControl As RichTextBox)
        hndlRichTextControl = handleRTEControl
    End Sub

    ''' <summary>
    ''' The message starts with "(error)" so that Log counts it and colors it red, and
    ''' bSkipErrorCount is passed as False so the count happens.
    ''' </summary>
    Public Sub ProcessError(ByVal strError As String, ByVal strFunctionName As String, ByVal strModule As String, Optional ByVal bShowDialog As Boolean = False, Optional ByVal bWriteToEventLog As Boolean = False)
        Dim strTemp As String = ""

        strTemp = "(error) encountered in {" & strFunctionName & "} on {" & strModule & "}: " & strError
        Log(strTemp, True, True, False, False, bShowDialog, bWriteToEventLog)
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
    End Sub

    ''' <summary>
    ''' Checks that the logs folder can be written by creating and then deleting temptest.txt. Each
    ''' failing step shows a message box and returns False, and the real log file is not touched.
    ''' </summary>
    Public Function CanCreateLogFile() As Boolean
        Dim strTest As String = ""
        Dim txtWriter As System.IO.StreamWriter = Nothing

        'Creates a new text file if one with the same name did not exist.

        If My.Computer.FileSystem.DirectoryExists(System.AppDomain.CurrentDomain.BaseDirectory + "\logs") = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory + "\logs")
            Catch ex As Exception
                MsgBox("Unable to create logs directory in CanCreateLogFile on clsLogging:" & ex.Message)
                Return False
            End Try
        End If

        strTest = System.AppDomain.CurrentDomain.BaseDirectory + "\logs\" + "temptest.txt"
        ' A test file left from an earlier run is removed first, so the open below starts a new
        ' file.
        If My.Computer.FileSystem.FileExists(strTest) Then
            Try
                My.Computer.FileSystem.DeleteFile(strTest)
            Catch ex As Exception
                MsgBox("Error deleting test file in CanCreateLogFile on clsLogging:" & ex.Message)
                Return False
            End Try
        End If

        Try
            txtWriter = My.Computer.FileSystem.OpenTextFileWriter(strTest, False)
        Catch ex As Exception
            MsgBox("Error creating test file in CanCreateLogFile in clsLogging:" & ex.Message)
            Return False
        End Try

        'Close the test file.
        Try
            ' A failure to close is ignored, because the delete that follows already shows whether
            ' the file can be released.
            txtWriter.Close()
        Catch ex As Exception
            ''do nothing
        End Try

        Try
            My.Computer.FileSystem.DeleteFile(strTest)
        Catch ex As Exception
            MsgBox("Error deleting test file in CanCreateLogFile in clsLogging:" & ex.Message)
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Closes any earlier writer, builds a new timestamped name and opens that file, overwriting
    ''' it. Any exception is shown in a message box instead of being raised.
    ''' </summary>
    Public Sub StartLogging(Optional ByVal strBaseLogName As String = "Log")

        lErrorCount = 0
        lWarningCount = 0

        Try
            ' A file still open from an earlier start is closed first.
            If Not LogFileWriter Is Nothing Then LogFileWriter.Close()
            ' The return value is ignored, and the path opened next comes from
            ' strCurrentLogFileName, which this call sets.
            strGenerateLogFileName(strBaseLogName)

            LogFileWriter_unsafe = My.Computer.FileSystem.OpenTextFileWriter(strCurrentLogFileName, False)
            ' The synchronized wrapper serializes WriteLine calls from several threads, matching
            ' the Interlocked counters in Log.
            LogFileWriter = System.IO.TextWriter.Synchronized(LogFileWriter_unsafe)
        Catch ex As Exception
            MsgBox("Error opening log file:" + ex.Message + " in OpenLogFile of oLog.StopLoggingvb")
        End Try
    End Sub
    ''' <summary>
    ''' Resume Next lets each step run even when an earlier one fails, for example when logging
    ''' never started or no event log was opened, so cleanup still happens.
    ''' </summary>
    Public Sub StopLogging()

        'Writing is complete; close the file.
        On Error Resume Next
        LogFileWriter.Close()
        LogFileWriter = Nothing
        ' objEventLog is shared, so closing it here affects every instance.
        objEventLog.Close()
        objEventLog.Dispose()

        CleanupLogFileFolder()

    End Sub

    ''' <summary>
    ''' Builds names of the form App_Server_Base_yyMMdd_HH_mm_ss.TXT. Two starts in the same second
    ''' with the same base name get the same name, and the second open overwrites the first file.
    ''' </summary>
    Private Function strGenerateLogFileName(ByVal strBaseName As String) As String
        Dim strFilePart As String = ""
        Dim strTemp As String = ""

        strTemp = Format(Now, "yyMMdd_HH_mm_ss")
        ' Replaces the constructor's application name with one taken from the executable path, and
        ' only an ".EXE" suffix, in any case, is removed.
        strApplicationName = IO.Path.GetFileName(Windows.Forms.Application.ExecutablePath)
        If strApplicationName.EndsWith(".EXE", StringComparison.OrdinalIgnoreCase) Then
            strApplicationName = strApplicationName.Substring(0, strApplicationName.Length - 4)
        End If
        strFilePart = strApplicationName & "_" & oConnection.ODBCServerName & "_" & strBaseName & "_" & strTemp & ".TXT"
        If My.Computer.FileSystem.DirectoryExists(System.AppDomain.CurrentDomain.BaseDirectory + "\logs") = False Then
            Try
                My.Computer.FileSystem.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory + "\logs")
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                MsgBox("Failed to creat logs directory in strGenerateLogFileName on clsLogging:" & ex.Message)
                Return ""
            End Try
        End If

        strCurrentLogFileName = System.AppDomain.CurrentDomain.BaseDirectory + "\logs\" + strFilePart
        Return strCurrentLogFileName

    End Function

    Private Sub CleanupLogFileFolder()
        If My.Computer.FileSystem.DirectoryExists(System.AppDomain.CurrentDomain.BaseDirectory + "\logs") Then
            Dim dir As New System.IO.DirectoryInfo(System.AppDomain.CurrentDomain.BaseDirectory + "\logs")
            Dim fi As System.IO.FileInfo

            For Each fi In dir.GetFiles
                ' DateDiff with "d" counts the calendar-day boundaries crossed. With 30 days, a
                ' file 31 boundaries old is deleted and one at exactly 30 is kept. Every file in
                ' the folder is checked, not only log files.
                If DateDiff("d", fi.LastWriteTime, Now) > iLogAgingDays Then
                    Try
                        fi.Delete()
                    Catch ex As Exception
                        oLog.Log("(error) in CleanupLogFileFolder on clsLogging:" & ex.Message)
                    End Try
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The delegate lets LogToRTEControl call itself again on the control's UI thread.
    ''' </summary>
    Public Delegate Sub LogToRTEControl_delegate(ByVal strLogString As String, ByVal iColor As Color)
    Private Sub LogToRTEControl(ByVal strLogString As String, ByVal iColor As Color)
        If hndlRichTextControl Is Nothing Then Exit Sub
        If hndlRichTextControl.IsDisposed Then Exit Sub

        If hndlRichTextControl.InvokeRequired Then
            ' Invoke blocks the calling thread until the UI thread has run the append.
            hndlRichTextControl.Invoke(New LogToRTEControl_delegate(AddressOf LogToRTEControl), strLogString, iColor)
            Exit Sub
        End If

        Dim iStartLen As Integer

        On Error GoTo ErrorHandler

        ' For example, at 20001 characters the first 10000 are removed, leaving 10001 before the
        ' new line is appended.
        If Len(hndlRichTextControl.Text) > iMaxCharsInRTE Then
            hndlRichTextControl.Select(0, iCharsToRemoveWhenMaxReached)
            hndlRichTextControl.SelectedText = ""
        End If

        iStartLen = Len(hndlRichTextControl.Text)
        hndlRichTextControl.AppendText(strLogString + vbCrLf)
        ' The selection covers only the new text and leaves out the trailing line break, so only
        ' that line gets the color.
        hndlRichTextControl.SelectionStart = iStartLen
        hndlRichTextControl.SelectionLength = Len(strLogString)


        hndlRichTextControl.SelectionColor = iColor
        hndlRichTextControl.ScrollToCaret()

        Exit Sub

ErrorHandler:
        If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
        ' Passing bOutputToForm as False keeps this report from coming back into this same
        ' control.
        Log("(error) in LogToRTEControl on clsLogging:" & Err.Description & ", # " & Err.Number.ToString, True, False)
        Resume Next

    End Sub
    ''' <summary>
    ''' The steps run in a fixed order: debug filter, popup, classification, event log, timestamp,
    ''' control, then file. Because of that order, event log entries carry the text without the
    ''' timestamp prefix.
    ''' </summary>
    Public Sub Log(ByVal strLogString As String, Optional ByVal bIncludeTimestamp As Boolean = True, Optional ByVal bOutputToForm As Boolean = True, Optional ByVal bSkipErrorCount As Boolean = False, Optional ByVal bIsDebugOutput As Boolean = False, Optional ByVal bDisplayInPopup As Boolean = False, Optional ByVal bWriteToEventLog As Boolean = False)

        ' Debug lines are dropped entirely unless DebugMode is on.
        If bIsDebugOutput = True And bDebugMode = False Then Exit Sub

        If bDisplayInPopup = True And bNoPopups = False Then
            MsgBox(strLogString)
        End If

        Dim iColor As Color = Color.Black
        ' When bSkipErrorCount is True, the counters stay unchanged and the color stays black,
        ' even for debug output. A line with both markers counts as both and ends up magenta, and
        ' a debug line is still counted but shown green.
        If bSkipErrorCount = False Then
            If strLogString.Contains("(error)") Then
                Threading.Interlocked.Increment(lErrorCount)
                iColor = Color.Red
            End If
            If strLogString.Contains("(warning)") Then
                Threading.Interlocked.Increment(lWarningCount)
                iColor = Color.Magenta
            End If

            If bIsDebugOutput = True Then
                iColor = Color.Green
            End If
        End If

        If bWriteToEventLog = True And Not objEventLog Is Nothing Then
            Dim iTemp As EventLogEntryType
            ' The entry type comes from the color, so a debug line that contains "(error)" is
            ' green and is written as Information.
            If iColor = Color.Red Then
                iTemp = EventLogEntryType.Error
            ElseIf iColor = Color.Magenta Then
                iTemp = EventLogEntryType.Warning
            Else
                iTemp = EventLogEntryType.Information
            End If

            Try
                objEventLog.WriteEntry(strLogString, iTemp)
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                ' The nested call leaves bWriteToEventLog False, so the failure report doesn't try
                ' the event log again.
                oLog.Log("(error) writing to event log in clsLogging: " & ex.Message, True, False)
            End Try
        End If

        If bIncludeTimestamp = True Then
            strLogString = Format(Now, "") & ": " + strLogString
        End If

        If bOutputToForm = True AndAlso hndlRichTextControl IsNot Nothing AndAlso hndlRichTextControl.IsDisposed = False Then
            LogToRTEControl(strLogString, iColor)
        End If

        If Not LogFileWriter Is Nothing Then
            Try
                LogFileWriter.WriteLine(strLogString)
            Catch ex As Exception
                If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
                ' The nested report asks for a popup and for event log output, so the write
                ' failure is seen outside the file.
                oLog.Log("(error) writing line to log file in clsLoigging.  File name=" + strCurrentLogFileName + ", error=" + ex.Message, True, False, False, False, True, True)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The line goes to Log without a timestamp or form output, so it reaches only the file, and it
    ''' is still counted if it contains a marker.
    ''' </summary>
    Public Sub LogAsCSV(ByVal ParamArray strParts() As String)
        Dim strLineOutput As String = ""
        Dim strTemp As String = ""
        'turns array into a comma delimited line. Fields containing commas are double quoted.
        If strParts Is Nothing Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If

        For Each strTemp In strParts
            ' Only fields that contain a comma are wrapped in quotes, with any quotes in them
            ' doubled. For example, the fields a and b,c give the line a,"b,c".
            If strTemp.Contains(",") Then
                strLineOutput += """" + strTemp.Replace("""", """""") + """" + ","
            Else
                strLineOutput += strTemp + ","
            End If
        Next

        ' Zero fields leave the line empty, and then nothing is logged.
        If strLineOutput.Length = 0 Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If
        ' Removes the trailing comma added after the last field.
        strLineOutput = strLineOutput.Substring(0, strLineOutput.Length - 1)

        Log(strLineOutput, False, False)

    End Sub
    ''' <summary>
    ''' The reason is added after the comma that follows the last field, so it becomes the final
    ''' column. For example, fields a and b with the reason "bad date" give a,b,bad date, and a
    ''' reason that contains a comma is wrapped in quotes.
    ''' </summary>
    Public Sub LogAsCSV(ByVal strOriginalLineParts() As String, ByVal strErrorReason As String)
        Dim strLineOutput As String = ""
        Dim strTemp As String = ""
        'turns array into a comma delimited line. Fields containing commas are double quoted.
        If strOriginalLineParts Is Nothing Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If

        For Each strTemp In strOriginalLineParts
            If strTemp.Contains(",") Then
                strLineOutput += """" & strTemp.Replace("""", """""") & """" & ","
            Else
                strLineOutput += strTemp & ","
            End If
        Next

        If strLineOutput.Length = 0 Then
            If System.Diagnostics.Debugger.IsAttached Then System.Diagnostics.Debugger.Break()
            Exit Sub
        End If

        If strErrorReason.Contains(",") Then
            strLineOutput += """" & strErrorReason & """"
        Else
            strLineOutput += strErrorReason
        End If

        Log(strLineOutput, False, False)

    End Sub

    ''' <summary>
    ''' Writes buffered text to disk, and any exception is passed to oLog.ProcessError with this
    ''' method's name and its declaring type's name.
    ''' </summary>
    Public Sub flushLogging()
        Try
            LogFileWriter.Flush()
        Catch ex As Exception
            oLog.ProcessError(Err.Description, System.Reflection.MethodInfo.GetCurrentMethod.Name, System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name)
        End Try
    End Sub

End Class
