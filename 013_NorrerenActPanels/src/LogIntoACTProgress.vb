''' <summary>
''' Login progress window: once it loads, its timer advances the bar one step per tick and wraps it
''' back to the minimum after the maximum, showing activity without measuring progress.
''' </summary>
Public Class LogIntoACTProgress

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If ProgressBar1.Value = ProgressBar1.Maximum Then
            ProgressBar1.Value = ProgressBar1.Minimum
        End If
        ProgressBar1.Value += 1
        Me.Refresh()
    End Sub

    Private Sub LogIntoACTProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Timer1.Enabled = True
    End Sub
End Class
