''' <summary>
''' The small window shown while the database is being changed; Globals.ShowUpdatingForm opens and
''' closes it.
''' </summary>
Public Class Updating
    Inherits System.Windows.Forms.Form

    Private lblText As New Label

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(300, 60)
        Me.Text = "Norreren Designer"
        lblText.Dock = DockStyle.Fill
        lblText.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(lblText)
        DisplayText = ""
    End Sub

    ''' <summary>The text shown; empty shows "Updating...".</summary>
    Public Property DisplayText() As String
        Get
            Return lblText.Text
        End Get
        Set(ByVal value As String)
            lblText.Text = If(String.IsNullOrEmpty(value), "Updating...", value)
        End Set
    End Property
End Class
