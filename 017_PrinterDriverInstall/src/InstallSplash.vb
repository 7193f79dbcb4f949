''' <summary>
''' The setup's first window. It holds the setup page of this machine's kind, MainForm or, on a terminal server,
''' MainFormTS, which the other pages reach through MainFormObject and MainFormTSObject, and hands over to it.
''' </summary>
Public Class InstallSplash
    Public MainFormObject As MainForm
    Public MainFormTSObject As MainFormTS

    Private Sub SplashTimer_Tick(sender As Object, e As EventArgs) Handles SplashTimer.Tick
        SplashTimer.Stop()
        ' Hidden, not closed: it is the application's main form, and closing it would end setup.
        Me.Hide()
        If Utility.IsTerminalServer Then
            MainFormTSObject = New MainFormTS
            MainFormTSObject.Show()
        Else
            MainFormObject = New MainForm
            MainFormObject.Show()
        End If
    End Sub
End Class
