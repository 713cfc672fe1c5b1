''' <summary>
''' Shows help when the form loads: a non-empty Value appears as plain text, otherwise the embedded
''' RTF resource, with two escape codes replaced by plain double quotes.
''' </summary>
Public Class ScriptEditorHelp
    Public Value As String = ""
    Private Sub ScriptEditorHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Value = "" Then
            RichTextBox1.Rtf = My.Resources.ScriptEditorHelpRFT.Replace("\'94", """").Replace("\'93", """")
        Else
            RichTextBox1.Text = Value
        End If
    End Sub
End Class
