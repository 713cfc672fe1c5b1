''' <summary>
''' Dialog for editing a panel's title: PanelTitle reads and writes the text box directly, the box
''' takes focus on load, and pressing Enter closes the dialog with an OK result.
''' </summary>
Public Class ChangePanelName

    Public Property PanelTitle() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Private Sub ChangePanelName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtName.Focus()
    End Sub

    Private Sub txtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
