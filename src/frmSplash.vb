''' <summary>
''' Shows a progress splash centred over the calling form, whose bounds the caller sets in the
''' public fields before loading. The Cancel button appears only when a worker is assigned.
''' Cancelling asks for confirmation with the caller's message and title, then stops the worker if
''' it is still busy.
''' </summary>
Public Class frmSplash
    Public backgroundWorkerToCancel As ExtendedBackgroundWorker = Nothing
    Public strCancelMessage As String = ""
    Public strCancelTitle As String = ""
    Public iCallingFormLeft As Integer
    Public iCallingFormTop As Integer
    Public iCallingFormWidth As Integer

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        ' Any error breaks into an attached debugger and then resumes at the statement after the
        ' failure.
        On Error GoTo L0
        If backgroundWorkerToCancel Is Nothing Then Exit Sub
        If MsgBox(strCancelMessage, MsgBoxStyle.YesNo, strCancelTitle) = MsgBoxResult.No Then Exit Sub
        If backgroundWorkerToCancel.IsBusy() Then backgroundWorkerToCancel.CancelImmediately()
        Exit Sub
L0:     If Debugger.IsAttached Then Debugger.Break()
        Resume Next
    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = iCallingFormTop + 100
        ' With caller left 200 and width 800 and a splash width of 300, Left is 200 + 400 − 150 =
        ' 450.
        Me.Left = iCallingFormLeft + iCallingFormWidth / 2 - Me.Width / 2
        If backgroundWorkerToCancel Is Nothing Then
            buttonCancel.Visible = False
        Else
            buttonCancel.Visible = True
        End If
        Me.Refresh()
    End Sub

End Class
