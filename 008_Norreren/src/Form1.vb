''' <summary>
''' Form whose Dashboard1 load handler is currently empty.
''' </summary>
Public Class Form1

    Private Sub Dashboard1_Load(sender As Object, e As EventArgs) Handles Dashboard1.Load

    End Sub
End Class
