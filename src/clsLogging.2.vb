' Sends log lines to up to four places: a timestamped text file in a logs folder beside the
' executable, an optional RichTextBox, the Windows Application event log, and message boxes. Log
' is the hub; ProcessError, the LogAsCsv overloads and internal failures all route through it.
' StartLogging must run before anything reaches disk, because it names the file and opens the
' shared writer that Log and FlushLogging use. StopLogging closes the writer and event log and
' then prunes old files using the age limit given to the constructor. Error and warning counts are
' raised inside Log whenever a line contains "(error)" or "(warning)".
Imports System.IO
Imports System.Reflection
Imports Infragistics.Win.UltraWinGrid

Public Class ClsLogging
	''' <summary>
	''' With these two values, a box over 20000 characters loses its first 10000, so it swings
	''' between about 10000 and 20000 characters.
	''' </summary>
	Const MaxCharsInRte As Integer = 20000
	Const CharsToRemoveWhenMaxReached As Integer = 10000

	Dim _debugMode As Boolean 'Set this value to get extra debugging statements logged to the log file.
	Dim _currentLogFileName As String
	Dim _errorCount As Long
	Dim _warningCount As Long
	Dim ReadOnly _logAgingDays As Integer 'Threshhold to delete log files based on age
	Dim _applicationName As String
	''' <summary>
	''' Raw file stream. All writes go through the TextWriter.Synchronized wrapper in
	''' _logFileWriter, so threads can log at once.
	''' </summary>
	Dim _logFileWriterUnsafe As StreamWriter = Nothing
	Dim _logFileWriter As TextWriter
	Dim _hndlRichTextControl As RichTextBox = Nothing
	''' <summary>
	''' Gates only Log's popup. The MsgBox calls in CanCreateLogFile, StartLogging and
	''' GenerateLogFileName ignore it.
	''' </summary>
	Dim ReadOnly _noPopups As Boolean = False
	''' <summary>
	''' Lets LogToRteControl re-invoke itself on the control's UI thread.
	''' </summary>
	Public Delegate Sub LogToRteControl_Delegate(ByVal strLogString As String, ByVal iColor As Color)
	''' <summary>
	''' Shared by all instances: the first constructor asked to use the event log creates it, and
	''' later instances reuse it.
	''' </summary>
	Public Shared EventLog As EventLog = Nothing


	Public Sub New(Optional setDebugMode As Boolean = False, Optional maxLogFileAgeDays As Integer = 30, Optional hndleToRichTextControl As RichTextBox = Nothing,
								Optional suppressPopups As Boolean = False, Optional bUseEventLog As Boolean = False)
		' Any failure, such as event source creation, breaks into an attached debugger, then
		' Resume Next carries on at the next statement, so construction does not throw.
		On Error GoTo ErrorHandler

		_errorCount = 0
		_warningCount = 0
		_debugMode = setDebugMode
		_logAgingDays = maxLogFileAgeDays
		_noPopups = suppressPopups

		If Not hndleToRichTextControl Is Nothing Then
			_hndlRichTextControl = hndleToRichTextControl
		End If

		_applicationName = Path.GetFileName(Process.GetCurrentProcess.MainModule.FileName)
		' Strips the extension: "MyApp.exe" gives x=5 and "MyApp". A name whose only dot is at
		' index 0 is kept whole.
		Dim x As Integer = _applicationName.LastIndexOf(".")
		If x > 0 Then
			_applicationName = _applicationName.Substring(0, x)
		End If


		If bUseEventLog = False Then Exit Sub

		'We'll log unhhandled exceptions to the application event log
		Dim strLogName As String = "Application"

		' The source is registered under the application name only if it is not already present,
		' then the log handle is opened once.
		If EventLog Is Nothing Then
			If Not EventLog.SourceExists(_applicationName) Then
				EventLog.CreateEventSource(_applicationName, strLogName)
			End If

			EventLog = New EventLog(strLogName)
			EventLog.Source = _applicationName
		End If

		Exit Sub

ErrorHandler:
		If Debugger.IsAttached Then Debugger.Break()
		Resume Next
	End Sub

	ReadOnly Property ApplicationName() As String
		Get
			Return _applicationName
		End Get
	End Property

	ReadOnly Property ErrorCount() As Long
		Get
			Return _errorCount
		End Get
	End Property

	ReadOnly Property WarningCount() As Long
		Get
			Return _warningCount
		End Get
	End Property

	ReadOnly Property CurrentLogFileName() As String
		Get
			Return _currentLogFileName
		End Get
	End Property

	Property DebugMode() As Boolean
		Get
			Return _debugMode
		End Get
		Set(value As Boolean)
			_debugMode = value
		End Set
	End Property

	Sub AttachRichTextEditControl(ByRef handleRteControl As RichTextBox)
		_hndlRichTextControl = handleRteControl
	End Sub

	Sub ProcessError(strError As String, strFunctionName As String, strModule As String, Optional bShowDialog As Boolean = False, Optional bWriteToEventLog As Boolean = False)
		' The "(error)" tag makes Log count the line and colour it red, because bSkipErrorCount is
		' passed False.
		Dim strMsg As String = "(error) encountered in {" & strFunctionName & "} on {" & strModule & "}: " & strError
		Log(strMsg, True, True, False, False, bShowDialog, bWriteToEventLog)

		If Debugger.IsAttached Then
			Debugger.Break()
		End If
	End Sub

	Function CanCreateLogFile() As Boolean
		' Probes write access by creating, closing and deleting "temptest.txt". Any failure shows
		' a message box and returns False.
		If Not My.Computer.FileSystem.DirectoryExists(AppDomain.CurrentDomain.BaseDirectory & "\logs") Then
			Try
				My.Computer.FileSystem.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "\logs")
			Catch ex As Exception
				MsgBox("Unable to create logs directory in CanCreateLogFile on clsLogging:" & ex.Message)
				Return False
			End Try
		End If

		Const _testFileName As String = "temptest.txt"
		Dim strFilePath As String = AppDomain.CurrentDomain.BaseDirectory & "\logs\" & _testFileName

		If My.Computer.FileSystem.FileExists(strFilePath) Then
			Try
				My.Computer.FileSystem.DeleteFile(strFilePath)
			Catch ex As Exception
				MsgBox("Error deleting test file in CanCreateLogFile on clsLogging:" & ex.Message)
				Return False
			End Try

		End If

		Dim TempLogFileWriter As StreamWriter
		Try
			TempLogFileWriter = My.Computer.FileSystem.OpenTextFileWriter(strFilePath, False)
		Catch ex As Exception
			MsgBox("Error creating test file in CanCreateLogFile in clsLogging:" & ex.Message)
			Return False
		End Try

		Try
			TempLogFileWriter.Close()
		Catch

		End Try

		Try
			My.Computer.FileSystem.DeleteFile(strFilePath)
		Catch ex As Exception
			MsgBox("Error deleting test file in CanCreateLogFile in clsLogging:" & ex.Message)
			Return False
		End Try

		Return True
	End Function

	''' <summary>
	''' Resets both counters, so ErrorCount and WarningCount cover only the current file. An
	''' existing file with the same generated name is overwritten (append False).
	''' </summary>
	Sub StartLogging(Optional strBaseLogName As String = "Log")
		_errorCount = 0
		_warningCount = 0

		Try
			' Called for its side effect of setting _currentLogFileName, which the next line
			' opens.
			' A file still open from an earlier start is closed first.
			If _logFileWriter IsNot Nothing Then _logFileWriter.Close()
			Dim strJunk As String = GenerateLogFileName(strBaseLogName)
			' If GenerateLogFileName failed and returned "", _currentLogFileName keeps its earlier
			' value or Nothing; the open then fails and the Catch shows a message.
			_logFileWriterUnsafe = My.Computer.FileSystem.OpenTextFileWriter(_currentLogFileName, False)
			_logFileWriter = TextWriter.Synchronized(_logFileWriterUnsafe)

		Catch ex As Exception
			MsgBox("Error opening log file:" + ex.Message + " in OpenLogFile of Logger.StopLoggingvb")
		End Try
	End Sub

	Sub StopLogging()
		'Cleans up and closes the log files

		On Error Resume Next
		_logFileWriter.Close()

		EventLog.Close()
		EventLog.Dispose()

		CleanupLogFileFolder()
	End Sub

	Private Function GenerateLogFileName(strBaseName As String) As String
		' The timestamp is down to the second, so two StartLogging calls in the same second with
		' the same base name produce the same file name.
		Dim strTimestamp As String = Format(Now(), "yyMMdd_HH_mm_ss")
		' Overwrites the name set by the constructor. EndsWith is case-sensitive, so only an
		' upper-case ".EXE" is removed and "app.exe" stays whole.
		_applicationName = Path.GetFileName(Application.ExecutablePath)
		If _applicationName.EndsWith(".EXE") Then
			_applicationName = _applicationName.Substring(0, _applicationName.Length - 4)
		End If

		' The file name is app, ODBC server name, base name and timestamp, joined by underscores,
		' with ".TXT" added.
		Dim strFileName As String = _applicationName & "_" & CurrentConnectionServer.OdbcServerName & "_" & strBaseName & "_" &
																strTimestamp & ".TXT"

		If Not My.Computer.FileSystem.DirectoryExists(AppDomain.CurrentDomain.BaseDirectory & "\logs") Then
			Try
				My.Computer.FileSystem.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "\logs")
			Catch ex As Exception
				If Debugger.IsAttached Then Debugger.Break()
				MsgBox("Failed to creat logs directory in GenerateLogFileName on clsLogging:" & ex.Message)
				Return ""
			End Try
		End If

		_currentLogFileName = AppDomain.CurrentDomain.BaseDirectory & "\logs\" & strFileName
		Return _currentLogFileName
	End Function

	Private Sub CleanupLogFileFolder()
		' Deletes old log files
		If Not My.Computer.FileSystem.DirectoryExists(AppDomain.CurrentDomain.BaseDirectory & "\logs") Then Exit Sub

		Dim objLogsFolder = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory & "\logs")
		For Each f As IO.FileInfo In objLogsFolder.GetFiles()
			' DateDiff "d" counts midnights crossed. With the default 30, a file written 31
			' midnights ago is deleted and one at exactly 30 is kept. Every file in the folder is
			' checked, not only log files.
			Dim nAge As Long = DateDiff("d", f.LastWriteTime, Now())
			If nAge > _logAgingDays Then
				Try
					f.Delete()
				Catch ex As Exception
					Logger.Log("(error) in CleanupLogFileFolder on clsLogging:" + ex.Message)
				End Try
			End If
		Next
	End Sub

	Private Sub LogToRteControl(ByVal strLogString As String, ByVal iColor As Color)

		If _hndlRichTextControl Is Nothing OrElse _hndlRichTextControl.IsDisposed Then Exit Sub

		' Invoke is synchronous, so a background caller waits until the UI thread has appended and
		' coloured the text.
		If _hndlRichTextControl.InvokeRequired() Then
			_hndlRichTextControl.Invoke(New LogToRteControl_Delegate(AddressOf LogToRteControl), New Object() {strLogString, iColor})
		Else
			On Error GoTo ErrorHandler

			If (Len(_hndlRichTextControl.Text) > MaxCharsInRte) Then
				' Once the box holds more than 20000 characters, the first 10000 characters are
				' deleted so the oldest text goes and the box stays bounded.
				_hndlRichTextControl.Select(0, CharsToRemoveWhenMaxReached)
				_hndlRichTextControl.SelectedText = ""
			End If

			' The old length marks where the new line starts. Colouring then selects exactly the
			' appended text, leaving out the trailing CRLF.
			Dim nStartLoc As Integer = Len(_hndlRichTextControl.Text)
			_hndlRichTextControl.AppendText(strLogString & vbCrLf)

			_hndlRichTextControl.SelectionStart = nStartLoc
			_hndlRichTextControl.SelectionLength = Len(strLogString)
			_hndlRichTextControl.SelectionColor = iColor

			_hndlRichTextControl.ScrollToCaret()

			Exit Sub

ErrorHandler:
			If Debugger.IsAttached Then Debugger.Break()
			' bOutputToForm is False here so the error report does not re-enter this method.
			Me.Log("(error) in LogToRTEControl on clsLogging:" & Err.Description & ", # " & Err.Number.ToString(), True, False)
			Resume Next
		End If
	End Sub

	Sub Log(strLogString As String, Optional bIncludeTimestamp As Boolean = True, Optional bOutputToForm As Boolean = True, Optional bSkipErrorCount As Boolean = False,
					Optional bIsDebugOutput As Boolean = False, Optional bDisplayInPopup As Boolean = False, Optional bWriteToEventLog As Boolean = False)

		'skip if it's a debug item and we aren't in debug mode
		If bIsDebugOutput And _debugMode = False Then Exit Sub

		If bDisplayInPopup And _noPopups = False Then
			MsgBox(strLogString)
		End If

		'We'll log any errors to the eventlog.  We do this
		'here since we explicity call this function when we know
		'an unhandled error occurred. 
		Dim bColor As Color = Color.Black
		' When counting is skipped the colour stays black, so such lines go to the event log as
		' Information. If a line holds both tags, warning (magenta) wins over error, and debug
		' green wins over both.
		If Not bSkipErrorCount Then
			'Bump the count and color it
			If strLogString.Contains("(error)") Then
				Threading.Interlocked.Increment(_errorCount)
				bColor = Color.Red
			End If
			If strLogString.Contains("(warning)") Then
				Threading.Interlocked.Increment(_warningCount)
				bColor = Color.Magenta
			End If
			If bIsDebugOutput Then
				bColor = Color.Green
			End If
		End If

		'Write to Event Viewer
		Dim iEventType As EventLogEntryType
		If bWriteToEventLog And Not EventLog Is Nothing Then
			' The entry type is taken from the colour chosen above. The event log gets the text
			' before the timestamp is added.
			If (bColor = Color.Red) Then
				iEventType = EventLogEntryType.Error
			ElseIf (bColor = Color.Magenta) Then
				iEventType = EventLogEntryType.Warning
			Else
				iEventType = EventLogEntryType.Information
			End If

			Try
				EventLog.WriteEntry(strLogString, iEventType)
			Catch ex As Exception
				If Debugger.IsAttached Then Debugger.Break()
				Logger.Log("(error) writing to event log in clsLogging: " & ex.Message, True, False)
			End Try
		End If

		'Show timestamps at the beggining of lines
		If bIncludeTimestamp Then
			strLogString = Format(Now(), "") & ": " & strLogString
		End If

		'Log to RichTextBox
		If bOutputToForm Then
			If Not (_hndlRichTextControl Is Nothing OrElse _hndlRichTextControl.IsDisposed) Then
				LogToRteControl(strLogString, bColor)
			End If
		End If

		'skip if we aren't logging this to a file on disk
		If _logFileWriter Is Nothing Then Exit Sub

		'Log to the Log file
		Try
			_logFileWriter.WriteLine(strLogString)
		Catch ex As Exception
			If Debugger.IsAttached Then Debugger.Break()
			' The failure report asks for a popup and an event log entry, because this call also
			' tries the file and may fail again.
			Logger.Log("(error) writing line to log file in clsLoigging.  File name=" & _currentLogFileName & ", error=" & ex.Message,
								 True, False, False, False, True, True)
		End Try
	End Sub

	Sub LogAsCsv(ByVal ParamArray strParts As String())
		'For writing to CSV files

		Dim bValue As String
		Dim sbResult As New System.Text.StringBuilder("")


		If strParts Is Nothing Then
			If Debugger.IsAttached Then Debugger.Break()
			Exit Sub
		End If

		' Only values that contain a comma are quoted, with inner quotes doubled, e.g. a,b"c
		' becomes "a,b""c".
		For Each bValue In strParts
			If bValue.Contains(",") Then
				sbResult.Append("""" & bValue.Replace("""", """""") & """,")
			Else
				sbResult.Append(bValue & ",")
			End If
		Next

		'Remove the last comma
		If sbResult.Length = 0 Then
			'No parts -- don't be adding ",",",",",",",",","
			If Debugger.IsAttached Then Debugger.Break()
			Exit Sub
		End If
		' Drops the trailing comma. Logging without timestamp or form output means the line
		' reaches only the file.
		sbResult.Remove(sbResult.Length - 1, 1)
		Log(sbResult.ToString(), False, False)
	End Sub

	Sub LogAsCsv(ByVal strOriginalLineParts As String(), ByVal strErrorReason As String)
		'For writing to CSV files

		Dim bValue As String
		Dim sbResult As New System.Text.StringBuilder("")


		If strOriginalLineParts Is Nothing Then
			If Debugger.IsAttached Then Debugger.Break()
			Exit Sub
		End If

		For Each bValue In strOriginalLineParts
			If bValue.Contains(",") Then
				sbResult.Append("""" & bValue.Replace("""", """""") & """,")
			Else
				sbResult.Append(bValue & ",")
			End If
		Next

		' An empty array yields nothing, and the reason is not logged alone.
		If sbResult.Length = 0 Then
			'No parts -- don't be adding ",",",",",",",",","
			If Debugger.IsAttached Then Debugger.Break()
			Exit Sub
		End If
		' The trailing comma from the loop stays, so the reason becomes the last CSV field.
		If strErrorReason.Contains(",") Then
			sbResult.Append("""" & strErrorReason & """")
		Else
			sbResult.Append(strErrorReason)
		End If

		Log(sbResult.ToString(), False, False)
	End Sub

	Sub FlushLogging()
		'force the log to flush any buffered data to disk
		'LogFileWriter is wrapped with Synchronized(), so it's thread safe
		Try
			' If StartLogging never opened a writer, the exception is caught and reported through
			' Logger.ProcessError.
			_logFileWriter.Flush()
		Catch ex As Exception
			Logger.ProcessError(Err.Description, MethodBase.GetCurrentMethod.Name, MethodBase.GetCurrentMethod.DeclaringType.Name)
		End Try
	End Sub
End Class
