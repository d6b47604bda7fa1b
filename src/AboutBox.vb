''' <summary>
''' Fills the About dialog's caption and labels from the application's assembly information when it
''' loads, and closes on OK. Clicking the update label runs an update check against a fixed page,
''' with a wait cursor showing.
''' </summary>
Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Because errors resume at the next line, a failing read leaves only that label unchanged,
        ' and the remaining assignments still run.
        On Error Resume Next
        Dim ApplicationTitle As String
        ' An empty title falls back to the assembly name with any extension removed.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub lblCheckForUpdatedVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCheckForUpdatedVersion.Click
        ' The cursor is reset only after the update check call returns.
        Me.Cursor = Cursors.WaitCursor

        modUpdateCheck.checkForUpdatedVersion_Foreground("http://tools.example/Applications/CxN/PublicDistributionListBuilder/PublicDistributionListBuilder.html", Nothing)

        Me.Cursor = Cursors.Default
    End Sub
End Class
