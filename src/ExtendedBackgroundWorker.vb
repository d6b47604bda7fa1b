Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' A BackgroundWorker whose running work can be stopped at once. CancelImmediately aborts the
''' thread that runs DoWork, so a long database call need not check CancellationPending; the
''' worker then completes as cancelled.
''' </summary>
Public Class ExtendedBackgroundWorker
    Inherits BackgroundWorker

    Private workerThread As Thread

    Protected Overrides Sub OnDoWork(ByVal e As DoWorkEventArgs)
        workerThread = Thread.CurrentThread
        Try
            MyBase.OnDoWork(e)
        Catch ex As ThreadAbortException
            e.Cancel = True
            Thread.ResetAbort()
        Finally
            workerThread = Nothing
        End Try
    End Sub

    Public Sub CancelImmediately()
        If workerThread IsNot Nothing Then workerThread.Abort()
    End Sub
End Class
