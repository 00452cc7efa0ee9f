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
            textFile.Text = IO.File.ReadAllText(strFileName)
        Catch ex As Exception
            textFile.Text = "Cannot open " & strFileName & ": " & ex.Message
        End Try
        Controls.Add(textFile)
        Text = IO.Path.GetFileName(strFileName) & " - Notepad"
        Size = New Size(700, 450)
    End Sub

End Class
