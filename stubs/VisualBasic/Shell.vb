' Stand-in for Microsoft.VisualBasic.Interaction.Shell, compiled into the program off Windows: Mono's
' Shell does not look the program up on PATH, so "notepad.exe" (stubs/bin) is never found. As a module
' of the program's namespace it is found before the imported one.
Public Module ShellStandIn

    ''' <summary>
    ''' Starts the program named first in strCommandLine (quoted or up to the first space) with the
    ''' rest of the line as its arguments, and returns its process id.
    ''' </summary>
    Public Function Shell(ByVal strCommandLine As String, Optional ByVal eStyle As AppWinStyle = AppWinStyle.MinimizedFocus, Optional ByVal bWait As Boolean = False, Optional ByVal iTimeout As Integer = -1) As Integer
        Dim strProgram As String
        Dim strArguments As String = ""
        strCommandLine = strCommandLine.Trim
        If strCommandLine.StartsWith("""") Then
            strProgram = strCommandLine.Substring(1, strCommandLine.IndexOf(""""c, 1) - 1)
            strArguments = strCommandLine.Substring(strProgram.Length + 2).Trim
        ElseIf strCommandLine.Contains(" ") Then
            strProgram = strCommandLine.Substring(0, strCommandLine.IndexOf(" "c))
            strArguments = strCommandLine.Substring(strProgram.Length + 1).Trim
        Else
            strProgram = strCommandLine
        End If
        Dim oProcess As Process = Process.Start(strProgram, strArguments)
        If bWait Then oProcess.WaitForExit(iTimeout)
        Return oProcess.Id
    End Function

End Module
