''' <summary>
''' The small window shown over the query dialog while its data is being retrieved.
''' </summary>
Public Class Updating
    Inherits Form

    Private WithEvents lblText As New Label

    Public Sub New(ByVal Owner As Form)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.Size = New Size(300, 80)
        Me.Text = Owner.Text
        Me.lblText.Dock = DockStyle.Fill
        Me.lblText.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(Me.lblText)
    End Sub

    Public Property DisplayText As String
        Get
            Return Me.lblText.Text
        End Get
        Set(ByVal value As String)
            Me.lblText.Text = value
        End Set
    End Property

End Class
