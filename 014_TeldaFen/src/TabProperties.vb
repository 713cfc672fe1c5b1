''' <summary>
''' Exposes the label as TabLabel, which reads and writes txtLabel.Text directly, so no separate
''' copy of the text is kept.
''' </summary>
Public Class TabProperties

    Public Property TabLabel() As String
        Get
            Return txtLabel.Text
        End Get
        Set(ByVal Value As String)
            txtLabel.Text = Value
        End Set
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

    End Sub

End Class
