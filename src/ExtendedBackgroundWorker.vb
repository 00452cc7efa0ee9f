''' <summary>
''' BackgroundWorker that keeps the thread its work runs on, so CancelImmediately can stop the work
''' at once instead of waiting for it to look at CancellationPending. The work then ends as
''' cancelled.
''' </summary>
Public Class ExtendedBackgroundWorker
    Inherits System.ComponentModel.BackgroundWorker

    Private oWorkThread As Threading.Thread

    Protected Overrides Sub OnDoWork(ByVal e As System.ComponentModel.DoWorkEventArgs)
        oWorkThread = Threading.Thread.CurrentThread
        Try
            MyBase.OnDoWork(e)
        Catch ex As Threading.ThreadAbortException
            e.Cancel = True
            Threading.Thread.ResetAbort()
        Finally
            oWorkThread = Nothing
        End Try
    End Sub

    Public Sub CancelImmediately()
        Dim oThread As Threading.Thread = oWorkThread
        If WorkerSupportsCancellation Then CancelAsync()
        If oThread IsNot Nothing Then oThread.Abort()
    End Sub

End Class
