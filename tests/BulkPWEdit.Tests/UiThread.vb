Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs the tests' work on one thread with a Windows Forms message context, as the program runs
''' all its forms on one thread (the default form instances belong to the thread that made them).
''' </summary>
Friend Module UiThread

    Public Const strServer As String = "testserver"
    Public Const strLogin As String = "dbadmin"
    Public Const strPassword As String = "Unity2024"

    Private ReadOnly oWork As New BlockingCollection(Of Action)
    Private oThread As Thread
    Private strHeldBy As String
    Private iUiTaskId As Integer
    Private Const iGetTidCall As Integer = 186

    <Runtime.InteropServices.DllImport("libc")>
    Private Function syscall(ByVal iNumber As Integer) As Integer
    End Function

    ''' <summary>
    ''' Runs oAction on the UI thread. A test that holds that thread past the time allowed fails with
    ''' the forms open and the kernel call the thread waits in; the tests after it fail at once and
    ''' name it, instead of each waiting out its own time.
    ''' </summary>
    Public Sub Run(ByVal oAction As Action, <Runtime.CompilerServices.CallerMemberName> Optional ByVal strTest As String = "")
        If strHeldBy IsNot Nothing Then Throw New TimeoutException("the UI thread is still held by " & strHeldBy)
        If oThread Is Nothing Then
            oThread = New Thread(Sub()
                                     iUiTaskId = syscall(iGetTidCall)
                                     SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                     For Each oItem As Action In oWork.GetConsumingEnumerable()
                                         oItem()
                                     Next
                                 End Sub)
            oThread.IsBackground = True
            oThread.SetApartmentState(ApartmentState.STA)
            oThread.Start()
        End If
        Dim oError As Exception = Nothing
        Using oDone As New ManualResetEventSlim
            oWork.Add(Sub()
                          Try
                              UiDriver.Answering(oAction)
                          Catch ex As Exception
                              oError = ex
                          End Try
                          oDone.Set()
                      End Sub)
            If Not oDone.Wait(TimeSpan.FromSeconds(90)) Then
                strHeldBy = strTest
                Throw New TimeoutException("windows still open: " & String.Join(" | ", UiDriver.Messages) & "; forms: " &
                    String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & If(f.Modal, " (modal)", ""))) &
                    "; the UI thread waits in " & IO.File.ReadAllText("/proc/self/task/" & iUiTaskId & "/wchan") &
                    ", system call " & IO.File.ReadAllText("/proc/self/task/" & iUiTaskId & "/syscall").Split(" "c)(0))
            End If
        End Using
        If oError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(oError).Throw()
    End Sub

    ''' <summary>Logs oConnection into the stand-in database the way the login window does.</summary>
    Public Sub EnsureLoggedIn()
        If oConnection.CurrentOdbcConnectionStatus = ClsConnectionServer.ConnectionStatus.Connected Then Exit Sub
        OpenDatabase()
        oConnection.LoginOdbcBackground(strLogin, strPassword, strServer)
        WaitFor(Function() oConnection.CurrentOdbcConnectionStatus <> ClsConnectionServer.ConnectionStatus.LoginPending)
        Assert.True(oConnection.CurrentOdbcConnectionStatus = ClsConnectionServer.ConnectionStatus.Connected, String.Join(" | ", UiDriver.Messages))
    End Sub

    ''' <summary>Lets window messages run until the condition holds, for 20 seconds at most.</summary>
    Public Sub WaitFor(ByVal oCondition As Func(Of Boolean))
        Dim dtEnd As Date = Now.AddSeconds(20)
        Do Until oCondition() OrElse Now > dtEnd
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs the directory database's SQL and returns the first column of the first row.</summary>
    Public Function QueryValue(ByVal strSql As String) As String
        Return oConnection.oDBFunctions.strReturnSingleValueFromQuery(strSql)
    End Function

End Module
