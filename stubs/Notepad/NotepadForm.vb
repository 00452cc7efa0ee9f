' Stand-in for Windows Notepad, for running BulkPWEdit off Windows: shows the file it was asked
' to open, with its name in the title bar. Read only.
Public Class NotepadForm
    Inherits Form

    Public Shared Sub Main(ByVal strArgs() As String)
        Application.Run(New NotepadForm(String.Join(" ", strArgs).Trim(""""c)))
    End Sub

    Public Sub New(ByVal strFileName As String)
        Dim textFile As New TextBox
        textFile.Multiline = True
        textFile.ReadOnly = True
        textFile.ScrollBars = ScrollBars.Both
        textFile.WordWrap = False
        textFile.Dock = DockStyle.Fill
        textFile.Font = New Font(FontFamily.GenericMonospace, 9)
        Try
            textFile.Text = IO.File.ReadAllText(FindFile(strFileName))
        Catch ex As Exception
            textFile.Text = "Cannot open " & strFileName & ": " & ex.Message
        End Try
        Controls.Add(textFile)
        Text = IO.Path.GetFileName(strFileName) & " - Notepad"
        Size = New Size(700, 450)
    End Sub

    ''' <summary>
    ''' Mono passes a Windows path such as "C:/app/\logs\log.txt" on the command line as
    ''' "C:/app/logslog.txt": the backslashes are taken as escapes. When the file is not there, the
    ''' lost separators are found again from the folder names on disk.
    ''' </summary>
    Private Shared Function FindFile(ByVal strPath As String) As String
        If IO.File.Exists(strPath) OrElse Not strPath.Contains("/") Then Return strPath
        Dim strFolder As String = strPath.Substring(0, strPath.LastIndexOf("/"c))
        Dim strRest As String = strPath.Substring(strFolder.Length + 1)
        If Not IO.Directory.Exists(strFolder) Then Return strPath
        For Each strEntry As String In IO.Directory.GetFileSystemEntries(strFolder)
            Dim strName As String = IO.Path.GetFileName(strEntry)
            If strRest = strName Then Return strEntry
            If strRest.StartsWith(strName) AndAlso IO.Directory.Exists(strEntry) Then
                Dim strFound As String = FindFile(strEntry & "/" & strRest.Substring(strName.Length))
                If IO.File.Exists(strFound) Then Return strFound
            End If
        Next
        Return strPath
    End Function

End Class
