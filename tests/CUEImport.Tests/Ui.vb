Imports System.Reflection
Imports System.Threading
Imports System.Runtime.ExceptionServices

''' <summary>
''' Runs every test body on one thread with a message loop, as the program's default form
''' instances belong to one thread, and answers the program's modal dialogs: message boxes are
''' recorded and answered, file dialogs are given the file a test names.
''' </summary>
Public Module Ui
    Private oThread As Thread
    Private oMarshal As Control
    Private ReadOnly oBusy As New HashSet(Of Form)

    ''' <summary>Texts of the message boxes shown, oldest first.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; with none queued, OK or No is pressed.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>The file the next file dialog picks; Nothing cancels it.</summary>
    Public NextFile As String
    ''' <summary>Called for any other modal form; it must close the form.</summary>
    Public OnDialog As Action(Of Form)

    Public Sub Run(ByVal body As Action)
        If oThread Is Nothing Then Start()
        Dim oError As Exception = Nothing
        oMarshal.Invoke(New MethodInvoker(Sub()
                                              Messages.Clear()
                                              Answers.Clear()
                                              NextFile = Nothing
                                              OnDialog = Nothing
                                              Try
                                                  body()
                                              Catch ex As Exception
                                                  oError = ex
                                              End Try
                                          End Sub))
        If oError IsNot Nothing Then ExceptionDispatchInfo.Capture(oError).Throw()
    End Sub

    ''' <summary>Pumps messages until the condition holds, or fails after the timeout.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal iSeconds As Integer = 30)
        Dim dEnd As Date = Now.AddSeconds(iSeconds)
        Do Until condition()
            If Now > dEnd Then Throw New TimeoutException("condition not met; messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Public Function LastMessage() As String
        If Messages.Count = 0 Then Return ""
        Return Messages(Messages.Count - 1)
    End Function

    Private Sub Start()
        Dim oReady As New ManualResetEvent(False)
        oThread = New Thread(Sub()
                                 oMarshal = New Control()
                                 oMarshal.CreateControl()
                                 Dim h As IntPtr = oMarshal.Handle
                                 Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 40}
                                 AddHandler oTimer.Tick, AddressOf AnswerDialogs
                                 oTimer.Start()
                                 oReady.Set()
                                 Application.Run()
                             End Sub)
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        oReady.WaitOne()
    End Sub

    Private Function Field(ByVal o As Object, ByVal t As Type, ByVal strName As String) As Object
        Return t.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        Dim oOpen As Form() = Application.OpenForms.Cast(Of Form).ToArray()
        oBusy.RemoveWhere(Function(f) Not oOpen.Contains(f) OrElse Not f.Visible)
        For Each f As Form In oOpen
            If Not f.Visible OrElse oBusy.Contains(f) Then Continue For
            ' A form is answered once; it leaves the set when it closes or hides.
            oBusy.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Field(f, f.GetType(), "msgbox_text")))
                Dim eButtons As MessageBoxButtons = CType(Field(f, f.GetType(), "msgbox_buttons"), MessageBoxButtons)
                If Answers.Count > 0 Then
                    f.DialogResult = Answers.Dequeue()
                ElseIf eButtons = MessageBoxButtons.YesNo Then
                    f.DialogResult = DialogResult.No
                Else
                    f.DialogResult = DialogResult.OK
                End If
            ElseIf f.GetType().Name = "DialogForm" Then
                Dim oDialog As Object = Field(f, f.GetType(), "owner")
                If NextFile Is Nothing Then
                    f.DialogResult = DialogResult.Cancel
                Else
                    CType(Field(oDialog, GetType(FileDialog), "fileNameComboBox"), Control).Text = NextFile
                    NextFile = Nothing
                    CType(Field(oDialog, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
                End If
            ElseIf f.Modal AndAlso OnDialog IsNot Nothing Then
            OnDialog(f)
            End If
        Next
    End Sub
End Module
