''' <summary>
''' A small borderless window saying that something is loading.
''' </summary>
Public Class LoadingProgress
    Inherits System.Windows.Forms.Form

    Private lblLoading As New Label
    Private pbLoading As New ProgressBar

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ClientSize = New Size(260, 60)
        lblLoading.Text = "Loading, please wait..."
        lblLoading.SetBounds(10, 8, 240, 18)
        pbLoading.Style = ProgressBarStyle.Marquee
        pbLoading.SetBounds(10, 30, 240, 18)
        Me.Controls.Add(lblLoading)
        Me.Controls.Add(pbLoading)
    End Sub

End Class
