Public Class frmSplash
    'A reference to the backgroundworker this splash window should cancel
    Public backgroundWorkerToCancel As ExtendedBackgroundWorker
    'The message to display when the operation is cancelled
    Public strCancelMessage As String
    'The title to display when the operation is cancelled
    Public strCancelTitle As String
    'Modification for VB2008  Story 1307
    'The left of the window over which the splash window is displayed
    Public iCallingFormLeft As Integer
    'The top of the window over which the splash window is displayed
    Public iCallingFormTop As Integer
    'The width of the window over which the splash window is displayed
    Public iCallingFormWidth As Integer
    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        If backgroundWorkerToCancel.IsBusy Then
            backgroundWorkerToCancel.CancelImmediately()
        End If
    End Sub
    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Modification for VB2008  Story 1307
        Me.Top = iCallingFormTop + 200
        'Modification for VB2008  Story 1307
        Me.Left = CInt(iCallingFormLeft + iCallingFormWidth / 2 - Me.Width / 2)
    End Sub
End Class
