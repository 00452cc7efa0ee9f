Module Module1
  Public oLog As New clsLogging(False, 30, Nothing, False, False)
  Public oConnection As New clsConnectionServer

  Public Sub myFinalExit(Optional bAskToExit As Boolean = False)
    If bAskToExit Then
      If MsgBox("Are you sure you want to exit?", vbYesNo, "Exit application?") <> vbYes Then Exit Sub
    End If
    ' Errors while releasing the shared objects are ignored. End then stops the process at once,
    ' so no further form events run.
    On Error Resume Next
    oLog = Nothing
    oConnection = Nothing
    End
  End Sub

  Public Sub OpenHelpFile()
    Dim sFileWithPath As String

    sFileWithPath = ""
    ' The help file is looked up beside the executable and opened with its associated program.
    sFileWithPath = My.Application.Info.DirectoryPath & "\Help\" & "BulkPWEdit.htm"
    If System.IO.File.Exists(sFileWithPath) Then
      System.Diagnostics.Process.Start(sFileWithPath)
    Else
      MsgBox("Help file not found under install directory")
    End If
  End Sub

  ' function to check for a canvel request
  ' ONLY call from main.  The call from main was to keep the code from being too messy by including  a handler for cancel and a yes/no
  Public Function bCheckForCancel() As Boolean
    bCheckForCancel = False  ' initialize return type to no cancel
    ' Lets the cancel click be processed while a long operation runs on the UI thread.
    Application.DoEvents()
    Threading.Thread.Sleep(5)
    If Page4_Execute.bCanceled Then
      ' The flag is cleared before asking, so answering No continues and another cancel request is
      ' needed.
      Page4_Execute.bCanceled = False
      If (MsgBox("Are you sure you want to stop the report generation operation?  Press Yes to cancel the operation, no to continue.", vbYesNo, "Cancel Report?")) = vbYes Then
        bCheckForCancel = True
      End If
    End If
  End Function

  ' Routine creates or EMPTIES a temporary folder 
  ' Input  strFolderPath - path to the folder to create
  '        bClearFolder  - True means empty the folder if it exists. False  means leave the folder as is.
  ' Routine GENERALLY DOES NOT TOUCH A DRIVE:  DIRECTORY\
  '
  Public Sub CreateTemporaryFolder(strFolderPath As String, Optional bEmptyFolderIfExists As Boolean = True)
    Dim sFileName As String       ' build a list of files in the folder in a string array
    Dim sDirBuilder As String = ""    ' used to peel back directories 
    Dim sDirPeeler As String = ""     ' Always the previous directory.  Use to see if we are back to a directory that exists, i.e. try ...\a  \a\b \a\b\c etc. 


    On Error GoTo CreatePathErr

    ' NOTHING TO DO if the string is not long enough to have a folder e.g. 1 character can'T have a folder 
    If Len(strFolderPath) < 1 Then
      Exit Sub
    End If

    If System.IO.Directory.Exists(strFolderPath) = True Then
      ' Only files directly inside the folder are deleted. Subfolders are left in place.
      If bEmptyFolderIfExists = True Then
        ' Get a listing of all the files 
        For Each sFileName In System.IO.Directory.GetFiles(strFolderPath)
          System.IO.File.Delete(sFileName)
        Next
      Else
        ' Didn't clear the folder, so nothing more to do. 
      End If
    Else
      ' Each pass walks up to the nearest existing ancestor and creates the one missing folder
      ' below it. For C:\a\b\c with only C:\a present, the first pass creates C:\a\b and the
      ' second creates C:\a\b\c.
      Do
        sDirBuilder = strFolderPath
        'first keep peeling back the directory because it doesn't exist
        ' A parent that cannot be read (a drive that does not exist) leaves sDirBuilder as it was,
        ' which also ends the peeling.
        While System.IO.Directory.Exists(sDirBuilder) = False And sDirBuilder <> sDirPeeler
          sDirPeeler = sDirBuilder
          ' At the root directory you to load a relative root e.g. \\myserver\reports. When the extract fails to load the 
          ' relative root e.g c:\reports or \reports return the empty string -> "" 
          sDirBuilder = System.IO.Directory.GetParent(sDirBuilder).ToString
        End While

        ' Now, the directory exists, build it out. A folder that could not be created ends the
        ' loop instead of trying it again forever.
        System.IO.Directory.CreateDirectory(sDirPeeler)
      Loop Until System.IO.Directory.Exists(strFolderPath) Or System.IO.Directory.Exists(sDirPeeler) = False

    End If
    Exit Sub

' Any error breaks into an attached debugger, then resumes after the failing statement. The caller
' is never told of the failure.
CreatePathErr:
    If System.Diagnostics.Debugger.IsAttached Then
      System.Diagnostics.Debugger.Break()
    End If
    Resume Next

  End Sub

End Module
