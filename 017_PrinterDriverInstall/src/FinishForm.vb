''' <summary>
''' The setup's last page. Install sets Mode True, Uninstall False, and DriverType names the driver. A removal
''' finishes with a restart (del.bat runs then), which the user may ask for here.
''' </summary>
Public Class FinishForm
    Public Property Mode As Boolean
    Public Property DriverType As String

    Private Sub FinishForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Mode Then
            Message.Text = "Setup has installed the " & DriverType & " on this computer."
        Else
            Message.Text = "Setup has removed the " & DriverType & " from this computer. Restart the computer to finish removing its files."
        End If
        ChkRestart.Visible = Not Mode
    End Sub

    Private Sub BtnFinish_Click(sender As Object, e As EventArgs) Handles BtnFinish.Click
        If ChkRestart.Visible AndAlso ChkRestart.Checked Then
            Utility.RebootSystem()
        End If
        Application.Exit()
    End Sub
End Class
