Imports System.Reflection

''' <summary>
''' Answers the modal windows (message boxes, file dialogs, the program's own dialogs) that the
''' program's code opens while a test drives it, in the order they open, and keeps the text of each.
''' An answer is the name of a DialogResult ("Yes", "No", "OK", "Cancel") or an Action(Of Form) that
''' works the window and closes it. A window with no answer left is closed with Cancel.
''' </summary>
Friend Module UiDriver

    Public ReadOnly Messages As New List(Of String)
    Private oAnswers As New Queue(Of Object)
    Private ReadOnly oAnswered As New HashSet(Of Form)

    Public Sub Answering(ByVal oAction As Action, ByVal ParamArray oAnswerList() As Object)
        Messages.Clear()
        oAnswered.Clear()
        oAnswers = New Queue(Of Object)(oAnswerList)
        Using oTimer As New Timer With {.Interval = 50}
            AddHandler oTimer.Tick, AddressOf AnswerOpenWindow
            oTimer.Start()
            oAction()
        End Using
    End Sub

    ''' <summary>Lets queued window messages run, as the program's own message loop would.</summary>
    Public Sub Pump(ByVal iMilliseconds As Integer)
        Dim dtEnd As Date = Now.AddMilliseconds(iMilliseconds)
        Do While Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Sub AnswerOpenWindow(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not oForm.Modal OrElse Not oForm.Visible OrElse oAnswered.Contains(oForm) Then Continue For
            oAnswered.Add(oForm)
            Dim oField As FieldInfo = oForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Messages.Add(If(oField Is Nothing, oForm.Text, CStr(oField.GetValue(oForm))))
            Dim oAnswer As Object = If(oAnswers.Count > 0, oAnswers.Dequeue(), "Cancel")
            If TypeOf oAnswer Is Action(Of Form) Then
                DirectCast(oAnswer, Action(Of Form))(oForm)
            Else
                oForm.DialogResult = CType([Enum].Parse(GetType(DialogResult), CStr(oAnswer)), DialogResult)
            End If
            Exit For
        Next
    End Sub

End Module
