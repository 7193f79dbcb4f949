''' <summary>
''' A setup-wizard step where the user picks a folder, starting from the Personal (Documents)
''' folder, before installation begins. Back returns to InstallFolder, Cancel exits the application
''' only after a Yes confirmation, and Next hides this form and starts installation on a main form
''' chosen by Utility.IsTerminalServer.
''' </summary>
Public Class ImagesFolder
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        If MessageBox.Show("Are you sure do you want to quit the setup?", "Exit Setup", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Application.Exit()
        End If
    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        Me.Hide()
        InstallFolder.Show()
    End Sub

    Private Sub ImagesFolder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs on every load, so the Personal folder is the starting value until the user browses.
        Path.Text = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Sub

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
        If BrowserDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The path changes only on OK, so cancelling the dialog keeps the earlier path.
            Path.Text = BrowserDlg.SelectedPath
        End If
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Me.Hide()

        ' Both branches do the same steps on different form objects. Cancel and Next are disabled
        ' before Install runs, so neither can be pressed again during installation.
        If (Utility.IsTerminalServer) Then
            InstallSplash.MainFormTSObject.Panel1.Visible = True
            InstallSplash.MainFormTSObject.BtnCancel.Enabled = False
            InstallSplash.MainFormTSObject.BtnNext.Enabled = False
            InstallSplash.MainFormTSObject.Show()
            InstallSplash.MainFormTSObject.Install()
        Else
            InstallSplash.MainFormObject.Panel1.Visible = True
            InstallSplash.MainFormObject.BtnCancel.Enabled = False
            InstallSplash.MainFormObject.BtnNext.Enabled = False
            InstallSplash.MainFormObject.Show()
            InstallSplash.MainFormObject.Install()
        End If

    End Sub

End Class
