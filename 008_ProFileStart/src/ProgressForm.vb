''' <summary>
''' Shows a progress bar with a caption and an estimated time remaining, and can be driven from any
''' thread. The Start methods use Invoke to run the matching On method on the UI thread when needed,
''' and call it directly otherwise. dt1 holds the time of the previous update and values the seconds
''' between updates. The estimate is their average multiplied by the steps left. Closing clears dt1.
''' </summary>
Public Class ProgressForm
    Dim dt1 As Date?
    Dim values As New List(Of Double)

    Public Delegate Sub UpdateProgress(caption As String, maximum As Integer, value As Integer, showPercent As Boolean, showTime As Boolean)
    Public Delegate Sub CloseProgress()

    Public Sub StartUpdateProgress(caption As String, maximum As Integer, value As Integer, Optional showPercent As Boolean = False, Optional showTime As Boolean = True)
        Dim args() As Object = {caption, maximum, value, showPercent, showTime}
        If Not Me.Visible Then Me.Show()
        If progressBar.InvokeRequired Then
            progressBar.Invoke(New UpdateProgress(AddressOf OnUpdateProgress), args)
        Else
            OnUpdateProgress(caption, maximum, value, showPercent, showTime)
        End If


    End Sub

    Public Sub OnUpdateProgress(caption As String, maximum As Integer, value As Integer, Optional showPercent As Boolean = False, Optional showTime As Boolean = True)
        ' A new maximum discards the old intervals so they don't skew the average, but dt1 is
        ' kept.
        If Not maximum = progressBar.Maximum Then
            values.Clear()
        End If


        ' When dt1 is empty, as on the first update, only the time is recorded and the label is
        ' hidden.
        If dt1.HasValue And showTime Then
            If Not showPercent Then
                progressBar.ShowProgressIndicators = False
            End If
            lblTime.Visible = True
            Dim ts = DateTime.Now.Subtract(dt1.Value)
            dt1 = DateTime.Now

            values.Add(ts.TotalSeconds)
            ' The bar still holds the previous call's values here. Example: intervals 2 and 4
            ' average 3; Maximum 10, Value1 6 leaves 4 steps, giving 12 seconds.
            Dim avg = values.Sum / values.Count
            Dim barsleft As Integer = progressBar.Maximum - progressBar.Value1
            Dim tsRemaining = TimeSpan.FromSeconds(avg * barsleft)

            Dim str As String = ""
            If tsRemaining.TotalHours < 1 Then
                str = String.Format("Time Remaining : {0} minutes {1} seconds", tsRemaining.Minutes, tsRemaining.Seconds)
            Else
                ' Floor(TotalHours) counts whole days as hours, where Hours would wrap at 24.
                str = String.Format("Time Remaining : {0} hours {1} minutes {2} seconds", Math.Floor(tsRemaining.TotalHours), tsRemaining.Minutes, tsRemaining.Seconds)
            End If

            lblTime.Text = str

        Else
            lblTime.Visible = False
            dt1 = DateTime.Now
        End If

        lblprogress.Text = caption
        Me.progressBar.Maximum = maximum
        progressBar.Value1 = value
        Me.progressBar.Invalidate()

        ' DoEvents lets the form repaint while the caller keeps the UI thread busy.
        Application.DoEvents()
    End Sub

    Public Sub StartCloseProgress()
        If Me.InvokeRequired Then
            Me.Invoke(New CloseProgress(AddressOf OnCloseProgress))
        Else
            OnCloseProgress()
        End If

    End Sub

    Public Sub OnCloseProgress()
        dt1 = Nothing
        Me.Close()
    End Sub

End Class
