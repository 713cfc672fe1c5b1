''' <summary>
''' Tells the user that the feature chosen is not part of the licensed edition.
''' </summary>
Public Class TeldaFenLiteFeatureNotAvailable
    Inherits BaseDialog

    Private lblMessage As New Label

    Public Sub New()
        MyBase.New()
        Me.Title = "Feature not available"
        Me.Text = "Feature not available"
        Me.ShowOKButton = True
        Me.ShowCancelButton = False
        Me.ClientSize = New Size(420, 170)
        lblMessage.SetBounds(12, 50, 396, 70)
        lblMessage.Text = "This feature is not available in the edition of the designer you are licensed for."
        Me.Controls.Add(lblMessage)
    End Sub
End Class
