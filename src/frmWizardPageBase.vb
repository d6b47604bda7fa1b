''' <summary>
''' Base page for a step-by-step wizard. Next and Previous hide this page and show the linked page,
''' copying this page's position and size onto it so the steps appear to share one window. Next
''' first calls bOKToProceed, which returns True here and which a derived page can override to hold
''' the user on the current step. Each paint fills a RoyalBlue-to-white band across the top before
''' base painting runs. Resizing lays out the shared button panel along the bottom and the logo at
''' the top right. The Exit button calls myFinalExit with True, and closing the form calls it with
''' False.
''' </summary>
Public Class frmWizardPageBase


    ''' <summary>
    ''' The navigation handlers read these linked pages but never assign them.
    ''' </summary>
    Public formNext As Windows.Forms.Form
    Public formPrev As Windows.Forms.Form


    Private Sub buttonPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPrevious.Click

        ' Resume Next skips only the failing step and runs the rest, pausing in the debugger first
        ' when one is attached.
        On Error GoTo Err_Handler

        'switch back to the previous step in the process

        Me.Hide()
        formPrev.Show()
        formPrev.Left = Me.Left
        formPrev.Top = Me.Top
        formPrev.Width = Me.Width
        formPrev.Height = Me.Height

Exit_Here:
        Exit Sub

Err_Handler:
        If Debugger.IsAttached Then Debugger.Break()
        Resume Next

    End Sub

    Private Sub buttonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonNext.Click

        On Error GoTo Err_Handler

        ' In the base class this is always True, so only a derived page's override can stop
        ' navigation.
        If Not bOKToProceed() Then

            'this page may have a condition which prevents access to the next page
            GoTo Exit_Here

        End If

        'switch to the next step in the process

        Me.Hide()
        formNext.Show()
        formNext.Top = Me.Top
        formNext.Left = Me.Left
        formNext.Width = Me.Width
        formNext.Height = Me.Height

Exit_Here:
        Exit Sub

Err_Handler:
        If Debugger.IsAttached Then Debugger.Break()
        Resume Next

    End Sub

    Private Sub buttonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonExit.Click
        Call myFinalExit(True)
    End Sub

    Private Sub DrawGradient(ByVal color1 As Color, ByVal color2 As Color, ByVal mode As System.Drawing.Drawing2D.LinearGradientMode)

        ' For a 600-wide form, the filled band is 506 wide and 52 high. The right 94 pixels are
        ' left unpainted.
        Dim myRectangle As RectangleF = New RectangleF(0, 0, Me.Width - 94, 53)
        Dim gradientBrush As New System.Drawing.Drawing2D.LinearGradientBrush(myRectangle, color1, color2, mode)

        Dim myGraphics As Graphics
        myGraphics = Me.CreateGraphics

        ' The handler is set after both objects exist, so Exit_Here can dispose both even after a
        ' failed fill.
        On Error GoTo Err_Handler

        myGraphics.FillRectangle(gradientBrush, New RectangleF(0, 0, Me.Width - 94, 52))

Exit_Here:
        myGraphics.Dispose()
        gradientBrush.Dispose()

        Exit Sub

Err_Handler:
        If Debugger.IsAttached Then Debugger.Break()
        Resume Next

    End Sub


    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' The gradient is drawn before base OnPaint, so Paint handlers draw over it.
        DrawGradient(Color.RoyalBlue, Color.White, Drawing2D.LinearGradientMode.Horizontal)
        MyBase.OnPaint(pe)
    End Sub

    Private Sub buttonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHelp.Click
        Call OpenHelpFile()
    End Sub

    Overridable Function bOKToProceed() As Boolean
        'If some future form needs to test whether it is OK to proceed to the next form
        'It will override this function for that purpose.
        Return True
    End Function

    Private Sub frmWizardPageBase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call myFinalExit(False)
    End Sub

    Private Sub frmWizardPageBase_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        On Error GoTo Err_Handler

        panelSharedButtons.Left = -2
        ' The panel starts 2 pixels left of the form and is 7 wider than it. Its bottom sits 4
        ' pixels below the client area, so a client height of 400 gives a Top of 348.
        panelSharedButtons.Width = Me.Width + 7
        panelSharedButtons.Height = 56
        panelSharedButtons.Top = Me.ClientSize.Height - panelSharedButtons.Height + 4

        pictureCalranexLogo.Top = 0
        ' This right-aligns the logo 9 pixels inside the outer width. A 600-wide form with a
        ' 120-wide logo gives a Left of 471.
        pictureCalranexLogo.Left = Me.Size.Width - pictureCalranexLogo.Size.Width - 9 'Pad should not be hard-coded in case of OS upgrade

Exit_Here:

        Exit Sub

Err_Handler:
        If Debugger.IsAttached Then Debugger.Break()
        Resume Next

    End Sub

End Class
