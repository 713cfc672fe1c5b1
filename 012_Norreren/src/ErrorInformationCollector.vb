''' <summary>
''' Asks the user's name, email and what they were doing, then opens the error report email with
''' the error's details. The name and email are kept for the next report.
''' </summary>
Public Class ErrorInformationCollector
    Inherits BaseDialog

    Private _Error As Exception
    Friend txtName As New TextBox
    Friend txtEmail As New TextBox
    Friend txtComments As New TextBox

    Public Sub New(ByVal ex As Exception)
        MyBase.New()
        _Error = ex
        Me.Text = "Send Error Report"
        Me.Title = "Send Error Report"
        Me.ClientSize = New Size(400, 300)
        Dim y As Integer = 8
        For Each Pair In {New KeyValuePair(Of String, TextBox)("Name", txtName), New KeyValuePair(Of String, TextBox)("Email", txtEmail), New KeyValuePair(Of String, TextBox)("What were you doing?", txtComments)}
            Dim l As New Label With {.Text = Pair.Key, .AutoSize = True, .Location = New Point(12, y)}
            pnlMain.Controls.Add(l)
            Pair.Value.SetBounds(12, y + 16, 370, 20)
            pnlMain.Controls.Add(Pair.Value)
            y += 44
        Next
        txtComments.Multiline = True
        txtComments.Height = 60
        txtName.Text = Globals.ErrorName
        txtEmail.Text = Globals.ErrorEmail
        btnOK.Text = "Send"
    End Sub

    ''' <summary>
    ''' The report's text: who sent it, their comments, the program's version and edition, and the
    ''' error.
    ''' </summary>
    Public Function ReportText() As String
        Return "Name: " & txtName.Text & vbCrLf & "Email: " & txtEmail.Text & vbCrLf & vbCrLf & txtComments.Text & vbCrLf & vbCrLf & _
            AppInfo.AppName & " v" & Globals.Version & ": Registration - " & Globals.Edition & vbCrLf & Now & vbCrLf & vbCrLf & _
            If(_Error Is Nothing, "No error details.", _Error.ToString())
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Globals.ErrorName = txtName.Text
        Globals.ErrorEmail = txtEmail.Text
        If ErrorController.Dashboard IsNot Nothing Then ErrorController.Dashboard.SerializeGlobalSettings()
        SendEmailViaOutlook("support@lumen.example", AppInfo.AppName & " v" & Globals.Version & " error report", ReportText(), 0)
    End Sub

End Class
