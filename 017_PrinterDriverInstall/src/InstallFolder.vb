''' <summary>
''' The setup page where the printer's files are installed: MainForm's Next opens it with the product's folder,
''' under Program Files; Install reads the chosen folder from Path.
''' </summary>
Public Class InstallFolder
    Public Sub SetFolder(ByVal folder As String)
        Path.Text = Environment.GetEnvironmentVariable("ProgramFiles") & "\PelriNor\PDF" & folder
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        If MessageBox.Show("Are you sure do you want to quit the setup?", "Exit Setup", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Application.Exit()
        End If
    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        Me.Hide()
        If Utility.IsTerminalServer Then
            InstallSplash.MainFormTSObject.Show()
        Else
            InstallSplash.MainFormObject.Show()
        End If
    End Sub

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
        If BrowserDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Path.Text = BrowserDlg.SelectedPath
        End If
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        Me.Hide()
        ImagesFolder.Show()
    End Sub
End Class
